' Refreshes the solver inputs of junctions whose design-variable data are marked dirty, then
' brings the solver legs back in line with them. For each junction in range, a block chosen by
' junction type recomputes what the solver reads for that type: a loss constant in JctConstant, a
' known flow in FlowJct, a set pressure in OutputPressureStag, tank liquid heights and pipe
' depths, or a spray or vent resistance. The same block opens or closes the junction through
' SpecialConditionSolver. Flags gathered across the loop then choose between a full rebuild of
' model status and legs, used when any special condition changed, and a lighter refresh of
' hydrostatic pressures, known flows and leg status. Spray and relief junctions are refreshed by
' UpdateSprayJcts at the end, and spray junctions that switched state have their RSpray scaled or
' their pressure set.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod
    ''' <summary>
    ''' LocalJctIndex above zero limits the work to that one junction, and zero covers every
    ''' junction. SpecialJctChange set to True makes each processed junction take its user or
    ''' time-step special condition, and it forces the full leg rebuild. FromUnArchive set to True
    ''' skips both leg update paths but not the spray updates at the end. Both flags are ByRef, but
    ''' this routine only reads them.
    ''' </summary>
    Friend Sub UpdateSolverDataAffectedByDesignVariables(Optional ByVal LocalJctIndex As Integer = 0, Optional ByRef SpecialJctChange As Boolean = False, Optional ByRef FromUnArchive As Boolean = False)
        'This routine fixes data that may have changed due to the HGL calculation and may be needed for the solver.
        Dim CdASpray, LegConstant As Single
        Dim LegNum, PipeIndex, FirstJct, LastJct, JctNo As Integer
        Dim KfirePSI, Cv As Single
        ' ResetSpecialChange records any special-condition change and selects the full rebuild.
        ' TankFound and FixedVar ask for leg hydrostatic pressures to be recomputed.
        ' MapKnownFlowsTransient asks for the known flows of set legs to be read again.
        Dim ResetSpecialChange, TankFound, MapKnownFlowsTransient As Boolean
        Dim LegIndex As Integer
        ' PresCtrlJctChanged requests ResetControlledDischargePressureJcts in the light path.
        ' SprayMayHaveReturnFlow enables the final loop over spray junctions.
        Dim PresCtrlJctChanged, SprayMayHaveReturnFlow As Boolean
        ' Indexed by junction number from 0 to MaxJctIndex. A spray junction is set True when its
        ' RSpray was reset during an open/closed transition, and only those junctions are
        ' revisited in the final loop.
        Dim JctHasFixedVar(MaxJctIndex) As Boolean
        ResetSpecialChange = False
        TankFound = False
        MapKnownFlowsTransient = False
        PresCtrlJctChanged = False
        SprayMayHaveReturnFlow = False
        Dim FromTankPipeEnd As Integer
        Dim FlowAreaRatio As Single
        Dim FixedVar As Boolean = False
        Dim ConfigResult, FirstSpecialCondition As Integer
        Dim NegCand As Boolean = False
        Dim BoundaryJctDepTank, IsFixed As Boolean
        ' Raised by any dirty spray or relief junction, so that UpdateSprayJcts runs once after
        ' the loop whatever FromUnArchive says.
        Dim SprayMustBeRedone As Boolean = False

        ' Passed to every NearRealNumbers comparison below. A change in a known flow or a
        ' discharge pressure counts only when NearRealNumbers reports the old and new values as
        ' not near at this tolerance.
        Const tolerance As Double = 0.99999

        ' Example: LocalJctIndex = 7 processes only junction 7, while the default 0 walks
        ' junctions 1 to MaxJctIndex.
        If LocalJctIndex > 0 Then
            FirstJct = LocalJctIndex
            LastJct = LocalJctIndex
        Else
            FirstJct = 1
            LastJct = MaxJctIndex
        End If
        For JctNo = FirstJct To LastJct
            With JctObj(JctNo)
                ' Tested before the dirty check, so an elevation change on a junction that is not
                ' dirty still makes the light path recompute leg hydrostatic pressures.
                If .GSCDesignVariableElevation = True Then
                    FixedVar = True
                End If
                ' Only dirty junctions get their solver data recomputed. Every junction in range
                ' still has its flags cleared further down and, when requested, its special
                ' condition copied.
                If JctObj(JctNo).GSCDesignVariableDirty = True Then
                    ' Skipped when no positive loss area is set, which leaves the base area
                    ' untouched.
                    If .PipeAreaForLossSqFt > 0 Then
                        If .SpecificJunctionType.BaseAreaType <= BaseAreaTypeEnum.baseareaDownstream Then
                            'base area should not be area specified by user; original or current area should be used to calc jct k 
                            .UpdatePipeAreaForLoss(diaChangeEnum.diaSolverReduced)
                        End If
                    End If
                    ' Each case writes only the solver input its type uses and raises the flags
                    ' that pick the update path after the loop. Types with an empty case keep
                    ' their data as they are.
                    Select Case JctObj(JctNo).JctType
                        Case JunctionTypeEnum.jctBndry
                            Dim ParentBranch As Branch = .JBranch
                            ' Keeps the previous boundary flow so the change can be measured after
                            ' the branch's solver value is copied in.
                            LegConstant = JctObj(JctNo).FlowJct
                            ' A boundary whose solver special condition is nonzero keeps its old
                            ' flow, so no change is detected for it.
                            If JctObj(JctNo).SpecialConditionSolver = 0 Then
                                JctObj(JctNo).FlowJct = ParentBranch.BoundaryFlowSolver
                            End If
                            BoundaryJctDepTank = False
                            ' When the flow changed, a variable leg at the junction means the flow
                            ' is solved rather than imposed. So only a boundary without such a leg
                            ' asks for known flows to be remapped. Example: old 2.0, new 2.5, all
                            ' legs set, so MapKnownFlowsTransient becomes True.
                            If NearRealNumbers(LegConstant, JctObj(JctNo).FlowJct, tolerance) = False Then
                                For LegNum = 1 To JctObj(JctNo).NumLegsAtJct
                                    If SolverLegObj(JctObj(JctNo).LegsAtJct(LegNum)).LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                                        BoundaryJctDepTank = True
                                        Exit For
                                    End If
                                Next
                                If BoundaryJctDepTank = False Then
                                    MapKnownFlowsTransient = True
                                End If
                            End If

                            ParentBranch = Nothing

                        Case JunctionTypeEnum.jctTank
                            Dim TankObj As Tank

                            TankObj = .JTank
                            ' A dirty tank alone is enough for the light path to recompute leg
                            ' hydrostatic pressures.
                            TankFound = True
                            ' Liquid heights are measured from the tank bottom, for both the
                            ' initial and hydrostatic levels. Example: elevation 110 ft and bottom
                            ' 100 ft give a height of 10 ft.
                            TankObj.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) = TankObj.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) - TankObj.BottomTankElevationFt
                            TankObj.LiquidHeightFt(LiqLevelEnum.LiqLevelHydro) = TankObj.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro) - TankObj.BottomTankElevationFt
                            IsFixed = False
                            ' When the tank does not follow pipe elevations and a design-variable
                            ' type is in use at the junction, its elevation counts as fixed. Pipe
                            ' depth data are then rebuilt with True, and each connected pipe's end
                            ' elevations are moved to its junctions.
                            If TankObj.UsePipeElevation = False Then 'see if tank elevation has changed
                                If JctObj(JctNo).IsGSCVariableTypeUsed() = True Then
                                    IsFixed = True
                                    FixedVar = True
                                End If
                            End If

                            If IsFixed = True Then
                                TankObj.UpdatePipeDepthData(True)
                            Else
                                TankObj.UpdatePipeDepthData(False)
                            End If

                            For LegNum = 1 To JctObj(JctNo).NumberOfPipes
                                PipeIndex = JctObj(JctNo).PipeIndex(LegNum)
                                If IsFixed = True Then
                                    PipeObj(PipeIndex).SetEndElevationsToJcts()
                                End If
                                ' A pipe the solver marked empty (1) while the user did not
                                ' (SpecialCondition 0) is reopened in two cases. Either liquid
                                ' covers its connection (positive depth), or its stagnation
                                ' pressure at the tank end exceeds the tank's surface pressure.
                                If PipeObj(PipeIndex).SpecialConditionSolver = 1 And PipeObj(PipeIndex).SpecialCondition = 0 Then
                                    FromTankPipeEnd = FindPipeEndpoint(PipeIndex, JctNo)
                                    If TankObj.PipeDepthFt(LegNum) > 0 Then
                                        PipeObj(PipeIndex).SpecialConditionSolver = 0
                                        ResetSpecialChange = True
                                    ElseIf PipeObj(PipeIndex).OutputPressureStag(FromTankPipeEnd) > TankObj.SurfacePressureSolver Then
                                        PipeObj(PipeIndex).SpecialConditionSolver = 0
                                        ResetSpecialChange = True
                                    End If
                                ElseIf (JctObj(JctNo).PipeIndexSigned(LegNum) > 0 And PipeObj(PipeIndex).OutputFlowPipe > 0) Or (JctObj(JctNo).PipeIndexSigned(LegNum) < 0 And PipeObj(PipeIndex).OutputFlowPipe < 0) Then
                                    'check if flow is into tank; don't care if design value changes
                                    'inflow into tank
                                ElseIf TankObj.PipeDepthFt(LegNum) >= 0 Then
                                    'positive depth in pipe indicates it is solvable
                                Else
                                    ' Reached only for a pipe flowing out of the tank with a
                                    ' negative depth. Such a pipe is marked empty, and the flag is
                                    ' raised only when its condition actually changes.
                                    If PipeObj(PipeIndex).SpecialConditionSolver <> 1 Then    'set to empty
                                        PipeObj(PipeIndex).SpecialConditionSolver = 1
                                        ResetSpecialChange = True
                                    End If
                                End If
                            Next
                            ' Example: a vertical cylinder 8 ft tall with an initial height of 10
                            ' ft is capped at 8 ft, and its initial elevation becomes bottom plus
                            ' 8. This cap runs after the pipe loop, so the empty-pipe tests above
                            ' used the uncapped depths.
                            If TankObj.TankType = TankTypeEnum.VerticalCylinder And TankObj.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) > TankObj.TankHeightFt Then
                                'initial liquidheight was being set higher than tank height before determining model run time, causing tank pressure to be too high
                                'because liquidsolver > tankheightft
                                'reset solver value if previous condition is met, only for vert cylinder tank
                                TankObj.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) = TankObj.TankHeightFt
                                TankObj.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) = TankObj.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial) + TankObj.BottomTankElevationFt
                                'recalc depths using liqlevelinitial data
                                TankObj.UpdatePipeDepthData(False)
                            End If

                            ' The tank junction's stagnation pressure is the solver surface
                            ' pressure. With heat transfer modeled, its stagnation temperature is
                            ' the tank temperature after TemperatureLimit.
                            JctObj(JctNo).OutputPressureStag = TankObj.SurfacePressureSolver
                            If IsHeatTransferModeled() = True Then
                                JctObj(JctNo).OutputTemperatureStag = TankObj.TemperatureSolver
                                JctObj(JctNo).OutputTemperatureStag = TemperatureLimit(JctObj(JctNo).OutputTemperatureStag)
                            End If
                            TankObj = Nothing
                        Case JunctionTypeEnum.jctFlowKnown
                            Dim FlowKnownObj As AssignedFlow
                            FlowKnownObj = .JFlowKnown
                            'if specified pressure previously, will be specified flow after being subjunction
                            Select Case FlowKnownObj.Position
                                Case AssignedFlow.JunctionPositionEnum.positionInlet 'Inlet or source
                                    If NearRealNumbers(JctObj(JctNo).FlowJct, FlowKnownObj.FlowSolver, tolerance) = False Then
                                        JctObj(JctNo).FlowJct = FlowKnownObj.FlowSolver
                                        MapKnownFlowsTransient = True
                                    End If
                                Case AssignedFlow.JunctionPositionEnum.positionOutlet ' Outlet or sink (remember to take absolute value)
                                    If NearRealNumbers(JctObj(JctNo).FlowJct, -FlowKnownObj.FlowSolver, tolerance) = False Then
                                        JctObj(JctNo).FlowJct = -FlowKnownObj.FlowSolver
                                        MapKnownFlowsTransient = True
                                    End If
                            End Select
                            'always assume special condition if flow solver is zero
                            If JctObj(JctNo).FlowJct = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                ' A zero flow closes the junction (condition 1), and a nonzero
                                ' flow reopens one closed at 1. Any other condition value is left
                                ' as it is.
                                JctObj(JctNo).SpecialConditionSolver = 1
                                ResetSpecialChange = True
                                'watch for transition from =closed to open
                            ElseIf JctObj(JctNo).FlowJct <> 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                JctObj(JctNo).SpecialConditionSolver = 0
                                ResetSpecialChange = True
                            End If
                            ' With heat transfer modeled, the assigned temperature becomes the
                            ' junction's inflow temperature and, once limited, both its stagnation
                            ' and static output temperatures.
                            If IsHeatTransferModeled() = True Then
                                Temperature_InFlowPipe(JctNo) = FlowKnownObj.TemperatureSolver
                                JctObj(JctNo).OutputTemperatureStag = TemperatureLimit(Temperature_InFlowPipe(JctNo))
                                JctObj(JctNo).OutputTemperatureStatic = TemperatureLimit(Temperature_InFlowPipe(JctNo))
                            End If
                            FlowKnownObj = Nothing

                        Case JunctionTypeEnum.jctPressureKnown
                            Dim PresKnownObj As AssignedPressure
                            PresKnownObj = .JPresKnown
                            ' The known pressure goes straight into the stagnation output
                            ' pressure. No flag is raised, so a pressure change alone does not
                            ' remap any legs.
                            JctObj(JctNo).OutputPressureStag = PresKnownObj.PressureSolver
                            If IsHeatTransferModeled() = True Then
                                Temperature_InFlowPipe(JctNo) = PresKnownObj.TemperatureSolver
                                JctObj(JctNo).OutputTemperatureStag = TemperatureLimit(Temperature_InFlowPipe(JctNo))
                            End If
                            PresKnownObj = Nothing
                        Case JunctionTypeEnum.jctPipeEntrance, JunctionTypeEnum.jctPipeExit, JunctionTypeEnum.jctMerge
                            'nothing need to be updated here
                        Case JunctionTypeEnum.jctValve
                            Dim ValveObj As Valve
                            ValveObj = .JValve
                            With ValveObj
                                ' Cv and Kv inputs become a K referred to the area of one pipe:
                                ' the first connected pipe when its signed index is positive,
                                ' otherwise the second. K_From_Cv_Fathom returns 0 for a Cv of
                                ' zero or less, so a zero coefficient gives K = 0 instead of
                                ' closing the valve.
                                Select Case .LossType
                                    Case LossTypeEnum.lossCv
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        JctConstant(JctNo, 0) = K_From_Cv_Fathom(PipeIndex, .LossValue)
                                    Case LossTypeEnum.lossK
                                        JctConstant(JctNo, 0) = .LossValue
                                    Case LossTypeEnum.lossKv
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        JctConstant(JctNo, 0) = K_From_Kv_Fathom(PipeIndex, .LossValue)
                                End Select
                                ' The multiplier is applied after the Select. A negative result
                                ' closes the valve (condition 1), and a result of zero or more
                                ' reopens a valve closed at 1. Example: K 4 with a multiplier of
                                ' -1 gives -4, which closes the valve.
                                JctConstant(JctNo, 0) = JctConstant(JctNo, 0) * .LossMultiplierValue  'include multiplier
                                If JctConstant(JctNo, 0) < 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                    JctObj(JctNo).SpecialConditionSolver = 1
                                    ResetSpecialChange = True
                                    'watch for transition from =closed to open
                                ElseIf JctConstant(JctNo, 0) >= 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                    JctObj(JctNo).SpecialConditionSolver = 0
                                    ResetSpecialChange = True
                                End If
                            End With
                            ValveObj = Nothing
                        Case JunctionTypeEnum.jctControlValve
                            Dim CtrlValveObj As ControlValve
                            CtrlValveObj = .JControlValve
                            With CtrlValveObj
                                Select Case .ValveType
                                    Case ControlValve.ControlValveTypeEnum.PressureControl
                                        ' PrSet starts from the solver set point. When Stagnation
                                        ' equals LocationAfterJct, it adds the dynamic pressure
                                        ' that DynPressureInPipe_Fathom gives for the second
                                        ' connected pipe at its last output flow. Only this
                                        ' control type raises PresCtrlJctChanged.
                                        .PrSet = .PressureControlSolver
                                        If CtrlValveObj.Stagnation = ControlValve.PressureControlLocationEnum.LocationAfterJct Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                            .PrSet += DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                                        End If
                                        PresCtrlJctChanged = True
                                        JctObj(JctNo).OutputPressureStag = .PrSet
                                    Case ControlValve.ControlValveTypeEnum.BackPressure
                                        ' Works like pressure control, except the dynamic pressure
                                        ' comes from the first connected pipe and no flag is
                                        ' raised.
                                        .PrSet = .PressureControlSolver
                                        If CtrlValveObj.Stagnation = ControlValve.PressureControlLocationEnum.LocationAfterJct Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                            .PrSet += DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                                        End If
                                        JctObj(JctNo).OutputPressureStag = CtrlValveObj.PrSet
                                    Case ControlValve.ControlValveTypeEnum.FlowControl
                                        ' Flow control behaves like an assigned flow. A real
                                        ' change remaps known flows, zero flow closes the valve at
                                        ' condition 1, and a nonzero flow reopens it.
                                        If NearRealNumbers(JctObj(JctNo).FlowJct, .FlowControlSolver, tolerance) = False Then
                                            JctObj(JctNo).FlowJct = .FlowControlSolver
                                            MapKnownFlowsTransient = True
                                        End If
                                        If JctObj(JctNo).FlowJct = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 1
                                            ResetSpecialChange = True
                                            'watch for transition from =closed to open
                                        ElseIf JctObj(JctNo).FlowJct <> 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                            JctObj(JctNo).SpecialConditionSolver = 0
                                            ResetSpecialChange = True
                                        End If
                                    Case ControlValve.ControlValveTypeEnum.BXControl
                                        'this is not currently used as input data but might be used in the future
                                        JctConstant(JctNo, 0) = CtrlValveObj.PressureControlSolver
                                End Select
                            End With
                            CtrlValveObj = Nothing
                        Case JunctionTypeEnum.jctCheckValve
                            Dim CheckValveObj As CheckValve
                            CheckValveObj = .JCheckValve
                            With CheckValveObj
                                ' Each case applies the multiplier itself, and no sign test
                                ' follows, so a check valve's special condition is never changed
                                ' here. Only the K case divides by the square of BaseAreaRatio: K
                                ' 2 with ratio 0.5 and multiplier 1 gives 8.
                                Select Case .LossType
                                    Case LossTypeEnum.lossCv
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        JctConstant(JctNo, 0) = K_From_Cv_Fathom(PipeIndex, .LossValue) * .LossMultiplierValue
                                    Case LossTypeEnum.lossK
                                        JctConstant(JctNo, 0) = .LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                    Case LossTypeEnum.lossKv
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        JctConstant(JctNo, 0) = K_From_Kv_Fathom(PipeIndex, .LossValue) * .LossMultiplierValue
                                End Select
                            End With
                            CheckValveObj = Nothing
                        Case JunctionTypeEnum.jctDiverge
                            'nothing need to be updated here
                        Case JunctionTypeEnum.jctOrfManual
                            Dim OrficeObj As Orifice
                            OrficeObj = .JOrifice
                            With OrficeObj
                                ' Manual and fixed-loss orifices (types up to OrificeFixedLoad)
                                ' scale the entered K to the base area. Example: K 1.5 with
                                ' BaseAreaRatio 0.5 and multiplier 1 gives 6.
                                If .OrificeType <= Orifice.OrificeTypeEnum.OrificeFixedLoad Then  'manual or fixed loss
                                    JctConstant(JctNo, 0) = .LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                Else
                                    Select Case .LossType
                                        Case Orifice.OrificeLossTypeEnum.lossCd
                                            ' The open area is compared with the first connected
                                            ' pipe's reduced area: 0.02 over 0.08 ft2 gives 0.25.
                                            ' A Cd of zero or less leaves the previous JctConstant
                                            ' in place.
                                            FlowAreaRatio = .FlowAreaSolver / PipeObj(JctObj(JctNo).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                                            If .LossValue(diaChangeEnum.diaSolverReduced) > 0 Then
                                                JctConstant(JctNo, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaSolverReduced), FlowAreaRatio) * .LossMultiplierValue 'area ratio compared to pipe area
                                            End If
                                        '12/18/10 add code to include k
                                        Case Orifice.OrificeLossTypeEnum.lossK
                                            JctConstant(JctNo, 0) = .LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                    End Select
                                End If
                            End With
                            OrficeObj = Nothing
                        Case JunctionTypeEnum.jctVenturi
                            Dim VenturiObj As Venturi
                            VenturiObj = .JVenturi
                            ' The venturi stores its loss divided by the square of BaseAreaRatio
                            ' and scaled by its multiplier, the same form used for the screen,
                            ' heat exchanger and general component.
                            JctConstant(JctNo, 0) = VenturiObj.LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * VenturiObj.LossMultiplierValue
                            VenturiObj = Nothing
                        Case JunctionTypeEnum.jctScreen
                            Dim ScreenObj As Screen_Cls
                            ScreenObj = .JScreen
                            With ScreenObj
                                ' Only the blocked-fraction loss type writes JctConstant, and any
                                ' other loss type keeps the previous value.
                                Select Case .LossType
                                    Case ScreenLossCalcTypeEnum.BlockedFraction
                                        If ScreenObj.ScreenType < Screen_Cls.ScreenTypeEnum.Orifice Then
                                            JctConstant(JctNo, 0) = ScreenObj.LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                        Else
                                            JctConstant(JctNo, 0) = ScreenObj.LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                        End If
                                End Select
                            End With
                            ScreenObj = Nothing
                        Case JunctionTypeEnum.jctHeatEx
                            Dim HtExchObj As HeatExchanger
                            HtExchObj = .JHeatExch
                            ' Unlike the venturi, the heat exchanger reads its loss at diaSolver
                            ' before the area-ratio scaling.
                            JctConstant(JctNo, 0) = HtExchObj.LossValue(diaChangeEnum.diaSolver) / (JctObj(JctNo).BaseAreaRatio ^ 2) * HtExchObj.LossMultiplierValue
                            HtExchObj = Nothing
                        Case JunctionTypeEnum.jctSpray
                            Dim SprayObj As Spray
                            SprayObj = .JSpray
                            With SprayObj
                                ' The sprinkler form multiplies the solver K factor by a fixed
                                ' constant and by KFireFactor, while the CdA form takes the solver
                                ' CdA directly.
                                Select Case SprayObj.LossType
                                    Case Spray.SprayLossTypeEnum.lossCdA
                                        CdASpray = SprayObj.CdASolver       'area of pipes or user defined
                                    Case Spray.SprayLossTypeEnum.Sprinkler
                                        KfirePSI = SprayObj.KFireSolver
                                        CdASpray = KfirePSI * Sqrt(0.006731509123029702) * SprayObj.KFireFactor
                                End Select
                                CdASpray *= .SpargerHolesSolver 'include factor to account for # of boxes that have released suppressant

                                'special condition is going to be controlled by CDa. If CdA is positive,
                                'spray has flow through it
                                If CdASpray > 0 Then
                                    ' The resistance falls with the square of CdA, so doubling CdA
                                    ' quarters LegConstant. It is computed only for a positive
                                    ' CdA, and every branch below that stores it also requires CdA
                                    ' > 0.
                                    LegConstant = 1 / (2 * CdASpray ^ 2 * AvgRhoAtJct(JctNo) * 32.17404 / 0.0069444438888889)
                                    'rspray will be reset in sprayoutputdata if the spray cdA/cd leads to a spray with flow
                                End If
                                ' There are four outcomes. Closed-to-open stores the new
                                ' resistance. Open-to-closed, or a junction closed by another
                                ' element, stores -1. Open with a positive CdA refreshes the
                                ' resistance, and anything else stays at -1. Only the two
                                ' transitions flag the junction for the final scaling loop.
                                If CdASpray > 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then    'watch for transition from passive path to spray path
                                    JctObj(JctNo).SpecialConditionSolver = 0
                                    ResetSpecialChange = True
                                    SprayMayHaveReturnFlow = True  'this condition was used prior to 4/13/13
                                    'set boolean to reset rspray in spray output junction; this is needed when sign on Rspray has been changed, forcing branch to be redone, in output code
                                    'bug fix #4825; if the neg candidate is not reset, the resulting sign isn't updated in aa_k after switching to spray candidate
                                    JctHasFixedVar(JctNo) = True
                                    SprayObj.RSpray = LegConstant
                                ElseIf CdASpray <= 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then 'watch for condition transition; rspray set positive yet cdasolver (and mdot) = 0
                                    'set rspray negative to force booster candidate; always use this condition when CdAsolver = 0 and C or Cv is not used to compute cda
                                    'this causes special condition variable to be reset; spray jct causes a rtn err if Rspray <= 0 and the condition is not also set to zero
                                    JctObj(JctNo).SpecialConditionSolver = 1
                                    ResetSpecialChange = True
                                    SprayMayHaveReturnFlow = True  'this condition was used prior to 4/13/13
                                    'set boolean to reset rspray in spray output junction; this is needed when sign on Rspray has been changed, forcing branch to be redone, in output code
                                    'bug fix #4825; if the neg candidate is not reset, the resulting sign isn't updated in aa_k after switching to spray candidate
                                    JctHasFixedVar(JctNo) = True
                                    SprayObj.RSpray = -1
                                ElseIf String.IsNullOrEmpty(JctObj(JctNo).JctClosedBy) = False Then
                                    SprayObj.RSpray = -1
                                ElseIf CdASpray > 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                    'reset rspray if cdasolver is positive and the special condition is disabled
                                    SprayObj.RSpray = LegConstant
                                Else
                                    SprayObj.RSpray = -1    'redo spray as explicit negative branch
                                End If
                            End With
                            SprayObj = Nothing
                            SprayMustBeRedone = True 'spray is currently modeled as negative branch; ok to set spray jct k here

                        Case JunctionTypeEnum.jctPump
                            Dim PumpObj As Pump
                            PumpObj = .JPump
                            With PumpObj
                                Select Case .PumpType
                                    Case PumpTypeEnum.Centrifugal
                                        Select Case .ControlType
                                            Case Pump.PumpControlType.Constant
                                                ' A constant-speed centrifugal pump with zero speed
                                                ' takes condition 2 rather than 1, and only a pump
                                                ' at 2 is reopened when its speed becomes nonzero.
                                                If PumpObj.SpeedSolver = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                                    JctObj(JctNo).SpecialConditionSolver = 2
                                                    ResetSpecialChange = True
                                                    'watch for transition from =closed to open
                                                ElseIf PumpObj.SpeedSolver <> 0 And JctObj(JctNo).SpecialConditionSolver = 2 Then
                                                    JctObj(JctNo).SpecialConditionSolver = 0
                                                    ResetSpecialChange = True
                                                End If
                                            Case Pump.PumpControlType.FlowConstant 'Set pump flow
                                                ' Flow-controlled pumps, fixed or percent, copy the
                                                ' control value into the pump flow and remap known
                                                ' flows on a real change. They then refresh the
                                                ' control point and close at zero flow or reopen
                                                ' from condition 1.
                                                PumpObj.PumpFlowSolver = PumpObj.ControlValueSolver
                                                If NearRealNumbers(JctObj(JctNo).FlowJct, PumpObj.PumpFlowSolver, tolerance) = False Then
                                                    JctObj(JctNo).FlowJct = PumpObj.PumpFlowSolver
                                                    MapKnownFlowsTransient = True
                                                End If
                                                'Update control point pressure after setting the pump flow
                                                PumpObj.UpdateSolverControlPoint()
                                                'always assume special condition if flow solver is zero
                                                If PumpObj.PumpFlowSolver = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                                    JctObj(JctNo).SpecialConditionSolver = 1
                                                    ResetSpecialChange = True
                                                    'watch for transition from =closed to open
                                                ElseIf PumpObj.PumpFlowSolver <> 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                                    JctObj(JctNo).SpecialConditionSolver = 0
                                                    ResetSpecialChange = True
                                                End If
                                            Case Pump.PumpControlType.FlowPercent
                                                PumpObj.PumpFlowSolver = PumpObj.ControlValueSolver
                                                If NearRealNumbers(JctObj(JctNo).FlowJct, PumpObj.PumpFlowSolver, tolerance) = False Then
                                                    JctObj(JctNo).FlowJct = PumpObj.PumpFlowSolver
                                                    MapKnownFlowsTransient = True
                                                End If
                                                'Update control point pressure after setting the pump flow
                                                PumpObj.UpdateSolverControlPoint()
                                                'always assume special condition if flow solver is zero
                                                If PumpObj.PumpFlowSolver = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                                    JctObj(JctNo).SpecialConditionSolver = 1
                                                    ResetSpecialChange = True
                                                    'watch for transition from =closed to open
                                                ElseIf PumpObj.PumpFlowSolver <> 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                                    JctObj(JctNo).SpecialConditionSolver = 0
                                                    ResetSpecialChange = True
                                                End If
                                            Case Pump.PumpControlType.PressureConstant
                                                ' LegConstant holds the new discharge pressure. The
                                                ' change test runs before the pump value is
                                                ' overwritten, because afterwards the two would
                                                ' always be equal.
                                                LegConstant = PumpObj.ControlValueSolver
                                                If NearRealNumbers(LegConstant, PumpObj.DischargePressureSolver, tolerance) = False Then
                                                    PresCtrlJctChanged = True
                                                End If
                                                PumpObj.DischargePressureSolver = LegConstant
                                                'Update control point pressure after setting the discharge pressure
                                                PumpObj.UpdateSolverControlPoint()
                                            Case Pump.PumpControlType.PressurePercent
                                                LegConstant = PumpObj.ControlValueSolver
                                                If NearRealNumbers(LegConstant, PumpObj.DischargePressureSolver, tolerance) = False Then
                                                    PresCtrlJctChanged = True
                                                End If
                                                PumpObj.DischargePressureSolver = LegConstant
                                                'Update control point pressure after setting the discharge pressure
                                                PumpObj.UpdateSolverControlPoint()
                                            Case Pump.PumpControlType.SuctPressureConstant, Pump.PumpControlType.SuctPressurePercent
                                                ' Suction control sets the junction's stagnation
                                                ' pressure directly to the suction set point and
                                                ' raises no flag.
                                                PumpObj.SuctionPressureSolver = PumpObj.ControlValueSolver
                                                JctObj(JctNo).OutputPressureStag = PumpObj.SuctionPressureSolver
                                                'Update control point pressure after setting the suction pressure
                                                PumpObj.UpdateSolverControlPoint()
                                        End Select
                                    Case PumpTypeEnum.PositiveDisp
                                        ' Positive displacement pumps and turbines use
                                        ' PumpFlowSolver as it stands, without copying a control
                                        ' value or refreshing a control point.
                                        If NearRealNumbers(JctObj(JctNo).FlowJct, PumpObj.PumpFlowSolver, tolerance) = False Then
                                            JctObj(JctNo).FlowJct = PumpObj.PumpFlowSolver
                                            MapKnownFlowsTransient = True
                                        End If
                                        'always assume special condition if flow solver is zero
                                        If PumpObj.PumpFlowSolver = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 1
                                            ResetSpecialChange = True
                                            'watch for transition from =closed to open
                                        ElseIf PumpObj.PumpFlowSolver <> 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                            JctObj(JctNo).SpecialConditionSolver = 0
                                            ResetSpecialChange = True
                                        End If
                                    Case PumpTypeEnum.Turbine
                                        If NearRealNumbers(JctObj(JctNo).FlowJct, PumpObj.PumpFlowSolver, tolerance) = False Then
                                            JctObj(JctNo).FlowJct = PumpObj.PumpFlowSolver
                                            MapKnownFlowsTransient = True
                                        End If
                                        'always assume special condition if flow solver is zero
                                        If PumpObj.PumpFlowSolver = 0 And JctObj(JctNo).SpecialConditionSolver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 1
                                            ResetSpecialChange = True
                                            'watch for transition from =closed to open
                                        ElseIf PumpObj.PumpFlowSolver <> 0 And JctObj(JctNo).SpecialConditionSolver = 1 Then
                                            JctObj(JctNo).SpecialConditionSolver = 0
                                            ResetSpecialChange = True
                                        End If
                                End Select
                            End With
                            PumpObj = Nothing


                        ' Solids separators, axial fans, fireball, pool fire and debris junctions
                        ' have no solver data refreshed here.
                        Case JunctionTypeEnum.jctSolidsSep
                        Case JunctionTypeEnum.jctAxialFan
                        Case JunctionTypeEnum.jctGenComp
                            Dim GenCompObj As GeneralComponent
                            GenCompObj = .JGenComp
                            JctConstant(JctNo, 0) = GenCompObj.LossValue(diaChangeEnum.diaSolver) / (JctObj(JctNo).BaseAreaRatio ^ 2) * GenCompObj.LossMultiplierValue
                            GenCompObj = Nothing
                        Case JunctionTypeEnum.jctRelief
                            Dim ReliefObj As ReliefValve
                            ReliefObj = .JReliefValve
                            With ReliefObj
                                Select Case ReliefObj.LossType
                                    Case LossTypeEnum.lossCv
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        ' For a continuous vent, RSpray =
                                        ' 1/(Cv^2·rho·62.375·CvFlowFactor) with the multiplier
                                        ' applied to Cv. This is the same Cv relation Solver3
                                        ' uses, so the vent's pressure drop equals RSpray times
                                        ' the square of the mass flow.
                                        JctConstant(JctNo, 0) = K_From_Cv_Fathom(PipeIndex, .LossValue) / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                        If .ValveType = ReliefValve.ReliefValveTypeEnum.ContinuousVent Then
                                            .RSpray = 1 / ((.LossValue * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(JctNo) * 62.375 * 4.964028560100001E-06)
                                            .MDotSpray = 0  'not currently used
                                        End If
                                    Case LossTypeEnum.lossK
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        JctConstant(JctNo, 0) = .LossValue / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                        If .ValveType = ReliefValve.ReliefValveTypeEnum.ContinuousVent Then
                                            ' For K input, the vent's Cv is recovered from the
                                            ' junction's final K, which already includes the area
                                            ' ratio and multiplier, so the multiplier is not
                                            ' applied a second time.
                                            LegConstant = Cv_From_K_Fathom(PipeIndex, JctConstant(JctNo, 0), diaChangeEnum.diaSolverReduced)
                                            .RSpray = 1 / (LegConstant ^ 2 * AvgRhoAtJct(JctNo) * 62.375 * 4.964028560100001E-06)
                                            .MDotSpray = 0  'not currently used
                                        End If
                                    Case LossTypeEnum.lossKv
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        JctConstant(JctNo, 0) = K_From_Kv_Fathom(PipeIndex, .LossValue) / (JctObj(JctNo).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                        If .ValveType = ReliefValve.ReliefValveTypeEnum.ContinuousVent Then
                                            ' Kv_To_Cv divides by 0.865, so Kv 8.65 gives Cv 10,
                                            ' and the multiplier then scales Cv before squaring.
                                            Cv = Kv_To_Cv(.LossValue(diaChangeEnum.diaSolver))
                                            .RSpray = 1 / ((Cv * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(JctNo) * 62.375 * 4.964028560100001E-06)
                                            .MDotSpray = 0  'not currently used
                                        End If
                                    Case LossTypeEnum.lossCd
                                        If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                            PipeIndex = JctObj(JctNo).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(JctNo).PipeIndex(2)
                                        End If
                                        ' Without flow-area units the area ratio defaults to 1.
                                        ' The Cd here is read at diaInput, whereas the orifice
                                        ' reads it at diaSolverReduced.
                                        If UnitsExist(.FlowAreaUnits) = True Then
                                            FlowAreaRatio = .FlowAreaSolver / PipeObj(JctObj(JctNo).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)  'area ratio compared to pipe area
                                        Else
                                            FlowAreaRatio = 1
                                        End If
                                        JctConstant(JctNo, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), FlowAreaRatio) * .LossMultiplierValue        'area ratio compared to pipe area
                                        If .ValveType = ReliefValve.ReliefValveTypeEnum.ContinuousVent Then
                                            If JctObj(JctNo).PipeIndexSigned(1) > 0 Then
                                                PipeIndex = JctObj(JctNo).PipeIndex(1)
                                            Else
                                                PipeIndex = JctObj(JctNo).PipeIndex(2)
                                            End If
                                            LegConstant = Cv_From_K_Fathom(PipeIndex, JctConstant(JctNo, 0), diaChangeEnum.diaSolverReduced)
                                            .RSpray = 1 / (LegConstant ^ 2 * AvgRhoAtJct(JctNo) * 62.375 * 4.964028560100001E-06)
                                            ' Only the Cd case records the junction's current
                                            ' summed flow in MDotSpray, and the other vent cases
                                            ' set it to zero.
                                            .MDotSpray = SumFlowAtJct(JctNo)
                                        End If
                                End Select
                            End With
                            SprayMustBeRedone = True
                            ReliefObj = Nothing
                        Case JunctionTypeEnum.jctFireBallAuto
                        Case JunctionTypeEnum.jctFireBallManual
                        Case JunctionTypeEnum.jctPoolFire
                        Case JunctionTypeEnum.jctDebrisMixer
                        Case JunctionTypeEnum.jctDebrisSink
                        Case JunctionTypeEnum.jct3WayValve
                            Dim ThreeWayValveObj As ThreeWayValve
                            ThreeWayValveObj = .JThreeWayValve
                            ' Remembered so that a change can be detected after the valve's new
                            ' condition is chosen.
                            FirstSpecialCondition = JctObj(JctNo).SpecialConditionSolver
                            With ThreeWayValveObj
                                Select Case .LossType
                                    Case LossTypeEnum.lossCv
                                        ' Both coefficients zero close the valve (1). Only the
                                        ' first zero gives 3, only the second zero gives 4, and
                                        ' both nonzero give 0. Other loss types keep the current
                                        ' condition.
                                        If .Cv1Solver = 0 And .Cv2Solver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 1
                                        ElseIf .Cv1Solver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 3
                                        ElseIf .Cv2Solver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 4
                                        Else
                                            JctObj(JctNo).SpecialConditionSolver = 0
                                        End If
                                    Case LossTypeEnum.lossKv
                                        If .Kv1Solver = 0 And .Kv2Solver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 1
                                        ElseIf .Kv1Solver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 3
                                        ElseIf .Kv2Solver = 0 Then
                                            JctObj(JctNo).SpecialConditionSolver = 4
                                        Else
                                            JctObj(JctNo).SpecialConditionSolver = 0
                                        End If

                                End Select
                                If JctObj(JctNo).SpecialConditionSolver <> FirstSpecialCondition Then
                                    ResetSpecialChange = True
                                End If
                            End With
                            ThreeWayValveObj = Nothing
                            'no input data need be changed in this routine
                    End Select
                End If 'jctdirty is true
                ' Cleared for every junction in range, dirty or not, so a later call redoes only
                ' junctions that are flagged again.
                .GSCDesignVariableElevation = False
                .GSCDesignVariableDirty = False
                ' Runs after the type-specific block. When the caller passes True, it replaces any
                ' condition chosen above with the user's condition, or with the time-step
                ' condition in a transient XTS analysis.
                If SpecialJctChange = True Then
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        .SpecialConditionSolver = .SpecialConditionForTimeStep
                    Else
                        .SpecialConditionSolver = .SpecialCondition
                    End If
                End If
                ' A control valve whose model status says it was closed by a relief valve forces
                ' the full rebuild even with no other change, whether it was dirty or not.
                If .JctType = JunctionTypeEnum.jctControlValve Then
                    If .ModelStatus = JunctionModelStatus.jctClosedByReliefValve Then NegCand = True
                End If
            End With
        Next JctNo

        ' In the full rebuild, model status is cleared and set again, the special valve change
        ' count is reset, and leg status and configuration are determined anew. Controlled
        ' discharge junctions are then reset, leg hydrostatic pressures recomputed, and known
        ' flows read again for set and external set legs.
        If (ResetSpecialChange Or SpecialJctChange Or NegCand) And Not FromUnArchive Then 'change special condition possible; redo leg determination
            ClearModelStatus(True)
            ClearModelStatus(True)
            NumSpecialValveChange = 0
            SetModelStatus(False, False, False)
            SetModelStatus(True, False, True)
            DetermineLegStatus(False)
            ConfigResult = ChkConfig(False)
            ResetControlledDischargePressureJcts()
            CalcLegHydroPress()
            For LegIndex = 1 To NumSolverLegObjs
                With SolverLegObj(LegIndex)
                    If .LegType = SolverLegObject.legtypeEnum.legtypeSet Or .LegType = SolverLegObject.legtypeEnum.legtypeSetExternal Then
                        .FlowLeg = FindKnownFlowInLeg(LegIndex)
                    End If
                End With
            Next
            ' Runs after the set legs' FlowLeg values are refreshed, so the mapping uses the new
            ' flows.
            MapKnownFlows(False)

        ElseIf Not FromUnArchive Then
            ' The light path covers the case where no condition changed. Hydrostatic pressures are
            ' redone only after a tank or elevation change, and known flows, here including
            ' internal set legs, are read again only when one changed. Leg status and flow mapping
            ' are refreshed every time.
            If TankFound = True Or FixedVar = True Then
                CalcLegHydroPress()
            End If
            If MapKnownFlowsTransient = True Then
                For LegIndex = 1 To NumSolverLegObjs
                    With SolverLegObj(LegIndex)
                        If .LegType = SolverLegObject.legtypeEnum.legtypeSet Or .LegType = SolverLegObject.legtypeEnum.legtypeSetExternal Or .LegType = SolverLegObject.legtypeEnum.legtypeSetInternal Then
                            .FlowLeg = FindKnownFlowInLeg(LegIndex)
                        End If
                    End With
                Next
            End If
            DetermineLegStatus(False)
            MapKnownFlows(False)
            ' Discharge-pressure junctions are reset here only when a pressure-control valve or a
            ' pressure-controlled pump changed.
            If PresCtrlJctChanged = True Then
                ResetControlledDischargePressureJcts()
            End If
        End If
        ' Sits outside both update paths, so spray and relief data are refreshed even when
        ' FromUnArchive is True.
        If SprayMustBeRedone Then
            UpdateSprayJcts()
        End If
        If SprayMayHaveReturnFlow Then
            ' Scans every junction rather than only the processed range, but the JctHasFixedVar
            ' test limits the work to spray junctions flagged in this call.
            For JctNo = 1 To MaxJctIndex
                If JctObj(JctNo).JctType = JunctionTypeEnum.jctSpray And JctHasFixedVar(JctNo) Then
                    With JctObj(JctNo).JSpray
                        ' A junction in the equation set has a positive RSpray multiplied by
                        ' DesignFactor, so 0.4 with a factor of 1.5 becomes 0.6, and a negative
                        ' RSpray is left as it is. Outside the equation set, the junction's
                        ' stagnation pressure becomes the spray exit pressure.
                        If JctObj(JctNo).JctEqnNumber <> 0 Then  'only set rspray >0 if jct in logic circuit; otherwise default rspray loss from satisfies eqtn to be modeled as 0 flow
                            If .RSpray > 0 Then
                                .RSpray *= JctObj(JctNo).DesignFactor
                            End If
                        Else
                            JctObj(JctNo).OutputPressureStag = .ExitPressureSolver
                        End If
                    End With
                End If
            Next
        End If
    End Sub
End Module
