' Writes the post-solve summary into FORMOutput.LST_GeneralOutput and posts matching entries to
' MessageManager: header lines, solver-error banners, run statistics, sizing level, matrix method
' and variable-density warnings. DispGenSolution and DispGenMinMaxTemp both only append items, so
' the order of the listing follows the order in which they are called. The report lines are
' governed by BatchMode and the BatchExport argument. MessageManager entries are posted whatever
' the batch state. GetLMTDHex separately derives a log-mean temperature difference for one
' heat-exchanger junction from pipe-end outlet temperatures and the exchanger's second-fluid
' values.
Partial Module SolveMod

    ''' <summary>
    ''' BatchExport = True forces the report lines even when BatchMode is set. MessageManager
    ''' entries are posted either way, so a batch run without export still records solver and
    ''' density messages.
    ''' </summary>
    Private Sub DispGenSolution(Optional ByVal BatchExport As Boolean = False)
        'Dispays active errors regarding the solution results

        Dim EndErrorMsg, ErrorMsg As String

        ' Any exception is written to the log and swallowed, so lines already added stay in the
        ' list and the caller gets no sign of the failure.
        Try
            'Local variables:
            Dim MessageList As New List(Of String)
            With FORMOutput.LST_GeneralOutput

                ' Same report test as the later blocks: show the lines in interactive runs, or in
                ' batch runs only when an export was asked for.
                If Not BatchMode Or BatchExport = True Then

                    'Generate Solution Report Data
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Title") & ": " & OutputData.Title.Trim)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Analysis run on") & ": " & StartDateAndTime)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Application version") & ": " & VersionRunForArchive)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Input File") & ": " & ProjectPathName)

                    'If Multiple Scenarios, display current scenario name
                    If ScenarioMgr.NumScenarios > 1 Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath)
                    End If

                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Output File") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).TransientOutputFileNameFullPath)
                End If

                ' Select Case takes the first Case that matches, and the infeasible values also
                ' satisfy the later "<> NO_ERRORS" test. The infeasible Case must therefore stay
                ' first, or those errors would get the non-converged wording and message type.
                Select Case SolverError

                    Case SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR, SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR
                        ' Prefix that is later joined to GetErrorMessage(SolverError) for the
                        ' banner line.
                        ErrorMsg = "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING") & "*** "
                        MessageList.Add(GetErrorMessage(SolverError))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.SolverError, MessageList, -1, False)

                        'For all below cases, no results allowed.
                        EndErrorMsg = ErrorMsg & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "These results do not represent a valid automated sizing solution. See Pipe or Junction Design Requirement tables for a list of violated design requirements. Use only for error resolution purposes.")

                        'Check for invalid sizing result messages
                        MessageList = New List(Of String)
                        ' The follow-up message is posted with the fresh empty list; only its
                        ' type, InvalidAutoSizingResult, marks the sizing result as invalid.
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.InvalidAutoSizingResult, MessageList, -1, False)

                    ' Catch-all for every other non-zero error. Together with the first Case, it
                    ' means ErrorMsg and EndErrorMsg are always assigned whenever SolverError is
                    ' not NO_ERRORS.
                    Case Is <> SolverErrorEnum.NO_ERRORS

                        'All other cases....
                        ErrorMsg = "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING") & "*** "
                        MessageList.Add(GetErrorMessage(SolverError))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.SolverError, MessageList, -1, False)

                        'For all below cases, no results allowed.
                        EndErrorMsg = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "These results do not represent a converged solution. Use only for error resolution purposes.")

                        'Check for invalid sizing result messages
                        MessageList = New List(Of String)
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.NotConvergedResults, MessageList, -1, False)

                End Select

                ' Runs only in the cases the Select above handled, so both message strings are set
                ' here. The banner is the error text, then the closing warning, then an empty
                ' line.
                If SolverError <> SolverErrorEnum.NO_ERRORS And (Not BatchMode Or BatchExport = True) Then
                    .Items.Add(ErrorMsg & GetErrorMessage(SolverError))
                    .Items.Add(EndErrorMsg)
                    .Items.Add("")
                End If

                ' The early-stop message is independent of SolverError, so it can follow an error
                ' banner or appear on a clean solve.
                If UserStopGA Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.UserEarlyTermination, MessageList, -1, False)
                End If

                ' This spacer is added even in batch runs without export, because it sits outside
                ' the report test.
                .Items.Add(" ")
            End With

            If Not BatchMode Or BatchExport = True Then

                'Native Solution data retrieval
                With FORMOutput.LST_GeneralOutput
                    ' Short runs show plain seconds. For example, 45.678 gives "45.68 seconds".
                    ' From 60 seconds up, TimeDisplay's text comes first and the raw seconds
                    ' follow in brackets: 125 gives TimeDisplay(125) then "(125.00 seconds)". The
                    ' format string's trailing space separates number and unit.
                    If Exec_Time < 60 Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Execution Time") & "= " & CStr(Microsoft.VisualBasic.Format(Exec_Time, "0.00 ")) & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds"))
                    Else
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Execution Time") & "= " & TimeDisplay(Exec_Time) & " (" & CStr(Microsoft.VisualBasic.Format(Exec_Time, "0.00 ")) & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds") & ")")
                    End If

                    ' Only the value 1 counts as history on; any other value adds no line.
                    If SolutionData.KeepHistory = 1 Then
                        .Items.Add("".PadLeft(3) & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Iteration History was ON") & ")")
                    End If

                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Head/Pressure Iterations") & "= " & ToSTR(TotalPIterations))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Flow Iterations") & "= " & ToSTR(TotalFlowIterations))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Temperature Iterations") & "= " & ToSTR(TotalTHIterations))

                    ' The sizing-call count is shown only when automated sizing is used somewhere,
                    ' which is the same test that guards the sizing level block.
                    If IsAutomatedSizingUsedAny() Then .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Automated Sizing Calls") & "= " & ToSTR(TotalOptimizationCalls))

                    ' Counts are the highest pipe and junction indexes; DispGenMinMaxTemp walks
                    ' junctions 1 To MaxJctIndex on the same basis.
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Pipes") & "= " & ToSTR(MaxPipeIndex))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Junctions") & "= " & ToSTR(MaxJctIndex))
                    If IsAutomatedSizingUsedAny() Then
                        ' Each known level maps to a translated label. An unknown value falls to
                        ' Case Else and adds no Sizing Level line.
                        Select Case Optimization_Mod.OptimizationData.OptimizeLevel
                            Case SensitivityLevelEnum.NO_SENSITIVITY
                                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Sizing Level") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "No Sizing"))

                            Case SensitivityLevelEnum.COSTONLY_SENSITIVITY
                                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Sizing Level") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Calculate Costs Only"))

                            Case SensitivityLevelEnum.STEP_SENSITIVITY
                                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Sizing Level") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Continous Sizing"))

                            Case SensitivityLevelEnum.DISCRETE_SENSITIVITY
                                .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Sizing Level") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Full Discrete Sizing"))

                            Case Else
                                'Nothing to do.

                        End Select

                    End If

                    ' GetMatrixMethodText returns a key, which GetLangString then translates, so
                    ' the shown text follows the active language.
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Matrix Method") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, GetMatrixMethodText(SolutionData.MatrixMethod)))
                End With

            End If

            ' Checked only with non-constant density and variable properties on. Each
            ' Is*OutputParameterUsed result is compared with -1. The pipe test runs first; the
            ' junction test runs only when no listed pipe output matched, so at most one
            ' NotMeaningfulInVariableDensity message is posted per call.
            If SystemData.ConstantDensity = 0 And SystemData.VariableProperties > 0 Then
                If IsPipeOutputParameterUsed(OutputVariablesEnum.PIPE_VOLUMEFLOWRATE) = -1 Or IsPipeOutputParameterUsed(OutputVariablesEnum.PIPE_TRANSIENTVELOCITY) = -1 Or IsPipeOutputParameterUsed(OutputVariablesEnum.PIPE_TRANSIENTFROUDENUMBER) = -1 Or IsPipeOutputParameterUsed(OutputVariablesEnum.PIPE_MASSFLOWRATE) = -1 Or IsPipeOutputParameterUsed(OutputVariablesEnum.PIPE_STATICTRANSDENSITY) = -1 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.NotMeaningfulInVariableDensity, MessageList, -1, False)
                ElseIf IsJctOutputParameterUsed(OutputVariablesEnum.JUNC_PRESSURE) = -1 Or IsJctOutputParameterUsed(OutputVariablesEnum.JUNC_DENSITY) = -1 Or IsJctOutputParameterUsed(OutputVariablesEnum.JUNC_VELOCITY) = -1 Or IsJctOutputParameterUsed(OutputVariablesEnum.JUNC_BULKMODULUS) = -1 Or IsJctOutputParameterUsed(OutputVariablesEnum.JUNC_SOUNDSPEED) = -1 Then
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.NotMeaningfulInVariableDensity, MessageList, -1, False)
                End If

            End If
            'Workspace label default location

            If AllJctTypeObj.WSLabelDefaultLocation = False And (Not BatchMode Or BatchExport = True) Then
                ' Added only when workspace labels are away from the default location, and only
                ' under the usual report test.
                FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Workspace labels"))
            End If

        Catch ex As Exception
            ' The logged exception ends the routine, so the remaining report sections are skipped.
            CommonFiles.WriteLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns 0 for anything that is not an open heat exchanger with a parallel or counter-flow
    ''' type, and for degenerate temperature differences. JctIndex is passed ByRef but is only read.
    ''' </summary>
    Private Function GetLMTDHex(ByRef JctIndex As Int32) As Single
        Dim Temp1, Temp2, Temp3, Temp4, Temp5, Temp6 As Single
        Dim Pipe1index, Pipe2index As Int32
        Dim Pipe1end, Pipe2end As Int32

        ' Every early Exit Function below relies on this default of 0.
        GetLMTDHex = 0.0!
        With JctObj(JctIndex)
            If .JctType <> JunctionTypeEnum.HEAT_EXCHANGER_JUNC Then Exit Function 'Not a heat exchanger
            ' A SpecialCondition of 1 or any JctClosedBy text counts as closed, and a closed
            ' exchanger reports no LMTD.
            If .SpecialCondition = 1 Or Len(.JctClosedBy) > 0 Then Exit Function 'Do not repond if closed by discrete control 

            'Find the LMTD in the given HEX end.
            Pipe1index = .PipeIndex(1) 'Get the pipe index of the pipe connected to pipe end 1 which generates the output parameter
            Pipe2index = .PipeIndex(2)
            ' FindPipeEndpoint gives which end of each pipe meets this junction. That end index
            ' selects the pipe's stagnation outlet temperature read below.
            Pipe1end = FindPipeEndpoint(Pipe1index, JctIndex) 'Find out which end of the pipe actually is connected to the junction
            Pipe2end = FindPipeEndpoint(Pipe2index, JctIndex)

            With .JHeatExch
                ' Constant-UA, steam-quality and NONE types stop here with 0; every other type
                ' goes on to the slot filling.
                Select Case .HexType
                    Case HeatExchanger.HeatExchangerType.NONE, HeatExchanger.HeatExchangerType.BasedOnConstantUAndMdot, HeatExchanger.HeatExchangerType.BasedOnConstantUSteamQuality 'Do not compute LMTD for these cases
                        GetLMTDHex = 0
                        Exit Function
                    Case Else
                        'Just a continue...

                End Select

                ' The sign of HeatRateSolver decides which slot pair takes the pipe temperatures
                ' and which takes the second fluid. Heating puts the pipe values in Temp1/Temp2
                ' and the second fluid in Temp3/Temp4; cooling swaps the pairs. The sign of pipe
                ' 1's OutputFlowPipe then swaps the members within each pair, so each slot follows
                ' the flow direction.
                If .HeatRateSolver >= 0 Then ' Heating the 2nd fluid
                    If PipeObj(Pipe1index).OutputFlowPipe >= 0 Then
                        Temp1 = PipeObj(Pipe1index).OutputTemperatureStag(Pipe1end) 'Output temperature end 1 first temperature state(Th1)
                        Temp2 = PipeObj(Pipe2index).OutputTemperatureStag(Pipe2end) 'Output temperature end 1 first temperature state(Tc2)
                        Temp3 = .SecondInletTempSolver 'Tc1
                        ' The second-fluid outlet is its inlet minus rate over capacity. For
                        ' example, HeatRateSolver 100, HexCSecond 10 and inlet 20 give -100/10 +
                        ' 20 = 10. With zero or negative HexCSecond the outlet equals the inlet,
                        ' so there is no change across that side.
                        If .HexCSecond > 0 Then Temp4 = -.HeatRateSolver / .HexCSecond + .SecondInletTempSolver Else Temp4 = Temp3 'Th2
                    Else
                        Temp2 = PipeObj(Pipe1index).OutputTemperatureStag(Pipe1end) 'Output temperature end 1 first temperature state(Th1)
                        Temp1 = PipeObj(Pipe2index).OutputTemperatureStag(Pipe2end) 'Output temperature end 1 first temperature state(Tc2)
                        Temp4 = .SecondInletTempSolver 'Tc1
                        If .HexCSecond > 0 Then Temp3 = -.HeatRateSolver / .HexCSecond + .SecondInletTempSolver Else Temp3 = Temp4 'Th2
                    End If
                Else 'Cooling the second fluid
                    ' Mirror of the heating branch: pipe temperatures go to Temp3/Temp4 and the
                    ' second fluid to Temp1/Temp2.
                    If PipeObj(Pipe1index).OutputFlowPipe >= 0 Then
                        Temp3 = PipeObj(Pipe1index).OutputTemperatureStag(Pipe1end) 'Output temperature pipe 1 first temperature state
                        Temp4 = PipeObj(Pipe2index).OutputTemperatureStag(Pipe2end) 'Output temperature pipe 2 first temperature state
                        Temp1 = .SecondInletTempSolver
                        If .HexCSecond > 0 Then Temp2 = -.HeatRateSolver / .HexCSecond + .SecondInletTempSolver Else Temp2 = Temp1
                    Else
                        Temp4 = PipeObj(Pipe1index).OutputTemperatureStag(Pipe1end) 'Output temperature pipe 1 first temperature state
                        Temp3 = PipeObj(Pipe2index).OutputTemperatureStag(Pipe2end) 'Output temperature pipe 2 first temperature state
                        Temp2 = .SecondInletTempSolver
                        If .HexCSecond > 0 Then Temp1 = -.HeatRateSolver / .HexCSecond + .SecondInletTempSolver Else Temp1 = Temp2
                    End If
                End If

                ' Parallel flow pairs the same-end slots (3 with 1, 4 with 2) and counter flow
                ' crosses them (3 with 2, 4 with 1). Any other type leaves Temp5 and Temp6 at
                ' their declared 0, so the first guard below returns 0.
                Select Case .HexType
                    Case HeatExchanger.HeatExchangerType.BasedOnParallelFlow 'Paralel ht exchanger
                        Temp5 = Temp3 - Temp1
                        Temp6 = Temp4 - Temp2
                        Exit Select

                    Case HeatExchanger.HeatExchangerType.BasedOnCounterFlow 'Counter flow heat exchanger
                        Temp5 = Temp3 - Temp2
                        Temp6 = Temp4 - Temp1
                        Exit Select

                    Case Else 'Logic Error
                        'Just a continue...

                End Select
                ' The three guards avoid NaN or a division error: a zero difference divides by
                ' zero in the ratio and opposite signs give the log of a negative ratio, so both
                ' return 0; equal differences give Log(1) = 0, so the common difference is returned.
                If Temp5 = 0 Or Temp6 = 0 Then 'Avoid divisiopn by zero error
                    GetLMTDHex = 0.0!
                ElseIf Temp5 = Temp6 Then 'Avoid divisiopn by zero error
                    GetLMTDHex = Math.Abs(Temp5)
                ElseIf Math.Sign(Temp5) <> Math.Sign(Temp6) Then 'Avoid log of negative number erroroperations at given temperature state
                    GetLMTDHex = 0.0!
                Else
                    ' Example: Temp5 = 20 and Temp6 = 10 give (10 - 20) / Log(0.5) = -10 / -0.6931
                    ' = 14.43. When both differences are negative the ratio is still positive, and
                    ' Abs makes the result positive.
                    GetLMTDHex = Math.Abs((Temp6 - Temp5) / Math.Log(Temp6 / Temp5))
                End If
            End With
        End With

    End Function

    ''' <summary>
    ''' Steady runs only. Every junction's inlet and outlet temperatures are scanned, the extremes
    ''' are kept in internal units, and then both are converted and printed with the junction number
    ''' and which end produced them.
    ''' </summary>
    Public Sub DispGenMinMaxTemp()


        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
            'For transient, user should always display more deatiled information on jucntion values over time.
            Exit Sub
        End If

        'Finds maximum/minimum static temperture at a junction end.
        'Local declarations

        Dim MinMaxTempSymbol(2) As String
        ' Slot 0 is never set. Slots 1 and 2 match the end index values used below, 1 for inlet
        ' and 2 for outlet.
        MinMaxTempSymbol(1) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet")
        MinMaxTempSymbol(2) = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet")

        Dim JctIndex As Int32
        Dim Temperature, MaxTemp, MinTemp As Single
        Dim JctMax, JctMin As Int32
        Dim MaxEndIndex, MinEndIndex As Int32 'Index to print inlet or outlet for min and max value

        ' The maximum starts at 0, so only a value above 0 replaces it, and the minimum starts at
        ' 1.0E+10. If no end passes the filter, both stay at these values with junction 1 and end
        ' index 0. The unset slot 0 then adds no Inlet/Outlet suffix.
        MaxTemp = 0.0!
        MinTemp = 1.0E+10
        JctMax = 1
        JctMin = 1

        For JctIndex = 1 To MaxJctIndex 'Loop on all junctions
            'Inlet
            Temperature = InOutJctTemp(JctIndex, "Inlet", False) 'True = Do not include pipes closed by discrete control
            ' Only temperatures above the GetSpecialOutputFlags(0, True) threshold take part in
            ' the search. The threshold is fetched again for every end.
            If Temperature > GetSpecialOutputFlags(0, True) Then
                If Temperature > MaxTemp Then
                    MaxTemp = Temperature
                    ' The junction's Number is stored, not the loop index, so the report shows the
                    ' junction's own number.
                    JctMax = JctObj(JctIndex).Number
                    MaxEndIndex = 1
                End If
                ' The max and min tests are independent, so one value can set both. The first
                ' qualifying value between 0 and 1.0E+10 does exactly that.
                If Temperature < MinTemp Then
                    MinTemp = Temperature
                    JctMin = JctObj(JctIndex).Number
                    MinEndIndex = 1
                End If
            End If

            'Outlet
            Temperature = InOutJctTemp(JctIndex, "Outlet", False) 'True = Do not include pipes closed by discrete control
            If Temperature > GetSpecialOutputFlags(0, True) Then
                If Temperature > MaxTemp Then
                    MaxTemp = Temperature
                    JctMax = JctObj(JctIndex).Number
                    MaxEndIndex = 2
                End If
                If Temperature < MinTemp Then
                    MinTemp = Temperature
                    JctMin = JctObj(JctIndex).Number
                    MinEndIndex = 2
                End If
            End If

        Next JctIndex

        ' Conversion happens after the search, so all comparisons run in internal units. The empty
        ' source argument is passed as is, and the target is the preferred unit for junction
        ' static temperature.
        MaxTemp = ConvertTemperature(MaxTemp, "",
                                     ComponentData.ParameterData.PreferredUnits(
                                     OutputVariablesEnum.JUNC_STATICTEMPERATURE))
        MinTemp = ConvertTemperature(MinTemp, "",
                                     ComponentData.ParameterData.PreferredUnits(
                                     OutputVariablesEnum.JUNC_STATICTEMPERATURE))
        ' The formatted value with its unit, and the junction number with its end label, are
        ' passed as the two arguments after a key whose text holds the xxxx and yyyy markers.
        FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Maximum Static Temperature is xxxx at Junction yyyy", CommonNumbers.FormattedNumber(MaxTemp, Math.Abs(MaxTemp), Math.Abs(MaxTemp), OutputData.Digits) & " " & GetCustomDisplayUnit(OutputVariablesEnum.JUNC_STATICTEMPERATURE, ComponentData.ParameterData.PreferredUnits(OutputVariablesEnum.JUNC_STATICTEMPERATURE)), ToSTR(JctMax) & MinMaxTempSymbol(MaxEndIndex)))

        FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Minimum Static Temperature is xxxx at Junction yyyy", CommonNumbers.FormattedNumber(MinTemp, Math.Abs(MinTemp), Math.Abs(MinTemp), OutputData.Digits) & " " & GetCustomDisplayUnit(OutputVariablesEnum.JUNC_STATICTEMPERATURE, ComponentData.ParameterData.PreferredUnits(OutputVariablesEnum.JUNC_STATICTEMPERATURE)), ToSTR(JctMin) & MinMaxTempSymbol(MinEndIndex)))

    End Sub
End Module
