' Recomputes junction and pipe stagnation pressures from leg flow rates that have already been
' solved, working on the shared JctObj, PipeObj and SolverLegObj arrays. After
' TransferLegFlowToPipe(0), a first phase repeats passes over the legs and sets one end junction
' of each leg from the other end, until a pass finishes no new leg. Pipe resistances can then be
' rebuilt from friction factors. A second phase walks each non-closed leg pipe by pipe in its flow
' direction, turning junction losses, pump rises, friction and elevation terms into pipe-end and
' junction pressures. The tail copies temperatures onto flow-known end junctions, can compute a
' pressure deficit for one leg, updates closed legs in all-legs mode, and can restore junction
' solution status.
Option Strict Off
Option Explicit On


Partial Module SolveMod

    '================================================================================================================
    Public Sub XferSolutionVars(ByVal TargetLeg As Integer, Optional ByRef UpdatePipeResistance As Boolean = True, Optional ByRef RestoreSolutionStatus As Boolean = False, _
                                Optional ByRef CalcDPDeficit As Boolean = False, Optional ByRef DPDeficit As Single = 0)
        'Subroutine calculates the output values for each pipe and junction in the
        '   defined legs.  The assumed input is the leg solution flow rates.  If TargetLeg is non-zero
        '   then the calculation is done for only that leg.  Otherwise all legs are updated.
        Dim I, OurJct, InPipe, P1, P2 As Integer
        ' Pressure rise of a pump or flow pump at the current junction in the pipe walk; only the
        ' default junction branch subtracts it from the junction loss.
        Dim DP As Double
        ' L selects which end of a leg is assigned in the first phase (1 or 2); T is the leg being
        ' processed.
        Dim L, T As Integer
        ' Endpoint indexes on the junction side, used to pick junction elevations for the current
        ' and far junctions.
        Dim Es, Ee As Integer
        ' Pipe end indexes (1 or 2) facing the current junction and the far junction; they index
        ' OutputPressureStag of the pipe.
        Dim Ps, Pe As Integer
        Dim WorkingPipe As Integer
        Dim NumPipes As Integer
        Dim WorkingJct As Integer
        Dim EE1, EE2 As Integer
        ' WorkingDirection is the sign (+1 or -1) applied to leg terms; NumSolverLeg is the step
        ' of the pipe walk; DirJct is the junction the walk starts from; NumJcts is the pipe
        ' position where the walk ends.
        Dim WorkingDirection, NumSolverLeg, DirJct, OtherJct, NumJcts As Integer
        ' FlowKnownCnv is True only on the last pipe of a walk, where the far junction pressure is
        ' read instead of written.
        Dim DoneOK, FlowKnownCnv As Boolean
        ' Legs I3 through NumLegs are the ones processed.
        Dim I3, NumLegs As Integer
        Dim LDS As SolverLegObject
        ' Pass flag for the first phase: set to -1 whenever a leg is finished during a pass.
        Dim LS As Integer
        ' Jct1DP and Jct2DP hold the pipe elevations at the current and far junctions; DP4 holds
        ' the current junction's elevation at its endpoint.
        Dim Jct1DP, Jct2DP, DP4 As Single
        ' Hydrostatic term between the current junction and the pipe start.
        Dim DP7 As Double
        ' Loss from the current junction into the pipe start.
        Dim DP5 As Double
        ' Loss from the pipe end into the far junction.
        Dim DP6 As Double
        ' Hydrostatic term between the pipe end and the far junction.
        Dim DP4PTDF As Double
        ' Indexed 1 to MaxJctIndex by the save and restore loops; element 0 is not used.
        Dim SaveJunctionSolutionStatus(MaxJctIndex) As Integer
        ' Reused: a neighbouring leg index in the readiness check, then the starting pipe position
        ' of the walk.
        Dim WorkingFlowJct As Integer
        Dim JP As Pump
        ' Reused: the pipe whose flow gives a pump control pressure, then the pipe Number passed
        ' to PipeConnectedAt.
        Dim WorkingPipeIndex As Integer
        Dim ConnPipe As Integer
        ' Holds the far junction's elevation at its endpoint, not a pressure.
        Dim PipeDPSolution As Single

        'NOTE: we only have to do internal use of all of the variables except in the following cases:
        '       1. Each time the leg is one from side of the closed circuit to the other,
        '           we have to calc the P properly leaving our side
        'NOTE: we can skip initial and final JctShared type junctions if both legs lead to the same pipe!!
        'Redo calcs of each pipe
        If RestoreSolutionStatus Then
            ' The first phase sets SolutionStatus to 0 on each junction it assigns, so a copy is
            ' taken here and written back at the end.
            For I = 1 To MaxJctIndex
                SaveJunctionSolutionStatus(I) = JctObj(I).SolutionStatus 'store solution status of junctions
            Next I
        End If
        ' TargetLeg = 0 selects every leg; any other value limits both phases to that single leg.
        If TargetLeg = 0 Then
            I3 = 1
            NumLegs = NumSolverLegObjs 'must always use all legs in network
        Else
            I3 = TargetLeg
            NumLegs = TargetLeg
        End If
        ' Runs before any pipe OutputFlowPipe is read below.
        Call TransferLegFlowToPipe(0)
        ' Every leg's status is reset, even in single-leg mode. Variable legs start at -1, so the
        ' first phase never assigns them, and they count as finished neighbours in the readiness
        ' check.
        For I = 1 To NumSolverLegObjs
            LDS = SolverLegObj(I)
            With LDS
                If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                    .LegDoneStatus = -1
                Else
                    .LegDoneStatus = 0 'initialize status
                End If
            End With
        Next I
        ' Starting at -1 forces the first pass. The loop ends when a pass finishes no leg. A leg
        ' only moves from 0 to -1, so each repeated pass lowers the count of unfinished legs and
        ' the loop stops.
        LS = -1
        Do While LS <> 0
            LS = 0
            For T = I3 To NumLegs
                LDS = SolverLegObj(T)
                With LDS
                    ' Only legs with a positive LegType that are still unfinished are tried.
                    If .LegType > 0 And .LegDoneStatus = 0 Then
                        ' On L = 1 the first junction P1 is set from the last junction P2 with
                        ' sign -1. On L = 2 the roles flip and the sign is +1.
                        For L = 1 To 2 'work down leg then up leg, down is positive
                            If L = 1 Then
                                P1 = .FirstJctIndex
                                P2 = .LastJctIndex
                                WorkingDirection = -1
                            Else
                                P1 = .LastJctIndex
                                P2 = .FirstJctIndex
                                WorkingDirection = 1
                            End If
                            ' For set legs, a known-flow junction on the reference end is swapped
                            ' so it becomes the junction being assigned.
                            If .LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                                If IsKnownFlow(P2) Then
                                    SwapIntegers(P1, P2)
                                    WorkingDirection = -WorkingDirection
                                End If
                            ' For dependent legs, the reference end is also swapped when it is a
                            ' PRV, a PSV or a control or flow pump, so that such a junction is the
                            ' one assigned.
                            ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeDependent Then
                                Dim alwaysUseSPControl As Boolean = JctIsPRV(P2) Or JctIsPSV(P2)
                                If (alwaysUseSPControl Or JctIsControlOrFlowPump(P2, True)) Then
                                    SwapIntegers(P1, P2)
                                    WorkingDirection = -WorkingDirection
                                End If
                            End If
                            'check if this junction at P1 is ready to do if it has other legs also
                            '   if other legs are closed then it is ready to do
                            DoneOK = False
                            ' P1 may be assigned when P2 can set the leg pressure itself, or when
                            ' another leg meeting at P2 is already finished.
                            If JctCanSetLegPressure(T, P2) = True Then
                                DoneOK = True
                            Else
                                For I = 1 To JctObj(P2).NumLegsAtJct
                                    WorkingFlowJct = JctObj(P2).LegsAtJct(I)
                                    If T <> WorkingFlowJct Then
                                        If SolverLegObj(WorkingFlowJct).LegDoneStatus = -1 Then 'earlier leg not done
                                            DoneOK = True
                                            Exit For
                                        End If
                                    End If
                                Next I
                            End If
                            ' A PSV, FCV, flow pump or weir at P1 whose second pipe is this leg's
                            ' first or last pipe blocks the assignment from this side.
                            If JctIsPSV(P1) Or JctIsFCV(P1) Or JctIsFlowPump(P1) Then
                                If JctObj(P1).PipeIndex(2) = .PipeIndex(1) Then
                                    DoneOK = False
                                ElseIf JctObj(P1).PipeIndex(2) = .LastPipeIndex(False) Then
                                    DoneOK = False
                                End If
                            Else
                                If JctObj(P1).JctType = JunctionCommon.JctTypeEnum.jctWeir Then
                                    If JctObj(P1).PipeIndex(2) = .PipeIndex(1) Then
                                        DoneOK = False
                                    ElseIf JctObj(P1).PipeIndex(2) = .LastPipeIndex(False) Then
                                        DoneOK = False
                                    End If
                                Else
                                End If
                            End If
                            ' Whether the leg appears as +T or -T in the junction's signed leg
                            ' list decides the block. PRVs and discharge-pressure pumps block on
                            ' +T; PSVs, PRSV-type relief valves and suction-pressure pumps block
                            ' on -T.
                            With JctObj(P2)
                                If JctIsPRV(P2) Then
                                    If .LegsAtJctSigned(1) = T Then
                                        DoneOK = False
                                    ElseIf .LegsAtJctSigned(2) = T Then
                                        DoneOK = False
                                    Else
                                    End If
                                ElseIf JctIsPSV(P2) Then
                                    If .LegsAtJctSigned(1) = -T Then
                                        DoneOK = False
                                    ElseIf .LegsAtJctSigned(2) = -T Then
                                        DoneOK = False
                                    Else
                                    End If
                                ElseIf .JctType = JunctionCommon.JctTypeEnum.jctPRSV Then
                                    If .JReliefValve.ValveType = ReliefValve.PRSVTypeEnum.PRSV Then
                                        If .LegsAtJctSigned(1) = -T Then
                                            DoneOK = False
                                        ElseIf .LegsAtJctSigned(2) = -T Then
                                            DoneOK = False
                                        Else
                                        End If
                                    End If
                                ElseIf JctIsControlDischargePressurePump(P2) Then
                                    If .LegsAtJctSigned(1) = T Then
                                        DoneOK = False
                                    ElseIf .LegsAtJctSigned(2) = T Then
                                        DoneOK = False
                                    Else
                                    End If
                                ElseIf JctIsControlSuctionPressurePump(P2) Then
                                    If .LegsAtJctSigned(1) = -T Then
                                        DoneOK = False
                                    ElseIf .LegsAtJctSigned(2) = -T Then
                                        DoneOK = False
                                    Else
                                    End If
                                Else
                                End If
                            End With
                            ' Closed legs are never assigned in this phase; they are left for
                            ' UpdateClosedLegPressures.
                            If DoneOK And (.LegType <> SolverLegObject.legtypeEnum.legtypeClosed) Then
                                ' When P1 can set leg pressure itself, its pressure is kept, but
                                ' the leg is still marked done below.
                                If JctCanSetLegPressure(T, P1) Then
                                Else
                                    ' With no flow, only the leg's added pressure is carried
                                    ' across, signed by direction. Example: P2 at 50, dPAddLeg 10,
                                    ' direction -1 gives P1 = 40.
                                    If .FlowLeg = 0.0# Then
                                        JctObj(P1).OutputPressureStag = JctObj(P2).OutputPressureStag + WorkingDirection * .dPAddLeg()
                                    Else
                                        ' For an open PRV at P2, P1 is taken from the set pressure
                                        ' (or the override value) minus leg friction plus added
                                        ' pressure, instead of from P2's current pressure.
                                        If JctIsPRV(P2) And JctObj(P2).GetJctState() = jctstatusEnum.jctstatusOpen Then
                                            If JctObj(P2).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                                JctObj(P1).OutputPressureStag = JctObj(P2).JControlValve.PrSet - .RLeg * .FlowLeg ^ 2.0# + .dPAddLeg()
                                            Else
                                                JctObj(P1).OutputPressureStag = JctObj(P2).JControlValve.OverrideControlSolver - .RLeg * .FlowLeg ^ 2.0# + .dPAddLeg()
                                            End If
                                        ElseIf JctIsControlDischargePressurePump(P2) Then
                                            ' A submerged pump's control pressure uses the dynamic
                                            ' pressure of its first pipe; otherwise its second
                                            ' pipe is used.
                                            If (Not IsSubmergedPump(P2)) Then
                                                WorkingPipeIndex = JctObj(P2).PipeIndex(2)
                                            Else
                                                WorkingPipeIndex = JctObj(P2).PipeIndex(1)
                                            End If
                                            JctObj(P1).OutputPressureStag = JctObj(P2).JPump.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(WorkingPipeIndex).OutputFlowPipe, WorkingPipeIndex)) - .RLeg * .FlowLeg ^ 2.0# + .dPAddLeg()
                                        ElseIf JctIsControlSuctionPressurePump(P1) Then
                                            WorkingPipeIndex = JctObj(P1).PipeIndex(1)
                                            JctObj(P1).OutputPressureStag = JctObj(P1).JPump.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(WorkingPipeIndex).OutputFlowPipe, WorkingPipeIndex))
                                        ElseIf (.FlowLeg > 0.0# And P1 = .FirstJctIndex) Or (.FlowLeg < 0.0# And P1 = .LastJctIndex) Then
                                            JctObj(P1).OutputPressureStag = JctObj(P2).OutputPressureStag + WorkingDirection * .LegDP_Hydro + .RLeg * .FlowLeg ^ 2.0# - .PumpDPArray - .JetPumpDPArray - .AddedTYPressureInLeg
                                        Else
                                            ' P1 is downstream here, so friction is subtracted and
                                            ' pump and jet-pump rises are added.
                                            JctObj(P1).OutputPressureStag = JctObj(P2).OutputPressureStag + WorkingDirection * .LegDP_Hydro - .RLeg * .FlowLeg ^ 2.0# + .PumpDPArray + .JetPumpDPArray + .AddedTYPressureInLeg
                                        End If
                                    End If
                                End If
                                ' Assigned junctions get status 0; RestoreSolutionStatus lets a
                                ' caller undo this.
                                JctObj(P1).SolutionStatus = 0
                                'done this junction and leg
                                .LegDoneStatus = -1
                                LS = -1
                            End If
                            'kluge fix
                            DoneOK = False
                            If .LegDoneStatus <> 0 Then
                                DoneOK = True
                            ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeDependent Then
                                DoneOK = True
                            ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                                'BasicLopKluge
                                DoneOK = True
                            End If
                            If DoneOK = True Then
                                Exit For
                            End If
                        Next L
                    End If
                End With
            Next T
        Loop
        ' Rebuilds the resistance of each flowing pipe for the current conditions. Pipes with zero
        ' flow keep their previous OutputRPipe.
        If UpdatePipeResistance Then
            'need the actual resistance for this specific pressure condition so we can calculate
            'delta p proportional properly ==> then after that is done need to redo the loop because
            'the DeltaPProp impact our pressures.
            For T = I3 To NumLegs
                With SolverLegObj(T)
                    NumPipes = .NumPipes
                    For I = 1 To NumPipes
                        WorkingPipe = .PipeIndex(I)
                        If Not PipeObj(WorkingPipe).OutputFlowPipe = 0.0# Then
                            Call GetPipeUpDownJcts(WorkingPipe, EE1, EE2)
                            ' The resistance is the friction factor times total length (actual
                            ' plus equivalent) over the reduced inner diameter, plus the K factor.
                            ' This is scaled by fixed constants and divided by density and the
                            ' square of the reduced area, so R times flow squared gives the pipe's
                            ' friction drop.
                            PipeObj(WorkingPipe).OutputRPipe = (f_factor(WorkingPipe, PipeObj(WorkingPipe).OutputFlowPipe, -1.0#, False, -1, True, -1) * (PipeObj(WorkingPipe).LengthTotalFeet + PipeObj(WorkingPipe).PipeTotalEquivLengthFeet) / PipeObj(WorkingPipe).IDFeet(diaChangeEnum.diaSolverReduced) + GetPipeKFactor(WorkingPipe, -1.2201901E+20F)) * 0.5 * 0.0069444438888889 / (32.17404 * PipeObj(WorkingPipe).rho * PipeObj(WorkingPipe).Area(diaChangeEnum.diaSolverReduced) ^ 2.0#)

                            ' And binds tighter than Or, so the inner test holds when variable
                            ' properties is on and the pipe's wa is zero, or whenever the system
                            ' wa is zero.
                            If IsSettlingSlurryMode() Then
                                If (SystemData.VariableProperties = 1) And (PipeObj(WorkingPipe).ViscosityData.wa = 0) Or (SystemData.ViscosityData.wa = 0) Then
                                    ' Friction drop (R times Q squared) is converted to head and
                                    ' divided by pipe length, giving a head loss per foot.
                                    PipeObj(WorkingPipe).SLROutput_if = PipeObj(WorkingPipe).OutputRPipe * PipeObj(WorkingPipe).OutputFlowPipe ^ 2 * PToH(WorkingPipe, G) / PipeObj(WorkingPipe).LengthTotalFeet
                                End If
                            End If
                        End If


                    Next I
                End With
            Next T
        End If
        ' Second phase: walk each leg pipe by pipe from the upstream end junction, deriving
        ' pipe-end and junction pressures.
        For T = I3 To NumLegs
            With SolverLegObj(T)
                ' Closed legs get a zero range, so the walk test below skips them.
                If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                    WorkingFlowJct = 0
                    NumJcts = 0
                ' Zero or positive flow walks from the first junction over pipes 1 to NumPipes.
                ' Negative flow walks from the last junction over pipes NumPipes down to 1.
                ElseIf .FlowLeg >= 0.0# Then
                    DirJct = .FirstJctIndex
                    WorkingFlowJct = 1
                    NumJcts = .NumPipes
                ElseIf .FlowLeg < 0.0# Then
                    DirJct = .LastJctIndex
                    WorkingFlowJct = .NumPipes
                    NumJcts = 1
                End If
            End With
            If (WorkingFlowJct > 0) And (NumJcts > 0) Then
                OurJct = DirJct
                ' Step -1 for reverse walks. Example: 4 pipes and negative flow give I = 4, 3, 2,
                ' 1.
                If NumJcts < WorkingFlowJct Then
                    NumSolverLeg = -1
                Else
                    NumSolverLeg = 1
                End If
                For I = WorkingFlowJct To NumJcts Step NumSolverLeg
                    ' The final pipe's far junction keeps the pressure fixed earlier; the pipe end
                    ' is back-filled from it instead.
                    If I = NumJcts Then
                        FlowKnownCnv = True
                    Else
                        FlowKnownCnv = False
                    End If
                    WorkingPipe = SolverLegObj(T).PipeIndex(I)
                    ' The far junction of this pipe becomes the current junction at the end of the
                    ' iteration, which advances the walk.
                    OtherJct = PipeObj(WorkingPipe).GetOtherJctIndex(OurJct)
                    DP = 0.0#
                    'Use only pump head/flow - no resistance pressure drop
                    If (JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctPump) Then
                        JP = JctObj(OurJct).JPump
                        ' A controlling discharge-pressure pump measures control on its second
                        ' pipe, or on its first pipe if submerged. A submerged pump also resets
                        ' the leg's start junction pressure from its submergence data.
                        If (JP.IsControlDischargePressurePump And JP.IsPumpControlling) Then
                            If Not JP.SubmergedPump Then 'it is NOT submerged
                                InPipe = JctObj(OurJct).PipeIndex(2)
                            Else
                                InPipe = JctObj(OurJct).PipeIndex(1)
                                If JP.SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                                    ' Head-type submergence: the pressure head above the junction
                                    ' elevation is converted to pressure, then ambient pressure at
                                    ' that elevation is added.
                                    JctObj(DirJct).OutputPressureStag = HToP(InPipe, G, True, False) * (Convert_To_Feet(JP.SubmergedPumpPressureUnits) * JP.SubmergedPumpPressure - JctObj(DirJct).JctElevation(1))
                                    JctObj(DirJct).OutputPressureStag = JctObj(DirJct).OutputPressureStag + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(DirJct).JctElevation(1), 0)
                                ElseIf JP.SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                                    ' Surface-condition submergence: the surface pressure plus the
                                    ' hydrostatic pressure of the submergence depth.
                                    JctObj(DirJct).OutputPressureStag = ConvertPressure(JP.SubmergedPumpPressure, JP.SubmergedPumpPressureUnits, "", -1) + HToP(WorkingPipe, G, True, False) * (Convert_To_Feet(JP.SubmergedPumpDepthUnits) * JP.SubmergedPumpDepth)
                                Else
                                    JctObj(DirJct).OutputPressureStag = ConvertPressure(JP.SubmergedPumpPressure, JP.SubmergedPumpPressureUnits, "", -1)
                                End If
                                'Calculate pumphead 
                            End If
                            ' The rise is what the pump must add to reach its control pressure
                            ' from the current junction pressure, corrected by the junction's
                            ' hydrostatic term.
                            DP = JP.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(InPipe).OutputFlowPipe, InPipe)) - JctObj(OurJct).OutputPressureStag + DP_JctHydro(OurJct)
                        ElseIf JP.IsControlSuctionPressurePump And JP.IsPumpControlling Then
                            InPipe = JctObj(OurJct).PipeIndex(1)
                            If Not JP.SubmergedPump Then 'it is NOT submerged
                                WorkingPipeIndex = JctObj(OurJct).PipeIndex(2)
                            Else
                                WorkingPipeIndex = JctObj(OurJct).PipeIndex(1)
                            End If
                            ' A suction-control pump's rise is the pressure at end 1 of its outlet
                            ' pipe (or inlet pipe if submerged) minus the control pressure.
                            DP = PipeObj(WorkingPipeIndex).OutputPressureStag(1) - JP.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(InPipe).OutputFlowPipe, InPipe))
                        ElseIf (JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctPump) And (Not JctIsFlowPump(OurJct)) Then
                            ' Other non-flow pumps take their rise from the pump curve at this
                            ' pipe's flow; pumps used as turbines use their own curve.
                            If JctObj(OurJct).JPump.PumpCategory = Pump.PumpCategoryEnum.PumpAsTurbine Then
                                DP = PumpAsTurbineDP(OurJct, PipeObj(WorkingPipe).OutputFlowPipe, -1, False)
                            Else
                                DP = PumpDP(OurJct, PipeObj(WorkingPipe).OutputFlowPipe, False, False, -1, False, False, -1)
                            End If
                            ' The rise is negated when the leg runs against its defined direction,
                            ' matching the reversed walk.
                            If SolverLegObj(T).FlowLeg < 0.0# Then DP = -DP
                        ElseIf JctIsFlowPump(OurJct) Then
                            'calculate the dp from the defined leg dp: dp is known in a diff leg!!
                            With SolverLegObj(T)
                                ' A flow pump's rise is whatever the leg balance leaves: start
                                ' pressure minus far-end pressure plus added pressure, minus
                                ' friction and hydrostatic terms, then negated. Example: 100 - 80
                                ' + 0 - 20 - 0 = 0 gives a rise of 0.
                                If .FlowLeg >= 0.0# Then
                                    DP = JctObj(DirJct).OutputPressureStag - JctObj(.LastJctIndex).OutputPressureStag + .dPAddLeg() - .RLeg * .FlowLeg ^ 2.0# - DP_JctHydro(DirJct)
                                Else
                                    DP = JctObj(DirJct).OutputPressureStag - JctObj(.FirstJctIndex).OutputPressureStag + .dPAddLeg() - .RLeg * .FlowLeg ^ 2.0# - DP_JctHydro(DirJct)
                                End If
                                DP = -DP
                            End With
                        End If
                    Else
                        ' Non-pump junctions contribute no rise.
                        DP = 0.0#
                    End If
                    'Kluge - can be wrong in the case which only jct and pipe.
                    'Get the end points to use
                    Ps = FindPipeEndpoint(WorkingPipe, OurJct)
                    Pe = FindPipeEndpoint(WorkingPipe, OtherJct)
                    Es = FindJctEndPoint(OurJct, WorkingPipe)
                    Ee = FindJctEndPoint(OtherJct, WorkingPipe)
                    ' The pipe Number is the key for each junction's PipeElevationFeet.
                    WorkingJct = PipeObj(WorkingPipe).Number
                    Jct1DP = JctObj(OurJct).PipeElevationFeet(WorkingJct)
                    Jct2DP = JctObj(OtherJct).PipeElevationFeet(WorkingJct)
                    DP4 = JctObj(OurJct).JctElevation(Es)
                    PipeDPSolution = JctObj(OtherJct).JctElevation(Ee)
                    WorkingPipeIndex = PipeObj(WorkingPipe).Number
                    DP5 = 0.0#
                    DP7 = 0.0#

                    'calculate Outputpresure at thisjct from the pipe End Pressure
                    If JctIsFCV(OurJct) Then
                        ' An FCV takes as its loss whatever the leg balance to the last junction
                        ' leaves after added pressure and friction.
                        DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag + SolverLegObj(T).dPAddLeg() - SolverLegObj(T).RLeg * SolverLegObj(T).FlowLeg ^ 2.0#
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf JctIsPRV(OurJct) And (SolverLegObj(T).FlowLeg >= 0.0#) Then
                        ' A flowing PRV drops from junction pressure to set pressure, or to the
                        ' override value under a high-outlet-pressure override; other overrides
                        ' give no drop. With zero flow the drop is the difference to the leg's
                        ' last junction.
                        If SolverLegObj(T).FlowLeg > 0 Then
                            With JctObj(OurJct).JControlValve
                                If JctObj(OurJct).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                                    DP5 = JctObj(OurJct).OutputPressureStag - .PrSet - DP_JctHydro(OurJct)
                                Else
                                    If .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then 'high outlet pressure: override control == close !
                                        DP5 = JctObj(OurJct).OutputPressureStag - .OverrideControlSolver - DP_JctHydro(OurJct)
                                    Else
                                        DP5 = 0.0#
                                    End If
                                End If
                            End With
                        Else
                            DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag
                        End If
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf JctIsPSV(OurJct) And (SolverLegObj(T).FlowLeg >= 0.0#) Then
                        ' A flowing PSV's drop comes from DP_PSV; with zero flow it is the
                        ' difference to the leg's last junction.
                        If SolverLegObj(T).FlowLeg > 0 Then
                            DP5 = DP_PSV(OurJct, T)
                        Else
                            DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag
                        End If
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf JctIsControlSuctionPressurePump(OurJct) And (SolverLegObj(T).FlowLeg >= 0.0#) Then
                        ' Suction-control pumps follow the same pattern, using
                        ' DP_PumpSuctionControl when flowing.
                        If SolverLegObj(T).FlowLeg > 0 Then
                            DP5 = DP_PumpSuctionControl(OurJct, T)
                        Else
                            DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag
                        End If
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf (JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctPRSV) And (SolverLegObj(T).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                        ' In a closed leg this drop applies only when the walk leaves through the
                        ' valve's downstream side; otherwise DP5 stays 0.
                        If OtherJct = PipeObj(JctObj(OurJct).PipeIndex(2)).DownstreamJctIndex Then
                            DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag - PartialLegHydroPress(T, JctObj(OurJct).PipeIndexSigned(2), SolverLegObj(T).LastPipeIndex(True))
                        End If
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf (JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctPSV) And (SolverLegObj(T).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                        If OtherJct = PipeObj(JctObj(OurJct).PipeIndex(2)).DownstreamJctIndex Then
                            DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag - PartialLegHydroPress(T, JctObj(OurJct).PipeIndexSigned(2), SolverLegObj(T).LastPipeIndex(True))
                        End If
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf (JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctPump) And (JctObj(OurJct).GetJctState() = jctstatusEnum.jctstatusClosed) Then
                        ' Closed pumps follow the same downstream-side rule as the closed-leg
                        ' valves above.
                        If OtherJct = PipeObj(JctObj(OurJct).PipeIndex(2)).DownstreamJctIndex Then
                            DP5 = JctObj(OurJct).OutputPressureStag - JctObj(SolverLegObj(T).LastJctIndex).OutputPressureStag - PartialLegHydroPress(T, JctObj(OurJct).PipeIndexSigned(2), SolverLegObj(T).LastPipeIndex(True))
                        End If
                        DP7 = DP_JctHydro(OurJct)
                    ElseIf JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctTank Then
                        With PipeObj(WorkingPipe)
                            ' Tank loss is the junction resistance times flow squared. The
                            ' hydrostatic term is the tank's own pressure at this pipe's
                            ' connection, negated.
                            DP5 = RJct(OurJct, WorkingPipe, .OutputFlowPipe, 0.0#, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                            ConnPipe = JctObj(OurJct).PipeConnectedAt(WorkingPipeIndex)
                            DP7 = -JctObj(OurJct).JTank.HydroPressAtPipe(ConnPipe)
                        End With
                    ElseIf JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctWeir Then
                        With PipeObj(WorkingPipe)
                            DP5 = RJct(OurJct, WorkingPipe, .OutputFlowPipe, 0.0#, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                            ConnPipe = JctObj(OurJct).PipeConnectedAt(WorkingPipeIndex)
                            DP7 = -JctObj(OurJct).JWeir.HydroPressAtPipe(ConnPipe)
                        End With
                    ElseIf JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctNode Or _
                            JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctReducer Or _
                            JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctElbow Or _
                            JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctConOrExp Then
                        With PipeObj(WorkingPipe)
                            ' Inline fittings add the hydrostatic difference between the pipe
                            ' elevation and the junction elevation at this endpoint.
                            DP5 = RJct(OurJct, WorkingPipe, .OutputFlowPipe, 0.0#, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                            DP7 = HToP(WorkingPipe, G, True, False) * (Jct1DP - DP4)
                        End With
                    ElseIf JctObj(OurJct).JctType = JunctionCommon.JctTypeEnum.jctJetPump Then 'the side jet pump leg is set in the center jet pump jct
                        ' A jet pump's rise enters as a negative loss.
                        DP5 = -JetPumpDP(OurJct)
                        DP7 = DP_JctHydro(OurJct)
                    Else
                        ' Default junctions: with flow, the loss is the junction resistance
                        ' (including any relief-valve drop) times flow squared, minus the pump
                        ' rise. In deficit mode the resistance part is zeroed. The hydrostatic
                        ' term applies only at pipe end 1.
                        If (SolverLegObj(T).FlowLeg <> 0.0#) Then
                            If CalcDPDeficit Then
                                DP5 = 0
                            Else
                                Dim rvDP = 0.0
                                If ReliefValveType(OurJct) > 0 Then
                                    rvDP = GetReliefValveDP(OurJct, 0, False)
                                End If
                                With PipeObj(WorkingPipe)
                                    DP5 = RJct(OurJct, WorkingPipe, .OutputFlowPipe, rvDP, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                                End With
                            End If
                            DP5 = DP5 - DP
                            If Ps = 1 Then
                                DP7 = DP_JctHydro(OurJct)
                            End If
                        Else
                            ' With no flow, only the pump rise remains, and the hydrostatic term's
                            ' sign follows which pipe end faces the junction.
                            DP5 = -DP
                            If Ps = 1 Then
                                DP7 = DP_JctHydro(OurJct)
                            Else
                                DP7 = -DP_JctHydro(OurJct)
                            End If
                        End If
                    End If
                    ' Pipe start pressure is the junction pressure less its loss and hydrostatic
                    ' term.
                    PipeObj(WorkingPipe).OutputPressureStag(Ps) = JctObj(OurJct).OutputPressureStag - DP5 - DP7
                    'go to the other end of the pipe
                    If Not FlowKnownCnv Or CalcDPDeficit Then
                        ' The far end is found by subtracting the hydrostatic rise and, when
                        ' flowing, friction. Example: start 60, rise 5, R Q squared 10 gives 45.
                        ' This is skipped on the final pipe unless computing a deficit.
                        If PipeObj(WorkingPipe).OutputFlowPipe <> 0.0# Then
                            With PipeObj(WorkingPipe)
                                .OutputPressureStag(Pe) = .OutputPressureStag(Ps) - HToP(WorkingPipe, G, True, False) * (Jct2DP - Jct1DP) - .OutputRPipe * .OutputFlowPipe ^ 2.0#
                            End With
                        Else
                            With PipeObj(WorkingPipe)
                                .OutputPressureStag(Pe) = .OutputPressureStag(Ps) - HToP(WorkingPipe, G, True, False) * (Jct2DP - Jct1DP)
                            End With
                        End If
                    End If
                    DP6 = 0.0#
                    DP4PTDF = 0.0#
                    ' DP6 and DP4PTDF are the loss and hydrostatic term from the pipe end into the
                    ' far junction, chosen by its type.
                    Select Case JctObj(OtherJct).JctType
                        Case JunctionCommon.JctTypeEnum.jctTank
                            With PipeObj(WorkingPipe)
                                DP6 = RJct(OtherJct, WorkingPipe, .OutputFlowPipe, 0.0#, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                                ConnPipe = JctObj(OtherJct).PipeConnectedAt(WorkingPipeIndex)
                                DP4PTDF = JctObj(OtherJct).JTank.HydroPressAtPipe(ConnPipe)
                            End With
                        Case JunctionCommon.JctTypeEnum.jctWeir
                            ' A weir has no entrance loss here, only its hydrostatic pressure at
                            ' the connection.
                            DP6 = 0.0#
                            ConnPipe = JctObj(OtherJct).PipeConnectedAt(WorkingPipeIndex)
                            DP4PTDF = JctObj(OtherJct).JWeir.HydroPressAtPipe(ConnPipe)
                        Case JunctionCommon.JctTypeEnum.jctNode, JunctionCommon.JctTypeEnum.jctReducer, JunctionCommon.JctTypeEnum.jctElbow, JunctionCommon.JctTypeEnum.jctConOrExp
                            With PipeObj(WorkingPipe)
                                DP6 = RJct(OtherJct, WorkingPipe, .OutputFlowPipe, 0.0#, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                                ' Fittings use the difference between the junction elevation and
                                ' the pipe elevation at the far end.
                                DP4PTDF = HToP(WorkingPipe, G, True, False) * (PipeDPSolution - Jct2DP)
                            End With
                        Case Else
                            Dim rvDP = 0.0
                            '12.0.1100.39 - obstruction must have dp = 0 since we already set the pressure
                            '|-> in pipe to be that @ open jct
                            If JctIsInternalReliefValveCvVariableOpen(OtherJct) Then
                                rvDP = 0
                            ElseIf ReliefValveType(OtherJct) > 0 Then
                                'Include effect of vacuum or PRV/PSV in pressure drop across junction
                                rvDP = GetReliefValveDP(OtherJct, 0, False)
                            End If
                            'BasicLopKluge
                            With PipeObj(WorkingPipe)
                                DP6 = RJct(OtherJct, WorkingPipe, .OutputFlowPipe, rvDP, -1, 0, False, False) * .OutputFlowPipe ^ 2.0#
                            End With

                            ' At pipe end 1 the hydrostatic term is used only for reversed pipe
                            ' flow, negated.
                            If Pe = 1 Then
                                DP7 = DP_JctHydro(OtherJct)
                                If PipeObj(WorkingPipe).OutputFlowPipe < 0.0# Then DP4PTDF = -DP7
                            End If
                    End Select
                    ' On intermediate pipes the far junction pressure is derived from the pipe
                    ' end; this value seeds the next pipe.
                    If Not FlowKnownCnv Then JctObj(OtherJct).OutputPressureStag = PipeObj(WorkingPipe).OutputPressureStag(Pe) - DP6 - DP4PTDF
                    If FlowKnownCnv And (Not CalcDPDeficit) Then
                        ' On a control-valve junction reached against leg direction, the pipe end
                        ' comes from the leg's start pressure less leg friction and added
                        ' pressure. All three inner branches apply this same expression.
                        If JctObj(OtherJct).JctType = JunctionCommon.JctTypeEnum.jctControl And SolverLegObj(T).FlowLeg < 0 Then             'BasicLopKluge
                            If JctObj(OtherJct).JControlValve.ValveType <= 2 Then
                                If JctObj(OtherJct).JControlValve.AlwaysControl Then
                                    PipeObj(WorkingPipe).OutputPressureStag(Pe) = JctObj(DirJct).OutputPressureStag - SolverLegObj(T).RLeg * SolverLegObj(T).FlowLeg ^ 2.0# - SolverLegObj(T).dPAddLeg()
                                Else
                                    PipeObj(WorkingPipe).OutputPressureStag(Pe) = JctObj(DirJct).OutputPressureStag - SolverLegObj(T).RLeg * SolverLegObj(T).FlowLeg ^ 2.0# - SolverLegObj(T).dPAddLeg() 'BasicLopKluge
                                End If
                            Else
                                PipeObj(WorkingPipe).OutputPressureStag(Pe) = JctObj(DirJct).OutputPressureStag - SolverLegObj(T).RLeg * SolverLegObj(T).FlowLeg ^ 2.0# - SolverLegObj(T).dPAddLeg()
                            End If
                        Else                         'Different than calculated pressure: set value
                            ' Otherwise the pipe end is rebuilt from the fixed junction pressure,
                            ' the inverse of the step that sets intermediate junctions.
                            PipeObj(WorkingPipe).OutputPressureStag(Pe) = JctObj(OtherJct).OutputPressureStag + DP6 + DP4PTDF
                        End If
                        If UpdatePipeResistance Then
                            'calculate the output resistance of the pipe based on the calculated output pressures
                            'NOTE: this should only cause a problem in the case of a PRV control pipe then leg is reversed flow, otherwise
                            '   we would expect the DP calculated to be the same as the pressure difference!
                            If SolverLegObj(T).FlowLeg <> 0.0# Then
                                ' Only the final pipe's resistance is back-solved, as the absolute
                                ' value of end-to-end pressure difference plus hydrostatic term,
                                ' over flow squared. Example: 50 - 40 + 0 over 2 squared gives
                                ' 2.5.
                                PipeObj(WorkingPipe).OutputRPipe = Math.Abs((PipeObj(WorkingPipe).OutputPressureStag(Ps) - PipeObj(WorkingPipe).OutputPressureStag(Pe) + HToP(WorkingPipe, G, True, False) * (Jct1DP - Jct2DP)) / PipeObj(WorkingPipe).OutputFlowPipe ^ 2.0#)
                            End If
                        End If
                    End If
                    ' Moves the walk to the next junction.
                    OurJct = OtherJct
                Next I
            End If
        Next T
        'must update the temperatures of downstream legs
        For i = I3 To NumLegs
            With SolverLegObj(i)
                ' A flow-known junction at a leg end with position 1 takes the outlet-end
                ' temperature of the leg's last pipe.
                If JctObj(.LastJctIndex).JctType = JunctionCommon.JctTypeEnum.jctFlowKnown AndAlso JctObj(.LastJctIndex).JFlowKnown.Position = 1 Then
                    JctObj(.LastJctIndex).OutputTemperatureStag = PipeObj(.LastPipeIndex(False)).OutputTemperatureStag(2)
                End If
            End With
        Next i
        If CalcDPDeficit And (TargetLeg > 0) Then
            ' Uses the final walk's last pipe and far junction: the shortfall between the computed
            ' pipe end pressure and the fixed junction pressure, clamped at 0.
            DPDeficit = PipeObj(WorkingPipe).OutputPressureStag(Pe) - JctObj(OurJct).OutputPressureStag
            If DPDeficit < 0 Then DPDeficit = 0
        End If
        ' Closed legs are updated only in all-legs mode, after every open leg has its pressures.
        If TargetLeg = 0 Then UpdateClosedLegPressures()
        If RestoreSolutionStatus Then
            ' Writes back the statuses saved at the start, undoing the zeroing done in the first
            ' phase.
            For I = 1 To MaxJctIndex
                JctObj(I).SolutionStatus = SaveJunctionSolutionStatus(I)
            Next I
        End If
    End Sub


End Module
