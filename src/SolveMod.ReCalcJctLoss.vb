' Converts each junction's entered settings into solver values and keeps the pressures of
' pressure-controlled junctions in line with the latest flow results. ReCalcJctLossConstants walks
' every junction and writes known flows, control pressures, exit pressures and curve-fit loss
' coefficients into JctObj, JctConstant and P_Exit. It notes whether any fixed junction flow
' changed, and only then refreshes the solver legs and remaps known flows. ResetRefPressures
' restores tank and known-pressure stagnation pressures in closed legs that hold a boundary-status
' junction. ResetControlledDischargePressureJcts re-derives output pressures for PRV/PSV valves,
' discharge-pressure pumps, back-pressure relief valves and multi-leg sprinklers from current pipe
' results.
Partial Module SolveMod

    ''' <summary>
    ''' Runs one Select Case per junction type, so each junction is handled by exactly one branch,
    ''' and types with no branch are left untouched. Every fixed flow is compared with the
    ''' junction's current FlowJct before it is overwritten. Swapping the compare and the assignment
    ''' would hide changes and skip the leg refresh at the end.
    ''' </summary>
    Private Sub ReCalcJctLossConstants()
        Dim i As Integer, ii As Integer
        Dim RCFlag As Integer
        Dim KFire_Sqrt As Single
        ' Declared with upper bound 4, so it holds the five curve-fit coefficients at indices 0 to
        ' 4. Every branch that uses it overwrites all five before calling SetupJctVarLoss, so no
        ' values carry over from the previous junction.
        Dim TempA(4) As Single
        Dim x_ As Single
        Dim FT As Single


        ' this code just converts to Solver Values for all jcts
        Dim StopLooking As Boolean = False

        ' Junction indices run from 1 to MaxJctIndex; index 0 is not visited.
        For i = 1 To MaxJctIndex
            Select Case JctObj(i).JctType
                Case ModJctType.boundary
                    With JctObj(i).JBranch
                        If .BoundaryFlowType = ModBoundaryFlow.BoundaryFlowFlowrate Then
                            ' Skipped when the flow units are not recognised or the first GSC
                            ' variable slot is in use. In that case FlowJct keeps whatever value
                            ' it already had.
                            If UnitsExist(.BoundaryFlowUnits) = True And JctObj(i).IsGSCVariableTypeUsed(0) = False Then
                                ' Solver flow is density times entered flow times the unit factor.
                                ' For example, density 2, flow 10 and factor 0.5 give 10.
                                .BoundaryFlowSolver = AvgRhoAtJct(i) * .BoundaryFlow * Convert_To_CFS(.BoundaryFlowUnits)
                                If JctObj(i).FlowJct <> .BoundaryFlowSolver Then
                                    StopLooking = True
                                End If
                                JctObj(i).FlowJct = .BoundaryFlowSolver
                            End If
                        End If
                    End With

                Case CodeBase.ModJctType.controlvalve
                    With JctObj(i).JControlValve
                        ' All control-valve handling depends on GSC slot 0 being unused, the same
                        ' slot the boundary and known-flow branches test.
                        If JctObj(i).IsGSCVariableTypeUsed(0) = False Then       ' IF it isn't then don't do anyhting, flows remain
                            Select Case .ValveType

                                Case PRVValveType, PSVValveType
                                    If .ControlType = ModControlValveControlPressureOrFlow Then
                                        FT = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(i).JctElevation(1), 0)


                                        ' The control value is converted to feet and reduced by
                                        ' the junction elevation. It is scaled by the HToP factor
                                        ' of the first attached pipe, and ambient pressure FT is
                                        ' added. For example, 100 ft control at 20 ft elevation
                                        ' yields 80 ft of head before scaling.
                                        .PressureControlSolver = HToP(JctObj(i).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ControlUnits) * .ControlValue - JctObj(i).JctElevation(1)) + FT

                                        JctObj(i).OutputPressureStag = .PressureControlSolver

                                        ' PrSet keeps the same value so
                                        ' ResetControlledDischargePressureJcts can restore it
                                        ' after the flow solver runs.
                                        JctObj(i).JControlValve.PrSet = JctObj(i).OutputPressureStag
                                    Else
                                        'DoNothing

                                    End If
                                Case CheckValveType
                                    If .ControlType = ModControlValveControlPressureOrFlow Then
                                        ' The check-valve setting becomes a pressure difference
                                        ' with no elevation or ambient term, unlike the PRV branch
                                        ' above.
                                        JctConstant(i, 0) = HToP(JctObj(i).PipeIndex(1), G, True, False) * Convert_To_Feet(.ControlUnits) * .ControlValue
                                    Else
                                    End If
                                Case OutletRegulatorType
                                    If .ControlType = ModControlValveControlPressureOrFlow Then
                                        ' Same density-times-converted-flow form as the boundary
                                        ' branch. The result becomes the fixed flow for the
                                        ' junction.
                                        .FlowControlSolver = CDbl(AvgRhoAtJct(i) * .ControlValue * Convert_To_CFS(.ControlUnits))
                                        If JctObj(i).FlowJct <> .FlowControlSolver Then
                                            StopLooking = True
                                        End If
                                        JctObj(i).FlowJct = .FlowControlSolver
                                    Else
                                        'DoNothing
                                    End If
                                Case Else
                                    'DoNothing
                            End Select
                        End If
                    End With
                Case ModJctType.flow
                    With JctObj(i).JFlowKnown
                        ' Applies only when GSC slot 0 is unused, the flow type is a flow rate,
                        ' and JctClosedBy is empty. A closed junction therefore keeps its previous
                        ' FlowJct.
                        If JctObj(i).IsGSCVariableTypeUsed(0) = False And .FlowType = ModFlowKnownFlowrate And JctObj(i).JctClosedBy.Length <= 0 Then
                            ' Uses the density of the first attached pipe rather than AvgRhoAtJct,
                            ' which the boundary and regulator branches use.
                            .FlowSolver = PipeObj(JctObj(i).PipeIndex(1)).rho * .Flow * Convert_To_CFS(.FlowUnits)        ' this converts to SI solver units
                            ' The slurry multiplier scales the flow after unit conversion, so a
                            ' multiplier of 1 leaves it unchanged.
                            .FlowSolver = .FlowSolver * .SlurryFlowMultiplier
                            ' Position 0 stores the flow as positive and position 1 as negative.
                            ' Any other position leaves FlowJct and StopLooking unchanged.
                            Select Case .Position
                                Case 0
                                    If JctObj(i).FlowJct <> .FlowSolver Then
                                        StopLooking = True
                                    End If
                                    JctObj(i).FlowJct = .FlowSolver
                                Case 1
                                    If JctObj(i).FlowJct <> -.FlowSolver Then
                                        StopLooking = True
                                    End If
                                    JctObj(i).FlowJct = -.FlowSolver

                            End Select       'Hand Switch
                        End If
                    End With
                Case ModJctType.genComp
                    With JctObj(i).JGenComp
                        ' When CurveFitType is CurveFitCoeffsVar, nothing is set up here.
                        ' Otherwise the five constants are each multiplied by LossMultiplierValue
                        ' before SetupJctVarLoss receives them. The same pattern repeats for heat
                        ' exchangers, relief valves, check valves, orifices, screens, valves and
                        ' venturis.
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With
                Case ModJctType.heatExchanger
                    With JctObj(i).JHeatExch
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With
                Case ModJctType.jetPump
                    With JctObj(i).JJetPump
                        If .SupplyPressureType = 0 Then
                            ' Only SupplyPressureType 0 converts the entered supply pressure.
                            ' Other types leave JetPumpSupplyPressure as it was.
                            .JetPumpSupplyPressure = HToP(JctObj(i).PipeIndex(1), G, True, False) * .SupplyPressure * Convert_To_Feet(.SupplyPressureUnits)      ' use input value   ?? is this is in feet (called head in Fathom 3 anyway
                        End If
                        If .SupplyFlowType = 0 Then
                            ' The supply flow expression is computed twice, once for the change
                            ' test and once for the assignment. Both must stay identical, or
                            ' StopLooking will misreport.
                            If JctObj(i).FlowJct <> PipeObj(JctObj(i).PipeIndex(1)).rho * .SupplyFlow * Convert_To_CFS(.SupplyFlowUnits) Then
                                StopLooking = True
                            End If
                            JctObj(i).FlowJct = PipeObj(JctObj(i).PipeIndex(1)).rho * .SupplyFlow * Convert_To_CFS(.SupplyFlowUnits)
                        End If

                    End With
                Case ModJctType.reliefValve
                    With JctObj(i).JReliefValve
                        ' The crack differential is recomputed only for type 0, unbalanced valves.
                        ' Balanced valves keep their existing PrCrackDiff.
                        If .CrackPressureType = 0 And .Balanced = False Then
                            .PrCrackDiff = HToP(JctObj(i).PipeIndex(1), G, True, False) * .CrackPressure * Convert_To_Feet(.CrackPressureUnits)
                        End If
                        If .ValveType = ModuleJct.ModReliefValveTypeProRegulator Then
                            'now must set Paexit
                            If .CrackPressureType = 0 Then
                                FT = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(i).JctElevation(1), 0)
                                ' Exit pressure uses the same elevation-corrected formula plus
                                ' ambient pressure as the PRV control pressure, but with the
                                ' back-pressure input.
                                P_Exit(i) = HToP(JctObj(i).PipeIndex(1), G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(i).JctElevation(1)) + FT
                            End If
                        End If
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If

                    End With

                Case ModJctType.checkValve
                    With JctObj(i).JCheckValve
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With

                Case CodeBase.ModJctType.orifice
                    With JctObj(i).JOrifice
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With
                Case ModJctType.pump
                    With JctObj(i).JPump
                        Select Case .PumpType
                            ' Pump types 2, 3 and 4 set nothing here, so their FlowJct is not
                            ' changed by this routine.
                            Case 2

                            Case 4

                            Case 1
                                ' This pump type tests GSC slot 1, not slot 0 as the other
                                ' junction types do.
                                If JctObj(i).IsGSCVariableTypeUsed(1) = False Then
                                    If JctObj(i).FlowJct <> .PumpFlowSolver Then
                                        StopLooking = True
                                    End If
                                    JctObj(i).FlowJct = .PumpFlowSolver   'flow solver will change for ZPump too
                                Else
                                    'pump flow rate will be solved for when the leg is solved, use the passed value for now
                                End If
                            Case 3

                            Case 0
                                If .IsControlFlowPump Then
                                    ' Unlike the other branches, the assignment sits inside the
                                    ' If. The outcome is the same, because an equal value needs no
                                    ' rewrite.
                                    If JctObj(i).FlowJct <> .PumpControlFlow * .SlurryFlowMultiplier Then  'flow specified below
                                        StopLooking = True
                                        JctObj(i).FlowJct = .PumpControlFlow * .SlurryFlowMultiplier
                                    End If
                                End If
                        End Select
                    End With
                Case ModJctType.screen
                    With JctObj(i).JScreen
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With
                Case ModJctType.sprinkler 'spray
                    With JctObj(i).JSpray
                        ' The area or K-factor path runs for loss type 0 with valid area units, or
                        ' for loss type 1. The curve-fit path below runs only when neither
                        ' applies.
                        If (.LossType = 0 And UnitsExist(.FlowAreaUnits) = True) Or .LossType = 1 Then
                            If .LossType = 0 Then
                                x_ = .CdASolver
                            ElseIf .LossType = 1 Then

                                KFire_Sqrt = .KFireSolver
                                x_ = KFire_Sqrt * Sqrt(0.006731509123029702) * .KFireFactor
                            End If
                            ' The effective coefficient is multiplied by SpargerHolesSolver, so
                            ' two holes double x_.
                            x_ *= .SpargerHolesSolver
                            ' RSpray of -1 marks the sprinkler as unusable. That happens when it
                            ' is closed, when x_ is not positive, or when a special condition is
                            ' set.
                            If String.IsNullOrEmpty(JctObj(i).JctClosedBy) = False Then
                                .RSpray = -1
                            ElseIf x_ > 0 And JctObj(i).SpecialConditionSolver = 0 Then
                                ' RSpray varies with the inverse square of x_. Doubling x_ (for
                                ' example, from 1 to 2 holes) cuts RSpray to a quarter.
                                .RSpray = 1 / (2 * x_ ^ 2 * AvgRhoAtJct(i) * 32.17404 / 0.0069444438888889)  'recall rho is solver value, need to convert to mass
                                If JctObj(i).NumberOfPipes > 1 Then
                                    ' With more than one attached pipe, the resistance is scaled
                                    ' by DesignFactor.
                                    .RSpray = JctObj(i).DesignFactor * .RSpray
                                End If
                            Else
                                .RSpray = -1
                            End If
                        ElseIf UnitsExist(.FlowUnits) = True And .LossType = ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                If JctObj(i).SpecialConditionSolver = 0 Then
                                    For ii = 0 To 4
                                        ' Unlike the other curve-fit branches, sprinkler constants
                                        ' are passed without a loss multiplier.
                                        TempA(ii) = .CurveFitConstant(ii)
                                    Next ii
                                    SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                                    ' A zero RSpray after setup is replaced by 1, so the curve-fit
                                    ' sprinkler is not treated as having zero resistance.
                                    If .RSpray = 0 Then .RSpray = 1

                                Else
                                    .RSpray = -1
                                End If
                            End If

                        End If
                        ' Runs for every sprinkler, whichever loss path was taken, so P_Exit
                        ' always mirrors ExitPressureSolver.
                        P_Exit(i) = .ExitPressureSolver

                    End With

                Case ModJctType.Valve
                    With JctObj(i).JValve
                        If .LossType = ModuleJct.ModLossNLF Then
                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With

                Case ModJctType.Venturi
                    With JctObj(i).JVenturi
                        If .LossType = ModuleJct.ModLossNLF Then

                            If .CurveFitType <> CurveFitCoeffsVar Then
                                For ii = 0 To 4
                                    TempA(ii) = .CurveFitConstant(ii) * .LossMultiplierValue   ' don't forget the loss multiplier 
                                Next ii
                                SetupJctVarLoss(i, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, TempA)
                            End If
                        End If
                    End With

            End Select
        Next i

        ' Legs are rebuilt only when some known flow changed, which saves remapping when nothing
        ' moved.
        If StopLooking Then
            For RCFlag = 1 To NumSolverLegObjs
                With SolverLegObj(RCFlag)
                    If .LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                        ' Set-flow legs re-read their flow from the junction flows just written.
                        .FlowLeg = FindKnownFlowInLeg(RCFlag)
                    ElseIf .LegType = SolverLegObject.legtypeEnum.legtypeSummed Then
                        ' Summed legs are demoted to variable, so the solver treats their flow as
                        ' unknown again.
                        .LegType = SolverLegObject.legtypeEnum.legtypeVariable
                    End If
                End With
            Next RCFlag

            ' Called once, after all legs are updated, so the mapping sees the new FlowLeg values.
            MapKnownFlows(False)
        End If

    End Sub

    ''' <summary>
    ''' Restores the stagnation output pressure of every tank and known-pressure junction in a
    ''' closed leg, using their solver inputs. This applies only when the leg contains at least one
    ''' junction whose ModelStatus is BoundaryStatus. Other junction types in the leg are left
    ''' untouched.
    ''' </summary>
    Public Sub ResetRefPressures()
        Dim RPFlag As Integer, IndxOfLeg As Integer, Jct As Integer
        Dim JctNumber As Integer
        For RPFlag = 1 To NumSolverLegObjs
            With SolverLegObj(RPFlag)
                ' Only closed legs are examined; set, summed and variable legs are skipped.
                If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                    For Jct = 0 To .NumJcts - 1
                        If JctObj(.JctIndex(Jct)).ModelStatus = BoundaryStatus Then
                            'found a leg with a boundary in it, noot sure this should be done always
                            For IndxOfLeg = 0 To .NumJcts - 1
                                JctNumber = .JctIndex(IndxOfLeg)
                                Select Case JctObj(JctNumber).JctType
                                    Case ModJctType.tank
                                        JctObj(JctNumber).OutputPressureStag = JctObj(JctNumber).JTank.SurfacePressureSolver
                                    Case ModJctType.pressure
                                        JctObj(JctNumber).OutputPressureStag = JctObj(JctNumber).JPresKnown.PressureSolver
                                End Select
                            Next IndxOfLeg
                            ' Leaves the search loop after the first boundary junction, so each
                            ' qualifying leg is reset once, even with several boundaries.
                            Exit For

                        End If
                    Next Jct
                End If
            End With
        Next RPFlag
    End Sub

    ''' <summary>
    ''' Re-derives OutputPressureStag from current pipe results for junctions whose pressure is
    ''' controlled. The tests form an ElseIf chain, so a junction matching an earlier test is never
    ''' checked against a later one.
    ''' </summary>
    Public Sub ResetControlledDischargePressureJcts()
        Dim i As Integer, pipe2use As Integer
        Dim h As Single
        ' This takes care of pressure controlled values that may have
        'changed because of the flow solver.
        For i = 1 To MaxJctIndex
            If JctIsPRV(i) Then
                ' In the normal override state, the PrSet stored by ReCalcJctLossConstants is
                ' restored. Any other override state uses OverrideControlSolver instead.
                If JctObj(i).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                    ' the PSV , may be OLW or open. Leave the PrSet alone in such cases.
                    JctObj(i).OutputPressureStag = JctObj(i).JControlValve.PrSet

                Else
                    JctObj(i).OutputPressureStag = JctObj(i).JControlValve.OverrideControlSolver
                End If

            ElseIf JctIsControlDischargePressurePump(i) Then
                ' A submerged pump reads from its first pipe, and any other pump from its second
                ' pipe.
                If Not JctObj(i).JPump.SubmergedPump Then
                    pipe2use = JctObj(i).PipeIndex(2)
                Else
                    pipe2use = JctObj(i).PipeIndex(1)
                End If

                ' Pipe flow is divided by the number of parallel pumps, so h reflects a single
                ' pump's flow. For example, 300 through three pumps gives 100 each.
                h = DynPressureInPipe_Fathom(PipeObj(pipe2use).OutputFlowPipe / JctObj(i).JPump.NumberParallelPumps, pipe2use)     ' Note number of parallel pumps may not be in pipe direciton when flow is reversed

                'For Parallel Pumps we must divide, since h is calculated using individual flows 

                JctObj(i).OutputPressureStag = JctObj(i).JPump.PumpControlPressure(h)   ' uses OutputFlow (-1) based upon  last pipe
            ElseIf ReliefValveType(i) = ModuleJct.ModReliefValveTypeBackPressureRelief And JctObj(i).NumOpenLegsAtJct = 1 Then
                ' Reached only for back-pressure relief valves with exactly one open leg.
                With JctObj(i).JReliefValve
                    'branchindex is used as an index below because the relief value is same as an orfifice
                    pipe2use = JctObj(i).PipeIndex(1)
                    ' Type 0 uses the elevation-corrected head-to-pressure formula plus ambient
                    ' pressure, matching the setup in ReCalcJctLossConstants.
                    If .CrackPressureType = 0 Then
                        JctObj(i).OutputPressureStag = HToP(pipe2use, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(i).JctElevation(1)) + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(i).JctElevation(1), 0)

                    ElseIf .CrackPressureType = 1 Then
                        ' Type 1 converts BackPressure straight from its units, with no elevation
                        ' or ambient correction. Any other crack type leaves the pressure
                        ' unchanged.
                        JctObj(i).OutputPressureStag = Units_Mod.ConvertPressure((.BackPressure), .BackPressureUnits, "", -1)

                    End If
                End With
            ElseIf JctObj(i).JctType = ModJctType.sprinkler And JctObj(i).NumOpenLegsAtJct > 1 Then
                ' A sprinkler with more than one open leg takes its pressure from the upstream
                ' pipe.
                pipe2use = JctObj(i).GetUpstreamPipeIndex(True)
                ' Index 2 of the 0-based OutputPressureStag array is read as the upstream pipe's
                ' value at this junction.
                JctObj(i).OutputPressureStag = PipeObj(pipe2use).OutputPressureStag(2)      ' 0 based array
            End If


        Next i


    End Sub


End Module
