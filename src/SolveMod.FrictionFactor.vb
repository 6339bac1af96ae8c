' Computes Darcy friction factors for pipes and K factors for junctions, and checks for
' variable-flow legs that have no friction. f_factor dispatches in order on demo mode, zero flow,
' viscosity model and pipe roughness type. For Colebrook-type pipes it either uses per-pipe
' precomputed constants keyed on mass flow, when a TVSimple method is chosen, or iterates
' Colebrook on a Reynolds number; most results are scaled by the pipe's DesignFactor. It writes
' state back into PipeObj: the last friction factor as a warm start and, in settling-slurry mode,
' the SLROutput fields. FinalKFactor relies on OutputFlowPipe and OutputPressureStag already
' holding solved values. FindFlowVariable converts mass flow into the quantity a loss correlation
' is keyed on.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module SolveMod

#Region "File-Specific Variables and Functions"

    ''' <summary>
    ''' Returns the friction factor for pipe ipipe; Newtonian branches work on the magnitude of
    ''' mdot, and a positive ReClearFluid replaces the Reynolds number from the pipe's own flow.
    ''' PreviousFfactor may be read and overwritten, and SLROutput fields are written in
    ''' settling-slurry mode, so repeated calls on one pipe are not independent.
    ''' </summary>
    Friend Function f_factor(ByRef ipipe As Integer, ByVal mdot As Double, Optional ByRef Re As Double = -1, Optional ByRef ForceNewtonian As Boolean = False, Optional ByVal ReClearFluid As Single = -1, Optional ByVal StoreSavedPipeValue As Boolean = True, Optional RoughnessValueFeet As Single = -1) As Single

        'Purpose is to calculate the friction factor.  Will automatically
        'choose laminar, turbulent, or transition for any data (mdot or Re).

        'If mdot(neg) is input, it will make the absolute first.

        'Allows for general input for DW
        'ReClearFluid: Most commonly this is the Re of the clear fluid main body of pipe flow in a settling slurry
        'ForceNewtonian is any special case where we want to force an override and ignore all other settings in determining non-Newtonian effects on DW. It will always return the
        '   Newtonian Moody value

        'RoughnessValueFeet: The bed height is basically the roughness height for rough pipe region.

        Dim dyn_viscos As Single
        Dim mdot2 As Double
        Dim ReTransTurb As Single
        Dim ReTransLam As Single
        Dim ipass As Integer

        Dim LegPipeIndex As Integer
        Dim GivenK As Single
        Dim OK2Cont As Boolean
        Dim ViscosityModel As Integer

        ' Demo shortcut returns a value cycling with the pipe index, independent of flow: ipipe =
        ' 7 gives 7 Mod 5 = 2, so (5 - 2) * 0.02 + 0.02 = 0.08; positive indices give values from
        ' 0.04 to 0.12.
        If DemoType = DemoTypeEnum.DemoType_KLEAN_HS1 = True Then
            f_factor = (5 - ipipe Mod 5) * 0.02 + 0.02
            Exit Function
        End If

        Const eps As Single = 0.0000000001 'convergence criterion for implicit equations (dimensionless)
        ' Flows below small_flow are treated as zero, which also keeps the later divisions by mdot
        ' and by Re away from zero.
        Const small_flow As Double = 0.0000000000001

        Dim this_pipe As Pipe_Cls

        Dim ismooth As Integer
        Dim DP As Single
        Dim del_DP As Single
        Dim f_guess As Single
        Dim i As Integer
        Dim rough As Double
        Dim fzero As Single
        Dim fzcip As Single
        Dim f_to_use As Single
        Dim del_f As Single
        Dim counter As Integer
        Dim conv As Single
        Dim dino As Single
        Dim converge As Boolean
        Dim g As Single
        Dim m As Single
        Dim solve_Re As Single
        Dim dhide As Single
        Dim phiprime As Single
        Dim dhiprime As Single
        Dim Iter_counter_limit As Long
        Dim entranceReD As Double
        Dim Amatrix As Double
        Dim Bmatrix As Double
        Dim Cmatrix As Double
        Dim Dmatrix As Double
        Dim fx1 As Double
        Dim FunxfunxofcLin As Double
        Dim fofLin As Double
        Dim dSlope As Double
        Dim fz As Double
        Dim volflow As Double
        Dim IDInches As Single
        Dim DemoControl As Integer
        Dim name As String
        Dim FoundOne As Boolean
        Dim AreaAdjust As Single

        'Newtonian Variables for Settling Slurry
        Dim PeaceRe As Double
        Dim Term1 As Single
        Dim Term2 As Single
        Dim Term3 As Double
        Dim Term4 As Double
        Dim zeta1 As Double
        Dim zeta2 As Double
        Dim ChiN As Double
        Dim ChiPrime As Double

        If Abs(mdot) < small_flow Then
            ' Zero flow; but
            ' Common practice is to multiply mdot by the pipe's DW to calculate DP due to friction
            ' So give us a 'dummy' solution to prevent errors
            f_factor = 1.0
            ' Settling-slurry outputs are zeroed, with fw set to 1.0 to match the returned factor,
            ' so values from an earlier nonzero flow are not reported for a stagnant pipe.
            If IsSettlingSlurryMode = True Then
                With PipeObj(ipipe)
                    .SLROutput_Vsm50 = 0.0
                    .SLROutput_Vsm85 = 0.0
                    .SLROutput_V50 = 0.0
                    .SLROutput_fw = 1.0
                    .SLROutput_if = 0.0
                    .SLROutput_im = 0.0
                    .SLROutput_jm = 0.0
                    .SLROutput_imif_SmSf = 0.0
                    .SLROutput_Rew = 0.0
                End With
            End If
            Exit Function
        End If

        ' With ForceNewtonian false, the model comes from system-wide data when variable
        ' properties are on, otherwise from the pipe's own viscosity data.
        Select Case ForceNewtonian  'Allows non-Newtonian viscosity models to adjust the Moody's diagram data line
            Case True
                ViscosityModel = ViscosityModels.Newtonian
            Case False
                If SystemData.VariableProperties = VariablePropertiesTypeEnum.VariablePropertiesToggleOn Then
                    ViscosityModel = SystemData.ViscosityData.ViscosityModelIndex
                Else
                    ViscosityModel = PipeObj(ipipe).ViscosityData.ViscosityModelIndex
                End If
        End Select

        ' Each non-Newtonian model delegates to its own correlation and exits, returning 0 for a
        ' Drazin_eps_tau_w roughness type. Newtonian pipes whose roughness type is not listed,
        ' such as Colebrook_eps, and models not listed fall through to the Colebrook code after
        ' this Select.
        Select Case ViscosityModel
            Case ViscosityModels.Newtonian
                Select Case PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                    Case Pipe_Cls.RoughnessTypeEnum.MITCrude_RE_PURCtype
                        ' Explicit correlation in volume flow, ID and roughness value;
                        ' Abs(volflow) drops the sign, and zero volume flow returns 1.0 like the
                        ' zero-flow case.
                        volflow = mdot / PipeObj(ipipe).rho
                        If volflow <> 0 Then
                            f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * 3.0255883152545917 * 2.0 * 32.17404 / PipeObj(ipipe).RoughnessSelect(diaChangeEnum.diaSolver) ^ 1.8518518518518516 * PipeObj(ipipe).IDFeet(diaChangeEnum.diaSolverReduced) ^ (-0.16666666666666652) * (Abs(volflow) / PipeObj(ipipe).Area(diaChangeEnum.diaSolverReduced)) ^ (-0.14814814814814836)
                        Else
                            f_factor = 1.0
                        End If
                        Exit Function
                    Case Pipe_Cls.RoughnessTypeEnum.FrictionFactor
                        ' For this type the stored roughness value is the friction factor itself,
                        ' only scaled by DesignFactor.
                        f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * PipeObj(ipipe).RoughnessSelect(diaChangeEnum.diaSolver)
                        Exit Function
                    Case Pipe_Cls.RoughnessTypeEnum.MITCrudeRE
                        f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fMITCrude(ipipe, Abs(mdot))
                        Exit Function
                    Case Pipe_Cls.RoughnessTypeEnum.Miller_eps
                        f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * fMiller(ipipe, Abs(mdot))
                        Exit Function
                    Case Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w
                        f_factor = 0.0
                        Exit Function
                    Case Pipe_Cls.RoughnessTypeEnum.Cameron_eps
                        With PipeObj(ipipe)
                            ' Flow-independent result built from eps, ID, area squared and total
                            ' length; doubling LengthTotalFeet halves the returned value.
                            f_factor = .eps(diaChangeEnum.diaSolver) * .DesignFactor(diaChangeEnum.diaSolver) * 2 * .IDFeet(diaChangeEnum.diaSolverReduced) * 32.17404 * .Area(diaChangeEnum.diaSolverReduced) ^ 2 / .LengthTotalFeet
                        End With
                        Exit Function
                    Case Pipe_Cls.RoughnessTypeEnum.Haaland
                        With PipeObj(ipipe)
                            ' A flow-independent diameter rule f = 0.032 / ID_in^(1/3) times
                            ' DesignFactor; an 8 in bore gives 0.032 / 2 = 0.016.
                            IDInches = CSng(.IDFeet(diaChangeEnum.diaSolverReduced) * 12.0)
                            f_factor = .DesignFactor(diaChangeEnum.diaSolver) * 0.032 / IDInches ^ 0.3333333333333333
                        End With
                        Exit Function
                End Select
            Case ViscosityModels.Vriend
                If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                    f_factor = 0.0
                Else
                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Stock_f_Duffy(ipipe, Abs(mdot), Term1, Term2)
                End If
                Exit Function
            Case ViscosityModels.Vriend_MINI
                If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                    f_factor = 0.0
                Else
                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Stock_f_BH(ipipe, Abs(mdot), Term1, Term2)
                End If
                Exit Function
            ' PowerLaw and the following Solver3 models receive the signed mdot, unlike the
            ' Newtonian helpers above, which get Abs(mdot).
            Case ViscosityModels.PowerLaw
                If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                    f_factor = 0.0
                Else
                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Solver3.fPowerLaw(ipipe, mdot)
                End If
                Exit Function
            Case ViscosityModels.HBP
                If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                    f_factor = 0.0
                Else
                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Solver3.fBinghamPlastic(ipipe, mdot)
                End If
                Exit Function
            Case ViscosityModels.WilsonANDClift
                ' When neither SSLEnabled nor EnableJalbeliaFeatures is set, nothing is assigned
                ' and the function returns the default 0; the SRC2Layer case behaves the same way
                ' with SSLEnabled.
                If SSLEnabled = True Or EnableJalbeliaFeatures = True Then
                    If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                        f_factor = 0.0
                    Else
                        f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Solver3.fWilsonAddieClift(ipipe, mdot)
                    End If
                End If
                Exit Function
            Case ViscosityModels.SRC2Layer
                If SSLEnabled = True Then
                    If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                        f_factor = 0.0
                    Else
                        f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Solver3.fSRC2LayerModel(ipipe, mdot)
                    End If
                End If
                Exit Function
            Case ViscosityModels.NSLSpecialPowLaw
                If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                    f_factor = 0.0
                Else
                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Solver3.fNSLScaleUp(ipipe, mdot)
                End If
                Exit Function
            Case ViscosityModels.HerschelBulkley
                If PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Drazin_eps_tau_w Then
                    f_factor = 0.0
                Else
                    f_factor = PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver) * Solver3.fHerschelBulkley(ipipe, mdot)
                End If
                Exit Function
        End Select
        ' Fast path: with a TVSimple method and Colebrook roughness, the work is done in mass-flow
        ' terms with per-pipe precomputed constants, where mdot / ReynoldsConstant is the Reynolds
        ' number (as stored into SLROutput_Rew below).
        If TVSimpleType <> TVSimpleTypeEnum.None AndAlso PipeObj(ipipe).RoughnessTypeSelect(diaChangeEnum.diaSolver) = Pipe_Cls.RoughnessTypeEnum.Colebrook_eps Then
            mdot = Abs(mdot)
            ' A positive ReClearFluid is turned back into an equivalent mass flow, e.g. Re 5000
            ' with ReynoldsConstant 0.002 gives mdot 10.
            If ReClearFluid > 0 Then mdot = ReClearFluid * PipeObj(ipipe).ReynoldsConstant
            With PipeObj(ipipe)
                Select Case mdot
                    Case Is < .TransLaminar_MassFlow
                        ' 64 * ReynoldsConstant / mdot equals 64 / Re; Re 1000 gives 0.064 before
                        ' DesignFactor.
                        f_factor = 64 * .ReynoldsConstant / mdot * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
                        Exit Function
                    Case Is < .TransTurbulent_MassFlow
                        ' The transition band uses a straight line in mass flow from the per-pipe
                        ' intercept and slope, with no iteration; that value still goes through
                        ' the coil and slurry steps below.
                        dino = .Colebrook_Trans_Intercept + .Colebrook_Trans_Slope * mdot
                    Case Else

                        ' conv rescales the roughness term baked into the precomputed constants: a
                        ' 0.01 ft bed height in a 0.5 ft bore gives rough = 0.02, and against a
                        ' RelativeRoughness of 0.0002 conv = 100.
                        If RoughnessValueFeet > 0 Then
                            rough = RoughnessValueFeet / CSng(PipeObj(ipipe).IDFeet(diaChangeEnum.diaSolverReduced))
                            conv = rough / PipeObj(ipipe).RelativeRoughness
                        Else
                            conv = 1 'Assumes the .Colebrook_A and .Colebrook_B already include rough (.eps)
                        End If

                        ' Explicit starting estimate; the Haaland roughness term is raised to
                        ' 1.11, hence conv ^ 1.11, and the modified Swamee form multiplies conv by
                        ' 3.7.
                        Select Case TVSimpleType
                            Case TVSimpleTypeEnum.ModifiedSwamee_Fast_Method
                                dino = (.SwameeConstant_A / Log10(.SwameeConstant_B * conv * 3.7 + .SwameeConstant_C / mdot ^ 0.9)) ^ 2
                            Case TVSimpleTypeEnum.Haaland_Fast_Method, TVSimpleTypeEnum.Haaland_Newton
                                dino = (.HaalandConstant_A / Log10(.HaalandConstant_B * conv ^ 1.11 + .HaalandConstant_C / mdot)) ^ 2
                            Case TVSimpleTypeEnum.Swamee_Fast_Method
                                dino = (.SwameeConstant_A / Log10(.SwameeConstant_B * conv + .SwameeConstant_C / mdot ^ 0.9)) ^ 2
                        End Select
                        '
                        'Iterate to exact
                        Iter_counter_limit = 20
                        ' The estimate is then refined against the implicit Colebrook form, either
                        ' by Newton steps on x = 1/sqrt(f) or by fixed-point substitution on f.
                        counter = 0
                        ' entranceReD is the per-pipe constant divided by mass flow, the
                        ' Reynolds-dependent coefficient of 1/sqrt(f) inside the logarithm.
                        entranceReD = CDbl(PipeObj(ipipe).ColebrookConstant_C) / mdot
                        If TVSimpleType = TVSimpleTypeEnum.Haaland_Newton Then
                            Dim dinoSQFi As Double
                            Dim NewtonTol As Double = 0.00000001
                            'https://en.wikipedia.org/wiki/Newton%27s_method
                            'Newton:
                            'f(x) = Y(i+1) - A - 2 * log10(3.7 * D / eps + 2.51 / (Re * sqrt(f(x))))
                            'f(x) = Y(i+1) - A - (2 * log10(B + C / (Re * sqrt(f(x)))))
                            'Y(i+1) = 1/sqrt(f1) - f(1) / f'(1)
                            'f'(x)=df(x) / dx
                            'f'(x)=(-2 * C / (ln(10) * (B*Re*sqrt(f(x)) + C))) - A
                            dinoSQFi = 1 / Sqrt(CDbl(dino))
                            'Pre calc several terms
                            Amatrix = CDbl(.ColebrookConstant_B) * CDbl(conv)
                            ' With g(x) = x + 2·log10(A + E·x), these give g'(x) = 1 + 2E /
                            ' (ln10·(A + E·x)) as Bmatrix / (Cmatrix + Dmatrix·x).
                            Bmatrix = 2 * entranceReD
                            Cmatrix = Amatrix * 2.302585 '2.302585 = ln(10)
                            Dmatrix = entranceReD * 2.302585

                            ' fz starts at 0, the Double default, so the first test fails for any
                            ' realistic estimate; the loop stops when a step moves x by less than
                            ' 1e-8 or after 21 steps.
                            Do Until Abs(dinoSQFi - fz) < NewtonTol Or counter > 20
                                fz = dinoSQFi
                                'solver function
                                fx1 = fz + 2 * Log10(Amatrix + entranceReD * fz) 'f(x), f(x1) next step in iteration, f(x0) previous value
                                'derivitive of solver function
                                FunxfunxofcLin = 1 + Bmatrix / (Cmatrix + Dmatrix * fz) 'f'(x) df(x)/dx
                                ' Newton update x_new = x - g(x) / g'(x).
                                dSlope = dinoSQFi - fx1 / FunxfunxofcLin
                                dinoSQFi = dSlope
                                counter = counter + 1
                            Loop
                            ' Converts back with f = 1/x², using fz, the iterate the last step
                            ' started from.
                            dino = CSng((1 / fz) ^ 2)
                            ' Hitting the step limit flags a convergence error and logs it, but
                            ' the last estimate is still returned.
                            If counter > Iter_counter_limit Then
                                SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                                WriteLog()
                            End If
                        Else
                            ' Stops when the relative change (dino - f_guess) / dino drops below
                            ' 0.1 %; going from 0.02000 to 0.02001 is 0.05 % and ends the loop.
                            del_DP = 1.0E-03
                            del_f = 1.0 'basically set it equal to something to let loop go first time.  it's just a number, will get changed within the loop.
                            Do Until Abs(del_f) < del_DP Or counter > 20
                                '
                                f_guess = dino
                                If TVSimpleType = TVSimpleTypeEnum.ModifiedSwamee_Fast_Method Then
                                    ' Colebrook substitution 1.14 - 2·log10(eps/D + 9.35/(Re·sqrt
                                    ' f)), with mdot / ReynoldsConstant standing for Re.
                                    dino = (1.14 - 2 * Log10(PipeObj(ipipe).RelativeRoughness * conv + 9.35 * PipeObj(ipipe).ReynoldsConstant / (mdot * Sqrt(dino)))) ^ -2
                                Else
                                    dino = (PipeObj(ipipe).ColebrookConstant_A / Log10(PipeObj(ipipe).ColebrookConstant_B * conv + entranceReD / Sqrt(dino))) ^ 2
                                End If
                                '
                                del_f = (dino - f_guess) / dino
                                counter = counter + 1
                            Loop

                            '
                            If counter > Iter_counter_limit Then SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                            ' The loop exits with counter 21 at most, so both tests fire together
                            ' only when the 20-pass limit was reached.
                            If counter > 20 Then WriteLog()
                        End If

                End Select
            End With
            '
            If PipeObj(ipipe).Geometry = Pipe_Cls.GeometryTypeEnum.Geometry_Pipe_Coiled And mdot > PipeObj(ipipe).TransLaminar_MassFlow Then
                ' The coil correction multiplies f by (Re·ratio²)^0.05: Re 10000 with Coil_D_Ratio
                ' 0.1 gives 100^0.05 ≈ 1.26. It applies only above the laminar limit.
                dino = dino * (mdot / PipeObj(ipipe).ReynoldsConstant * PipeObj(ipipe).Coil_D_Ratio ^ 2) ^ 0.05
            End If
            ' fw and Rew are recorded only when the call is not forcing Newtonian, so forced
            ' Newtonian calls do not overwrite the slurry outputs.
            If IsSettlingSlurryMode = True And ForceNewtonian = False Then
                With PipeObj(ipipe)
                    .SLROutput_fw = dino * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
                    .SLROutput_Rew = mdot / PipeObj(ipipe).ReynoldsConstant
                End With

            End If
            f_factor = dino * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
        Else
            ' General path: Reynolds number from Re_Fathom or ReClearFluid, with system-wide
            ' laminar and turbulent limits.
            With SystemData
                ReTransTurb = .ReTransTurb
                ReTransLam = .ReTransLam
            End With
            If ReClearFluid > 0 Then
                solve_Re = ReClearFluid
            Else
                'Use passed value to keep consistent
                solve_Re = Re_Fathom(ipipe, Abs(mdot), False)
                '
            End If
            ipass = False
            ' Laminar example: Re 1500 with ReTransLam 2300 gives 64/1500 ≈ 0.0427 times
            ' DesignFactor; PreviousFfactor is not stored on this path.
            If solve_Re < ReTransLam Then
                '   laminar
                f_factor = 64 / solve_Re * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
            Else
                ' In the transition band Colebrook is solved at ReTransTurb, and the actual Re is
                ' kept in mdot2 for the interpolation afterwards.
                If solve_Re < ReTransTurb Then
                    mdot2 = solve_Re
                    solve_Re = ReTransTurb
                    ipass = True
                End If
                '   turbulent - colebrook solved by iteration
                With PipeObj(ipipe)
                    If RoughnessValueFeet > 0 Then
                        rough = RoughnessValueFeet / .IDFeet(diaChangeEnum.diaSolverReduced)
                    Else
                        rough = .eps(diaChangeEnum.diaSolver) / .IDFeet(diaChangeEnum.diaSolverReduced)
                    End If
                    '***************
                    If .PreviousFfactor > 0 And StoreSavedPipeValue = True Then
                        'Use stored pipe data, which is specific to friction and cleared fluid settling velocity
                        f_guess = .PreviousFfactor
                    Else
                        ' Explicit starting estimate in relative roughness and Re; dividing by
                        ' 2.302585 turns the natural log into log10.
                        f_guess = 0.25 / (Log(rough + 5.74 / solve_Re ^ 0.9) / 2.302585) ^ 2
                    End If
                    Iter_counter_limit = 20
                    counter = 0
                    del_DP = 1.0E-03
                    del_f = 1.0 'basically set it equal to something to let loop go first time.  it's just a number, will get changed within the loop.
                    ' Same 0.1 % relative-change test and 21-pass cap as the fast path; f_factor
                    ' is set on each pass but is overwritten after the loop.
                    Do Until Abs(del_f) < del_DP Or counter > 20
                        fzcip = f_guess
                        If RoughnessValueFeet > 0 Then
                            rough = RoughnessValueFeet / CSng(.IDFeet(diaChangeEnum.diaSolverReduced))
                        Else
                            rough = .eps(diaChangeEnum.diaSolver) / CSng(.IDFeet(diaChangeEnum.diaSolverReduced))
                        End If
                        ' Colebrook as 1/sqrt(f) = 1.14 - 2·log10(eps/D + 9.35/(Re·sqrt f)),
                        ' substituting the previous f on the right.
                        dhide = rough + 9.35 / (solve_Re * Sqrt(f_guess))
                        f_guess = (1.14 - (2 * Log(dhide)) / 2.302585) ^ (-2)   '2.302585 = ln(10)
                        f_factor = f_guess
                        del_f = (f_guess - fzcip) / f_guess
                        counter = counter + 1
                    Loop

                    '
                    fzero = f_guess
                    If counter > Iter_counter_limit Then
                        SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                    End If
                    '
                End With
                If ipass Then
                    ' Interpolates at the original Re between the laminar end (ReTransLam,
                    ' 64/ReTransLam) and the Colebrook value at ReTransTurb; ReTransLam 2300 gives
                    ' a laminar end of about 0.0278.
                    fzero = Interpolate_Y(mdot2, ReTransLam, ReTransTurb, 64 / ReTransLam, fzero)
                End If

                ' solve_Re equals ReTransTurb here when the transition band was hit, so the coil
                ' correction uses that Re and not the original one.
                If PipeObj(ipipe).Geometry = Pipe_Cls.GeometryTypeEnum.Geometry_Pipe_Coiled And solve_Re > ReTransLam Then
                    fzero = fzero * (solve_Re * PipeObj(ipipe).Coil_D_Ratio ^ 2) ^ 0.05
                End If
                If StoreSavedPipeValue = True Then
                    ' The stored value includes transition interpolation and coil correction but
                    ' not DesignFactor, and it seeds the next call's iteration.
                    PipeObj(ipipe).PreviousFfactor = fzero
                End If
                f_factor = fzero * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
                If counter > 20 Then
                    WriteLog()
                End If

                If IsSettlingSlurryMode = True And ForceNewtonian = False Then
                    With PipeObj(ipipe)
                        .SLROutput_fw = fzero * PipeObj(ipipe).DesignFactor(diaChangeEnum.diaSolver)
                        .SLROutput_Rew = solve_Re
                    End With

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True and shows one warning when any variable-flow leg has RLeg ≤ 0, that is, no
    ''' resistance to fix its flow.
    ''' </summary>
    Private Function FrictionlessVariableFlowLegsExist() As Boolean
        'handles the case of variable flow legs which are frictionless

        Dim PassFlag As Boolean 'true if a warning message is displayed
        Dim iFrictionlessLeg As Integer 'pipe index
        Dim temploop As Integer
        Dim LegTitle(1) As String
        Dim NumFrictionlessLegs As Integer
        Dim OutputString As String
        Dim FirstPass As Boolean
        Dim PipeID1 As Integer
        Dim PipeID2 As Integer
        Dim MaxNumLegs As Integer

        NumFrictionlessLegs = 0
        PassFlag = False
        FirstPass = True

        For iFrictionlessLeg = 1 To NumSolverLegObjs
            With SolverLegObj(iFrictionlessLeg)
                If .LegType = SolverLegObject.legtypeEnum.legtypeVariable And .RLeg <= 0 Then
                    NumFrictionlessLegs = NumFrictionlessLegs + 1
                    ' LegTitle(0) holds the header and entries 1..N hold one line per frictionless
                    ' leg, so the array grows by one on each hit.
                    ReDim Preserve LegTitle(NumFrictionlessLegs)
                    ' A leg is identified by the user numbers of its first and last pipe; Str adds
                    ' a leading space to non-negative numbers.
                    PipeID1 = PipeObj(.PipeIndex(1)).Number
                    PipeID2 = PipeObj(.LastPipeIndex(False)).Number
                    If FirstPass Then
                        FirstPass = False
                        LegTitle(0) = "The following pipe sequences have zero friction. The flow rate cannot be calculated."

                        LegTitle(0) = LegTitle(0) & " At least one element in this sequence of pipes and junctions must have friction or some pressure loss data."

                        If SlurryMode() = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling = True Then
                            LegTitle(0) = LegTitle(0) & vbNewLine & vbNewLine
                            LegTitle(0) = LegTitle(0) & "This message can also display with settling slurry calculations when the initial guess for velocity and/or flow rate is too low."
                            LegTitle(0) = LegTitle(0) & " Try adding (or increasing) an initial guess for velocity and/or flow rate on the Pipe Properties window Optional tab"
                            LegTitle(0) = LegTitle(0) & " for the pipe sequences listed below."
                        End If
                        LegTitle(0) = LegTitle(0) & vbNewLine
                    End If
                    If PipeID1 <> PipeID2 Then
                        LegTitle(NumFrictionlessLegs) = "Starting pipe " & Str(PipeID1) & " - ending pipe " & Str(PipeID2) & "."
                    Else
                        LegTitle(NumFrictionlessLegs) = "Pipe " & Str(PipeID1) & "."
                    End If
                End If
            End With
        Next iFrictionlessLeg
        If NumFrictionlessLegs > 0 Then
            PassFlag = True
            OutputString = ""
            ' Index 0 is the header; the listed entries are capped by Minimum(NumFrictionlessLegs,
            ' 10).
            For temploop = 0 To CInt(Minimum(NumFrictionlessLegs, 10))
                ' A newline goes only between entries, never before the first.
                If String.IsNullOrEmpty(OutputString) = True Then
                    OutputString = OutputString & LegTitle(temploop)

                Else
                    OutputString = OutputString & vbNewLine & LegTitle(temploop)
                End If
            Next temploop
            ShowMessage(OutputString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
        End If
        FrictionlessVariableFlowLegsExist = PassFlag
    End Function

    ''' <summary>
    ''' Reports a junction's K factor from solved pipe flows, pressures and the junction type; some
    ''' types return a GetSpecialOutputFlags value instead of a K.
    ''' </summary>
    Private Function FinalKFactor(ByRef JctIndex As Integer, Optional ByVal ForceNewtonian As Boolean = False) As Single
        Dim GivenK As Single
        Dim pipeindex1 As Integer
        Dim pipeindex2 As Integer
        Dim pipeindex As Integer
        Dim EndPoint As Integer
        Dim k2 As Single
        Dim dp As Double
        Dim thiserror As Single
        With GlobalDeclarations.JctObj(JctIndex)
            pipeindex1 = 0
            pipeindex2 = 0

            ' A positive signed index puts that pipe in pipeindex1 and a negative one in
            ' pipeindex2; if both connections share a sign, the second overwrites the first.
            If .PipeIndexSigned(1) > 0 Then
                pipeindex1 = .PipeIndex(1)
            ElseIf .PipeIndexSigned(1) < 0 Then
                pipeindex2 = .PipeIndex(1)
            End If

            If .PipeIndexSigned(2) > 0 Then
                pipeindex1 = .PipeIndex(2)
            ElseIf .PipeIndexSigned(2) < 0 Then
                pipeindex2 = .PipeIndex(2)
            End If
        End With

        ' Relief valves skip this step, since their K comes from the JctType_Relief_Valve case.
        ' One- or two-pipe junctions get K from RJct at the solved pipe flow, summed over both
        ' pipes, and any other layout sets GivenK to -1 as a marker tested below.
        If ReliefValveType(JctIndex) > 0 Then
            'Relief valve K is found below
        ElseIf pipeindex1 > 0 And pipeindex2 = 0 And JctObj(JctIndex).NumberOfPipes = 1 Then
            thiserror = CSng(RJct(JctIndex, pipeindex1, PipeObj(pipeindex1).OutputFlowPipe, 0, -1, GivenK, False, False))
        ElseIf pipeindex1 = 0 And pipeindex2 > 0 And JctObj(JctIndex).NumberOfPipes = 1 Then
            thiserror = CSng(RJct(JctIndex, pipeindex2, PipeObj(pipeindex2).OutputFlowPipe, 0, -1, GivenK, False, False))
        ElseIf pipeindex1 > 0 And pipeindex2 > 0 And JctObj(JctIndex).NumberOfPipes = 2 Then
            thiserror = CSng(RJct(JctIndex, pipeindex1, PipeObj(pipeindex1).OutputFlowPipe, 0, -1, GivenK, False, ForceNewtonian))
            thiserror = CSng(RJct(JctIndex, pipeindex2, PipeObj(pipeindex2).OutputFlowPipe, 0, -1, k2, False, ForceNewtonian))
            GivenK = GivenK + k2
        Else
            GivenK = -1
        End If

        Select Case JctObj(JctIndex).JctType
            Case JunctionData.JctTypeEnum.JctType_2_Way,
                JunctionData.JctTypeEnum.JctType_Dummy,
                JunctionData.JctTypeEnum.JctType_Closed_Capped,
                JunctionData.JctTypeEnum.JctType_Reducing,
                JunctionData.JctTypeEnum.JctType_Sprinkler_Head,
                JunctionData.JctTypeEnum.JctType_Users_K_factor
                ' AllZeroK cancels the loss; a sprinkler with an equation number then gets an
                ' equivalent K from its spray resistance, using the pipe's density and area
                ' squared.
                If AllZeroK(JctIndex) Then
                    GivenK = 0 'Cancel flowing leg
                    If JctObj(JctIndex).JctType = JunctionData.JctTypeEnum.JctType_Sprinkler_Head And JctObj(JctIndex).JctEqnNumber <> 0 Then
                        If pipeindex1 > 0 Then
                            GivenK = CSng(JctObj(JctIndex).JSpray.RSpray * 2 * 32.174 * PipeObj(pipeindex1).rho * PipeObj(pipeindex1).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889)
                        ElseIf pipeindex2 > 0 Then
                            GivenK = CSng(JctObj(JctIndex).JSpray.RSpray * 2 * 32.174 * PipeObj(pipeindex2).rho * PipeObj(pipeindex2).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889)
                        End If
                    End If
                    FinalKFactor = GivenK
                ElseIf GivenK = -1 Or (JctObj(JctIndex).NumberOfPipes >= 2 And Math.Abs(JctObj(JctIndex).FlowJct) > 0.00000001) Then
                    FinalKFactor = CSng(GetSpecialOutputFlags(2, False))
                ElseIf JctObj(JctIndex).JctType = JunctionData.JctTypeEnum.JctType_Sprinkler_Head And JctObj(JctIndex).NumberOfPipes = 1 Then
                    If pipeindex1 <> 0 Then
                        pipeindex = pipeindex1
                    Else
                        pipeindex = pipeindex2
                    End If
                    If Math.Abs(PipeObj(pipeindex).OutputFlowPipe) > 0 Then
                        EndPoint = FindPipeEndpoint(pipeindex, JctIndex)
                        '
                        GivenK = CSng(9266.124261289926 * (PipeObj(pipeindex).OutputPressureStag(EndPoint) - JctObj(JctIndex).OutputPressureStag) * PipeObj(pipeindex).rho * PipeObj(pipeindex).Area(diaChangeEnum.diaSolverReduced) ^ 2 / PipeObj(pipeindex).OutputFlowPipe ^ 2)
                    Else
                        GivenK = 0
                    End If
                    FinalKFactor = Math.Abs(GivenK)
                Else
                    ' Two-pipe junctions already hold the summed K from above; single-pipe ones
                    ' re-evaluate RJct, here without ForceNewtonian.
                    If JctObj(JctIndex).NumberOfPipes = 2 Then
                        'Both legs were already included above
                    ElseIf pipeindex1 > 0 Then
                        thiserror = CSng(RJct(JctIndex, pipeindex1, PipeObj(pipeindex1).OutputFlowPipe, 0, -1, GivenK, False, False))
                    ElseIf pipeindex2 > 0 Then
                        thiserror = CSng(RJct(JctIndex, pipeindex2, PipeObj(pipeindex2).OutputFlowPipe, 0, -1, GivenK, False, False))
                    End If
                    FinalKFactor = GivenK
                End If
            Case JunctionData.JctTypeEnum.JctType_Control_Valve_List
                GivenK = GetCtrlVlvKValue(JctIndex, ForceNewtonian)
                FinalKFactor = GivenK
            Case JunctionData.JctTypeEnum.JctType_Weir_Special
                GivenK = Solver3.GetWeirKValue(JctIndex)
                FinalKFactor = GivenK
            Case JunctionData.JctTypeEnum.JctType_Relief_Valve
                ' The valve pressure drop dp is passed to RJct on the leg where the valve sits.
                ' For a valve on a nonexistent leg, an open valve gets K from its loss type with
                ' MDotSpray as the flow, and a closed one reports flag 3.
                dp = GetReliefValveDP(JctIndex, 0, False)
                Select Case ReliefValveType(JctIndex)
                    Case ReliefValveTypeEnum.ReliefValveType_On_Flowing_Leg
                        thiserror = CSng(RJct(JctIndex, pipeindex1, PipeObj(pipeindex1).OutputFlowPipe, dp, -1, GivenK, False, False))
                    Case ReliefValveTypeEnum.ReliefValveType_On_NonFlowing_Leg
                        thiserror = CSng(RJct(JctIndex, pipeindex2, PipeObj(pipeindex2).OutputFlowPipe, dp, -1, GivenK, False, False))
                    Case ReliefValveTypeEnum.ReliefValveType_On_Nonexistent_Leg
                        If ReliefValveJctIsOpen(JctIndex) Then
                            With JctObj(JctIndex)
                                If .PipeIndexSigned(2) > 0 Then
                                    pipeindex = .PipeIndex(2)
                                Else
                                    pipeindex = .PipeIndex(1)
                                End If
                                Select Case .JReliefValve.LossType
                                    Case reliefvalvelosstypeofeqnEnum.reliefvalvelosstypeofeqn_Manufacturers_KV_FULL_OPEN,
                                        reliefvalvelosstypeofeqnEnum.reliefvalvelosstypeofeqn_Istvan
                                        GivenK = CSng(FindKFactorReliefValve(JctIndex, .JReliefValve.LossType, .JReliefValve.MDotSpray, dp, pipeindex, .PipeAreaForLossSqFt))
                                    Case Else
                                        GivenK = CSng(FindKFactor(JctIndex, .JReliefValve.LossType, .JReliefValve.FlowType, .JReliefValve.MDotSpray, pipeindex, .PipeAreaForLossSqFt, False))
                                End Select
                            End With
                        Else
                            GivenK = CSng(GetSpecialOutputFlags(3, False))
                        End If
                End Select
                FinalKFactor = GivenK

            Case JunctionData.JctTypeEnum.JctType_Tee
                ' A tee cancels its loss only when every K is zero and LossType is 2; otherwise it
                ' reports flag 2, as atomizers do.
                If AllZeroK(JctIndex) And JctObj(JctIndex).JTeeWye.LossType = 2 Then
                    FinalKFactor = CSng(0) 'Cancel flowing leg
                Else
                    FinalKFactor = CSng(GetSpecialOutputFlags(2, False))
                End If
            Case JunctionData.JctTypeEnum.JctType_Atomizer_List
                FinalKFactor = CSng(GetSpecialOutputFlags(2, False))
            ' Remaining types return the K found before this Select, which may be -1.
            Case Else
                FinalKFactor = GivenK
        End Select
    End Function

    ''' <summary>
    ''' Converts mass flow by FlowType: 0 volume flow (mdot/rho), 1 mass flow, 2 velocity
    ''' (mdot/(rho·area)), 3 Reynolds number. For type 2, mdot 10, rho 62.4 and area 0.1 give
    ''' 10/6.24 ≈ 1.60. Any other type returns 0.
    ''' </summary>
    Friend Function FindFlowVariable(ByRef JctIndex As Integer, ByRef PipeIndex As Integer, ByVal FlowType As Integer, ByVal mdot As Double, ByRef PipeAreaForK As Single, Optional ByRef Rho1 As Single = -1) As Single
        Select Case FlowType
            Case 0
                FindFlowVariable = CSng(Abs(mdot) / GetRhoAtJct(JctIndex, PipeIndex))
            Case 1
                FindFlowVariable = CSng(Abs(mdot))
            Case 2
                FindFlowVariable = CSng(Abs(mdot) / (GetRhoAtJct(JctIndex, PipeIndex) * PipeAreaForK))
            Case 3
                ' This is the only case that passes the signed mdot, here to Re_Fathom.
                FindFlowVariable = Re_Fathom(PipeIndex, mdot, False)
        End Select
    End Function

#End Region

End Module
