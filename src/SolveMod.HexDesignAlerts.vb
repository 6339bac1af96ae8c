' Checks each heat exchanger summary junction's design alert thresholds against its computed
' outputs, posting messages and shading cells in the summary output grid where a limit is crossed.
' The junction list from FillJctArray drives an outer loop over each junction's alert sets. Only
' sets for the heat exchanger summary type are handled, and each alert parameter expands into one
' or more output parameter IDs. Every ID's value is fetched according to the analysis type,
' compared with the alert's limit and reported twice: as a message built from Min/MaxValue when
' SetupOutput is True, and as grid coloring built from OutputValue. In waterhammer runs the
' transient output file is opened before the loop and closed after it.
Option Compare Text

Partial Module SolveMod

    '************************************************************************************************
    'Procedure : DispHexDesignAlerts
    'Purpose   : check heat exchanger summary design alerts and flag them in messages and output grid
    'Param     : SetupOutput - add messages; TimeStep - time step of output
    '************************************************************************************************
    Private Sub DispHexDesignAlerts(Optional ByRef SetupOutput As Boolean = True,
                                    Optional ByRef TimeStep As Integer = -1)

        Dim JctListIndex As Integer
        Dim Jloop As Integer
        ' Filled by FillJctArray from index 1 up to the count it returns in x; each entry is a
        ' junction number used to index JctObj.
        Dim JctNum(MaxJctIndex) As Integer
        Dim DAloop As Integer
        Dim bDone As Boolean
        Dim bHexExists As Boolean
        Dim x As Integer
        Dim Jct As Integer
        Dim Units As String
        ' Only element 1 is read back; GetHexSumOutputVars is always passed a one-element junction
        ' list, so its single result lands in OutputData(1).
        Dim OutputData() As Double
        Dim OutputValue As Double
        Dim MaxValue As Double
        Dim MinValue As Double
        Dim RowIndex As Integer
        Dim DataIndex As Integer
        Dim bSinglePoint As Boolean
        Dim bAnyFlagged As Boolean
        Dim ParamID As Integer
        Dim OutputFlag As Integer
        Dim MaxMessageID As MessageMgr.messageTypeEnum
        Dim ParamIndex As Integer
        Dim AlertString As String
        Dim bAlertFound As Boolean
        Dim bTriggerFound As Boolean
        Dim MaxValueText As String
        Dim MinValueText As String
        Dim DefaultGridColumn As Integer
        Dim GridColumn As Integer
        Dim NumParamsDisplayed As Integer
        Dim DAIndex As Integer
        Dim DataLen As Integer
        ' Passed with DataLen to GetHexOutputVarsTimeRangeSingleHex and then to
        ' FindMaxMinLimitInArrayD, which together describe the time series that is searched for
        ' the extreme value.
        Dim TimeStringsArray(1) As Double
        Dim GridRow As Integer

        Dim bAddParam As Boolean
        Dim TempFlag As Boolean
        Dim NumParamsCalc As Integer
        Dim DAValueParamID As Integer
        Dim DAValueID As Integer
        Dim OutputValueFlag As MaxMinEnum


        'buffer string
        Dim strUp As String
        Dim strDown As String
        Dim strHot As String

        ' Each suffix starts with a space so it can be appended straight after the junction's
        ' number and name in the message text; strHot stays empty, so output flags other than 1 or
        ' 2 add nothing.
        strUp = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream", "", "", "", "", "", "")
        strDown = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream", "", "", "", "", "", "")
        strHot = ""
        bHexExists = True

        '--if there is no information don't display
        Call FillJctArray(ObjSelectEnum.ObjSelectAll, JctNum, x, True, -1, 15)
        ' With no junctions selected the routine leaves before the transient output file is
        ' opened, so there is no unmatched open or close.
        If x = 0 Then Exit Sub

        NumParamsDisplayed = 0
        ' This condition must match the one guarding CloseFile after the loops, so that every
        ' OpenFile here is paired with exactly one CloseFile.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And
            TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            TransOutFile.OpenFile(False, -1, False)
        End If

        For JctListIndex = 1 To x
            Jloop = JctNum(JctListIndex)

            If JctObj(Jloop).NumDesignAlerts > 0 Then
                ' Sized by the junction number, which is at least 1, so OutputData(1) always
                ' exists; junctions without alerts skip this, and their loop below does not run.
                ReDim OutputData(Jloop)
            End If
            '--for each hex sum object - get Design Alerts
            For DAloop = 1 To JctObj(Jloop).NumDesignAlerts 'Number of Alerts for a HexSum 
                ' Alert sets are stored by index, so the set ID held on the junction is translated
                ' before the set is looked up.
                DAIndex = DesignAlertMgr.GetDAIndexFromSetID(JctObj(Jloop)(DAloop))
                ' Alert sets for other object types attached to the junction are ignored here.
                If DesignAlertMgr.DesignAlertSet(DAIndex).DASetObjType = objtypesEnum.objtypeHexSummary Then
                    '1. fill needed output array with appropriate hex output variables

                    '--for each Design Alert parameter . . .
                    For ParamIndex = 1 To DesignAlertMgr.DesignAlertSet(DAIndex).NumDesignAlertParams
                        ' Resetting these for each parameter keeps an ID, flag or suffix from the
                        ' previous parameter from carrying over.
                        ParamID = 0
                        DAValueID = 0
                        bDone = False
                        bSinglePoint = False
                        With DesignAlertMgr.DesignAlertSet(DAIndex).DesignAlertParam(ParamIndex)
                            OutputValueFlag = .MinMax
                            bTriggerFound = False
                            bAnyFlagged = False
                            ' Calling with index 0 returns the number of output parameters this
                            ' alert maps to in NumParamsCalc. The loop below passes DAValueParamID
                            ' in that position instead, so NumParamsCalc is not overwritten while
                            ' it is the loop bound.
                            DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeHexSummary, .Parameter, 0, OutputValueFlag, NumParamsCalc, ParamID, OutputFlag, DAValueID)
                            For Jct = 1 To NumParamsCalc
                                DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeHexSummary, .Parameter, Jct, OutputValueFlag, DAValueParamID, ParamID, OutputFlag, DAValueID)

                                ' Flag 1 marks the upstream side and 2 the downstream side. For
                                ' example, flag 2 makes the message read as the junction name
                                ' followed by " Downstream".
                                Select Case OutputFlag
                                    Case 1
                                        AlertString = strUp
                                    Case 2
                                        AlertString = strDown
                                    Case Else
                                        AlertString = strHot
                                End Select

                                ' A ParamID of 0 means no output parameter maps to this index, so
                                ' neither a message nor grid coloring is produced for it.
                                If ParamID <> 0 And bTriggerFound = False Then
                                    Units = .Units
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady, analysisTypeEnum.analysisTypeTransientWH
                                            ' Negative IDs skip the fetch, and the ID also gates
                                            ' grid coloring further down.
                                            If ParamID >= 0 Then
                                                Dim HexSumJctNum(1) As Integer
                                                HexSumJctNum(1) = Jloop
                                                Call GetHexSumOutputVars(1, HexSumJctNum, OutputData, ParamID, Units, 1, True, TimeStep, False)
                                            End If
                                            '2. get value
                                            OutputValue = OutputData(1)
                                            ' Steady and waterhammer runs take the current value,
                                            ' so the max and min used for the message are that
                                            ' same value.
                                            MaxValue = OutputValue
                                            ' Setting both extremes to the current value lets the
                                            ' message block below treat steady and waterhammer
                                            ' results the same way as transient XTS extremes.
                                            MinValue = OutputValue

                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            ' Only when messages are wanted is the whole time
                                            ' series scanned, because MinValue/MaxValue feed only
                                            ' the message block. Without SetupOutput they are not
                                            ' refreshed here.
                                            If SetupOutput = True Then
                                                '--get array of time data
                                                Call GetHexOutputVarsTimeRangeSingleHex(TimeStringsArray, DataLen,
                                                                                         ParamID, Units, Jloop, True)
                                                Select Case OutputValueFlag
                                                    Case MaxMinEnum.MinFlag
                                                        ' Yields the lowest value in MinValue, its position
                                                        ' in DataIndex, and the text shown in parentheses
                                                        ' with the time unit in the message; the alert limit
                                                        ' .Value is also passed in.
                                                        Call FindMaxMinLimitInArrayD(TimeStringsArray, DataLen, 0, MaxMinEnum.MinFlag,
                                                                                    MinValue, DataIndex, 1, MinValueText, True, .Value)
                                                    Case MaxMinEnum.MaxFlag
                                                        Call FindMaxMinLimitInArrayD(TimeStringsArray, DataLen, 0, MaxMinEnum.MaxFlag,
                                                                                    MaxValue, DataIndex, 1, MaxValueText, True, .Value)
                                                End Select
                                            End If
                                            Dim HexSumJctNum(1) As Integer
                                            HexSumJctNum(1) = Jloop
                                            ' The final True asks for the value at TimeStep,
                                            ' unlike the False in the steady call. This
                                            ' current-time value drives the grid coloring, while
                                            ' the scanned extreme drives the message.
                                            Call GetHexSumOutputVars(1, HexSumJctNum, OutputData,
                                                                        ParamID, Units, 1, True, TimeStep, True)
                                            OutputValue = OutputData(1)
                                    End Select

                                    '3. see if data value is bigger/smaller than previous
                                    bAlertFound = False
                                    ' Example: a MaxFlag alert with .Value 100 and an OutputValue
                                    ' of 120 sets bAlertFound, and an OutputValue of 95 does not.
                                    ' A MinFlag alert with .Value 10 is triggered by 5.
                                    Select Case OutputValueFlag
                                        Case MaxMinEnum.MinFlag
                                            ' The lower bound from GetSpecialOutputFlags keeps
                                            ' special flagged output values from counting as a
                                            ' breach, which matters most for Min alerts, where
                                            ' such values would otherwise fall below any limit.
                                            If OutputValue < .Value And OutputValue > GetSpecialOutputFlags(0, True) Then
                                                bAlertFound = True
                                            End If
                                        Case MaxMinEnum.MaxFlag
                                            If OutputValue > .Value And OutputValue > GetSpecialOutputFlags(0, True) Then
                                                bAlertFound = True
                                            End If
                                    End Select

                                    ' Here the extreme value (MinValue/MaxValue) is tested rather
                                    ' than OutputValue, so in XTS runs a limit crossed at any time
                                    ' in the run is reported even when the current time step is
                                    ' within range.
                                    If SetupOutput = True Then 'only set up output when getting trigger value
                                        bAddParam = False
                                        Dim ParamLIst As New List(Of String)
                                        TempFlag = False
                                        Select Case OutputValueFlag
                                            Case MaxMinEnum.MinFlag
                                                If MinValue < .Value And MinValue > GetSpecialOutputFlags(0, True) Then
                                                    ' Waterhammer runs report with the Steady variant of
                                                    ' the message ID; other analysis types use the plain
                                                    ' DAHeatExMin.
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            ParamLIst.Add(StripAvg(HexSumOutputParams(.Parameter).OutputCtrlName))
                                                            ' The Min branch always appends a unit to the limit
                                                            ' value, whereas the Max branch first checks
                                                            ' UnitsExist and falls back to the bare number.
                                                            ParamLIst.Add(ToSTR(.Value) & " " & GetCustomDisplayUnit(HexSumOutputParams(.Parameter).UnitType, .Units))
                                                            ParamLIst.Add(JctObj(Jloop).NumberAndName(False, 1, True) + AlertString)
                                                            MaxMessageID = MessageMgr.messageTypeEnum.DAHeatExMinSteady
                                                        End If
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            ParamLIst.Add(StripAvg(HexSumOutputParams(.Parameter).OutputCtrlName))
                                                            ParamLIst.Add(ToSTR(.Value) & " " & GetCustomDisplayUnit(HexSumOutputParams(.Parameter).UnitType, .Units))
                                                            ParamLIst.Add(JctObj(Jloop).NumberAndName(False, 1, True) + AlertString)
                                                            MaxMessageID = MessageMgr.messageTypeEnum.DAHeatExMin
                                                        End If
                                                    End If
                                                    '2.1 if alarm value, get time of data
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        ' For XTS runs the time at which the extreme
                                                        ' occurred is appended in parentheses, and TempFlag
                                                        ' tells addMessage that this extra entry is present.
                                                        ParamLIst.Add(AddParen(MinValueText & " " & GetCustomDisplayUnit(24,
                                                                                                            ComponentData.OutputData.TimeFormat), False))
                                                        TempFlag = True
                                                    End If
                                                    bAddParam = True
                                                End If
                                            Case MaxMinEnum.MaxFlag
                                                If MaxValue > .Value And MaxValue > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            ParamLIst.Add(StripAvg(HexSumOutputParams(.Parameter).OutputCtrlName))

                                                            ' When the alert has no units, only the number is
                                                            ' shown, so the message does not end with an empty
                                                            ' unit label.
                                                            If UnitsExist(.Units) Then
                                                                ParamLIst.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(HexSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                ParamLIst.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            ParamLIst.Add(JctObj(Jloop).NumberAndName(False, 1, True) + AlertString)
                                                            MaxMessageID = MessageMgr.messageTypeEnum.DAHeatExMaxSteady
                                                        End If
                                                    Else

                                                        If .Parameter >= 0 Then
                                                            ParamLIst.Add(StripAvg(HexSumOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                ParamLIst.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(HexSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                ParamLIst.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            ParamLIst.Add(JctObj(Jloop).NumberAndName(False, 1, True) + AlertString)
                                                            MaxMessageID = MessageMgr.messageTypeEnum.DAHeatExMax
                                                        End If
                                                    End If
                                                    '2.1 if alarm value, get time of data
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        ParamLIst.Add(AddParen(MaxValueText & " " & GetCustomDisplayUnit(24,
                                                                                                            ComponentData.OutputData.TimeFormat), False))
                                                        TempFlag = True
                                                    End If
                                                    bAddParam = True
                                                End If
                                        End Select

                                        ' bAnyFlagged is cleared for each alert parameter at the
                                        ' top of the With block, so a message is added for each
                                        ' output ID whose extreme crosses the limit.
                                        If bAddParam = True And bAnyFlagged = False Then MessageManager.addMessage(MaxMessageID,
                                                                                                                ParamLIst, JctObj(Jloop).Number, TempFlag)
                                    End If
                                    '****End New Message Output for current time or for Steady/SS *******

                                    '------------------------------------------------------------------------
                                    'Output Display Only
                                    'Solution Mode		Output Grid	Output Message
                                    'Steady State			Current Time	Max of All Time
                                    'Transient				Current Time	Time Specific

                                    '      . . . based on parameter type get value,
                                    '	. . . put value into grid
                                    If bAlertFound = True And bTriggerFound = False And BatchMode = False Then
                                        ' Coloring depends on bAlertFound, which was computed from
                                        ' OutputValue, and it is skipped in batch mode. Junctions
                                        ' marked as hidden in output get no cell coloring.
                                        If JctObj(Jloop).ShowInOutput <> 0 Then 'not flagged as do NOT show in output
                                            If ParamID >= 0 Then

                                                ' GridRow stays 0 when the junction has no row in
                                                ' the summary grid, and the test below then skips
                                                ' coloring entirely.
                                                GridRow = 0
                                                ' Row 0 is not searched; the first row whose RowData
                                                ' holds this junction number is taken.
                                                For RowIndex = 1 To FORMOutput.GRDLST_Summary(5).Rows - 1
                                                    '--find the grid row of this element
                                                    If FORMOutput.GRDLST_Summary(5).RowData(RowIndex) = Jloop Then
                                                        GridRow = RowIndex
                                                        Exit For
                                                    End If
                                                Next
                                                '--so data would be replaced only once
                                                If GridRow > 0 Then
                                                    ' The display order maps each parameter ID to its
                                                    ' grid column. NumParamsDisplayed is set to 0 at the
                                                    ' start and is not changed in this routine, so the
                                                    ' stored column is used as is.
                                                    For DefaultGridColumn = 1 To ComponentData.OutputData.NumHexSumParamsUsed
                                                        If ComponentData.OutputData.DisplayOrderHexSum(DefaultGridColumn).ParamID = ParamID Then
                                                            GridColumn = ComponentData.OutputData.DisplayOrderHexSum(DefaultGridColumn).GridColumn + NumParamsDisplayed
                                                            '--if parameter is being reverse colored then perform it.
                                                            If ComponentData.OutputData.DesignAlertReverseColors Then
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(5), ComponentData.OutputData.DesignAlertBackColor, GridRow, GridColumn)
                                                                SetGridCellColorInvert(FORMOutput.GRDLST_Summary(5), True, GridRow, GridColumn)
                                                            Else
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(5), ComponentData.OutputData.DesignAlertBackColor, GridRow, GridColumn)
                                                            End If
                                                        End If
                                                    Next DefaultGridColumn
                                                End If

                                            End If 'If ParamID >= 0 Then
                                        End If 'If JctObj(Jloop).ShowInOutput <> 0 Then 'not flagged as do NOT show in output
                                    End If

                                End If
                            Next
                        End With 'DesignAlertMgr.DesignAlertSet(DAIndex).DesignAlertParam(ParamIndex)
                    Next ParamIndex
                End If 'If DesignAlertMgr.DesignAlertSet(DAIndex).DASetObjType = objtypeHexSummary Then
            Next DAloop
        Next JctListIndex

        ' This closes the file opened before the loop, under the same condition, so for
        ' waterhammer runs with no solver errors the file stays open across all junctions and
        ' parameters.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And
            TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            TransOutFile.CloseFile(False)
        End If
    End Sub

End Module
