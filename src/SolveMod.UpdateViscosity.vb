' Works out per-pump head, flow and efficiency correction factors for viscous or slurry fluids,
' and also sets volume-balance junction flows, reports whether vapor pressure data exists and
' evaluates junction constant polynomials. UpdateViscConst reads the shared JctPump, JctObj,
' PipeObj, SolverLegObj and SystemData state, and writes PumpCH, PumpCQ and PumpCE back onto each
' pump's JPump. Each pump gets unity factors, user factors, a slurry derate result or a viscosity
' correction from GetViscosityConstants. The flow it passes in is divided by the PumpCQ left by
' the previous call, so repeated calls feed each correction into the next.
Option Strict Off
Option Explicit On

Imports System.Math
Imports MatLibFathom12V
Imports AFT_FathomCOMInterop
Imports DXBase = DevExpress.XtraBars
Imports DXNav = DevExpress.XtraNavBar
Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.Utils.Win
Imports CodeBase.MathR

Partial Module SolveMod

    '*
    '* This module contains routines that perform the matrix solution of the equations using the
    '* Newton-Raphson method of solution (NRSOLV).
    '*

    Friend Sub UpdateViscConst(CheckFixedFlow As Boolean, Optional ByRef PumpJctIndex As Integer = ZERO_INTEGER, Optional ByRef PumpFlow As Double = -1.0#, Optional ByRef ForceFixedFlow As Boolean = False, Optional ByRef CurrentPumpSpeed As Single = -1.0F, Optional ByRef CheckForErrors As Boolean = False)

        Dim PumpIndex As Integer
        Dim PumpHead As Single
        ' Local results of the slurry or viscosity correction, copied onto the pump's own fields
        ' once the chosen branch finishes.
        Dim PumpCH, PumpCQ, PumpCE, RefPumpCE As Single
        Dim JIndex As Integer
        Dim LegNum As Integer
        Dim PipeIndex1, PipeIndex2 As Integer
        Dim AvProjectFluidType As Boolean
        Dim NowFluidType As Integer
        Dim SolidsFluidType As Boolean
        Dim LiquidFlowRate, LiqFlowRateToUse, MixtureFlowRate As Double
        Dim Temp, Temp1, Density, i, j As Single
        Dim PipeVisc As Single
        Dim PressureP As Double
        Dim TempR As Single
        Dim DensityP As Single
        Dim d50, NominalEfficiencyDecimal As Single
        ' Records where MaxEfficiency came from: 0 from the efficiency curve's BEP, 1 from the
        ' nominal efficiency, 2 from the 0.8 fallback. Later it picks which warning is logged when
        ' the reference efficiency factor is out of range.
        Dim TempA As Integer
        Dim ChempakStatus As Integer
        Dim ImpellerSize As Single
        Dim PercentSolidsMass As Single
        Dim PercentFines As Single
        Dim Eta As Single
        Dim ViscCorrReturn As Integer
        Dim pipe As Pipe_Cls
        Dim MaxEfficiency As Single
        Dim RPM As Single

        ' Pump flow and head corrections for viscous fluids
        For PumpIndex = 1 To NumberOfComponentTypes(JctType.ePump)
            ' Maps the pump list position to its junction index so that JctObj and the pipe arrays
            ' can be reached.
            JIndex = JctPump(PumpIndex).JctIndex
            ' A PumpJctIndex of zero (the default) processes every pump; otherwise only the pump
            ' at that junction is updated.
            If PumpJctIndex = ZERO_INTEGER Or PumpJctIndex = JIndex Then
                ' Set up default values for HCorrection, QCorrection, and ECorrection
                With JctPump(PumpIndex).JPump
                    ' Unity factors apply when viscosity correction is off and no slurry derate
                    ' method is set (zero or negative).
                    If .ViscosityCorrection = ZERO_INTEGER And .SlurryDerateMethod <= ZERO_INTEGER Then
                        .PumpCH = ONE_SINGLE
                        .PumpCQ = ONE_SINGLE
                        .PumpCE = ONE_SINGLE
                    ' Also unity when viscosity correction is off and the model is not in slurry
                    ' mode, even if a derate method is stored.
                    ElseIf .ViscosityCorrection = ZERO_INTEGER And SlurryMode() = slurrymodeEnum.slurrymodeNone Then
                        .PumpCH = one_single
                        .PumpCQ = one_single
                        .PumpCE = one_single
                    ' Derate method 3 copies the user's factors unchanged, and this is also
                    ' reached when viscosity correction is on.
                    ElseIf .SlurryDerateMethod = 3 Then
                        ' Using a user defined correction curve, so just set the current pump head, flow and efficiency correction
                        .PumpCH = .UserPumpCH
                        .PumpCQ = .UserPumpCQ
                        .PumpCE = .UserPumpCE
                    Else
                        ' GET PROPERTIES OF THE FLUID AT THE INPUT TO PUMP
                        If .IsFixedFlowPump = False And .IsControlFlowPump = False And CheckFixedFlow = True Then Continue For

                        ' With CheckFixedFlow True, the Continue above leaves only fixed or
                        ' control flow pumps. With False, a pump passes when either flag is False,
                        ' so a fixed-flow pump whose control flag is False still passes.
                        If .IsFixedFlowPump = CheckFixedFlow Or .IsControlFlowPump = CheckFixedFlow Then

                            ' Inlet and outlet pipes of the pump junction; inlet conditions drive
                            ' all property lookups below.
                            PipeIndex1 = JctObj(JIndex).PipeIndex(FlowDirOptEnum.eFlowIn)
                            PipeIndex2 = JctObj(JIndex).PipeIndex(FlowDirOptEnum.eFlowOut)
                            ' The sign of PipeInWhichLeg is dropped so LegNum can index
                            ' SolverLegObj.
                            LegNum = Math.Abs(PipeObj(PipeIndex1).PipeInWhichLeg)                    '*InWhichLeg

                            '-------------------------------------------------------------------------------
                            'slurry pump derating correction
                            If SystemData.VariableProperties = BooleanEnum.eTrue Then
                                ' With variable properties the fluid comes from the inlet pipe; an
                                ' index of 0 is logged and replaced by fluid 1 so the ProjectFluid
                                ' lookups stay in range.
                                NowFluidType = PipeObj(PipeIndex1).FluidIndex
                                If NowFluidType = 0 Then
                                    WriteLog()
                                    NowFluidType = 1
                                End If
                            Else
                                NowFluidType = 1
                            End If
                            AvProjectFluidType = False
                            SolidsFluidType = False
                            ' The project fluid is checked only when MaxEfficiencyType is -1, and
                            ' it counts only if it is a two-phase solid-liquid with at least one
                            ' solid added.
                            If .MaxEfficiencyType = -1 Then     'not in ICC, so check fluid type
                                If SystemData.ProjectFluid(NowFluidType).FluidType = BasicFluidType.eTwophaseSolidLiquid And SystemData.ProjectFluid(NowFluidType).NumSolidsAdded > 0 Then
                                    AvProjectFluidType = True
                                End If
                            End If
                            ' In slurry mode the derate method decides the correlation: 1 selects
                            ' the solids correlation, 2 the project-fluid one. If both flags end
                            ' up True, the project-fluid branch below wins.
                            If SlurryMode() <> slurrymodeEnum.slurrymodeNone Then
                                If .SlurryDerateMethod = 1 Then
                                    SolidsFluidType = True
                                ElseIf .SlurryDerateMethod = 2 Then
                                    AvProjectFluidType = True
                                End If
                            End If
                            If AvProjectFluidType = True Or SolidsFluidType = True Then
                                ' Resetting to unity means PumpCQ stays 1 on the slurry path,
                                ' because only CH and CE are recomputed below.
                                .PumpCH = 1.0F
                                .PumpCQ = 1.0F
                                .PumpCE = 1.0F
                                'get conditions at the pump intake
                                If SystemData.VariableProperties = BooleanEnum.eTrue Then
                                    ' The solid density function is given the intake temperature
                                    ' in deg. C, so TempR must be converted before it is read.
                                    TempR = Units_Mod.ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, PipeObj(PipeIndex1).FluidTemperatureUnits, "deg. C")
                                Else
                                    TempR = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                                End If
                                With SystemData.ProjectFluid(NowFluidType)
                                    'get density of the pure solids
                                    Density = .FluidSolid.GetDensityValue(TempR)
                                    ' The solid density is brought to specific gravity through
                                    ' lbm/ft3, which makes it comparable with DensityP.
                                    Density = Density * units_mod.Convert_To_lbm_ft3(.FluidSolid.DensityUnits) * Units_Mod.Convert_From_lbm_ft3("S.G.")
                                    'now get liquid density used in the calculation
                                    Select Case .FluidType
                                        Case BasicFluidType.eIncompressibleLiquid, BasicFluidType.eTwophaseSolidLiquid
                                            ' Incompressible liquids read density at the intake
                                            ' temperature converted to the fluid's own temperature
                                            ' units.
                                            Temp = Units_Mod.ConvertTemperature(TempR, "deg. C", .TemperatureUnits)
                                            DensityP = .GetDensityValue(Temp, False)
                                            DensityP = DensityP * Units_Mod.Convert_To_lbm_ft3(.DensityUnits) * Units_Mod.Convert_From_lbm_ft3("S.G.")
                                        Case BasicFluidType.eCompressibleGas, BasicFluidType.eSimpleCompressibleGas
                                            If SystemData.VariableProperties = BooleanEnum.eTrue Then
                                                PressureP = PipeObj(PipeIndex1).FluidPressure
                                                ' For gas, steam and variable-density liquids, TempR
                                                ' is overwritten with deg. R here. This is only safe
                                                ' because the solid density has already been read
                                                ' with the deg. C value.
                                                TempR = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, "deg. F", "deg. R")
                                            Else
                                                PressureP = ConvertPressure(SystemData.Pressure, SystemData.PressureUnits, "psia", -1.0F)
                                                TempR = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                            End If
                                            ' The result is treated as lbm/ft3, since only the
                                            ' lbm/ft3-to-S.G. conversion follows.
                                            DensityP = Chempak.AFTGetChempakPropertyPT(2, PressureP, TempR, 0, ChempakStatus, SystemData.ChempakPhase, False, 1)
                                            DensityP = DensityP * Units_Mod.Convert_From_lbm_ft3("S.G.")
                                        Case BasicFluidType.eSteam
                                            If SystemData.VariableProperties = BooleanEnum.eTrue Then
                                                PressureP = PipeObj(PipeIndex1).FluidPressure
                                                TempR = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, "deg. F", "deg. R")
                                            Else
                                                PressureP = ConvertPressure(SystemData.Pressure, SystemData.PressureUnits, "psia", -1.0F)
                                                TempR = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                            End If
                                            DensityP = SteamCalcProp(Fluid_Mod.stmcalcPropEnum.stmcalcPressure, Fluid_Mod.stmcalcPropEnum.stmcalcTemperature, Fluid_Mod.stmcalcPropEnum.stmcalcDensity, PressureP, TempR, -1, False, NowFluidType)
                                            DensityP = DensityP * Units_Mod.Convert_From_lbm_ft3("S.G.")
                                        Case BasicFluidType.eInCompressibleVariableDensityLiquid, BasicFluidType.eImmiscibleLiquid
                                            If SystemData.VariableProperties = BooleanEnum.eTrue Then
                                                PressureP = PipeObj(PipeIndex1).FluidPressure
                                                TempR = ConvertTemperature(PipeObj(PipeIndex1).FluidTemperature, "deg. F", "deg. R")
                                            Else
                                                PressureP = ConvertPressure(SystemData.Pressure, SystemData.PressureUnits, "psia", -1.0F)
                                                TempR = ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                                            End If
                                            ' Immiscible and variable-density liquids take density
                                            ' from RefProp using the fluid's composition at intake
                                            ' pressure and temperature.
                                            DensityP = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, PressureP, TempR, SystemData.ProjectFluid(NowFluidType).RefPropComposition, SystemData.ChempakPhase, False, False, "")
                                            DensityP = DensityP * Units_Mod.Convert_From_lbm_ft3("S.G.")
                                    End Select
                                    'resume with percent solids and performance correction
                                    PercentSolidsMass = .SolidMassFraction * 100
                                    ' PercentFines is the solid volume fraction as a percentage;
                                    ' it feeds both the solids correlation and the efficiency
                                    ' factor.
                                    PercentFines = .SolidVolFraction * 100
                                    ' d50 is converted from meters to millimeters for the
                                    ' correlations below.
                                    d50 = .FluidSolid.d50Meters * 1000
                                End With
                                'find impeller size come first from the slurry derate tab, then from the main pump interface
                                If .SlurryDerateImpellerLink = primaryCurveLinkEnum.VFD Then
                                    ImpellerSize = .SlurryDerateImpellerSizeSolver
                                Else
                                    If .ImpellerSizeSolver > 0 Then
                                        ImpellerSize = .ImpellerSizeSolver
                                    Else
                                        If .ImpellerRatioSolver > 0 And UnitsExist(.PumpConfig(.CurrentConfig).ImpellerDiaUnits) And .ImpellerData < 1000 Then
                                            ImpellerSize = .ImpellerRatioSolver * .PumpConfig(.CurrentConfig).ImpellerDiaSolver
                                        Else
                                            ImpellerSize = .PumpConfig(.CurrentConfig).ImpellerDiaSolver
                                        End If
                                    End If
                                End If
                                If AvProjectFluidType = True Then
                                    If d50 > 0 Then
                                        ' Example: S.G. 2.65 solids, S.G. 1.0 liquid, 30 percent
                                        ' solids by mass and d50 0.227 mm give a reduction of
                                        ' about 0.110, so PumpCH is about 0.890. A d50 below
                                        ' 0.0227 makes the log negative and PumpCH rises above 1.
                                        PumpCH = 1.0 - 0.000385 * ((Density - DensityP) / DensityP) * (1.0F + (4.0F / Density)) * PercentSolidsMass * Math.Log(d50 / 0.0227)
                                    Else
                                        PumpCH = 1
                                    End If
                                    ImpellerSize = ImpellerSize / 0.00328084
                                    ' Scales the reduction by impeller size: a divided size of
                                    ' 1000 gives 120/1000^0.8, about 0.478, so the 0.890 above
                                    ' becomes about 0.947.
                                    PumpCH = 1.0 - (120.0 / Math.Pow(ImpellerSize, 0.8)) * (1.0F - PumpCH)
                                ElseIf SolidsFluidType = True Then
                                    ' Without a positive d50 the solids correlation is skipped and
                                    ' head is left uncorrected.
                                    If d50 > 0 Then
                                        'this function also works for a multi-cat mix
                                        PumpCH = Pump_Mod.CalcCHSolids(Density, PercentFines / 100, ImpellerSize, .SlurryDeratePercentFines / 100, d50 * 1000)
                                    Else
                                        PumpCH = 1.0F
                                    End If
                                End If
                                .PumpCH = PumpCH
                                ' The efficiency factor is derived from the head factor and fines
                                ' percentage, so it tracks PumpCH.
                                .PumpCE = GetWarmanERFromHR(PumpCH, PercentFines)
                            Else
                                ' Low specific speed pumps take peak efficiency from the BEP at
                                ' the inlet pipe density, but only when efficiency data exists.
                                ' The BEP is returned as a percentage and scaled to a decimal.
                                If .PumpType = PumpTypeEnum.eLowSpecificSpeed Then
                                    If .PumpConfig(.CurrentConfig).EfficiencyDataExists = True Then
                                        pipe = PipeObj(PipeIndex1)
                                        .UpdateBEP(.CurrentConfig, ZERO_SINGLE, pipe.rho, MaxEfficiency)
                                    Else
                                        MaxEfficiency = ZERO_SINGLE
                                    End If
                                    If MaxEfficiency <> ZERO_SINGLE Then
                                        MaxEfficiency = 0.01 * MaxEfficiency
                                        TempA = 0
                                    Else
                                        MaxEfficiency = 0.8
                                        TempA = 2
                                    End If
                                Else
                                    ' Other pump types use the nominal decimal efficiency when
                                    ' positive, else fall back to 0.8.
                                    If .NominalEfficiencyDecimal > 0 Then
                                        MaxEfficiency = .NominalEfficiencyDecimal
                                        TempA = 1
                                    Else
                                        MaxEfficiency = 0.8
                                        TempA = 2
                                    End If
                                End If

                                ' A negative PumpFlow (the default) means no flow was supplied, so
                                ' the leg flow is used instead.
                                If PumpFlow < ZERO_DOUBLE Then
                                    'pumpflow is nothing ... get flow from solver leg object, which is net flow in case of parallel pumps
                                    LiquidFlowRate = SolverLegObj(LegNum).FlowLeg / PipeObj(PipeIndex1).rho / 0.0022280100000000003
                                    ' Divides by the PumpCQ from the previous call; for example
                                    ' leg flow 100 with an old PumpCQ of 0.9 gives about 111.1.
                                    ' This is why the reset to unity comes afterwards.
                                    LiqFlowRateToUse = SolverLegObj(LegNum).FlowLeg / .PumpCQ
                                Else
                                    'at present, PumpFlow is reset by NRsolv to the individual pump flow during parallel pump iterations
                                    LiquidFlowRate = PumpFlow / PipeObj(PipeIndex1).rho / 0.0022280100000000003
                                    LiqFlowRateToUse = PumpFlow / .PumpCQ
                                End If
                                ' Like LiqFlowRateToUse, this undoes the previous flow correction
                                ' before the new factors are found.
                                MixtureFlowRate = LiquidFlowRate / .PumpCQ
                                ' Factors stay at unity when the leg flow below is not positive,
                                ' so zero or reverse flow disables the correction.
                                .PumpCH = 1.0F
                                .PumpCQ = 1.0F
                                .PumpCE = 1.0F
                                If CurrentPumpSpeed > 0 Then
                                    ' CurrentPumpSpeed is a fraction of rated speed; for example
                                    ' 1800 rated RPM at 0.9 gives 1620. Without it the solver
                                    ' speed fraction is used.
                                    RPM = .RatedPumpSpeedRPM * CurrentPumpSpeed
                                Else
                                    RPM = .RatedPumpSpeedRPM * .SpeedSolver
                                End If

                                ' Tests the leg flow even when an individual PumpFlow was
                                ' supplied.
                                If SolverLegObj(LegNum).FlowLeg > ZERO_DOUBLE Then
                                    ' For fixed-flow, forced, centrifugal and positive
                                    ' displacement pumps, head comes from the junction pressure
                                    ' change (negated and converted to head), and the uncorrected
                                    ' liquid flow is used.
                                    If .IsFixedFlowPump = True Or ForceFixedFlow = True Or .PumpType = PumpTypeEnum.eCentrifugal Or .PumpType = PumpTypeEnum.ePositiveDisplacement Then
                                        ' Make a simple flow balance if the pump is marked as a fixed flow pump or if the
                                        ' pump type is centrifugal.
                                        ' Changed to correct for P-drop between pump and conn. jct. (with no friction).
                                        PumpHead = -(DP_FCV_or_PumpFlow(JIndex, True) * PToH(PipeIndex1, G))
                                        '  Get pump constants from table and Reynolds number
                                        PipeVisc = CSng(PipeViscosity(PipeIndex1))
                                        GetViscosityConstants(LiquidFlowRate, .PumpCH_Flow, PumpHead, PipeVisc, PipeObj(PipeIndex1).rho, RPM, PumpCH, PumpCQ, PumpCE, RefPumpCE)
                                    Else
                                        ' A negative PumpCH_Flow means head is read at the current
                                        ' corrected flow; otherwise it is read at that flow
                                        ' converted to mass flow.
                                        If .PumpCH_Flow < 0.0F Then
                                            PumpHead = CSng(PumpDP(JIndex, LiqFlowRateToUse, True, False, CurrentPumpSpeed, False, False, -1.0F) * PToH(PipeIndex1, G))
                                        Else
                                            PumpHead = CSng(PumpDP(JIndex, .PumpCH_Flow * PipeObj(PipeIndex1).rho * 0.0022280100000000003, True, False, CurrentPumpSpeed, False, False, -1.0F) * PToH(PipeIndex1, G))
                                        End If
                                        ' Get pump constants from table and Reynolds number
                                        GetViscosityConstants(MixtureFlowRate, .PumpCH_Flow, PumpHead, CSng(PipeViscosity(PipeIndex1)), PipeObj(PipeIndex1).rho, RPM, PumpCH, PumpCQ, PumpCE, RefPumpCE)
                                    End If
                                    '   Check for Reynolds numbers out of range.
                                    .PumpCH = PumpCH
                                    ' Factors are stored whether or not they pass the range checks
                                    ' below; the checks only add messages.
                                    .PumpCQ = PumpCQ
                                    .PumpCE = PumpCE
                                    ' Warnings are raised only when the caller asks, so the solver
                                    ' iterations can skip repeated messages.
                                    If CheckForErrors = True Then
                                        ' A reference efficiency factor of 1 or less is reported
                                        ' according to the efficiency source; TempA 0 (efficiency
                                        ' from the curve) gives no message.
                                        If RefPumpCE <= 1.0# Then
                                            ' there is a nominal eta problem with the pump
                                            Select Case TempA
                                                Case 0  '  nothing to do here
                                                Case 1
                                                    Dim MTokens As New List(Of String)
                                                    MTokens.Add(ToSTR(JctPump(PumpIndex).Number))
                                                    MessageManager.addMessage(messageTypeEnum.PumpNoEffCurve, MTokens, JctPump(PumpIndex).Number, False)
                                                    Exit Select
                                                Case 2    '  default (no BEP user-entered eta on input)
                                                    Dim MTokens As New List(Of String)
                                                    MTokens.Add(ToSTR(JctPump(PumpIndex).Number))
                                                    MessageManager.addMessage(messageTypeEnum.PumpNoEffCurveNoNominalEffData, MTokens, JctPump(PumpIndex).Number, False)
                                                    Exit Select
                                            End Select
                                        ElseIf RefPumpCE >= 40 Then
                                            ' this is also a garbage value which MATLIB will not crash on but is not appropriate for this range
                                            Dim MTokens As New List(Of String)
                                            MTokens.Add(ToSTR(JctPump(PumpIndex).Number))
                                            ' Values between 1 and 40 raise no message.
                                            MessageManager.addMessage(messageTypeEnum.PumpPropOutsideValidRangeViscCorrection, MTokens, JctPump(PumpIndex).Number, False)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
            End If
        Next PumpIndex
    End Sub

    Friend Sub UpdateTimer()

    End Sub

    Public Sub UpdateVolBalJcts()
        '   Description:
        '      This routine updates properties at junctions collected by volume balance
        '      pipes based on their adjacent pipes.
        '
        '   Parameters:
        '      None

        Dim VolBalJctCount, VolBalPipeIndex, InVolBalJctIndex, OffVolBalJctIndex As Integer

        ' Each volume balance junction is handled separately, and its flow is overwritten on every
        ' call.
        For VolBalJctCount = 1 To NumberOfComponentTypes(JctType.eVolumeBalanceJoin)

            ' Although named as a pipe index, this holds the junction index found from the
            ' junction's tag number, and it addresses JctObj.
            VolBalPipeIndex = JctIndexFromTag(JctVolBal(VolBalJctCount).Number)

            'Determine the pipe attached to the Vol Bal jct that flows into the Vol Bal jct
            If JctVolBal(VolBalJctCount).PipeNumber(FlowDirOptEnum.eFlowIn) > ZERO_INTEGER Then
                ' A positive inflow pipe number keeps the stored orientation; otherwise the in and
                ' out pipes are swapped so InVolBalJctIndex is always the feeding side.
                InVolBalJctIndex = JctVolBal(VolBalJctCount).PipeIndex(FlowDirOptEnum.eFlowIn)
                OffVolBalJctIndex = JctVolBal(VolBalJctCount).PipeIndex(FlowDirOptEnum.eFlowOut)
            Else
                InVolBalJctIndex = JctVolBal(VolBalJctCount).PipeIndex(FlowDirOptEnum.eFlowOut)
                OffVolBalJctIndex = JctVolBal(VolBalJctCount).PipeIndex(FlowDirOptEnum.eFlowIn)
            End If

            ' Junction flow is the feeding pipe's outflow times the fractional density change,
            ' negated. Example: outflow 10, densities 1000 in and 900 out give -10 x 0.1 = -1.
            ' Equal densities give zero.
            JctObj(VolBalPipeIndex).FlowJct = -PipeObj(InVolBalJctIndex).OutputFlowPipe * (ONE_SINGLE - PipeObj(OffVolBalJctIndex).rho / PipeObj(InVolBalJctIndex).rho)

        Next VolBalJctCount

    End Sub

    ''' <summary>
    ''' Defaults to pipe fluid 1, and any fluid type not listed below returns False.
    ''' </summary>
    Friend Function VaporDataExists(Optional ByRef FluidIndex As Integer = 1) As Boolean
        'this function returns true if vapor data exists for a fluid

        VaporDataExists = False

        Select Case SystemData.ProjectFluid(FluidIndex).FluidType
            Case BasicFluidType.eUndefined, BasicFluidType.eIncompressibleLiquid, BasicFluidType.eTwophaseSolidLiquid

                'note that, in the general case, the pipe object vapor pressure is reset in PipeMod,PresureUpdate
                If Output_Mod.IsHeatTransferModeled() = False Then
                    If UnitsExist(SystemData.VaporPressureUnits) Then
                        VaporDataExists = True
                    End If
                Else
                    If UnitsExist(SystemData.ProjectFluid(FluidIndex).VaporPressureUnits) Then
                        VaporDataExists = True
                    End If
                End If

            Case BasicFluidType.eCompressibleGas, BasicFluidType.eSimpleCompressibleGas, BasicFluidType.eSteam, BasicFluidType.eInCompressibleVariableDensityLiquid, BasicFluidType.eImmiscibleLiquid

                ' Gas, steam, variable-density and immiscible fluids always report vapor data,
                ' because their properties come from property routines rather than user entries.
                VaporDataExists = True

        End Select

    End Function

    ''' <summary>
    ''' Evaluates c0 + c1x + c2x^2 + c3x^3 + c4x^4 from the junction's five constants. For example,
    ''' constants 1, 2, 0, 0, 0 at x = 3 give 7.
    ''' </summary>
    Private Function VarDPSum(ByRef JctIndex As Integer, ByVal FlowVariable As Single) As Single
        Dim TempA As Integer


        VarDPSum = ZERO_SINGLE
        For TempA = 0 To 4
            ' Math.Pow(0, 0) is 1, so the constant term is kept at zero flow.
            VarDPSum = VarDPSum + JctConstant(JctIndex, TempA) * Math.Pow(FlowVariable, TempA)
        Next TempA

    End Function

    ''' <summary>
    ''' Evaluates a quadratic in the flow plus c3 times the flow raised to the power c4. For
    ''' example, constants 1, 0, 0, 2, 0.5 at x = 4 give 1 + 2 x 2 = 5.
    ''' </summary>
    Private Function VarKSum(ByRef JctIndex As Integer, ByRef FlowVariable As Single) As Single
        Dim TempA As Integer


        VarKSum = ZERO_SINGLE
        For TempA = 0 To 2
            VarKSum = VarKSum + JctConstant(JctIndex, TempA) * Math.Pow(FlowVariable, TempA)
        Next TempA
        ' The power term is skipped at zero flow, because Math.Pow(0, negative) returns infinity
        ' and would swamp the sum.
        If FlowVariable <> ZERO_SINGLE Then
            VarKSum = VarKSum + JctConstant(JctIndex, 3) * Math.Pow(FlowVariable, JctConstant(JctIndex, 4))
        End If

    End Function

End Module
