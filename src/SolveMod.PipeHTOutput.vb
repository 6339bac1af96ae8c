Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid

Partial Module SolveMod

#Region "Pipe Output Sub"

    ''' <summary>
    ''' Builds one tab-separated string per shown pipe, with one column per selected heat transfer
    ''' parameter, then loads them into the heat transfer grid.
    ''' </summary>
    Private Sub DispPipeHTOutput(Optional ByRef SetupTables As Boolean = True)

        ' Subroutine assumes pipe output grid is current tab!

        Dim PipeNumber(MaxPipeIndex) As Integer
        Dim PipeName(MaxPipeIndex) As String
        Dim RowPipeIndex(MaxPipeIndex) As Integer
        Dim NumColsUsed As Integer
        Dim RowIndex As Integer
        Dim TempStr As String
        Dim NumRows As Integer
        Dim PipeIndex As Integer
        Dim NumParams As Integer
        Dim RowStr As New List(Of System.Text.StringBuilder)
        Dim Index As Integer
        Dim MinVal As Double, MaxVal As Double
        Dim NumNotSolved As Integer
        Dim NotSolvedIndex() As Integer
        Dim ParamIndex() As Integer
        Dim PArray() As Double
        Dim TempStrArray() As String
        Dim j As Integer
        Dim ParamUnits() As String
        Dim IncludeDiag As Integer
        Dim i As Integer
        Dim UnitIndex As Integer
        Dim ColumnIndex As Integer

        'Create Array for Pipe Output
        For i = 0 To MaxPipeIndex
            RowStr.Add(New System.Text.StringBuilder)
        Next

        'get number of columns used for this output
        NumColsUsed = 0
        ' IncludeDiag is used as a 0/1 column offset throughout, not only as a flag.
        IncludeDiag = OutputData.ShowResultsDiagCol

        'hide flowing button option
        FORMOutput.GRD_PipeHeatTransfer.ShowButtons = ShowButtonsEnum.Never

        'set grid edit mode
        FORMOutput.GRD_PipeHeatTransfer.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse

        'dimension param arrays
        ReDim ParamIndex(OutputData.NumPipeHTParamsUsed)
        ReDim ParamUnits(OutputData.NumPipeHTParamsUsed)

        'store param info for each column in output and set grid col values
        For j = 1 To OutputData.NumPipeHTParamsUsed
            NumColsUsed = NumColsUsed + 1
            ' ParamIndex and ParamUnits are filled from 1, and element 0 is unused. At the end
            ' NumColsUsed equals NumPipeHTParamsUsed.
            ParamIndex(NumColsUsed) = OutputData.DisplayOrderPipeHT(j).ParamID
            ParamUnits(NumColsUsed) = OutputData.DisplayOrderPipeHT(j).OutputDisplayUnits
            OutputData.DisplayOrderPipeHT(j).GridColumn = NumColsUsed
        Next

        'get the number of pipes with ShowInOutput <> 0 to find out the number of rows in output table
        NumRows = 0
        NumNotSolved = 0
        For j = 1 To MaxPipeIndex
            PipeIndex = PipeIndexFromRow(j)
            If PipeObj(PipeIndex).ShowInOutput Then
                'output is shown for this pipe
                NumRows = NumRows + 1
                PipeNumber(NumRows) = PipeObj(PipeIndex).Number
                RowPipeIndex(NumRows) = PipeIndex
                PipeName(NumRows) = Format(PipeNumber(NumRows), "###0")
                If PipeObj(PipeIndex).SpecialConditionSolver = ClosedJct Then
                    ' The closed-junction symbol is prefixed to the pipe number. "###0" gives no
                    ' group separator, so 1234 shows as "1234".
                    PipeName(NumRows) = WorkspacePref.ClosedJctSymbol.ToString.Trim & PipeName(NumRows)
                End If
            Else
                'no ouput for this pipe
                NumNotSolved = NumNotSolved + 1
                ' NotSolvedIndex grows by one per hidden pipe. If no pipe is hidden it stays
                ' unallocated, and the loop that reads it runs zero times.
                ReDim Preserve NotSolvedIndex(NumNotSolved)
                NotSolvedIndex(NumNotSolved) = PipeIndex
            End If
        Next j

        'set row value for header row and total row
        NumRows = NumRows + 1

        'Exit subroutine if no columns are found
        If NumColsUsed = 0 Then Exit Sub

        FORMMDI.displayStatus("Preparing Output -- Pipe Heat Transfer Results")
        Application.DoEvents()

        With FORMOutput.GRD_PipeHeatTransfer

            'make invisible while changes are made
            .Visible = False

            'set rows and cols for table
            .Rows = 1
            If NumRows = 1 Then
                'no pipe data in table

                'set grid height and disnable
                .Height = 15
                .Enabled = False

            Else
                'pipe data in table
                .Cols = NumColsUsed + 1 + IncludeDiag
                .Tag = FORMOutput.GridTagPipeHeatTransfer
                Call .InitAFTGrid(FORMOutput.Name, True)
                .Enabled = True

                ' Pass False when the tab already exists. Otherwise a second tab page is added for
                ' the same grid.
                If SetupTables = True Then

                    'set tab parent and add
                    With FORMOutput.TAB_PipeOutput
                        Dim tableTab As New AFTTabPage
                        With tableTab
                            .Name = "Pipe_Heat_Transfer_Table"
                            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Heat Transfer", "", "", "", "", "", "")
                            .Tag = ToSTR(GridTagControlEnum.ctrPipeHT)
                            ' Adding the grid to the new page's controls moves it onto that page.
                            .Controls.Add(FORMOutput.GRD_PipeHeatTransfer)
                            .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
                        End With

                        FORMOutput.GRD_PipeHeatTransfer.Dock = System.Windows.Forms.DockStyle.Fill
                        .TabPages.Add(tableTab)
                    End With

                End If

                'add empty diagram column to each row if include diagram
                If IncludeDiag = 1 Then
                    ' The diagram placeholder goes in first so it lands directly after the pipe
                    ' name. Its "Show" text is written into the grid afterwards.
                    For RowIndex = 1 To MaxPipeIndex
                        RowStr(RowIndex).Append(ControlChars.Tab)
                    Next RowIndex
                End If

                'Loop for results of each parameter
                For ColumnIndex = 1 To NumColsUsed

                    If PipeHTOutputParams(ParamIndex(ColumnIndex)).TextOnlyOutput Then
                        'create input variable array
                        ReDim TempStrArray(MaxPipeIndex)
                        'get variable values as strings
                        GetPipeHTInputVars(TempStrArray, ParamIndex(ColumnIndex), 0)

                        'fill array with pipe values for current column parameter
                        RowIndex = 0
                        For j = 1 To MaxPipeIndex
                            PipeIndex = PipeIndexFromRow(j)
                            'ignore if ShowInOutput = 0 (no output for this pipe)
                            If PipeObj(PipeIndex).ShowInOutput Then
                                ' RowIndex counts only shown pipes, in the same order as PipeName,
                                ' so each builder stays aligned with its name column.
                                RowIndex = RowIndex + 1
                                RowStr(RowIndex).Append(TempStrArray(PipeIndex)).Append(ControlChars.Tab)
                            End If
                        Next j

                    Else
                        'Not Text Only, create output array
                        ReDim PArray(MaxPipeIndex)

                        'Retrieve Values of Parameter
                        GetPipeHTOutputVars(PArray, ParamIndex(ColumnIndex), ParamUnits(ColumnIndex), 0)

                        'Changes values of not computed pipes to -1e30 using array of pipes with ShowInOutput = 0.
                        For j = 1 To NumNotSolved
                            ' Hidden pipes get the -1e30 flag before the min/max scan, so any
                            ' value left in them cannot widen the range FormattedNumber uses.
                            PArray(NotSolvedIndex(j)) = -1.0E+30
                        Next j

                        'Find max or mins in array and deal with special float values
                        Call Find_MaxMin_AbsoluteValues_In_Array(PArray, MaxPipeIndex, MinVal, MaxVal)

                        'fill collection with data
                        RowIndex = 0
                        For j = 1 To MaxPipeIndex
                            PipeIndex = PipeIndexFromRow(j)
                            'ignore if ShowInOutput = 0 (no output for this pipe)
                            If PipeObj(PipeIndex).ShowInOutput = 0 Then Continue For
                            RowIndex = RowIndex + 1

                            ' Parameter 89 always prints in scientific notation with Digits
                            ' significant digits, e.g. Digits = 4 gives "0.000E+00" and 0.00123456
                            ' shows as "1.235E-03". Digits must be at least 1, because 0 makes the
                            ' repeat count negative and New String throws.
                            If ParamIndex(ColumnIndex) = 89 Then
                                'get format string based on current digits settings
                                TempStr = "0." & New String("0"c, OutputData.Digits - 1) & "E+00"
                                'load output value
                                RowStr(RowIndex).Append(Format(PArray(PipeIndex), TempStr)).Append(ControlChars.Tab)
                            Else

                                'handle special float values (-1e30 or 1e30) else process
                                If PArray(PipeIndex) > GetSpecialOutputFlags(0, True) Then
                                    'load formatted value using FormattedNumber function based on current digits settings
                                    RowStr(RowIndex).Append(FormattedNumber(PArray(PipeIndex), MinVal, MaxVal, OutputData.Digits)).Append(ControlChars.Tab)

                                ElseIf PipeObj(PipeIndex).SolutionStatus <> 0 Then
                                    'cases where PipeObj(i).SourceData(*) are set to 1e30
                                    RowStr(RowIndex).Append(LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(ControlChars.Tab)

                                Else
                                    'standard special values output texts
                                    RowStr(RowIndex).Append(GetSpecialOutputText(PArray(PipeIndex))).Append(ControlChars.Tab)

                                End If
                            End If
                        Next j
                    End If

                Next ColumnIndex

                Call Err.Clear()

                With FORMOutput.GRD_PipeHeatTransfer

                    For RowIndex = 1 To NumRows - 1
                        'fill grid with values from collection
                        Call .AddItem(PipeName(RowIndex) & ControlChars.Tab & RowStr(RowIndex).ToString)
                        'set Exists Status for new row to "Exists"
                        Call .InitCellDataStructForRow(RowIndex)
                        'set PipeIndex stored in grid for new row
                        .RowData(RowIndex) = RowPipeIndex(RowIndex)
                    Next RowIndex

                    For ColumnIndex = 1 To NumColsUsed
                        'set grid column format and store column values
                        .Col = ColumnIndex + IncludeDiag
                        .Row = 0

                        If OutputData.WrapHeaders = False Then
                            .Text = PipeHTOutputParams(ParamIndex(ColumnIndex)).HeaderText(ParamUnits(ColumnIndex))
                        Else
                            .Text = PipeHTOutputParams(ParamIndex(ColumnIndex)).HeaderText3Lines(ParamUnits(ColumnIndex))
                        End If
                        Call .AutoSizeCol(.Col)
                        'set alignment for rows
                        If PipeHTOutputParams(ParamIndex(ColumnIndex)).TextOnlyOutput = False Then
                            'numerical format
                            Call SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                        Else
                            'text format
                            Call SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, TextAlignEnum.LeftBottom, .Col, 1, TextAlignEnum.CenterTop)
                        End If
                        'determine unit index
                        With PipeHTOutputParams(ParamIndex(ColumnIndex))
                            ' A negative UnitType marks a unitless parameter. Its column stores
                            ' -1, as the diagram and text columns do.
                            If .UnitType >= 0 Then
                                UnitIndex = Units_Mod.GetUnitIndex(.UnitType, ParamUnits(ColumnIndex))
                            Else
                                UnitIndex = -1
                            End If
                        End With
                        'store unit index
                        .ColData(.Col) = UnitIndex
                    Next ColumnIndex

                    If IncludeDiag Then
                        .Col = 1
                        .Row = 0
                        If OutputData.WrapHeaders = False Then
                            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results Diagram", "", "", "", "", "", "")
                        Else
                            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results", "", "", "", "", "", "") & ControlChars.CrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Diagram", "", "", "", "", "", "")
                        End If

                        For RowIndex = 1 To NumRows - 1
                            .TextMatrix(RowIndex, .Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Show", "", "", "", "", "", "")
                        Next RowIndex

                        Call SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, TextAlignEnum.CenterCenter, .Col, 1, TextAlignEnum.CenterCenter)
                        .ColData(.Col) = -1

                        Call .AutoSizeCol(.Col)
                        ' Adds 10 to the autosized width to give the "Show" text some extra room.
                        .ColWidth(.Col) = .ColWidth(.Col) + 10

                        'set button options based on grid type & set control tag and font
                        .ShowButtons = ShowButtonsEnum.Never
                    End If

                    .Row = 0
                    .Col = 0
                    .ColData(0) = 0
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")
                    .AutoSizeCol(0)
                    Call SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, TextAlignEnum.CenterCenter, 0, 1, TextAlignEnum.CenterCenter)

                    'select top left cell
                    .Row = -1
                    .Col = -1

                    .TopRow = 1
                    .LeftCol = 1

                End With
            End If
        End With

    End Sub
