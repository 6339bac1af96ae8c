' Computes pressure drops across pipes, junctions, relief valves and pressure-controlling valves
' from solved flows and stagnation pressures held in the shared PipeObj, JctObj and SolverLegObj
' arrays, and prints the distinct pulp-stock viscosity coefficients in use. The junction, valve
' and pipe functions only read solver results, so they give meaningful values only after a solve
' has filled those output fields. Where a junction has no single meaningful drop, DP_Jct returns a
' value from GetSpecialOutputFlags in place of a number. EraseSolverArrays is the reset step: it
' drops the module's working arrays, clears each pipe and junction output, and restores the
' solver's copy of every special condition.
Partial Module SolveMod

#Region "Pressure Drop Commands"
    ''' <summary>
    ''' Gathers each distinct PulpType per viscosity model (wa 1 is Duffy, wa 2 is Brecht &amp;
    ''' Heller) into 1-based arrays whose slot 0 stays unused, then prints one coefficient line per
    ''' type. For example, three pipes with wa 1, 1, 2 and PulpType 3, 3, 5 give NumDuffy = 1
    ''' holding 3 and NumBH = 1 holding 5.
    ''' </summary>
    Public Sub DispStockData()
        Dim FAStr As String
        Dim A, i, NumDuffy, NumBH As Integer

        Dim DuffyIndexArray(1) As Integer, BHIndexArray(1) As Integer

        NumDuffy = 0 : NumBH = 0


        'First, find all different stock coefficients, skip the list if none are defined
        Select Case SystemData.VariableProperties
            ' With fixed properties only the system-wide viscosity data counts, so at most one
            ' stock type is listed.
            Case PropertyType.PropFixed
                With SystemData.ViscosityData
                    Select Case .wa
                        Case 1
                            NumDuffy = 1
                            ReDim Preserve DuffyIndexArray(NumDuffy)
                            DuffyIndexArray(NumDuffy) = .PulpType

                        Case 2
                            NumBH = 1
                            ReDim Preserve BHIndexArray(NumBH)
                            BHIndexArray(NumBH) = .PulpType
                    End Select
                End With

            Case Else
                Dim FlagExist As Integer
                ' Each array grows by one slot per new type, and a linear search skips types
                ' already recorded, so every type is printed once however many pipes use it.
                For A = 1 To MaxPipeIndex
                    FlagExist = 0

                    With PipeObj(A).ViscosityData
                        Select Case .wa
                            Case 1
                                For i = 1 To NumDuffy
                                    If DuffyIndexArray(i) = .PulpType Then FlagExist = -1 : Exit For
                                Next i
                                If FlagExist = 0 Then
                                    NumDuffy = NumDuffy + 1
                                    ReDim Preserve DuffyIndexArray(NumDuffy)
                                    DuffyIndexArray(NumDuffy) = .PulpType
                                End If
                            Case 2
                                For i = 1 To NumBH
                                    If BHIndexArray(i) = .PulpType Then FlagExist = -1 : Exit For
                                Next i
                                If FlagExist = 0 Then
                                    NumBH = NumBH + 1
                                    ReDim Preserve BHIndexArray(NumBH)
                                    BHIndexArray(NumBH) = .PulpType
                                End If
                        End Select
                    End With
                Next A
        End Select
        ' The blank separator line is written only when at least one stock line will follow.
        If NumDuffy + NumBH > 0 Then FORMOutput.LST_GeneralOutput.Items.Add("")

        'here were just (re) caculating the correction factors
        Dim alpha As Single, beta As Single, gamma As Single, k As Single, m As Single, KIGo As Single
        For i = 1 To NumDuffy
            ' The printed values are whatever GetStockCoeffDuffy leaves in these variables, and m
            ' is printed under the label sigma.
            GetStockCoeffDuffy(DuffyIndexArray(i), alpha, beta, gamma, k, m, KIGo)
            FORMOutput.LST_GeneralOutput.Items.Add("Duffy Data Used:")
            ' The stock description always comes from SystemData.ViscosityData, even when the pulp
            ' types were collected per pipe.
            FAStr = "".PadLeft(5) + SystemData.ViscosityData.StockTextDuffy(DuffyIndexArray(i))
            FAStr = FAStr & ", alpha= " & ToSTR(alpha)
            FAStr = FAStr & ", beta= " & ToSTR(beta)
            FAStr = FAStr & ", gamma= " & ToSTR(gamma)
            FAStr = FAStr & ", k= " & ToSTR(k)
            FAStr = FAStr & ", sigma= " & ToSTR(m)
            FAStr = FAStr & ", K'= " & ToSTR(KIGo)
            FORMOutput.LST_GeneralOutput.Items.Add(FAStr)
        Next i

        For i = 1 To NumBH
            GetStockCoeffBH(BHIndexArray(i), k)
            FORMOutput.LST_GeneralOutput.Items.Add("Brecht & Heller " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Data Used", "", "", "", "", "", "") & ":")
            FAStr = "".PadLeft(5) + SystemData.ViscosityData.StockTextBH(BHIndexArray(i))
            FAStr = FAStr & ", k= " & ToSTR(k)
            FORMOutput.LST_GeneralOutput.Items.Add(FAStr)
        Next i
    End Sub
    ''' <summary>
    ''' Gives the pressure drop for a feed control valve or a PRV-type control valve. Every other
    ''' junction type, an open special condition, or a negative leg index falls through and returns
    ''' the Single default of 0.
    ''' </summary>
    Public Function DP_FCV_or_PumpFlow(ByRef jct As Integer, Optional ByVal IncludeHydoPressure As Boolean = True) As Single
        Dim DPJctLeg As Single
        Dim Pipe1, Pipe2 As Integer

        If JctObj(jct).JctType = JctTypeEnum.jctFeedCV OrElse (JctObj(jct).JctType = JctTypeEnum.jctControlValve AndAlso JctObj(jct).JControlValve.ValveType = ControlValveTypeEnum.CV_PRV) Then
            'is this maybe a dead end otheriwse for us
            Dim LegAtJctForFlow As Integer

            ' Picks leg 1 when the first signed leg entry is negative and leg 2 otherwise. A
            ' result of 0 means no leg was found, which is treated below like a closed or
            ' dead-ended valve.
            If JctObj(jct).LegsAtJctSigned(1) < 0 Then LegAtJctForFlow = JctObj(jct).LegsAtJct(1) Else LegAtJctForFlow = JctObj(jct).LegsAtJct(2)

            If JctObj(jct).SpecialConditionSolver = SpecialConditionEnum.OpenJctCondition Then
                'the only time we don't add hydraulic head would be coming in
                'but we know it can't come in because we are a special condition
                DP_FCV_or_PumpFlow = 0.0!
            ElseIf JctObj(jct).SpecialConditionSolver = SpecialConditionEnum.ClosedJctCondition Or LegAtJctForFlow = 0 Then 'we are closed or dead ended (in a bypass)
                ' When closed or dead-ended, the drop is taken straight across the two attached
                ' pipes after the leg containing pipe 1 has its solution variables transferred.
                Pipe1 = JctObj(jct).PipeIndex(1)
                Pipe2 = JctObj(jct).PipeIndex(2)

                LegAtJctForFlow = PipeObj(Pipe1).PipeInWhichLeg
                XferSolutionVars(LegAtJctForFlow, False, True, False, 0.0!)
                DP_FCV_or_PumpFlow = (PipeObj(Pipe1).OutputPressureStag(2) - PipeObj(Pipe2).OutputPressureStag(1) - DP_JctHydro(jct))
            Else
                If LegAtJctForFlow > 0 Then
                    'a regular pressure driven leg, calc the DP Leg up to jct
                    With SolverLegObj(LegAtJctForFlow)
                        Dim OtherJctIndex As Integer = .LastJctIndex
                        ' Works along the leg: junction pressure minus the far junction pressure,
                        ' plus added leg pressure, minus friction. Using the absolute flow makes
                        ' friction always reduce the value. For example, 50 - 40 + 5 - 0.01*10^2 =
                        ' 14 for flow 10 or -10.
                        DPJctLeg = JctObj(jct).OutputPressureStag - JctObj(OtherJctIndex).OutputPressureStag + .dPAddLeg - .RLeg * Math.Abs(.FlowLeg) ^ 2  'if the leg is going in the opposite direction we clearly have to push it backwards this would be the case in a bypass line
                        If IncludeHydoPressure = True Then
                            ' Hydraulic head is subtracted for a feed control valve but added for
                            ' a control valve, so the two types report with opposite head sign.
                            If JctObj(jct).JctType = JctTypeEnum.jctFeedCV Then  'less dP for a pump is mutililied by the $ of the pump
                                DP_FCV_or_PumpFlow = DPJctLeg - DP_JctHydro(jct)
                            ElseIf JctObj(jct).JctType = JctTypeEnum.jctControlValve Then  'less dP for a pump is mutililied by the $ of the pump
                                DP_FCV_or_PumpFlow = DPJctLeg + DP_JctHydro(jct)
                            End If
                        Else
                            DP_FCV_or_PumpFlow = DPJctLeg
                        End If
                    End With
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the drop across a junction in the direction of the pipes, or a special output flag
    ''' where a plain number would mislead. These cases are failed solutions, closed or bypassed
    ''' junctions, merging tees, and sprays under special conditions. The order of the ElseIf tests
    ''' matters because a junction takes the first branch it matches.
    ''' </summary>
    Friend Function DP_Jct(ByRef JctIndex As Integer) As Single
        Dim Pipe1Index As Integer
        Dim Pipe2Index As Integer
        Dim JctEndpoint1 As Integer 'side of pipe closest to the junction
        Dim JctEndpoint2 As Integer 'side of pipe closest to the junction

        With JctObj(JctIndex)
            ' Failed solutions are reported before any other test so that no pressures from a
            ' failed solve are used.
            If .SolutionStatus >= SolutionStatusEnum.JctSolutionFailure Then Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeSpecificFailed, False)

            ' A junction counts as bypassed when something is named in JctClosedBy and its
            ' solution status is non-zero.
            If (.JctType = JctTypeEnum.jctFeedCV And .SpecialConditionSolver = SpecialConditionEnum.ClosedJctCondition) Or ((Not String.IsNullOrEmpty(.JctClosedBy)) And .SolutionStatus <> 0) Then 'closed valve or bypassing, so no flow
                Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeClosed, False)
            ElseIf .JctType = JctTypeEnum.jctOverspeedTripValve Then
                Return 0.0! 'OK with forward or reverse flow
            ElseIf Not ((.JctType = JctTypeEnum.jctNCV) Or (.JctType = JctTypeEnum.jctWye) Or (.JctType = JctTypeEnum.jctTee) Or (.JctType = JctTypeEnum.jctSJCount) Or (.JctType = JctTypeEnum.jctSpray) Or (.JctType = JctTypeEnum.jctPipeToTank) Or (.JctType = JctTypeEnum.jctPumpModel) Or (.JctType = JctTypeEnum.jctOverspeedTripValve) Or (.JctType = JctTypeEnum.jctBlank) Or (.JctType = JctTypeEnum.jctGeneralBAHR) Or (ReliefValveType(JctIndex) = ReliefValvePressure.BalancedBellowsPSV And .GetJctState() = jctstatusEnum.jctstatusOpen) Or (ReliefValveType(JctIndex) = ReliefValvePressure.ConventionalPSV And .GetJctState() = jctstatusEnum.jctstatusOpen) Or Is_Exit_Type(JctIndex) Or IsSubmergedPump(JctIndex)) Then
                With JctObj(JctIndex)
                    ' Orders the two pipes so the result is upstream minus downstream in the pipe
                    ' direction. A negative signed first index means pipe 2 is the upstream one.
                    If .PipeIndexSigned(1) > 0 Then 'get the pipe index of pipes before the fitting (in the direction of pipe)
                        Pipe1Index = .PipeIndex(1)
                        Pipe2Index = .PipeIndex(2)
                    Else
                        Pipe1Index = .PipeIndex(2)
                        Pipe2Index = .PipeIndex(1)
                    End If
                End With

                ' FindPipeEndpoint picks the end of each pipe that touches this junction, so the
                ' two stagnation pressures compared are the ones at the fitting.
                JctEndpoint1 = FindPipeEndpoint(Pipe1Index, JctIndex)
                JctEndpoint2 = FindPipeEndpoint(Pipe2Index, JctIndex)

                DP_Jct = PipeObj(Pipe1Index).OutputPressureStag(JctEndpoint1) - PipeObj(Pipe2Index).OutputPressureStag(JctEndpoint2)
            ElseIf .JctType = JctTypeEnum.jctControlValve And .NumberOfPipes = 2 Then
                Pipe1Index = JctObj(JctIndex).PipeIndex(1)
                ' Sums the resistance-times-flow-squared loss of each attached pipe. Squaring
                ' drops the flow sign, so each term has the sign of its RJct value.
                DP_Jct = RJct(JctIndex, Pipe1Index, PipeObj(Pipe1Index).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1Index).OutputFlowPipe ^ 2

                Pipe2Index = JctObj(JctIndex).PipeIndex(2)
                DP_Jct = DP_Jct + RJct(JctIndex, Pipe2Index, PipeObj(Pipe2Index).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe2Index).OutputFlowPipe ^ 2

            ElseIf (.JctType = JctTypeEnum.jctSpray) And .JctEqnNumber = 0 And .SpecialConditionSolver = 0 Then 'The Spray is a no-brainer
                Pipe1Index = JctObj(JctIndex).GetFirstOpenUpstreamPipeIndex(False)

                ' Uses the first open upstream pipe's flow, with the spray resistance scaled by
                ' the non-Newtonian K correction for the spray's loss type.
                DP_Jct = .JSpray.RSpray * PipeObj(Pipe1Index).OutputFlowPipe ^ 2 * GetKCorrectForNonnewtonian(JctIndex, Pipe1Index, .JSpray.LossType, -1, -1.2201901E+20!, False)
            ElseIf (.JctType = JctTypeEnum.jctSpray) And .SpecialConditionSolver <> ValveConditionEnum.NormalCondition Then 'there is a special condition on this spray
                Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeClosedOrOpen, False)

            ElseIf (.JctType = JctTypeEnum.jctSpray) And .NumberOfPipes > 1 Then

                ' A multi-pipe spray in the normal condition is reported with a flag. Any other
                ' condition leaves the result at its default of 0.
                If .SpecialConditionSolver = ValveConditionEnum.NormalCondition Then Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeClosedOrOpen, False)


            ElseIf ReliefValveType(JctIndex) = ReliefValvePressure.BalancedBellowsPSV And .GetJctState = jctstatusEnum.jctstatusOpen And .NumberOfPipes = 1 Then
                ' Ref to P_exit, when the valve is open, the pressure drop on the valve is p2-p_exit
                ' don't count the lost on the pipe.
                DP_Jct = JctObj(JctIndex).OutputPressureStag - P_Exit(JctIndex)

            ElseIf IsSubmergedPump(JctIndex) Then
                ' Pipe 1 is taken as the pipe on the submerged pump, and its first endpoint's
                ' stagnation pressure is compared with the pump's solver pressure.
                Pipe1Index = JctObj(JctIndex).PipeIndex(1)

                If JctObj(JctIndex).SpecialConditionSolver = ValveConditionEnum.ClosedCondition Then
                    DP_Jct = RJct(JctIndex, Pipe1Index, PipeObj(Pipe1Index).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1Index).OutputFlowPipe ^ 2
                Else
                    'we are using the subsistence pressure for the containment and not sum of torricelli, need a special solver
                    DP_Jct = JctObj(JctIndex).JPump.SubmergedPressureSolver - PipeObj(Pipe1Index).OutputPressureStag(1)
                End If
            ElseIf (.JctType = JctTypeEnum.jctNCV Or .JctType = JctTypeEnum.jctExitToAir Or .JctType = JctTypeEnum.jctExitReservoir Or .JctType = JctTypeEnum.jctPumpInlet Or .JctType = JctTypeEnum.jctChangeDirection Or .JctType = JctTypeEnum.jctContraction Or .JctType = JctTypeEnum.jctReducingTee Or .JctType = JctTypeEnum.jctAlarmValve Or .JctType = JctTypeEnum.jctVacReleaseValve Or .JctType = JctTypeEnum.jctOneWayValve) And .NumberOfPipes = 1 Then
                'simple one pipe fittings and valves at special conditions that allows flow in both directions (Only PSV balance bellows goes off here)
                Pipe1Index = JctObj(JctIndex).PipeIndex(1)
                ' ReliefValveType gives -1 for any junction that is not a PSV, so this branch
                ' needs a PSV valve type.
                If ReliefValveType(JctIndex) > 0 Then
                    If JctObj(JctIndex).JReliefValve.LossType = ValveLossTypeEnum.LossLooking Then
                        ' Passing False makes GetReliefValveDP return the stored closure DPValve
                        ' for a balanced bellows valve rather than recomputing it from resistance.
                        DP_Jct = GetReliefValveDP(JctIndex, 0, False)
                    Else
                        DP_Jct = RJct(JctIndex, Pipe1Index, PipeObj(Pipe1Index).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1Index).OutputFlowPipe ^ 2
                    End If
                Else
                    DP_Jct = RJct(JctIndex, Pipe1Index, PipeObj(Pipe1Index).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(Pipe1Index).OutputFlowPipe ^ 2

                End If

            ElseIf ((.JctType = JctTypeEnum.jctTee Or .JctType = JctTypeEnum.jctWye) And .NumberOfPipes > 2) Or ((.JctType = JctTypeEnum.jctNCV Or .JctType = JctTypeEnum.jctExitToAir Or .JctType = JctTypeEnum.jctChangeDirection) And .NumberOfPipes > 1) Then
                ' A multi-pipe merge has no single drop to report unless every loss coefficient is
                ' zero, in which case 0 is exact.
                If Not AllZeroK(JctIndex) Then
                    Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeMerge, False)
                Else
                    DP_Jct = 0.0!
                End If
            ElseIf .JctType = JctTypeEnum.jctSJCount Then
                ' For this fitting a lookup loss type reports 0 because no further variables exist
                ' to compute it from.
                If .JTeeWye.LossType = ValveLossTypeEnum.LossLooking Then 'there are no more vars for universal fittings
                    DP_Jct = 0.0!
                Else
                    'we only use kDataLSJ programmed losses
                    If Not AllZeroK(JctIndex) Then
                        Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeMerge, False)
                    Else
                        DP_Jct = 0.0!
                    End If
                End If


            ElseIf .JctType = JctTypeEnum.jctBlank Then
                Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeMerge, False)

            ' Tank connections, nozzles and this general junction type report zero drop. Any type
            ' not matched above gets the merge flag.
            ElseIf .JctType = JctTypeEnum.jctPipeToTank Or .JctType = JctTypeEnum.jctTeeToTank Or .JctType = JctTypeEnum.jctPipeNozzle Or .JctType = JctTypeEnum.jctTeeNozzle Or .JctType = JctTypeEnum.jctGeneralBAHR Then
                DP_Jct = 0.0!
            Else
                Return GetSpecialOutputFlags(SpecialOutputTypesEnum.OutputTypeMerge, False)
            End If
        End With


    End Function

    ''' <summary>
    ''' Returns 0 unless the junction is an open PSV with a lookup or curve loss type and no power
    ''' failure. Otherwise it takes the drop by valve type. For conventional and open-channel valves
    ''' it is the upstream pipe's junction-end pressure minus the exit pressure. For balanced
    ''' bellows it is either a fresh resistance loss on pipe 2 or the DPValve stored by the closure
    ''' calculation.
    ''' </summary>
    Private Function GetReliefValveDP(ByRef JctIndex As Integer, ByRef DPType As Integer, Optional ByRef UpdatePressures As Boolean = True) As Single
        GetReliefValveDP = 0.0!
        If JctObj(JctIndex).JctType <> JctTypeEnum.jctPSV Then Exit Function
        ' Loss types other than lookup or curve return 0, so the loss-type test in the balanced
        ' bellows branch always holds once reached.
        If JctObj(JctIndex).JReliefValve.LossType <> ValveLossTypeEnum.LossLooking And JctObj(JctIndex).JReliefValve.LossType <> ValveLossTypeEnum.LossCurve Then Exit Function
        If JctObj(JctIndex).SpecialCondition = ValveConditionEnum.PowerFailureCondition Then Exit Function
        If ReliefValveJctIsOpen(JctIndex) = False Then Exit Function 'Caller needs to check for 0 pressure flow

        Dim P1Index As Integer
        Dim PipeEndPoint1 As Integer
        Select Case JctObj(JctIndex).JReliefValve.ValveType
            Case ReliefValvePressure.ConventionalPSV
                'we get the pressure drop from the valve up to the pipe plus hyrdaulic head.
                'Later when we add the hydraulic head to the downstream endpoint we get  dP on the valve
                P1Index = JctObj(JctIndex).PipeIndex(1)

                PipeEndPoint1 = FindPipeEndpoint(P1Index, JctIndex)
                ' The hydraulic head is left out here and added later at the downstream endpoint
                ' to complete the valve drop.
                GetReliefValveDP = PipeObj(P1Index).OutputPressureStag(PipeEndPoint1) - P_Exit(JctIndex)

            Case ReliefValvePressure.BalancedBellowsPSV
                If UpdatePressures = True AndAlso (JctObj(JctIndex).JReliefValve.LossType = ValveLossTypeEnum.LossLooking Or JctObj(JctIndex).JReliefValve.LossType = ValveLossTypeEnum.LossCurve) Then
                    P1Index = JctObj(JctIndex).PipeIndex(2)
                    ' The absolute flow makes this term independent of flow direction.
                    GetReliefValveDP = RJct(JctIndex, P1Index, PipeObj(P1Index).OutputFlowPipe, 0, -1, 0, False, False) * Math.Abs(PipeObj(P1Index).OutputFlowPipe) ^ 2
                Else   'Set by the closure calcuation versus looking up in the table
                    GetReliefValveDP = JctObj(JctIndex).JReliefValve.DPValve
                End If
            Case ReliefValvePressure.OpenChannelPSV
                P1Index = JctObj(JctIndex).PipeIndex(1)

                PipeEndPoint1 = FindPipeEndpoint(P1Index, JctIndex)
                GetReliefValveDP = PipeObj(P1Index).OutputPressureStag(PipeEndPoint1) - P_Exit(JctIndex)

        End Select
    End Function
    ''' <summary>
    ''' Decides openness in priority order: an open solver special condition wins over everything,
    ''' then a closed special condition, a closed junction state, and a JctClosedBy entry each mean
    ''' closed. If none applies the valve counts as open.
    ''' </summary>
    Private Function ReliefValveJctIsOpen(ByRef JctIndex As Integer) As Boolean
        ReliefValveJctIsOpen = True

        With JctObj(JctIndex)

            If .SpecialConditionSolver = SpecialConditionEnum.OpenJctCondition Then
                Return True
            ElseIf .SpecialConditionSolver = SpecialConditionEnum.ClosedJctCondition Then
                Return False
            ElseIf .GetJctState = jctstatusEnum.jctstatusClosed Then
                Return False
            ElseIf String.IsNullOrEmpty(.JctClosedBy) = False Then 'bypassing, so no flow on it
                Return False
            End If
        End With
    End Function
    ''' <summary>
    ''' Returns the relief valve's ValveType for a PSV junction and -1 for every other junction, so
    ''' callers can compare it with ReliefValvePressure values without checking the junction type
    ''' first.
    ''' </summary>
    Friend Function ReliefValveType(ByRef JctIndex As Integer) As Integer
        ReliefValveType = -1 'not a PSV
        If JctObj(JctIndex).JctType = JctTypeEnum.jctPSV Then
            ReliefValveType = JctObj(JctIndex).JReliefValve.ValveType
        End If
    End Function
    ''' <summary>
    ''' Gives the signed friction drop R*Q*|Q|. For example, R = 3 and Q = -2 give -12, so reverse
    ''' flow yields a negative drop.
    ''' </summary>
    Friend Function DP_PipeFriction(ByRef PipeIndex As Integer) As Single
        With PipeObj(PipeIndex)
            Select Case .OutputFlowPipe
                ' Zero flow is matched first and returns 0 explicitly.
                Case 0.0R
                    DP_PipeFriction = 0.0!
                Case Is > 0.0R
                    DP_PipeFriction = .OutputRPipe * .OutputFlowPipe ^ 2
                Case Is < 0.0R
                    DP_PipeFriction = -.OutputRPipe * .OutputFlowPipe ^ 2

            End Select
        End With
    End Function
    ''' <summary>
    ''' Converts the elevation rise from end 1 to end 2 into pressure. A pipe counts as full when
    ''' PartialFullPct is negative or 100. Otherwise the head scales with the fill fraction, so a 10
    ''' ft rise with a factor of 0.433 at 50 percent full gives 2.165.
    ''' </summary>
    Friend Function DP_PipeHydro(ByRef PipeIndex As Integer) As Single
        With PipeObj(PipeIndex)
            If .PartialFullPct < 0 OrElse .PartialFullPct = 100 Then
                DP_PipeHydro = (.PipeElevationFeet(2) - .PipeElevationFeet(1)) * HToP(PipeIndex, G, True, False)
            Else
                DP_PipeHydro = (.PipeElevationFeet(2) - .PipeElevationFeet(1)) * HToP(PipeIndex, G, True, False) * .PartialFullPct / 100 'as per API
            End If
        End With
    End Function

    ''' <summary>
    ''' Adds the signed friction drop and the hydraulic elevation drop for a pipe.
    ''' </summary>
    Friend Function DP_PipeTotal(ByRef PipeIndex As Integer) As Single
        DP_PipeTotal = DP_PipeFriction(PipeIndex) + DP_PipeHydro(PipeIndex)
    End Function

    ''' <summary>
    ''' Gives the PRV drop as pipe 1's outlet stagnation pressure minus the target outlet pressure
    ''' minus hydraulic head. The target is the set pressure normally, or the override control value
    ''' when a high-outlet-pressure override is active.
    ''' </summary>
    Private Function DP_PRV(ByRef jct As Integer) As Single
        Dim PipeIndex As Integer 'pipe index

        PipeIndex = JctObj(jct).PipeIndex(1)
        With JctObj(jct).JControlValve
            If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then 'if the override is not active normal
                DP_PRV = PipeObj(PipeIndex).OutputPressureStag(2) - .PrSet - DP_JctHydro(jct)
            Else 'else OK, assume it is active
                If .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then 'high outlet pressure
                    DP_PRV = PipeObj(PipeIndex).OutputPressureStag(2) - .OverrideControlSolver - DP_JctHydro(jct)
                Else 'other override function
                    DP_PRV = 0.0! 'shouldn't ever get here
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Gives the pressure left along a leg when the valve holds its set pressure. It is the set
    ''' pressure (or the low-inlet override control value) minus the far junction's pressure, plus
    ''' added leg pressure, minus R*|Q|^2. Any other active override returns 0.
    ''' </summary>
    Public Function DP_PSV(ByRef jct As Integer, ByRef Leg As Integer) As Single

        With SolverLegObj(Leg)
            Dim OtherJctIndex As Integer = .GetOtherJctIndex(jct)
            If JctObj(jct).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                DP_PSV = JctObj(jct).JControlValve.PrSet - JctObj(OtherJctIndex).OutputPressureStag + .dPAddLeg - .RLeg * Math.Abs(.FlowLeg) ^ 2
            Else
                If JctObj(jct).JControlValve.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Then ' open to keep pressure close to override setting
                    DP_PSV = JctObj(jct).JControlValve.OverrideControlSolver - JctObj(OtherJctIndex).OutputPressureStag + .dPAddLeg - .RLeg * Math.Abs(.FlowLeg) ^ 2
                Else
                    DP_PSV = 0.0!
                End If
            End If
        End With
    End Function

#End Region

#Region "Other Solver Commands"


    ''' <summary>
    ''' Returns enthalpy by fluid type. The default and LT propane fluids use the linear form
    ''' RefEnthalpy + CP1*(T1 - RefTemp), so a reference of 100, CP1 of 1, T1 of 150 and RefTemp of
    ''' 100 give 150. Property-package fluids are evaluated at P1 and T1 instead, and fluid types
    ''' not listed return 0.
    ''' </summary>
    Public Function Enthalpy(ByRef CP1 As Single, ByRef T1 As Object, ByRef P1 As Double, Optional ByRef FluidIndex As Integer = 1) As Single
        Dim ChempakErrorCode As Integer
        Select Case SystemData.ProjectFluid(FluidIndex).FluidType
            Case FluidTypeEnum.FluidDefault
                ' T1 is declared as Object, so this subtraction is late-bound at run time.
                Enthalpy = RefEnthalpy(FluidIndex) + CP1 * (T1 - RefTemp(FluidIndex))
            Case FluidTypeEnum.FluidChempakGas, FluidTypeEnum.FluidChempakMixture
                Enthalpy = Chempak.AFTGetChempakPropertyPT(3, P1, CDbl(T1), 0, ChempakErrorCode, 0, True, 1)
            Case FluidTypeEnum.FluidSteam
                Enthalpy = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcEnthalpy, P1, CDbl(T1), -1, True, FluidIndex)
            Case FluidTypeEnum.FluidLTPropane
                Enthalpy = RefEnthalpy(FluidIndex) + CP1 * (T1 - RefTemp(FluidIndex))
            Case FluidTypeEnum.FluidRefPropPure, FluidTypeEnum.FluidRefPropMixture
                Enthalpy = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Enthalpy, P1, CDbl(T1), ComponentData.SystemData.ProjectFluid(FluidIndex).RefPropComposition, SystemData.ChempakPhase, False, False, "")
        End Select
    End Function

    ''' <summary>
    ''' Resets solver state before a new solve. It releases the working arrays and leg and loop
    ''' objects, clears the output and transient messages on every pipe and junction, and resets the
    ''' stored warnings.
    ''' </summary>
    Public Sub EraseSolverArrays()
        Dim jct As Integer, PipeIndex As Integer
        History = Nothing : JctConstant = Nothing : JctIndexFromRow = Nothing : JctNumOfEqn = Nothing : JctTagArray = Nothing
        KLJ_DownJctFlowNegative = Nothing : KLJ_DownJctFlowPositive = Nothing : KLJ_UpJctFlowPositive = Nothing : KLJ_UpJctFlowNegative = Nothing
        PipeIndexFromRow = Nothing : PipeTagArray = Nothing : FlowAtEqnJct = Nothing : P_Exit = Nothing : SpecialValveChange = Nothing
        JctFluidSource = Nothing : DT_In = Nothing : DT_Out = Nothing
        ClearSolverLegObjs()
        ClearSolverLoopObjs()
        Solver3.ClearTransientMessagesByTime() ' added for #363 - Sensitive - Erase solver
        For jct = 1 To MaxJctIndex
            JctObj(jct).ClearTransientMessages() ' added for #338 - Transient data - Clear after solve
            JctObj(jct).ClearOutput()
            ' Restores the solver's working special condition from the user setting, so conditions
            ' changed during a previous solve do not carry over.
            JctObj(jct).SpecialConditionSolver = JctObj(jct).SpecialCondition
        Next jct
        For PipeIndex = 1 To MaxPipeIndex
            PipeObj(PipeIndex).ClearOutput()
            PipeObj(PipeIndex).SpecialConditionSolver = PipeObj(PipeIndex).SpecialCondition
        Next

        If IsAutomatedSizingUsedAny() Then Optimization_Mod.EraseOptParameters()
        NumStoredWarnings = 0
        ' Leaves the warning list as a one-slot array with the count at zero, ready for new
        ' warnings.
        ReDim StoredWarnings(NumStoredWarnings)
        VacValveMgsShown = False

    End Sub
#End Region

End Module
