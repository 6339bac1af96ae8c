' Reports the solver's design-alert checks and general flow results to the output form. The
' display routine builds the design-alert tree, either scenario by scenario or by handing off to
' the form's own loader. The check routines only run for the matching analysis type, which is
' steady or non-steady. They turn flagged tank pipes and junction flow imbalances into
' message-manager entries, while the general-flow routine writes total inflow and outflow lines to
' the output list. The imbalance function compares a junction's net flow with tolerances built
' from the solver's absolute and relative settings, scaled by the flow relaxation.
#Region "Imports"
Imports DevExpress.XtraTreeList.Nodes
Imports System.Collections.Generic
#End Region

Partial Module SolveMod
#Region "Variable and Constant Declarations"

#End Region

#Region "GENERAL OUTPUT SUBS"
    ''' <summary>
    ''' Both output controls are made visible before anything is filled, so the tree shows even when
    ''' no scenario adds messages.
    ''' </summary>
    Private Sub DispDesignAlerts()

        FORMOutput.LST_GeneralOutput.Visible = True
        FORMOutput.TREE_DesignAlerts.Visible = True

        ' In all-scenarios mode each scenario gets a root-level header node, because Node1 stays
        ' Nothing. Its alerts, or a placeholder line, go beneath that header, and a blank root
        ' node follows as a separator. Any other display mode hands the whole tree to the form's
        ' own loader.
        If OutputData.MultiScenDisplay = MultiScenarioDisplayEnum.AllScenarios Then
            For DAScenario = 1 To MSOutputNumScenarios
                Dim Node1 As TreeListNode = Nothing
                Dim Node2 As TreeListNode
                Dim TestStr As String

                TestStr = "========== " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Scenario", "", "", "", "", "", "").ToUpper & ": " & ScenarioMgr.Scenario(MSOutputScenarioIndex(DAScenario)).FullPath & " =========="
                Node2 = FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {TestStr}, Node1)

                If MSOutputMsgManager(DAScenario).NumDesignAlerts > 0 Then
                    MSOutputMsgManager(DAScenario).displayMsgs(FORMOutput.TREE_DesignAlerts, Node2, ScenarioMgr.Scenario(MSOutputScenarioIndex(DAScenario)).FullPath, True)
                Else
                    ' The placeholder tells apart the case of no alert sets being defined at all
                    ' from the case where sets exist but none fired for this scenario.
                    If DesignAlertMgr.NumDesignAlertSets = 0 Then
                        FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No Design Alerts Defined", "", "", "", "", "", "")}, Node2)
                    Else
                        FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No Design Alerts Exist", "", "", "", "", "", "")}, Node2)
                    End If
                    ' Expansion happens only on the placeholder path; when messages exist, the
                    ' tree's node layout is left to displayMsgs.
                    FORMOutput.TREE_DesignAlerts.ExpandAll()
                End If

                FORMOutput.TREE_DesignAlerts.AppendNode(New Object() {""}, Node1)
            Next DAScenario
        Else
            FORMOutput.loadDesingAlertMessages()
        End If
    End Sub
#End Region

