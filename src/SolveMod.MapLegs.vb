' Classifies solver legs and seeds the flows and pump pressure differences that the steady solver
' starts from, and provides lookups on junctions, pipes and pumps. MapLegs drives the setup: after
' the setup and initial-guess calls it runs MapKnownFlows. MapKnownFlows repeatedly marks legs
' whose flow follows from a mass balance at one junction, then calls InitializeLegFlows to give
' the remaining legs a starting flow and to add pump and jet pump pressure differences onto them.
' All work goes through the shared JctObj, PipeObj and SolverLegObj arrays, looped from index 1,
' with leg membership read from each junction's LegsAtJct and LegsAtJctSigned. The JctIs
' predicates, JetPumpDP and MaxPumpMDot feed those passes, while the other Max functions and
' GetLegTypeShort report values for a junction, pipe or leg.
#Region "Imports"
Imports System.Linq
Imports System.Math
Imports System.Windows.Forms

#End Region

Partial Module SolveMod


    ''' <summary>
    ''' Returns True when every leg at a JCT_Cont junction has the same direction relative to it;
    ''' any other junction type, or index 0, gives False. The first leg's orientation sets FlowDir,
    ''' and each later leg must agree with it. Example: three legs that all end at the junction,
    ''' with flows 2, 1 and 0, keep FlowDir at +1 and give True, but a flow of -1 on one of them
    ''' resets FlowDir to 0 and gives False. The leg count isn't checked, so a single matching leg
    ''' also gives True.
    ''' </summary>
    Private Function JctIsBranchFlow(ByRef JctIndex As Integer) As Boolean
        'Purpose:  Return true if all 3+ pipes connected to this CTZ jct carry flow into/out of the junction

        Dim Index As Integer
        Dim FlowDir As Integer
        Dim CurLeg As Integer
        Dim CurLegPtr As SolverLegObject

        JctIsBranchFlow = False
        If JctIndex = 0 Then Exit Function

        With JctObj(JctIndex)
            ' Other junction types jump to Done with the False already set.
            If .JctType <> JCT_Cont Then GoTo Done

            'First establish the effective direction of flow: -1 = toward jct; +1 = away from jct
            FlowDir = 0
            CurLeg = .LegsAtJct(1)
            CurLegPtr = SolverLegObj(CurLeg)
            ' A leg that starts here with a flow of zero or more, or ends here with a negative
            ' flow, gives -1, and the mirror cases give +1. Zero flow counts as positive, and a
            ' leg with both ends at this junction is read by its first end. If no case matches,
            ' FlowDir stays 0 and the loop below exits at once, giving False.
            If CurLegPtr.FirstJctIndex = JctIndex And CurLegPtr.FlowLeg >= 0.0# Then
                FlowDir = -1
            ElseIf CurLegPtr.FirstJctIndex = JctIndex And CurLegPtr.FlowLeg < 0.0# Then
                FlowDir = +1
            ElseIf CurLegPtr.LastJctIndex = JctIndex And CurLegPtr.FlowLeg >= 0.0# Then
                FlowDir = +1
            ElseIf CurLegPtr.LastJctIndex = JctIndex And CurLegPtr.FlowLeg < 0.0# Then
                FlowDir = -1
            End If
            CurLegPtr = Nothing

            For Index = 2 To .NumLegsAtJct
                CurLeg = .LegsAtJct(Index)
                CurLegPtr = SolverLegObj(CurLeg)
                ' Each branch clears FlowDir only when this leg's orientation is opposite to the
                ' first leg's; a leg that matches leaves FlowDir unchanged.
                If CurLegPtr.FirstJctIndex = JctIndex And CurLegPtr.FlowLeg >= 0.0# Then
                    If FlowDir = 1 Then FlowDir = 0
                ElseIf CurLegPtr.FirstJctIndex = JctIndex And CurLegPtr.FlowLeg < 0.0# Then
                    If FlowDir = -1 Then FlowDir = 0
                ElseIf CurLegPtr.LastJctIndex = JctIndex And CurLegPtr.FlowLeg >= 0.0# Then
                    If FlowDir = -1 Then FlowDir = 0
                ElseIf CurLegPtr.LastJctIndex = JctIndex And CurLegPtr.FlowLeg < 0.0# Then
                    If FlowDir = 1 Then FlowDir = 0
                End If
                ' One disagreeing leg settles the answer, so the remaining legs are skipped.
                If FlowDir = 0 Then Exit For
                CurLegPtr = Nothing
            Next Index
            If FlowDir <> 0 Then JctIsBranchFlow = True
