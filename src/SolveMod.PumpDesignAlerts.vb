Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module SolveMod

#Region "Pump Design Alerts"
    ''' <summary>
    ''' Output diplay of Pump safe and unsafe design alerts
    ''' </summary>
    ''' <remarks>
    '''This used to be inline code in SolveAndGetDiags but was called from 3 places.
    '''General note this routine not used in ST analysis
    '''called only when TransientSolverError = SolverErrorEnum.NO_ERRORS or TRANSIENT_STOP
    ''' </remarks>
    Private Sub DispPumpDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        ' SetupOutput False skips both the message posting and the transient time-range lookup, so
        ' only the summary grid highlighting runs. TimeStep is passed on unchanged to
        ' GetPumpSumOutputVars.
        Dim K As Integer
        Dim TJ As Integer
        Dim Jct As Integer
        Dim DAi As Integer
        Dim DAParam As Integer
        Dim numDAParams As Integer
        Dim NumCalcOutputParams As Integer

        Dim numCalcParams As Integer
        Dim CalcParamCount As Integer
        Dim ParamID As Integer
        Dim ArrayIndex As Integer
        Dim GridColumnID As Integer
        Dim SummaryGridCol As Integer
        Dim OrderIndex As Integer
        Dim TrialIndex As Integer
        Dim FoundLimit As Boolean
        Dim AlertTriggered As Boolean
        Dim OutOfRange As Boolean
        Dim SumOutput As Double
        Dim MinOutput As Double
        Dim MaxOutput As Double
        Dim j As Integer
        Dim Units As String
        Dim JunctionArray(MaxJctIndex) As Integer
        Dim NumJctUsed As Integer
        Dim MinMax As MaxMinEnum
        Dim Str1, Str2, ErrMsg As String
        Dim CalcOutputArray() As Double
        Dim SummaryGridRow As Integer
        Dim SubCatID As Integer
        Dim MessageType As MessageMgr.messageTypeEnum = Nothing
        Dim MessageData As List(Of String)
        Dim ErrorOccurred As Boolean
        Dim ShowMessage As Boolean
        Dim SteadyOutput As Boolean
        Dim AppendToMessage As Boolean
        Dim NumTrialPeriods As Integer
        Dim NumPumpOutputCol As Integer
        Dim ViscCorrectionsExist As Boolean
        Dim AlertEndTime(1) As Double
        'must end with a space so visible
        Dim langStr1 As String = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream", "", "", "", "", "", "")
        'must end with a space so visible
        Dim langStr2 As String = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream", "", "", "", "", "", "")
        ' Used when the output parameter has no upstream or downstream subcategory, so nothing is
        ' appended to the junction name.
        Dim langStr3 As String = ""
        Dim showAliasestemp As Boolean = True

        ' This fills JunctionArray from index 1 up to NumJctUsed. The loop below relies on that
        ' range.
        Call FillJctArray(ObjSelectEnum.ObjSelectAll, JunctionArray, NumJctUsed, True, -1, 17)

        ' With no junctions there is nothing to check, and the transient output file below is
        ' never opened. This keeps the open and close pair balanced.
        If NumJctUsed = 0 Then Exit Sub

        Call UpdateViscConst(True, 0, -1, False, -1, False)

        'assume pump viscosity corrections will occur for all steps - is not updated to actual amount
        'used when filling pages of output not used during transient solution
        ViscCorrectionsExist = ViscousPumpCorrectionsExist(0)
        ' Number of leading pump result columns in the steady summary grid. Parameter columns
        ' start after these, so it is added to every steady grid column below.
        NumPumpOutputCol = ComponentData.OutputData.ShowResultsDiagCol

        ' The open here and the close at the end use the same condition. TransientSolverError must
        ' not change between them, or the file is left open or closed without being opened.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then 'displays this data for a writing to file function called grid is not changed
            TransOutFile.OpenFile(False, -1, False)
            If Not TransOutFile.FileIsOpen Then Exit Sub
        End If
        For TJ = 1 To NumJctUsed
            Jct = JunctionArray(TJ)

            'this code is displaying the pump results of the summary output grid which must be the direct parameter selected
            'the source of pump data is always pump id 0 for steady and single trial output points

            If JctObj(Jct).NumDesignAlerts > 0 Then ReDim CalcOutputArray(Jct)

            'check summary design alerts for pump design alerts

            For DAi = 1 To JctObj(Jct).NumDesignAlerts
                ' Alerts on the junction are stored as set IDs. They must be mapped to an index in
                ' DesignAlertSet before use.
                ArrayIndex = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(JctObj(Jct)(DAi))
                With ComponentData.DesignAlertMgr.DesignAlertSet(ArrayIndex)

                    ' Only pump summary alert sets are handled here. Every other set type on the
                    ' junction is skipped.
                    If .DASetObjType = ComponentData.objtypesEnum.objtypePumpSummary Then 'changed to pump summary from summary may 28 2008
                        'there can be upto 2 design alert parameters for a set
                        'valid for temp safety, temp unsafe & analysis stop
                        'since the reference to summary data is target by the parameter
                        'target element of summary output is has only one trial per alert parameter.
                        'taget element in parameter array. parameter assumed valid

                        numDAParams = .NumDesignAlertParams
                        For DAParam = 1 To numDAParams
                            'each button that is on can show its parameter in the summary output grid
                            'create shortcut variables
                            ParamID = 0
                            GridColumnID = 0
                            FoundLimit = False
                            OutOfRange = False

                            With .DesignAlertParam(DAParam)
                                ' Sets the direction of the check. MinFlag alerts when output
                                ' falls below .Value, and MaxFlag alerts when output rises above
                                ' it.
                                MinMax = CType(.MinMax, MaxMinEnum)
                                SteadyOutput = False
                                ErrorOccurred = False
                                ' Calling with index 0 only returns how many calculated output
                                ' parameters this alert parameter maps to. The calls with index K
                                ' below fetch each one's ParamID, subcategory and grid column.
                                Call ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(ComponentData.objtypesEnum.objtypePumpSummary,
                                                        .Parameter, 0, MinMax, NumCalcOutputParams, ParamID, SubCatID, GridColumnID)

                                numCalcParams = NumCalcOutputParams


                                'NumTrialsInAlarm = 0 show time range only
                                For K = 1 To numCalcParams
                                    Call ComponentData.DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(ComponentData.objtypesEnum.objtypePumpSummary,
                                                 .Parameter, K, MinMax, CalcParamCount, ParamID, SubCatID, GridColumnID)

                                    ' Subcategory 1 or 2 picks the upstream or downstream suffix
                                    ' for the junction name in the message. The leading space in
                                    ' those strings separates the suffix from the name.
                                    Select Case SubCatID
                                        Case 1
                                            Str2 = langStr1
                                        Case 2
                                            Str2 = langStr2
                                        Case Else
                                            Str2 = langStr3
                                    End Select

                                    ' ParamID 0 means no calculated output matched this alert
                                    ' parameter, so nothing is checked for it.
                                    If ParamID <> 0 And Not SteadyOutput Then
                                        'need individual trial data to find the first time limit is violated
                                        Units = .Units

                                        Select Case FORMMDI.AnalysisType
                                            Case analysisTypeEnum.analysisTypeSteady, analysisTypeEnum.analysisTypeTransientWH
                                                'Pump sum params which are pump only steady output params
                                                If ParamID >= 0 Then 'exclude hydraulic cost
                                                    Dim PumpJctArray(1) As Integer
                                                    PumpJctArray(1) = Jct
                                                    Call GetPumpSumOutputVars(1, PumpJctArray, CalcOutputArray, ParamID, Units, 1, ViscCorrectionsExist, True, TimeStep, False)
                                                End If

                                                ' A steady or waterhammer run takes the current value
                                                ' of each pump. Sum, min and max are all the same
                                                ' value, so the message test and the grid highlight
                                                ' test agree.
                                                SumOutput = CalcOutputArray(1)
                                                MaxOutput = SumOutput
                                                MinOutput = SumOutput

                                            Case analysisTypeEnum.analysisTypeTransientXTS
                                                'don't allow hydraulic cost for transient
                                                If SetupOutput Then
                                                    ' This gets the per-trial values of this pump into
                                                    ' AlertEndTime, with NumTrialPeriods as the count.
                                                    ' The grid highlighting below tests each trial
                                                    ' against the limit.
                                                    Call GetPumpOutputVarsTimeRangeSinglePump(AlertEndTime, NumTrialPeriods, ParamID, Units, Jct, True, ViscCorrectionsExist)
                                                    Select Case MinMax
                                                        Case MaxMinEnum.MinFlag
                                                            ' Finds the extreme value and returns the text of
                                                            ' the first time the limit is crossed. Min uses
                                                            ' ErrMsg and max uses Str1, and that text is added
                                                            ' to the message.
                                                            Call FindMaxMinLimitInArrayD(AlertEndTime, NumTrialPeriods, 0, MaxMinEnum.MinFlag, MinOutput, j, 1, ErrMsg, True, .Value)
                                                        Case MaxMinEnum.MaxFlag
                                                            Call FindMaxMinLimitInArrayD(AlertEndTime, NumTrialPeriods, 0, MaxMinEnum.MaxFlag, MaxOutput, j, 1, Str1, True, .Value)
                                                    End Select
                                                End If
                                                Dim PumpJctArray(1) As Integer
                                                PumpJctArray(1) = Jct
                                                ' The summary value drives the grid highlight. The
                                                ' extreme from above drives the message, so a
                                                ' transient run can post a message without
                                                ' highlighting the summary cell.
                                                Call GetPumpSumOutputVars(1, PumpJctArray, CalcOutputArray, ParamID, Units, 1, ViscCorrectionsExist, True, TimeStep, True)
                                                SumOutput = CalcOutputArray(1)

                                        End Select

                                        'now check that the trial value is outside the design alert limit
                                        'still assume only 1 set of input limits

                                        AlertTriggered = False

                                        Select Case MinMax
                                            Case MaxMinEnum.MinFlag
                                                ' A value must also be above the special output flag
                                                ' value. Flagged out-of-range results at or below it
                                                ' never trigger an alert.
                                                If SumOutput < .Value And SumOutput > GetSpecialOutputFlags(0, True) Then
                                                    AlertTriggered = True
                                                End If
                                            Case MaxMinEnum.MaxFlag
                                                If SumOutput > .Value And SumOutput > GetSpecialOutputFlags(0, True) Then 'ERRDATAOUTOFRANGE 7-8 out of range is not wanted as max output
                                                    AlertTriggered = True
                                                End If
                                        End Select


                                        ' Messages are built only when output is being set up.
                                        ' Otherwise this pass only colours grid cells.
                                        If SetupOutput Then
                                            ShowMessage = False
                                            ' A new list for each calculated parameter, so message
                                            ' fields from an earlier parameter are never carried
                                            ' over.
                                            MessageData = New List(Of String)
                                            AppendToMessage = False

                                            Select Case MinMax
                                                Case MaxMinEnum.MinFlag
                                                    'min or max out of range found
                                                    If MinOutput < .Value And MinOutput > GetSpecialOutputFlags(0, True) Then
                                                        'find min trial found per location
                                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                            ' Waterhammer runs use the steady message type
                                                            ' because they have no time range to report.
                                                            If .Parameter >= 0 Then 'not hydraulic cost
                                                                MessageData.Add(StripAvg(ComponentData.PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                                MessageData.Add(ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.PumpSumOutputParams(.Parameter).UnitType, .Units))
                                                                MessageData.Add(JctObj(Jct).NumberAndName(False, 1, True) & Str2)
                                                                MessageType = MessageMgr.messageTypeEnum.DAPumpMinSteady
                                                            End If
                                                        Else
                                                            If .Parameter >= 0 Then 'not hydraulic cost
                                                                MessageData.Add(StripAvg(ComponentData.PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                                MessageData.Add(ToSTR(.Value) & " " & GetCustomDisplayUnit(ComponentData.PumpSumOutputParams(.Parameter).UnitType, .Units))
                                                                MessageData.Add(JctObj(Jct).NumberAndName(False, 1, True) & Str2)
                                                                MessageType = MessageMgr.messageTypeEnum.DAPumpMin
                                                            End If
                                                        End If

                                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                            ' For transient runs the first crossing time is
                                                            ' appended in parentheses, formatted with the user's
                                                            ' time format. AppendToMessage is then passed as
                                                            ' True.
                                                            MessageData.Add(AddParen(ErrMsg & " " & GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))

                                                            AppendToMessage = True
                                                        End If
                                                        ShowMessage = True
                                                    End If

                                                Case MaxMinEnum.MaxFlag
                                                    If MaxOutput > .Value And MaxOutput > GetSpecialOutputFlags(0, True) Then 'ERRDATAOUTOFRANGE 7-8 out of range is not wanted as max output
                                                        'find the max trial found to be out of range per location
                                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                            If .Parameter >= 0 Then  'not hydraulic cost
                                                                MessageData.Add(StripAvg(ComponentData.PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                                ' The max message leaves out the unit text when the
                                                                ' alert has no units. The min message always adds
                                                                ' it.
                                                                If CommonStrings.UnitsExist(.Units) Then
                                                                    MessageData.Add(StripAvg(ToSTR(.Value) & " " & Units_Mod.GetCustomDisplayUnit(ComponentData.PumpSumOutputParams(.Parameter).UnitType, .Units)))  'show flow with actual units, not unit corrected
                                                                Else
                                                                    MessageData.Add(StripAvg(ToSTR(.Value)))
                                                                End If
                                                                MessageData.Add(JctObj(Jct).NumberAndName(False, 1, True) & Str2)
                                                                MessageType = MessageMgr.messageTypeEnum.DAPumpMaxSteady
                                                            End If
                                                        Else
                                                            If .Parameter >= 0 Then  'not hydraulic cost
                                                                MessageData.Add(StripAvg(ComponentData.PumpSumOutputParams(.Parameter).OutputCtrlName))
                                                                If CommonStrings.UnitsExist(.Units) Then
                                                                    MessageData.Add(StripAvg(ToSTR(.Value) & " " & Units_Mod.GetCustomDisplayUnit(ComponentData.PumpSumOutputParams(.Parameter).UnitType, .Units)))  'show flow with actual units, not unit corrected
                                                                Else
                                                                    MessageData.Add(StripAvg(ToSTR(.Value)))
                                                                End If
                                                                MessageData.Add(JctObj(Jct).NumberAndName(False, 1, True) & Str2)
                                                                MessageType = MessageMgr.messageTypeEnum.DAPumpMax
                                                            End If
                                                        End If

                                                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                            MessageData.Add(AddParen(Str1 & " " & GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                                                            AppendToMessage = True
                                                        End If

                                                        ShowMessage = True
                                                    End If

                                            End Select

                                            ' Messages are keyed by junction number.
                                            If ShowMessage And Not ErrorOccurred Then
                                                'for steady state force message into junction order at the first one
                                                MessageManager.addMessage(MessageType, MessageData, JctObj(Jct).Number, AppendToMessage)
                                            End If

                                        End If 'set up output


                                        ' Grid cells are coloured only in interactive runs, and
                                        ' only for junctions shown in output.
                                        If AlertTriggered And Not SteadyOutput And Not BatchMode Then
                                            If JctObj(Jct).ShowInOutput <> 0 Then
                                                If ParamID >= 0 Then 'not hydraulic cost
                                                    SummaryGridRow = 0

                                                    ' The search starts at 1 to skip the header row.
                                                    ' RowData holds the junction index. If the junction
                                                    ' has no row, nothing is coloured.
                                                    For j = 1 To FORMOutput.GRDLST_Summary(1).Rows - 1
                                                        If FORMOutput.GRDLST_Summary(1).RowData(j) = Jct Then
                                                            SummaryGridRow = j
                                                            Exit For
                                                        End If

                                                    Next
                                                    If SummaryGridRow > 0 Then
                                                        For OrderIndex = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
                                                            If ComponentData.OutputData.DisplayOrderPumpSum(OrderIndex).ParamID = ParamID Then
                                                                ' Example: parameter grid column 3 with 2 leading
                                                                ' pump result columns gives cell column 5.
                                                                SummaryGridCol = ComponentData.OutputData.DisplayOrderPumpSum(OrderIndex).GridColumn + NumPumpOutputCol

                                                                ' With reversed colours the cell gets the alert back
                                                                ' colour and is then inverted. Otherwise it only
                                                                ' gets the back colour.
                                                                If ComponentData.OutputData.DesignAlertReverseColors Then
                                                                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(1), ComponentData.OutputData.DesignAlertBackColor, SummaryGridRow, SummaryGridCol)
                                                                    CommonControls.SetGridCellColorInvert(FORMOutput.GRDLST_Summary(1), True, SummaryGridRow, SummaryGridCol)
                                                                Else
                                                                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(1), ComponentData.OutputData.DesignAlertBackColor, SummaryGridRow, SummaryGridCol)
                                                                End If

                                                            End If
                                                        Next

                                                    End If
                                                End If
                                            End If

                                        End If

                                        ' Transient rows are coloured only when a message was
                                        ' posted. ShowMessage can only be set when SetupOutput is
                                        ' True, so this needs that too.
                                        If ShowMessage And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            'add a line for each trial shows only time range
                                            If JctObj(Jct).ShowInOutput And JctObj(Jct).OutputSumTransGridStartRow > 0 And Not BatchMode Then
                                                ' Each trial occupies its own row in the transient
                                                ' grid, starting at the junction's start row.
                                                ' Example: start row 10 and trial 3 give row 13.
                                                For TrialIndex = 0 To NumTrialPeriods
                                                    OutOfRange = False
                                                    Select Case MinMax
                                                        Case MaxMinEnum.MinFlag
                                                            ' Each trial's value is tested against the limit.
                                                            ' The flag guard uses the overall minimum, so a
                                                            ' flagged extreme suppresses all trial highlights.
                                                            If AlertEndTime(TrialIndex) < .Value And MinOutput > GetSpecialOutputFlags(0, True) Then
                                                                OutOfRange = True
                                                            End If
                                                        Case MaxMinEnum.MaxFlag
                                                            If AlertEndTime(TrialIndex) > .Value And MaxOutput > GetSpecialOutputFlags(0, True) Then
                                                                OutOfRange = True 'ERRDATAOUTOFRANGE 7-8 out of range is not a max min
                                                            End If
                                                    End Select
                                                    If OutOfRange Then
                                                        If ParamID >= 0 Then 'exclude hydraulic cost
                                                            ' The transient grid has its own display order.
                                                            ' Column positions come from DisplayOrderPumpTrans,
                                                            ' not from the steady order.
                                                            For OrderIndex = 1 To ComponentData.OutputData.NumPumpTransSumParamsUsed
                                                                If ComponentData.OutputData.DisplayOrderPumpTrans(OrderIndex).ParamID = ParamID Then

                                                                    'could display the range but only if there is an output scale which is very complicated
                                                                    SummaryGridRow = JctObj(Jct).OutputSumTransGridStartRow + TrialIndex
                                                                    If ComponentData.OutputData.DesignAlertReverseColors Then
                                                                        CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(2), ComponentData.OutputData.DesignAlertBackColor, SummaryGridRow, ComponentData.OutputData.DisplayOrderPumpTrans(OrderIndex).GridColumn)
                                                                        CommonControls.SetGridCellColorInvert(FORMOutput.GRDLST_Summary(2), True, SummaryGridRow, ComponentData.OutputData.DisplayOrderPumpTrans(OrderIndex).GridColumn)
                                                                    Else
                                                                        CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(2), ComponentData.OutputData.DesignAlertBackColor, SummaryGridRow, ComponentData.OutputData.DisplayOrderPumpTrans(OrderIndex).GridColumn)
                                                                    End If
                                                                End If

                                                            Next
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If 'paramid <> undefined

                                Next 'numcalc params this parameter

                            End With 'design alert param
                        Next 'da params
                    End If 'pump summary test
                End With 'da set
            Next 'numdesign alerts junction
        Next 'loop general Jct
        ' Same condition as the open above, so the file is closed only when this routine opened
        ' it.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            TransOutFile.CloseFile(False)
        End If
    End Sub
#End Region
End Module
