Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.ControlChars
Imports C1.Win.C1FlexGrid
Partial Module SolveMod

    '*******************************************************************************************************************
    'Module Name: SolveMod
    'Purpose: Contains the subroutines to solve for steady state or compute transient conditions
    '*******************************************************************************************************************

#Region "Declarations"

#End Region

#Region "k - factor functions for pipes"

    Private Function FindKFactorSwingCheckValve(ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef mdot As Double, ByRef PipeIndex As Integer, Optional ByRef PipeAreaForLoss As Single = -1) As Double
        'DESCRIPTION: finds cv of a swing check valve at steady state and returns the k-factor at the pipe inlet
        'INPUT: JctIndex, mdot, PipeIndex
        'OUTPUT: k-factor of the check valve; the Cv, Kv and valve angle are stored with the check valve
        'Notes:
        'Check valve with varying CV with the valve position
        'ValveOrientationAngle is measured going counterclockwise from horizontal.
        'DESCRIPTION OF VARIABLES:
        'ValveOrientationAngle = angle from horizontal of the swing check valve.
        'LengthToCGFt = horizontal distance from the pivot point to the center of gravity of the swing check.
        'LossValue = Cv of the check valve when it is fully open


        '*****Local Variable Declarations *********************************************************************************
        Dim mdotPrev As Double 'previous value of junction mass flow rate
        Dim it As Integer ' number of iterations
        Dim itmax As Integer 'maximum number of iterations
        Dim tol As Single 'convergence tolerance
        Dim relax As Single 'relaxation factor
        Dim s As Single
        Dim mIndep As Single
        Dim bIndep As Single
        Dim PipeIndexTemp As Integer
        Dim dfx As Single
        Dim f As Single
        Dim lastrhoavg As Single
        Dim rho As Single  'average density next to check valve
        Dim KLocal As Single
        Dim theta As Single
        Dim thetaNew As Single 'next estimate of theta
        Dim deriv As Single
        Dim converged As Boolean
        Dim itRelax As Integer
        Dim restart As Boolean
        Dim rad As Single
        Dim area As Single
        Dim radtodeg As Single
        Dim forceopen As Single
        Dim springfunc As Single
        Dim dfxdt As Single
        Dim DiskAreaFt2 As Single
        Dim DiskWeightLbf As Single
        Dim LengthToCGFt As Single
        Dim SpringConstant As Single
        Dim ThetaS As Single
        Dim ThetaMin As Single
        Dim ThetaMax As Single
        Dim ValveOrientationAngle As Single
        Dim meantheta As Single 'mean value of theta for this solution step
        Dim numiteration As Integer 'iteration counter
        Dim ThetaOld As Single 'check valve angle in prior time step
        Dim ln As Single 'characteristic length of reference valve
        Dim Ln2 As Single 'characteristic length of current valve
        Dim Zeta As Single 'k-factor of swing check valve
        Dim Beta As Single 'ratio of kf(theta) for a reference check valve to a scaled valve
        Dim temp As Object
        Dim FrictionlessCV As Single
        Dim LossValue As Single
        Dim LossValueSolverUnits As Single
        Dim CheckCv As Single 'flow coefficient of the check valve
        Dim assignedmdot As Single 'name corresponds to caller name
        Dim SuccessThetaRoot As Boolean
        Dim ReduceStep As Boolean
        Dim Branch As Integer
        Dim RelaxOld As Single
        '*********************************************************************************************************************
        If JctObj(JctIndex).JctType <> eRegimeLossType.CheckValve Then
            GoTo ExitPoint
        End If
        ' 0.017453292 is pi/180, so multiplying an angle in degrees by it gives the radians that
        ' Cos and Sin expect, despite the variable name.
        radtodeg = 0.017453292
        With JctObj(JctIndex).JCheckValve
            'English system only!
            DiskWeightLbf = .DiskWeightLbf
            DiskAreaFt2 = .DiskAreaFt2
            LengthToCGFt = .LengthToCGFt
            SpringConstant = .SpringConstant
            ThetaS = .ThetaS
            ThetaMin = .ThetaMin
            ThetaMax = .ThetaMax
            ValveOrientationAngle = .ValveOrientationAngle 'This angle is measured counterclockwise from horizontal
            ' A Kv input is converted, so LossValue is always a Cv. Any other LossType leaves it
            ' at 0.
            Select Case .LossType
                Case eCheckValveLoss.UseCvAtZeroTheta
                    LossValue = .LossValueUser
                Case eCheckValveLoss.UseKv
                    LossValue = Kv_To_Cv(.LossValueUser)
            End Select
        End With

        ' Density is read in the positive-side pipe when its signed index is positive, else in the
        ' negative-side pipe. It is held fixed for the whole iteration.
        With JctObj(JctIndex)
            If .PipeIndexSigned(ePositiveNegative.Positive) > 0 Then
                Branch = .PipeIndex(ePositiveNegative.Positive)
            Else
                Branch = .PipeIndex(ePositiveNegative.Negative)
            End If
        End With

        'default values
        it = 0
        itRelax = 0
        itmax = 100000
        tol = 0.00001 'for check valve
        relax = 1
        converged = False
        theta = (ThetaMax + ThetaMin) / 2
        lastrhoavg = GetRhoAtJct(JctIndex, Branch)
        dfxdt = DiskWeightLbf * LengthToCGFt
        ' KLocal turns mdot * Abs(mdot) / Cv^2 into a torque comparable with the weight and spring
        ' terms, so it includes the lever arm LengthToCGFt.
        KLocal = 144.0 * LengthToCGFt * DiskAreaFt2 / (0.0022280100000000003 ^ 2 * lastrhoavg * 62.375)
        ' This is a flow threshold, not a Cv. It is the mdot at which f below is zero at ThetaMin
        ' with Cv equal to LossValue. At that flow the flow torque just holds the disc at the
        ' fully open stop against the weight and spring torques.
        FrictionlessCV = CommonNumbers.Sqrt(LossValue ^ 2 / KLocal * (dfxdt * Cos((ThetaMin - ValveOrientationAngle) * radtodeg) + SpringConstant * (ThetaS - ThetaMin)))

        'Check to see if it opens
        If mdot >= FrictionlessCV Then
            CheckCv = LossValue
            meantheta = ThetaMin

        Else

            it = 0
            itRelax = 0
            relax = 1
            converged = False

            JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, theta, mIndep, bIndep)
            ' f is the net torque about the pivot: weight torque plus spring torque minus flow
            ' torque. Cv at theta is taken as the line bIndep * theta + mIndep returned for that
            ' angle. A root of f is the steady angle.
            f = dfxdt * Cos((theta - ValveOrientationAngle) * radtodeg) + SpringConstant * (ThetaS - theta) - KLocal * mdot * Abs(mdot) / (bIndep * theta + mIndep) ^ 2
            ' The derivative of Cos((theta - V) * r) in theta is r * Sin((V - theta) * r), which
            ' gives the middle term. The flow term's derivative comes from the cube of the Cv
            ' line.
            deriv = 2 * KLocal * bIndep * mdot * Abs(mdot) / (mIndep + bIndep * theta) ^ 3 + dfxdt * Sin((ValveOrientationAngle - theta) * radtodeg) * radtodeg - SpringConstant 'The derivative with respect to mdot neglected because the error in mdot tends to be less than 1%
            If (Abs(f) < tol) Then
                GoTo setconverged
            End If
            Do Until converged
                it += 1
                thetaNew = theta - f / deriv * relax
                ' A step past a stop is replaced by a bisection toward that stop, so theta stays
                ' within ThetaMin to ThetaMax. Once theta is within 0.001 of the stop, it is taken
                ' as resting there.
                If thetaNew < ThetaMin Then
                    thetaNew = (theta + ThetaMin) / 2
                    If Math.Abs(theta - ThetaMin) < 0.001 Then
                        converged = True
                    End If

                ElseIf thetaNew > ThetaMax Then
                    thetaNew = (ThetaMax + theta) / 2
                    If Math.Abs(theta - ThetaMax) < 0.001 Then
                        converged = True
                    End If
                End If
                JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, thetaNew, mIndep, bIndep)

                f = dfxdt * Cos((thetaNew - ValveOrientationAngle) * radtodeg) + SpringConstant * (ThetaS - thetaNew) _
                    - KLocal * mdot * Abs(mdot) / (bIndep * thetaNew + mIndep) ^ 2
                'as discussed above, the derivative with respect to mdot is neglected because mdot tends to be inaccurate anyway
                deriv = 2 * KLocal * bIndep * mdot * Abs(mdot) / (mIndep + bIndep * thetaNew) ^ 3 - dfxdt * radtodeg * Sin((thetaNew - ValveOrientationAngle) * radtodeg) - SpringConstant
                theta = thetaNew 'theta is needed in GetCvThetaLineConstants function
                ' After more than 10000 steps without convergence, the relaxation is cut tenfold
                ' and the count restarts. relax runs 1, 0.1, 0.01, 0.001, 0.0001. After the fifth
                ' round the loop stops with it still above 10000, which the check after
                ' setconverged reads as failure.
                If (it > 10000) Then
                    If itRelax > 3 Then
                        converged = True
                    Else
                        relax *= 0.1
                        itRelax += 1
                        it = 0
                    End If
                Else
                    If Math.Abs(f) <= tol Then
                        converged = True
                    ElseIf Math.Abs(theta) > 1 Then
                        If Math.Abs(f / theta) <= tol Then
                            converged = True
                        End If
                    End If
                End If
            Loop
