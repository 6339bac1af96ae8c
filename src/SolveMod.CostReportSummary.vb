' Builds the multi-scenario cost summary grid by adding up pipe, added-loss and junction cost
' values from each output scenario's transient output file and writing one labelled row per
' scenario and group into GRD_CostReport. The work runs in three passes. First it maps the
' configured report columns onto the objective cost types in use. Then it accumulates costs into a
' flat array whose rows are ordered by group, then by scenario. Last it emits the qualifying rows,
' colours and outlines them, and writes localized column headers. Row labels, colours and outline
' breaks all come from the row layout built in the second pass, so the passes must stay in step.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Northwoods.Go
Imports EGIS.ShapeFileLib

Partial Module SolveMod

    ''' <summary>
    ''' Fills the grid from the shared multi-scenario output state (MSOutputNumScenarios,
    ''' MSOutputScenarioIndex, MSOutputTransFileIndex, MSOutputTransFile, MSOutputScenarioColor).
    ''' These must already be populated for the scenarios being reported.
    ''' </summary>
    Private Sub DispCostReportSummaryMultiScenario()

        Dim i As Integer, k As Integer, i1 As Integer
        Dim j As Integer, CostTypeIndex As Integer, ScenIndex As Integer, pipeIndex As Integer
        Dim NumCostTypesUsed As Integer, ScenCount As Integer, numrows As Integer
        Dim ScenNum As Integer, PipeScen As Integer, OJN As String, PipeJctIndex As Integer, TransIndex As Integer
        Dim PipeTag As Integer, JctTag As Integer, JctTagPipeOut As Integer
        Dim JctIndex As Integer
        Dim TotalPassTerms As Integer
        Dim tmpstr As String
        Dim NumJunctions As Integer, jctname() As String, jctType() As Integer
        Dim HeadTitle As String, SubTitle As String, TempString As String
        Dim CostArray(,) As Single, ConvertedCostValue As Single
        Dim cc As Integer
        Dim unitstyle As ComponentData.unitstyleEnum, spacer As String
        Dim mcostval As Single, lcostval As Single, LineString As String
        Dim cname As String
        Dim objcatEnum As Optimization_Mod.optobjCategoryEnum, OptCostType As GlobalDeclarations.optobjCostTypeEnum
        Dim CT() As GlobalDeclarations.optobjCostTypeEnum, OT() As GlobalDeclarations.optobjCostTypeEnum
        Dim NumOptCostTypesUsed As Integer
        Dim ReportCT() As Integer, OrigCT() As Integer
        'user output style settings
        Dim NumDec As Integer, ShowOptOnly As Boolean, HighlightOpt As Boolean, NoZeroCost As Boolean, GroupPipeCosts As Boolean, SubTotalsOnly As Boolean
        Dim SortBy() As Integer, plbParamIDs() As Integer
        Dim pindex(29) As Integer, grouptypeind() As Integer
        Dim QualityCostScens() As String
        Dim AppendTransValues As Boolean, Sort2EndKeepTogether As Boolean, BinMultiSegs As Boolean
        Dim text2print As String, addval As Single, PipeBreakID As Integer

        Dim ScenColor As Color

        ' With no cost or sizing level, or no scenarios to show, the grid is reduced to a single
        ' header row so stale results are not left on screen.
        If ((CostOrSizingLevel() = GlobalDeclarations.optlevelEnum.optlevelNone) Or (MSOutputNumScenarios = 0)) Then
            With GlobalDeclarations.FORMOutput.GRD_CostReport
                .Clear()
                .Rows = 1
                .Col = 1
            End With
            Exit Sub
        End If

        ' Of these settings, the later passes use only the decimal count, the zero-cost filter and
        ' the unit style.
        With ComponentData.OutputData
            ShowOptOnly = .ShowOptOnly
            HighlightOpt = .HighlightOpt
            NoZeroCost = .DontShowZeroCost
            GroupPipeCosts = .GroupPipeCosts
            SubTotalsOnly = .ShowSubTotalsOnly
            unitstyle = .UnitStyle

            NumDec = .SubtotalNumDecimal
        End With
        ' tmpstr is the numeric format string passed to every FormatCostValue call below, so all
        ' cost cells share the same number of decimals.
        tmpstr = CommonStrings.BuildFormatString(NumDec)

        ' Five-space indent prepended to every data row label.
        spacer = "".PadLeft(5)

        ' The objective category and first cost type come from the optimization settings when
        ' automated sizing is used anywhere, and from the plain cost settings otherwise.
        If IsAutomatedSizingUsedAny() Then
            objcatEnum = OptimizationData.ObjectiveCategory
            OptCostType = OptimizationData.ObjectiveCostType(1)
        Else
            objcatEnum = CostSettings.CostDataType
            OptCostType = CostSettings.CostType(1)
        End If
        ' OT lists the cost type codes that CostArray holds, one per array column. Monetary uses
        ' four codes: 1, 2, 3 and the operation type. Engineering uses only the single selected
        ' cost type.
        Select Case objcatEnum
            Case Optimization_Mod.optobjCategoryEnum.optobjCatMonetary
                NumOptCostTypesUsed = 4
                ReDim OT(NumOptCostTypesUsed)
                For k = 1 To NumOptCostTypesUsed - 1
                    OT(k) = k
                Next k
                OT(NumOptCostTypesUsed) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeOperation
            Case Optimization_Mod.optobjCategoryEnum.optobjCatEngineering
                NumOptCostTypesUsed = 1
                ReDim OT(NumOptCostTypesUsed)
                OT(NumOptCostTypesUsed) = OptCostType
        End Select

        ' The number of user-configured report columns, which can differ from the number of cost
        ' types accumulated (NumOptCostTypesUsed).
        NumCostTypesUsed = ComponentData.OutputData.NumCostReportParamsUsed

        ReDim plbParamIDs(NumCostTypesUsed)
        ReDim CT(NumCostTypesUsed)
        ReDim ReportCT(NumCostTypesUsed)

        ' If the stored cost units are not recognised, they are reset through
        ' SetUserCostReportUnits and read again before any conversion uses them.
        OJN = CostSettings.UserCostUnits
        If CommonStrings.UnitsExist(OJN) = False Then
            SetUserCostReportUnits()
            OJN = CostSettings.UserCostUnits
        End If

        ' For each display column, CT records its cost type and ReportCT records which column of
        ' CostArray supplies its value. A ReportCT that is not positive means the column's cost
        ' type is not accumulated for this objective, and the column then shows zero.
        For k = 1 To NumCostTypesUsed

            plbParamIDs(k) = ComponentData.OutputData.DisplayOrderCostReport(k).ParamID
            ' Stores the grid column back into the shared display order, so the configured order
            ' matches what is drawn: column k of the grid is report parameter k.
            ComponentData.OutputData.DisplayOrderCostReport(k).GridColumn = k

            ' Parameter IDs 10, 11, 13 and 15 are monetary cost types and 20 to 23 are engineering
            ' ones. The lookup codes 1, 2, 3, 9 and 11 to 14 are the values searched for in OT.
            Select Case plbParamIDs(k)

                Case 10
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 1)

                Case 11
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 2)

                Case 13
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 3)

                Case 15
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeOperation
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 9)

                Case 20
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeFlowVolume
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 11)

                Case 21
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInnerSurface
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 12)

                Case 22
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypePipeWeight
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 13)

                Case 23
                    CT(k) = GlobalDeclarations.optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                    ReportCT(k) = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 14)

                ' Label columns (1, 2) and subtotal columns (12, 16, 17) have no single cost type;
                ' subtotals are summed from several CostArray columns during output.
                Case Else
                    CT(k) = 0
                    ReportCT(k) = 0

            End Select
        Next k

        AppendTransValues = False : Sort2EndKeepTogether = True : BinMultiSegs = True
        ' Returns the junction group count, names and type codes. pindex then maps a junction type
        ' code to its group position, so pindex must cover every type code returned.
        FillJctTypeArray(NumJunctions, jctname, jctType, AppendTransValues, Sort2EndKeepTogether, BinMultiSegs)

        For i = 1 To NumJunctions
            pindex(jctType(i)) = i
        Next

        ' Each scenario has three fixed groups (Total, Pipes, Losses) followed by one group per
        ' junction type.
        TotalPassTerms = 3
        ' Rows are laid out group by group, scenario within group: row = group * NumScenarios +
        ' scenario, with group 0 for Total. For example, with 2 scenarios and 1 junction group,
        ' numrows = 8 and scenario 2 uses rows 2, 4, 6 and 8.
        numrows = MSOutputNumScenarios * (TotalPassTerms + NumJunctions)

        ReDim CostArray(numrows, NumOptCostTypesUsed)
        ReDim OrigCT(numrows)
        ReDim QualityCostScens(numrows)
        ReDim SortBy(numrows)
        ReDim grouptypeind(numrows)

        ' SortBy holds each row's 1-based group number. For example, with 2 scenarios, rows 1 and
        ' 2 get 1, rows 3 and 4 get 2, and so on. The output pass uses it to detect where a new
        ' group starts.
        ScenCount = 0
        For i = 1 To numrows
            If (((i - 1) Mod MSOutputNumScenarios) = 0) Then ScenCount = ScenCount + 1
            SortBy(i) = ScenCount
        Next i

        ' For each scenario this pass writes row labels and colour indexes for every group, then
        ' accumulates costs from that scenario's transient output file.
        For i1 = 1 To MSOutputNumScenarios

            ScenNum = i1

            If (ComponentData.ScenarioMgr.MSOutputNameFormat = ScenarioManager.outscenNameEnum.outscenNameShort) Then
                cname = ComponentData.ScenarioMgr.Scenario(MSOutputScenarioIndex(i1)).Name
            Else
                cname = ComponentData.ScenarioMgr.Scenario(MSOutputScenarioIndex(i1)).FullPath
            End If

            QualityCostScens(ScenNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Total", "", "", "", "", "", "") & " - " & cname
            QualityCostScens(MSOutputNumScenarios + i1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes", "", "", "", "", "", "") & " - " & cname
            QualityCostScens(2 * MSOutputNumScenarios + i1) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Losses", "", "", "", "", "", "") & " - " & cname
            For j = 1 To NumJunctions
                QualityCostScens((TotalPassTerms + j - 1) * MSOutputNumScenarios + i1) = jctname(j) & " - " & cname
            Next

            ' OrigCT counts the objects that contributed to a row, and only rows with a positive
            ' count are output. The Total row is seeded with 1 so it qualifies even when nothing
            ' is found.
            OrigCT(ScenNum) = 1
            ' grouptypeind stores the scenario number for each row, which later selects the row
            ' colour.
            grouptypeind(ScenNum) = i1
            grouptypeind(MSOutputNumScenarios + i1) = i1
            grouptypeind(2 * MSOutputNumScenarios + i1) = i1

            For j = 1 To NumJunctions
                grouptypeind((TotalPassTerms + j - 1) * MSOutputNumScenarios + i1) = i1
            Next

            ' Costs are accumulated only when the scenario has a transient output file index and
            ' that file object exists. Otherwise only the seeded Total row is output for this
            ' scenario.
            TransIndex = MSOutputTransFileIndex(i1)

            If TransIndex > 0 Then
                If MSOutputTransFile(TransIndex) IsNot Nothing Then

                    ScenIndex = MSOutputScenarioIndex(i1)
                    PipeScen = MSOutputNumScenarios + i1

                    ' The scenario's pipe list is zero-based, hence pipeIndex - 1. The 1-based
                    ' pipeIndex is passed as a lookup hint, and a result of zero or less means the
                    ' pipe is not in the output file and is skipped.
                    For pipeIndex = 1 To ComponentData.ScenarioMgr.Scenario(ScenIndex).NumScenarioPipesTotal

                        PipeTag = CommonNumbers.CInteger(ComponentData.ScenarioMgr.Scenario(ScenIndex).GetPipeTagAndNameFromList(pipeIndex - 1, 1), False)
                        PipeBreakID = MSOutputTransFile(TransIndex).GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, PipeTag, pipeIndex)

                        If PipeBreakID > 0 Then

                            ' Each matched pipe makes both its Pipes row and its Losses row (one
                            ' group further on) eligible for output.
                            OrigCT(PipeScen) = OrigCT(PipeScen) + 1
                            OrigCT(MSOutputNumScenarios + PipeScen) = OrigCT(MSOutputNumScenarios + PipeScen) + 1

                            For CostTypeIndex = 1 To NumOptCostTypesUsed
                                ' The pipe's own cost goes to the Pipes row. The cost of its added
                                ' losses, requested with objtypeAddLoss, goes to the Losses row.
                                ' Both are also added to the scenario Total.
                                addval = GetObjCostValue(TransIndex, objtypesEnum.objtypePipe, PipeBreakID, OT(CostTypeIndex), objtypesEnum.objtypePipe)
                                CostArray(PipeScen, CostTypeIndex) = CostArray(PipeScen, CostTypeIndex) + addval
                                CostArray(ScenNum, CostTypeIndex) = CostArray(ScenNum, CostTypeIndex) + addval
                                addval = GetObjCostValue(TransIndex, objtypesEnum.objtypePipe, PipeBreakID, OT(CostTypeIndex), objtypesEnum.objtypeAddLoss)
                                CostArray(MSOutputNumScenarios + PipeScen, CostTypeIndex) = CostArray(MSOutputNumScenarios + PipeScen, CostTypeIndex) + addval
                                CostArray(ScenNum, CostTypeIndex) = CostArray(ScenNum, CostTypeIndex) + addval
                            Next
                        End If

                    Next

                    ' Junctions are matched the same way. The value read from list column 3 is
                    ' used as the junction type code that selects the group through pindex.
                    For pipeIndex = 1 To ComponentData.ScenarioMgr.Scenario(ScenIndex).NumScenarioJctsTotal

                        JctTag = CommonNumbers.CInteger(ComponentData.ScenarioMgr.Scenario(ScenIndex).GetJctTagAndNameFromList(pipeIndex - 1, 1), False)
                        JctTagPipeOut = CommonNumbers.CInteger(ComponentData.ScenarioMgr.Scenario(ScenIndex).GetJctTagAndNameFromList(pipeIndex - 1, 3), False)
                        JctIndex = MSOutputTransFile(TransIndex).GetObjIndexFromTag(TransObjTypeEnum.TransObjTypeJct, JctTag, pipeIndex)

                        If JctIndex > 0 Then

                            ' For example, with 2 scenarios, scenario 1 and a junction in group
                            ' position 2: (3 + 2 - 1) * 2 + 1 = row 9.
                            PipeJctIndex = (TotalPassTerms + pindex(JctTagPipeOut) - 1) * MSOutputNumScenarios + i1
                            OrigCT(PipeJctIndex) = OrigCT(PipeJctIndex) + 1

                            For CostTypeIndex = 1 To NumOptCostTypesUsed

                                addval = GetObjCostValue(TransIndex, objtypesEnum.objtypeJct, JctIndex, OT(CostTypeIndex), objtypesEnum.objtypePipe)
                                CostArray(PipeJctIndex, CostTypeIndex) = CostArray(PipeJctIndex, CostTypeIndex) + addval
                                CostArray(ScenNum, CostTypeIndex) = CostArray(ScenNum, CostTypeIndex) + addval

                            Next
                        End If

                    Next

                End If
            End If

        Next i1

        ' The grid is hidden while it is rebuilt. It gets one fixed label column plus one column
        ' per report parameter.
        With GlobalDeclarations.FORMOutput.GRD_CostReport
            .Visible = False
            .Clear()
            .Rows = 1
            cc = 1
            .FixedCols = 1
            .Cols = NumCostTypesUsed + cc
            ScenCount = 0
            .InitAFTGrid(GlobalDeclarations.FORMOutput.Name, True)

            ' Rows are visited in array order, so the grid lists all Total rows first, then all
            ' Pipes rows, then Losses and the junction groups, each containing one row per
            ' scenario.
            For i = 1 To numrows

                If (OrigCT(i) > 0) Then

                    LineString = QualityCostScens(i)

                    ' lcostval adds up the unconverted values of every column, subtotals included.
                    ' It is used only to decide whether the row has any non-zero cost.
                    lcostval = 0.0F

                    For j = 1 To NumCostTypesUsed

                        mcostval = 0.0F

                        Select Case plbParamIDs(j)

                            ' Type and Name columns are left empty in summary rows; the tab only
                            ' keeps later values aligned.
                            Case 1, 2
                                LineString = LineString & vbTab

                            Case 10, 11, 13, 15
                                ScenIndex = ReportCT(j)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ' Monetary values are stored in US dollars and scaled by the
                                ' conversion factor for the chosen cost units.
                                ConvertedCostValue = Units_Mod.Convert_From_USDollars(OJN) * mcostval
                                LineString = LineString & vbTab & CommonStrings.FormatCostValue(ConvertedCostValue, unitstyle, -1, tmpstr)
                                lcostval = lcostval + mcostval

                            ' The non-recurring subtotal adds the CostArray columns for codes 1
                            ' and 2, the same codes that parameters 10 and 11 map to.
                            Case 12
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 1)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 2)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ConvertedCostValue = Units_Mod.Convert_From_USDollars(OJN) * mcostval
                                LineString = LineString & vbTab & CommonStrings.FormatCostValue(ConvertedCostValue, unitstyle, -1, tmpstr)
                                lcostval = lcostval + mcostval

                            ' The recurring subtotal adds codes 3 and 9, the codes used for
                            ' parameters 13 and 15.
                            Case 16
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 3)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 9)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ConvertedCostValue = Units_Mod.Convert_From_USDollars(OJN) * mcostval
                                LineString = LineString & vbTab & CommonStrings.FormatCostValue(ConvertedCostValue, unitstyle, -1, tmpstr)
                                lcostval = lcostval + mcostval

                            ' The overall total adds all four monetary codes (1, 2, 3 and 9). In
                            ' an engineering objective none of them are found in OT, so this
                            ' column shows zero.
                            Case 17
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 1)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 2)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 3)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ScenIndex = CommonNumbers.GetLocInIntegerArray(OT, NumOptCostTypesUsed, 9)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If
                                ConvertedCostValue = Units_Mod.Convert_From_USDollars(OJN) * mcostval
                                LineString = LineString & vbTab & CommonStrings.FormatCostValue(ConvertedCostValue, unitstyle, -1, tmpstr)
                                lcostval = lcostval + mcostval

                            Case 20, 21, 22, 23
                                ScenIndex = ReportCT(j)
                                If (ScenIndex > 0) Then
                                    mcostval = mcostval + CostArray(i, ScenIndex)
                                End If

                                ' Engineering values use their own conversion, which depends on
                                ' the column's cost type as well as the units.
                                ConvertedCostValue = Optimization_Mod.ConvertEngCostValue(CT(j), mcostval, OJN)
                                LineString = LineString & vbTab & CommonStrings.FormatCostValue(ConvertedCostValue, unitstyle, -1, tmpstr)
                                lcostval = lcostval + mcostval

                        End Select

                    Next j

                    ' When zero costs are hidden, a row whose columns sum to zero is skipped even
                    ' though objects contributed to it.
                    If lcostval > 0 Or NoZeroCost = False Then

                        .AddItem(spacer & LineString)

                        ' Every cell of the new row is painted with the colour of the row's
                        ' scenario.
                        .InitCellDataStructForRow(.Rows - 1)
                        ScenColor = MSOutputScenarioColor(grouptypeind(i))
                        Call SetGridCellColor(GlobalDeclarations.FORMOutput.GRD_CostReport, ScenColor, .Rows - 1, 1, .Rows - 1, .Cols - 1)

                        ' The first printed row of each new group is flagged as an outline
                        ' subtotal with a top border, which separates the groups visually.
                        ' ScenCount tracks only printed rows, so a group whose first rows are
                        ' skipped is marked at its first shown row.
                        If SortBy(i) <> ScenCount Then
                            .OutlineCol = 0
                            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                            .IsSubtotal(.Rows - 1) = True
                            .Row = .Rows - 1
                            .RowSel = .Rows - 1
                            .Col = 0
                            .ColSel = .Cols - 1
                            .DrawTopBorder(.Rows - 1, 0, .Rows - 1, .Cols - 1, 1)
                        Else
                            .IsSubtotal(.Rows - 1) = False
                        End If

                        ScenCount = SortBy(i)

                    End If

                End If

            Next i

        End With

        With GlobalDeclarations.FORMOutput.GRD_CostReport

            ' The top-left header cell shows the cost units, plus the unit style text when a style
            ' is set.
            LineString = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Table Units", "", "", "", "", "", "") & ":" & vbNewLine & OJN
            If unitstyle <> 0 Then LineString = LineString & " (" & Units_Mod.GetUnitStyleText(unitstyle) & ")"
            .TextMatrix(0, cc - 1) = LineString
            ' Data labels in column 0 are aligned left, below the header cell.
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 1, 0, .Rows - 1, 0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftBottom
            Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

            For j = 1 To NumCostTypesUsed

                Select Case plbParamIDs(j)

                    Case 1
                        .TextMatrix(0, j + cc - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Type", "", "", "", "", "", "")
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, j + cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 2
                        .TextMatrix(0, j + cc - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Name", "", "", "", "", "", "")
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, j + cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    ' Single cost type headers are localized from the cost type name. With
                    ' wrapping on, the name is split in two, and only the first part is localized
                    ' while the second goes on a new line.
                    Case 10, 11, 13, 15, 20, 21, 22, 23
                        If OutputData.WrapHeaders = 0 Then

                            text2print = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, GetObjectiveCostTypeNameFromID(CT(j), False), "", "", "", "", "", "")
                        Else
                            HeadTitle = GetObjectiveCostTypeName(CT(j), False)
                            CommonStrings.SplitTextInTwo(HeadTitle, TempString, SubTitle)
                            text2print = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, TempString, "", "", "", "", "", "")

                            If SubTitle <> vbNullString Then
                                text2print = text2print & vbNewLine & SubTitle
                            Else
                                text2print = text2print
                            End If
                        End If
                        .TextMatrix(0, j + cc - 1) = text2print
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, j + cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    ' Subtotal headers combine localized words, joined by a space or, when
                    ' wrapping, by a line break.
                    Case 12
                        If OutputData.WrapHeaders = 0 Then
                            text2print = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Non-Recurring", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "", "", "")
                        Else
                            text2print = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Non-Recurring", "", "", "", "", "", "") & vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "", "", "")
                        End If
                        .TextMatrix(0, j + cc - 1) = text2print
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, j + cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 16
                        If OutputData.WrapHeaders = 0 Then
                            text2print = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Recurring", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "", "", "")
                        Else
                            text2print = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Recurring", "", "", "", "", "", "") & vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "Sub Total", "", "", "", "", "", "")
                        End If
                        .TextMatrix(0, j + cc - 1) = text2print
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, j + cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                    Case 17
                        If OutputData.WrapHeaders = 0 Then
                            .TextMatrix(0, j + cc - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL", "", "", "", "", "", "")
                        Else
                            .TextMatrix(0, j + cc - 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupCOST_INFO, "TOTAL", "", "", "", "", "", "")
                        End If
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRD_CostReport, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, j + cc - 1, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                End Select

            Next j

            ' Sizes the columns after all text is in place, then clears the selection and scrolls
            ' to the first data row and column.
            .AutoSizeCols()

            .Row = -1
            .Col = -1

            .TopRow = 1
            .LeftCol = 1

        End With

    End Sub
End Module
