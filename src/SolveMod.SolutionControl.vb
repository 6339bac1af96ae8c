' Partial module code that turns user-entered solver inputs into internal constants. It rescales a
' junction's variable-loss curve fit into JctConstant, derives absolute and relative convergence
' tolerances and unit factors from SolutionData, and iterates two slurry velocities per pipe.
' These routines share module-level state: JctConstant rows, the tolerance and factor globals,
' SolverError, maxIter and per-pipe slurry output fields. SetupSolutionControl must call
' SetRelaxationParams before its relative-tolerance adjustment, because that adjustment reads
' PressureRelax. FindSlurryVelocityAtMinimum both reads and rewrites SLROutput_ImMin, so its
' result depends on earlier calls.
Partial Module SolveMod

    ''' <summary>
    ''' Fills row JctIndex of JctConstant so that a fit made against flow in FlowUnits can be
    ''' evaluated with internal flow values. Exponential types also take pressure in PressureUnits.
    ''' Loss types outside both groups, flow types outside the four cases, and pressure types other
    ''' than PSI or PSID leave the row unchanged.
    ''' </summary>
    Friend Sub SetupJctVarLoss(ByRef JctIndex As Integer, ByRef LossType As Integer, ByRef FlowType As Integer, ByRef FlowUnits As String, ByRef PressureType As Integer, ByRef PressureUnits As String, ByRef CurveFitConstants() As Single)

        '*************************************************************************************
        '*This Module Constructs Linear And Quadratic Coefficients For The Variable Loss Model*
        '*************************************************************************************

        Dim i As Integer

        Select Case LossType
            'Convert Linear and Quadratic and Quartic Correlation to a Form Dependent on Flow
            '*******************************************************************************
            Case Eq1Mode, Eq1Mode_C2, Eq4Mode
                ' Slot i multiplies flow^i, so dividing by the unit factor^i rewrites C*Qu^i as
                ' (C/f^i)*Qi^i with Qi = f*Qu. For example, with f=2 a C2 of 8 becomes 2, and
                ' Qi=10 gives 2*100 = 200, the same as 8*5^2.
                For i = 0 To 2
                    Select Case FlowType
                        Case FT_GS
                            JctConstant(JctIndex, i) = CurveFitConstants(i) / CSng(Convert_To_CFS(FlowUnits) ^ i)
                        Case FT_LBMS
                            JctConstant(JctIndex, i) = CurveFitConstants(i) / CSng(Convert_To_lbm_s(FlowUnits, -1) ^ i)
                        Case FT_FPS
                            JctConstant(JctIndex, i) = CurveFitConstants(i) / CSng(Convert_to_FPS(FlowUnits) ^ i)
                        Case FT_LBMWT
                            ' FT_LBMWT fits are copied unscaled.
                            JctConstant(JctIndex, i) = CurveFitConstants(i)
                    End Select
                Next
                ' Slot 4 is the exponent of the slot 3 term and is copied first so it can serve as
                ' the power when rescaling slot 3. For example, f=2, C3=6 and C4=1.5 give 6/2^1.5
                ' ≈ 2.12.
                JctConstant(JctIndex, 4) = CurveFitConstants(4)
                Select Case FlowType
                    Case FT_GS
                        JctConstant(JctIndex, 3) = CurveFitConstants(3) / CDbl(Convert_To_CFS(FlowUnits) ^ JctConstant(JctIndex, 4))
                    Case FT_LBMS
                        JctConstant(JctIndex, 3) = CurveFitConstants(3) / CDbl(Convert_To_lbm_s(FlowUnits, -1) ^ JctConstant(JctIndex, 4))
                    Case FT_FPS
                        JctConstant(JctIndex, 3) = CurveFitConstants(3) / CDbl(Convert_to_FPS(FlowUnits) ^ JctConstant(JctIndex, 4))
                    Case FT_LBMWT
                        JctConstant(JctIndex, 3) = CurveFitConstants(3)
                End Select

                'Convert Exponential and Exponential-Quartic Correlation into a Form Dependent on Flow
                '*************************************************************************************
            Case Eq2Mode, Eq5Mode, Eq8Mode
                ' In this group all five slots 0 to 4 are treated as coefficients of flow^i and
                ' also receive a pressure conversion.
                Select Case PressureType
                    Case PSI
                        For i = 0 To 4
                            Select Case FlowType
                                Case FT_GS
                                    ' In the PSI branch, each constant is scaled by
                                    ' Convert_To_Feet(PressureUnits) and by HToP for the
                                    ' junction's upstream pipe. The mass-flow types pass True as
                                    ' HToP's third argument.
                                    JctConstant(JctIndex, i) = HToP(JctObj(JctIndex).PipeIndex(US), 32.17404, False, False) _
                                   * Convert_To_Feet(PressureUnits) * CurveFitConstants(i) / (Convert_To_CFS(FlowUnits) ^ i)
                                Case FT_LBMS
                                    JctConstant(JctIndex, i) = HToP(JctObj(JctIndex).PipeIndex(US), 32.17404, True, False) _
                                   * Convert_To_Feet(PressureUnits) * CurveFitConstants(i) / (Convert_To_lbm_s(FlowUnits, -1) ^ i)
                                    ' For Eq2Mode with mass flow only, each slot is further
                                    ' divided by the reference density ratio raised to the power
                                    ' i.
                                    If LossType = Eq2Mode Then
                                        JctConstant(JctIndex, i) = JctConstant(JctIndex, i) / (JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho) ^ i)
                                    End If
                                Case FT_FPS
                                    JctConstant(JctIndex, i) = HToP(JctObj(JctIndex).PipeIndex(US), 32.17404, False, False) _
                                    * Convert_To_Feet(PressureUnits) * CurveFitConstants(i) / (Convert_to_FPS(FlowUnits) ^ i)
                                Case FT_LBMWT
                                    JctConstant(JctIndex, i) = HToP(JctObj(JctIndex).PipeIndex(US), 32.17404, True, False) _
                                   * Convert_To_Feet(PressureUnits) * CurveFitConstants(i)
                            End Select
                        Next
                    Case PSID
                        For i = 0 To 4
                            Select Case FlowType
                                Case FT_GS
                                    ' The PSID branch converts each constant from PressureUnits to
                                    ' internal units with ConvertPressure before the flow
                                    ' rescaling.
                                    JctConstant(JctIndex, i) = ConvertPressure(CurveFitConstants(i), PressureUnits, "", -1) / (Convert_To_CFS(FlowUnits) ^ i)
                                Case FT_LBMS
                                    JctConstant(JctIndex, i) = ConvertPressure(CurveFitConstants(i), PressureUnits, "", -1) / (Convert_To_lbm_s(FlowUnits, -1) ^ i)
                                    If LossType = 3 Then
                                        JctConstant(JctIndex, i) = JctConstant(JctIndex, i) / (JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho) ^ i)
                                    End If
                                Case FT_FPS
                                    JctConstant(JctIndex, i) = ConvertPressure(CurveFitConstants(i), PressureUnits, "", -1) / (Convert_to_FPS(FlowUnits) ^ i)
                                Case FT_LBMWT
                                    JctConstant(JctIndex, i) = ConvertPressure(CurveFitConstants(i), PressureUnits, "", -1)
                            End Select
                            ' Eq8Mode then multiplies every scaled slot once by the density ratio,
                            ' independent of i.
                            If LossType = Eq8Mode Then JctConstant(JctIndex, i) = JctConstant(JctIndex, i) * JctObj(JctIndex).RefDensityRatio(JctObj(JctIndex).rho)
                        Next
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Derives absolute and relative tolerances and the factors that map internal absolute
    ''' tolerances back to user units, then sets relaxation, limits and the iteration cap. Errors
    ''' are reported only by setting SolverError, which is never cleared here.
    ''' </summary>
    Friend Sub SetupSolutionControl()

        ' A tolerance left unset stays at 1e30, so convergence tests against it always pass; both
        ' factors default to 1.
        Dim HugeToleranceValue As Single = 1.0E+30F

        'Set tolerances to huge values so that it will not cause trouble if it is undefined
        AbsPressureTolerance = HugeToleranceValue
        RelPressureTolerance = HugeToleranceValue
        AbsFlowTolerance = HugeToleranceValue
        RelFlowTolerance = HugeToleranceValue
        AbsTemperatureEnthalpyTolerance = HugeToleranceValue
        RelTemperatureEnthalpyTolerance = HugeToleranceValue
        Flow_Tol_Factor_Abs = 1.0F
        Pressure_Tol_Factor_Abs = 1.0F

        Dim CurrentPressureUnits_Str As String
        Dim OverrideConversionFactor As Single

        With SolutionData

            'Set up the valid absolute and relative Flow tolerance
            If Not .FlowType = 1 And UnitsExist(.FlowUnits) Then
                ' The absolute flow tolerance is built only when FlowType is not 1 and flow units
                ' are present. AbsFlowType 0 treats the entry as volumetric and converts it to
                ' mass flow through the system density; any other value treats it as mass flow.
                If SolutionData.AbsFlowType = 0 Then
                    AbsFlowTolerance = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits) * .AbsFlow * Convert_To_CFS(.FlowUnits)
                Else
                    AbsFlowTolerance = .AbsFlow * Convert_To_lbm_s(.FlowUnits, -1)
                End If
                ' The factor is the user value over the internal value, so AbsFlow 10 giving an
                ' internal 2 yields 5. A zero or negative result raises SOLUTION_CONTROL_ERROR and
                ' leaves the factor at 1.
                If AbsFlowTolerance > 0 Then
                    Flow_Tol_Factor_Abs = .AbsFlow / AbsFlowTolerance
                Else
                    SolverError = SolverErrorEnum.SOLUTION_CONTROL_ERROR
                End If
            Else
                ' Without a usable absolute entry, the factor comes from preferred units. Slot 4
                ' is used, divided by density, when ParameterData.FlowType is 0; otherwise slot 5
                ' is used.
                If ParameterData.FlowType = 0 Then
                    Flow_Tol_Factor_Abs = Convert_From_CFS(ParameterData.PreferredUnits(4)) / (SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
                Else
                    Flow_Tol_Factor_Abs = Convert_from_lbm_s(ParameterData.PreferredUnits(5), -1)
                End If
            End If

            ' FlowType 0 leaves the relative flow tolerance at 1e30.
            If .FlowType <> 0 Then RelFlowTolerance = .RelFlow

            'Set up the valid absolute and relative pressure tolerance
            If Not .PressureType = 1 And UnitsExist(.PressureUnits) Then
                ' AbsPressureType 0 treats the entry as head: the value in feet times HToP(1, 1.0,
                ' True, False).
                If SolutionData.AbsPressureType = 0 Then
                    AbsPressureTolerance = HToP(1, 1.0F, True, False) * .AbsPressure * Convert_To_Feet(.PressureUnits)
                Else
                    ' CnvToAbsPress returns the matching absolute unit string, which then
                    ' overwrites SolutionData.PressureUnits, so later readers see the absolute
                    ' units.
                    Call CnvToAbsPress(1.0F, .PressureUnits, OverrideConversionFactor, CurrentPressureUnits_Str)
                    .PressureUnits = CurrentPressureUnits_Str
                    AbsPressureTolerance = ConvertPressure(.AbsPressure, .PressureUnits, "", -1)
                End If
                ' The same ratio rule and error as for flow apply here.
                If AbsPressureTolerance > 0 Then
                    Pressure_Tol_Factor_Abs = .AbsPressure / AbsPressureTolerance
                Else
                    SolverError = SolverErrorEnum.SOLUTION_CONTROL_ERROR
                End If
            Else
                ' The fallback factor uses preferred slot 0 as head units when
                ' ParameterData.PressureType is 0. Otherwise it uses slot 6, swapped for its
                ' absolute counterpart when IsPressAbsolute returns 0.
                If ParameterData.PressureType = 0 Then
                    Pressure_Tol_Factor_Abs = Convert_From_Feet(ParameterData.PreferredUnits(0)) / HToP(1, 1.0F, True, False)
                Else
                    If IsPressAbsolute(ParameterData.PreferredUnits(6)) <> 0 Then
                        CurrentPressureUnits_Str = ParameterData.PreferredUnits(6)
                    Else
                        CnvToAbsPress(1.0F, ParameterData.PreferredUnits(6), OverrideConversionFactor, CurrentPressureUnits_Str)
                    End If
                    ' Converting 1 internal unit ("") into those units gives the internal-to-user
                    ' multiplier.
                    Pressure_Tol_Factor_Abs = ConvertPressure(1.0F, "", CurrentPressureUnits_Str, -1)
                End If
            End If

            If .PressureType <> 0 Then RelPressureTolerance = .RelPressure

            'Set up the valid absolute and relative Temperature/Enthalpy tolerances
            If UnitsExist(.TemperatureEnthalpyUnits) And (Not CSng(.AbsTemperatureEnthalpy) = 0.0F) Then
                ' A nonzero entry with units is used as is when IsUnitEng(7, ...) holds and is
                ' multiplied by 1.8 otherwise. A zero entry or missing units gives 1.0.
                If IsUnitEng(7, .TemperatureEnthalpyUnits) Then
                    AbsTemperatureEnthalpyTolerance = .AbsTemperatureEnthalpy
                Else
                    AbsTemperatureEnthalpyTolerance = CSng(.AbsTemperatureEnthalpy * 1.8)
                End If
            Else
                AbsTemperatureEnthalpyTolerance = 1.0F
            End If

            If .TemperatureEnthalpyType <> 0 Then
                RelTemperatureEnthalpyTolerance = .RelTemperatureEnthalpy
            End If

            ' This call must stay before the block below, which reads PressureRelax.
            Call SetRelaxationParams(False)

            'Relative flow tolerance is primary in fixing convergence
            'If for some reason this does not happen then set relative pressure tolerance to a factor of the relative flow tolerance times the pressure relaxation
            If RelPressureTolerance > 0.0F And RelFlowTolerance > 0.0F Then
                ' The adjustment also fires when the relative pressure tolerance is still at 1e30.
                ' For example, RelFlow 0.001 with relax 0.5 gives 5e-6, which is kept. RelFlow
                ' 0.0001 with relax 0.5 gives 5e-7, below 1e-6, so 1e-5 is used instead.
                If RelPressureTolerance >= RelFlowTolerance And PressureRelax < 1 Then
                    RelPressureTolerance = CDbl(0.01 * RelFlowTolerance * PressureRelax)
                    If RelPressureTolerance < 0.000001 Then RelPressureTolerance = CDbl(0.1 * RelFlowTolerance)
                End If
            End If

            Call SetupTPLimits()

            maxIter = .MaxIterations

        End With

    End Sub

    ''' <summary>
    ''' Iterates the pipe's slurry minimum velocity by substitution between f_factor and
    ''' SLROutput_ImMin/SLROutput_M, returns it multiplied by FeetToMeters, then rewrites
    ''' SLROutput_ImMin. It returns 0 for the minimal method, and the SlurryVMinFlag output
    ''' otherwise unless the relevant ViscosityData.wa is 5: the system's when properties are
    ''' constant, the pipe's when they are variable.
    ''' </summary>
    Private Function FindSlurryVelocityAtMinimum(ByRef PipeIndex As Integer) As Single

        'Purpose: Compute the solid-liquid minimum velocity.
        'Comments: This is the minimum velocity required to keep a homogeneous mixture.

        Dim h As Single              'Normalized Velocity - Slurry Minimum Velocity Term (no units).
        Dim Velold As Single         'Slurry Pipeline Velocity from Previous Iteration Step (ft/sec).
        Dim Newerr As Single         'Convergence Error in Pipeline Velocity.
        Dim Toler As Single          'Convergence Tolerance on Pipeline Velocity.
        Dim Vnorm As Single          'Normalized Velocity for Slurry Minimum Velocity Iteration.
        Dim vn As Single             'Normalized Velocity for Slurry Critical Velocity Iteration.
        Dim iteration As Integer   'Iteration Count.
        Dim iterlim As Integer     'Iteration Limit Usually Small.
        With PipeObj(PipeIndex)

            If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
                FindSlurryVelocityAtMinimum = 0
                Exit Function
            End If


            'Compute the Slurry Minimum Velocity
            '***********************************

            If (SystemData.VariableProperties = 0) And (SystemData.ViscosityData.wa <> 5) Then
                FindSlurryVelocityAtMinimum = GetSpecialOutputFlags(SlurryVMinFlag, MissingMsg)
                Exit Function
            End If

            If SystemData.VariableProperties <> 0 And PipeObj(PipeIndex).ViscosityData.wa <> 5 Then
                FindSlurryVelocityAtMinimum = GetSpecialOutputFlags(SlurryVMinFlag, MissingMsg)
                Exit Function
            End If

            ' The loop stops once the relative change in vn drops below 1e-4, or after 1001 passes
            ' (iteration > 1000); nothing signals non-convergence.
            Toler = CSng(0.0001)
            Newerr = 1.0
            iteration = 0
            Vnorm = .OutputFlowPipe
            Velold = Vnorm
            iterlim = 1000

            ' The starting velocity is OutputFlowPipe / rho / reduced area / FeetToMeters,
            ' replacing the raw flow assigned above.
            Vnorm = (.OutputFlowPipe / .rho /
                  PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / FeetToMeters
             )
            vn = Vnorm
            Do Until (Newerr < Toler) Or (iteration > iterlim)
                iteration = iteration + 1
                Velold = vn
                ' h comes from f_factor at the current Vnorm, then vn = (h*ImMin)^(-1/(M+2)). For
                ' example, h*ImMin = 0.01 with M = 0 gives 10.
                h = f_factor(PipeIndex, Vnorm, -1, True, -1.0F, False, -1.0F)
                vn = CSng((h * PipeObj(PipeIndex).SLROutput_ImMin) ^ (-1 / (PipeObj(PipeIndex).SLROutput_M + 2)))
                ' Vnorm takes vn's value, so the next pass evaluates friction at the new velocity.
                Vnorm = (vn / Vnorm * Vnorm)
                ' Relative change is used when vn is positive and absolute change otherwise, so
                ' zero is never a divisor.
                If vn > 0 Then
                    Newerr = Math.Abs((Velold - vn) / vn)
                Else
                    Newerr = Math.Abs(Velold - vn)
                End If
            Loop
            ' The result is returned before ImMin is rewritten; the new ImMin combines the last h,
            ' which was evaluated at the previous velocity, with the final vn.
            FindSlurryVelocityAtMinimum = CSng(vn * FeetToMeters)

            'Normalize the slurry minimum velocity term
            PipeObj(PipeIndex).SLROutput_ImMin =
                CSng(h * vn * vn / (2 * 9.81 *
                      PipeObj(PipeIndex).IDMeters) +
                             0.22 * PipeObj(PipeIndex).SolidsDensityRatioFunction * (PipeObj(PipeIndex).SLROutput_V50 / vn) _
                 ^ PipeObj(PipeIndex).SLROutput_M)
        End With
    End Function

    ''' <summary>
    ''' Uses the same guards, start value, tolerance and 1001-pass limit as
    ''' FindSlurryVelocityAtMinimum, but solves vn = (VNew/h)^(1/(M+2)) and stores
    ''' SLROutput_JmStandard.
    ''' </summary>
    Private Function FindSlurryVelocityAtJmEqualsIw(ByRef PipeIndex As Integer) As Single

        'Purpose: Pipe velocity at which the total must slurry friction factor equals the slurry cross friction factor input in the slurry pop up menu

        Dim h As Single                    'Normalized Velocity
        Dim Velold As Single
        Dim VNew As Single
        Dim Newerr As Single
        Dim Toler As Single
        Dim Vnorm As Single
        Dim vn As Single
        Dim iteration As Integer
        Dim iterlim As Integer
        Dim JmStandard As Single

        If SystemData.SlurryCalcMethod = slurrycalcEnum.slurrycalcMinimal Then
            FindSlurryVelocityAtJmEqualsIw = 0
            Exit Function
        End If

        If (SystemData.VariableProperties = 0) And (SystemData.ViscosityData.wa <> 5) Then
            FindSlurryVelocityAtJmEqualsIw = GetSpecialOutputFlags(SlurryVMinFlag, MissingMsg)
            Exit Function
        End If

        If SystemData.VariableProperties <> 0 And PipeObj(PipeIndex).ViscosityData.wa <> 5 Then
            FindSlurryVelocityAtJmEqualsIw = GetSpecialOutputFlags(SlurryVMinFlag, MissingMsg)
            Exit Function
        End If

        Toler = CSng(0.0001)
        Newerr = 1.0
        iteration = 0
        Vnorm = PipeObj(PipeIndex).OutputFlowPipe
        Velold = Vnorm
        iterlim = 1000

        With PipeObj(PipeIndex)

            JmStandard = .SLROutput_M
            ' For the fractional power in the loop to be real, VNew must be positive, which
            ' requires 2*9.81*IDMeters > 0.44*V50^M. Otherwise vn becomes infinite or NaN, a NaN
            ' error never passes Toler, and the loop runs to its limit.
            VNew = (1 / (2 * 9.81 * .IDMeters - 2 * 0.22 * ((.SLROutput_V50) ^ JmStandard)))

            Vnorm = (.OutputFlowPipe / .rho /
                     PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / FeetToMeters
            )
            vn = Vnorm

            Do Until (Newerr < Toler) Or (iteration > iterlim)
                iteration = iteration + 1
                Velold = vn
                h = f_factor(PipeIndex, Vnorm, -1, True, -1.0F, False, -1.0F)
                ' For example, VNew/h = 100 with M = 0 gives vn = 10.
                vn = CSng((VNew / h) ^ (1 / (JmStandard + 2)))
                Vnorm = (vn / Vnorm * Vnorm)
                If vn > 0 Then
                    Newerr = Math.Abs((Velold - vn) / vn)
                Else
                    Newerr = Math.Abs(Velold - vn)
                End If
            Loop

            FindSlurryVelocityAtJmEqualsIw = CSng(vn * FeetToMeters)
            ' 19.62 is the 2*9.81 used in VNew; h is the last value from the loop.
            .SLROutput_JmStandard = CSng((h / (19.62 * .IDMeters)) ^ (JmStandard / (JmStandard + 2)) * (0.22 * .SLROutput_V50 ^ JmStandard) ^ (2 / (JmStandard + 2)))

        End With
    End Function

End Module