setconverged:
            meantheta = theta
            ' On failure, an angle within 0.01 of ThetaMax counts as closed. Any other failed
            ' angle sets SolverError and exits, so the function returns 0 and the stored Cv, Kv
            ' and angle keep their earlier values.
            If it > 10000 Then
                If Math.Abs(meantheta - ThetaMax) < 0.01 Then
                    JctObj(JctIndex).JCheckValve.SwingCheckValveClosedOnTorque = True
                    JctObj(JctIndex).JCheckValve.SteadyTheta = ThetaMax
                    ' A closed valve is given a small Cv of 0.01 rather than zero.
                    CheckCv = 0.01
                Else
                    SolverError = SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR
                    GoTo ExitPoint
                End If
            ElseIf Math.Abs(meantheta - ThetaMax) < 0.001 Then
                JctObj(JctIndex).JCheckValve.SwingCheckValveClosedOnTorque = True
                JctObj(JctIndex).JCheckValve.SteadyTheta = 0
                CheckCv = 0.01
            ElseIf Math.Abs(meantheta - ThetaMin) < 0.001 Then
                JctObj(JctIndex).JCheckValve.SteadyTheta = ThetaMin
                CheckCv = LossValue
            Else
                JctObj(JctIndex).JCheckValve.GetCvThetaLineConstants(JctIndex, meantheta, mIndep, bIndep)
                JctObj(JctIndex).JCheckValve.SteadyTheta = meantheta
                CheckCv = bIndep * meantheta + mIndep
            End If
        End If

        Zeta = K_From_Cv_Fathom(PipeIndex, CheckCv)
        ' The k-factor is rescaled by the square of the junction's area ratio; a ratio of 2
        ' divides it by 4.
        Zeta = Zeta / (JctObj(JctIndex).BaseAreaRatio ^ 2)
        FindKFactorSwingCheckValve = Zeta
        With JctObj(JctIndex).JCheckValve

            .LastCv = CheckCv
            .SteadyCV = CheckCv
            .LastKv = Cv_To_Kv(CheckCv)
            .SteadyKv = Cv_To_Kv(CheckCv)
            ' This overwrites the SteadyTheta set in the branches above, so the stored angle is
            ' always meantheta.
            .SteadyTheta = meantheta 'net check valve angle for steady state
        End With
        Return FindKFactorSwingCheckValve
