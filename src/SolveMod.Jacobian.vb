Option Compare Text

Partial Module SolveMod

    '---------- SolverLegObj Arrays/Variables

    Friend Function InOutJctPress(ByRef JctIndex As Integer, ByRef Direction As Integer) As Single
        Dim TempInletPress As Single
        Dim TempOutletPress As Single
        Dim PipeIndexIn As Integer
        Dim PipeIndexOut As Integer
        Dim PipeIn As Integer
        Dim PipeOut As Integer
        Dim IsControlledFlowPump As Boolean = False
        Dim IsControlledDischargeValve As Boolean = False
        Dim IsReliefVacuumEntering As Boolean = False
        ' Direction 1 and 2 ask for the static pressure at the inlet and the outlet, 3 and 4 for
        ' the stagnation pressure there: the static one takes off the dynamic pressure.
        Dim InletDynFactor As Integer = If(Direction = 1, 1, 0) 'Multiplier to include inlet dyn press
        Dim OutletDynFactor As Integer = If(Direction = 2, 1, 0) 'Multiplier to include outlet dyn press
        Dim InletIncludesDyanmicPressure As Boolean = False
        Dim OutletIncludesDyanmicPressure As Boolean = False

        With JctObj(JctIndex)
            'Set pipe indexes (a junction of one pipe reads that pipe on both sides)
            PipeIndexIn = .PipeIndex(1)
            PipeIndexOut = .PipeIndex(If(.NumberOfPipes = 1, 1, 2))
            Select Case .JctType
                Case ClsJunction.JctTypeJunction
                    If (.NumberOfPipes = 2 And .FlowJct = 0) Then
                        'Junction with two pipes, not a flow junction
                        Dim EndPoint1 As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)

                        ' When the junction sits at end 2 of PipeIndex(1), that pipe is read as
                        ' the inlet; otherwise the roles swap and the inlet is read from
                        ' PipeIndex(2).
                        If EndPoint1 = 2 Then
                            TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint1)
                            TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                        Else
                            TempOutletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint1)
                            TempInletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                        End If
                    Else
                        'Junction with multiple legs (only 1 in and 1 out)
                        TempInletPress = .OutputPressureStag
                        TempOutletPress = TempInletPress
                    End If
                Case ClsJunction.JctTypeArbitraryFlow
                    'Flow junction
                    Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                    Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                    TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                    TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                Case ClsJunction.JctTypeBranchingFlow
                    Select Case .JReliefValve.ValveType
                        Case ClsReliefValve.TypeVacuumBreaker
                            'Flow junction
                            TempInletPress = .OutputPressureStag + DP_Jct(JctIndex)
                            TempOutletPress = P_Exit(JctIndex)
                            OutletIncludesDyanmicPressure = False
                        Case ClsReliefValve.TypeReliefValve
                            'Flow junction
                            TempInletPress = .OutputPressureStag
                            TempOutletPress = P_Exit(JctIndex)
                            OutletIncludesDyanmicPressure = False
                            ' This marks the relief valve so that an Inlet request returns
                            ' OutletSingleJctFlow instead of the computed pressure.
                            IsReliefVacuumEntering = True
                        Case ClsReliefValve.TypeReliefValveExit
                            'Flow junction
                            Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                            Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                            TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                            TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    End Select
                Case ClsJunction.JctTypeSubmPump
                    'Flow junction
                    If .JPump.SubmergedPump = True Then
                        TempInletPress = .JPump.SubmergedPressureSolver
                        ' A submerged pump has its single pipe as PipeIndex(1), so that pipe is
                        ' read as the outlet and the inlet comes from the pump's submerged
                        ' pressure.
                        PipeIndexOut = .PipeIndex(1)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    Else
                        'Junction with multiple legs (only 1 in and 1 out)
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    End If
                Case ClsJunction.JctTypeReservoir
                    If .NumberOfPipes = 1 Or .JTank.AllPipesSameDepth = True Then
                        PipeIndexOut = .PipeIndex(1)
                        'Solve with water level
                        TempOutletPress = .JTank.HydroPressAtPipe(1) + .JTank.SurfacePressureSolver
                        TempInletPress = .OutputPressureStag
                    Else
                        'Set outlet pressure to tank elev
                        TempOutletPress = GetSpecialOutputFlags(OutletJctTankPress)
                        'Note : Inlet press is OK, so it won't be recalculated if incorrect
                        TempInletPress = .OutputPressureStag
                    End If
                Case ClsJunction.JctTypeValve
                    If .NumberOfPipes = 1 Then
                        'Junction with multiple legs (only 1 in and 1 out)
                        'Junction with valve as first leg
                        If .PipeIndexSigned(1) > 0 Then
                            TempInletPress = .OutputPressureStag + DP_Jct(JctIndex)
                            TempOutletPress = .OutputPressureStag
                        Else
                            TempOutletPress = .OutputPressureStag
                            TempInletPress = .OutputPressureStag - DP_Jct(JctIndex)
                        End If
                    Else
                        'Junction with valves as connecting pipes: the pressures at the pipe ends, across the valve's drop; the inlet is the pipe that flows in
                        If .PipeIndexSigned(1) < 0 Then PipeIndexIn = .PipeIndex(2) : PipeIndexOut = .PipeIndex(1)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(FindPipeEndpoint(PipeIndexIn, JctIndex))
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(FindPipeEndpoint(PipeIndexOut, JctIndex))
                        InletIncludesDyanmicPressure = True
                        OutletIncludesDyanmicPressure = True
                    End If
                Case ClsJunction.JctTypePump
                    If .NumOpenLegsAtJct <= 1 Then
                        If .PipeIndexSigned(1) < 0 Then
                            'Junction with pump as first leg
                            TempInletPress = DP_Jct(JctIndex)
                            ' Only a DP_Jct above the CheckFlowPump flag is applied; below it the
                            ' other side falls back to P_Exit. DP_Jct is the drop from inlet to
                            ' outlet, so a pump's rise makes it negative; the junction's pressure
                            ' is its suction pressure.
                            If TempInletPress > GetSpecialOutputFlags(CheckFlowPump) Then
                                'Check for flow pump
                                TempOutletPress = .OutputPressureStag + (TempInletPress * Math.Sign(.PipeIndexSigned(1) * Pipeobj(PipeIndexIn).OutputFlowPipe))
                                TempInletPress = .OutputPressureStag
                            Else
                                TempInletPress = .OutputPressureStag
                                TempOutletPress = P_Exit(JctIndex)
                            End If
                            InletIncludesDyanmicPressure = False
                        Else
                            TempOutletPress = DP_Jct(JctIndex)
                            If TempOutletPress > GetSpecialOutputFlags(CheckFlowPump) Then
                                TempOutletPress = .OutputPressureStag - (TempOutletPress * Math.Sign(.PipeIndexSigned(1) * Pipeobj(PipeIndexIn).OutputFlowPipe))
                                TempInletPress = .OutputPressureStag
                            Else
                                TempOutletPress = .OutputPressureStag
                                TempInletPress = P_Exit(JctIndex)
                            End If
                            OutletIncludesDyanmicPressure = False
                        End If
                    Else
                        'Junction with pumps as connecting pipes
                        TempOutletPress = .OutputPressureStag
                        ' Setting IsControlledFlowPump replaces the Inlet and Outlet results with
                        ' flags, but Across still returns OutputPressureStag minus P_Exit.
                        TempInletPress = P_Exit(JctIndex)
                        OutletIncludesDyanmicPressure = False
                        IsControlledFlowPump = True
                    End If
                Case ClsJunction.JctTypeSourceForPipes, ClsJunction.JctTypeSinkForPipes
                    'No loads or sinks at these internal junctions
                    TempInletPress = .OutputPressureStag
                    TempOutletPress = TempInletPress
                Case ClsJunction.JctTypePressureReliefValve
                    If .JValve.ExitType = ClsValve.TypePrvExit Then
                        'Junction with PRV as first leg
                        TempInletPress = .OutputPressureStag + DP_Jct(JctIndex)
                        TempOutletPress = .OutputPressureStag
                        InletIncludesDyanmicPressure = False
                    Else
                        'Set pressures
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    End If
                Case ClsJunction.JctTypeVacuumBreaker
                    'Flow junction
                    'Set pressures
                    Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                    Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                    TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                    TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                Case ClsJunction.JctTypeOrifice
                    If .JOrifice.ExitType = ClsOrifice.TypeOrificeExit Then
                        'Junction with orifice exit as first leg
                        TempInletPress = (.OutputPressureStag + DP_Jct(JctIndex))
                        TempOutletPress = .OutputPressureStag
                        InletIncludesDyanmicPressure = False
                    Else
                        'Set pressures
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    End If
                Case ClsJunction.JctTypeControlValve
                    'Flow junction
                    If .PipeIndexSigned(1) > 0 Then
                        TempInletPress = .OutputPressureStag + DP_Jct(JctIndex)
                        TempOutletPress = .OutputPressureStag
                    Else
                        TempOutletPress = .OutputPressureStag
                        TempInletPress = .OutputPressureStag - DP_Jct(JctIndex)
                    End If
                    If Not CtrlValve.Is_FCV_Active(JctIndex) Then
                        InletIncludesDyanmicPressure = True
                        OutletIncludesDyanmicPressure = True
                    End If
                Case ClsJunction.JctTypeWeir
                    ' A negative UseDownstreamAreaData reads only the inlet pipe; the outlet falls
                    ' back to the junction stagnation pressure.
                    If .JWeir.UseDownstreamAreaData < 0 Then
                        'This means we were unabale to solve for a suitable HD
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                        TempOutletPress = .OutputPressureStag
                    Else
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    End If
                Case Else
                    If IsDeadEndType(JctIndex) = True Then
                        'All flow into jct
                        TempInletPress = .OutputPressureStag
                        TempOutletPress = .OutputPressureStag
                    Else
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletPress = Pipeobj(PipeIndexIn).OutputPressureStag(EndPoint)
                        TempOutletPress = Pipeobj(PipeIndexOut).OutputPressureStag(EndPoint2)
                    End If
            End Select
            ' A fixed-flow system curve overrides every type branch above: both sides become the
            ' junction stagnation pressure, so Across returns 0.
            If .SystemCurveIsFixedFlow = True Then
                TempInletPress = .OutputPressureStag
                TempOutletPress = .OutputPressureStag
            End If
            ' Any Direction other than 1 to 4 or AcrossJct leaves the function at its default of 0.
            If Direction = Inlet Or Direction = 3 Then
                ' The status test is made before any value is returned, so out-of-balance, unknown
                ' and at-PRV/RV junctions report OutletJctFlag in place of a pressure.
                If (.SolutionStatus = clsJunction.jslOutOfBalance) Or _
                    (.SolutionStatus = clsJunction.jslUnknown) Or _
                    (.SolutionStatus = clsJunction.jslAtPRV_RV) Then
                    'For NaN checks
                    InOutJctPress = GetSpecialOutputFlags(OutletJctFlag)
                Else
                    ' For the static pressure (Direction 1) an inlet of 50 with a dynamic
                    ' pressure of 3 returns 47; for the stagnation pressure it returns 50.
                    InOutJctPress = TempInletPress - (JctDynPress(JctIndex, Inlet, TempInletPress) * InletDynFactor)
                    ' These flags replace the value just computed; a controlled-flow pump reports
                    ' OutletJunction_InFlowPump here and OutletSingleJctFlow on the outlet side.
                    If IsControlledFlowPump Then
                        InOutJctPress = GetSpecialOutputFlags(OutletJunction_InFlowPump)
                    ElseIf IsControlledDischargeValve Then
                        InOutJctPress = GetSpecialOutputFlags(OutletCtlVlvFixedDP)
                    ElseIf IsReliefVacuumEntering = True Then
                        InOutJctPress = GetSpecialOutputFlags(OutletSingleJctFlow)
                    End If
                End If
            ElseIf Direction = Outlet Or Direction = 4 Then
                If (.SolutionStatus = clsJunction.jslOutOfBalance) Or _
                   (.SolutionStatus = clsJunction.jslUnknown) Or _
                   (.SolutionStatus = clsJunction.jslAtPRV_RV) Then
                    InOutJctPress = GetSpecialOutputFlags(OutletJctFlag)
                Else
                    InOutJctPress = TempOutletPress - (JctDynPress(JctIndex, Outlet, TempOutletPress) * OutletDynFactor)
                    If IsControlledFlowPump Then
                        InOutJctPress = GetSpecialOutputFlags(OutletSingleJctFlow)
                    ElseIf IsControlledDischargeValve Then
                        InOutJctPress = GetSpecialOutputFlags(OutletCtlVlvFixedDP)
                    End If
                End If
            ElseIf Direction = AcrossJct Then
                ' Across also flags jslAtPSV, which the Inlet and Outlet branches do not.
                If (.SolutionStatus = clsJunction.jslOutOfBalance) Or _
                   (.SolutionStatus = clsJunction.jslUnknown) Or _
                   (.SolutionStatus = clsJunction.jslAtPRV_RV) Or _
                   (.SolutionStatus = clsJunction.jslAtPSV) Then
                    InOutJctPress = GetSpecialOutputFlags(OutletJctFlag)
                Else
                    ' Across is outlet minus inlet: an inlet of 120 and an outlet of 95 give -25.
                    InOutJctPress = TempOutletPress - TempInletPress
                End If
            End If
        End With
    End Function

    Private Function InOutJctTemp(
ByRef JctIndex As Integer,
ByRef Direction As String,
Optional ByRef StaticProps As Boolean = False) As Single
        'Calculates the inlet or outlet temp of the junction and returns the
        'actual inlet and outlet temperature, denoted by the passed variable
        'DIRECTION
        Dim TempInletTemp As Single
        Dim TempOutletTemp As Single
        Dim PipeIndexIn As Integer
        Dim PipeIndexOut As Integer
        Dim PipeIn As Integer
        Dim PipeOut As Integer

        With JctObj(JctIndex)
            Select Case .JctType
                Case ClsJunction.JctTypeJunction,
                     ClsJunction.JctTypeArbitraryFlow,
                     ClsJunction.JctTypeBranchingFlow
                    'No temp change at flow or tee junctions
                    TempInletTemp = .OutputTemperatureStag
                    TempOutletTemp = TempInletTemp
                Case ClsJunction.JctTypeSubmPump
                    '2016 Update for flow jcts
                    If .JPump.SubmergedPump = True Then
                        ' The submerged pump's outlet temperature comes from its solver value, and
                        ' the inlet is read from the end of its single pipe.
                        TempOutletTemp = .JPump.SubmergedTemperatureSolver
                        PipeIndexOut = .PipeIndex(1)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletTemp = Pipeobj(PipeIndexOut).OutputTemperatureStag(EndPoint2)
                    Else
                        PipeIndexIn = .PipeIndex(1)
                        PipeIndexOut = .PipeIndex(2)
                        Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                        Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                        TempInletTemp = Pipeobj(PipeIndexIn).OutputTemperatureStag(EndPoint)
                        TempOutletTemp = Pipeobj(PipeIndexOut).OutputTemperatureStag(EndPoint2)
                    End If
                Case ClsJunction.JctTypeFCV
                    PipeIndexIn = .PipeIndex(1)
                    PipeIndexOut = .PipeIndex(2)
                    Dim EndPoint As Integer = FindPipeEndpoint(PipeIndexIn, JctIndex)
                    Dim EndPoint2 As Integer = FindPipeEndpoint(PipeIndexOut, JctIndex)
                    TempInletTemp = Pipeobj(PipeIndexIn).OutputTemperatureStag(EndPoint)
                    TempOutletTemp = Pipeobj(PipeIndexOut).OutputTemperatureStag(EndPoint2)
                Case Else
                    ' Inflow is taken when Sign(flow * Sign(signed index)) > 0: a flow of -2 on
                    ' index -4 gives 2, so the temperature is read from the pipe end.
                    If .NumberOfPipes = 1 AndAlso Math.Sign(Pipeobj(.PipeIndex(1)).OutputFlowPipe * Math.Sign(.PipeIndexSigned(1))) > 0 Then
                        'Inflow, take temp from pipe
                        'Various endpoint refs on pipe index
                        Dim EndPoint As Integer = FindPipeEndpoint(.PipeIndex(1), JctIndex)
                        TempInletTemp = Pipeobj(.PipeIndex(1)).OutputTemperatureStag(EndPoint)
                    Else
                        TempInletTemp = .OutputTemperatureStag
                    End If
                    TempOutletTemp = .OutputTemperatureStag
            End Select
        End With

        ' Option Compare Text makes these string tests case-insensitive, so "inlet" also matches;
        ' any other text leaves the result at 0.
        If Direction = "Inlet" Then
            If (JctObj(JctIndex).SolutionStatus = clsJunction.jslOutOfBalance) Or _
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslUnknown) Or _
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslAtPRV_RV) Then
                InOutJctTemp = GetSpecialOutputFlags(OutletJctFlag)
            Else
                InOutJctTemp = TempInletTemp
            End If
        ElseIf Direction = "Outlet" Then
            ' The Outlet branch flags jslAtPRV_RV like the Inlet branch, and also jslAtPSV,
            ' which the Inlet branch does not.
            If (JctObj(JctIndex).SolutionStatus = clsJunction.jslOutOfBalance) Or _
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslUnknown) Or _
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslAtPRV_RV) Or _
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslAtPSV) Then
                InOutJctTemp = GetSpecialOutputFlags(OutletJctFlag)
            Else
                InOutJctTemp = TempOutletTemp
            End If
        ElseIf Direction = "Accross" Then
            If (JctObj(JctIndex).SolutionStatus = clsJunction.jslOutOfBalance) Or _
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslUnknown) Or
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslAtPRV_RV) Or
       (JctObj(JctIndex).SolutionStatus = clsJunction.jslAtPSV) Then
                InOutJctTemp = GetSpecialOutputFlags(OutletJctFlag)
            Else
                InOutJctTemp = TempOutletTemp - TempInletTemp
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True for a PRV set as an exit, an orifice exit, a relief-valve exit or a submerged
    ''' pump.
    ''' </summary>
    Friend Function Is_Exit_Type(ByRef JctIndex As Integer) As Boolean
        ' With ErrorTrap on, an error jumps to the end and returns False, because every True is
        ' assigned last in its branch; with it off, errors reach the caller.
        If ErrorTrap Then
            On Error GoTo Error_Handler
        End If

        Is_Exit_Type = False

        With JctObj(JctIndex)
            Select Case .JctType
                Case ClsJunction.JctTypePressureReliefValve
                    If .JValve.ExitType = ClsValve.TypePrvExit Then _
                        Is_Exit_Type = True
                Case ClsJunction.JctTypeBranchingFlow
                    Select Case .JReliefValve.ValveType
                        Case ClsReliefValve.TypeVacuumBreaker
                            'Requires special modeling, should use vacuum solve
                        Case ClsReliefValve.TypeReliefValve
                        Case ClsReliefValve.TypeReliefValveExit
                            Is_Exit_Type = True
                    End Select
                Case ClsJunction.JctTypeOrifice
                    If .JOrifice.ExitType = ClsOrifice.TypeOrificeExit Then _
                        Is_Exit_Type = True
                Case ClsJunction.JctTypeSubmPump
                    If .JPump.SubmergedPump = True Then _
                        Is_Exit_Type = True
            End Select
        End With

        'Return true if the controlled junction operates as an exit boundary conditio