#Region "Design Alert Subs"

    ''' <summary>
    ''' Skipped for steady analysis. For each tank of either pressure/depth type, every connected
    ''' pipe whose elevation lies below the tank bottom adds one message. The message holds the
    ''' pipe, the pipe elevation, the junction, and the tank bottom elevation as entered.
    ''' </summary>
    Private Sub CheckTankPipeElev() 'Tank
        Dim PipeIsBelow As Boolean = False
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim TestStr As String
        Dim DAMsgList As List(Of String)
        Dim TestVal As Double

        'Exit sub if steady analysis
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub

        For TankCount = 1 To NumberOfComponentTypes(ComponentTankType)
            With JctTank(TankCount).JTank
                If .TankType = clsTANK.tankPress2Depth Or .TankType = clsTANK.tankPress1Depth Then
                    JctIndex = JctTank(TankCount).JctIndex

                    For OutCount = 1 To JctTank(TankCount).NumberOfPipes
                        If .PipeElevFt(OutCount, -1, False) < .BottomTankElevationFt Then
                            PipeIndex = JctTank(TankCount).PipeIndex(OutCount)
                            ' The elevation is held in feet and multiplied by the feet-to-display
                            ' factor for the tank-bottom units; for example, 10 ft with metres as
                            ' the unit gives 3.048. Trailing decimal zeroes are then stripped
                            ' before the unit text is appended.
                            TestVal = Units_Mod.Convert_From_Feet(.TankElevationBottomUnits) * .PipeElevFt(OutCount, -1, False)
                            TestStr = FormattedNumber(TestVal, TestVal, TestVal, 4)
                            TestStr = RemoveDecimalZeroes(TestStr, True)
                            TestStr = TestStr & " " & .TankElevationBottomUnits

                            DAMsgList = New List(Of String)
                            DAMsgList.Add(PipeObj(PipeIndex).NumberAndName(False, 1, True))
                            DAMsgList.Add(TestStr)
                            DAMsgList.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                            DAMsgList.Add(.TankElevationBottom & " " & .TankElevationBottomUnits)
                            MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeElevBelowResevElev, DAMsgList, PipeObj(PipeIndex).Number, False)
                        End If
                    Next OutCount
                End If
            End With
        Next TankCount
    End Sub

    ''' <summary>
    ''' Steady analysis only. TotalInFlow is called with 1 for inflow and -1 for outflow, and each
    ''' result is scaled by the conversion factor for the preferred flow unit. The volumetric
    ''' (psi/gpm) branch converts from cfs, and the mass branch converts from lbm/s.
    ''' </summary>
    Private Sub DispGenFlow()
        Dim MeasurementUnits As String
        Dim TestVal As Single

        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then Exit Sub

        'display steady flow values
        If ParameterData.FlowType = ProblemTypeFlowEnum.psigpm Then
            MeasurementUnits = ParameterData.PreferredUnits(PrefUnitFlowPsiGPM)
            TestVal = Units_Mod.Convert_From_CFS(MeasurementUnits) * TotalInFlow(ParameterData.FlowType, 1)
            FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Inflow", "", "", "", "", "", "") & "= " & FormattedNumber(TestVal, TestVal, TestVal, OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(PrefUnitFlowPsiGPM, MeasurementUnits.Trim))

            TestVal = Units_Mod.Convert_From_CFS(MeasurementUnits) * TotalInFlow(ParameterData.FlowType, -1)
            FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Outflow", "", "", "", "", "", "") & "= " & FormattedNumber(TestVal, TestVal, TestVal, OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(PrefUnitFlowPsiGPM, MeasurementUnits.Trim))
        Else
            MeasurementUnits = ParameterData.PreferredUnits(PrefUnitFlowKGS)
            TestVal = Units_Mod.Convert_from_lbm_s(MeasurementUnits, -1) * TotalInFlow(ParameterData.FlowType, 1)
            FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Inflow", "", "", "", "", "", "") & "= " & FormattedNumber(TestVal, TestVal, TestVal, OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(PrefUnitFlowKGS, MeasurementUnits.Trim))

            TestVal = Units_Mod.Convert_from_lbm_s(MeasurementUnits, -1) * TotalInFlow(ParameterData.FlowType, -1)
            FORMOutput.LST_GeneralOutput.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupOVERALL_VALUES, "Total Outflow", "", "", "", "", "", "") & "= " & FormattedNumber(TestVal, TestVal, TestVal, OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(PrefUnitFlowKGS, MeasurementUnits.Trim))
        End If
    End Sub

    Private Sub DispGenCavModel()
        If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then Exit Sub
    End Sub

    ''' <summary>
    ''' Adds one JctFlowImbalance message for each checked junction, and in non-steady runs for each
    ''' sampled time step, whose imbalance exceeds ten times the solver flow tolerance.
    ''' </summary>
    Public Sub DispGenFlowBal()
        Dim TestImbalance As Single
        Dim Imbalance As Single
        Dim MeasurementUnits As String = ComponentData.GetPreferredFlowUnits(ParameterData.FlowType)
        Dim JctFlow() As Double
        Dim JctFlowArray(,) As Double
        Dim TstCount As Integer
        Dim UseFlow As Boolean
        Dim TS_Start, TS_Stop, TS_Incr As Integer
        Dim CurrentTime As Single
        Dim TS_Index As Integer

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            ' Steady runs read output variable 27 for every junction into a one-dimensional array
            ' and make a single pass; TS_Index is then unused for indexing.
            ReDim JctFlow(MaxJctIndex)
            GetJctOutputVars(JctFlow, 27, "", 0, False, -1, False, 3, True)
            For TstCount = 1 To MaxJctIndex
                ' Entries above the special output flag value are negated, so they are handled
                ' differently by the threshold test further down.
                If JctFlow(TstCount) > GetSpecialOutputFlags(0, True) Then JctFlow(TstCount) = -JctFlow(TstCount)
            Next
            TS_Start = 1 : TS_Stop = 1 : TS_Incr = 1
        Else
            ReDim JctFlowArray(MaxJctIndex, TransientControl.TotalTimeSteps)
            GetJctOutputVarsTimeRange(JctFlowArray, 27, "", 0, False, -1, -1)
            For TstCount = 1 To MaxJctIndex
                For TimeStepCount = 0 To TransientControl.TotalTimeSteps
                    If JctFlowArray(TstCount, TimeStepCount) > GetSpecialOutputFlags(0, True) Then JctFlowArray(TstCount, TimeStepCount) = -JctFlowArray(TstCount, TimeStepCount)
                Next TimeStepCount
            Next
            ' Non-steady runs sample steps 0 through TotalTimeSteps at the output frequency; for
            ' example, 100 steps with a frequency of 10 gives 11 passes (0, 10, ..., 100).
            TS_Start = 0 : TS_Stop = TransientControl.TotalTimeSteps : TS_Incr = TransientControl.Frequency
        End If

        For TS_Index = TS_Start To TS_Stop Step TS_Incr
            For JctCount = 1 To MaxJctIndex
                ' VB's And binds tighter than Or, so each "type And NumberOfPipes = 1" pair is one
                ' condition. The listed type codes are skipped outright, some only when they have
                ' a single pipe, and type 21 also when its relief valve is a PRV.
                If JctObj(JctCount).JctType = 2 Or JctObj(JctCount).JctType = 3 Or JctObj(JctCount).JctType = 4 _
                        Or JctObj(JctCount).JctType = 8 And JctObj(JctCount).NumberOfPipes = 1 Or JctObj(JctCount).JctType = 12 And JctObj(JctCount).NumberOfPipes = 1 Or JctObj(JctCount).JctType = 16 _
                        Or JctObj(JctCount).JctType = 18 Or JctObj(JctCount).JctType = 19 Or JctObj(JctCount).JctType = 21 And JctObj(JctCount).NumberOfPipes = 1 _
                        Or JctObj(JctCount).JctType = 21 And ReliefValveType(JctCount) = PRV Or JctObj(JctCount).JctType = 26 Or JctObj(JctCount).JctType = 28 And JctObj(JctCount).NumberOfPipes = 1 Or JctObj(JctCount).JctType = 17 And JctObj(JctCount).NumberOfPipes = 1 Then
                    Continue For
                End If

                UseFlow = False
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                    TestImbalance = CSng(JctFlow(JctCount))
                Else
                    TestImbalance = CSng(JctFlowArray(JctCount, TS_Index))
                End If

                ' Type 1 junctions subtract their boundary flow. The fixed solver value is used in
                ' steady runs or when no transient is defined; otherwise the control value is
                ' taken at time step × step length, for example step 20 at 0.01 s gives 0.2 s.
                If JctObj(JctCount).JctType = 1 Then
                    If UnitsExist(JctObj(JctCount).JBranch.BoundaryFlowUnits) Then
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or Not JctObj(JctCount).JBranch.TransientExists Then
                            TestImbalance = CSng(TestImbalance - JctObj(JctCount).JBranch.BoundaryFlowSolver)
                        Else
                            CurrentTime = TS_Index * TransientControl.TimeStepSeconds
                            TestImbalance = CSng(TestImbalance - GetControlParameterValue(JctCount, CurrentTime, JctObj(JctCount).JBranch.SteadyFlow, JctObj(JctCount).JBranch.BoundaryFlowType, -1, False, False, False, 1, 0))
                        End If
                    End If
                End If

                ' The absolute mode compares against 10 × AbsFlowTolerance. Relative modes compare
                ' against 10 × RelFlowTolerance × the junction's largest inflow; for example,
                ' 0.001 with a 50-unit inflow gives a threshold of 0.5.
                If TestImbalance > GetSpecialOutputFlags(0, True) Then
                    If SolutionData.FlowType = 0 Then
                        If Math.Abs(TestImbalance) > 10 * AbsFlowTolerance Then UseFlow = True
                    Else
                        If Math.Abs(TestImbalance) > CDbl(10 * RelFlowTolerance) * MaxFlowIntoJct(JctCount, 1, -1) Then UseFlow = True
                    End If

                    If UseFlow Then
                        ' Volumetric flow divides by the junction's average density and converts
                        ' from cfs into Imbalance. Mass flow is scaled in place in TestImbalance,
                        ' which is why the message below reads a different variable per flow type.
                        Select Case ParameterData.FlowType
                            Case GPMHW : Imbalance = CSng(TestImbalance / AvgRhoAtJct(JctCount) * Units_Mod.Convert_From_CFS(MeasurementUnits))
                            Case LBS_PSI : TestImbalance = TestImbalance * Units_Mod.Convert_from_lbm_s(MeasurementUnits, -1)
                        End Select
                    End If

                    If UseFlow Then
                        Dim ImbalanceError1 As Boolean = False
                        Dim Imbalance_DAList As New List(Of String)

                        Select Case ParameterData.FlowType
                            Case GPMHW
                                Imbalance_DAList.Add(JctObj(JctCount).NumberAndName(False, 1, True))
                                Imbalance_DAList.Add(ToSTR(Imbalance) & " " & Units_Mod.GetCustomDisplayUnit(PrefUnitFlowPsiGPM, MeasurementUnits.Trim))
                            Case LBS_PSI
                                Imbalance_DAList.Add(JctObj(JctCount).NumberAndName(False, 1, True))
                                Imbalance_DAList.Add(ToSTR(TestImbalance) & " " & Units_Mod.GetCustomDisplayUnit(PrefUnitFlowKGS, MeasurementUnits.Trim))
                        End Select
                        ' Transient XTS runs append the time text as the third entry (index 2).
                        ' When the time format index is 0, the time unit is added to that entry.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ImbalanceError1 = True
                            Imbalance_DAList.Add(FORMOutput.CurrentTimeText(TS_Index, False))
                            If OutputData.TimeFormatIndex = 0 Then Imbalance_DAList(2) = Imbalance_DAList(2) & " " & Units_Mod.GetCustomDisplayUnit(24, OutputData.TimeFormat)
                        End If
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowImbalance, Imbalance_DAList, JctObj(JctCount).Number, False)

                    End If
                End If
            Next JctCount
        Next TS_Index
    End Sub

    ''' <summary>
    ''' Returns the junction's net inflow, in the requested flow type, when the imbalance exceeds
    ''' the tolerance selected by the solver's flow-tolerance mode; otherwise it returns 0. All
    ''' parameters are ByRef, though none is assigned here.
    ''' </summary>
    Private Function FlowImbalance(ByRef JctIndex As Integer, ByRef FlowType As Integer, Optional ByRef IncludeInflows As Boolean = True) As Single
        Dim ExitFlowTol As Single = 0 'flow tolerance value, in flow units, for the exit flow
        Dim TotFlowTol As Single = 0 'flow tolerance value, in flow units, for all flows in the junction
        Dim Imbalance As Single 'total flow imbalance value, in flow units
        Dim ExitFlowVal As Single 'flow value, in flow units, going out the exiting element
        Dim PipeIndex As Integer
        Dim pCount As Integer
        Dim RelFlowTol As Single
        Dim SprayHead As Single

        ' A positive lowered tolerance takes precedence over the configured relative tolerance.
        If FlowTolLoweredVal > 0.0# Then
            RelFlowTol = FlowTolLoweredVal
        Else
            RelFlowTol = RelFlowTolerance
        End If

        ' Every pipe carrying nonzero flow adds one AbsFlowTolerance to the absolute budget,
        ' unless the mode is purely relative. Unless the mode is purely absolute, each pipe also
        ' adds RelFlowTol × |pipe flow| to the relative budget. For example, three flowing pipes
        ' plus a nonzero exit flow give 4 × AbsFlowTolerance.
        For pCount = 1 To JctObj(JctIndex).NumberOfPipes
            PipeIndex = JctObj(JctIndex).PipeIndex(pCount)

            If SolutionData.FlowType <> 1 Then
                If PipeObj(PipeIndex).OutputFlowPipe <> 0.0# Then
                    ExitFlowTol = ExitFlowTol + AbsFlowTolerance
                End If
            End If

            If SolutionData.FlowType <> 0 Then
                TotFlowTol = TotFlowTol + RelFlowTol * Math.Abs(CDbl(PipeObj(PipeIndex).OutputFlowPipe))
            End If
        Next pCount

        'get the flow in the exiting element
        ExitFlowVal = 0 'default value
        ' Only the listed junction types have an exiting element; all others keep an exit flow of
        ' 0.
        Select Case JctObj(JctIndex).JctType
            Case 1
                ExitFlowVal = CSng(JctObj(JctIndex).FlowJct)
            Case 3
                ExitFlowVal = CSng(JctObj(JctIndex).FlowJct)
            Case 19
                ExitFlowVal = CSng(JctObj(JctIndex).FlowJct)
            Case 26
                ExitFlowVal = CSng(JctObj(JctIndex).FlowJct)
            Case 16
                ' Spray flow follows sign(head) × sqrt(|head| / RSpray); for example, a head of 8
                ' with RSpray 2 gives 2, and a head of -8 gives -2. It is counted only when the
                ' spray is open, has a nonzero resistance, and has a solver equation.
                SprayHead = CSng(P_Exit(JctIndex) - JctObj(JctIndex).OutputPressureStag)
                If SprayJctIsOpen(JctIndex) And JctObj(JctIndex).JSpray.RSpray <> 0.0# And JctObj(JctIndex).JctEqnNumber > 0 Then
                    ExitFlowVal = CSng(Math.Sign(SprayHead) * Math.Sqrt(Math.Abs(SprayHead) / JctObj(JctIndex).JSpray.RSpray))
                End If
            Case 21
                If JctObj(JctIndex).JReliefValve.ValveType = PRV Then
                    If ReliefValveJctIsOpen(JctIndex) And JctObj(JctIndex).JReliefValve.RSpray <> 0.0# And JctObj(JctIndex).JctEqnNumber > 0 Then
                        ' A PRV relief valve's exit flow is the negated MDotSpray, under the same
                        ' open, nonzero-resistance and equation conditions as the spray.
                        ExitFlowVal = CSng(-JctObj(JctIndex).JReliefValve.MDotSpray)
                    End If
                End If
        End Select

        If SolutionData.FlowType <> 1 Then
            If ExitFlowVal <> 0.0# Then
                ExitFlowTol = ExitFlowTol + AbsFlowTolerance
            End If
        End If

        'based on the solution flow type, add the exit flow to the total flow tolerance value
        If SolutionData.FlowType <> 0 Then
            TotFlowTol = TotFlowTol + RelFlowTol * Math.Abs(ExitFlowVal)
        End If

        ' Both budgets are divided by the relaxation factor, and a positive lowered value
        ' overrides FlowRelax. For example, a relaxation of 0.5 doubles each tolerance.
        If FlowRelaxLoweredVal > 0.0# Then
            TotFlowTol = TotFlowTol / FlowRelaxLoweredVal
            ExitFlowTol = ExitFlowTol / FlowRelaxLoweredVal
        Else
            TotFlowTol = TotFlowTol / FlowRelax
            ExitFlowTol = ExitFlowTol / FlowRelax
        End If

        'get the imbalance value
        Imbalance = Math.Abs(NetFlowIntoJunction(JctIndex, 1) - ExitFlowVal)

        'compare the Imbalance value to the flow tolerance value(s)
        FlowImbalance = 0 'default value
        ' Mode 0 tests only the absolute budget and mode 1 only the relative one. Mode 2 needs
        ' both budgets exceeded, while mode 3 needs either one.
        Select Case SolutionData.FlowType
            Case 0
                If Imbalance > ExitFlowTol Then
                    FlowImbalance = NetFlowIntoJunction(JctIndex, FlowType)
                End If
            Case 1
                If Imbalance > TotFlowTol Then
                    FlowImbalance = NetFlowIntoJunction(JctIndex, FlowType)
                End If
            Case 2
                If Imbalance > ExitFlowTol And Imbalance > TotFlowTol Then
                    FlowImbalance = NetFlowIntoJunction(JctIndex, FlowType)
                End If
            Case 3
                If Imbalance > ExitFlowTol Or Imbalance > TotFlowTol Then
                    FlowImbalance = NetFlowIntoJunction(JctIndex, FlowType)
                End If
        End Select

        ' When no imbalance is found and inflows are excluded, the exit flow is returned instead,
        ' divided by the average density for volumetric flow or unchanged for mass flow.
        If FlowImbalance = 0.0# And Not IncludeInflows Then
            Select Case FlowType
                Case GPMHW : FlowImbalance = ExitFlowVal / AvgRhoAtJct(JctIndex)
                Case LBS_PSI : FlowImbalance = ExitFlowVal
            End Select
        End If
    End Function

#End Region
End Module
