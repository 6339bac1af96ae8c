' Advances tank junctions through a transient run and supports the solver with setup and check
' routines. TransientUpdateTank moves each tank to the next time step. Storage tanks take a
' scheduled level or gas pressure. Finite and surge tanks add TankBalanceCalc's volume and level
' change, cap overflow, and recompute gas pressure. TankUpdate then refines the in-step level on
' each iteration with relaxation, and FiniteTanksConverged compares its LevelChangeNew and
' LevelChangeOld to judge convergence. The rest clears loop leg types, tests whether an
' out-of-service control valve regains control, prepares system data, refreshes loss factors,
' validates pump curves, converts pressure gradient to head and detects fixed-flow pumps.
Imports CodeBase.CommonNumbers

Partial Module SolveMod

    '** Definitions

    ' ========================================================================
    ' Update transient conditions
    ' -----------------
    ' -- Updates transient conditions
    '------------------------------------------------------------------------
    Private Sub TransientUpdateTank(ByRef TargetIndex As Integer, ByRef CurrentTime As Single, ByRef CurrentTimeStep As Integer, ByRef NextTime As Single, Optional ByRef OverallTankChange As Boolean = False, Optional ByRef OverallStateChange As Boolean = False, Optional ByRef SpecialConditionChange As Boolean = False, Optional ByRef StopTimeStep As Integer = 0)

        ' Moves each tank to the next time step. The Optional ByRef flags are only ever OR-ed to
        ' True or set True here and are never cleared, so a caller that wants per-call results
        ' must reset them first.
        Dim MaxJctIdx, MinJctIndex, CurrentJct, PipeIndex, CPIdx As Integer
        Dim ListIndex As Integer

        ' OldArea holds a liquid elevation, not an area. It is the pre-step elevation used for the
        ' overflow level change and for the VolumeChange test.
        Dim OldArea, LiquidVolChange, LevelChange As Single
        Dim OldVar As Single
        Dim TankChange, VolumeChange As Boolean

        ' A TargetIndex of 0 sweeps every junction from 1 to MaxJctIndex; any other value limits
        ' the loop to that single junction.
        If TargetIndex = 0 Then
            MinJctIndex = 1
            MaxJctIdx = MaxJctIndex
        Else
            MinJctIndex = TargetIndex
            MaxJctIdx = TargetIndex
        End If

        For CurrentJct = MinJctIndex To MaxJctIdx

            ' The per-junction flags are cleared on every pass and folded into the caller's
            ' overall flags at the bottom of the loop.
            TankChange = False
            VolumeChange = False

            If JctObj(CurrentJct).JctType = JctTypeEnum.jcttypeTank Then

                With JctObj(CurrentJct).JTank

                    Select Case .TankType

                        Case TankTypeEnum.tanktypeStorage

                            With JctObj(CurrentJct).JTank

                                Select Case .TransientModel

                                    ' Calculated-level storage tanks get no update here. VB Case
                                    ' blocks do not fall through, so the specified-level code
                                    ' below does not run for them.
                                    Case TankTransientModelEnum.tanktransientCalculateLevel
                                    Case TankTransientModelEnum.tanktransientSpecifiedLevel

                                        ' The level for NextTime comes from
                                        ' GetControlParameterValue, with the steady level passed
                                        ' in. Any difference from the previous level marks both a
                                        ' tank change and a volume change.
                                        OldVar = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                        .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = GetControlParameterValue(CurrentJct, NextTime, .LiquidElevationSteady, -1, -1, False, False, False, 1, 0)

                                        If OldVar <> .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) Then
                                            TankChange = True
                                            VolumeChange = True
                                        End If

                                    ' A scheduled gas pressure sets the stagnation output pressure
                                    ' and marks only a volume change, not a tank change.
                                    Case TankTransientModelEnum.tanktransientSpecifiedGasPressure

                                        OldVar = .SurfacePressureSolver
                                        .SurfacePressureSolver = GetControlParameterValue(CurrentJct, NextTime, .SurfacePressureSteady, -1, -1, False, False, False, 1, 0)
                                        JctObj(CurrentJct).OutputPressureStag = .SurfacePressureSolver

                                        If OldVar <> .SurfacePressureSolver Then VolumeChange = True

                                End Select

                                ' After a level or pressure change the depth data is rebuilt. Each
                                ' pipe with a negative signed index and no user special condition
                                ' is then closed when its depth is negative and opened otherwise.
                                ' Only closing raises SpecialConditionChange.
                                If TankChange Or VolumeChange Then
                                    .UpdatePipeDepthData(False)
                                    ' Change connected piped with Negative depth to or from unsigned mode
                                    For ListIndex = 1 To JctObj(CurrentJct).NumberOfPipes
                                        PipeIndex = JctObj(CurrentJct).PipeIndex(ListIndex)
                                        If PipeObj(PipeIndex).SpecialCondition = SpecialConditionsEnum.specialconditionNONE Then
                                            If JctObj(CurrentJct).PipeIndexSigned(ListIndex) < 0 Then
                                                If .PipeDepthFt(ListIndex, -1) < 0 Then
                                                    PipeObj(PipeIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionCLOSED
                                                    SpecialConditionChange = True
                                                Else
                                                    PipeObj(PipeIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionOPEN
                                                End If
                                            End If
                                        End If

                                    Next
                                End If

                            End With

                        Case TankTypeEnum.tanktypeFinite, TankTypeEnum.tanktypeSurge

                            ' At time zero a tank not yet marked as a reference pressure is marked
                            ' once, and the change is flagged so the caller sees a state change.
                            If CurrentTime = 0 And Not .IsReferencePressure Then
                                .IsReferencePressure = True
                                VolumeChange = True
                            End If

                            ' For Runge-Kutta (DifferenceMethod 1) the hydro level is reset to the
                            ' initial level and the depths rebuilt. TankBalanceCalc then starts
                            ' from start-of-step values rather than the last iteration's midpoint.
                            If TransientControl.DifferenceMethod = 1 Then    ' Runga Kutta 4
                                .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                .UpdatePipeDepthData(False)
                            End If

                            ' After this call LiquidVolChange and LevelChange are read as this
                            ' step's liquid volume change and level change.
                            TankBalanceCalc(CurrentJct, LiquidVolChange, LevelChange, SpecialConditionChange, True)

                            ' Saves the elevation before LevelChange is applied. It is used below
                            ' for the first-overflow level change and for the VolumeChange test.
                            OldArea = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)

                            If TransientControl.DifferenceMethod = 1 And CurrentTimeStep = 0 Then
                                ' Special case for Runga Kutta - first step does not change tank elevation
                            Else
                                If LevelChange <> 0 Then TankChange = True
                                .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) += LevelChange
                                ' A level that drops below the bottom is placed 0.0001 ft under
                                ' it. For example, bottom 10 and computed 9.5 give 9.9999, so the
                                ' liquid height at the end becomes -0.0001.
                                If .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) < .BottomTankElevationFt Then .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = .BottomTankElevationFt - 0.0001# ' Do not let the tank elevation fall below the bottom elevation
                            End If

                            ' Only finite tanks overflow; surge tanks have no rim cap in this
                            ' routine.
                            If (.TankType = TankTypeEnum.tanktypeFinite) And .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) > (.TankHeightFt + .BottomTankElevationFt) Then
                                ' overflow condition
                                If .LastLiquidOverflowed Then
                                    ' already overflowing, so use old-time volume
                                    LevelChange = 0.0#
                                    ' When the tank was already overflowing on the last step, no
                                    ' more volume or level is added and the level stays pinned at
                                    ' the rim.
                                    LiquidVolChange = 0.0#
                                Else
                                    ' Changing from rising tank to overflowing, volume is dependant upon
                                    ' volume data option
                                    If .UseTankVolumeData = UseTankVolumeDataEnum.DontUseTVTable Then
                                        ' On the first overflowing step the volume gain is limited
                                        ' to what fills the tank. For example, area 100 ft²,
                                        ' height 20 ft and last volume 1900 ft³ give 100 ft³.
                                        LiquidVolChange = .TankAreaFt2 * .TankHeightFt - .LastLiquidVolumeFt3
                                    Else
                                        ' With a volume table, the last Y value of the table is
                                        ' taken as the full-tank volume.
                                        LiquidVolChange = .TankVolumeData.YValueSolverUnits(.TankVolumeData.NumDataPoints, 1) - .LastLiquidVolumeFt3
                                    End If
                                    ' The level change is the rise from the pre-step elevation to
                                    ' the rim. For example, a rim at 30 ft and an old level of
                                    ' 29.2 ft give 0.8 ft.
                                    LevelChange = ((.TankHeightFt + .BottomTankElevationFt) - OldArea)
                                    .LastLiquidOverflowed = True
                                End If
                                .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = .TankHeightFt + .BottomTankElevationFt
                            Else
                                ' Clearing the flag whenever the level is at or below the rim
                                ' makes a later rise count as a fresh overflow onset.
                                .LastLiquidOverflowed = False
                            End If

                            ' With DifferenceMethod 0 the new and hydro levels equal the updated
                            ' level. Otherwise, only while CurrentTimeStep is below StopTimeStep,
                            ' the new level is projected one LevelChange ahead and the hydro level
                            ' is set half a change ahead. For example, a level of 12 and a change
                            ' of 0.4 give new 12.4 and hydro 12.2.
                            If TransientControl.DifferenceMethod = 0 Then
                                .LiquidElevationNewFt = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)

                            ElseIf CurrentTimeStep < StopTimeStep Then
                                .LiquidElevationNewFt = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + LevelChange
                                .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + LevelChange / 2.0!      ' New solution
                                .LiquidElevationOldFt = 1.0E+30!
                            End If

                            ' Liquid heights are always derived from elevations relative to the
                            ' tank bottom, so they go negative when the level sits below it.
                            .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - .BottomTankElevationFt
                            .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) - .BottomTankElevationFt

                            ' When DifferenceMethod is not 0 and the step has reached
                            ' StopTimeStep, LiquidElevationNewFt keeps its earlier value. This
                            ' test then compares against that stale value.
                            If OldArea <> .LiquidElevationNewFt Then VolumeChange = True

                            .LiquidElevationOldFt = .LiquidElevationNewFt
                            ' The 1.0E+30 value is shifted into LevelChangeOld by the next
                            ' TankUpdate call. FiniteTanksConverged then sees a huge difference
                            ' and reports not converged on that first check.
                            .LevelChangeNew = 1.0E+30!                              ' reinitialize

                            ' The accumulated liquid volume stays at the initial volume on the
                            ' first Runge-Kutta step. On every other step it grows by
                            ' LiquidVolChange and is floored at zero.
                            If TransientControl.DifferenceMethod = 1 And CurrentTimeStep = 0 Then
                                ' Do nothing.  Special case for 4th-order Runge Kutta.  
                                ' LastLiquidVolume should be kept at the initial volume during the first time step.
                            Else
                                .LastLiquidVolumeFt3 += LiquidVolChange
                            End If
                            If .LastLiquidVolumeFt3 < 0 Then .LastLiquidVolumeFt3 = 0.0#

                            ' recreate depth array
                            .UpdatePipeDepthData(False)

                            ' Change connected piped with Negative depth to or from unsigned mode
                            For CPIdx = 1 To JctObj(CurrentJct).NumberOfPipes
                                PipeIndex = JctObj(CurrentJct).PipeIndex(CPIdx)
                                If PipeObj(PipeIndex).SpecialCondition = SpecialConditionsEnum.specialconditionNONE Then
                                    If JctObj(CurrentJct).PipeIndexSigned(CPIdx) < 0 Then
                                        ' Unlike the storage branch, closing also requires the
                                        ' pipe's output flow to be zero or positive. A
                                        ' negative-depth pipe with negative flow is set open.
                                        If (.PipeDepthFt(CPIdx, -1) < 0) And (PipeObj(PipeIndex).OutputFlowPipe >= 0) Then
                                            PipeObj(PipeIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionCLOSED
                                            SpecialConditionChange = True
                                        Else
                                            PipeObj(PipeIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionOPEN
                                        End If
                                    End If
                                End If
                            Next CPIdx

                            ' New index here- recreated pressure data
                            If .TankType = TankTypeEnum.tanktypeFinite Then     ' Finite Tank
                                ' liquid
                                If .KnownParametersInitially <> KnownParametersEnum.Pressure Then
                                    ' A finite tank's surface pressure is rescheduled unless
                                    ' pressure was the initially known parameter. In either case
                                    ' it becomes the junction's stagnation output pressure.
                                    .SurfacePressureSolver = GetControlParameterValue(CurrentJct, NextTime, .SurfacePressureSteady, -1, -1, False, False, False, 1, 0)
                                End If
                                JctObj(CurrentJct).OutputPressureStag = .SurfacePressureSolver

                            ElseIf .TankType = TankTypeEnum.tanktypeSurge Then

                                Select Case .TransientModel
                                    Case TankTransientModelEnum.tanktransientSpecifiedMaxGasPressure
                                        ' copied from old wavecalc function (at Fathom 8.2.1742)
                                        OldVar = .PressureMaxSolver
                                        ' The maximum gas pressure is rescheduled from its own
                                        ' current value, and a change is flagged as a volume
                                        ' change.
                                        .PressureMaxSolver = GetControlParameterValue(CurrentJct, NextTime, .PressureMaxSolver, -1, -1, False, False, False, 1, 0)
                                        If OldVar <> .PressureMaxSolver Then VolumeChange = True
                                End Select

                                ' Gas compression is skipped on the first Runge-Kutta step,
                                ' matching the unchanged level and volume on that step.
                                If CurrentTimeStep > 0 Or TransientControl.DifferenceMethod = 0 Then

                                    ' Avoid division by zero if .LastGasVolumeFt3 - LiquidVolChange = 0
                                    If .LastGasVolumeFt3 - LiquidVolChange <= 0 Then LiquidVolChange = .LastGasVolumeFt3 - 0.0000000001# ' Protect against divide by zero or negative closed volume (gas pocket in high point)

                                    ' Polytropic compression gives p = p_prev × (V / (V − ΔV))^n.
                                    ' The guard above keeps V − ΔV positive by capping ΔV just
                                    ' below V. For example, gas 10 ft³, inflow 2 ft³ and n 1.2
                                    ' give a factor of about 1.307, so 50 becomes about 65.35.
                                    .SurfacePressureSolver = .SurfacePressureSolverPreviousTime * ((.LastGasVolumeFt3 / (.LastGasVolumeFt3 - LiquidVolChange)) ^ .PolytropicConstant)

                                    ' The limits apply only when the maximum is positive or the
                                    ' minimum is zero or more, so a non-positive maximum or a
                                    ' negative minimum disables its clamp.
                                    If .PressureMaxSolver > 0 Then If .SurfacePressureSolver > .PressureMaxSolver Then .SurfacePressureSolver = .PressureMaxSolver

                                    If .PressureMinSolver >= 0 Then If .SurfacePressureSolver < .PressureMinSolver Then .SurfacePressureSolver = .PressureMinSolver

                                    ' The gas pocket shrinks by the liquid that entered, so the
                                    ' next step's compression starts from this volume.
                                    .LastGasVolumeFt3 = .LastGasVolumeFt3 - LiquidVolChange
                                    JctObj(CurrentJct).OutputPressureStag = .SurfacePressureSolver

                                End If
                            End If

                            ' Storing this pressure as the previous-time value makes the next
                            ' step's polytropic update start from it, and any change marks a state
                            ' change.
                            If .SurfacePressureSolverPreviousTime <> .SurfacePressureSolver Then
                                VolumeChange = True
                            End If
                            .SurfacePressureSolverPreviousTime = .SurfacePressureSolver


                    End Select

                End With      ' JctObj(CurrentJct).JTank

            End If     ' (JctObj(CurrentJct).JctType = JctTypeTank)

            ' The OR makes the overall flags true if any tank in the sweep changed.
            OverallTankChange = OverallTankChange Or TankChange
            OverallStateChange = OverallStateChange Or VolumeChange

        Next CurrentJct

    End Sub

    Private Sub ClearSumDependentLegTypes()

        ' After the leg objects are set, this function removes the loop leg types
        '  in preparation for recalculation
        Dim I As Integer
        For I = 1 To NumSolverLegObjs
            With SolverLegObj(I)
                Select Case .LegType
                    ' These four loop-related leg types revert to variable; every other leg type
                    ' is left as it is.
                    Case SolverLegObject.legtypeEnum.legtypeSIMPLELOOP, SolverLegObject.legtypeEnum.legtypeComplexloopdependent, SolverLegObject.legtypeEnum.legtypeCOMPLEXLOOPTWOLOOPMASTER, SolverLegObject.legtypeEnum.legsubtypeLOOPTHROUGHTANK
                        .LegType = SolverLegObject.legtypeEnum.legtypeVariable
                End Select
            End With
        Next I
    End Sub

    ''' <summary>
    ''' Returns True only when an out-of-service control valve should resume control at CurrentTime.
    ''' Steady runs, the transient start time, non-control-valve junctions, rupture disks and valves
    ''' already open all return False early.
    ''' </summary>
    Private Function ControlValveXTSRegainControl(ByRef JctIndex As Integer, ByRef CurrentTime As Single) As Boolean
        '------------------------------------------------------------------------
        ' --- Controls special condition when a control valve is out of service
        ' Does not apply to rupture or order-critical valves
        '------------------------------------------------------------------------

        Dim PumpPipeIdx, PipeIndex As Integer
        Dim OpenFlow, PressInSet, PressOutSet, SysVelHd, SpecificPress As Single
        Dim tr As Boolean

        ControlValveXTSRegainControl = False        ' Base case, then test to decide if valve should regain control

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Function
        If CurrentTime = TransientControl.StartTimeSeconds Then Exit Function
        If JctObj(JctIndex).JctType <> JctTypeEnum.jcttypeCONTROLVALVE Then Exit Function

        With JctObj(JctIndex).JControlValve
            If .ValveType = ControlValve.ValveTypeEnum.valvetypeRUPTUREDISK Then Exit Function
            If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusOpen Then Exit Function

            Select Case .ValveType
                Case ControlValve.ValveTypeEnum.valvetypeFCV
                    If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionOPEN And (JctObj(JctIndex).SpecialCondition = SpecialConditionsEnum.specialconditionNONE Or .TransientExists) Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionCLOSED Then
                            OpenFlow = 0.0#
                        Else
                            ' The flow through the valve is read from its first connected pipe.
                            ' When it exceeds the scheduled setpoint the valve regains control and
                            ' its junction flow is set to the setpoint. For example, a flow of 120
                            ' against 100 sets FlowJct to 100.
                            PumpPipeIdx = JctObj(JctIndex).PipeIndex(1)

                            OpenFlow = PipeObj(PumpPipeIdx).OutputFlowPipe
                        End If
                        SpecificPress = GetControlParameterValue(JctIndex, CurrentTime, .FlowControlSteady, .ControlType, -1, False, False, False, 1, 0)
                        If OpenFlow > SpecificPress Then
                            ControlValveXTSRegainControl = True
                            JctObj(JctIndex).FlowJct = SpecificPress
                        End If
                    End If
                Case ControlValve.ValveTypeEnum.valvetypePRV, ControlValve.ValveTypeEnum.valvetypePSV

                    ' PRV and PSV valves are tested only in the open or closed solver state, and
                    ' only when they have no user special condition or a transient exists.
                    If (JctObj(JctIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionOPEN _
                    Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionsEnum.specialconditionCLOSED) _
                    And (JctObj(JctIndex).SpecialCondition = SpecialConditionsEnum.specialconditionNONE Or .TransientExists) Then

                        PumpPipeIdx = JctObj(JctIndex).PipeIndex(1)
                        ' The inlet pressure is index 2 of the first pipe and the outlet pressure
                        ' is index 1 of the second pipe; the setpoint is compared against both.
                        PressInSet = PipeObj(PumpPipeIdx).OutputPressureStag(2)
                        ' New code (v.11.6) to account for transients after PRV has been holding
                        PipeIndex = JctObj(JctIndex).PipeIndex(2)
                        PressOutSet = PipeObj(PipeIndex).OutputPressureStag(1)
                        SpecificPress = GetControlParameterValue(JctIndex, CurrentTime, .PressureControlSteady, -1, .ControlType, False, False, False, 1, 0)
                        ' With the MinorStag option the setpoint is raised by the dynamic pressure
                        ' of the second pipe's flow. This makes it comparable with stagnation
                        ' pressures.
                        If .Stagnation = JctV.StagOption.MinorStag Then
                            SysVelHd = DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                        Else
                            SysVelHd = 0.0#
                        End If
                        SpecificPress = SpecificPress + SysVelHd

                        ' With forward flow, a PRV regains control once the outlet pressure
                        ' reaches the setpoint, and a PSV once the inlet pressure falls to it. For
                        ' example, a PRV with setpoint 80 and outlet 82 regains control.
                        If PipeObj(PipeIndex).OutputFlowPipe > 0 Then
                            If .ValveType = ControlValve.ValveTypeEnum.valvetypePRV And PressOutSet >= SpecificPress Then
                                ControlValveXTSRegainControl = True
                            ElseIf .ValveType = ControlValve.ValveTypeEnum.valvetypePSV And PressInSet <= SpecificPress Then
                                ControlValveXTSRegainControl = True
                            End If
                        Else
                            ' Without forward flow, control returns only when the setpoint lies
                            ' strictly between the outlet and inlet pressures. For example, inlet
                            ' 100, outlet 60 and setpoint 80 give True.
                            tr = ((PressInSet > SpecificPress) And (PressOutSet < SpecificPress))
                            If tr Then ControlValveXTSRegainControl = True
                        End If
                        If ControlValveXTSRegainControl Then
                            ' The following code prevents a flow shock. 
                            ' This can be done because PressureControlSolver is used normally in the PRV code
                            ' and PrSet is only set while the valve is either open or control active (not closed/OOS).
                            .PressureControlSolver = SpecificPress - SysVelHd
                            .PrSet = SpecificPress - SysVelHd
                            ' The junction output pressure gets the setpoint with the velocity
                            ' head from the MinorStag step removed again.
                            JctObj(JctIndex).OutputPressureStag = .PrSet
                        End If
                    End If
            End Select
        End With

    End Function

    ''' <summary>
    ''' Reports whether every finite or surge tank's level change settled between the last two
    ''' TankUpdate iterations. It uses both relative and absolute tolerances from TransientControl.
    ''' </summary>
    Private Function FiniteTanksConverged() As Boolean
        '----------------------------------------------------------------
        Dim JctIndex As Integer
        Dim RelativeValue As Single
        Dim DiffValue As Single

        ' Returns True if all the finite tank change is less than AbsoluteToleranceFt and 
        ' RelativeTolerance; otherwise it returns false
        '----------------------------------------------------------------

        If TransientControl.DifferenceMethod = 0 Or NumFiniteTanks = 0 Then
            ' With DifferenceMethod 0 or no finite tanks there are no level iterations, so the
            ' answer is True at once.
            FiniteTanksConverged = True
            Exit Function
        End If

        FiniteTanksConverged = True

        ' Walks the JctTank list by the tank component count rather than scanning every junction.
        For JctIndex = 1 To ComponentData.NumberOfComponentTypes(JctTypeEnum.jcttypeTank)

            With JctTank(JctIndex).JTank

                If .TankType >= TankTypeEnum.tanktypeFinite Then    'Storage or surge has a tank type of 0

                    If .LevelChangeNew <> 0 Then
                        ' Any error recorded in Err during the relative-change division is treated
                        ' as not converged.
                        Err.Clear()
                        RelativeValue = Math.Abs((.LevelChangeNew - .LevelChangeOld) / .LevelChangeNew)
                        If Err.Number > 0 Then
                            Err.Clear()
                            FiniteTanksConverged = False
                            Exit Function
                        End If
                    Else
                        ' When LevelChangeNew is zero the relative test is forced to fail, so only
                        ' the absolute difference decides.
                        RelativeValue = 10.0# * TransientControl.RelativeTolerance
                    End If
                    DiffValue = Math.Abs(.LevelChangeNew - .LevelChangeOld)
                    ' Fails only when both tolerances are exceeded. For example, new 0.01 and old
                    ' 0.0102 with tolerances 0.001 and 0.0001 give a relative value of 0.02 and a
                    ' difference of 0.0002, so the check fails.
                    If (RelativeValue > TransientControl.RelativeTolerance) And (DiffValue > TransientControl.AbsoluteToleranceFt) Then
                        FiniteTanksConverged = False
                        Exit Function
                    End If

                End If

            End With
        Next JctIndex
    End Function

    ''' <summary>
    ''' Recomputes the in-step level and gas pressure of finite and surge tanks on each solver
    ''' iteration. A LocalJctIndex of 0 sweeps all junctions.
    ''' </summary>
    Private Sub TankUpdate(Optional LocalJctIndex As Integer = 0)
        '------------------------------------------------------------------------
        ' --- Updates new global free flow tank piped arrays, tank surge pressures
        '------------------------------------------------------------------------

        Dim MinJctIndex, MaxJctIdx, JctIndex As Integer
        Dim LevelChange As Single
        Dim MassFractOverflow, OverflowElevation As Single
        Dim LastOverflowVolChange As Single
        Dim TankChange, GetHydro As Boolean

        ' Only iterative transient methods use this refinement, so DifferenceMethod 0 and steady
        ' runs leave tanks untouched.
        If TransientControl.DifferenceMethod = 0 Or FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeSteady Then Exit Sub

        TankChange = False
        GetHydro = False        ' Flag to dtermine if hydralic head need upadting at end of routine

        If LocalJctIndex > 0 Then
            MinJctIndex = LocalJctIndex
            MaxJctIdx = LocalJctIndex
        Else
            MinJctIndex = 1
            MaxJctIdx = MaxJctIndex
        End If

        For JctIndex = MinJctIndex To MaxJctIdx

            With JctObj(JctIndex)

                Select Case .JctType

                    Case JctTypeEnum.jcttypeTank

                        With .JTank

                            Select Case .TankType

                                Case TankTypeEnum.tanktypeFinite, TankTypeEnum.tanktypeSurge

                                    TankBalanceCalc(JctIndex, LastOverflowVolChange, LevelChange, TankChange, False)

                                    If LevelChange <> 0 Then GetHydro = True

                                    ' Relaxation blends the previous iteration with the fresh
                                    ' estimate. The hydro level is then the midpoint with the
                                    ' start-of-step level. For example, old 12.0, raw 12.5 and
                                    ' relaxation 0.5 give 12.25, and a start level of 12.0 gives
                                    ' hydro 12.125.
                                    .LiquidElevationOldFt = .LiquidElevationNewFt
                                    .LiquidElevationNewFt = .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + LevelChange
                                    .LiquidElevationNewFt = .LiquidElevationOldFt + TransientControl.Relaxation * (.LiquidElevationNewFt - .LiquidElevationOldFt)
                                    .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = (.LiquidElevationNewFt + .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)) / 2.0#

                                    ' overflow condition
                                    If .TankType = TankTypeEnum.tanktypeFinite And .LiquidElevationNewFt > (.TankHeightFt + .BottomTankElevationFt) Then
                                        ' A tank that was already overflowing is pinned at the rim
                                        ' with no level or volume change.
                                        If .LastLiquidOverflowed Then
                                            ' already overflowing, so use old-time volume
                                            .LiquidElevationNewFt = .TankHeightFt + .BottomTankElevationFt
                                            LevelChange = 0.0#
                                            LastOverflowVolChange = 0.0#
                                        Else
                                            ' Changing from rising tank to overflowing
                                            ' need to interpolate between old and new elevations
                                            MassFractOverflow = 1.0# - Interpolate_Y(.TankHeightFt + .BottomTankElevationFt, .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), .LiquidElevationNewFt, 0.0#, 1.0#)
                                            ' MassFractOverflow is clamped to the range 0 to 1
                                            ' before it is used as a weight.
                                            If MassFractOverflow < 0.0# Then MassFractOverflow = 0.0# Else If MassFractOverflow > 1.0# Then MassFractOverflow = 1.0#
                                            .LiquidElevationNewFt = .TankHeightFt + .BottomTankElevationFt
                                            OverflowElevation = .TankHeightFt + .BottomTankElevationFt - .LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                            ' The hydro level weights the half-way rise to the rim
                                            ' against the rim itself. For example, start 29, rim
                                            ' 30 and fraction 0.5 give 0.5 × 29.5 + 0.5 × 30 =
                                            ' 29.75.
                                            .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) = (1.0# - MassFractOverflow) * (.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + OverflowElevation / 2.0#) + MassFractOverflow * (.TankHeightFt + .BottomTankElevationFt)
                                            ' Only the part of the volume change before the rim is
                                            ' reached counts when the level moved, and the level
                                            ' change becomes the rise from the start level to the
                                            ' rim.
                                            If LevelChange <> 0.0# Then LastOverflowVolChange = LastOverflowVolChange * (1.0# - MassFractOverflow)
                                            LevelChange = OverflowElevation
                                        End If
                                    End If      ' over flow condition

                                    ' Shifting New into Old before storing the new change gives
                                    ' FiniteTanksConverged its two successive values.
                                    .LevelChangeOld = .LevelChangeNew
                                    .LevelChangeNew = LevelChange

                                    .LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = .LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) - .BottomTankElevationFt

                                    ' The depth data is rebuilt from the hydro level just set, so
                                    ' connected pipes see the refined level.
                                    .UpdatePipeDepthData(False)

                                    If .TankType = TankTypeEnum.tanktypeSurge Then
                                        ' LastGasVolumeFt3 is not reduced here, so each iteration
                                        ' compresses from the same start-of-step gas volume; the
                                        ' divide-by-zero guard mirrors the one in
                                        ' TransientUpdateTank.
                                        If .LastGasVolumeFt3 - LastOverflowVolChange <= 0 Then LastOverflowVolChange = .LastGasVolumeFt3 - 0.0000000001# ' Protect against divide by zero or negative closed volume (gas pocked in high point)
                                        .SurfacePressureSolver = .SurfacePressureSolverPreviousTime * ((.LastGasVolumeFt3 / (.LastGasVolumeFt3 - LastOverflowVolChange)) ^ .PolytropicConstant)

                                        If .PressureMaxSolver > 0 Then If .SurfacePressureSolver > .PressureMaxSolver Then .SurfacePressureSolver = .PressureMaxSolver

                                        If .PressureMinSolver >= 0 Then If .SurfacePressureSolver < .PressureMinSolver Then .SurfacePressureSolver = .PressureMinSolver

                                        JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                                    End If
                            End Select

                        End With

                End Select

            End With
        Next JctIndex

        ' Leg hydrostatic pressures are recomputed once after the sweep, and only if some tank's
        ' level changed.
        If GetHydro Then CalcLegHydroPress()

    End Sub

    Private Sub SetupSystemData(Optional SetATKFFlag As Boolean = True)

        '------------------------------------------------------------------------------------------
        ' Sets up the system data for the solver: gravity, the ambient pressure table
        ' and the fluid property arrays, and the ATKF calculation method.
        '------------------------------------------------------------------------------------------

        ' The first project fluid at the system conditions gives the model's default density, viscosity and vapor pressure.
        If SystemData.NumberOfProjectFluids > 0 Then
            ' The unit strings are set beside the values so later conversions read the density and
            ' viscosity in the units written here.
            SystemData.Density = CSng(SystemData.ProjectFluid(1).DensityPureFluid) : SystemData.DensityUnits = "kg/m3"
            SystemData.Viscosity = CSng(SystemData.ProjectFluid(1).ViscosityPureFluid) : SystemData.ViscosityUnits = "Pa-sec"
            SystemData.VaporPressure = CSng(SystemData.ProjectFluid(1).GetVaporPressureValue(Units_Mod.ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, SystemData.ProjectFluid(1).TemperatureUnits))) : SystemData.VaporPressureUnits = SystemData.ProjectFluid(1).VaporPressureUnits
        End If

        ' The netpressure demo type overrides density and gravity, replacing the fluid values
        ' taken above.
        If DemoType = DemoTypeEnum.netpressure Then
            SystemData.Density = 10.0!
            SystemData.DensityUnits = "lbm/ft3"
            SystemData.Gravity = 1.0!
        End If

        ' G is in ft/s² and scales with the gravity multiplier, so a multiplier of 1 gives
        ' 32.17404.
        G = CSng(32.17404 * SystemData.Gravity)
        ' Set up ambient Pressure table values, if necessary
        If SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.UseTable Then SystemData.AmbientPressureTable.SetupArraysInSolverUnits(-1, -1, -1, False)

        Select Case SystemData.VariableProperties
            ' Only property modes 0 and 2 with centipoise viscosity units set up the first fluid's
            ' scale data arrays.
            Case 0, 2
                If SystemData.ViscosityData.wa = ViscosityData.ViscosityUnitsENUM.centipoise Then  ' Convert Viscosity
                    SystemData.ProjectFluid(1).NSLScaleData.SetupArraysInSolverUnits(-1, -1, -1, False)
                End If
        End Select

        ' Set ATKF calculation method to improved if undefined (legacy model files)
        ATKFMethodUndefined = False
        ' ATKFMethodUndefined is cleared on every call and set only when an undefined method is
        ' replaced and SetATKFFlag allows it.
        If (SystemData.ATKFMethod = ATKFMethodEnum.atkfUndefined) And SetATKFFlag Then
            ATKFMethodUndefined = True
            SystemData.ATKFMethod = ATKFMethodEnum.atkfImproved
        End If

    End Sub

    Private Sub UpdateSolverLossFactors()
        Dim PipeIndex As Integer
        Dim pfk As Single

        ' Spray junctions are updated before junction loss data is set. AddLossK is then called
        ' for each pipe from 1 to MaxPipeIndex.
        UpdateSprayJcts()
        SetJctLossData(0, False, False)

        For PipeIndex = 1 To MaxPipeIndex
            pfk = PipeObj(PipeIndex).AddLossK(False)
        Next PipeIndex
    End Sub

    ''' <summary>
    ''' Returns False if any pump fails PumpCurveOK, skipping pumps of category 4. It lists each
    ''' failure in a warning, and in interactive mode a Yes answer to the follow-up question turns
    ''' the result back to True.
    ''' </summary>
    Private Function ChkPumpCurves() As Boolean

        Dim PumpIdx As Integer
        Dim Msg As String = ""
        Dim Answer As DialogResult

        ChkPumpCurves = True
        For PumpIdx = 1 To MaxJctIndex
            If JctObj(PumpIdx).JctType = JctTypeEnum.jcttypePUMP Then
                If JctObj(PumpIdx).JPump.PumpCategory = 4 Then Continue For
                If Not PumpCurveOK(PumpIdx, Nothing, 0, False) Then
                    ChkPumpCurves = False
                    With JctObj(PumpIdx).JPump
                        Msg = Msg & "Junction " & JctObj(PumpIdx).NumberAndName(False, 1, False)
                        If JctObj(PumpIdx).JPump.NumConfigs > 1 Then
                            ' Pumps with more than one configuration also list the current
                            ' configuration's RPM and impeller diameter, so the failing curve can
                            ' be identified.
                            Msg = Msg & " - Configuration: RPM= " & ToSTR(.PumpConfig(.CurrentConfig).RPM) & ", Impeller= " & ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                        End If
                        Msg = Msg & vbCrLf
                        If Not BatchMode Then ChkPumpCurves = False
                    End With
                End If
            End If
        Next PumpIdx
        ' In batch mode only the warning is shown and the result stays False; the continue
        ' question is asked only outside batch mode.
        If Not String.IsNullOrEmpty(Msg) Then
            Msg = Msg & vbCrLf
            Msg = Msg & "The above pump(s) appears to have an invalid curve fit. The curve fit constants do not close off the first quadrant."
            Msg = Msg & " Please consult the User Guide or Help System for more information."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, FORMSolutionProgress, HelpSource.HelpEnum.Poor_Pump_Curve_Fits, MessageBoxDefaultButton.Button1, Nothing)
            If Not BatchMode Then
                Msg = "Do you still want to run this model?"
                Answer = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, FORMSolutionProgress, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing)
                If Answer = Windows.Forms.DialogResult.Yes Then ChkPumpCurves = True

            End If
        End If

    End Function

    Friend Function PToH(ByRef PipeIndex As Integer, GPipe As Single) As Single
        ' === returns the piped head (ft) given piped pressure gradient (psi/ft)

        If GPipe <> 0 Then
            ' The head factor is the reciprocal of HToP's pressure factor for this pipe.
            Return 1.0! / HToP(PipeIndex, GPipe, True, False)
        End If
        ' A zero gradient argument is replaced by 32.17404, the value used for G at unit gravity,
        ' so HToP never gets zero.
        Return 1.0! / HToP(PipeIndex, 32.17404!, True, False)
    End Function

    Private Function FixedFlowPumpsExist() As Boolean
        Dim PumpIdx As Integer

        FixedFlowPumpsExist = False
        For PumpIdx = 1 To ComponentData.NumberOfComponentTypes(JctTypeEnum.jcttypePUMP)
            With JctPump(PumpIdx).JPump
                ' Returns True at the first pump flagged as fixed-flow in the JctPump list, and
                ' False when there is none or the list is empty.
                If Not .IsFixedFlowPump Then Continue For
                FixedFlowPumpsExist = True
                Exit Function
            End With
        Next PumpIdx
    End Function

End Module
