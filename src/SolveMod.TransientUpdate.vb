' Advances every junction's boundary values by one transient step, or only one junction when a
' local index is given. Each junction's time-dependent control parameter is evaluated at
' CurrentTime + DeltaTime and written into its solver fields, and flags record what kind of change
' happened. After the loop those flags choose between two paths. A change of state (Resolve or
' ReInitialize) triggers a full rebuild of model status, leg status, configuration and known-flow
' mapping. Other changes get a lighter refresh limited to set legs and pressure-controlled
' junctions. Tank junctions are handed to TransientUpdateTank, which receives Resolve and
' CheckConfiguration as arguments alongside the loop's own flags. Spray junctions that switched
' open or closed are revisited last, after the rebuild, to finish their resistance or exit
' pressure.
Imports Fathom

Partial Module SolveMod

#Region "Transients Update"
    ''' <summary>
    ''' CurrentTime and CurrentTimeStep are ByRef and passed on to TransientUpdateTank, so that
    ''' routine works on the caller's variables. StopTimeStep is only forwarded to
    ''' TransientUpdateTank, and CalledDuringTankUpdate only to MapKnownFlows. LocalJctIndex limits
    ''' the junction loop to one junction, but the rebuild or refresh after the loop still runs over
    ''' the whole model.
    ''' </summary>
    Private Sub TransientUpdate(ByRef CurrentTime As Single, ByRef CurrentTimeStep As Integer, Optional ByVal LocalJctIndex As Integer = 0, Optional ByVal StopTimeStep As Integer = -1, Optional ByVal CalledDuringTankUpdate As Boolean = False)

        ' Parameters:
        '    CurrentTime = CurrentTime
        '    CurrentTimeStep = Current CurrentTimestep
        '    LocalJctIndex = Only update this junction

        Dim P1 As Single
        Dim pipeindex As Integer
        Dim jct As Integer 'index for junctions
        Dim firstjct As Integer
        Dim lastjct As Integer

        Dim leg As Integer 'index for legs
        Dim Resolve As Boolean
        Dim ReInitialize As Boolean
        Dim CheckConfiguration As Boolean
        Dim InputParam As Boolean
        Dim FlowJctsChanged As Boolean
        Dim PressureJctsChanged As Boolean
        Dim CheckValveStateChanged As Boolean
        Dim ReliefValveStateChanged As Boolean
        Dim TimeNow As Single
        Dim FirstJctObj As JunctionCommon
        ' One entry per junction index, set True only for spray junctions whose open/closed state
        ' flipped in this call, and read by the final spray pass at the end of the method.
        Dim CdALast(MaxJctIndex) As Boolean
        ' Spray resistance derived from the new CdA. It is computed only when CdA is positive, so
        ' a non-positive CdA never divides by zero.
        Dim Mpcvi As Single
        Dim BranchPtr As Branch
        Dim rb As Single
        Dim Cv As Single
        Dim tstep1 As Single
        Dim VFlrate As Single
        Dim FlowNow As Double
        ' Holds a three-way valve's state before its new Cv values are classified, so Resolve is
        ' raised only when the state really changes.
        Dim LastSpecialCondition As Integer

        ' Every flag starts False each call; the junction cases only ever set them True, and the
        ' block after the loop combines them to pick the rebuild path.
        ReInitialize = False
        Resolve = False
        CheckConfiguration = False
        FlowJctsChanged = False
        PressureJctsChanged = False
        CheckValveStateChanged = False
        ReliefValveStateChanged = False


        ' Step 0 skips this check. On later steps, a False result from SpecialJctStatus for step
        ' CurrentTimeStep + 1 forces the full rebuild before any junction is examined.
        If CurrentTimeStep > 0 Then
            If Not SpecialJctStatus(runsolverEnum.RunSolverTransient, CurrentTimeStep + 1) Then
                Resolve = True
            End If
        End If

        ' Set TimeNow to be current time
        TimeNow = CurrentTime + DeltaTime

        ' A positive LocalJctIndex makes the loop run once; for example, 5 gives firstjct =
        ' lastjct = 5. Zero or a negative value runs junctions 1 to MaxJctIndex.
        If LocalJctIndex > 0 Then
            firstjct = LocalJctIndex
            lastjct = LocalJctIndex
        Else
            firstjct = 1
            lastjct = MaxJctIndex
        End If

        For jct = firstjct To lastjct
            ' FirstJctObj is the same object as JctObj(jct). It is used for the typed sub-objects
            ' and for the TransientUpdate call made at the end of every iteration.
            FirstJctObj = JctObj(jct)

            ' Handle transient part of Boundary junctions 
            Select Case JctObj(jct).JctType
                ' Branch boundary flow is refreshed only while the junction's
                ' SpecialConditionSolver is 0. tstep1 keeps the old BoundaryFlowSolver so a change
                ' can be detected after the new value is stored.
                Case jtypes.jtypeBranch
                    BranchPtr = FirstJctObj.JBranch
                    If BranchPtr.TransientExists Then
                        ' It is a flow jct and updating transient is ok b.c. flowsteady is updated in getcontrolparametervalue
                        If JctObj(jct).SpecialConditionSolver = 0 Then
                            tstep1 = BranchPtr.BoundaryFlowSolver
                            BranchPtr.BoundaryFlowSolver = GetControlParameterValue(jct, TimeNow, BranchPtr.SteadyFlow, BranchPtr.BoundaryFlowType)
                            JctObj(jct).FlowJct = BranchPtr.BoundaryFlowSolver
                            InputParam = False
                            If Not NearRealNumbers(tstep1, BranchPtr.BoundaryFlowSolver) Then
                                ' If any leg at this junction is legtypeVariable, a changed branch
                                ' flow does not raise FlowJctsChanged, so set-leg flows are not
                                ' recomputed for it. For example, 4.0 to 5.0 with only set legs
                                ' raises the flag, while the same change with one variable leg
                                ' does not.
                                For leg = 1 To JctObj(jct).NumLegsAtJct
                                    If SolverLegObj(JctObj(jct).LegsAtJct(leg)).LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                                        InputParam = True
                                        Exit For
                                    End If
                                Next
                                If Not InputParam Then
                                    FlowJctsChanged = True
                                End If
                            End If
                        End If
                    End If
                ' Clearing the flag here means ReInitialize, at the end of this iteration,
                ' reflects only what TransientUpdateTank reports for this tank and not a value
                ' left by an earlier junction.
                Case jtypes.jtypeTank 'tank
                    ' set initialize flag to false - we will not want to reinitialize after redoing tank boundary conditions.
                    ' That part is handled in the subroutine - something about a possible strange solution.
                    ReliefValveStateChanged = False
                    TransientUpdateTank(jct, CurrentTime, CurrentTimeStep, TimeNow, CheckConfiguration, ReliefValveStateChanged, Resolve, StopTimeStep)
                Case jtypes.jtypeAssignedFlow
                    ' The control value is scaled by SlurryFlowMultiplier. Position 0 keeps its
                    ' sign and Position 1 negates it; for example, 10 with multiplier 1 at
                    ' Position 1 gives FlowJct = -10. FlowJct is rewritten and FlowJctsChanged is
                    ' set only when the value differs.
                    With FirstJctObj.JFlowKnown
                        If .TransientExists Then
                            ' It is a flow jct
                            .FlowSolver = GetControlParameterValue(jct, TimeNow, .SteadyFlow, .FlowType) * .SlurryFlowMultiplier
                            Select Case .Position
                                Case 0
                                    If Not NearRealNumbers(JctObj(jct).FlowJct, .FlowSolver) Then
                                        JctObj(jct).FlowJct = .FlowSolver
                                        FlowJctsChanged = True
                                    End If
                                Case 1
                                    If Not NearRealNumbers(JctObj(jct).FlowJct, -.FlowSolver) Then
                                        JctObj(jct).FlowJct = -.FlowSolver
                                        FlowJctsChanged = True
                                    End If
                            End Select
                            ' The test is exact: a flow of exactly zero closes an open junction,
                            ' and any non-zero flow reopens a closed one. Both transitions force
                            ' the full rebuild.
                            If JctObj(jct).FlowJct = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusClosed
                                Resolve = True
                            ElseIf JctObj(jct).FlowJct <> 0 And JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusClosed Then
                                JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusOpen
                                Resolve = True
                            End If
                        End If
                    End With
                Case jtypes.jtypeAssignedPressure
                    ' The previous pressure is kept in LastPressure before the new value replaces
                    ' it. No change flag is raised here, so a changing pressure boundary alone
                    ' does not trigger the rebuild.
                    With FirstJctObj.JPresKnown
                        If .TransientExists Then
                            ' It is a pressure junction type
                            .LastPressure = .PressureSolver
                            .PressureSolver = GetControlParameterValue(jct, TimeNow, .PressureSteady, -1)
                            JctObj(jct).OutputPressureStag = .PressureSolver
                        End If
                    End With
                Case jtypes.jtypePressDiff
                Case jtypes.jtypeHeelOrTee
                Case jtypes.jtypeValve
                    With FirstJctObj.JValve
                        If .TransientExists Then
                            ' Check if the cv equation has been used, if so get changed solver values here.
                            If JctObj(jct).PipeIndexSigned(1) > 0 Then
                                pipeindex = JctObj(jct).PipeIndex(1)
                            Else
                                pipeindex = JctObj(jct).PipeIndex(2)
                            End If
                            ' This does not need a gas leg to pass extra diameter units to cv conversion routine.
                            .LastCv = Cv_From_K_Fathom(pipeindex, JctConstant(jct, 0), diaChangeEnum.diaSolverReduced)
                            .LastKv = Cv_To_Kv(.LastCv)
                            ' LossType 0 reads a Cv and converts it to K, LossType 1 reads K
                            ' directly, and LossType 7 reads a Kv and converts it. All three then
                            ' get LossMultiplierValue applied below.
                            Select Case .LossType
                                Case 0
                                    Cv = GetControlParameterValue(jct, TimeNow, .SteadyCv, -1)
                                    JctConstant(jct, 0) = K_From_Cv_Fathom(pipeindex, Cv)
                                Case 1
                                    JctConstant(jct, 0) = GetControlParameterValue(jct, TimeNow, .SteadyK, -1, ValveWithKData:=True)
                                Case 7
                                    Cv = GetControlParameterValue(jct, TimeNow, .SteadyKv, -1)
                                    JctConstant(jct, 0) = K_From_Kv_Fathom(pipeindex, Cv)
                            End Select
                            JctConstant(jct, 0) = JctConstant(jct, 0) * .LossMultiplierValue
                            ' A negative K after the multiplier marks an open valve as closed, and
                            ' a K of zero or more reopens a closed one; each transition forces the
                            ' full rebuild.
                            If JctConstant(jct, 0) < 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusClosed
                                Resolve = True
                            ElseIf JctConstant(jct, 0) >= 0 And JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusClosed Then
                                JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusOpen
                                Resolve = True
                                ' Handle specific case where the discharge pressure may be input
                                If Is_Exit_Type(jct) Then
                                    If .BackPressureType = 0 Then
                                        ' Head form: BackPressure is converted to feet, the
                                        ' junction elevation is subtracted, and HToP turns the
                                        ' head into pressure; for example, 100 ft at 20 ft
                                        ' elevation gives the pressure of 80 ft. Ambient pressure
                                        ' at that elevation is then added on the next line.
                                        JctObj(jct).OutputPressureStag = HToP(pipeindex, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(jct).JctElevation(1))
                                        JctObj(jct).OutputPressureStag = JctObj(jct).OutputPressureStag + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                                    Else
                                        JctObj(jct).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                                    End If
                                End If
                            End If
                        End If
                    End With
                ' ValveType selects the control mode: 0 controls downstream pressure, 1 controls
                ' back (upstream) pressure, 2 controls flow, and 3 controls a pressure
                ' differential held in JctConstant.
                Case jtypes.jtypeControlValve
                    With FirstJctObj.JControlValve
                        Select Case .ValveType
                            Case 0 ' Pressure control valve

                                If .TransientExists Then
                                    .LastPressure = .PressureControlSolver
                                    .PressureControlSolver = GetControlParameterValue(jct, TimeNow, .PressureControlSteady, -1, .ControlType)
                                    .PrSet = .PressureControlSolver
                                    ' With Stagnation = 1, the dynamic pressure of the current
                                    ' flow in outlet pipe 2 is added, turning the setpoint into a
                                    ' stagnation value; for example, a set value of 50 plus a
                                    ' dynamic pressure of 2 gives PrSet 52.
                                    If .Stagnation = 1 Then
                                        pipeindex = JctObj(jct).PipeIndex(2)
                                        .PrSet = .PrSet + DynPressureInPipe_Fathom(PipeObj(pipeindex).OutputFlowPipe, pipeindex)
                                    End If
                                    ' Only this pressure-control mode raises PressureJctsChanged.
                                    ' When the valve has no transient, the held PrSet is still
                                    ' written back to OutputPressureStag on every step.
                                    PressureJctsChanged = True
                                    JctObj(jct).OutputPressureStag = .PrSet
                                Else
                                    JctObj(jct).OutputPressureStag = .PrSet
                                End If
                            Case 1 'back pressure
                                If .TransientExists Then
                                    .LastPressure = .PressureControlSolver
                                    .PressureControlSolver = GetControlParameterValue(jct, TimeNow, .PressureControlSteady, -1, .ControlType)
                                    .PrSet = .PressureControlSolver
                                    ' The back-pressure mode uses inlet pipe 1 for the
                                    ' dynamic-pressure term and raises no change flag.
                                    If .Stagnation = 1 Then
                                        pipeindex = JctObj(jct).PipeIndex(1)
                                        .PrSet = .PrSet + DynPressureInPipe_Fathom(PipeObj(pipeindex).OutputFlowPipe, pipeindex)
                                    End If
                                    JctObj(jct).OutputPressureStag = .PrSet
                                End If
                            Case 2
                                ' FlowNow is the actual flow through the valve: zero while the
                                ' solver holds it closed, otherwise the current flow in inlet pipe
                                ' 1.
                                If JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusClosed Then
                                    FlowNow = 0
                                Else
                                    pipeindex = JctObj(jct).PipeIndex(1)
                                    FlowNow = PipeObj(pipeindex).OutputFlowPipe
                                End If
                                If .TransientExists Then
                                    ' It is a flow jct type
                                    .LastFlow = FlowNow
                                    VFlrate = GetControlParameterValue(jct, TimeNow, .FlowControlSteady, .ControlType)
                                    ' A new flow setpoint sets both FlowJctsChanged and
                                    ' ReInitialize, so a changed flow-control setpoint always
                                    ' takes the full rebuild path.
                                    If Not NearRealNumbers(JctObj(jct).FlowJct, VFlrate) Then
                                        JctObj(jct).FlowJct = VFlrate
                                        FlowJctsChanged = True
                                        ReInitialize = True
                                    End If
                                End If
                                ' Need additional check "SpecialCondition, because if the valve is not transient, the ssolver and special condition 
                                ' should equal each other....
                                If FlowNow > JctObj(jct).FlowJct And Not NearRealNumbers(JctObj(jct).FlowJct, FlowNow) And JctObj(jct).SpecialConditionSolver = 2 And (JctObj(jct).SpecialCondition = 0 Or .TransientExists) Then
                                    ' The valve regains control when it is in state 2 and its
                                    ' actual flow exceeds the setpoint by more than rounding, for
                                    ' example setpoint 8 with FlowNow 10. Its steady special
                                    ' condition must also be 0, or the valve must have a
                                    ' transient. The event message is stamped with CurrentTime.
                                    JctObj(jct).SpecialConditionSolver = jctstatusEnum.jctstatusOpen
                                    JctObj(jct).PutJctState(jctstatusEnum.jctstatusOpen)
                                    Resolve = True
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, CurrentTime, "regained control"), CurrentTime)
                                ElseIf JctObj(jct).FlowJct = 0 And JctObj(jct).SpecialConditionSolver = 0 And .TransientExists Then
                                    ' make this a closed junction entering the properties of that off the top of the list for closed jcts
                                    JctObj(jct).SpecialConditionSolver = 1
                                    ' A transient setpoint of exactly zero on an open valve closes
                                    ' it. PutJctState is called alongside SpecialConditionSolver
                                    ' so both record the same state.
                                    JctObj(jct).PutJctState(jctstatusEnum.jctstatusClosed)
                                    Resolve = True
                                ElseIf JctObj(jct).FlowJct <> 0 And JctObj(jct).SpecialConditionSolver = 1 And .TransientExists Then
                                    ' Ok, normal open state description
                                    JctObj(jct).SpecialConditionSolver = 0
                                    ' A non-zero transient setpoint on a valve in state 1 returns
                                    ' it to the normal open state and forces the full rebuild.
                                    JctObj(jct).PutJctState(jctstatusEnum.jctstatusOpen)
                                    Resolve = True
                                End If
                            Case 3
                                If .TransientExists Then
                                    ' The differential-pressure mode stores its setpoint in
                                    ' JctConstant(jct, 0) after saving the previous one in
                                    ' LastPressure; it raises no flag.
                                    .LastPressure = JctConstant(jct, 0)
                                    JctConstant(jct, 0) = GetControlParameterValue(jct, TimeNow, .PressureControlSteady, -1, .ControlType, PressureTypeDiffential:=True)
                                End If
                        End Select
                    End With
                Case jtypes.jtypeCheckValve
                    With FirstJctObj.JCheckValve
                        ' Test for check valve and umbrella valve
                        ReliefValveStateChanged = CheckValveStateChange(jct) 'true if junction state changed
                        If ReliefValveStateChanged Then 'reversed flow change ball by closing junction
                            Select Case .ValveState
                                Case 0
                                    .ValveState = 1
                                    JctObj(jct).ModelStatus = 5
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, TimeNow, "closed on reverse flow"), TimeNow)
                                Case 1
                                    .ValveState = 0
                                    JctObj(jct).ModelStatus = 0
                                    JctObj(jct).AddTransientMessage(BuildEventMessage(jct, TimeNow, "reopened on forward flow"), TimeNow)
                            End Select
                        End If
                    End With
                ' These junction types change no solver values here; they only receive the
                ' TransientUpdate call at the end of the loop.
                Case jtypes.jtypeMetering
                Case jtypes.jtypeMeteringPump
                Case jtypes.jtypeGasInLine
                Case jtypes.jtypeRotary
                Case jtypes.jtypeSpray
                    With FirstJctObj.JSpray
                        If .TransientExists Then
                            ' LossType 0 reads CdA directly. LossType 1 reads KFire and converts
                            ' it to CdA using a fixed factor and KFireFactor; the previous CdA is
                            ' kept in LastCdA.
                            .LastCdA = .CdASolver
                            Select Case .LossType
                                Case 0
                                    .CdASolver = GetControlParameterValue(jct, TimeNow, .SteadyCdA, -1)
                                Case 1
                                    .KFireSolver = GetControlParameterValue(jct, TimeNow, .SteadyKFire, -1)
                                    .CdASolver = .KFireSolver * Sqrt(0.006731509123029702#) * .KFireFactor
                            End Select
                            If .CdASolver > 0 Then
                                ' The resistance is the inverse of 2 times the square of the total
                                ' open area (CdA times SpargerHolesSolver), times the average
                                ' density at the junction and fixed factors. Doubling CdA
                                ' therefore cuts Mpcvi to a quarter.
                                Mpcvi = 1 / (2 * (.CdASolver * .SpargerHolesSolver) ^ 2 * AvgRhoAtJct(jct) * 32.17404 / 0.0069444438888889)
                            End If
                            ' A spray is reopened when CdA > 0 and it is closed, or closed when
                            ' CdA <= 0 and it is open. Either switch forces a resolve, flags the
                            ' final spray pass, and marks CdALast. A reopened spray gets the new
                            ' resistance and a closed one gets RSpray -1.
                            If .CdASolver > 0! And JctObj(jct).SpecialConditionSolver = 1 Then
                                JctObj(jct).SpecialConditionSolver = 0
                                Resolve = True
                                CheckValveStateChanged = True 'GBM 3.6 Build13638
                                CdALast(jct) = True
                                .RSpray = Mpcvi
                            ElseIf .CdASolver <= 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                JctObj(jct).SpecialConditionSolver = 1
                                Resolve = True
                                CheckValveStateChanged = True 'GBM 3.6 Build13638
                                CdALast(jct) = True
                                .RSpray = -1
                            ElseIf Not String.IsNullOrEmpty(JctObj(jct).JctClosedBy) Then
                                .RSpray = -1
                            ElseIf .CdASolver > 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                .RSpray = Mpcvi
                            Else
                                .RSpray = -1
                            End If
                        End If
                    End With
                Case jtypes.jtypePump
                    With FirstJctObj.JPump
                        If .TransientExists Then
                            ' PumpType 0 branches on ControlType. Mode 0 is speed, where a speed
                            ' of exactly zero moves the pump to state 2. Modes 1 and 2 are flow,
                            ' where zero flow moves it to state 1. Modes 3 and 4 are discharge
                            ' pressure, and modes 5 and 6 are suction pressure written to
                            ' OutputPressureStag.
                            Select Case .PumpType
                                Case 0
                                    Select Case .ControlType
                                        Case 0 'speed control in
                                            .SpeedSolver = GetControlParameterValue(jct, TimeNow, .SteadySpeed, -1)
                                            If .SpeedSolver = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                                JctObj(jct).SpecialConditionSolver = 2
                                                Resolve = True
                                            ElseIf .SpeedSolver <> 0 And JctObj(jct).SpecialConditionSolver = 2 Then
                                                JctObj(jct).SpecialConditionSolver = 0
                                                Resolve = True
                                            End If

                                        Case 1 'flow control in
                                            ' Per-pump flow is multiplied by the number of
                                            ' parallel pumps and then by SlurryFlowMultiplier; for
                                            ' example, 5 per pump with 3 in parallel and
                                            ' multiplier 1 gives FlowJct 15.
                                            .PumpFlowSolver = GetControlParameterValue(jct, TimeNow, .SteadyFlowOnePump, 0) * .NumberParallelPumps
                                            .PumpFlowSolver = .PumpFlowSolver * .SlurryFlowMultiplier
                                            If Not NearRealNumbers(JctObj(jct).FlowJct, .PumpFlowSolver) Then
                                                JctObj(jct).FlowJct = .PumpFlowSolver
                                                FlowJctsChanged = True
                                            End If
                                            If .PumpFlowSolver = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                                JctObj(jct).SpecialConditionSolver = 1
                                                Resolve = True
                                            ElseIf .PumpFlowSolver <> 0 And JctObj(jct).SpecialConditionSolver = 1 Then
                                                JctObj(jct).SpecialConditionSolver = 0
                                                Resolve = True
                                            End If
                                        Case 2 'OnePump
                                            .PumpFlowSolver = GetControlParameterValue(jct, TimeNow, .SteadyFlowOnePump, 1) * .NumberParallelPumps
                                            .PumpFlowSolver = .PumpFlowSolver * .SlurryFlowMultiplier
                                            If Not NearRealNumbers(JctObj(jct).FlowJct, .PumpFlowSolver) Then
                                                JctObj(jct).FlowJct = .PumpFlowSolver
                                                FlowJctsChanged = True
                                            End If
                                            If .PumpFlowSolver = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                                JctObj(jct).SpecialConditionSolver = 1
                                                Resolve = True
                                            ElseIf .PumpFlowSolver <> 0 And JctObj(jct).SpecialConditionSolver = 1 Then
                                                JctObj(jct).SpecialConditionSolver = 0
                                                Resolve = True
                                            End If

                                        Case 3 'discharge pressure
                                            P1 = GetControlParameterValue(jct, TimeNow, .SteadyPressureDownstream, -1, 0)
                                            ' The new pressure is compared with the stored one
                                            ' before it is overwritten, so PressureJctsChanged is
                                            ' raised only on a real change.
                                            If Not NearRealNumbers(P1, .DischargePressureSolver) Then
                                                PressureJctsChanged = True
                                            End If
                                            .DischargePressureSolver = P1

                                        Case 4
                                            P1 = GetControlParameterValue(jct, TimeNow, .SteadyPressureDownstream, -1, 1)
                                            If Not NearRealNumbers(P1, .DischargePressureSolver) Then
                                                PressureJctsChanged = True
                                            End If
                                            .DischargePressureSolver = P1
                                        Case 5
                                            .SuctionPressureSolver = GetControlParameterValue(jct, TimeNow, .SteadyPressureUpstream, -1, 0)
                                            JctObj(jct).OutputPressureStag = .SuctionPressureSolver
                                        Case 6
                                            .SuctionPressureSolver = GetControlParameterValue(jct, TimeNow, .SteadyPressureUpstream, -1, 1)
                                            JctObj(jct).OutputPressureStag = .SuctionPressureSolver
                                    End Select
                                ' PumpTypes 1 and 2 apply the same flow-setpoint and open/closed
                                ' handling as ControlTypes 1 and 2, with argument 0 or 1 passed to
                                ' GetControlParameterValue.
                                Case 1 'to compress, use pump type
                                    .PumpFlowSolver = GetControlParameterValue(jct, TimeNow, .SteadyFlowOnePump, 0) * .NumberParallelPumps
                                    .PumpFlowSolver = .PumpFlowSolver * .SlurryFlowMultiplier
                                    If Not NearRealNumbers(JctObj(jct).FlowJct, .PumpFlowSolver) Then
                                        JctObj(jct).FlowJct = .PumpFlowSolver
                                        FlowJctsChanged = True
                                    End If
                                    If .PumpFlowSolver = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                        JctObj(jct).SpecialConditionSolver = 1
                                        Resolve = True
                                    ElseIf .PumpFlowSolver <> 0 And JctObj(jct).SpecialConditionSolver = 1 Then
                                        JctObj(jct).SpecialConditionSolver = 0
                                        Resolve = True
                                    End If
                                Case 2
                                    .PumpFlowSolver = GetControlParameterValue(jct, TimeNow, .SteadyFlowOnePump, 1) * .NumberParallelPumps
                                    .PumpFlowSolver = .PumpFlowSolver * .SlurryFlowMultiplier
                                    If Not NearRealNumbers(JctObj(jct).FlowJct, .PumpFlowSolver) Then
                                        JctObj(jct).FlowJct = .PumpFlowSolver
                                        FlowJctsChanged = True
                                    End If
                                    If .PumpFlowSolver = 0 And JctObj(jct).SpecialConditionSolver = 0 Then
                                        JctObj(jct).SpecialConditionSolver = 1
                                        Resolve = True
                                    ElseIf .PumpFlowSolver <> 0 And JctObj(jct).SpecialConditionSolver = 1 Then
                                        JctObj(jct).SpecialConditionSolver = 0
                                        Resolve = True
                                    End If

                                Case 3 'centrifugal pump
                                    ' PumpTypes 3, 4 and 5 set a differential pressure rise times
                                    ' the number of series pumps; for example, a rise of 20 with 2
                                    ' pumps in series gives 40. No change flag is raised.
                                    .PressureRiseSolver = GetControlParameterValue(jct, TimeNow, .SteadyPressureRise, -1, 0, PressureTypeDiffential:=True) * .NumberSeriesPumps
                                Case 4 'generic exit
                                    .PressureRiseSolver = GetControlParameterValue(jct, TimeNow, .SteadyPressureRise, -1, 1, PressureTypeDiffential:=True) * .NumberSeriesPumps
                                Case 5
                                    .PressureRiseSolver = GetControlParameterValue(jct, TimeNow, .SteadyPressureRise, -1, 8, PressureTypeDiffential:=True) * .NumberSeriesPumps
                            End Select
                        End If
                    End With
                Case jtypes.jtypeRestriction
                Case jtypes.jtypeSeal
                Case jtypes.jtypeRE
                Case jtypes.jtypeReliefValve
                    With FirstJctObj.JReliefValve
                        ' rb is zeroed before being passed to ReliefValveStateChange; its result
                        ' is stored in ReliefValveStateChanged and so feeds ReInitialize.
                        rb = 0.0
                        ReliefValveStateChanged = ReliefValveStateChange(jct, rb) 'sets .InletPressure and .InletPressureChange flag
                        If ReliefValveStateChanged Then
                            ' ValveState 0 to 1 sets ModelStatus 0 and, for an exit-type valve,
                            ' re-imposes the back pressure: CrackPressureType 0 as a head with the
                            ' elevation and ambient terms, CrackPressureType 1 as a direct
                            ' pressure. ValveState 1 to 0 sets ModelStatus 7.
                            Select Case .ValveState
                                Case 0
                                    .ValveState = 1
                                    JctObj(jct).ModelStatus = 0
                                    pipeindex = JctObj(jct).PipeIndex(1)
                                    If Is_Exit_Type(jct) Then
                                        Select Case .CrackPressureType
                                            Case 0
                                                JctObj(jct).OutputPressureStag = HToP(pipeindex, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(jct).JctElevation(1))
                                                JctObj(jct).OutputPressureStag = JctObj(jct).OutputPressureStag + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                                            Case 1
                                                JctObj(jct).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                                        End Select
                                    End If
                                Case 1
                                    .ValveState = 0
                                    JctObj(jct).ModelStatus = 7
                            End Select
                        End If
                    End With
                Case jtypes.jtypeThreeWayValve
                    With FirstJctObj.JThreeWayValve
                        If .TransientExists Then
                            ' The loss values come from the control parameter. The state is then
                            ' classified: both Cv values zero gives state 1, only Cv1 zero gives
                            ' 3, only Cv2 zero gives 4, otherwise 0. For example, Cv1 0 and Cv2 5
                            ' gives 3, and Resolve is raised only if that differs from the
                            ' previous state.
                            .SetSolverLossValue(GetControlParameterValue(jct, TimeNow, 0))
                            LastSpecialCondition = JctObj(jct).SpecialConditionSolver
                            If .Cv1Solver = 0 And .Cv2Solver = 0 Then
                                ' Make the junction closed - Everything closed
                                JctObj(jct).SpecialConditionSolver = 1
                            ElseIf .Cv1Solver = 0 Then
                                ' Closes the inline side of the valve -
                                JctObj(jct).SpecialConditionSolver = 3
                            ElseIf .Cv2Solver = 0 Then
                                'Closes the diverting side of the valve -
                                JctObj(jct).SpecialConditionSolver = 4
                            Else
                                JctObj(jct).SpecialConditionSolver = 0 'actually 0 is partial cv
                            End If
                            If Not JctObj(jct).SpecialConditionSolver = LastSpecialCondition Then
                                Resolve = True
                            End If
                        End If

                    End With
                Case jtypes.jtypeBurstOrule
            End Select
            ' ReInitialize accumulates across the loop, so one tank, check valve or relief valve
            ' state change is enough to take the full rebuild path.
            ReInitialize = ReInitialize Or ReliefValveStateChanged
            ' Every junction in the loop range receives its own TransientUpdate call, whether or
            ' not its type case changed anything.
            FirstJctObj.TransientUpdate()
        Next
        ' Full rebuild: closed-by flags are cleared first, then model status is set twice with
        ' different arguments, then leg status and configuration are rebuilt. FindKnownFlowInLeg
        ' runs after these calls, so it reads the LegType values they leave. Pump pressure arrays
        ' are updated only when pump-curve components exist.
        If Resolve Or ReInitialize Then
            ClearClosedByFlags()
            SetModelStatus(False, False, False)
            SetModelStatus(True, False, True)
            DetermineLegStatus(False)
            ChkConfig(False)
            ResetControlledDischargePressureJcts()
            ' All these calls are due to using a density for control valve as a function of outlet press.
            CalcLegHydroPress()
            For leg = 1 To NumSolverLegObjs
                If SolverLegObj(leg).LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                    SolverLegObj(leg).FlowLeg = FindKnownFlowInLeg(leg)
                End If
            Next
            MapKnownFlows(CalledDuringTankUpdate)
            If ComponentData.NumberOfComponentTypes(ComponentDefinitions.pumpcurve) + ComponentData.NumberOfComponentTypes(ComponentDefinitions.pumpcurvesimple) > 0 Then
                UpdatePumpDPArrays(False)
            End If
        Else
            ' Lighter path: leg status is always redetermined, and hydrostatic pressures only when
            ' TransientUpdateTank requested a configuration check. Set-leg flows are recomputed
            ' and sum-dependent leg types cleared only on flow changes. Discharge pressure
            ' junctions are reset only on pressure changes, and MapKnownFlows always runs.
            DetermineLegStatus(False)
            If CheckConfiguration Then
                CalcLegHydroPress()
            End If
            If FlowJctsChanged Then
                For leg = 1 To NumSolverLegObjs
                    If SolverLegObj(leg).LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                        SolverLegObj(leg).FlowLeg = FindKnownFlowInLeg(leg)
                    End If
                Next
                ClearSumDependentLegTypes()
            End If
            If PressureJctsChanged Then
                ResetControlledDischargePressureJcts()
            End If
            MapKnownFlows(CalledDuringTankUpdate)
        End If

        ' This pass runs after the rebuild or refresh and touches only the spray junctions marked
        ' in CdALast. If JctEqnNumber is set, a positive RSpray is multiplied by DesignFactor;
        ' otherwise OutputPressureStag is reset to ExitPressureSolver.
        If CheckValveStateChanged Then
            ' Set the spray rate to -1 or RSpray value before the solver executes
            For jct = 1 To MaxJctIndex
                If JctObj(jct).JctType = jtypes.jtypeSpray And CdALast(jct) Then
                    With JctObj(jct).JSpray
                        If JctObj(jct).JctEqnNumber Then
                            If .RSpray > 0 Then
                                .RSpray = .RSpray * JctObj(jct).DesignFactor
                            End If
                        Else
                            JctObj(jct).OutputPressureStag = .ExitPressureSolver
                        End If
                    End With
                End If
            Next 'jct
        End If
    End Sub
#End Region

End Module
