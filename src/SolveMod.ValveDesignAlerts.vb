' Checks valve-summary design alerts for the valve junctions in the model and reports any limit a
' result has crossed, then builds a tab for an NFPA report. DispValveDesignAlerts first collects
' the junctions of several component types into one list, fetches each alert parameter's value for
' the current analysis type, and compares it with the alert's limit. A crossed limit adds a
' message through MessageManager, colours the matching cell in the valve summary grid, and in
' transient XTS runs also colours each crossing time row in the transient grid. In transient
' waterhammer runs without solver errors, the transient output file is opened before the checks
' and closed after them. DispNFPAReport resets the NFPA output, and adds a spreadsheet tab and
' checks group flows only when the output step succeeds.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Math
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpreadsheet


Partial Module SolveMod

    ''' <summary>
    ''' SetupOutput controls whether messages are built and, in XTS runs, whether the time-range
    ''' extremes are searched. When it is False, only grid cells are coloured, from the value at
    ''' TimeStep. TimeStep defaults to -1 and is passed unchanged to GetValveSumOutputVars.
    ''' </summary>
    Private Sub DispValveDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim BeginJct As Integer
        Dim Jct As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim DAIndex As Integer
        Dim DAParam As Integer
        Dim MessageActive As Boolean
        Dim DAMessageActive As Boolean
        Dim CellAlertActive As Boolean
        Dim dVarMin As Double
        Dim dVarMax As Double
        Dim dVarTran As Double
        Dim MaxMin As MaxMinEnum
        Dim DAMessageNumParams As Integer
        Dim MessageColor As String
        Dim LiveColor As String
        Dim StaticColor As String
        Dim OffColor As String
        Dim CB_Valve_2 As Integer
        Dim r As Integer
        Dim row As Integer
        Dim position As Integer
        Dim returnVal As Boolean
        Dim MessageType As MessageMgr.messageTypeEnum
        Dim TimeLabel As String
        Dim EventLocation As Integer

        Dim AlertCount As Integer
        ' The array is twice MaxJctIndex because each component of type 27 takes two slots, one
        ' positive and one negated.
        Dim JctArray(2 * MaxJctIndex) As Integer
        Dim JstSelect(MaxJctIndex) As Integer
        Dim TimeVarD(1) As Double
        Dim GetValValue() As Double
        Dim AlertReverse As Integer
        Dim CalcOutID As Integer
        Dim CalcOutNumElementValues As Integer
        Dim CalcOutParamCtrlID As Integer
        Dim CalcOutputUnits As String

        Dim CheckMinAllSteady As Boolean
        Dim CheckMinAllTrans As Boolean
        Dim SkipDesignAlert As Boolean
        Dim SkipDAMessage As Boolean
        Dim SubAlert As Integer


        ' Localised text with a leading space, appended to the junction name in a message when the
        ' alert parameter reports one or two message parameters. LiveColor stays empty, so any
        ' other count adds nothing.
        StaticColor = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream", "", "", "", "", "", "")
        OffColor = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream", "", "", "", "", "", "")
        LiveColor = ""
        returnVal = True

        ' AlertCount is the running end of JctArray, so each block below appends after the
        ' previous ones. It is 1-based, matching the use of JstSelect from index 1.
        AlertCount = 0
        If NumberOfComponentTypes(8) > 0 Then
            Dim PumpCount As Integer
            FillJctArray(ObjSelectEnum.ObjSelectAll, JstSelect, PumpCount, True, -1, 8)
            For i = 1 To PumpCount
                JctArray(i + AlertCount) = JstSelect(i)
            Next
            AlertCount = AlertCount + PumpCount
        End If
        If NumberOfComponentTypes(9) > 0 Then
            Dim PumpCount As Integer
            FillJctArray(ObjSelectEnum.ObjSelectAll, JstSelect, PumpCount, True, -1, 9)
            For i = 1 To PumpCount
                JctArray(i + AlertCount) = JstSelect(i)
            Next
            AlertCount = AlertCount + PumpCount
        End If
        If NumberOfComponentTypes(10) > 0 Then
            Dim PumpCount As Integer
            FillJctArray(ObjSelectEnum.ObjSelectAll, JstSelect, PumpCount, True, -1, 10)
            For i = 1 To PumpCount
                JctArray(i + AlertCount) = JstSelect(i)
            Next
            AlertCount = AlertCount + PumpCount
        End If
        If NumberOfComponentTypes(21) > 0 Then
            Dim PumpCount As Integer
            FillJctArray(ObjSelectEnum.ObjSelectAll, JstSelect, PumpCount, True, -1, 21)
            For i = 1 To PumpCount
                JctArray(i + AlertCount) = JstSelect(i)
            Next
            AlertCount = AlertCount + PumpCount
        End If
        ' Each junction of type 27 is stored twice, first as its number and then as its negative.
        ' Abs later recovers the junction, and the sign selects the second summary grid row for
        ' that junction. For example, with AlertCount 4 and junctions 7 and 9, slots 5 to 8 hold
        ' 7, -7, 9 and -9, and AlertCount becomes 8.
        If NumberOfComponentTypes(27) > 0 Then
            Dim PumpCount As Integer
            FillJctArray(ObjSelectEnum.ObjSelectAll, JstSelect, PumpCount, True, -1, 27)
            Dim countstart = AlertCount + 1
            For i = 1 To PumpCount
                JctArray(countstart) = JstSelect(i)
                JctArray(countstart + 1) = -JstSelect(i)
                countstart += 2
            Next
            AlertCount = AlertCount + (PumpCount * 2)

        End If

        ' With no junctions of the listed types there is nothing to check, so the transient file
        ' is never opened.
        If AlertCount = 0 Then
            Exit Sub
        End If
        CB_Valve_2 = 0
        ' Waterhammer results are read from the transient output file, so it must be open for the
        ' whole loop. If it cannot be opened, the routine returns before any alert is checked. The
        ' matching close is at the end of the routine under the same condition.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            TransOutFile.OpenFile(False, -1, False)
            If Not TransOutFile.FileIsOpen Then
                Exit Sub
            End If
        End If
        For i = 1 To AlertCount
            ' The negated entries for type 27 point at the same junction object, so both entries
            ' check that junction's alerts.
            Jct = Abs(JctArray(i))
            If JctObj(Jct).NumDesignAlerts > 0 Then
                ' The value buffer is resized per junction before its alerts are read. Only index
                ' 1 is read back below.
                ReDim GetValValue(Jct)
            End If
            For DAIndex = 1 To JctObj(Jct).NumDesignAlerts
                ' The junction's alert entries are set IDs. They are turned into an index into
                ' DesignAlertSet, and only sets of the valve summary object type are checked here.
                BeginJct = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(Jct)(DAIndex))
                If ComponentData.DesignAlertMgr.DesignAlertSet(BeginJct).DASetObjType = ComponentData.objtypesEnum.objtypeValveSummary Then
                    For DAParam = 1 To ComponentData.DesignAlertMgr.DesignAlertSet(BeginJct).NumDesignAlertParams
                        CalcOutParamCtrlID = 0
                        CalcOutNumElementValues = 0
                        CheckMinAllSteady = False
                        CheckMinAllTrans = False
                        With ComponentData.DesignAlertMgr.DesignAlertSet(BeginJct).DesignAlertParam(DAParam)
                            MaxMin = .MinMax
                            SkipDesignAlert = False
                            SkipDAMessage = False
                            ' A first call with sub-alert 0 returns in CalcOutID the number of
                            ' sub-alerts to loop over. Each call inside the loop then fills the
                            ' output parameter ID, the message parameter count and the number of
                            ' time values for that sub-alert.
                            ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(ComponentData.objtypesEnum.objtypeValveSummary, .Parameter, 0, MaxMin, CalcOutID, CalcOutParamCtrlID, DAMessageNumParams, CalcOutNumElementValues)
                            For SubAlert = 1 To CalcOutID
                                ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(ComponentData.objtypesEnum.objtypeValveSummary, .Parameter, SubAlert, MaxMin, AlertReverse, CalcOutParamCtrlID, DAMessageNumParams, CalcOutNumElementValues)
                                ' The message parameter count only picks which text is appended to
                                ' the junction name in a message.
                                Select Case DAMessageNumParams
                                    Case 1
                                        MessageColor = StaticColor
                                    Case 2
                                        MessageColor = OffColor

                                    Case Else
                                        MessageColor = LiveColor
                                End Select
                                ' An output parameter ID of zero means this sub-alert has nothing
                                ' to compare, so it is skipped entirely.
                                If CalcOutParamCtrlID <> 0 And Not SkipDesignAlert Then
                                    CalcOutputUnits = .Units
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady, analysisTypeEnum.analysisTypeTransientWH
                                            ' Values are fetched only for non-negative parameter
                                            ' IDs. Negative IDs also skip both grid colourings
                                            ' below.
                                            If CalcOutParamCtrlID >= 0 Then
                                                Dim ValveList(1) As Integer
                                                ValveList(1) = JctArray(i)
                                                GetValveSumOutputVars(1, ValveList, GetValValue, CalcOutParamCtrlID, CalcOutputUnits, 1, True, TimeStep, False)
                                            End If
                                            ' In steady state and waterhammer runs the minimum,
                                            ' maximum and current value are the same number, so one
                                            ' value drives both the message and the cell colour.
                                            dVarMin = GetValValue(1)
                                            dVarMax = dVarMin
                                            dVarTran = dVarMin
                                        ' In XTS runs the full time history is read into TimeVarD,
                                        ' and only the extreme in the alert's direction is
                                        ' searched: the minimum for MinFlag, the maximum for
                                        ' MaxFlag. This also yields TimeLabel for the message.
                                        ' dVarTran is then the value at TimeStep, which drives the
                                        ' summary grid colouring.
                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            If SetupOutput Then
                                                GetValveOutputVarsTimeRangeSingleValve(TimeVarD, CalcOutNumElementValues, CalcOutParamCtrlID, CalcOutputUnits, JctArray(i), True)
                                                Select Case MaxMin
                                                    Case MaxMinEnum.MinFlag
                                                        FindMaxMinLimitInArrayD(TimeVarD, CalcOutNumElementValues, 0, 0, dVarMin, EventLocation, 1, TimeLabel, True, .Value)
                                                    Case MaxMinEnum.MaxFlag
                                                        FindMaxMinLimitInArrayD(TimeVarD, CalcOutNumElementValues, 0, 1, dVarMax, EventLocation, 1, TimeLabel, True, .Value)
                                                End Select
                                            End If
                                            Dim ValveList(1) As Integer
                                            ValveList(1) = JctArray(i)
                                            GetValveSumOutputVars(1, ValveList, GetValValue, CalcOutParamCtrlID, CalcOutputUnits, 1, True, TimeStep, True)
                                            dVarTran = GetValValue(1)
                                    End Select
                                    ' The summary grid colouring uses the value at the current
                                    ' step. The value must also exceed GetSpecialOutputFlags(0,
                                    ' True). For example, with MinFlag, a limit of 10 and a value
                                    ' of 8, the alert fires only if 8 is above that flag value.
                                    MessageActive = False
                                    Select Case MaxMin
                                        Case MaxMinEnum.MinFlag
                                            If dVarTran < .Value And dVarTran > GetSpecialOutputFlags(0, True) Then
                                                MessageActive = True
                                            End If
                                        Case MaxMinEnum.MaxFlag
                                            If dVarTran > .Value And dVarTran > GetSpecialOutputFlags(0, True) Then
                                                MessageActive = True
                                            End If
                                    End Select
                                    ' Messages use dVarMin or dVarMax, so in XTS runs a limit
                                    ' crossed at any time produces a message even when the current
                                    ' step is within the limit.
                                    If SetupOutput Then
                                        DAMessageActive = False
                                        Dim DAMessageParams As List(Of String) = New List(Of String)
                                        Dim TimeFormat As Boolean = False

                                        Select Case MaxMin
                                            Case MaxMinEnum.MinFlag
                                                If dVarMin < .Value And dVarMin > GetSpecialOutputFlags(0, True) Then
                                                    ' Waterhammer runs use the Steady message types;
                                                    ' steady and XTS runs use the plain ones. The three
                                                    ' parameters are the output name with the text
                                                    ' StripAvg removes, the limit with its display unit,
                                                    ' and the junction name with the chosen suffix.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            DAMessageParams.Add(StripAvg(ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            DAMessageParams.Add(ToSTR(.Value) + " " + GetCustomDisplayUnit(ValveSumOutputParams(.Parameter).UnitType, .Units))
                                                            DAMessageParams.Add(JctObj(Jct).NumberAndName(False, 1, True) + MessageColor)

                                                            MessageType = MessageMgr.messageTypeEnum.DAValveMinSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            DAMessageParams.Add(StripAvg(ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            DAMessageParams.Add(ToSTR(.Value) + " " + GetCustomDisplayUnit(ValveSumOutputParams(.Parameter).UnitType, .Units))
                                                            DAMessageParams.Add(JctObj(Jct).NumberAndName(False, 1, True) + MessageColor)
                                                            MessageType = MessageMgr.messageTypeEnum.DAValveMin
                                                        End If
                                                    End If

                                                    ' XTS messages gain a fourth parameter, the time of
                                                    ' the extreme in parentheses. TimeFormat tells
                                                    ' addMessage that a time is included.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        DAMessageParams.Add(AddParen(TimeLabel + " " + GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                        TimeFormat = True

                                                    End If
                                                    DAMessageActive = True
                                                End If
                                            Case MaxMinEnum.MaxFlag
                                                ' Unlike the minimum branch, a unit is added to the
                                                ' limit only when UnitsExist accepts the alert's
                                                ' units.
                                                If dVarMax > .Value And dVarMax > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            DAMessageParams.Add(StripAvg(ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                DAMessageParams.Add(StripAvg(ToSTR(.Value) + " " + GetCustomDisplayUnit(ValveSumOutputParams(.Parameter).UnitType, .Units)))

                                                            Else
                                                                DAMessageParams.Add(StripAvg(ToSTR(.Value)))

                                                            End If
                                                            DAMessageParams.Add(JctObj(Jct).NumberAndName(False, 1, True) + MessageColor)

                                                            MessageType = MessageMgr.messageTypeEnum.DAValveMaxSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            DAMessageParams.Add(StripAvg(ValveSumOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                DAMessageParams.Add(StripAvg(ToSTR(.Value) + " " + GetCustomDisplayUnit(ValveSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                DAMessageParams.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            DAMessageParams.Add(JctObj(Jct).NumberAndName(False, 1, True) + MessageColor)

                                                            MessageType = MessageMgr.messageTypeEnum.DAValveMax
                                                        End If
                                                    End If
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        DAMessageParams.Add(AddParen(TimeLabel + " " + GetCustomDisplayUnit(24, OutputData.TimeFormat), False))
                                                        TimeFormat = True
                                                    End If
                                                    DAMessageActive = True
                                                End If
                                        End Select
                                        ' The message carries the junction number and is added
                                        ' once per crossed sub-alert.
                                        If DAMessageActive And Not SkipDAMessage Then

                                            MessageManager.addMessage(MessageType, DAMessageParams, JctObj(Jct).Number, TimeFormat)
                                        End If
                                    End If
                                    ' Grid colouring is skipped in batch mode and for junctions
                                    ' hidden from output.
                                    If MessageActive And Not SkipDesignAlert And Not BatchMode Then
                                        If JctObj(Jct).ShowInOutput Then
                                            If CalcOutParamCtrlID >= 0 Then
                                                ' The grid row is found by matching each row's
                                                ' RowData to the junction number. A negated entry
                                                ' from JctArray uses the row below the match. If no
                                                ' row matches, r stays 0 and nothing is coloured.
                                                r = 0
                                                For k = 1 To FORMOutput.GRDLST_Summary(3).Rows - 1
                                                    If FORMOutput.GRDLST_Summary(3).RowData(k) = Jct Then
                                                        If JctArray(i) < 0 Then
                                                            r = k + 1
                                                        Else
                                                            r = k
                                                        End If
                                                        Exit For
                                                    End If
                                                Next k
                                                If r > 0 Then
                                                    ' Every display column whose parameter ID matches is
                                                    ' coloured. CB_Valve_2 is 0 here, so the grid column
                                                    ' is used unchanged.
                                                    For j = 1 To OutputData.NumValveSumParamsUsed
                                                        If OutputData.DisplayOrderValveSum(j).ParamID = CalcOutParamCtrlID Then
                                                            position = OutputData.DisplayOrderValveSum(j).GridColumn + CB_Valve_2
                                                            ' With reversed colours, the cell gets the alert
                                                            ' back colour and is then inverted; otherwise it
                                                            ' gets only the back colour.
                                                            If OutputData.DesignAlertReverseColors Then
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(3), OutputData.DesignAlertBackColor, r, position)
                                                                SetGridCellColorInvert(FORMOutput.GRDLST_Summary(3), True, r, position)
                                                            Else
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(3), OutputData.DesignAlertBackColor, r, position)
                                                            End If
                                                        End If
                                                    Next j
                                                End If
                                            End If
                                        End If
                                    End If
                                    'This checks for transient alerts and highlights the cell in the transient grid
                                    If DAMessageActive And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                        ' Each time point from 0 to CalcOutNumElementValues is
                                        ' compared with the limit, and each crossing colours its
                                        ' own row. For example, with a start row of 5, r = 3
                                        ' colours row 8. This runs only when DAMessageActive was
                                        ' set, which requires SetupOutput.
                                        If (JctObj(Jct).ShowInOutput And JctObj(Jct).OutputSumTransGridStartRow > 0 And Not BatchMode) Then
                                            For r = 0 To CalcOutNumElementValues
                                                CellAlertActive = False
                                                Select Case MaxMin
                                                    Case MaxMinEnum.MinFlag
                                                        ' Each point is compared individually, but the
                                                        ' special-flag check uses the overall extreme found
                                                        ' earlier rather than the point's own value.
                                                        If TimeVarD(r) < .Value And dVarMin > GetSpecialOutputFlags(0, True) Then
                                                            CellAlertActive = True
                                                        End If
                                                    Case MaxMinEnum.MaxFlag
                                                        If TimeVarD(r) > .Value And dVarMax > GetSpecialOutputFlags(0, True) Then
                                                            CellAlertActive = True
                                                        End If
                                                End Select
                                                If CellAlertActive Then
                                                    If CalcOutParamCtrlID >= 0 Then
                                                        For j = 1 To OutputData.NumValveTransSumParamsUsed
                                                            If OutputData.DisplayOrderValveTrans(j).ParamID = CalcOutParamCtrlID Then
                                                                row = JctObj(Jct).OutputSumTransGridStartRow + r
                                                                If OutputData.DesignAlertReverseColors Then
                                                                    SetGridCellColor(FORMOutput.GRDLST_Summary(4), OutputData.DesignAlertBackColor, row, OutputData.DisplayOrderValveTrans(j).GridColumn)
                                                                    SetGridCellColorInvert(FORMOutput.GRDLST_Summary(4), True, row, OutputData.DisplayOrderValveTrans(j).GridColumn)
                                                                Else
                                                                    SetGridCellColor(FORMOutput.GRDLST_Summary(4), OutputData.DesignAlertBackColor, row, OutputData.DisplayOrderValveTrans(j).GridColumn)
                                                                End If

                                                            End If
                                                        Next
                                                    End If
                                                End If

                                            Next
                                        End If
                                    End If

                                End If
                            Next

                        End With
                    Next
                End If
            Next

        Next
        ' This closes the file opened before the loop, under the same condition.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            TransOutFile.CloseFile(False)
        End If

    End Sub

    ''' <summary>
    ''' The report tab is built only when OutputNFPAData returns True. The output is reset first, so
    ''' a failed run leaves no earlier report data.
    ''' </summary>
    Friend Sub DispNFPAReport()



        ResetNFPAOutput()
        If OutputNFPAData() Then

            With FORMOutput.TAB_GeneralOutput
                ' A new tab page is created on each call and hosts the shared
                ' NFPASpreadSheetControl.
                Dim tp As AFTTabPage = New AFTTabPage
                With tp
                    .Name = "NFPA_Report"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "NFPA Report", "", "", "", "", "", "")
                    ' The spreadsheet has no maximum size, so docking lets it fill the page.
                    NFPASpreadSheetControl.MaximumSize = System.Drawing.Size.Empty
                    .Controls.Add(NFPASpreadSheetControl)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                ' The control fills the tab's page once the tab is added to the general output
                ' tabs.
                NFPASpreadSheetControl.Dock = System.Windows.Forms.DockStyle.Fill
                .TabPages.Add(tp)
            End With
            ' Group flows are checked only after the report tab exists.
            ChecNFPAGroupFlows()
        End If

    End Sub


End Module