#End Region

#Region "Sub used with FindToppingJcts"

    ''' <summary>
    ''' Adds each multi-pipe, non-fixed-flow pressure junction (a reservoir or an assigned pressure,
    ''' as ChkConfig reads them) whose first leg leads to an isolated region to the topping arrays.
    ''' NumToppingJcts is not reset here, so each call appends after earlier entries.
    ''' </summary>
    Private Sub FindToppingJcts()
        'find jcts attached to a closed end pipe and determine if isolated or has other legs
        Dim JctIndex As Integer
        Dim LegIndex As Integer
        Dim DoJct As Boolean
        Dim DoToppingJct As Boolean

        'set done status for all jcts
        For JctIndex = 1 To MaxJctIndex
            ' Done marks are cleared first, so the skip below responds only to marks set during
            ' this pass.
            JctObj(JctIndex).JctDoneStatus = 0
        Next JctIndex

        For JctIndex = 1 To MaxJctIndex

            DoJct = False

            'skip jcts with 1 pipe
            If JctObj(JctIndex).NumberOfPipes = 1 Then Continue For
            'skip done jcts
            If JctObj(JctIndex).JctDoneStatus Then Continue For
            'skip fixed flow jcts
            If JctObj(JctIndex).SystemCurveIsFixedFlow Then Continue For

            'include non-degenerate jcts not yet handled
            If JctObj(JctIndex).JctType = jcttypeEnum.jcttypeNonDegenerate Then
                DoJct = True

            ElseIf JctObj(JctIndex).JctType = jcttypeEnum.jcttypeDegenerate Then
                DoJct = True

            End If

            If DoJct Then

                'set done status for all legs to done if closed, else to not done
                For LegIndex = 1 To NumSolverLegObjs
                    With SolverLegObj(LegIndex)
                        If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                            'set done
                            .LegDoneStatus = 1
                        Else
                            'set not done
                            .LegDoneStatus = 0
                        End If
                    End With
                Next LegIndex

                'get first leg index at jct
                LegIndex = JctObj(JctIndex).LegsAtJct(1)

                'if leg not done, check if pres jct is isolated
                If SolverLegObj(LegIndex).LegDoneStatus = 0 Then
                    DoToppingJct = IsPresJctIsolated(JctIndex, LegIndex)
                Else
                    DoToppingJct = False
                End If

                'if isolated pres jct then add to topping jct arrays
                If DoToppingJct Then

                    'resize arrays and add jct index to new array location
                    NumToppingJcts = NumToppingJcts + 1

                    ReDim Preserve ToppingJctIndex(NumToppingJcts)
                    ReDim Preserve SetToppingJctIndex(NumToppingJcts)
                    ' The three arrays grow together and index 0 is unused. Only ToppingJctIndex
                    ' is filled here.
                    ReDim Preserve SetToppingPres(NumToppingJcts)

                    ToppingJctIndex(NumToppingJcts) = JctIndex

                End If

            End If

        Next JctIndex

    End Sub

#End Region

#Region "Get Pipe Output Result Values For Grid and Diagram"

    ''' <summary>
    ''' An Index above 0 fills that one pipe, otherwise all pipes 1 to MaxPipeIndex. Only Name is
    ''' handled, so other types leave the entries as they were.
    ''' </summary>
    Friend Sub GetPipeHTInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer)

        Dim Istart As Integer
        Dim Iend As Integer
        Dim i As Integer

        'find 1st and last pipe index to find data for
        If Index > 0 Then
            Istart = Index
            Iend = Index
        Else
            Istart = 1
            Iend = MaxPipeIndex
        End If

        'Get Values
        Select Case InputType

            Case InputTypeOffset.Name

                For i = Istart To Iend
                    TempStrArray(i) = PipeObj(i).Name
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Fills TempArray(i) for one pipe (Index &gt; 0) or for all pipes. Where no value applies, the
    ''' special flag values from GetSpecialOutputFlags are written instead of numbers.
    ''' </summary>
    Friend Sub GetPipeHTOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer)

        Dim Istart As Integer
        Dim Iend As Integer
        Dim i As Integer
        Dim Value As Double
        Dim OrderCode As Integer
        Dim NumSecCode As Integer
        Dim NumSections As Integer
        Dim Ref3 As Double

        'find 1st and last pipe index to find data for
        If Index > 0 Then
            Istart = Index
            Iend = Index
        Else
            Istart = 1
            Iend = MaxPipeIndex
        End If

        'initialize OrderCode, NumSecCode
        OrderCode = -1
        ' -1 in either code means no value. NumSecCode -2 means use the pipe's own section count,
        ' and 0 means section 0.
        NumSecCode = -1

        'set section code for the selected output parameter
        Select Case OutType

            Case 2, 3, 4, 5, 6, 7, 14, 15, 16, 17, 21, 25, 26, 27
                NumSecCode = 0

            Case 8, 9, 10, 11, 12, 13, 18, 19, 20, 22, 28, 29, 30
                NumSecCode = -2 'number of sections custom variable

            Case 23, 24
                NumSecCode = 0
                OrderCode = 0

        End Select

        'Fill Array for specified range with Output Values
        For i = Istart To Iend

            With PipeObj(i)

                ' Only these models hold the layered wall table. Other models can show only types
                ' 2, 8, 23 and 24, taken from the general pipe outputs, and every other type is
                ' blank.
                If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.Convection_HeatFlux Or .HeatTransferModel = HT.Convection_HeatTrace Or .HeatTransferModel = HT.BuriedPipe Then

                    'set value of NumSections
                    If NumSecCode = -2 Then
                        NumSections = .PipeWallHT.NumSections
                    Else
                        NumSections = NumSecCode
                    End If

                    'find out index for the desired heat resistance layer
                    Select Case OutType

                        Case 2, 8, 21, 22
                            OrderCode = 0

                        Case 3, 9
                            ' Odd/even pairs pick the two boundaries of one layer:
                            ' HTResistanceOrder(n)-1 is the boundary before layer n and
                            ' HTResistanceOrder(n) the one after it.
                            OrderCode = .HTResistanceOrder(2) - 1

                        Case 4, 10
                            OrderCode = .HTResistanceOrder(2)

                        Case 15, 18
                            If .HTResistance(.HTResistanceOrder(3)).Applied Then
                                OrderCode = .HTResistanceOrder(3) - 1
                                ' Inner-boundary outputs also go blank when the same layer's far
                                ' boundary is negative, so a layer with no stored end value shows
                                ' no value at either side.
                                If .PipeWallHT(OrderCode + 1, NumSections) < 0 Then OrderCode = -1
                            Else
                                OrderCode = -1
                            End If

                        Case 5, 11, 25, 28
                            If .HTResistance(.HTResistanceOrder(3)).Applied Then
                                OrderCode = .HTResistanceOrder(3)
                            Else
                                OrderCode = -1
                            End If

                        Case 16, 19
                            If .HTResistance(.HTResistanceOrder(4)).Applied Then
                                OrderCode = .HTResistanceOrder(4) - 1
                                If .PipeWallHT(OrderCode + 1, NumSections) < 0 Then OrderCode = -1
                            Else
                                OrderCode = -1
                            End If

                        Case 6, 12, 26, 29
                            If .HTResistance(.HTResistanceOrder(4)).Applied Then
                                OrderCode = .HTResistanceOrder(4)
                            Else
                                OrderCode = -1
                            End If

                        Case 17, 20
                            If .HTResistance(.HTResistanceOrder(5)).Applied Then
                                OrderCode = .HTResistanceOrder(5) - 1
                                If .PipeWallHT(OrderCode + 1, NumSections) < 0 Then OrderCode = -1
                            Else
                                OrderCode = -1
                            End If

                        Case 7, 13, 27, 30
                            If .HTResistance(.HTResistanceOrder(5)).Applied Then
                                OrderCode = .HTResistanceOrder(5)
                            Else
                                OrderCode = -1
                            End If

                        Case 14
                            ' Type 14 uses HTResistanceOrder(6) with no Applied check, unlike the
                            ' layer cases above.
                            OrderCode = .HTResistanceOrder(6)

                    End Select

                    ' OutType values not listed above keep NumSecCode at -1, and layers not
                    ' applied leave OrderCode at -1. Both give the no-value flag.
                    If OrderCode = -1 Or NumSecCode = -1 Then
                        'special value for no value
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        'check if the pipe has a solution
                        If PipeObj(i).SolutionStatus = 8 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf PipeObj(i).SolutionStatus = 10 And NumSecCode = 0 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ElseIf PipeObj(i).SolutionStatus = 9 And NumSecCode = -2 Then
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        ' A negative stored wall value counts as "not available" and gets the same
                        ' flag as a missing layer.
                        ElseIf .PipeWallHT(OrderCode, NumSections) >= 0 Then
                            Select Case OutType

                                Case 21
                                    Call GetPipeOutputVars(TempArray, 35, Units, i, False, True, -1, False, 3)

                                Case 22
                                    Call GetPipeOutputVars(TempArray, 36, Units, i, False, True, -1, False, 3)

                                Case 23
                                    Call GetPipeOutputVars(TempArray, 69, Units, i, False, True, -1, False, 3)

                                Case 24
                                    Call GetPipeOutputVars(TempArray, 70, Units, i, False, True, -1, False, 3)

                                    'wall thermal conductivity at the average layer temperature
                                Case 25, 28
                                    ' Layer OrderCode lies between boundary values OrderCode-1 and
                                    ' OrderCode, so conductivity is taken at Avg_D of those two.
                                    ' OrderCode must be at least 1 here or the first index falls
                                    ' below the array.
                                    Ref3 = Avg_D(.PipeWallHT(OrderCode - 1, NumSections), .PipeWallHT(OrderCode, NumSections))
                                    ' Conductivity is stored in Btu/hr-ft-R and scaled by the
                                    ' factor for the requested Units.
                                    TempArray(i) = .WallConductivity(3, Ref3) * Convert_From_Btu_p_hr_ft_R(Units)

                                Case 26, 29
                                    Ref3 = Avg_D(.PipeWallHT(OrderCode - 1, NumSections), .PipeWallHT(OrderCode, NumSections))
                                    TempArray(i) = .WallConductivity(4, Ref3) * Convert_From_Btu_p_hr_ft_R(Units)

                                Case 27, 30
                                    Ref3 = Avg_D(.PipeWallHT(OrderCode - 1, NumSections), .PipeWallHT(OrderCode, NumSections))
                                    TempArray(i) = .WallConductivity(5, Ref3) * Convert_From_Btu_p_hr_ft_R(Units)

                                Case Else

                                    'convert and output temperature value
                                    Value = .PipeWallHT(OrderCode, NumSections)

                                    TempArray(i) = ConvertTemperature(Value, "", Units)

                            End Select

                        Else
                            'special value for negative values
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If

                    End If

                Else

                    Select Case OutType

                        Case 2
                            Call GetPipeOutputVars(TempArray, 35, Units, i, False, True, -1, False, 3)

                        Case 8
                            Call GetPipeOutputVars(TempArray, 36, Units, i, False, True, -1, False, 3)

                        Case 23
                            Call GetPipeOutputVars(TempArray, 69, Units, i, False, True, -1, False, 3)

                        Case 24
                            Call GetPipeOutputVars(TempArray, 70, Units, i, False, True, -1, False, 3)

                        Case Else
                            'output blank when pipe is using Automatic heat transfer model
                            TempArray(i) = GetSpecialOutputFlags(3, False)

                    End Select

                End If

            End With

        Next i

    End Sub
#End Region

End Module
