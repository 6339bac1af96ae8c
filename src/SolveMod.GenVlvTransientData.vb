' Builds the valve transient summary table on the output form's summary grid 4 and shows it on its
' own tab. It first collects the chosen output parameters and the listed valves, then, for each
' saved time step, writes each valve's values as tab-separated text into one StringBuilder per
' grid row. Next it attaches the grid to a new tab page, adds one row per valve per saved time
' step, and sets headers, alignment and unit data. Side effects: each parameter gets its
' GridColumn, and each JctObj entry gets its grid start row and per-step SolutionStatus.
' SolutionStatus is set before that step's values are formatted.
Option Strict Off
Option Explicit On
Imports System.Text
Imports ASCEND.Common

Partial Module SolveMod

#Region "General Output"
	''' <summary>
	''' Nothing is shown when the model has no valve-type components or the summary list is empty.
	''' </summary>
	Private Sub DispGenVlvTransientData()
		'Dispay the valve transient data on the output worksheet

        Dim TransVlvOutput As New List(Of StringBuilder)
        Dim ValveCnt As Integer
        Dim k As Integer
        Dim RowCnt As Integer
        Dim ColCnt As Integer
        Dim MaxValue As Double
        Dim MinValue As Double
        Dim RowArrayIndex As Integer
        Dim ValveID As Integer
        Dim ParamCnt As Integer
        Dim JCnt As Integer
        Dim m As Integer
        Dim ColArrayIndex As Integer
        Dim PropNum() As Integer
        Dim ValveRows() As Integer
        Dim ii As Integer
        Dim ValveStatus As Integer
        Dim QString As String
        Dim DispLine As String
        Dim TransOutputParam() As Integer
        Dim TotalNumVlv As Integer
        Dim TimeStepIndex As Integer
        Dim StepCount As Integer
        Dim TextOnly() As String

        ParamCnt = 0
        'VALVE SUMMARY TRANSIENT INFO ONLY
        ValveCnt = (ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypeValve _
                   ) + ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypeFCValve _
                   ) + ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypePRValve _
                   ) + ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypePSValve _
                   ) + (2 * ComponentData.NumberOfComponentTypes(ComponentData.objtypesEnum.objtypeCVPump _
                   )))
        ' ValveCnt counts each control-valve pump twice; it only serves this early exit, since the
        ' rows come from MSValveSumOutput.
        If ValveCnt = 0 Then
            Exit Sub
        End If

        ' Arrays are 1-based with index 0 unused; grid column 0 holds the valve label, so
        ' parameter k lands in grid column k.
        Dim OutputParamID(ComponentData.OutputData.NumValveTransSumParamsUsed) As Integer
        Dim OutputParamUnits(ComponentData.OutputData.NumValveTransSumParamsUsed) As String
        'Load the output parameters into an array
        For k = 1 To ComponentData.OutputData.NumValveTransSumParamsUsed
            ParamCnt = ParamCnt + 1
            OutputParamID(ParamCnt) = ComponentData.OutputData.DisplayOrderValveTrans(k).ParamID
            OutputParamUnits(ParamCnt) = ComponentData.OutputData.DisplayOrderValveTrans(k).OutputDisplayUnits
            ComponentData.OutputData.DisplayOrderValveTrans(k).GridColumn = ParamCnt
        Next

        ' Item values can be negative; Abs is used for JctObj lookups, while the sign stays in
        ' TransOutputParam and later decides which status codes mark a valve as closed.
        TotalNumVlv = MSValveSumOutput.NumItems
        If TotalNumVlv = 0 Then Exit Sub
        ReDim TransOutputParam(TotalNumVlv)
        ReDim PropNum(TotalNumVlv)
        ReDim TextOnly(TotalNumVlv)
        ReDim ValveRows(TotalNumVlv)
        For m = 1 To TotalNumVlv
            ValveID = MSValveSumOutput.Item(m)
            TransOutputParam(m) = ValveID
            PropNum(m) = JctObj(System.Math.Abs(ValveID)).Number
            TextOnly(m) = MSValveSumOutput.DispText(m)
            ' Row for this junction in the current scenario; the closed-symbol status lookup later
            ' uses it.
            ValveRows(m) = MSValveSumOutput.GetRowFromTag(JctObj(System.Math.Abs(ValveID)).Number, ComponentData.ScenarioMgr.CurrentNumber)
        Next
        If TotalNumVlv = 0 Then
            FORMOutput.GRDLST_Summary(4).Visible = False
            Exit Sub
        Else
            With FORMOutput.GRDLST_Summary(4)
                .Visible = False
                .Clear()
                .Tag = FORMOutput.GridTagSummary(4)
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                ' Each valve gets one row per saved step, e.g. TotalTimeSteps 10 and Frequency 5
                ' give 10 \ 5 + 1 = 3 rows (steps 0, 5, 10).
                StepCount = ((ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency) + 1)
                RowCnt = TotalNumVlv
                ' Builders run from 0 to RowCnt*StepCount and index 0 stays empty, so builder
                ' indexes match grid row numbers below the header.
                For k = 0 To (RowCnt * StepCount)
                    TransVlvOutput.Add(New StringBuilder)
                Next
                .Cols = (ParamCnt + 1)
                .Enabled = True
            End With
            For m = 1 To TotalNumVlv
                ' Valve m's rows begin at (m-1)*StepCount+1, e.g. rows 4 to 6 for valve 2 with
                ' StepCount 3.
                JctObj(System.Math.Abs(TransOutputParam(m))).OutputSumTransGridStartRow = ((m - 1) * StepCount) + 1
            Next
            ColCnt = 0
            For TimeStepIndex = 0 To ComponentData.TransientControl.TotalTimeSteps Step ComponentData.TransientControl.Frequency
                ColCnt = ColCnt + 1
                For m = 1 To TotalNumVlv
                    ' Statuses are refreshed for this time step before any column is filled, so
                    ' the "No Solution" check below reflects this step.
                    JctObj(System.Math.Abs(TransOutputParam(m))).SolutionStatus = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeValveSummary, m, 60, TimeStepIndex)
                Next m
                For ColArrayIndex = 1 To ParamCnt
                    '* If this is a parameter with text only values, then dispaly them and don't worry about min and max
                    If ComponentData.ValveTransSumOutputParams(OutputParamID(ColArrayIndex)).TextOnlyOutput = True Then
                        Dim TextOnlys(TotalNumVlv) As String
                        ' Text-only parameters are copied as returned, with no min/max scaling.
                        Call GetValveSumTextOnlyVars(TotalNumVlv, TransOutputParam, TextOnlys, OutputParamID(ColArrayIndex), -1, TimeStepIndex)
                        For JCnt = 1 To TotalNumVlv
                            ' Row = valve's start row plus step offset, e.g. valve 2, Frequency 5,
                            ' StepCount 3, time step 10: 3 + 1 + 2 = 6.
                            RowArrayIndex = ((JCnt - 1) * StepCount) + 1 + TimeStepIndex \ ComponentData.TransientControl.Frequency
                            TransVlvOutput.Item(RowArrayIndex).Append(TextOnlys(JCnt)).Append(vbTab)
                        Next JCnt
                    Else
                        Dim OutValueArr(TotalNumVlv) As Double
                        GetValveSumOutputVars(TotalNumVlv, TransOutputParam, OutValueArr, OutputParamID(ColArrayIndex), OutputParamUnits(ColArrayIndex), 0, True, TimeStepIndex, False)
                        ' Min and max of absolute values across all valves at this step and column
                        ' let FormattedNumber format the column consistently.
                        Find_MaxMin_AbsoluteValues_In_Array(OutValueArr, TotalNumVlv, MinValue, MaxValue)
                        For JCnt = 1 To TotalNumVlv
                            ValveID = System.Math.Abs(TransOutputParam(JCnt))
                            RowArrayIndex = ((JCnt - 1) * StepCount) + 1 + TimeStepIndex \ ComponentData.TransientControl.Frequency
                            ' Values at or below the special-flag threshold are markers; they show
                            ' "No Solution" when the junction status is nonzero, otherwise the
                            ' marker's own text.
                            If OutValueArr(JCnt) > GetSpecialOutputFlags(0, True) Then
                                TransVlvOutput.Item(RowArrayIndex).Append(FormattedNumber(OutValueArr(JCnt), MinValue, MaxValue, ComponentData.OutputData.Digits)).Append(vbTab)
                            Else
                                If JctObj(ValveID).SolutionStatus <> 0 Then
                                    TransVlvOutput.Item(RowArrayIndex).Append(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupJCT_STATUS, "No Solution")).Append(vbTab)
                                Else
                                    TransVlvOutput.Item(RowArrayIndex).Append(GetSpecialOutputText(OutValueArr(JCnt))).Append(vbTab)
                                End If
                            End If
                        Next JCnt
                    End If
                Next ColArrayIndex
            Next TimeStepIndex

            Err.Clear()

            With FORMOutput.TAB_GeneralOutput
                ' The page name "Valve_Transient" is what RemoveTabFromTabStrip looks up if no
                ' data rows get added.
                Dim TransientTabPage As New AFTTabPage
                With TransientTabPage
                    .Name = "Valve_Transient"
                    .Text = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupVALVE_INFO, "Valve Transient")
                    .Tag = FORMOutput.GridTagSummary(4)
                    .Controls.Add(FORMOutput.GRDLST_Summary(4))
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                .TabPages.Add(TransientTabPage)
            End With

            With FORMOutput.GRDLST_Summary(4)
                ' Only the header row is kept; AddItem appends the data rows after it.
                .Rows = 1
                .Cols = ParamCnt + 1
                .OutlineCol = 0
                .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                For m = 1 To TotalNumVlv
                    TimeStepIndex = 0
                    ' ColCnt is reused here as the builder index; rows are added in the same
                    ' order, so it also equals the new grid row's number.
                    For ColCnt = ((m - 1) * StepCount) + 1 To m * StepCount
                        ValveStatus = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeValveSummary, ValveRows(m), 61, TimeStepIndex)
                        ' A valve is marked closed when status 61 is 1 for a positive ID, or 1 or
                        ' 4 for a negative ID.
                        If ((ValveStatus = 1) And (TransOutputParam(m) > 0)) Then
                            QString = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                        ElseIf ((ValveStatus = 4) Or (ValveStatus = 1)) And (TransOutputParam(m) < 0) Then
                            QString = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                        Else
                            QString = ""
                        End If
                        ' The four leading spaces indent the label in column 0 next to the outline
                        ' bar.
                        QString = "    " & QString

                        ' Column 0 gets symbol, valve text and time in parentheses; the
                        ' tab-separated builder text fills the parameter columns.
                        .AddItem(QString & TextOnly(m) & " " & AddParen(FORMOutput.CurrentTimeText(TimeStepIndex, False), False) & vbTab & TransVlvOutput.Item(ColCnt).ToString)
                        .InitCellDataStructForRow(ColCnt)
                        ' The signed valve ID is stored on the row so the row can be traced back
                        ' to its valve.
                        .RowData(.Rows - 1) = TransOutputParam(m)
                        ' Each valve's time-zero row is the outline node, so collapsing hides its
                        ' later time rows under it.
                        If TimeStepIndex = 0 Then
                            .IsSubtotal(.Rows - 1) = True
                        Else
                            .IsSubtotal(.Rows - 1) = False
                        End If
                        TimeStepIndex = TimeStepIndex + ComponentData.TransientControl.Frequency
                    Next ColCnt
                Next m
                Call .DrawTopBorder(1, 0, 1, ParamCnt, 1)
                ' Borders mark the start of each valve's group, e.g. StepCount 3 and three valves
                ' gives borders at rows 1, 4 and 7.
                For ColCnt = StepCount To ((RowCnt - 1) * StepCount) Step StepCount
                    Call .DrawTopBorder(ColCnt + 1, 0, ColCnt + 1, ParamCnt, 1)
                Next ColCnt

                ' With only the header row left, the tab just added is removed again.
                If .Rows = 1 Then
                    CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Valve_Transient")

                Else
                    .Row = 0
                    .Col = 0
                    DispLine = LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupJCT_TYPE, "Valve")
                    DispLine = DispLine & vbCrLf & LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Jct")
                    DispLine = DispLine & vbCrLf & AddParen(LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Time"), False)
                    .Text = DispLine
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(4), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .AutoSizeCol(0)
                    ' The 20 extra width units are padding beyond the autosized width of column 0.
                    .ColWidth(0) = .ColWidth(0) + 20
                    'Load the headers for the parameter and their fanncy units if any

                    For ColArrayIndex = 1 To ParamCnt
                        .Col = ColArrayIndex
                        .Row = 0
                        ' WrapHeaders 0 selects single-line headers; any other value uses the
                        ' three-line form.
                        If ComponentData.OutputData.WrapHeaders = 0 Then
                            .Text = ComponentData.ValveTransSumOutputParams(OutputParamID(ColArrayIndex)).HeaderText(OutputParamUnits(ColArrayIndex))
                        Else
                            .Text = ComponentData.ValveTransSumOutputParams(OutputParamID(ColArrayIndex)).HeaderText3Lines(OutputParamUnits(ColArrayIndex))
                        End If
                        .AutoSizeCol(ColArrayIndex)


                        ' Numeric columns align right and text-only columns align left.
                        If ComponentData.ValveTransSumOutputParams(OutputParamID(ColArrayIndex)).TextOnlyOutput = False Then
                            CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(4), C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, ColArrayIndex, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        Else
                            CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(4), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, ColArrayIndex, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        End If
                        With ComponentData.ValveTransSumOutputParams(OutputParamID(ColArrayIndex))
                            ' ColData keeps the unit index for the column's display units, or -1
                            ' when the parameter has no unit type.
                            If .UnitType >= 0 Then
                                ii = Units_Mod.GetUnitIndex(.UnitType, OutputParamUnits(ColArrayIndex))
                            Else
                                ii = -1
                            End If
                        End With
                        .ColData(ColArrayIndex) = ii
                    Next ColArrayIndex
                    ' Collapsing leaves one row per valve visible; Row and Col -1 clear the
                    ' selection before the grid scrolls to the first data cell and is shown.
                    CommonControls.CollapseEntireGrid(FORMOutput.GRDLST_Summary(4))
                    .Row = -1
                    .Col = -1
                    .TopRow = 1
                    .LeftCol = 1
                    .Visible = True
                End If
            End With
        End If
    End Sub
#End Region

End Module