ExitPoint:

    End Function

    Private Function FindKFactorTranslatingCheckValve(ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef mdot As Double, ByRef PipeIndex As Integer, Optional ByRef PipeAreaForLoss As Single = -1) As Double
        'DESCRIPTION: finds cv of a translating check valve at steady state and returns the k-factor at the pipe inlet
        'INPUT: JctIndex, mdot, PipeIndex
        'OUTPUT: k-factor of the check valve; the Cv, Kv and valve position are stored with the check valve
        'Notes:
        'Check valve with varying CV with the valve position
        'ValveOrientationAngle is measured going counterclockwise from horizontal.
        'DESCRIPTION OF VARIABLES:
        'FullCloseLengthFt = distance that the check valve can travel.
        'SpringConstant = force needed to stretch the spring one foot... force per unit length.
        'xpos = position of the translating check valve
        'LossValue = Cv of the check valve when it is fully open


        '*****Local Variable Declarations *********************************************************************************
        Dim mdotPrev As Double 'previous value of junction mass flow rate
        Dim it As Integer ' number of iterations
        Dim itmax As Integer 'maximum number of iterations
        Dim tol As Single 'convergence tolerance
        Dim relax As Single 'relaxation factor
        Dim s As Single
        Dim mIndep As Single
        Dim bIndep As Single
        Dim PipeIndexTemp As Integer
        Dim dfx As Single
        Dim f As Single
        Dim lastrhoavg As Single
        Dim rho As Single  'average density next to check valve
        Dim KLocal As Single
        Dim xpos As Single
        Dim xposNew As Single 'next estimate of xpos
        Dim deriv As Single
        Dim converged As Boolean
        Dim itRelax As Integer
        Dim restart As Boolean
        Dim rad As Single
        Dim area As Single
        Dim radtodeg As Single
        Dim forceopen As Single
        Dim springfunc As Single
        Dim dfxdt As Single
        Dim DiskAreaFt2 As Single
        Dim DiskWeightLbf As Single
        Dim FullCloseLengthFt As Single
        Dim SpringConstant As Single
        Dim ZeroForceLengthFt As Single
        Dim ValveOrientationAngle As Single
        Dim meansecXpos As Single 'mean value of xpos for this solution step
        Dim numiteration As Integer 'iteration counter
        Dim xposOld As Single 'check valve position in prior time step
        Dim ln As Single 'characteristic length of reference valve
        Dim Ln2 As Single 'characteristic length of current valve
        Dim Zeta As Single 'k-factor of translating check valve
        Dim Alpha As Single 'ratio of kf(xpos) for a reference check valve to a scaled valve
        Dim temp As Object
        Dim FrictionlessCV As Single
        Dim LossValue As Single
        Dim LossValueSolverUnits As Single
        Dim CheckCv As Single 'flow coefficient of the check valve
        Dim assignedmdot As Single 'name corresponds to caller name
        Dim ReduceStep As Boolean
        Dim Branch As Integer
        Dim RelaxOld As Single
        '*********************************************************************************************************************
        If JctObj(JctIndex).JctType <> eRegimeLossType.CheckValve Then
            GoTo ExitPoint
        End If
        radtodeg = 0.017453292
        With JctObj(JctIndex).JCheckValve
            'English system only!
            DiskWeightLbf = .DiskWeightLbf
            DiskAreaFt2 = .DiskAreaFt2
            FullCloseLengthFt = .FullCloseLengthFt
            SpringConstant = .SpringConstant
            ZeroForceLengthFt = .ZeroForceLengthFt
            ValveOrientationAngle = .ValveOrientationAngle 'This angle is measured counterclockwise from horizontal

            Select Case .LossType
                Case eCheckValveLoss.UseCvAtZeroTheta
                    LossValue = .LossValueUser
                Case eCheckValveLoss.UseKv
                    LossValue = Kv_To_Cv(.LossValueUser)
            End Select
        End With

        With JctObj(JctIndex)
            If .PipeIndexSigned(ePositiveNegative.Positive) > 0 Then
                Branch = .PipeIndex(ePositiveNegative.Positive)
            Else
                Branch = .PipeIndex(ePositiveNegative.Negative)
            End If
        End With

        'default values
        it = 0
        itRelax = 0
        itmax = 100000
        tol = 0.0001 'Higher makes it faster but less accurate
        relax = 1
        converged = False
        xpos = FullCloseLengthFt / 2
        lastrhoavg = GetRhoAtJct(JctIndex, Branch)
        ' There is no lever arm here, since forces along the travel are balanced rather than
        ' torques.
        KLocal = 144.0 * DiskAreaFt2 / (0.0022280100000000003 ^ 2 * lastrhoavg * 62.375)
        ' As for the swing valve, this is the mdot at which the flow force at xpos = 0, with Cv
        ' equal to LossValue, balances the weight component along the travel plus the spring
        ' preload at xpos = 0.
        FrictionlessCV = CommonNumbers.Sqrt(LossValue ^ 2 / KLocal * (DiskWeightLbf * Sin(ValveOrientationAngle * radtodeg) + SpringConstant * ZeroForceLengthFt))

        'Check to see if it opens
        If mdot >= FrictionlessCV Then
            CheckCv = LossValue
            meansecXpos = 0
        Else

            it = 0
            itRelax = 0
            relax = 1
            converged = False

            JctObj(JctIndex).JCheckValve.GetCvLengthLineConstants(JctIndex, xpos, mIndep, bIndep)
            ' f is the net force: weight component plus spring force minus flow force. Its root is
            ' the steady position.
            f = DiskWeightLbf * Sin(ValveOrientationAngle * radtodeg) + SpringConstant * (ZeroForceLengthFt - xpos) - KLocal * mdot * Abs(mdot) / (bIndep * xpos + mIndep) ^ 2
            deriv = 2 * (KLocal * bIndep * mdot * Abs(mdot)) / (mIndep + bIndep * xpos) ^ 3 - SpringConstant 'The derivative with respect to mdot neglected because the error in mdot tends to be less than 1%
            If (Abs(f) < tol) Then
                GoTo setconverged
            End If
            Do Until converged
                it += 1
                xposNew = xpos - f / deriv * relax
                ' xpos = 0 is fully open and FullCloseLengthFt is closed. A step below 0 halves
                ' xpos, and a step past full close bisects toward it, so xpos stays within the
                ' travel.
                If xposNew < 0 Then
                    xposNew = xpos / 2
                    If Math.Abs(xpos) < 0.001 Then
                        converged = True
                    End If

                ElseIf xposNew > FullCloseLengthFt Then
                    xposNew = (FullCloseLengthFt + xpos) / 2
                    If Math.Abs(xpos - FullCloseLengthFt) < 0.001 Then
                        converged = True
                    End If
                End If
                JctObj(JctIndex).JCheckValve.GetCvLengthLineConstants(JctIndex, xposNew, mIndep, bIndep)

                f = DiskWeightLbf * Sin(ValveOrientationAngle * radtodeg) + SpringConstant * (ZeroForceLengthFt - xposNew) _
                    - KLocal * mdot * Abs(mdot) / (bIndep * xposNew + mIndep) ^ 2
                'as discussed above, the derivative with respect to mdot is neglected because mdot tends to be inaccurate anyway
                deriv = 2 * KLocal * bIndep * mdot * Abs(mdot) / (mIndep + bIndep * xposNew) ^ 3 - SpringConstant
                xpos = xposNew 'xpos is needed in GetCvLengthLineConstants function
                ' relax may be cut tenfold up to six times, down to 0.000001, before the loop
                ' gives up with it above 10000.
                If (it > 10000) Then
                    If itRelax > 5 Then
                        converged = True
                    Else
                        relax *= 0.1
                        itRelax += 1
                        it = 0
                    End If
                Else
                    If Math.Abs(f) <= tol Then
                        converged = True
                    ElseIf Math.Abs(xpos) > 1 Then
                        If Math.Abs(f / xpos) <= tol Then
                            converged = True
                        End If
                    End If
                End If
            Loop
