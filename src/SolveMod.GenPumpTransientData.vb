' Builds the pump transient summary grid for the current scenario: one outline group per displayed
' pump, with one row per output time and one column per selected transient parameter. The first
' pass picks the columns and the pumps. It then fills one tab-separated StringBuilder per grid row
' by looping over output times, columns and pumps. A second pass adds those rows to the grid,
' marks the time-zero row of each pump as the outline parent, and adds the grid to a new
' "Pump_Transient" tab. Finally it sets headers, alignment, unit indices and collapse state, and
' only then makes the grid visible.
Imports System.Text

Partial Module SolveMod

    Private Sub DispGenPumpTransientData()

        'Output for transient pump is done one scenario at a time. At the end of 
        'solution the transient solution for the given scenario is output FOR ONLY ONE SCENARIO.
        'When the user asks for the output of a different scenario then the solution
        'for only that scenario is output.

        'This means the contents of MSPumpSumOutput has nothing to do with the pump output data for any scenario other
        'than the one that is being output.

        Dim TextList As New List(Of StringBuilder)
        Dim x As Integer, PumpCtr As Integer, ct As Integer, TimeIndex As Integer
        Dim ParamOrder() As Double
        Dim JctListIndex As Integer
        Dim DisplayTime As Integer
        Dim MaxValue As Double, MinValue As Double
        Dim JunctIndex As Integer
        Dim NumJunctsInList As Integer
        Dim NumTimeSteps As Integer
        Dim col As Integer
        Dim NumCols As Integer
        Dim header As String, GridRow As Integer
        Dim CellText() As String
        Dim txtOnlyCount As Integer

        Dim TransOutputParams() As GlobalDeclarations.pumpsumOutputEnum
        Dim columnTextHeader() As String
        Dim ScenarioTag As Integer, NumScenRows As Integer
        Dim Tag(), ColNum() As Integer
        Dim ScenColNum() As Integer, JunctName() As String
        Dim tmp As Boolean, s1 As String

        NumJunctsInList = ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypePUMP)
        ' With no pump junctions there is nothing to show, so the grid and tab are left untouched.
        If NumJunctsInList = 0 Then Exit Sub

        Call UpdateViscConst(True, 0, -1, False, -1, False)

        ' The result decides whether the three viscosity-corrected parameters get grid columns; it
        ' is also passed to GetPumpSumOutputVars later.
        tmp = ViscousPumpCorrectionsExist(0)

        ' Arrays here are used 1-based, so index 0 of these and the per-pump arrays below is left
        ' unused.
        ReDim TransOutputParams(ComponentData.OutputData.NumPumpTransSumParamsUsed)
        ReDim columnTextHeader(ComponentData.OutputData.NumPumpTransSumParamsUsed)

        For PumpCtr = 1 To ComponentData.OutputData.NumPumpTransSumParamsUsed
            ct = ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).ParamID
            Select Case ct
                Case ComponentData.pumptransparamEnum.ptransparamDEVHeadcor,
                     ComponentData.pumptransparamEnum.ptransparamEFFcor,
                     ComponentData.pumptransparamEnum.ptransparamSPEEDcor

                    ' Corrected parameters get a column only when corrections exist; otherwise
                    ' their GridColumn is set to 0, so NumCols can end up smaller than
                    ' NumPumpTransSumParamsUsed.
                    If tmp Then
                        NumCols = NumCols + 1
                        TransOutputParams(NumCols) = ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).ParamID
                        columnTextHeader(NumCols) = ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).OutputDisplayUnits
                        ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).GridColumn = NumCols
                    Else
                        ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).GridColumn = 0
                    End If
                Case Else
                    NumCols = NumCols + 1
                    TransOutputParams(NumCols) = ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).ParamID
                    columnTextHeader(NumCols) = ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).OutputDisplayUnits
                    ComponentData.OutputData.DisplayOrderPumpTrans(PumpCtr).GridColumn = NumCols
            End Select

        Next PumpCtr

        ScenarioTag = 0
        ReDim ColNum(NumJunctsInList), ScenColNum(NumJunctsInList), JunctName(NumJunctsInList),
              Tag(NumJunctsInList)

        ' Walks junctions in row order and keeps those with ShowInOutput set and JctType 17, so
        ' pumps appear in the grid in that order. ScenarioTag ends as the count kept.
        For x = 1 To GlobalDeclarations.MaxJctIndex
            JunctIndex = JctIndexFromRow(x)
            With GlobalDeclarations.JctObj(JunctIndex)
                If .ShowInOutput And .JctType = 17 Then
                    ScenarioTag = ScenarioTag + 1
                    ColNum(ScenarioTag) = JunctIndex
                    ScenColNum(ScenarioTag) = GlobalDeclarations.JctObj(JunctIndex).Number
                    JunctName(ScenarioTag) = Format(ScenColNum(ScenarioTag), "###0")
                    ' The lookup uses the junction number and the current scenario number, so the
                    ' stored row refers only to the scenario being output.
                    Tag(ScenarioTag) = MSPumpSumOutput.GetRowFromTag(
                        GlobalDeclarations.JctObj(JunctIndex).Number,
                        ComponentData.ScenarioMgr.CurrentNumber)
                End If
            End With
        Next

        If ScenarioTag = 0 Then
            Exit Sub
        End If

        With GlobalDeclarations.FORMOutput.GRDLST_Summary(Output_Form.SumTabEnum.tabSUMMARY_PUMP)
            .Visible = False
            .Clear()
            .TAG =
                GlobalDeclarations.FORMOutput.GridTagSummary(Output_Form.SumTabEnum.tabSUMMARY_PUMP)
            .Dock = System.Windows.Forms.DockStyle.Fill
            .InitAFTGrid(GlobalDeclarations.FORMOutput.Name, True)

            ' Frequency must be nonzero. For example, TotalTimeSteps 100 and Frequency 10 give 11
            ' rows per pump (times 0, 10, ..., 100), which matches the count of the DisplayTime
            ' loop below. With TotalTimeSteps 105 there are still 11 rows, because integer
            ' division drops the remainder.
            NumTimeSteps = ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency + 1

            NumScenRows = ScenarioTag
            txtOnlyCount = NumScenRows * NumTimeSteps

            ' Creates txtOnlyCount + 1 builders so grid rows 1 to NumScenRows*NumTimeSteps can
            ' index them directly; entry 0 stays empty.
            For x = 0 To txtOnlyCount
                TextList.Add(New StringBuilder)
            Next

            .Cols = NumCols + 1
            .Enabled = True
        End With

        For x = 1 To ScenarioTag
            JunctIndex = Math.Abs(ColNum(x))
            ' Records where each pump's block of rows begins; with 11 time steps, the second pump
            ' starts at row 12.
            GlobalDeclarations.JctObj(JunctIndex).OutputSumTransGridStartRow = (x - 1) * NumTimeSteps + 1
        Next

        TimeIndex = 0
        For DisplayTime = 0 To ComponentData.TransientControl.TotalTimeSteps Step ComponentData.TransientControl.Frequency
            TimeIndex = TimeIndex + 1

            For x = 1 To ScenarioTag
                With GlobalDeclarations.JctObj(Math.Abs(ColNum(x)))
                    ' Status is refreshed for every pump at each output time, because the value
                    ' branch below reads it to decide whether to show "No Solution".
                    .SolutionStatus = GetSpecCondAndStatus(
                        ComponentData.objtypesEnum.objtypePumpSummary,
                        (x), 60, DisplayTime)
                End With
            Next

            ' Cells are appended column by column for a fixed time, so each row's builder grows in
            ' column order across the ct loop.
            For ct = 1 To NumCols
                'Looping through all output columns
                If ComponentData.PumpTransSumOutputParams(TransOutputParams(ct)).TextOnlyOutput Then
                    ReDim CellText(ScenarioTag)
                    GetPumpSumTextOnlyVars(ScenarioTag, ColNum, CellText, TransOutputParams(ct), 0)
                    For x = 1 To ScenarioTag
                        ' The row is the pump's block start plus the time's offset. For pump 2, 11
                        ' steps, DisplayTime 30 and Frequency 10: 11 + 1 + 3 = 15.
                        GridRow = ((x - 1) * NumTimeSteps) + 1 + (DisplayTime \
                                                   ComponentData.TransientControl.Frequency)
                        TextList(GridRow).Append(CellText(x)).Append(vbTab)
                    Next x
                Else
                    ReDim ParamOrder(ScenarioTag)
                    GetPumpSumOutputVars(ScenarioTag, ColNum, ParamOrder,
                                         TransOutputParams(ct), columnTextHeader(ct), 0, tmp, True, DisplayTime, False)
                    ' Max and min absolute values are taken across all pumps for this column and
                    ' time, so FormattedNumber formats each pump's value at that time against the
                    ' same range.
                    Call CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(ParamOrder,
                        ScenarioTag, MaxValue, MinValue)

                    For x = 1 To ScenarioTag
                        JunctIndex = ColNum(x)
                        GridRow = ((x - 1) * NumTimeSteps) + 1 + (DisplayTime \
                                                   ComponentData.TransientControl.Frequency)
                        ' Values above the special-output threshold are real results. Anything at
                        ' or below it is a flag, shown as "No Solution" if the pump has a nonzero
                        ' status, or else as the flag's own text.
                        If ParamOrder(x) > GetSpecialOutputFlags(0, True) Then
                            TextList(GridRow).Append(FormattedNumber(ParamOrder(x),
                                MaxValue, MinValue, ComponentData.OutputData.Digits)).Append(vbTab)
                        ElseIf GlobalDeclarations.JctObj(JunctIndex).SolutionStatus <> 0 Then
                            TextList(GridRow).Append(GlobalDeclarations.LanguageObj.GetLangString(
                                GlobalDeclarations.LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "", "", "")).Append(vbTab)
                        Else
                            TextList(GridRow).Append(
                                GetSpecialOutputText(ParamOrder(x))).Append(vbTab)
                        End If
                    Next x
                End If
            Next ct
        Next DisplayTime
        ' Clears any error state left in the Err object by the loops above.
        Err.Clear()

        'Add tab for pump transient
        With GlobalDeclarations.FORMOutput.TAB_GeneralOutput
            ' The tab page takes the grid as its child and shares the grid's tag; its Name is what
            ' the removal call further down searches for.
            Dim PumpTabPage As New AFTTabPage
            With PumpTabPage
                .Name = "Pump_Transient"
                .Text = GlobalDeclarations.LanguageObj.GetLangString(
                    GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO,
                    "Pump Transient", "", "", "", "", "", "")
                .Tag = GlobalDeclarations.FORMOutput.GridTagSummary(
                    Output_Form.SumTabEnum.tabSUMMARY_PUMP)
                .Controls.Add(GlobalDeclarations.FORMOutput.GRDLST_Summary(
                    Output_Form.SumTabEnum.tabSUMMARY_PUMP))
                .BackColor = System.Drawing.SystemColors.Control
            End With
            .TabPages.Add(PumpTabPage)
        End With

        With GlobalDeclarations.FORMOutput.GRDLST_Summary(Output_Form.SumTabEnum.tabSUMMARY_PUMP)
            'after creating and populating TextList we need to finally populate the form.
            .Rows = 1 'clear out grid
            .Cols = NumCols + 1
            .OutlineCol = 0
            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
            For x = 1 To ScenarioTag
                DisplayTime = 0
                ' DisplayTime restarts at zero for each pump and advances by Frequency per row, so
                ' it tracks the time shown in each row.
                For GridRow = 1 + ((x - 1) * NumTimeSteps) To x * NumTimeSteps
                    ct = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypePumpSummary, Tag(x),
                                              61, DisplayTime)
                    ' A status result of 1 or 2 from this lookup prefixes the row label with the
                    ' workspace's closed-junction symbol.
                    If (ct = 1) Or (ct = 2) Then
                        s1 = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                    Else
                        s1 = ""
                    End If
                    s1 = "    " + s1
                    ' The first cell holds the indent, symbol, junction number and time in
                    ' parentheses; the tab and the prebuilt tab-separated text fill the parameter
                    ' columns.
                    .AddItem(s1 & JunctName(x) _
                             & " " & AddParen(GlobalDeclarations.FORMOutput.CurrentTimeText(DisplayTime, False), False) & vbTab _
                             & TextList(GridRow).ToString())
                    .InitCellDataStructForRow(GridRow)
                    ' RowData keeps the junction index so a row can be traced back to its pump.
                    .RowData(.Rows - 1) = ColNum(x)
                    ' The time-zero row of each pump becomes the outline parent and later rows
                    ' become its children. Because rows are appended in order, GridRow and .Rows -
                    ' 1 are the same row here.
                    If DisplayTime = 0 Then 'then start of a new JCT
                        .IsSubtotal(GridRow) = True
                    Else
                        .IsSubtotal(.Rows - 1) = False
                    End If
                    DisplayTime = DisplayTime + ComponentData.TransientControl.Frequency
                Next GridRow
            Next x
            .DrawTopBorder(1, 0, 1, NumCols, 1)
            ' Draws a separator above the first row of each later pump; with 11 steps and 3 pumps,
            ' that is above rows 12 and 23.
            For GridRow = NumTimeSteps To (NumScenRows - 1) * NumTimeSteps Step NumTimeSteps
                .DrawTopBorder(GridRow + 1, 0, GridRow + 1, NumCols, 1)
            Next

            ' If no data rows were added, the tab created above is removed again and all
            ' formatting is skipped.
            If .Rows = 1 Then
                'Remove tab for pump transient
                With GlobalDeclarations.FORMOutput
                    CommonControls.RemoveTabFromTabStrip(.TAB_GeneralOutput, "Pump_Transient")
                End With
                GoTo GetOut
            End If

            .Row = 0
            .Col = 0
            ' The corner header stacks "Pump", "Jct" and the parenthesised "Time" on three lines.
            header = GlobalDeclarations.LanguageObj.GetLangString(
                GlobalDeclarations.LangGroupEnum.langgroupJCT_TYPE, "Pump", "", "", "", "", "", "") & vbCrLf _
                     & GlobalDeclarations.LanguageObj.GetLangString(
                         GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "") _
                     & vbCrLf & AddParen((GlobalDeclarations.LanguageObj.GetLangString(
                                         GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")), False)
            .Text = header
            Call CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(Output_Form.SumTabEnum.tabSUMMARY_PUMP),
                C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1,
                C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            .AutoSizeCol(0)
            ' Adds 20 to the auto-sized width of column 0, which holds the outline column and the
            ' row labels.
            .ColWidth(0) = .ColWidth(0) + 20

            For col = 1 To NumCols
                .Col = col
                .Row = 0
                ' A WrapHeaders value of 0 selects the single header form; any other value selects
                ' the three-line form.
                If ComponentData.OutputData.WrapHeaders = 0 Then
                    .Text =
                        ComponentData.PumpTransSumOutputParams(TransOutputParams(col)).HeaderText(
                            columnTextHeader(col))
                Else
                    .Text =
                        ComponentData.PumpTransSumOutputParams(TransOutputParams(col)).HeaderText3Lines(
                            columnTextHeader(col))
                End If
                .AutoSizeCol(col)
                ' Numeric columns are right-aligned and text-only columns left-aligned; both kinds
                ' use centre-top header alignment.
                If Not ComponentData.PumpTransSumOutputParams(TransOutputParams(col)).TextOnlyOutput Then
                    Call CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(
                                                                Output_Form.SumTabEnum.tabSUMMARY_PUMP),
                                                            C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, col, 1,
                                                            C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Else
                    Call CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(
                                                                Output_Form.SumTabEnum.tabSUMMARY_PUMP),
                                                            C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, col,
                                                            1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                End If

                With ComponentData.PumpTransSumOutputParams(TransOutputParams(col))
                    ' ColData stores the unit index for the column's display units, or -1 when the
                    ' parameter has no unit type.
                    If .UnitType >= 0 Then
                        JctListIndex = Units_Mod.GetUnitIndex(.UnitType, columnTextHeader(col))
                    Else
                        JctListIndex = -1
                    End If
                End With
                .ColData(col) = JctListIndex
            Next
            ' Collapses every pump group, so only the time-zero parent rows show at first.
            Call CommonControls.CollapseEntireGrid(GlobalDeclarations.FORMOutput.GRDLST_Summary(
                                                       Output_Form.SumTabEnum.tabSUMMARY_PUMP))

            ' Clears the current cell, scrolls to the first data row and column, and shows the
            ' grid, which has been hidden since the start of the build.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .Visible = True
        End With
GetOut:

    End Sub

End Module
