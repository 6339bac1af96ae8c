' Computes the loss coefficients the solver uses for junctions, and finds which solver legs have a
' flow fixed by a junction at one of their ends. The K routines work from the flow rate a caller
' passes in. FindJct3KFactor and FindJctEquivLengthFactor apply closed-form rules to the loss data
' stored on valve and elbow junctions. FindKFactor handles constant, variable and curve-fit losses
' plus the tube-bundle case. FindTeeLoss reads the flow directions in the three connected pipes,
' picks one of six flow patterns and hands it to a tee or wye loss routine. The balance helpers
' add up mass or enthalpy flow over the pipes connected to a junction, using the sign stored with
' each pipe index.
Option Compare Text
Imports Thermo.ThermoMod


Partial Module SolveMod


    ''' <summary>
    ''' Builds K as K1/Re + Ki·(1 + Kd/D^0.3), with D in inches, and refers it to the base area
    ''' through BaseAreaRatio. Junction types other than 8 and 6 leave all three constants at 0, so
    ''' the result is 0.
    ''' </summary>
    Friend Function FindJct3KFactor(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef mdot As Double) As Double

        Dim Re As Single
        ' The solver-reduced diameter is in feet, and the formula needs inches, hence the factor
        ' of 12.
        Dim DiaInches As Single = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 12
        Dim K1 As Single, Ki As Single, Kd As Single
        Dim KLoc As Double

        ' Re is taken in the connected pipe at the current mdot, so K1/Re makes the coefficient
        ' depend on flow and must be recomputed as the flow changes.
        Re = Re_Fathom(PipeIndex, mdot, True)

        If JctObj(JctIndex).JctType = 8 Then
            With JctObj(JctIndex).JValve
                ' Loss type 11 takes the three constants from the valve's own three LossValue
                ' fields. Any other type looks them up from the table routine.
                If .Darby3KLossType = 11 Then
                    K1 = .LossValue(diaChangeEnum.diaInput)
                    Ki = .LossValue2(diaChangeEnum.diaInput)
                    Kd = .LossValue3(diaChangeEnum.diaInput)
                Else
                    Darby3KLossTypeValues_Valves(.Darby3KLossType, K1, Ki, Kd)
                End If
            End With
        ElseIf JctObj(JctIndex).JctType = 6 Then
            ' Elbows follow the same pattern as valves, except that type 16 is the one that reads
            ' the user-entered values.
            With JctObj(JctIndex).JElbow
                If .Darby3KLossType = 16 Then
                    K1 = .LossValue(diaChangeEnum.diaInput)
                    Ki = .LossValue2(diaChangeEnum.diaInput)
                    Kd = .LossValue3(diaChangeEnum.diaInput)
                Else
                    Darby3KLossTypeValues_Elbows(.Darby3KLossType, K1, Ki, Kd)
                End If
            End With
        End If

        ' Example: K1 = 800, Re = 100000, Ki = 0.1, Kd = 4 and D = 2 in give 2^0.3 ≈ 1.231, so
        ' 0.008 + 0.1·(1 + 3.249) ≈ 0.433.
        KLoc = K1 / Re + Ki * (1 + Kd / DiaInches ^ 0.3)
        ' Dividing by the squared area ratio restates K against the base area's velocity. With a
        ' ratio of 1 the value is unchanged.
        KLoc = KLoc / JctObj(JctIndex).BaseAreaRatio() ^ 2

        FindJct3KFactor = KLoc

    End Function


    ''' <summary>
    ''' Returns f·L/D, where L is the equivalent length in LossValue2, f comes from f_factor for the
    ''' connected pipe at mdot, and D is that pipe's reduced diameter in feet. If the junction type
    ''' or AltLossFactorMethod matches no case, the Double result stays 0.
    ''' </summary>
    Friend Function FindJctEquivLengthFactor(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByRef mdot As Double) As Double
        If JctObj(JctIndex).JctType = 8 Then
            With SystemData
                Select Case .AltLossFactorMethod
                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
                        ' Example: f = 0.02, L = 10 ft and D = 0.5 ft give 0.02·10/0.5 = 0.4.
                        FindJctEquivLengthFactor = f_factor(PipeIndex, mdot, -1, False, -1, True, -1) * JctObj(JctIndex).JValve.LossValue2(diaChangeEnum.diaInput) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)

                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                        ' The metric variant first turns the stored length from meters to feet, so
                        ' that L and D share a unit.
                        FindJctEquivLengthFactor = f_factor(PipeIndex, mdot, -1, False, -1, True, -1) * (Convert_To_Feet("meters") * JctObj(JctIndex).JValve.LossValue2(diaChangeEnum.diaInput)) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                End Select
            End With
        ElseIf JctObj(JctIndex).JctType = 6 Then
            With SystemData
                Select Case .AltLossFactorMethod
                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
                        FindJctEquivLengthFactor = f_factor(PipeIndex, mdot, -1, False, -1, True, -1) * JctObj(JctIndex).JElbow.LossValue2(diaChangeEnum.diaInput) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                        FindJctEquivLengthFactor = f_factor(PipeIndex, mdot, -1, False, -1, True, -1) * (Convert_To_Feet("meters") * JctObj(JctIndex).JElbow.LossValue2(diaChangeEnum.diaInput)) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                End Select

            End With
        End If
    End Function

    'K form of loss equation
    Friend Function FindKFactor(ByRef JctIndex As Integer, ByVal LossType As Integer, ByVal FlowType As Integer, ByVal mdot As Double, ByRef PipeIndex As Integer, Optional ByVal PipeAreaForLoss As Single = -1, Optional ByVal ForceNewtonian As Boolean = False) As Double

        ' FindKFactor returns a dimensionless K for the loss model chosen by LossType, referred to
        ' PipeAreaForLoss and including any non-Newtonian correction. LossType values not listed
        ' below return 0.
        Dim DPLoss As Single
        Dim FlowVar As Single
        Dim KCorrect As Single
        Dim KLoc As Single
        Dim DataSetIndex As Integer
        Dim YUnits As String
        Dim TubeFlow As Double
        Dim KTube As Single

        ' A negative PipeAreaForLoss, which is also the default, means the connected pipe's
        ' reduced area is used.
        If PipeAreaForLoss < 0 Then PipeAreaForLoss = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)

        Dim Velocity As Single
        Dim MinVelocity As Single

        With SystemData
            ' Velocity is only used for the floor test. Because mdot is passed ByVal, raising it
            ' here changes only the local copy that the curve-fit branches use.
            Velocity = Math.Abs(mdot) / PipeAreaForLoss / GetRhoAtJct(JctIndex, PipeIndex)
            MinVelocity = 0.00001
            ' Example: mdot = 0, A = 0.1 and rho = 60 give a velocity of 0, which is raised to
            ' 1e-5, so mdot becomes 1e-5·0.1·60 = 6e-5.
            If Velocity < MinVelocity Then
                Velocity = MinVelocity
                mdot = Velocity * PipeAreaForLoss * GetRhoAtJct(JctIndex, PipeIndex)
            End If

            ' The correction is forced to 1 when JctIsPDCV holds. It is computed when the ATKF
            ' method is selected, when properties vary, or when ViscosityData.wa is non-zero.
            ' Otherwise it is 1.
            If JctIsPDCV(JctIndex) Then
                KCorrect = 1
            ElseIf .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                KCorrect = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, LossType, -1, -1.2201901E+20F, ForceNewtonian)
            ElseIf .VariableProperties = 1 Or .ViscosityData.wa <> 0 Then
                KCorrect = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, LossType, -1, -1.2201901E+20F, ForceNewtonian)
            Else
                KCorrect = 1
            End If
        End With

        ' Types 0, 12, 7 and 1 all scale the junction's stored constant by KCorrect in the same
        ' way.
        Select Case LossType
            Case 0, 12
                KLoc = KCorrect * JctConstant(JctIndex, 0)

            Case 7
                KLoc = KCorrect * JctConstant(JctIndex, 0)

            Case 1
                KLoc = KCorrect * JctConstant(JctIndex, 0)

            Case 2
                ' Type 2 evaluates VarKSum at a flow variable chosen by FlowType, then refers the
                ' result to the base area.
                FlowVar = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                KLoc = KCorrect * VarKSum(JctIndex, FlowVar) / JctObj(JctIndex).BaseAreaRatio() ^ 2

            Case 3, 5, 8
                ' Curve-fit losses give a pressure drop rather than a K. An XY-interpolation fit
                ' reads a named raw data set, and other fits evaluate VarDPSum.
                If JctObj(JctIndex).SpecificJunctionType.CurveFitType = curvefittypeEnums.curvefittypeXYInterpolation Then
                    FlowVar = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                    ' For type 3 with FlowType 1, the flow variable is divided by the reference
                    ' density ratio before lookup. The matching multiplication at the output side
                    ' follows below.
                    If LossType = 3 And FlowType = 1 Then FlowVar = FlowVar / JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho)

                    DataSetIndex = RawDataManager.GetDataSetIndex(JctObj(JctIndex).RawDataFileName)
                    ' A data-set index that is not positive, for example when no data set has the
                    ' file name, gives a zero K instead of an error.
                    If DataSetIndex > 0 Then
                        DPLoss = RawDataManager(DataSetIndex).GetInterpolatedValueSolverUnits(FlowVar, 1, True, 0, False, False, False)
                        YUnits = RawDataManager(DataSetIndex).YUnits(1)
                        ' Y values in unit family 11 are used as given. Any other unit is
                        ' converted with HToP at the first connected pipe's conditions.
                        If IsUnitsInFamily(11, YUnits) Then
                            DPLoss = KCorrect * DPLoss
                            If LossType = 3 Then DPLoss = DPLoss * JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho)
                        Else
                            DPLoss = KCorrect * DPLoss * HToP(JctObj(JctIndex).PipeIndex(1), G, True, False)
                        End If

                        If mdot <> 0 Then
                            ' Since V = mdot/(rho·A), the form 2·DP·rho·A²/mdot² is DP divided by
                            ' the dynamic pressure. The two numeric factors are unit constants
                            ' that the code applies as they stand.
                            KLoc = 2 * DPLoss / 0.0069444438888889 * 32.17404 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 / mdot ^ 2
                        Else
                            ' With mdot = 0 the division is skipped, and the same expression is
                            ' used with DP and mdot² left out.
                            KLoc = 2 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 * G
                        End If

                        ' Only the XY-interpolation path applies the junction's loss multiplier.
                        KLoc = KLoc * JctObj(JctIndex).SpecificJunctionType.LossMultiplierValue
                    Else
                        KLoc = 0
                    End If
                Else
                    FlowVar = FindFlowVariable(JctIndex, PipeIndex, FlowType, mdot, PipeAreaForLoss, -1)
                    DPLoss = KCorrect * VarDPSum(JctIndex, FlowVar)
                    ' The threshold keeps mdot² away from zero in the division. This branch uses
                    ' the same fallback as the interpolation path.
                    If Math.Abs(mdot) > 1.0E-10 Then
                        KLoc = 2 * DPLoss / 0.0069444438888889 * 32.17404 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 / mdot ^ 2
                    Else
                        KLoc = 2 * GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForLoss ^ 2 * G
                    End If
                End If

                ' All three curve-fit types are referred to the base area after the branch,
                ' whichever fit produced KLoc.
                KLoc = KLoc / JctObj(JctIndex).BaseAreaRatio() ^ 2

            Case 4
                With JctObj(JctIndex).JHeatExch
                    ' PipeObj(0) is used as a scratch pipe for the tube, because f_factor works by
                    ' pipe index. It is reset at the end of this case, so slot 0 must not be
                    ' relied on across this call.
                    PipeObj(0) = .HexTubeObj
                    If .PctBlockedTubes > 0 Then
                        ' Flow per tube is the total flow divided by the tubes in one pass that
                        ' are not blocked. Example: 100 tubes, 2 passes and 20% blocked give
                        ' 50·0.8 = 40 tubes, so mdot = 8 yields 0.2 per tube.
                        TubeFlow = Math.Abs(mdot) / (.TotalNumTubes / .NumPasses * (100 - .PctBlockedTubes) / 100)
                    Else
                        TubeFlow = Math.Abs(mdot) / (.TotalNumTubes / .NumPasses)
                    End If

                    ' The junction's viscosity is copied onto the scratch tube so that f_factor
                    ' sees the fluid state at the junction.
                    PipeObj(0).mu = GetMuAtJct(JctIndex, PipeIndex)

                    ' The tube K is friction f·L/D for one tube length plus AdditionalLossFactor.
                    ' It is then scaled by the squared area ratio so that it refers to the
                    ' connected pipe's velocity instead of the tube's.
                    KTube = f_factor(0, TubeFlow, -1, False, -1, False, -1) * PipeObj(0).LengthTotalFeet / PipeObj(0).IDFeet(diaChangeEnum.diaSolverReduced)
                    KTube = KTube + .AdditionalLossFactor
                    KTube = KTube * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / PipeObj(0).Area(diaChangeEnum.diaSolverReduced)) ^ 2

                    ' The passes act in series, so each one adds its tube K. The factor
                    ' (TubeFlow/mdot)² converts from tube flow to total flow, and the fixed 1.5 is
                    ' added once per junction.
                    KLoc = KTube * .NumPasses
                    KLoc = KLoc * (TubeFlow / mdot) ^ 2
                    KLoc = KLoc + 1.5
                End With

                ' The scratch slot is replaced with a fresh Pipe_Cls so that tube data does not
                ' remain in PipeObj(0).
                PipeObj(0) = New Pipe_Cls

        End Select

        Return KLoc

    End Function


    'Find Flow in Solver leg that has a boundary condition, if it exists
    ' Test all junctions at ends of leg
    Friend Function FindKnownFlowInLeg(ByRef Leg As Integer) As Single

        ' Checks both end junctions of the leg. When both ends fix a flow, the end checked second
        ' (direction 2) sets the returned value. A positive value follows the leg's direction from
        ' end 1 to end 2.
        Dim JIndex As Integer
        Dim Direction As Integer
        Dim FlowKnown As Boolean

        FindKnownFlowInLeg = 0 'gpm
        FlowKnown = False

        'Loop through each end point
        For Direction = 1 To 2

            ' Direction 1 is the leg's first end and direction 2 its last. Several branches below
            ' negate FlowJct at the far end, which keeps the sign relative to the leg.
            JIndex = SolverLegObj(Leg).JctIndexAtEndPoint(Direction)
            Select Case JctObj(JIndex).JctType

                ' A type 10 junction fixes the flow at zero only while it is closed. When open,
                ' the leg is left variable unless the other end fixes it.
                Case 10
                    If JctObj(JIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                        FindKnownFlowInLeg = 0
                        FlowKnown = True
                    End If

                ' Type 3 always fixes the flow to FlowJct. It is taken as is at the leg's start
                ' and negated at its end.
                Case 3
                    If Direction = 1 Then
                        FindKnownFlowInLeg = JctObj(JIndex).FlowJct
                    Else
                        FindKnownFlowInLeg = -JctObj(JIndex).FlowJct
                    End If
                    FlowKnown = True

                Case 11
                    FindKnownFlowInLeg = 0
                    FlowKnown = True

                ' A pump junction fixes zero flow only when it is closed and has an integral check
                ' valve. Otherwise only fixed-flow and control-flow pumps give a known value.
                Case 17
                    If JctObj(JIndex).GetJctState = jctstatusEnum.jctstatusClosed And JctObj(JIndex).JPump.IntegralCheckValve Then
                        FindKnownFlowInLeg = 0
                        FlowKnown = True
                    Else

                        With JctObj(JIndex).JPump

                            'check for fixed flow
                            If .IsFixedFlowPump Or .IsControlFlowPump Then
                                ' At the start of the leg, the pump flow is negated when the
                                ' pump's first pipe is also the leg's first pipe, unless the pump
                                ' is submerged.
                                If Direction = 1 Then
                                    If JctObj(JIndex).PipeIndex(1) = SolverLegObj(Leg).PipeIndex(1) _
                                        And Not .SubmergedPump Then
                                        FindKnownFlowInLeg = -JctObj(JIndex).FlowJct
                                    Else
                                        FindKnownFlowInLeg = JctObj(JIndex).FlowJct
                                    End If
                                Else
                                    ' At the end of the leg, the flow keeps its sign when the
                                    ' pump's first pipe is the leg's last pipe, and is negated
                                    ' otherwise.
                                    If JctObj(JIndex).PipeIndex(1) = SolverLegObj(Leg).LastPipeIndex(False) Then
                                        FindKnownFlowInLeg = JctObj(JIndex).FlowJct
                                    Else
                                        FindKnownFlowInLeg = -JctObj(JIndex).FlowJct
                                    End If
                                End If
                                FlowKnown = True
                            End If

                        End With
                    End If


                ' Only junctions that satisfy JctIsFCV fix the flow here. They use the same sign
                ' rule as the fixed-flow pump, without the submerged exception.
                Case 9
                    If JctIsFCV(JIndex) Then
                        If Direction = 1 Then
                            If JctObj(JIndex).PipeIndex(1) = SolverLegObj(Leg).PipeIndex(1) Then
                                FindKnownFlowInLeg = -JctObj(JIndex).FlowJct
                            Else
                                FindKnownFlowInLeg = JctObj(JIndex).FlowJct
                            End If
                        Else
                            If JctObj(JIndex).PipeIndex(1) = SolverLegObj(Leg).LastPipeIndex(False) Then
                                FindKnownFlowInLeg = JctObj(JIndex).FlowJct
                            Else
                                FindKnownFlowInLeg = -JctObj(JIndex).FlowJct
                            End If
                        End If
                        FlowKnown = True
                    End If

                ' The flow is fixed at zero only when SprayJctIsOpen is false and the junction has
                ' no equation number.
                Case 16
                    If Not SprayJctIsOpen(JIndex) And JctObj(JIndex).JctEqnNumber = 0 Then
                        FindKnownFlowInLeg = 0
                        FlowKnown = True
                    End If

                ' Relief valves of type 1 or 2 fix zero flow only while closed. Other valve types
                ' never fix the flow here.
                Case 21
                    Select Case JctObj(JIndex).JReliefValve.ValveType
                        Case 1, 2
                            If JctObj(JIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                                FindKnownFlowInLeg = 0
                                FlowKnown = True
                            End If
                    End Select

                ' Any other junction fixes the flow if it is a dead end (zero) or if it has a
                ' fixed-flow system curve, in which case SystemCurveMdot is used.
                Case Else
                    'boundary condition with known flow
                    If IsDeadEndType(JIndex) Then
                        FindKnownFlowInLeg = 0 'gpm
                        FlowKnown = True
                    ElseIf JctObj(JIndex).SystemCurveIsFixedFlow Then
                        FindKnownFlowInLeg = JctObj(JIndex).SystemCurveMdot  'gpm
                        FlowKnown = True
                    End If
            End Select


        Next

        ' The return value stays 0 in this case. Callers must check the leg type to tell a
        ' variable leg from one fixed at zero flow.
        If Not FlowKnown Then SolverLegObj(Leg).LegType = SolverLegObject.legtypeEnum.legtypeVariable

    End Function




    ''' <summary>
    ''' A type 1 junction counts as a branch when it has three or more pipes or boundary flow. A
    ''' type 2 junction counts only with three or more pipes and no reference pressure. All other
    ''' types return False.
    ''' </summary>
    Private Function IsBranchType(ByRef JctIndex As Integer) As Boolean

        IsBranchType = False
        With JctObj(JctIndex)

            Select Case .JctType
                Case 1

                    If .NumberOfPipes >= 3 Then
                        IsBranchType = True
                    Else
                        If .JBranch.IsThereBoundaryFlow Then IsBranchType = True
                    End If

                Case 2


                    If .NumberOfPipes >= 3 And Not .JTank.IsReferencePressure Then
                        IsBranchType = True
                    End If


            End Select

        End With

    End Function

    ''' <summary>
    ''' Returns 1 when the junction is at the pipe's upstream end, 2 when it is at the downstream
    ''' end, and 0 when the pipe does not touch it. Pipe index 0 always yields 1.
    ''' </summary>
    Public Function FindPipeEndpoint(ByVal PipeIndex As Integer, ByVal JctIndex As Integer) As Integer

        If PipeIndex = 0 Then
            Return 1
        Else
            With PipeObj(PipeIndex)
                If .UpstreamJctIndex = JctIndex Then
                    Return 1
                ElseIf .DownstreamJctIndex = JctIndex Then
                    Return 2
                Else
                    Return 0
                End If
            End With
        End If

    End Function

    ''' <summary>
    ''' Finds the flow direction in each of the tee's three pipes, classifies the pattern into
    ''' FlowCase 1 to 6, and returns the loss from the routine that matches TYType for the pipe
    ''' PipeIndex.
    ''' </summary>
    Friend Function FindTeeLoss(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, Optional ByRef TimeStep As Integer = -1, Optional ByRef TransientFlow As Boolean = False) As Single

        Dim PipeFlows() As Double
        Dim FlowCase As Integer
        Dim Leg As Integer
        Dim Angle As Single
        Dim i As Integer
        Dim PipeLoc As Integer
        Dim TeeLoss As Single
        Dim MinFlowFraction As Single
        Dim MinFlow As Single
        Dim TotalFlow As Single
        Dim PipeFlow As Single
        Dim EndPoint As Integer
        Dim FlowDir(3) As Integer
        Dim FlowMag(3) As Double
        Dim ThreeWay As Boolean

        Angle = JctObj(JctIndex).JTeeWye.Angle
        MinFlowFraction = 0

        ' A negative TimeStep uses the pipe's current output flow. Otherwise, pipe flows for that
        ' time step are fetched into PipeFlows.
        If TimeStep < 0 Then
            PipeFlow = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe)
        Else
            ReDim PipeFlows(MaxPipeIndex)
            GetPipeOutputVars(PipeFlows, 4, "", 0, False, False, TimeStep, True, 3)
            PipeFlow = Math.Abs(PipeFlows(PipeIndex))
        End If

        TotalFlow = 0
        For i = 1 To 3
            PipeLoc = JctObj(JctIndex).PipeIndexSigned(i)
            ' The steady path takes flows from solver legs. The pipe's signed index is multiplied
            ' by the leg's direction sign, so that FlowDir combines the junction's orientation and
            ' the leg's.
            If TimeStep < 0 And Not TransientFlow Then
                Leg = PipeObj(Math.Abs(PipeLoc)).PipeInWhichLeg
                PipeLoc = PipeLoc * SolverLegObj(Leg).GetPipeDirectionSign(PipeLoc)
                With SolverLegObj(Leg)
                    TotalFlow = TotalFlow + Math.Abs(.FlowLeg)
                    Select Case Math.Abs(PipeLoc)
                        Case JctObj(JctIndex).PipeIndex(1)
                            FlowDir(1) = Math.Sign(PipeLoc) * Math.Sign(.FlowLeg)
                            FlowMag(1) = Math.Abs(.FlowLeg)
                        Case JctObj(JctIndex).PipeIndex(2)
                            FlowDir(2) = Math.Sign(PipeLoc) * Math.Sign(.FlowLeg)
                            FlowMag(2) = Math.Abs(.FlowLeg)
                        Case JctObj(JctIndex).PipeIndex(3)
                            FlowDir(3) = Math.Sign(PipeLoc) * Math.Sign(.FlowLeg)
                            FlowMag(3) = Math.Abs(.FlowLeg)
                    End Select
                End With
            Else
                ' In the time-step path, a pipe whose upstream end is at the junction gets the
                ' negated sign of its flow. Positive flow there moves away from the junction, so
                ' FlowDir is +1 for flow into the tee and -1 for flow out of it.
                PipeLoc = Math.Abs(PipeLoc)
                TotalFlow = TotalFlow + Math.Abs(PipeFlows(Math.Abs(PipeLoc)))
                EndPoint = FindPipeEndpoint(Math.Abs(PipeLoc), JctIndex)
                Select Case PipeLoc
                    Case JctObj(JctIndex).PipeIndex(1)
                        If EndPoint = 1 Then
                            FlowDir(1) = -Math.Sign(PipeFlows(PipeLoc))
                        Else
                            FlowDir(1) = Math.Sign(PipeFlows(PipeLoc))
                        End If
                        FlowMag(1) = Math.Abs(PipeFlows(PipeLoc))
                    Case JctObj(JctIndex).PipeIndex(2)
                        If EndPoint = 1 Then
                            FlowDir(2) = -Math.Sign(PipeFlows(PipeLoc))
                        Else
                            FlowDir(2) = Math.Sign(PipeFlows(PipeLoc))
                        End If
                        FlowMag(2) = Math.Abs(PipeFlows(PipeLoc))
                    Case JctObj(JctIndex).PipeIndex(3)
                        If EndPoint = 1 Then
                            FlowDir(3) = -Math.Sign(PipeFlows(PipeLoc))
                        Else
                            FlowDir(3) = Math.Sign(PipeFlows(PipeLoc))
                        End If
                        FlowMag(3) = Math.Abs(PipeFlows(PipeLoc))
                End Select
            End If
        Next

        ' Any magnitude below MinFlow is zeroed. MinFlow is MinFlowFraction times the total flow
        ' through all three pipes.
        MinFlow = MinFlowFraction * TotalFlow
        For i = 1 To 3
            If Math.Abs(FlowMag(i)) < MinFlow Then FlowMag(i) = 0
        Next

        ThreeWay = True
        ' No flow in any of the three pipes returns zero loss at once.
        If FlowDir(1) = 0 And FlowDir(2) = 0 And FlowDir(3) = 0 And ThreeWay Then
            Return 0
        Else
            ' When one pipe has no flow, the case is chosen from the sign of that pipe's stored
            ' signed index and the directions of the other two pipes.
            If FlowDir(1) = 0 And ThreeWay Then
                If JctObj(JctIndex).PipeIndexSigned(1) > 0 Then
                    If FlowDir(2) <= 0 And FlowDir(3) >= 0 Then
                        FlowCase = 2
                    Else
                        FlowCase = 6
                    End If
                Else
                    If FlowDir(2) <= 0 And FlowDir(3) >= 0 Then
                        FlowCase = 5
                    Else
                        FlowCase = 3
                    End If
                End If
            ElseIf FlowDir(2) = 0 And ThreeWay Then
                If JctObj(JctIndex).PipeIndexSigned(2) > 0 Then
                    If FlowDir(1) <= 0 And FlowDir(3) >= 0 Then
                        FlowCase = 4
                    Else
                        FlowCase = 6
                    End If
                Else
                    If FlowDir(1) <= 0 And FlowDir(3) >= 0 Then
                        FlowCase = 5
                    Else
                        FlowCase = 1
                    End If
                End If
            ElseIf FlowDir(3) = 0 And ThreeWay Then
                If JctObj(JctIndex).PipeIndexSigned(3) > 0 Then
                    If FlowDir(1) <= 0 And FlowDir(2) >= 0 Then
                        FlowCase = 4
                    Else
                        FlowCase = 2
                    End If
                Else
                    If FlowDir(1) <= 0 And FlowDir(2) >= 0 Then
                        FlowCase = 3
                    Else
                        FlowCase = 1
                    End If
                End If
            Else
                ' With flow in all three pipes, the sign pattern picks the case. Example:
                ' (1,-1,-1) gives 1 and (-1,-1,1) gives 5. A pattern that matches none, such as
                ' all positive, leaves FlowCase at 0.
                If FlowDir(1) > 0 And FlowDir(2) <= 0 And FlowDir(3) <= 0 Then
                    FlowCase = 1
                ElseIf FlowDir(1) >= 0 And FlowDir(2) < 0 And FlowDir(3) > 0 Then
                    FlowCase = 2
                ElseIf FlowDir(1) <= 0 And FlowDir(2) > 0 And FlowDir(3) <= 0 Then
                    FlowCase = 3
                ElseIf FlowDir(1) < 0 And FlowDir(2) >= 0 And FlowDir(3) > 0 Then
                    FlowCase = 4
                ElseIf FlowDir(1) < 0 And FlowDir(2) < 0 And FlowDir(3) > 0 Then
                    FlowCase = 5
                ElseIf FlowDir(1) > 0 And FlowDir(2) > 0 And FlowDir(3) < 0 Then
                    FlowCase = 6
                End If
            End If

            ' TYType values other than 0 to 3 leave TeeLoss at 0.
            Select Case JctObj(JctIndex).JTeeWye.TYType
                Case 0
                    TeeLoss = TeeStraightLoss(FlowMag, FlowCase, JctIndex, PipeIndex, Angle)
                Case 1
                    TeeLoss = TeeStraightLossRounded(FlowMag, FlowCase, JctIndex, PipeIndex, Angle)
                Case 2
                    TeeLoss = TeeAreaChangeLoss(FlowMag, FlowCase, JctIndex, PipeIndex, Angle)
                Case 3
                    TeeLoss = WyeLoss(FlowMag, FlowCase, JctIndex, PipeIndex, Angle)
            End Select

            ' A negative loss is kept only when all three pipes carry flow. It is cleared when any
            ' pipe is stagnant, and the loss is also zeroed when this pipe's own flow is below
            ' MinFlow.
            If TeeLoss < 0 And (FlowDir(1) = 0 Or FlowDir(2) = 0 Or FlowDir(3) = 0) Then
                TeeLoss = 0
            ElseIf PipeFlow < MinFlow Then
                TeeLoss = 0
            End If

            Return TeeLoss
        End If

    End Function

    ''' <summary>
    ''' Truncates the tag just before the first "J" after its first character, or the first "P" if
    ''' there is no such "J", and appends "+". Example: "J12J5" gives "J12+" and "P7" is returned
    ''' unchanged. IndexOf is case-sensitive and does not follow Option Compare Text.
    ''' </summary>
    Private Function FirstClsBy(ByRef ClosedByTag As String) As String

        If String.IsNullOrEmpty(ClosedByTag) Then
            Return ""
        Else
            Dim Loc As Integer = ClosedByTag.IndexOf("J", 1)
            If Loc = -1 Then Loc = ClosedByTag.IndexOf("P", 1)
            If Loc = -1 Then
                Return ClosedByTag
            Else
                Return ClosedByTag.Substring(0, Loc) & "+"
            End If
        End If

    End Function


    'Find the total energy into a junction from all connected pipes, minus any BC
    Private Function FlowEnergyIntoJct(ByRef JctIndex As Integer) As Single

        ' Adds up flow times enthalpy over the connected pipes using the stored index signs. Each
        ' pipe's specific heat comes from its stagnation temperature at one end and its average
        ' pressure.
        Dim FluxLoc As Single = 0
        Dim PipeIndex As Integer
        Dim i As Integer
        Dim Cp As Single
        Dim tempout As Single
        With JctObj(JctIndex)

            For i = 1 To .NumberOfPipes
                PipeIndex = .PipeIndex(i)

                ' A pipe with a positive signed index subtracts its flux, evaluated at end 2. A
                ' negative one adds its flux, evaluated at end 1.
                If .PipeIndexSigned(i) > 0 Then
                    tempout = PipeObj(PipeIndex).OutputTemperatureStag(2)
                    Cp = Solver3.CP_Fathom(tempout, PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex)
                    FluxLoc = FluxLoc - PipeObj(PipeIndex).OutputFlowPipe * Enthalpy(Cp, tempout, PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex)
                ElseIf .PipeIndexSigned(i) < 0 Then
                    tempout = PipeObj(PipeIndex).OutputTemperatureStag(1)
                    Cp = Solver3.CP_Fathom(tempout, PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex)
                    FluxLoc = FluxLoc + PipeObj(PipeIndex).OutputFlowPipe * Enthalpy(Cp, tempout, PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex)

                End If

            Next

            'Add in any BC
            If .JctType = 19 Then
                ' For a type 19 junction, FlowJct is treated as a boundary flow. Its enthalpy uses
                ' the junction's temperature and the first pipe's pressure.
                PipeIndex = .PipeIndex(1)
                tempout = .OutputTemperatureStag
                Cp = Solver3.CP_Fathom(tempout, PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex)
                FluxLoc = FluxLoc - .FlowJct * Enthalpy(Cp, tempout, PipeObj(PipeIndex).OutputPipePressureAverage(-1), .FluidIndex)
            End If

        End With

        Return FluxLoc

    End Function

    'find net flow into junctions (or out if flow is neg)
    Friend Function NetFlowIntoJunction(ByVal JctIndex As Integer, Optional ByVal FlowType As Integer = 1) As Single

        ' Adds flows into the junction: a pipe with a positive signed index subtracts its output
        ' flow, a negative one adds it. Example: +3 carrying 5 and -4 carrying 8 give -5 + 8 = 3.
        Dim FlowLoc As Single = 0
        Dim PipeIndex As Integer
        Dim i As Integer

        For i = 1 To JctObj(JctIndex).NumberOfPipes
            PipeIndex = JctObj(JctIndex).PipeIndexSigned(i)

            With PipeObj(Math.Abs(PipeIndex))
                If PipeIndex > 0 Then
                    Select Case FlowType
                        Case 0
                            ' FlowType 0 divides by each pipe's density to give volume flow. Any
                            ' FlowType other than 0 or 1 adds nothing, so the result is 0.
                            FlowLoc = FlowLoc - .OutputFlowPipe / .rho
                        Case 1
                            FlowLoc = FlowLoc - .OutputFlowPipe
                    End Select
                ElseIf PipeIndex < 0 Then
                    PipeIndex = Math.Abs(PipeIndex)
                    Select Case FlowType
                        Case 0
                            FlowLoc = FlowLoc + .OutputFlowPipe / .rho
                        Case 1
                            FlowLoc = FlowLoc + .OutputFlowPipe
                    End Select
                End If
            End With

        Next

        'check if this is a B.C., if so add it
        If JctObj(JctIndex).JctType = 19 Then
            ' The type 19 boundary flow is subtracted only for mass flow. For FlowType 0 the
            ' boundary flow is left out.
            Select Case FlowType
                Case 0
                Case 1
                    FlowLoc = FlowLoc - JctObj(JctIndex).FlowJct
            End Select
        End If
        ' The value is zero at a balanced junction. A positive value means more flow enters than
        ' leaves.
        Return FlowLoc

    End Function


    '************************************************************************
    '* find f for a pipe using miller
    '***********************************************************************
    Private Function fMiller(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single

        ' Zero flow returns 1 directly, which avoids the divisions by VFlow below.
        If mdot = 0 Then
            fMiller = 1
        Else

            Dim DxFt As Single
            Dim V As Single
            Dim DP As Single
            Dim VFlow As Single
            Dim fpipe As Single
            Dim error_renamed As Single
            Dim fOld As Single
            Dim LogTermALL_D As Single
            Dim LogVal As Single
            Dim rhor As Single
            Dim mur As Single
            Dim counter As Integer

            ' The iteration stops when the relative change in fpipe falls below this tolerance.
            error_renamed = 0.0001
            With PipeObj(PipeIndex)

                DxFt = .IDFeet(diaChangeEnum.diaSolverReduced) / 0.08333333
                V = mdot / .rho / 0.0015595627777777777 / PipeObj(PipeIndex).NumParallelPipes 'ft/s
                VFlow = mdot / .rho / .Area(diaChangeEnum.diaSolverReduced) 'ft/s
                mur = .mu / 0.00067197
                rhor = .rho / 62.375

                ' The iteration starts from 10 with fOld at 0, so the first test always passes.
                ' The counter caps the loop at 100 passes if it fails to converge.
                counter = 1
                fpipe = 10
                fOld = 0

                ' Each pass feeds the previous fpipe into the log term and recomputes it, a
                ' fixed-point iteration on the implicit equation.
                While Math.Abs((fpipe - fOld) / fpipe) >= error_renamed And counter <= 100

                    fOld = fpipe
                    LogVal = DxFt ^ 3 * rhor * fpipe / (mur ^ 2)
                    LogTermALL_D = log10(LogVal) + 4.35
                    ' V enters squared, so negative mdot gives the same positive fpipe.
                    fpipe = (V * 5.9113 / LogTermALL_D) ^ 2 * rhor / DxFt ^ 5

                    counter = counter + 1
                End While

                ' fpipe is scaled by the total length into DP, which the next line converts to a
                ' friction factor using VFlow, the real velocity in the pipe.
                DP = fpipe * .LengthTotalFeet / 5280.0
                fMiller = 2 * DP / 0.0069444438888889 * 32.17404 * .IDFeet(diaChangeEnum.diaSolverReduced) / .LengthTotalFeet / .rho / (VFlow ^ 2) 'f = 2*gc*Dh*DP/(L*rho*V^2)

            End With

        End If

    End Function


End Module