setconverged:
            meansecXpos = xpos
            ' On failure, a position within 10% of the travel from full close counts as closed.
            ' Otherwise SolverError is set and the function returns 0 without storing anything.
            If it > 10000 Then
                If Math.Abs(meansecXpos - FullCloseLengthFt) < FullCloseLengthFt * 0.1 Then
                    JctObj(JctIndex).JCheckValve.TransCheckValveClosedOnForce = True
                    CheckCv = 0.01
                Else
                    SolverError = SolverErrorEnum.CHKVLV_SWINGCHK_ITERATION_ERROR
                    GoTo ExitPoint
                End If
            ElseIf Math.Abs(meansecXpos - FullCloseLengthFt) < 0.001 Then
                JctObj(JctIndex).JCheckValve.TransCheckValveClosedOnForce = True
                ' This value is overwritten by meansecXpos below.
                JctObj(JctIndex).JCheckValve.SteadyXPos = FullCloseLengthFt
                CheckCv = 0.01
            ElseIf Math.Abs(meansecXpos) < 0.001 Then
                JctObj(JctIndex).JCheckValve.SteadyXPos = 0
                CheckCv = LossValue
            Else
                JctObj(JctIndex).JCheckValve.GetCvLengthLineConstants(JctIndex, meansecXpos, mIndep, bIndep)
                JctObj(JctIndex).JCheckValve.SteadyXPos = meansecXpos
                CheckCv = bIndep * meansecXpos + mIndep
            End If
        End If

        Zeta = K_From_Cv_Fathom(PipeIndex, CheckCv)
        Zeta = Zeta / (JctObj(JctIndex).BaseAreaRatio ^ 2)
        FindKFactorTranslatingCheckValve = Zeta
        With JctObj(JctIndex).JCheckValve
            .LastCv = CheckCv
            .SteadyCV = CheckCv
            .LastKv = Cv_To_Kv(CheckCv)
            .SteadyKv = Cv_To_Kv(CheckCv)
            .SteadyXPos = meansecXpos 'net check valve position for steady state
        End With
        Return FindKFactorTranslatingCheckValve