Error_Handler:
    End Function

    ''' <summary>
    ''' The ElseIf chain stops at the first match, so a type 3, type 11 or flow-pump junction is
    ''' known-flow whatever its other state.
    ''' </summary>
    Private Function IsKnownFlow(ByRef JctIndex As Integer) As Boolean
        'Locates jctinos with known flow, useful for inflow/outflow solve
        IsKnownFlow = False
        If JctObj(JctIndex).JctType = 3 Or
           JctObj(JctIndex).JctType = 11 Or
           JctIsFlowPump(JctIndex) Then
            IsKnownFlow = True
        ElseIf JctObj(JctIndex).SystemCurveIsFixedFlow Then
            IsKnownFlow = True
        ElseIf IsDeadEndType(JctIndex) Then
            IsKnownFlow = True
        ElseIf JctIsFCV(JctIndex) Then
            IsKnownFlow = True
        ElseIf JctObj(JctIndex).JctType = ClsJunction.JctTypeSpray Then
            If SprayJctIsOpen(JctIndex) = False And JctObj(JctIndex).NumOpenLegsAtJct = 1 Then
                IsKnownFlow = True
            End If
        ElseIf JctObj(JctIndex).JctType = ClsJunction.JctTypeBranchingFlow Then
            Select Case JctObj(JctIndex).JReliefValve.ValveType
                Case ClsReliefValve.TypeReliefValve, ClsReliefValve.TypeReliefValveExit
                    ' Relief valves and relief exits count as known-flow only while closed.
                    If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                        If JctObj(JctIndex).JReliefValve.ValveType = ClsReliefValve.TypeReliefValve Or
                            JctObj(JctIndex).JReliefValve.ValveType = ClsReliefValve.TypeReliefValveExit Then
                            IsKnownFlow = True
                        End If
                    End If
            End Select
        End If

    End Function

    Private Function IsKnownPressure(ByRef JctIndex As Integer) As Boolean
        'Locates junctions with specified pressure (including open exits)
        With JctObj(JctIndex)

            ' This test comes first, so a fixed-flow system curve is never a known-pressure
            ' junction, even for a reference tank.
            If .SystemCurveIsFixedFlow Then
                IsKnownPressure = False
            ' A tank that is not a reference stops the chain here and returns False without
            ' reaching the later tests.
            ElseIf .JctType = ClsJunction.JctTypeReservoir Then
                'if junction is a tank
                If .JTank.IsReferencePressure Then
                    'reservoir is reference tank
                    IsKnownPressure = True
                End If
            ElseIf .JctType = 4 Then
                IsKnownPressure = True
            ElseIf .JctType = ClsJunction.JctTypeWeir Then
                'if junction is a weir
                IsKnownPressure = True
            ElseIf (.JctType = 24 _
             Or .JctType = 22 _
             Or .JctType = 3) _
             And .IsReferencePressure Then
                'if junction is a node with a reference pressure
                IsKnownPressure = True
            ElseIf .JctType = ClsJunction.JctTypeSubmPump And
                IsSubmergedPump(JctIndex) And
               (.SpecialConditionSolver = 0 Or .SpecialConditionSolver = 2) Then
                'if junction is a submerged pump and it is open
                IsKnownPressure = True
            ' And binds tighter than Or here, so each Or term pairs a junction type with its own
            ' exit test, while the outer parentheses make the open-state check apply to every
            ' term.
            ElseIf .GetJctState = jctstatusEnum.jctstatusOpen And
               (.JctType = ClsJunction.JctTypePressureReliefValve And Is_Exit_Type(JctIndex) _
             Or .JctType = ClsJunction.JctTypeOrifice And Is_Exit_Type(JctIndex) _
             Or .JctType = ClsJunction.JctTypeBranchingFlow _
               And ReliefValveType(JctIndex) = ClsReliefValve.TypeReliefValveExit _
             Or .JctType = ClsJunction.JctTypeBranchingFlow _
               And ReliefValveType(JctIndex) = ClsReliefValve.TypeVacuumBreaker _
               And .NumOpenLegsAtJct = 1) Then
                'all flow into the open-exits falls into them
                ' and knows the downstream pressure of all open exits
                IsKnownPressure = True
            ElseIf .ModelStatus <> ClsJunction.ModelStatusNormalOperation Then
                'Covers all other (normal, but opened valves) special special conditions
                'Model status test should alway be below test for open exits
                IsKnownPressure = False
            ElseIf .JctType = ClsJunction.JctTypeSpray And .NumOpenLegsAtJct = 1 Then
                'Must be a spray jct with only one open leg
                IsKnownPressure = True
            ElseIf JctIsPRV(JctIndex) Then
                'if junction is a PRV
                IsKnownPressure = True
            ElseIf JctIsPSV(JctIndex) Then
                IsKnownPressure = True
            ElseIf (Pump_Mod.PumpCtrlState(JctIndex)) >= 5 Then
                IsKnownPressure = True
            Else : IsKnownPressure = False
            End If

        End With
    End Function

    ''' <summary>
    ''' Tanks, sprays, types 3 and 4, and every junction that Is_Exit_Type accepts have a known
    ''' temperature; all others return False.
    ''' </summary>
    Private Function IsKnownTemperature(ByRef JctIndex As Integer) As Boolean
        'Locates junctions with known temperature, useful for inflow/outflow solve
        With JctObj(JctIndex)

            If .JctType = 3 Or
               .JctType = ClsJunction.JctTypeReservoir Or
               .JctType = 4 Or
               .JctType = ClsJunction.JctTypeSpray Then
                IsKnownTemperature = True
            ElseIf Is_Exit_Type(JctIndex) Then
                IsKnownTemperature = True
            Else : IsKnownTemperature = False
            End If

        End With
    End Function

    ''' <summary>
    ''' The caller must pass the signed pipe index; a pipe with the opposite sign, or one beyond the
    ''' second position, returns False.
    ''' </summary>
    Private Function IsPipeInFlow(ByRef jct As Integer,
                                  ByRef Pipe As Integer) As Boolean
        'Determines whether the pipe is an inlet or outlet. Requires a junction
        If JctObj(jct).PipeIndexSigned(1) = Pipe Or
            JctObj(jct).PipeIndexSigned(2) = Pipe Then
            IsPipeInFlow = True
        Else : IsPipeInFlow = False
        End If
    End Function

    Private Sub JacobianDiag(ByRef DF(,) As Double)
        'Sets the main diagonal in the jacobian matrix
        Dim j As Integer 'Counter for loops
        Dim i As Integer 'Counter for loops
        Dim jct As Integer 'Jct index
        Dim dPOrifice As Double
        Dim JctNum As Integer 'Jct number of the second jct attached to the leg
        Dim LegNum As Integer  'Leg index
        Dim dPAddLeg As Double

        ' ReDim discards the previous contents, so every call rebuilds the matrix from zero; index
        ' 0 of each dimension is never used because equations are numbered from 1.
        ReDim DF(NEQNS, NEQNS)
        For jct = 1 To NEQNS
            ' Rows are numbered by equation, and JctNumOfEqn turns the equation number into the
            ' junction index used for JctObj.
            i = JctNumOfEqn(jct)
            For j = 1 To JctObj(i).NumLegsAtJct
                LegNum = JctObj(i).LegsAtJct(j)
                With SolverLegObj(LegNum)
                    If (.LegType = SolverLegObject.legtypeEnum.legtypeVariable) Then
                        If (JctObj(i).LegsAtJctSigned(j) > 0) Then
                            JctNum = .FirstJctIndex
                            dPAddLeg = JctObj(JctNum).OutputPressureStag _
                                        - JctObj(i).OutputPressureStag
                            dPAddLeg = dPAddLeg + .dPAddLeg()
                        Else
                            JctNum = .LastJctIndex
                            dPAddLeg = JctObj(JctNum).OutputPressureStag _
                                         - JctObj(i).OutputPressureStag
                            dPAddLeg = dPAddLeg - .dPAddLeg()
                        End If
                        If (.LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then dPAddLeg = 0
                        ' A zero pressure difference or zero resistance is skipped, since the
                        ' square root in the denominator would be zero; such a leg adds nothing to
                        ' the diagonal.
                        If (Math.Abs(dPAddLeg) > 0) And (Math.Abs(.RLeg) > 0) Then
                            'This calculates the derivative based on the general equation
                            'The two calculations for dPAddLeg need to be identical, so use ".dPAddLeg"
                            DF(jct, jct) = DF(jct, jct) - (0.5 / Math.Sqrt(Math.Abs(dPAddLeg) * .RLeg))
                        End If
                    End If
                End With
            Next j
            'If the junction is a spray junction, then add the jacobian form the spray junction
            'to the main diagonal
            If JctObj(i).JctType = ClsJunction.JctTypeSpray Then
                ' The spray and relief exit terms use the gap to P_Exit of the same junction, so
                ' P_Exit must be filled before the Jacobian is built.
                dPOrifice = (P_Exit(i) - JctObj(i).OutputPressureStag)
                If (Math.Abs(dPOrifice) > 0) Then
                    If SprayJctIsOpen(i) Then
                        If (JctObj(i).JSpray.RSpray <> 0.0#) Then _
                            DF(jct, jct) = DF(jct, jct) -
                                (0.5 / Math.Sqrt(Math.Abs(dPOrifice * JctObj(i).JSpray.RSpray)))
                    End If
                End If
                'If the junction is a relief valve, then add the jacobian form the relief
                'valve exit condition to the main diagonal
            ElseIf JctObj(i).JctType = ClsJunction.JctTypeBranchingFlow Then
                If JctObj(i).JReliefValve.ValveType = ClsReliefValve.TypeReliefValveExit Then
                    If JctObj(i).GetJctState = jctstatusEnum.jctstatusOpen Then
                        dPOrifice = (P_Exit(i) - JctObj(i).OutputPressureStag)
                        If (Math.Abs(dPOrifice) > 0) Then
                            If ReliefValveJctIsOpen(i) Then
                                If JctObj(i).JReliefValve.RSpray <> 0 Then _
                                    DF(jct, jct) = DF(jct, jct) -
                                        (0.5 / Math.Sqrt(Math.Abs(dPOrifice * JctObj(i).JReliefValve.RSpray)))
                            End If
                        End If
                    End If
                End If
            End If
            'Prevent possible divisions by zero
            If DF(jct, jct) = 0.0# Then DF(jct, jct) = 1.0#
        Next jct
    End Sub

    ''' <summary>
    ''' This routine never sizes DF, so it must run after JacobianDiag has ReDimmed it to NEQNS by
    ''' NEQNS; calling it first fails on an unsized array.
    ''' </summary>
    Private Sub JacobianOffDiag(ByRef DF(,) As Double)
        'Sets the off diagonal elements of the jacobian, which are symmetric
        Dim j As Integer 'Counter
        Dim k As Integer
        Dim LegNum As Integer 'Leg index
        Dim JctNumFirst As Integer
        Dim JctNumSecond As Integer
        Dim dPAddLeg As Double

        ' The last equation has no higher-numbered partner, so the loop stops at NEQNS - 1.
        For k = 1 To NEQNS - 1
            JctNumFirst = JctNumOfEqn(k)
            'Check the number of legs attached to the junction
            For j = 1 To JctObj(JctNumFirst).NumLegsAtJct
                LegNum = JctObj(JctNumFirst).LegsAtJct(j)
                With SolverLegObj(LegNum)
                    If (.LegType = SolverLegObject.legtypeEnum.legtypeVariable) Then
                        'Find the connecting junction
                        If (JctObj(JctNumFirst).LegsAtJctSigned(j) > 0) Then
                            JctNumSecond = .FirstJctIndex
                        Else
                            JctNumSecond = .LastJctIndex
                        End If
                        'Set jacobian value only if jct not solved for yet
                        If (JctObj(JctNumSecond).JctEqnNumber > k) Then
                            ' The sign here is the reverse of the one in JacobianDiag, but only
                            ' the magnitude is used, so each leg's off-diagonal entry has the same
                            ' size as that leg's diagonal term with the opposite sign; dP = 4 and
                            ' RLeg = 1 give +0.25 here and -0.25 on the diagonal.
                            If (JctObj(JctNumFirst).LegsAtJctSigned(j) > 0) Then
                                dPAddLeg = JctObj(JctNumFirst).OutputPressureStag _
                                            - JctObj(JctNumSecond).OutputPressureStag
                                dPAddLeg = dPAddLeg - .dPAddLeg()
                            Else
                                dPAddLeg = JctObj(JctNumFirst).OutputPressureStag _
                                            - JctObj(JctNumSecond).OutputPressureStag
                                dPAddLeg = dPAddLeg + .dPAddLeg()
                            End If
                            If (Math.Abs(dPAddLeg) > 0) And (Math.Abs(.RLeg) > 0) Then
                                ' Entries are added rather than assigned, so two variable legs
                                ' joining the same pair of junctions sum into one entry.
                                DF(k, JctObj(JctNumSecond).JctEqnNumber) = DF(k, JctObj(JctNumSecond).JctEqnNumber) _
                                                                           + (0.5 / Math.Sqrt(Math.Abs(dPAddLeg) * .RLeg))
                                DF(JctObj(JctNumSecond).JctEqnNumber, k) = DF(k, JctObj(JctNumSecond).JctEqnNumber)
                            End If
                        End If
                    Else  'jacobian for pump = 0 for off diagonal
                        dPAddLeg = 0.0#
                    End If
                End With
            Next j
        Next k
    End Sub

    ''' <summary>
    ''' The result starts as DefaultEmptyInteger, and types not listed below that are not PRV, PSV
    ''' or FCV keep that value.
    ''' </summary>
    Private Function JctAtLegEndPoint(
ByRef jct As Integer,
ByRef IncludeClosed As Boolean) As Integer

        'Function returns 2 possible junctions given a junction index
        ' first try to locate a controlled (pipe ends, valve, relief, spray) junction
        ' second, locate a free pressure junction at the end of a simple pipe
        ' third, locate a free pressure at junction. '
        ' Switch OnOffValveInUse is used to avoid locating a 2 pipe-valve sequence

        ' At present, 4/28 of all jcts can be potential system solvers.  May be
        ' able to reduce the the number of options available to specific
        ' jcts with specified pressure, but this requires much testing to ensure correct
        ' node is selected to avoid nodal solution failure

        JctAtLegEndPoint = DefaultEmptyInteger
        ' A fixed-flow system curve makes the junction NotAvailable before its type is looked at.
        If JctObj(jct).SystemCurveIsFixedFlow Then
            JctAtLegEndPoint = NotAvailable
        Else
            With JctObj(jct)
                Select Case .JctType
                    Case ClsJunction.JctTypeReservoir
                        'Jcts set as open tanks and in flow tanks can solve for pressure/flow
                        'Avoid setting for tank pressure if tank only has 1 pipe
                        'Avoid setting boundary conditions for inconsistent out of balance jcts (non-equal head at > 1
                        If .NumberOfPipes = 2 And Not .JTank.IsReferencePressure Then
                            JctAtLegEndPoint = IsTank
                        Else
                            JctAtLegEndPoint = NotAvailable
                        End If
                    Case ClsJunction.JctTypeSpray, ClsJunction.JctTypeSourceSink, ClsJunction.JctTypeInternal,
                         ClsJunction.JctTypeMeterPump, ClsJunction.JctTypeVacuumBreaker,
                         ClsJunction.JctTypeSpring
                        JctAtLegEndPoint = NotAvailable
                    Case ClsJunction.JctTypeArbitraryFlow 'Can't solve at flow jct with dP/dQ = 'open'
                        'Avoid setting boundary conditions for inconsistent out of balance jcts (more than 2 lgs)
                        If .NumberOfPipes > 2 Then JctAtLegEndPoint = NotAvailable
                    Case ClsJunction.JctTypeSubmPump
                        If .SpecialConditionSolver = SCOutOfService Then JctAtLegEndPoint = NotAvailable
                        'Avoid setting boundary conditions for inconsistent out of balance jcts (more than 2 lgs)
                    Case ClsJunction.JctTypeWeir
                        JctAtLegEndPoint = NotAvailable

                    Case ClsJunction.JctTypeBranchingFlow
                        Select Case .JReliefValve.ValveType
                            Case ClsReliefValve.TypeReliefValveExit,
                                 ClsReliefValve.TypeReliefValveTank, ClsReliefValve.TypeVacuumBreaker
                                JctAtLegEndPoint = NotAvailable
                            Case ClsReliefValve.TypeReliefValve
                                ' A closed or balanced relief valve is NotAvailable; an open,
                                ' unbalanced one keeps the default value.
                                If .GetJctState = jctstatusEnum.jctstatusClosed Then JctAtLegEndPoint = NotAvailable
                                'Only one closed leg, set closed leg = 0
                                If .JReliefValve.Balanced Then JctAtLegEndPoint = NotAvailable
                            'Avoid setting boundary conditions for inconsistent out of balance jcts (more than 2 lgs)
                        End Select
                    Case Else
                        If JctIsPRV(jct) Then
                            JctAtLegEndPoint = NotAvailable
                        ElseIf JctIsPSV(jct) Then
                            JctAtLegEndPoint = NotAvailable
                        ElseIf JctIsFCV(jct) Then
                            JctAtLegEndPoint = NotAvailable
                        ElseIf JctIsFlowPump(jct) Then
                            ' A fixed-flow pump, like a flow control valve, sets the flow of the
                            ' legs it ends (FindKnownFlowInLeg reads it at a leg's end).
                            JctAtLegEndPoint = NotAvailable
                        End If

                End Select
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns False unless one of the cases below sets True, including for types not listed.
    ''' </summary>
    Friend Function JctCanSetLegPressure(ByRef LegIndex As Integer, ByRef JctIndex As Integer) As Boolean
        'Checks if junction can be used to set pressure in leg flow adjust.
        JctCanSetLegPressure = False
        With JctObj(JctIndex)
            ' Fixed flow is tested first, and FCVs are decided only by Is_FCV_Active before the
            ' type is looked at.
            If .SystemCurveIsFixedFlow = True Then
                JctCanSetLegPressure = False
            ElseIf JctIsFCV(JctIndex) Then
                JctCanSetLegPressure = CtrlValve.Is_FCV_Active(JctIndex)
            Else
                Select Case .JctType
                    Case ClsJunction.JctTypeInternal
                        JctCanSetLegPressure = False
                    Case ClsJunction.JctTypeSourceSink
                        JctCanSetLegPressure = False
                    Case ClsJunction.JctTypeReservoir
                        If .JTank.IsReferencePressure Then
                            JctCanSetLegPressure = True
                        End If
                    Case ClsJunction.JctTypeArbitraryFlow
                        JctCanSetLegPressure = False
                    Case ClsJunction.JctTypeSubmPump
                        'Set pressure for subcontrolled pumps
                        If (.JPump.SubmergedPump = True And
                            JctIsFlowPump(JctIndex) = False And
                            .SpecialConditionSolver = SCOutOfService) Then
                            JctCanSetLegPressure = True
                        ElseIf (.JPump.SubmergedPump = True And
                                (.SpecialCondition = SCOutOfService) And
                                (.ModelStatus = ClsJunction.ModelStatusInlet _
                                Or .ModelStatus = ClsJunction.ModelStatusDeadEndNormal)) Then
                            JctCanSetLegPressure = True
                        ElseIf LegIndex > 0 Then
                            If (Pump_Mod.PumpCtrlState(JctIndex)) >= PumpStartFlow Then
                                If JctIsControlDischargePressurePump(JctIndex) Then
                                    ' A discharge-pressure pump sets pressure only on the leg
                                    ' holding its second pipe, and a suction-pressure pump only on
                                    ' the leg holding its first.
                                    If LegIndex = Pipeobj(.PipeIndex(2)).PipeInWhichLeg Then
                                        'Checking for CtrlValve is left out here purposely
                                        JctCanSetLegPressure = True
                                    End If
                                ElseIf JctIsControlSuctionPressurePump(JctIndex) Then
                                    If LegIndex = Pipeobj(.PipeIndex(1)).PipeInWhichLeg Then
                                        'Checking for CtrlValve is left out here purposely
                                        JctCanSetLegPressure = True
                                    End If
                                End If
                            End If
                        End If
                    Case ClsJunction.JctTypePressureReliefValve
                        If .GetJctState() = jctstatusEnum.jctstatusOpen Then
                            If JctIsPRV(JctIndex) Then
                                ' A PRV sets pressure on the leg of its second pipe and a PSV on
                                ' the leg of its first, in both cases only in normal operation and
                                ' on a leg that is not closed.
                                If LegIndex = Pipeobj(.PipeIndex(2)).PipeInWhichLeg _
                                  And .ModelStatus = ClsJunction.ModelStatusNormalOperation _
                                  And Not (SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                                    JctCanSetLegPressure = True
                                End If
                            ElseIf JctIsPSV(JctIndex) Then
                                If LegIndex = Pipeobj(.PipeIndex(1)).PipeInWhichLeg _
                                  And .ModelStatus = ClsJunction.ModelStatusNormalOperation _
                                  And Not (SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeClosed) Then
                                    JctCanSetLegPressure = True
                                End If
                            End If
                        Else
                            JctCanSetLegPressure = False
                        End If
                    Case ClsJunction.JctTypeOrifice
                        If .GetJctState() = jctstatusEnum.jctstatusOpen And Is_Exit_Type(JctIndex) Then
                            JctCanSetLegPressure = True
                        Else
                            JctCanSetLegPressure = False
                        End If
                    Case ClsJunction.JctTypeBranchingFlow
                        If .GetJctState() = jctstatusEnum.jctstatusOpen _
                          And Is_Exit_Type(JctIndex) Then
                            JctCanSetLegPressure = True
                        ElseIf .GetJctState() = jctstatusEnum.jctstatusOpen _
                          And (.JReliefValve.ValveType = ClsReliefValve.TypeVacuumBreaker) _
                          And (Not Is_Exit_Type(JctIndex)) _
                          And (.NumOpenLegsAtJct = 1) Then
                            'For the relief valve in in-flow model, leads to solver errors
                            JctCanSetLegPressure = True
                        ElseIf .GetJctState() = jctstatusEnum.jctstatusOpen _
                          And (.JReliefValve.ValveType = ClsReliefValve.TypeReliefValveExit) _
                          And (.NumOpenLegsAtJct = 1) Then
                            'For the relief valve in in-flow model, leads to solver errors
                            JctCanSetLegPressure = True
                        End If
                    Case ClsJunction.JctTypeSpray
                        If SprayJctIsOpen(JctIndex) _
                          And .ModelStatus = ClsJunction.ModelStatusNormalOperation Then
                            JctCanSetLegPressure = True
                        Else
                            JctCanSetLegPressure = False
                        End If
                    Case ClsJunction.JctTypeWeir
                        If .JWeir.IsReferencePressure Then
                            JctCanSetLegPressure = True
                        End If
                End Select
            End If
        End With
    End Function

    ''' <summary>
    ''' A fixed-flow system curve is never a dead end; otherwise type 11, a closed relief-valve
    ''' exit, or a one-pipe tank that is not a reference is one.
    ''' </summary>
    Private Function IsDeadEndType(ByRef JctIndex As Integer) As Boolean
        'Locates junctions with dead-end boundary condition
        IsDeadEndType = False
        With JctObj(JctIndex)
            If .SystemCurveIsFixedFlow Then
                IsDeadEndType = False
            Else
                Select Case .JctType
                    Case 11
                        IsDeadEndType = True
                    Case ClsJunction.JctTypeBranchingFlow
                        If .JReliefValve.ValveType = ClsReliefValve.TypeReliefValveExit Then
                            If .GetJctState() = jctstatusEnum.jctstatusClosed Then
                                IsDeadEndType = True
                            End If
                        End If
                    Case ClsJunction.JctTypeReservoir
                        If (.NumberOfPipes = 1 And Not .JTank.IsReferencePressure) Then
                            IsDeadEndType = True
                        End If
                    Case Else
                        IsDeadEndType = False
                End Select
            End If
        End With
    End Function

    ''' <summary>
    ''' Tanks, weirs and sink junctions have no dynamic pressure and return 0 before any pipe is
    ''' read.
    ''' </summary>
    Public Function JctDynPress(
ByRef JctIndex As Integer,
ByRef EndPoint As Integer,
Optional ByRef JctPressure As Single = -1) As Single
        Dim NumOfLegs As Integer
        Dim LegIndexAbs As Integer
        Dim temp As Single
        Dim dP_LegDyn As Single
        Dim JctDynPressOut As Single = 0
        Dim DynPressDs As Single = 0
        Dim DynPressUs As Single = 0
        Dim Area As Double = 0
        Dim ApproxDynPressureAtLegBeginning As Double = 0
        Dim DynPressureAtLegEnd As Double = 0
        Dim ApproxDynPressureAtLegEnd As Double = 0

        If JctObj(JctIndex).JctType = ClsJunction.JctTypeReservoir Then
            'When junction is a tank, no dynamic pressure
            Return 0
        ElseIf JctObj(JctIndex).JctType = ClsJunction.JctTypeWeir Then
            'When junction is a weir, no dynamic pressure
            Return 0
        ElseIf JctObj(JctIndex).JctType = ClsJunction.JctTypeSinkForPipes Then
            Return 0
        Else
            'This method gives extreme answers for dynamic pressures out of pumps and weirs
            'and is not used in JctDynPress.
            ' (AvgJctDynPress has more reasonable answers, but and complex junctions should
            'maybe use LegDP.
            If JctObj(JctIndex).JctType = ClsJunction.JctTypeSubmPump Then
                ' A submerged pump with more than one pipe, or any other junction with more than
                ' two pipes, uses the averaged value instead of the per-pipe path below.
                If JctObj(JctIndex).NumberOfPipes > 1 Then
                    Return AvgJctDynPress(JctIndex)
                End If
            Else
                If JctObj(JctIndex).NumberOfPipes > 2 Then
                    Return AvgJctDynPress(JctIndex)
                End If
            End If

            'No companion function calculates JctDynPress from LegDP, as this is complicated model-wise
            'and AvgJctDynPress does the same thing for JctDynPress but avoids the DP_Jct issue mentioned above.
            JctDynPressOut = 0
            DynPressUs = 0
            DynPressDs = 0
            If JctObj(JctIndex).NumberOfPipes = 1 Then
                'If only one leg attached, calculate dyanmic head on that leg at
                ' that junction
                LegIndexAbs = JctObj(JctIndex).PipeIndex(1)
                'Note: For this function, "Accumulation" is always positive, as it is not a inlet/outlet
                ' type issue.  It's just how much dynamic head is on that end of the pipe,
                ' and it can't be negative.

                DynPressDs = DynPressureInPipe_Fathom(Pipeobj(LegIndexAbs).OutputFlowPipe, LegIndexAbs)
                ' With one pipe, the inlet and outlet values are the same.
                DynPressUs = DynPressDs
            Else
                For LegN As Integer = 1 To JctObj(JctIndex).NumberOfPipes
                    LegIndexAbs = JctObj(JctIndex).PipeIndexSigned(LegN)
                    ' A positive signed index fills the downstream value and a negative one the
                    ' upstream value; if both pipes share a sign, the other value stays 0.
                    If LegIndexAbs > 0 Then
                        'Here, we want the forward dynamic pressure of the pipe at this junction
                        DynPressDs = DynPressureInPipe_Fathom(Pipeobj(LegIndexAbs).OutputFlowPipe, LegIndexAbs)
                    ElseIf LegIndexAbs < 0 Then
                        LegIndexAbs = Math.Abs(LegIndexAbs)
                        DynPressUs = DynPressureInPipe_Fathom(Pipeobj(LegIndexAbs).OutputFlowPipe, LegIndexAbs)
                    End If
                Next LegN
            End If
            ' Any EndPoint other than Inlet returns the upstream value.
            If EndPoint = Inlet Then
                Return DynPressDs
            Else
                Return DynPressUs
            End If
        End If
    End Function


End Module
