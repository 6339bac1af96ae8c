' Builds two result tables on the output form: a pipe sizing grid and a junction transient grid.
' Each routine first turns the display-order list into parallel 1-based arrays of parameter IDs
' and units, and writes each parameter's grid column back into its display-order entry. It then
' gives each grid row a StringBuilder and appends tab-separated cell texts one parameter column at
' a time. Each row is written to the grid in one cell-range assignment, and then headers,
' alignment, unit indices in ColData and outline grouping are set. Each routine adds a new tab
' page that hosts its grid.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text
Imports RENVEVIA.Convert
Imports VB = Microsoft.VisualBasic
Imports RENVEVIA.ModelTypes
Imports CodeBase.Output_Form
Imports SpecialConditionTypes

Imports C1.Win.C1FlexGrid.Classic

Imports CodeBase.Transient_Mod
Imports CodeBase.Water_Quality_Mod

Partial Module SolveMod

    ''' <summary>
    ''' Fills GRD_PipeOptOutput with one row per item of MSOptPipeOutput and one column per chosen
    ''' pipe sizing parameter, plus a label column 0. When multi-scenario display is on, rows are
    ''' tinted by scenario and grouped under outline headers. It returns early when optimization is
    ''' off, when it runs as the GSC use, when there are no items, or when no parameters are chosen.
    ''' </summary>
    Private Sub DispPipeOptOutput() 'Modified 7/8/06
        Dim ParamIndex, MaxIndex, RowIndex As Integer
        Dim I As Integer
        Dim ParaM2Index As Long
        Dim MaxValue, MinValue As Double
        Dim ValueArray() As Double
        Dim PipeDispOrder() As Integer
        Dim ColUnits() As String
        Dim FieldMaxIndex As Long
        Dim NumParamUsed As Integer
        Dim UnitIndex As Integer
        Dim IndexFromGridRow() As Integer

        Dim MSDispEnabled As Boolean
        Dim MSDispLeftBar As Boolean 'MS Display controlled by grid leftbar (7/8/06)

        ' If user does not want to display errors:
        If EXE_Mode And ErrorTrap = True Then On Error Resume Next


        'no output if optimization is not used or if it is used as part of GSC
        If Optimization_Mod.OptimizationData.OptimizeLevel = 0 Then Exit Sub
        If OptimizationUse = Optimization_Mod.OptimizationUseEnum.OptimizationUseGSC Then Exit Sub

        'appended from above (2/21/06)
        If ComponentData.OutputData.MultiScenDisplay = 0 Then
            ' Both flags always change together here. MSDispEnabled goes to the data getters, and
            ' MSDispLeftBar drives row colouring, grouping and the width of column 0.
            MSDispEnabled = False
            MSDispLeftBar = False
        Else
            MSDispEnabled = True
            MSDispLeftBar = True
        End If

        ' Index 0 is left unused so that array index equals grid column (1..NumParamUsed).
        ReDim PipeDispOrder(ComponentData.OutputData.NumPipeOptParamsUsed)
        ReDim ColUnits(ComponentData.OutputData.NumPipeOptParamsUsed)

        NumParamUsed = 0
        ' Each pass increments NumParamUsed, so it ends equal to NumPipeOptParamsUsed. GridColumn
        ' records which grid column the parameter lands in.
        For I = 1 To ComponentData.OutputData.NumPipeOptParamsUsed 'gets set of display units and number of parameters used
            NumParamUsed = NumParamUsed + 1
            PipeDispOrder(NumParamUsed) = ComponentData.OutputData.DisplayOrderPipeOpt(I).ParamID
            ColUnits(NumParamUsed) = ComponentData.OutputData.DisplayOrderPipeOpt(I).OutputDisplayUnits
            ComponentData.OutputData.DisplayOrderPipeOpt(I).GridColumn = NumParamUsed
        Next

        ' MaxIndex is the number of data rows. With zero items the routine exits before any grid
        ' or tab is touched.
        MaxIndex = MSOptPipeOutput.NumItems
        If MaxIndex = 0 Then Exit Sub
        ' IndexFromGridRow maps grid row (1-based) to the value MSOptPipeOutput returns for that
        ' row, and both getters receive it.
        ReDim IndexFromGridRow(MaxIndex)
        For ParaM2Index = 1 To MaxIndex
            IndexFromGridRow(ParaM2Index) = MSOptPipeOutput(ParaM2Index)
        Next

        ' Row count including header row 0, e.g. 5 items give 6 grid rows.
        FieldMaxIndex = MaxIndex + 1

        If NumParamUsed = 0 Then
            ' No parameters chosen for output.
            ' No other output form will be displayed.
        Else
            ' The following section writes onto the grid.
            Call FORMMDI.displayStatus("Preparing Output -- Pipe Sizing Results")
            ' Lets the status text repaint before the grid is filled.
            Application.DoEvents()
            With FORMOutput.GRD_PipeOptOutput
                .Tag = FORMOutput.GridTagPipeOptimization
                .Dock = System.Windows.Forms.DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                .Redraw = RedrawSettings.flexRDDirect
                .Visible = False
                .Rows = FieldMaxIndex

                ' Skip the following code if there is no every-timestep output
                If FieldMaxIndex = 1 Then
                    ' There are no time-dependent results to display.
                    .Height = 15
                    .Enabled = False
                    ' Jumps past tab creation and filling to the end of the routine.
                    GoTo 1030
                End If
                ' Column 0 holds the pipe label, so 3 parameters give 4 columns.
                .Cols = NumParamUsed + 1
                .Enabled = True
            End With

            With FORMOutput.TAB_PipeOutput
                .Visible = False
                ' add a pipe output tab
                Dim NewPipeOutput = New AFTTabPage
                With NewPipeOutput
                    .Name = "Pipe_Sized_Output_Table"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Sizing", "", "", "", "", "", "")
                    .Tag = CommonStrings.ToSTR(-4)
                    .Controls.Add(FORMOutput.GRD_PipeOptOutput)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                .TabPages.Add(NewPipeOutput)
            End With

            ' Entries 0..MaxIndex are created, but only 1..MaxIndex are filled, because header row
            ' 0 is written separately.
            Dim RowData As New List(Of StringBuilder)
            For RowIndex = 0 To MaxIndex
                RowData.Add(New StringBuilder())
            Next

            ' The fill is column-major: every row's value for one parameter is fetched and
            ' appended with a trailing tab before moving to the next parameter, so each row's text
            ' builds up left to right.
            For ParamIndex = 1 To NumParamUsed 'dimension of array with values read out (0-4 - Pipe, 10-29 - Junction)
                If ComponentData.PipeOptOutputParams(PipeDispOrder(ParamIndex)).TextOnlyOutput Then
                    Dim InVars(MaxIndex) As String
                    ' Text-only parameters come back as strings from GetPipeOptInputVars, indexed
                    ' by grid row.
                    Call GetPipeOptInputVars(MaxIndex, IndexFromGridRow, InVars, PipeDispOrder(ParamIndex), -1, MSDispEnabled)
                    For ParaM2Index = 1 To MaxIndex
                        RowData(ParaM2Index).Append(InVars(ParaM2Index)).Append(vbTab)
                    Next
                Else
                    ' ValueArray is reallocated for each parameter. The column's min and max go to
                    ' FormattedNumber for every cell, so the whole column is formatted against the
                    ' same range.
                    ReDim ValueArray(MaxIndex)
                    Call GetPipeOptOutputVars(MaxIndex, IndexFromGridRow, ValueArray, PipeDispOrder(ParamIndex), ColUnits(ParamIndex), _
                        -1, True, MSDispEnabled)
                    Find_MaxMin_AbsoluteValues_In_Array(ValueArray, MaxIndex, MinValue, MaxValue)
                    For ParaM2Index = 1 To MaxIndex
                        ' Values not above the threshold from GetSpecialOutputFlags(0, True) are
                        ' flag codes, not results, and are shown as text from
                        ' GetSpecialOutputText.
                        If ValueArray(ParaM2Index) > GetSpecialOutputFlags(0, True) Then '1/15/08
                            RowData(ParaM2Index).Append(FormattedNumber(ValueArray(ParaM2Index), MinValue, MaxValue, ComponentData.OutputData.Digits)).Append(vbTab)
                        Else
                            RowData(ParaM2Index).Append(GetSpecialOutputText(ValueArray(ParaM2Index))).Append(vbTab)
                        End If
                    Next
                End If
            Next

            'Fill grid
            Err.Clear()

            With FORMOutput.GRD_PipeOptOutput
                For ParaM2Index = 1 To MaxIndex
                    ' The row label plus a tab is prepended so it falls into column 0. The whole
                    ' string then spreads across columns 0..Cols-1, e.g. "label" tab "v1" tab "v2"
                    ' tab for two parameters.
                    RowData(ParaM2Index).Insert(0, GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypePipeOptOutput, ParaM2Index, MSDispEnabled, -1) & vbTab)
                    .Cell(CellPropertySettings.flexcpText, ParaM2Index, 0, ParaM2Index, .Cols - 1) = RowData(ParaM2Index).ToString()
                    .InitCellDataStructForRow(ParaM2Index)
                    ' RowData holds the scenario object index of the row. The grouping loop below
                    ' compares it between neighbouring rows.
                    .RowData(ParaM2Index) = MSOptPipeOutput.CurrentScenarioObjIndex(ParaM2Index) 'saves index of the pipe (JCT within the CurrentScenarioObjIndex) in a hidden column (0)
                    'the index is required for propper display of special conditions (ibid)
                Next
                .Row = 0
                .Col = 0

                .ColData(0) = 0 'this column stores OBJECT types (1-objtypeXXX)

                If LanguageObj.OutputLanguage > 0 Then .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") Else .Text = "Pipe"

                ' Three-line wrapped headers need the taller header row (43 instead of 29).
                If (ComponentData.OutputData.WrapHeaders = 0) Then .RowHeight(0) = 29 Else .RowHeight(0) = 43

                For ParamIndex = 1 To NumParamUsed 'dimension of array with values read out (0-4 - Pipe, 10-29 - Junction)
                    .Col = ParamIndex
                    .Row = 0
                    If ComponentData.OutputData.WrapHeaders = 0 Then
                        .TextMatrix(0, ParamIndex) = ComponentData.PipeOptOutputParams(PipeDispOrder(ParamIndex)).HeaderText(ColUnits(ParamIndex))
                    Else
                        .TextMatrix(0, ParamIndex) = ComponentData.PipeOptOutputParams(PipeDispOrder(ParamIndex)).HeaderText3Lines(ColUnits(ParamIndex))
                    End If
                    .AutoSizeCol(ParamIndex)
                Next
                .Row = 0
                .Col = 0

                ' With the outline bar, column 0 is left-aligned and widened by 20 after
                ' autosizing so the bar does not cover the label.
                If MSDispLeftBar Then 'if either no MS results or MS results displayed with row group headers
                    SetGridColAlignment(FORMOutput.GRD_PipeOptOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .AutoSizeCol(0)  'OK Since header is grouped  'workaround. BUG (auto size does not account for the outline bar (2005/03/02 v4.2.22, trial version)
                    .ColWidth(0) = .ColWidth(0) + 20
                Else
                    SetGridColAlignment(FORMOutput.GRD_PipeOptOutput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .AutoSizeCol(0)  'OK Since header is grouped  '2/6/06: Made consistent with change in MatrixSolve (logic not straightforward)
                End If

                For ParamIndex = 1 To NumParamUsed 'dimension of array with values read out (0-4 - Pipe, 10-29 - Junction)
                    ' Numeric columns are right-aligned and text columns left-aligned; their
                    ' headers are centred at the top.
                    If Not ComponentData.PipeOptOutputParams(PipeDispOrder(ParamIndex)).TextOnlyOutput Then
                        SetGridColAlignment(FORMOutput.GRD_PipeOptOutput, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ParamIndex, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Else
                        SetGridColAlignment(FORMOutput.GRD_PipeOptOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, ParamIndex, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                    With ComponentData.PipeOptOutputParams(PipeDispOrder(ParamIndex))
                        ' ColData stores the unit index of each column, or -1 when the parameter
                        ' has no unit type.
                        If .UnitType >= 0 Then
                            UnitIndex = Units_Mod.GetUnitIndex(.UnitType, ColUnits(ParamIndex))
                        Else
                            UnitIndex = -1
                        End If
                    End With
                    .ColData(ParamIndex) = UnitIndex
                Next

                ' Starts at 0, so the first row whose RowData differs from 0 opens a group.
                Dim MSCurrentScenarioIndex As Integer

                For ParaM2Index = 1 To MaxIndex
                    If MSDispLeftBar Then 'if either no MS results or MS results displayed with row group headers
                        ' Data cells (columns 1..NumParamUsed) take the colour of the row's output
                        ' scenario; column 0 is left alone.
                        SetGridCellColor(FORMOutput.GRD_PipeOptOutput, MSOutputScenarioColor(MSOptPipeOutput.MSOutScenIndex(ParaM2Index)), ParaM2Index, 1, ParaM2Index, NumParamUsed)
                    Else
                        SetGridCellColor(FORMOutput.GRD_PipeOptOutput, Color.White, ParaM2Index, 1, ParaM2Index, NumParamUsed)
                    End If

                    If MSDispLeftBar Then
                        ' Example: RowData 3, 3, 5 makes rows 1 and 3 subtotal header rows with a
                        ' top border, while row 2 stays an ordinary row.
                        If MSCurrentScenarioIndex <> .RowData(ParaM2Index) Then 'start new group (different scenario) (2/21/06)
                            .OutlineCol = 0
                            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                            .IsSubtotal(ParaM2Index) = True
                            .DrawTopBorder(ParaM2Index, 0, ParaM2Index, NumParamUsed, 1)
                        Else
                            ' Explicitly cleared so a flag left from an earlier fill of the same
                            ' grid does not survive.
                            .IsSubtotal(ParaM2Index) = False 'needed in order to clear the setting 2/10/06
                        End If
                        MSCurrentScenarioIndex = .RowData(ParaM2Index)
                    End If
                Next
                ' Row and Col of -1 clear the selection, and the view scrolls to the first data
                ' cell.
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With
1030:
        End If
    End Sub


    ''' <summary>
    ''' Fills GRD_JunctionTransient with one block of rows per junction shown in output, in
    ''' JctIndexFromRow order, and one row per output time within each block. For displayed junction
    ''' g and time count t, the row is (g-1)*TotalTimeSteps + 1 + t\Frequency. Each block's first
    ''' row is an outline header, and column 0 shows the junction tag and time.
    ''' </summary>
    Private Sub DispJctTransientData() 'Modified 7/8/06
        Dim GridRow, ParamIndex, RowIndex, ColIndex, JstTypeIndex, TimeStep, JctIndexR, TimeCount As Integer
        Dim TimeText As String
        Dim MaxValue, MinValue As Single
        Dim JctTagVector(MaxJctIndex) As Integer
        Dim JctTagText(MaxJctIndex) As String
        Dim GridTag, GridTagJctTransient As Integer
        Dim JstTypeTagVector(29) As String
        Dim JctDispOrder(29) As Integer
        Dim ColUnits() As String
        Dim FieldMaxIndex, NumParamUsed, TotalTimeSteps, TotalJunctionOutput, JctIndex As Integer
        Dim NonDispJctCount, NonDispJctRow() As Integer  'Long OK
        Dim JctLookUpTbl As New List(Of StringBuilder)
        Dim HeaderText As String
        Dim SpclCondIndicator As String

        NumParamUsed = 0 '900Bug
        ' With no parameters chosen, nothing is built and no tab is added.
        If ComponentData.OutputData.NumJctTransParamsUsed = 0 Then Exit Sub   '900Bug
        ReDim JctDispOrder(ComponentData.OutputData.NumJctTransParamsUsed)
        ReDim ColUnits(ComponentData.OutputData.NumJctTransParamsUsed)
        For GridRow = 1 To ComponentData.OutputData.NumJctTransParamsUsed
            NumParamUsed = NumParamUsed + 1
            JctDispOrder(NumParamUsed) = ComponentData.OutputData.DisplayOrderJctTrans(GridRow).ParamID
            ColUnits(NumParamUsed) = ComponentData.OutputData.DisplayOrderJctTrans(GridRow).OutputDisplayUnits
            ComponentData.OutputData.DisplayOrderJctTrans(GridRow).GridColumn = NumParamUsed
        Next

        'Collect output junctions (by TAG) and store in a vector. This will allow later
        '  to distinguish between output and non-output junctions.
        FieldMaxIndex = 0
        ' Visible junctions get a compact position (FieldMaxIndex) with their tag and tag text.
        ' Hidden junctions have their indices kept so their values can be overwritten before
        ' formatting.
        For JctIndexR = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctIndexR)
            If JctObj(JctIndex).ShowInOutput <> 0 Then  'Output junctions - store in vector
                FieldMaxIndex = FieldMaxIndex + 1
                JctTagVector(FieldMaxIndex) = JctTagArray(JctIndexR)
                JctTagText(FieldMaxIndex) = Format(JctTagVector(FieldMaxIndex), "###0")   '900Bug
            Else  'Non-output junctions - store their Indices
                NonDispJctCount += 1
                ' Grows the array by one for each hidden junction, and entries start at 1. When
                ' every junction is shown it is never allocated, and the masking loop below does
                ' not run.
                ReDim Preserve NonDispJctRow(NonDispJctCount)
                NonDispJctRow(NonDispJctCount) = JctIndex
            End If
        Next
        ' Becomes the count of displayed junctions plus one, the same convention as a row count
        ' with a header row.
        FieldMaxIndex = FieldMaxIndex + 1

        If NumParamUsed = 0 Then Exit Sub

        'appended from above
        Call FORMMDI.displayStatus("Preparing Output -- Junction Transient Results")
        Application.DoEvents()
        ' The following section writes onto the grid.
        With FORMOutput.GRD_JunctionTransient
            .Rows = 1
            .Visible = False
            .Tag = FORMOutput.GridTagJctTransient
            .Dock = System.Windows.Forms.DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)
            ' With no displayed junctions the grid is disabled and no tab page is added.
            If FieldMaxIndex = 1 Then
                .Enabled = False
                Exit Sub
            End If
            ' Number of output times. Example: 100 steps at frequency 10 give 100\10+1 = 11 rows
            ' (times 0, 10, ..., 100). With 95 steps at frequency 10 the result is 10 rows,
            ' matching the loop 0..90.
            TotalTimeSteps = (ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1
            TotalJunctionOutput = FieldMaxIndex - 1

            Dim JctLookUpTblSize As Integer
            ' The list holds entries 0..size, and entry 0 is never used, so entry n is grid row n.
            JctLookUpTblSize = TotalJunctionOutput * TotalTimeSteps

            For LoopIndex As Integer = 0 To JctLookUpTblSize
                JctLookUpTbl.Add(New StringBuilder())
            Next

            .Cols = NumParamUsed + 1
            .Enabled = True
        End With

        Dim NewTransientGrid = New AFTTabPage
        With NewTransientGrid
            .Name = "Junction_Transient_Data"
            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient", "", "", "", "", "", "")
            .Tag = CommonStrings.ToSTR(-7)
            .Controls.Add(FORMOutput.GRD_JunctionTransient)
            .BackColor = System.Drawing.SystemColors.Control
        End With

        With FORMOutput.TAB_JunctionOutput
            .TabPages.Add(NewTransientGrid)
        End With

        ' Each visible junction records the first grid row of its block, and hidden ones record 0.
        GridRow = 0
        For JctIndexR = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(JctIndexR)
            If JctObj(JctIndex).ShowInOutput <> 0 Then
                GridRow = GridRow + 1
                TimeStep = ((GridRow - 1) * TotalTimeSteps) + 1
                JctObj(JctIndex).OutputTransGridStartRow = TimeStep
            Else
                JctObj(JctIndex).OutputTransGridStartRow = 0
            End If
        Next
        RowIndex = 0
        ' The outer loop walks output times and the inner loop walks parameters. Each pass appends
        ' one cell to every visible junction's row for that time, so row texts again build up left
        ' to right.
        For TimeCount = 0 To ComponentData.TransientControl.TotalTimeSteps Step ComponentData.TransientControl.Frequency
            RowIndex = RowIndex + 1 'increment for value elapsed time step
            For ParamIndex = 1 To NumParamUsed 'for each parameter specified by index
                If ComponentData.JctTransOutputParams(JctDispOrder(ParamIndex)).TextOnlyOutput Then
                    Dim InVars(MaxJctIndex) As String
                    ' InVars is indexed by junction index, not by displayed position.
                    Call GetJctInputVars(InVars, JctDispOrder(ParamIndex), 0, -1)
                    GridRow = 0
                    For JctIndexR = 1 To MaxJctIndex
                        JctIndex = JctIndexFromRow(JctIndexR)
                        If JctObj(JctIndex).ShowInOutput <> 0 Then  'Output junctions - store in vector
                            GridRow = GridRow + 1
                            ' Example: second displayed junction, 11 rows per block, frequency 10,
                            ' time count 30 gives 11 + 1 + 3 = row 15.
                            TimeStep = ((GridRow - 1) * TotalTimeSteps) + 1 + TimeCount \ ComponentData.TransientControl.Frequency
                            JctLookUpTbl(TimeStep).Append(InVars(JctIndex)).Append(vbTab)
                        End If
                    Next
                Else
                    Dim JctOutput(MaxJctIndex) As Double

                    Call GetJctOutputVars(JctOutput, JctDispOrder(ParamIndex), _
                        ColUnits(ParamIndex), 0, True, TimeCount, False, 3, True)
                    For JctIndexR = 1 To NonDispJctCount
                        ' Hidden junctions are overwritten with -1.0E+30 before the min/max search
                        ' and before formatting.
                        JctOutput(NonDispJctRow(JctIndexR)) = -1.0E+30
                    Next

                    Find_MaxMin_AbsoluteValues_In_Array(JctOutput, MaxJctIndex, MinValue, MaxValue)
                    GridRow = 0
                    For JctIndexR = 1 To MaxJctIndex
                        JctIndex = JctIndexFromRow(JctIndexR)
                        If JctObj(JctIndex).ShowInOutput <> 0 Then  'Output junctions - store in vector
                            GridRow = GridRow + 1
                            TimeStep = ((GridRow - 1) * TotalTimeSteps) + 1 + TimeCount \ ComponentData.TransientControl.Frequency
                            ' A value at or below the flag threshold shows the localized "No
                            ' Solution" text when the junction's SolutionStatus is nonzero, and
                            ' otherwise the flag's own text.
                            If JctOutput(JctIndex) > GetSpecialOutputFlags(0, True) Then
                                JctLookUpTbl(TimeStep).Append(FormattedNumber(JctOutput(JctIndex), MinValue, MaxValue, ComponentData.OutputData.Digits)).Append(vbTab)
                            Else
                                If JctObj(JctIndex).SolutionStatus <> 0 Then ' 9/21/07
                                    JctLookUpTbl(TimeStep).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(vbTab)
                                Else
                                    JctLookUpTbl(TimeStep).Append(GetSpecialOutputText(JctOutput(JctIndex))).Append(vbTab)
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Next

        'Fill grid
        Err.Clear()
        With FORMOutput.GRD_JunctionTransient
            ' Drawing is suppressed and the grid is resized to all blocks plus the header row
            ' before the rows are written.
            .SupressDrawing = True
            .Rows = (TotalJunctionOutput * TotalTimeSteps) + 1
            .Cols = NumParamUsed + 1
            .OutlineCol = 0
            .OutlineBar = OutlineBarSettings.flexOutlineBarSimple

            ' The loop variable is a row number. Texts go into columns 1 and up, and the label for
            ' column 0 is set later. With 11 rows per block, rows 1, 12 and 23 become outline
            ' headers. With TotalTimeSteps of 1 the remainder is always 0, so no row is marked.
            For col As Integer = 1 To (TotalJunctionOutput * TotalTimeSteps)
                .Cell(CellPropertySettings.flexcpText, col, 1, col, .Cols - 1) = JctLookUpTbl(col).ToString()
                .InitCellDataStructForRow(col)
                If (col Mod TotalTimeSteps) = 1 Then
                    .IsSubtotal(col) = True
                Else
                    .IsSubtotal(col) = False
                End If
            Next

            .DrawTopBorder(1, 0, 1, NumParamUsed, 1)

            ' Draws a border above the first row of each later block (rows 12, 23, ...), and the
            ' call just before handles block 1.
            For i As Integer = TotalTimeSteps To ((TotalJunctionOutput - 1) * TotalTimeSteps) Step TotalTimeSteps
                .DrawTopBorder(i + 1, 0, i + 1, NumParamUsed, 1)
            Next
            .Row = 0
            .Col = 0

            ' Column 0 header is "Jct" with "(Time)" on a second line.
            HeaderText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
            HeaderText = HeaderText & vbNewLine & AddParen(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", ""), False)
            .Text = HeaderText

            For ParamIndex = 1 To NumParamUsed 'last param index (wasteful redundancy) OK
                .Col = ParamIndex
                .Row = 0
                If ComponentData.OutputData.WrapHeaders = 0 Then
                    .Text = ComponentData.JctTransOutputParams(JctDispOrder(ParamIndex)).HeaderText(ColUnits(ParamIndex))
                Else
                    .Text = ComponentData.JctTransOutputParams(JctDispOrder(ParamIndex)).HeaderText3Lines(ColUnits(ParamIndex))
                End If
                .AutoSizeCol(ParamIndex)  'OK Since header is grouped
            Next

            ' Here TimeStep counts displayed junctions, not times, and RowIndex repeats the row
            ' formula used when filling.
            For TimeStep = 1 To FieldMaxIndex - 1
                Dim TimeStepsToDisp As Integer = ComponentData.TransientControl.TotalTimeSteps
                Dim FreqOfOutput As Integer = ComponentData.TransientControl.Frequency
                For TimeCount = 0 To TimeStepsToDisp Step FreqOfOutput
                    RowIndex = ((TimeStep - 1) * TotalTimeSteps) + 1 + TimeCount \ ComponentData.TransientControl.Frequency 'Changed
                    TimeText = FORMOutput.CurrentTimeText(TimeCount, False)

                    ' Status 1 or 2 prefixes the label with the workspace's closed-junction
                    ' symbol. Every label is indented by four spaces.
                    JstTypeIndex = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeJct, TimeStep, 61, TimeCount)
                    If JstTypeIndex = 1 Or JstTypeIndex = 2 Then
                        SpclCondIndicator = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                    Else
                        SpclCondIndicator = ""
                    End If
                    SpclCondIndicator = "    " & SpclCondIndicator 'OK

                    .TextMatrix(RowIndex, 0) = SpclCondIndicator & JctTagText(TimeStep) & " " & AddParen(TimeText, False)
                    ' RowData holds the junction index found from the tag, so each row links back
                    ' to its junction.
                    .RowData(RowIndex) = JctIndexFromTag(JctTagVector(TimeStep))

                Next
            Next

            SetGridColAlignment(FORMOutput.GRD_JunctionTransient, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            .AutoSizeCol(0)  'OK Since header is grouped   'appended from above (6/17/05)
            ' Widened after autosizing to leave room for the outline bar.
            .ColWidth(0) = .ColWidth(0) + 20        'workaround. BUG (auto size does not account for the outline bar (2005/03/02 v4.2.22, trial version)
            For ParamIndex = 1 To NumParamUsed
                If Not ComponentData.JctTransOutputParams(JctDispOrder(ParamIndex)).TextOnlyOutput Then

                    SetGridColAlignment(FORMOutput.GRD_JunctionTransient, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ParamIndex, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Else
                    SetGridColAlignment(FORMOutput.GRD_JunctionTransient, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, ParamIndex, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                End If
                With ComponentData.JctTransOutputParams(JctDispOrder(ParamIndex))
                    If .UnitType >= 0 Then
                        ' Same unit-index rule as the pipe grid: -1 when the parameter has no unit
                        ' type.
                        ColIndex = Units_Mod.GetUnitIndex(.UnitType, ColUnits(ParamIndex))
                    Else
                        ColIndex = -1 'Added 9/3/04
                    End If
                End With
                .ColData(ParamIndex) = ColIndex
            Next

            CollapseEntireGrid(FORMOutput.GRD_JunctionTransient) '3/17/2006 changed to handle selection failure for column 0 in topmost row
            .Row = -1
            .Col = -1
            .TopRow = 1 'explicitly set above (OK 2/1/06)
            .LeftCol = 1
            ' Drawing is resumed and the grid is shown only after every row has its label,
            ' alignment and unit data.
            .SupressDrawing = False
            .Visible = True
        End With
    End Sub
End Module