ExitPoint:

    End Function

    Private Function FindKFactorReliefValve(ByVal JctIndex As Integer, ByVal LossType As Integer, ByVal mdot As Double, ByVal DP As Double, _
            ByVal PipeIndex As Integer, Optional ByVal PipeAreaForLoss As Single = -1) As Double
        'DESCRIPTION: finds k factors of a regulator or relief valve
        'INPUT: JctIndex, LossType, mdot, DP, PipeIndex, PipeAreaForLoss
        'OUTPUT: FindKFactorReliefValve
        '*****Local Variable Declarations *********************************************************************************
        Dim Kv As Single
        Dim krootzeror As Double
        Dim krootzeroi As Double
        Dim krootoner As Double
        Dim krootonei As Double
        Dim krootonez As Double
        Dim index As Integer 'used for RawDataSet object
        Dim EffectiveDP As Single
        Dim root(2) As Single
        Dim ErrorInFunction As Boolean
        Dim roottype As rootEnum
        Dim KLocal As Single
        Dim PrDropLossValueSolverUnits As Double
        Dim ActualOverpressure As Single
        Dim LTBlowdown As Object
        Dim LTOverpressure As Object
        Dim LTCv As Object

        Dim Lrho As Single 'average density next to regulator

        Dim Coeff(3) As Single
        Dim A1x As Single
        Dim Cvtemp As Single
        Dim mvelsquaredbyrhox As Single
        Dim rho As Single
        Dim KAdd As Single
        Dim BranchFromReducer As Integer
        Dim temp As Single
        Dim k1x As Single
        Dim k2x As Single
        Dim c As Single
        Dim d As Single
        Dim NumRoot As Integer
        Dim xroot1 As Double
        Dim xroot2 As Double
        Dim xroot3 As Double
        Dim NumRootsFound As Integer
        Dim Cvsimp As Single
        Dim xsimp As Single
        Dim CvCalc As Single
        Dim Druplus As Single
        Dim Pbountterm As Single
        Dim Pbounttermabs As Single
        Dim ForGuess As Single
        Dim BkPrForInterp As Double
        Dim PrDwnForInterp As Double
        Dim B As Single
        Dim root1 As Single
        Dim CvBlPt1 As Single
        Dim CvBlPt2 As Single
        Dim PrBlPt1 As Single
        Dim PrBlPt2 As Single
        Dim m As Single
        Dim PrForIt As Single
        Dim CvForIt As Single
        Dim CVForN As Single
        Dim KCorrect As Single 'k-factor correction for variable properties or non-Newtonian fluids
        Dim FlowVar As Single 'flow variable at the valve
        Dim SpGr As Single 'specific gravity of the fluid next to the valve
        Dim PipeEnd As Integer
        Dim OutletPr As Double 'static pressure at the valve outlet
        Dim VelSqByRhoLast2 As Double
        Dim VelSqByRhoLast3 As Double
        Dim aStraightLine As Double
        Dim bStraightLine As Double
        Dim RealRoot As Double
    '*****************************************************************************************************************
        If JctObj(JctIndex).JctType <> eRegimeLossType.ReliefValve Then
            GoTo ExitPoint
        End If
        With ComponentData.SystemData
            If (.VariableProperties = VariableProperty.Specified) Or (.ViscosityData.wa <> NewtonianOrNonNewtonian.Newtonian) Then
                KCorrect = GetKCorrectForNonnewtonian(JctIndex, PipeIndex, JctObj(JctIndex).JReliefValve.LossType, -1, -1.2201901E+20F, False)
            Else
                KCorrect = 1
            End If
        End With
        With JctObj(JctIndex).JReliefValve
            ' Only raw Cv versus downstream pressure or versus pressure difference is handled; any
            ' other type returns 0.
            If Not (.LossType = eReliefLoss.RawCvVsPrDwn) And Not (.LossType = eReliefLoss.RawCvVsPrDiff) Then
                GoTo ExitPoint
            End If

            ErrorInFunction = False

            ' A negative area means none was given, so the pipe's reduced solver area is used.
            If PipeAreaForLoss < 0 Then
                PipeAreaForLoss = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
            End If

            ' SpecialCondition 5 returns -1 and 2 returns the k-factor of the derated max Cv. Both
            ' skip the BaseAreaRatio scaling and leave LastCv unchanged.
            If JctObj(JctIndex).SpecialCondition = 5 Then
                CvCalc = 0
                FindKFactorReliefValve = -1

            ElseIf JctObj(JctIndex).SpecialCondition = 2 Then
                ' Every Cv is derated by Sqrt(DesignFactor); a factor of 1.21 divides it by 1.1.
                CvCalc = .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5)
                FindKFactorReliefValve = K_From_Cv_Fathom(PipeIndex, CvCalc)

            Else
                ' FlowVar is in the units where flow = Cv * Sqrt(dP / SpGr), as the segment search
                ' below relies on.
                FlowVar = FindFlowVariable(JctIndex, PipeIndex, 0, mdot, PipeAreaForLoss, -1) / 0.0022280100000000003
                SpGr = GetRhoAtJct(JctIndex, PipeIndex) / 62.375
                ' A balanced back-pressure valve takes Cv straight from the outlet static
                ' pressure, with no cubic solve.
                If .ValveType = ePRValveType.BackPressure And .Balanced Then
                    With JctObj(JctIndex)
                        If .PipeIndexSigned(ePositiveNegative.Positive) > 0 Then
                            BranchFromReducer = .PipeIndex(ePositiveNegative.Positive)
                        Else
                            BranchFromReducer = .PipeIndex(ePositiveNegative.Negative)
                        End If
                    End With
                    PipeEnd = FindPipeEndpoint(BranchFromReducer, JctIndex)
                    OutletPr = StaticPress(JctObj(JctIndex).OutputPressureStag, mdot, PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), GetRhoAtJct(JctIndex, PipeIndex))
                    ' Above overpressure the valve is fully open at the derated max Cv.
                    If OutletPr > .PrOverpressure Then
                        CvCalc = .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5)
                    Else
                        If .VariableDataType = eVariableDataType.FixedSize Then
                            PrDwnForInterp = 0
                            BkPrForInterp = .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5)
                            ' For a fixed size, Cv rises linearly from 0 at PrBlowdown to the
                            ' derated max Cv at PrOverpressure. With 100 and 110 and a max of 20,
                            ' an outlet pressure of 105 gives 10. PrDwnForInterp and BkPrForInterp
                            ' hold Cv values here.
                            CommonNumbers.GetStraightLineEqn(.PrBlowdown, PrDwnForInterp, .PrOverpressure, BkPrForInterp, _
                                aStraightLine, bStraightLine)
                            CvCalc = OutletPr * aStraightLine + bStraightLine
                        Else
                            CvCalc = JctObj(JctIndex).JReliefValve.RawDataSetCv.GetInterpolatedValueSolverUnits(CSng(OutletPr), 1, False, 0, False, False, False) / (JctObj(JctIndex).DesignFactor ^ 0.5)
                        End If
                        ' A negative Cv means the outlet pressure is below blowdown. The last Cv
                        ' is halved and the stored relaxation is halved too, and that halving
                        ' carries into later calls.
                        If CvCalc < 0 Then
                            CvCalc = JctObj(JctIndex).JReliefValve.LastCv / 2
                            JctObj(JctIndex).JReliefValve.InternalBalancedRelaxation /= 2
                        Else
                            ' This is an under-relaxed step toward the new Cv: LastCv 10, new 6
                            ' and relaxation 0.5 give 8.
                            CvCalc = JctObj(JctIndex).JReliefValve.LastCv - JctObj(JctIndex).JReliefValve.InternalBalancedRelaxation * (JctObj(JctIndex).JReliefValve.LastCv - CvCalc)
                        End If
                    End If

                Else
                    If .Balanced Then
                        ' For a balanced valve, pressures are taken relative to
                        ' BackPressureSolver.
                        PrDropLossValueSolverUnits = .PrBlowdown - .BackPressureSolver
                        If .VariableDataType = eVariableDataType.FixedSize Then
                            PrDwnForInterp = 0
                            BkPrForInterp = .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5)
                            VelSqByRhoLast2 = .PrBlowdown - .BackPressureSolver
                            VelSqByRhoLast3 = .PrOverpressure - .BackPressureSolver
                        ElseIf .VariableDataType = eVariableDataType.VariableSize Then
                            With JctObj(JctIndex).JReliefValve.RawDataSetCv
                                ' FlowVar is compared with Cv * Sqrt(dP / SpGr) at the upper end
                                ' of each segment. The loop stops at the first segment whose upper
                                ' end carries more than FlowVar. If none does, the last segment's
                                ' values remain. With fewer than two points the loop does not run,
                                ' both Cv values stay 0, and CvCalc ends as 0.
                                For index = 1 To .NumDataPoints - 1
                                    PrDwnForInterp = .YValueSolverUnits(index, 1) / (JctObj(JctIndex).DesignFactor ^ 0.5)
                                    BkPrForInterp = .YValueSolverUnits(index + 1, 1) / (JctObj(JctIndex).DesignFactor ^ 0.5)
                                    VelSqByRhoLast2 = .XValueSolverUnits(index) - JctObj(JctIndex).JReliefValve.BackPressureSolver
                                    VelSqByRhoLast3 = .XValueSolverUnits(index + 1) - JctObj(JctIndex).JReliefValve.BackPressureSolver
                                    If (FlowVar < BkPrForInterp * ((VelSqByRhoLast3 / SpGr) ^ 0.5)) Then
                                        Exit For
                                    End If
                                Next index
                            End With
                        End If
                    Else
                        PrDropLossValueSolverUnits = .PrBlowdownDiff
                        If .VariableDataType = eVariableDataType.FixedSize Then
                            PrDwnForInterp = 0
                            BkPrForInterp = .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5)
                            VelSqByRhoLast2 = .PrBlowdownDiff
                            VelSqByRhoLast3 = .PrOverpressureDiff
                        ElseIf .VariableDataType = eVariableDataType.VariableSize Then
                            With JctObj(JctIndex).JReliefValve.RawDataSetCv
                                ' This is the same search as above, with differential pressures
                                ' not shifted by back pressure.
                                For index = 1 To .NumDataPoints - 1
                                    PrDwnForInterp = .YValueSolverUnits(index, 1) / (JctObj(JctIndex).DesignFactor ^ 0.5)
                                    BkPrForInterp = .YValueSolverUnits(index + 1, 1) / (JctObj(JctIndex).DesignFactor ^ 0.5)
                                    VelSqByRhoLast2 = .XValueSolverUnits(index)
                                    VelSqByRhoLast3 = .XValueSolverUnits(index + 1)
                                    If (FlowVar < BkPrForInterp * ((VelSqByRhoLast3 / SpGr) ^ 0.5)) Then
                                        Exit For
                                    End If
                                Next index
                            End With
                        End If
                    End If
                    CommonNumbers.GetStraightLineEqn(VelSqByRhoLast2, PrDwnForInterp, VelSqByRhoLast3, BkPrForInterp, _
                        aStraightLine, bStraightLine)
                    ' Equal Cv at both ends means a constant Cv and a zero slope, which the cubic
                    ' would divide by.
                    If PrDwnForInterp = BkPrForInterp Then
                        CvCalc = PrDwnForInterp
                    Else
                        ' The cubic comes from flow = Cv * Sqrt(dP / SpGr) with Cv = a * dP + c,
                        ' where a is aStraightLine and c = PrDwnForInterp - a *
                        ' VelSqByRhoLast2. Squaring gives (a * dP + c)^2 * dP =
                        ' FlowVar^2 * SpGr. Dividing by a^2 gives dP^3 + (2c/a) dP^2 + (c/a)^2 dP
                        ' - FlowVar^2 * SpGr / a^2 = 0, and these are its coefficients.
                        Coeff(0) = -(FlowVar ^ 2) * SpGr / (aStraightLine ^ 2)
                        Coeff(1) = ((PrDwnForInterp - aStraightLine * VelSqByRhoLast2) ^ 2) / (aStraightLine ^ 2)
                        Coeff(2) = 2 * (PrDwnForInterp - aStraightLine * VelSqByRhoLast2) / (aStraightLine)
                        Coeff(3) = 1

                        PolynomialRoot_Mod.CUBIC(Coeff(3), Coeff(2), Coeff(1), Coeff(0), xroot1, xroot2, xroot3, NumRootsFound)
                        If NumRootsFound = 1 Then
                            RealRoot = xroot1
                        Else
                            RealRoot = xroot2
                        End If

                        ' The root is the pressure drop. Cv is read from the segment line there
                        ' and capped at the derated max Cv.
                        CvCalc = aStraightLine * (RealRoot - VelSqByRhoLast2) + PrDwnForInterp
                        If CvCalc > .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5) Then
                            CvCalc = .MaxCv / (JctObj(JctIndex).DesignFactor ^ 0.5)
                        End If
                    End If

                End If
                ' With zero flow, the k-factor is 2 * rho * A^2 * G, with A the loss area, rather
                ' than a value taken from Cv.
                If mdot <> 0 Then
                    FindKFactorReliefValve = K_From_Cv_Fathom(PipeIndex, CvCalc)
                Else
                    FindKFactorReliefValve = (2 * ((GetRhoAtJct(JctIndex, PipeIndex) * (PipeAreaForLoss ^ 2)) * G))
                End If
                FindKFactorReliefValve = FindKFactorReliefValve / (JctObj(JctIndex).BaseAreaRatio ^ 2)

                ' LastCv feeds the back-pressure relaxation on the next call.
                .LastCv = CvCalc
            End If

        End With

ExitPoint:

    End Function
#End Region

End Module