Done:
        End With
    End Function

    ''' <summary>
    ''' Returns True for a control valve whose state isn't inadequate and that either has an active
    ''' override with the high-flow function or, with no active override, has valve type CV_FCV. An
    ''' FCV-type valve in any other active override therefore gives False.
    ''' </summary>
    Friend Function JctIsFCV(ByRef JctIndex As Integer) As Boolean
        'Purpose:  Return true if this is a fully open FCV
        JctIsFCV = False
        If JctObj(JctIndex).JctType = JCT_CV And JctObj(JctIndex).GetJctState <> jctstatusEnum.jctstatusInadequate Then
            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                            JctIsFCV = True
                    End Select
                Else
                    If .ValveType = CV_FCV Then JctIsFCV = True
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns True for a pump junction with SpecialConditionSolver equal to 0 whose pump is either
    ''' fixed-flow or control-flow. InitializeLegFlows uses it to leave these pumps out when it adds
    ''' pump curve pressure differences.
    ''' </summary>
    Friend Function JctIsFlowPump(ByRef JctIndex As Integer) As Boolean
        'Purpose:  Return true if this is a pump with control type of fixed flow rate or fixed flow per hydraulic structure lookup
        JctIsFlowPump = False
        If JctObj(JctIndex).JctType = JCT_Pump And JctObj(JctIndex).SpecialConditionSolver = 0 Then
            With JctObj(JctIndex).JPump
                If .IsFixedFlowPump Then
                    JctIsFlowPump = True
                ElseIf .IsControlFlowPump Then
                    JctIsFlowPump = True
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns True for a pump with fixed-flow, control-flow, discharge-pressure or
    ''' suction-pressure control; unlike JctIsFlowPump, it doesn't check SpecialConditionSolver.
    ''' When CheckPressureOnly is set, the two flow branches fail and the test falls through to the
    ''' pressure checks, so the pump is judged on its pressure control alone.
    ''' </summary>
    Private Function JctIsControlOrFlowPump(ByRef JctIndex As Integer, Optional ByRef CheckPressureOnly As Boolean = False) As Boolean
        'Purpose:  Return true if this is a pump with control type of fixed pressure (charge or discharge pressure), fixed flow rate, or fixed flow per hydraulic structure lookup

        JctIsControlOrFlowPump = False
        If JctObj(JctIndex).JctType = JCT_Pump Then
            With JctObj(JctIndex).JPump
                If .IsFixedFlowPump And Not CheckPressureOnly Then
                    JctIsControlOrFlowPump = True
                ElseIf .IsControlFlowPump And Not CheckPressureOnly Then
                    JctIsControlOrFlowPump = True
                ElseIf .IsControlDischargePressurePump Then
                    JctIsControlOrFlowPump = True
                ElseIf .IsControlSuctionPressurePump Then
                    JctIsControlOrFlowPump = True
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns True for any control valve of type CV_PDCV, read directly from ValveType with no
    ''' check of the valve's state or override, unlike the other valve predicates here.
    ''' </summary>
    Friend Function JctIsPDCV(ByRef JctIndex As Integer) As Boolean
        'Purpose:  Return true if this is a partially open CV

        Dim State As Integer

        JctIsPDCV = False
        If JctObj(JctIndex).JctType = JCT_CV Then
            State = JctObj(JctIndex).JControlValve.ValveType
            If State = CV_PDCV Then JctIsPDCV = True
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as JctIsFCV: an active override counts only with the
    ''' high-outlet-pressure function, and without an active override the valve must have type
    ''' CV_PRV; inadequate valves give False. MapKnownFlows uses this and JctIsPSV to stop the other
    ''' legs at such a junction from counting as flow-coefficient legs.
    ''' </summary>
    Friend Function JctIsPRV(ByRef JctIndex As Integer) As Boolean
        'Purpose:  Return true if this is a fully open PRV or a FCV in override
        JctIsPRV = False
        If JctObj(JctIndex).JctType = JCT_CV And JctObj(JctIndex).GetJctState <> jctstatusEnum.jctstatusInadequate Then
            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                            JctIsPRV = True
                    End Select
                Else
                    If .ValveType = CV_PRV Then JctIsPRV = True
                End If
            End With
        End If

    End Function

    ''' <summary>
    ''' Follows the same pattern as JctIsPRV, using the low-inlet-pressure override function or,
    ''' with no active override, valve type CV_PSV.
    ''' </summary>
    Friend Function JctIsPSV(ByRef JctIndex As Integer) As Boolean

        'Purpose:  Return true if this is a fully open PSV or a FCV in override
        JctIsPSV = False
        If JctObj(JctIndex).JctType = JCT_CV And JctObj(JctIndex).GetJctState <> jctstatusEnum.jctstatusInadequate Then
            With JctObj(JctIndex).JControlValve
                If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
                    Select Case .OverrideFunction
                        Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                            JctIsPSV = True
                    End Select
                Else
                    If .ValveType = CV_PSV Then JctIsPSV = True
                End If
            End With
        End If

    End Function

    ''' <summary>
    ''' Returns the jet pump's pressure difference, scaled by the junction's DesignFactor, from the
    ''' ratio of the suction leg's flow to the junction flow. A junction flow of zero or a nonzero
    ''' SpecialCondition returns 0, which also keeps that ratio from dividing by zero. Each pressure
    ''' ratio becomes a suction pressure equal to OutputPressure plus the supply-output gap divided
    ''' by the ratio; for example, output 100, supply 400 and a zero-flow ratio of 3 give 200, and a
    ''' max-flow ratio of 6 gives 150.
    ''' </summary>
    Private Function JetPumpDP(ByRef jct As Integer) As Single
        'Purpose: Calculate the DP across a jet pump

        Dim InletPipeIndex As Integer
        Dim SuctionLeg As Integer
        Dim DeltaP As Double = 0.0#
        Dim PRatioZeroFlowRatio As Single
        Dim PRatioMaxFlowRatio As Single
        Dim FlowRatio30 As Single
        Dim LegFlowRatio As Single
        Dim AssocPipeIndex As Integer
        Dim PP As JetPump
        Dim PJct As JunctionCommon
        Dim SupplyPressure As Single
        Dim OutputPressure As Single
        Dim LegFlow As Single
        Dim SuctionPressure As Single

        With JctObj(jct)
            If .FlowJct = 0.0# Or .SpecialCondition <> 0 Then Return 0.0

            PJct = JctObj(jct)
            PP = PJct.JJetPump

            With PP
                ' PipeIndex(1) is taken as the suction side; the flow of its leg, divided by the
                ' junction flow, is the flow ratio.
                InletPipeIndex = PJct.PipeIndex(1)
                AssocPipeIndex = PJct.PipeIndex(2)

                SuctionLeg = PipeObj(InletPipeIndex).PipeInWhichLeg
                OutputPressure = CSng(PJct.OutputPressureStag)
                LegFlow = CSng(SolverLegObj(SuctionLeg).FlowLeg)
                'Calc ratio of flows for 30 PR
                SupplyPressure = PP.JetPumpSupplyPressure
                LegFlowRatio = LegFlow / PJct.FlowJct

                'convert max flowratio to single 
                FlowRatio30 = .MaxFlowRatio
                PRatioZeroFlowRatio = OutputPressure + (SupplyPressure - OutputPressure) / .PRatioZeroFlowRatio
                ' Reverse suction flow takes the zero-flow-ratio suction pressure, so with the
                ' numbers above DeltaP is 200 - 100 = 100.
                If LegFlow < 0.0# Then
                    'Reverse flow
                    SuctionPressure = PRatioZeroFlowRatio
                    DeltaP = SuctionPressure - OutputPressure

                ElseIf LegFlowRatio <= FlowRatio30 Then
                    'Determine PR ratio at actual flow ratio
                    PRatioMaxFlowRatio = OutputPressure + (SupplyPressure - OutputPressure) / .PRatioMaxFlowRatio
                    ' Between zero and MaxFlowRatio, the suction pressure runs from the zero-flow
                    ' value to the max-flow value, so at MaxFlowRatio the example gives 150 and a
                    ' DeltaP of 50. The result is held at or above OutputPressure so DeltaP isn't
                    ' negative on this branch, and flow ratios above MaxFlowRatio give 0.
                    SuctionPressure = Interpolate_Y(LegFlowRatio, 0.0#, FlowRatio30, PRatioZeroFlowRatio, PRatioMaxFlowRatio)

                    If SuctionPressure < OutputPressure Then SuctionPressure = OutputPressure
                    DeltaP = SuctionPressure - OutputPressure
                Else
                    DeltaP = 0.0#
                End If

            End With

            Return CSng(.DesignFactor * DeltaP)
        End With

    End Function

    ''' <summary>
    ''' Repeatedly finds legs whose flow is fixed by a mass balance at one end junction, stores that
    ''' flow, then seeds the rest. A leg whose other legs at a junction are all summed or higher
    ''' (not topping) becomes legtypeSummed; a leg at a two-leg junction whose other leg is a
    ''' flow-coefficient leg becomes legtypeDependent. Any change sets Pass to -1 so another sweep
    ''' runs. A leg is changed only while its type is below the new type, so types only rise and the
    ''' loop ends after a sweep that changes nothing.
    ''' </summary>
    Private Sub MapKnownFlows(Optional ByVal CalledDuringTankUpdate As Boolean = False)
        Dim LegIndex As Integer
        Dim Pass As Integer
        Dim Leg As Integer
        Dim Jct As Integer
        Dim NumDep As Integer
        Dim KnownFlowSum As Double
        Dim FlowCoeff As Integer
        Dim EndIndex As Integer
        Dim PrevSign As Integer
        Dim FoundOther As Integer
        Dim PartialKnown As Double
        Dim PJct As JunctionCommon
        Dim UseJct As Boolean

        Pass = -1

        Do While Pass <> 0
            Pass = 0
            For LegIndex = 1 To NumSolverLegObjs
                ' Legs that are already summed or higher are final and aren't examined again.
                If SolverLegObj(LegIndex).LegType < SolverLegObject.legtypeEnum.legtypeSummed Then
                    For EndIndex = 1 To 2
                        ' Either end junction can fix the leg; end 1 is tried first, and a
                        ' successful assignment leaves the EndIndex loop.
                        Jct = SolverLegObj(LegIndex).JctIndexAtEndPoint(EndIndex)
                        PJct = JctObj(Jct)
                        UseJct = True
                        ' Junction types listed here are left out of the balance by clearing
                        ' UseJct; the pressure-reference types are left out only when they join
                        ' more than one pipe.
                        If PJct.JctType = JCT_ReducerExpander And PJct.SpecialConditionSolver = 0 Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_Tank Then
                            Exit For
                        ElseIf PJct.JctType = 2 And PJct.NumberOfPipes > 1 And Not PJct.SystemCurveIsFixedFlow Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_DefinedPressure And PJct.NumberOfPipes > 1 Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_HGL And PJct.IsReferencePressure And JctObj(Jct).NumberOfPipes > 1 Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_PressureTank And PJct.IsReferencePressure And JctObj(Jct).NumberOfPipes > 1 Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_PressureElevTank And PJct.IsReferencePressure And JctObj(Jct).NumberOfPipes > 1 Then
                            UseJct = False
                        ElseIf PJct.JctType = JctType_JetPump Then
                            Exit For
                        ElseIf JctIsControlDischargePressurePump(Jct) Or JctIsControlSuctionPressurePump(Jct) Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_Summer And PJct.SpecialConditionSolver = 0 Then
                            UseJct = False
                        ElseIf PJct.JctType = 21 And Is_Exit_Type(Jct) Or (PJct.JctType = 21 AndAlso PJct.JReliefValve.ValveType = 1 AndAlso JctObj(Jct).JReliefValve.Balanced AndAlso PJct.JReliefValve.ValveState = 0) Then
                            UseJct = False
                        ElseIf PJct.JctType = JCT_Prescribed Then
                            UseJct = False
                        End If
                        PJct = Nothing

                        If UseJct Then
                            NumDep = 0
                            FlowCoeff = 0
                            ' A JCT_Cont junction's own nonzero FlowJct starts the balance, so it
                            ' takes part in the flow derived below.
                            If JctObj(Jct).JctType = JCT_Cont And JctObj(Jct).FlowJct <> 0.0# Then
                                KnownFlowSum = JctObj(Jct).FlowJct
                                PartialKnown = KnownFlowSum
                            Else
                                KnownFlowSum = 0.0#
                                PartialKnown = 0.0#
                            End If
                            ' PrevSign defaults to 1 and becomes the sign this leg has in the
                            ' junction's LegsAtJctSigned.
                            PrevSign = 1

                            ' Every other leg must be known. A leg that is summed or higher (not
                            ' topping) adds to NumDep; a dependent-or-higher leg adds to
                            ' FlowCoeff, but only when the junction isn't a PRV or PSV and its
                            ' PumpCtrlState is 4 or less. Both kinds add their signed flow to
                            ' KnownFlowSum. Any other leg leaves an unknown in the balance, so the
                            ' counters reset and no leg is assigned from this junction.
                            For Leg = 1 To JctObj(Jct).NumLegsAtJct
                                FoundOther = JctObj(Jct).LegsAtJct(Leg)
                                If LegIndex = FoundOther Then
                                    PrevSign = Sign(JctObj(Jct).LegsAtJctSigned(Leg))
                                ElseIf SolverLegObj(FoundOther).LegType >= SolverLegObject.legtypeEnum.legtypeSummed And SolverLegObj(FoundOther).LegType <> SolverLegObject.legtypeEnum.legtypeTopping Then
                                    NumDep = NumDep + 1
                                    KnownFlowSum = KnownFlowSum + SolverLegObj(FoundOther).FlowLeg * Sign(JctObj(Jct).LegsAtJctSigned(Leg))
                                ElseIf SolverLegObj(FoundOther).LegType >= SolverLegObject.legtypeEnum.legtypeDependent And SolverLegObj(FoundOther).LegType <> SolverLegObject.legtypeEnum.legtypeTopping _
                                        And Not JctIsPRV(Jct) And Not JctIsPSV(Jct) And Pump_Mod.PumpCtrlState(Jct) <= 4 Then
                                    FlowCoeff = FlowCoeff + 1       'only makes sense for one other flow coeff leg
                                    KnownFlowSum = KnownFlowSum + SolverLegObj(FoundOther).FlowLeg * Sign(JctObj(Jct).LegsAtJctSigned(Leg))
                                Else
                                    NumDep = 0
                                    FlowCoeff = 0
                                    Exit For
                                End If
                            Next Leg

                            ' When all other legs are summed and none is a flow-coefficient leg,
                            ' this leg's flow closes the balance: -PrevSign times KnownFlowSum.
                            ' Example: this leg is signed +1, and the others are a summed flow of
                            ' 2 signed +1 and a flow of 3 signed -1. KnownFlowSum is 2 - 3 = -1,
                            ' so FlowLeg = 1, and the signed flows add to 1 + 2 - 3 = 0.
                            If NumDep > 0 And FlowCoeff = 0 And SolverLegObj(LegIndex).LegType < SolverLegObject.legtypeEnum.legtypeSummed Then

                                With SolverLegObj(LegIndex)
                                    .LegType = SolverLegObject.legtypeEnum.legtypeSummed
                                    .FlowLeg = KnownFlowSum * (-1 * PrevSign)
                                End With
                                ' Another sweep is needed, since this leg's new type may complete
                                ' a balance for a leg already passed in this sweep.
                                Pass = -1

                                Exit For

                            ElseIf FlowCoeff = 1 And JctObj(Jct).NumLegsAtJct = 2 And SolverLegObj(LegIndex).LegType < SolverLegObject.legtypeEnum.legtypeDependent Then
                                With SolverLegObj(LegIndex)
                                    .LegType = SolverLegObject.legtypeEnum.legtypeDependent
                                    .FlowLeg = KnownFlowSum * (-1 * PrevSign)
                                End With
                                Pass = -1
                                Exit For
                            End If
                        End If
                    Next EndIndex
                End If
            Next LegIndex
        Loop

        ' InitializeLegFlows gives a velocity-based guess only to legs still at zero flow, so
        ' flows derived above aren't replaced by that guess.
        InitializeLegFlows(CalledDuringTankUpdate)

        TransferLegFlowToPipe(0)

        UpdateVolBalJcts()

        SetNEQNS()
    End Sub

    ''' <summary>
    ''' Gives legs a starting flow and adds the pump and jet pump pressure differences at that flow
    ''' onto their legs. During a tank update, variable legs first take their first pipe's current
    ''' output flow. Legs of type up to legtypeDependentDirect that are still at zero get the mass
    ''' flow for a velocity of 5 in their first pipe, 5 × rho × reduced area; for example, rho 1000
    ''' and area 0.01 give 50.
    ''' </summary>
    Private Sub InitializeLegFlows(ByVal CalledDuringTankUpdate As Boolean)
        Dim LegIndex As Integer
        Dim DWCFP As Single
        Dim CheckFlowRate As Double
        Dim JctIndex As Integer
        Dim JetJctIndex As Integer

        For LegIndex = 1 To NumSolverLegObjs
            With SolverLegObj(LegIndex)

                If CalledDuringTankUpdate And .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                    .FlowLeg = PipeObj(.PipeIndex(1)).OutputFlowPipe
                End If
                If .LegType <= SolverLegObject.legtypeEnum.legtypeDependentDirect And .FlowLeg = 0.0# Then
                    'Set an initial velocity of 5 at all spots where this is possible
                    With PipeObj(.PipeIndex(1))
                        DWCFP = 5.0F * .rho * .Area(diaChangeEnum.diaSolverReduced)
                    End With
                    .FlowLeg = DWCFP
                End If
            End With
        Next LegIndex

        ' The loop below adds onto PumpDPArray and JetPumpDPArray instead of assigning them.
        ZeroPumpDPInLegs(-1)

        ' This section is skipped entirely when the model has no pumps or jet pumps.
        If ComponentData.NumberOfComponentTypes(JCT_Pump) + ComponentData.NumberOfComponentTypes(JctType_JetPump) > 0 Then
            For JctIndex = 1 To MaxJctIndex
                Select Case JctObj(JctIndex).JctType
                    Case JCT_Pump
                        ' Only pumps with a PumpCtrlState of 3 or less, and whose flow is neither
                        ' fixed nor controlled, get a curve-based pressure difference.
                        If PumpCtrlState(JctIndex) <= 3 Then
                            If Not JctIsFlowPump(JctIndex) Then
                                ' Category 4 pumps take their difference from PumpAsTurbineDP at
                                ' the leg's current flow, without the flow cap applied below.
                                If JctObj(JctIndex).JPump.PumpCategory = 4 Then
                                    LegIndex = JctObj(JctIndex).JctInWhichLeg
                                    If LegIndex > 0 Then
                                        With SolverLegObj(LegIndex)
                                            'Here, we need to get the dp across the propeller pump dep on rotation direction of flow. If we establish flow in the wrong rotation direction, we can get the initial kinetic energy across the propeller pump.
                                            .PumpDPArray = PumpAsTurbineDP(JctIndex, .FlowLeg, -1, False) + .PumpDPArray
                                        End With
                                    End If
                                Else

                                    CheckFlowRate = MaxPumpMDot(JctIndex)
                                    LegIndex = JctObj(JctIndex).JctInWhichLeg
                                    If LegIndex > 0 Then
                                        With SolverLegObj(LegIndex)
                                            ' A leg flow above the pump's MaxPumpMDot is replaced
                                            ' by half that limit before the pump curve is read;
                                            ' for example, a limit of 40 and a flow of 50 give 20.
                                            ' A limit of 0 leaves the flow alone, and so does a
                                            ' leg that is summed or higher.
                                            If .FlowLeg > CheckFlowRate And CheckFlowRate > 0.0# And .LegType < SolverLegObject.legtypeEnum.legtypeSummed Then
                                                .FlowLeg = CheckFlowRate / 2.0#
                                            End If
                                            .PumpDPArray = PumpDP(JctIndex, .FlowLeg, False, False, -1, False, False, -1) + .PumpDPArray
                                        End With
                                    End If
                                End If
                            End If 'JctIsFlowPump()
                        End If
                    Case JctType_JetPump
                        ' JetJctIndex holds the jet pump's second pipe, and JetPumpDP's result is
                        ' added to that pipe's leg.
                        JetJctIndex = JctObj(JctIndex).PipeIndex(2)
                        ' Find the suction leg flow and use it to set the initial pressure drop.
                        LegIndex = PipeObj(JetJctIndex).PipeInWhichLeg
                        SolverLegObj(LegIndex).JetPumpDPArray = SolverLegObj(LegIndex).JetPumpDPArray + JetPumpDP(JctIndex)
                End Select
            Next JctIndex
        End If

    End Sub

    ''' <summary>
    ''' Prepares the model for a steady run when FORMMDI.ModelReady is set: solver data setup, model
    ''' setup, ChkConfig and InitialGuess, then MapKnownFlows on whatever leg types and flows are in
    ''' SolverLegObj by then. Otherwise only the connection indexes and the model status are
    ''' refreshed. With ErrorTrap on, On Error Resume Next skips a failing call and the next one
    ''' still runs.
    ''' </summary>
    Friend Sub MapLegs()

        Dim md As analysisTypeEnum
        Dim SkipInitialization As Boolean
        Dim PressureGradeFlag As Boolean

        If ErrorTrap Then On Error Resume Next

        'Should only be called after models have been check in CTZCheckGeomModMode
        If FORMMDI.ModelReady Then
            md = analysisTypeEnum.analysisTypeSteady
            SkipInitialization = True
            SetupInitialSolverData(md, SkipInitialization)

            SkipInitialization = True
            PressureGradeFlag = False
            SetupModelToRun(SkipInitialization, PressureGradeFlag, True)

            SkipInitialization = False
            ChkConfig(SkipInitialization)

            SkipInitialization = False

            InitialGuess(SkipInitialization)

            MapKnownFlows()

        Else
            SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeBoth, 0)
            SkipInitialization = False
            PressureGradeFlag = False
            SetModelStatus(SkipInitialization, PressureGradeFlag, True)
        End If

    End Sub

    ''' <summary>
    ''' Returns a short label such as "LT: Sum" for a leg's type. A type not listed leaves
    ''' LegTypeStr as Nothing, which &amp; treats as empty, giving just "LT: ".
    ''' </summary>
    Friend Function GetLegTypeShort(ByVal Leg As Integer) As String
        Dim LocalLegType As SolverLegObject.legtypeEnum
        Dim LegTypeStr As String
        Dim Index As Integer

        If ErrorTrap Then On Error Resume Next

        With SolverLegObj(Leg)
            Select Case .LegType
                Case SolverLegObject.legtypeEnum.legtypeVariable
                    LegTypeStr = "Var"
                Case SolverLegObject.legtypeEnum.legtypeDependent
                    LegTypeStr = "Dep"
                Case SolverLegObject.legtypeEnum.legtypeDependentIndirect
                    LegTypeStr = "Dep InDir"
                Case SolverLegObject.legtypeEnum.legtypeDependentDirect
                    LegTypeStr = "Dep Dir"
                Case SolverLegObject.legtypeEnum.legtypeSummed
                    LegTypeStr = "Sum"
                Case SolverLegObject.legtypeEnum.legtypeSet
                    LegTypeStr = "Set"
                Case SolverLegObject.legtypeEnum.legtypeSetExternal
                    LegTypeStr = "Set Ext"
                Case SolverLegObject.legtypeEnum.legtypeSetInternal
                    LegTypeStr = "Set Int"
                Case SolverLegObject.legtypeEnum.legtypeClosed
                    LegTypeStr = "Cls"
                Case SolverLegObject.legtypeEnum.legtypeTopping
                    LegTypeStr = "Top"
            End Select
            GetLegTypeShort = "LT: " & LegTypeStr
        End With
    End Function


    ''' <summary>
    ''' Takes each connected pipe's absolute value of mass flow × enthalpy and returns the largest,
    ''' or 0 when there are no pipes. A positive PipeIndexSigned uses the pipe's end-2 stagnation
    ''' temperature and a negative one uses end 1; entries signed 0 are skipped. The enthalpy uses
    ''' the pipe's specific heat and average pressure with the junction's FluidIndex.
    ''' </summary>
    Private Function MaxFlowEnergyIntoJct(ByRef JctIndex As Integer) As Double
        'Purpose:  Return the largest enthalpy flow delivered to or taken from a (heat transfer) jct by any one of its connected pipes

        Dim PipeCount As Integer
        Dim PipeIndex As Integer
        Dim PipeMaxEnthalpy As Single
        Dim JctMaxEnthalpy As Single
        Dim TRef As Double

        JctMaxEnthalpy = 0.0#

        TRef = CalcTRef(JctIndex)
        With JctObj(JctIndex)
            For PipeCount = 1 To .NumberOfPipes
                PipeIndex = .PipeIndex(PipeCount)
                If .PipeIndexSigned(PipeCount) > 0 Then
                    'Pipe is headed into the jct.
                    PipeMaxEnthalpy = System.Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * Enthalpy((PipeObj(PipeIndex).FluidSpecificHeat), PipeObj(PipeIndex).OutputTemperatureStag(2), PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex))
                    If PipeMaxEnthalpy > JctMaxEnthalpy Then JctMaxEnthalpy = PipeMaxEnthalpy
                ElseIf .PipeIndexSigned(PipeCount) < 0 Then
                    PipeMaxEnthalpy = System.Math.Abs(PipeObj(PipeIndex).OutputFlowPipe * Enthalpy((PipeObj(PipeIndex).FluidSpecificHeat), PipeObj(PipeIndex).OutputTemperatureStag(1), PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex))
                    If PipeMaxEnthalpy > JctMaxEnthalpy Then JctMaxEnthalpy = PipeMaxEnthalpy
                End If
            Next PipeCount
        End With
        Return JctMaxEnthalpy

    End Function


    ''' <summary>
    ''' Returns the largest absolute flow among the junction's pipes: flow / rho when FlowType is 0,
    ''' the raw flow otherwise, or 0 when there are no pipes. A negative TimeStep reads the pipes'
    ''' current values; otherwise flow and density come from stored pipe output columns 4 and 52 for
    ''' that time step. Example: flows of 10 and -30 with rho 1000 and FlowType 0 give 0.03. The
    ''' result passes through Single before it is returned.
    ''' </summary>
    Private Function MaxFlowIntoJct(ByRef JctIndex As Integer, ByRef FlowType As Integer, Optional ByRef TimeStep As Integer = -1) As Double
        Dim PipeCount As Integer
        Dim PipeIndex As Integer
        Dim PipeFlow As Double
        Dim RHO As Double
        Dim PipeSolverFlow() As Double
        Dim PipeSolverRho() As Double
        Dim CurCol As Integer
        Dim ColIndex As Integer
        Dim RowOptions As String
        Dim ColNumber As Integer


        If Not (TimeStep < 0) Then
            ReDim PipeSolverFlow(MaxPipeIndex)
            ReDim PipeSolverRho(MaxPipeIndex)

            ColNumber = 4
            RowOptions = ""
            GetPipeOutputVars(PipeSolverFlow, ColNumber, RowOptions, CurCol, False, False, TimeStep, False, 3)

            ColNumber = 52
            RowOptions = ""
            GetPipeOutputVars(PipeSolverRho, ColNumber, RowOptions, ColIndex, False, False, TimeStep, False, 3)
        End If

        MaxFlowIntoJct = 0.0#
        With JctObj(JctIndex)
            For PipeCount = 1 To .NumberOfPipes
                PipeIndex = .PipeIndex(PipeCount)
                ' A pipe index of 0 is skipped.
                If PipeIndex Then
                    If TimeStep < 0 Then
                        PipeFlow = PipeObj(PipeIndex).OutputFlowPipe
                        RHO = PipeObj(PipeIndex).rho
                    Else
                        PipeFlow = PipeSolverFlow(PipeIndex)
                        RHO = PipeSolverRho(PipeIndex)
                    End If
                    If Abs(PipeFlow) / If(FlowType = 0, RHO, 1.0#) > MaxFlowIntoJct Then
                        If FlowType = 0 Then
                            MaxFlowIntoJct = CSng(Abs(PipeFlow) / RHO)
                        Else
                            MaxFlowIntoJct = CSng(Abs(PipeFlow))
                        End If
                    End If
                End If
            Next PipeCount
        End With
    End Function

    ''' <summary>
    ''' Returns one pressure for a pipe, chosen by Range, with static values made by StaticPress
    ''' from each end's stagnation pressure, the pipe's flow, reduced area and density. Some
    ''' solution statuses return GetSpecialOutputFlags(4) instead, and a Range outside 1 to 6
    ''' returns 0.
    ''' </summary>
    Friend Function MaxMinPipePress(ByRef PipeIndex As Integer, Range As Integer, Optional ByRef UseStagForMaxMin As Boolean = False, Optional ByRef BaseOnGagePressure As Boolean = False) As Single
        Dim InGagePressure As Single
        Dim OutGagePressure As Single
        Dim InStatPressure As Single
        Dim OutStatPressure As Single
        Dim PValue As Single

        With PipeObj(PipeIndex)
            InGagePressure = CSng(.OutputPressureStag(1))
            OutGagePressure = CSng(.OutputPressureStag(2))
            ' Get the static pressure at each end of the pipe
            InStatPressure = StaticPress(InGagePressure, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
            OutStatPressure = StaticPress(OutGagePressure, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
            Select Case Range
                Case 1, 3 'range  = 1 means static and range = 3 means stag at inlet end of pipe

                    ' At the inlet, statusAbort3 and statusCutSegment give the special flag; the
                    ' outlet cases below use statusReductionExpansion in place of
                    ' statusCutSegment.
                    If .SolutionStatus = SolverStatusEnum.statusAbort3 Or .SolutionStatus = SolverStatusEnum.statusCutSegment Then
                        PValue = CSng(GetSpecialOutputFlags(4, False))
                    ElseIf Range = 1 Then
                        PValue = InStatPressure
                    Else
                        PValue = InGagePressure
                    End If
                Case 2, 4 'range  = 2 means static and range = 4 means stag at outlet end of pipe

                    If .SolutionStatus = SolverStatusEnum.statusAbort3 Or .SolutionStatus = SolverStatusEnum.statusReductionExpansion Then
                        PValue = CSng(GetSpecialOutputFlags(4, False))
                    ElseIf Range = 2 Then
                        PValue = OutStatPressure
                    Else
                        PValue = OutGagePressure
                    End If
                Case 5, 6 'range  = 5 means the highest and range = 6 means the lowest pressure along the pipe

                    ' For the extremes, statusCutSegment returns the outlet stagnation pressure
                    ' and statusReductionExpansion the inlet one, with no gage or static
                    ' adjustment.
                    If .SolutionStatus = SolverStatusEnum.statusAbort3 Then
                        PValue = CSng(GetSpecialOutputFlags(4, False))
                    ElseIf .SolutionStatus = SolverStatusEnum.statusCutSegment Then
                        PValue = OutGagePressure
                    ElseIf .SolutionStatus = SolverStatusEnum.statusReductionExpansion Then
                        PValue = InGagePressure
                    Else
                        If Range = 5 Then 'pick the maximum pressure
                            ' A pipe with one length segment compares only its two ends.
                            ' BaseOnGagePressure subtracts each end's ambient pressure first, and
                            ' UseStagForMaxMin picks stagnation values over static ones.
                            If Not (.NumLengthSegments > 1) Then
                                If BaseOnGagePressure Then
                                    If UseStagForMaxMin Then
                                        InGagePressure = InGagePressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0F, 0)
                                        OutGagePressure = OutGagePressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0F, 0)
                                        PValue = CSng(Maximum(InGagePressure, OutGagePressure))
                                    Else
                                        InStatPressure = InStatPressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0F, 0)
                                        OutStatPressure = OutStatPressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0F, 0)
                                        PValue = CSng(Maximum(InStatPressure, OutStatPressure))
                                    End If
                                Else
                                    If UseStagForMaxMin Then
                                        PValue = CSng(Maximum(InGagePressure, OutGagePressure))
                                    Else
                                        PValue = CSng(Maximum(InStatPressure, OutStatPressure))
                                    End If

                                End If
                            Else


                                ' With several segments, the stored stagnation extreme is
                                ' converted to static here whether or not UseStagForMaxMin is set.
                                With PipeObj(PipeIndex)
                                    PValue = .PressureStagMaxMin(MaxMinEnum.MaxFlag, BaseOnGagePressure)
                                    PValue = StaticPress(PValue, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
                                End With
                            End If
                        Else '(range = 6) pick the minimum pressure
                            If Not (.NumLengthSegments > 1) Then
                                If BaseOnGagePressure Then
                                    If UseStagForMaxMin Then
                                        InGagePressure = InGagePressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0F, 0)
                                        OutGagePressure = OutGagePressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0F, 0)
                                        PValue = CSng(Minimum(InGagePressure, OutGagePressure))
                                    Else
                                        InStatPressure = InStatPressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, 0.0F, 0)
                                        OutStatPressure = OutStatPressure - GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2, 0.0F, 0)
                                        PValue = CSng(Minimum(InStatPressure, OutStatPressure))
                                    End If
                                Else
                                    If UseStagForMaxMin Then
                                        PValue = CSng(Minimum(InGagePressure, OutGagePressure))
                                    Else
                                        PValue = CSng(Minimum(InStatPressure, OutStatPressure))
                                    End If

                                End If
                            Else
                                With PipeObj(PipeIndex)
                                    PValue = .PressureStagMaxMin(MaxMinEnum.MinFlag, BaseOnGagePressure)
                                    PValue = StaticPress(PValue, .OutputFlowPipe, .Area(diaChangeEnum.diaSolverReduced), .rho)
                                End With
                            End If
                        End If
                    End If
            End Select

        End With

        MaxMinPipePress = PValue
    End Function

    ''' <summary>
    ''' Returns a mass flow limit for a pump of PumpType 0 with curve fit type 1 or 2. Any other
    ''' junction type, pump type or fit type returns 0, which InitializeLegFlows treats as no limit.
    ''' </summary>
    Friend Function MaxPumpMDot(ByRef JctIndex As Integer) As Double
        ' ************************************************************
        ' Purpose:  Set the limit on a pumps mass flow rate to the curve
        '           fit flow where DH = 0 OR to the max flow in the data
        '           set, whichever is smaller. Used to limit some connected
        '           leg initial guesses to feasible flows.
        ' ************************************************************
        Dim Index As Integer
        Dim CurveFit(4) As Single
        Dim NumNonZeroCoeff As Integer
        Dim PipeIndex As Integer
        Dim RawDataIndex As Integer
        Dim CheckFlowRate As Single
        Dim PumpKnownByZeroFlow As Boolean

        If JctObj(JctIndex).JctType <> JCT_Pump Then Return 0.0#

        With JctObj(JctIndex).JPump
            If .PumpType = 0 Then
                Select Case .PumpConfig(.CurrentConfig).CurveFitType
                    Case 1
                        ' An all-zero fit gives 0. Otherwise, trailing zero coefficients are
                        ' trimmed, so (a, b, c, 0, 0) passes 3 coefficients to FindPumpCurveZero.
                        ' The zero test reads CurveFitConstant, while the coefficients passed on
                        ' come from CurveFitConstantSolver. CurveFit holds five entries, so
                        ' NumCurveFitConsts must not exceed 5.
                        PumpKnownByZeroFlow = True
                        With .PumpConfig(.CurrentConfig)
                            For Index = 0 To 4
                                If Not (.CurveFitConstant(Index) = 0.0#) Then
                                    PumpKnownByZeroFlow = False
                                    Exit For
                                End If
                            Next Index
                        End With
                        If PumpKnownByZeroFlow Then Return 0.0#
                        With .PumpConfig(.CurrentConfig)
                            NumNonZeroCoeff = 0
                            For Index = 0 To .NumCurveFitConsts - 1
                                CurveFit(Index) = .CurveFitConstantSolver(Index)
                                If Not (CurveFit(Index) = 0.0#) Then NumNonZeroCoeff = Index + 1
                            Next Index
                        End With
                        If NumNonZeroCoeff > 0 Then MaxPumpMDot = FindPumpCurveZero(CurveFit, NumNonZeroCoeff)
                    Case 2
                        With .PumpConfig(.CurrentConfig)
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            RawDataIndex = ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)

                            ' Starting from the second point, the first point whose first-column Y
                            ' is at or below 0 marks the zero crossing, and X is interpolated at Y
                            ' = 0 between that point and the one before it. On a straight line,
                            ' points (10, 20) and (20, -10) give 10 + 10 × 20/30, about 16.7.
                            If RawDataIndex > 0 Then
                                With ComponentData.RawDataManager(RawDataIndex)
                                    For Index = 2 To .NumDataPoints
                                        If .YValueSolverUnits(Index, 1) <= 0.0# Then
                                            CheckFlowRate = CSng(Interpolate_Y(0.0#, .YValueSolverUnits(Index - 1, 1), .YValueSolverUnits(Index, 1), .XValueSolverUnits(Index - 1), .XValueSolverUnits(Index)))
                                            If JctObj(JctIndex).JPump.FlowType = 0 Then CheckFlowRate = CheckFlowRate * PipeObj(PipeIndex).rho
                                            Return CheckFlowRate
                                        End If
                                    Next Index
                                    ' If Y never reaches 0 but the last segment falls, the
                                    ' crossing is extrapolated from the last two points. If that
                                    ' segment rises or is flat, or there is only one point, ten
                                    ' times the last X is used. FlowType 0 turns each result into
                                    ' mass flow using the inlet pipe's density, and a data set
                                    ' that isn't found gives 0.
                                    If .NumDataPoints >= 2 Then
                                        If .YValueSolverUnits(.NumDataPoints, 1) < .YValueSolverUnits(.NumDataPoints - 1, 1) Then
                                            CheckFlowRate = CSng(Interpolate_Y(0.0#, .YValueSolverUnits(.NumDataPoints - 1, 1), .YValueSolverUnits(.NumDataPoints, 1), .XValueSolverUnits(.NumDataPoints - 1), .XValueSolverUnits(.NumDataPoints)))
                                            If JctObj(JctIndex).JPump.FlowType = 0 Then CheckFlowRate = CheckFlowRate * PipeObj(PipeIndex).rho
                                            Return CheckFlowRate
                                        End If
                                    End If
                                    CheckFlowRate = 10.0# * .XValueSolverUnits(.NumDataPoints)
                                    If JctObj(JctIndex).JPump.FlowType = 0 Then CheckFlowRate = CheckFlowRate * PipeObj(PipeIndex).rho
                                    Return CheckFlowRate
                                End With
                            Else
                                Return 0.0#
                            End If
                        End With
                End Select
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns whichever of the junction's first two LegsAtJct entries isn't Leg; a leg in neither
    ''' slot gives 0, the function's default value.
    ''' </summary>
    Public Function OtherLegConnectedToJct(ByRef JctIndex As Integer, ByRef Leg As Integer) As Integer
        ' Assumes there are only two legs attached

        With JctObj(JctIndex)

            If .LegsAtJct(1) = Leg Then
                'First leg updated, now update second leg
                Return .LegsAtJct(2)
            ElseIf .LegsAtJct(2) = Leg Then
                'Second leg updated, now update first leg
                Return .LegsAtJct(1)
            End If

        End With
    End Function

    ''' <summary>
    ''' Maps end 1 to 2 and end 2 to 1; any other value returns 0.
    ''' </summary>
    Friend Function OtherEndPoint(ByRef EndPoint As Integer) As Integer
        Select Case EndPoint
            Case 1
                OtherEndPoint = 2
            Case 2
                OtherEndPoint = 1
        End Select
    End Function

End Module
