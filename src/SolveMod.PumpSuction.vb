Option Explicit On
Imports System.Math
Partial Module SolveMod

    ''' <summary>
    ''' The same pure-fluid count is returned whether ChemPak or Refprop is in use, and 0 when
    ''' neither is.
    ''' </summary>
    Friend Function GetNumberOfPureChempakRefpropFluids() As Integer
        Dim CnumLocal As Integer = 0
        If IsAChempakFluidUsed(ComponentData.SystemData) = True Then
            CnumLocal = NumberOfPureFluids
        ElseIf IsARefpropFluidUsed(ComponentData.SystemData) = True Then
            CnumLocal = NumberOfPureFluids
        Else
            CnumLocal = 0
        End If
        GetNumberOfPureChempakRefpropFluids = CnumLocal
    End Function

    Private Function SubmergenceMin(ByRef MassFlowRate As Single, ByRef Density As Single, ByRef PipeID As Single) As Single
        '      'Private Function to calculate tank submergence based on Massflowrate, Density, Pipe ID and LocalG
        '        The Frenkel-Johnson method is used   submergence=d*(1+2.3 (q/SQRT(g*d^2.5
        '        Where d=PipeID, q=Volume flow rate in ft^3/sec and g=local gravitational acceleration
        '               Reference Page 5-28, PipeFlow.2,
        '               Section 5-3, B, Subtitle "Tank submergence and flow mal-distribution"

        ' *** Sample test case *** Use with Fig. 6-5, pipeflow.3 and Fig 5B.1, PIPEFLOW.2 ***
        '           q=1.75 ft^3/sec
        '           d=2 ft.
        '           g=32.2 ft/sec^2
        Dim D As Single
        Dim Q As Single
        Dim a As Single
        Dim c As Single
        ' G is the module-level gravity, not a parameter. A value of -1 is returned as a signal
        ' when G is not positive.
        If G <= 0 Then
            SubmergenceMin = -1
            Exit Function
        Else
            Q = MassFlowRate / Density
            D = 3.1415927 / 4 * PipeID ^ 2
            a = Q / D
            c = a / (PipeID * G) ^ 0.5
            ' D is the flow area and a is the mean velocity, so c is velocity over Sqrt(PipeID*G).
            ' For the sample case (q = 1.75, d = 2, g = 32.2): area 3.1416, a = 0.557, c = 0.557 /
            ' 8.025 = 0.0694, and submergence = 2 * (1 + 0.160) ≈ 2.32 ft.
            SubmergenceMin = PipeID * (1 + 2.3 * c)
        End If
    End Function

    Friend Function GetPAmbientAt(RefLocation As PressureAmbientLocationEnum,
                            PipeIndex As Integer, UpOrDown As Integer, ElevationFT As Single,
                            Optional UseOutputFromScenario As Integer = 0) As Single
        Dim Elevation As Single
        If ComponentData.SystemData.AmbientPressureVariation = AmbientPressureVariationEnum.ConstantPressure Then
            ' With ConstantPressure and UseOutputFromScenario = 0, the fixed ambient pressure is
            ' returned before any elevation is looked up.
            If UseOutputFromScenario = 0 Then
                Return ComponentData.SystemData.PAmbientPSIA
            Else
            End If
        End If
        Select Case RefLocation
            Case PressureAmbientLocationEnum.UsePipeIndex
                ' A PipeIndex of zero or less is treated as elevation zero.
                If PipeIndex > 0 Then
                    Elevation = PipeObj(PipeIndex).PipeElevationFeet(UpOrDown)
                Else
                    Elevation = 0
                End If
            Case PressureAmbientLocationEnum.UseElevation
                Elevation = ElevationFT
            Case Else
                Debug.Assert(False)
        End Select
        Select Case ComponentData.SystemData.AmbientPressureVariation
            Case AmbientPressureVariationEnum.ConstantPressure
                Debug.Assert(False)
            Case AmbientPressureVariationEnum.SubZeroDensity
                If Elevation >= 0 Then
                    If UseOutputFromScenario = 0 Then
                        GetPAmbientAt = ComponentData.SystemData.PAmbientPSIA
                    Else
                    End If
                Else
                    If UseOutputFromScenario = 0 Then
                        ' The hydrostatic head of the sub-zero fluid is added only below elevation
                        ' zero. For example, with Elevation = -10 ft and density 62.4 lbm/ft3: 10
                        ' * 62.4 * 32.17404 * pCon ≈ 4.33, added to PAmbientPSIA.
                        GetPAmbientAt = -Elevation * ComponentData.SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 * 32.17404 * pCon ' Based on FT, PSIA, Lbm, Sec
                        GetPAmbientAt += ComponentData.SystemData.PAmbientPSIA
                    Else
                    End If
                End If
            Case AmbientPressureVariationEnum.UseTable
                ' Table mode interpolates ambient pressure on elevation.
                GetPAmbientAt = ComponentData.SystemData.AmbientPressureTable.GetInterpolatedValueSolverUnits(Elevation, 1, True, 0, False, False, True)
            Case Else
                Debug.Assert(False)
        End Select
    End Function

    Friend Sub GetPipeUpDownJcts(ByRef PipeIndex As Integer, ByRef UpJct As Integer, ByRef DownJct As Integer)
        Dim ThisPipe As Pipe_Cls
        ThisPipe = PipeObj(PipeIndex)
        ' When the upstream index is not positive, the two indices are swapped so UpJct receives
        ' the downstream junction.
        If ThisPipe.UpstreamJctIndex > 0 Then
            UpJct = ThisPipe.UpstreamJctIndex
            DownJct = ThisPipe.DownstreamJctIndex
        Else
            UpJct = ThisPipe.DownstreamJctIndex
            DownJct = ThisPipe.UpstreamJctIndex
        End If
        ThisPipe = Nothing
    End Sub

    ''' <summary>
    ''' Input is in Rankine. For example, 527.67 R gives 68 F, 20 C or 293.15 K. An unmatched
    ''' TempType returns 0.
    ''' </summary>
    Friend Function GetTemperatureForProperty(Temperature As Single, ByRef TempType As Integer) As Single
        ' to save time, place check here; instead of in all property calcs
        '       Input temperature in Rankine
        '       Output value in desired units
        Select Case TempType
            Case TemperatureUnitEnum.Rankine
                GetTemperatureForProperty = Temperature
            Case TemperatureUnitEnum.Fahrenheit
                GetTemperatureForProperty = Temperature - 459.67
            Case TemperatureUnitEnum.Celsius
                GetTemperatureForProperty = Temperature / 1.8 - 273.15
            Case TemperatureUnitEnum.Kelvin
                GetTemperatureForProperty = Temperature / 1.8
        End Select
    End Function

    '******************************************************************************************************************************
    Friend Function GetPumpSuctionPressure(ByRef jct As Integer, Optional ByRef ReturnStaticPressure As Boolean = False) As Single
        ' A junction that is not a pump exits immediately and returns 0.
        Dim Pipeid As Integer
        'Searches for the suction pipe and returns pressure in PRESSURE SOLVER UNITS
        If JctObj(jct).JctType <> Junction_Cls.JunctionTypeEnum.jctPump Then Exit Function  'Get out if not a pump
        'Do the pump head test
        If JctObj(jct).NumberOfPipes = 2 Then   'Pump and one pipe only
            Pipeid = JctObj(jct).PipeIndex(1)
            Dim LegWhereOutput As Integer
            LegWhereOutput = PipeObj(Pipeid).PipeInWhichLeg
            ' The solution variables for the pipe's leg must be transferred before
            ' OutputPressureStag is read. Both branches return the same property, and only this
            ' transfer differs.
            XferSolutionVars(LegWhereOutput, True, True, False, 0)
            GetPumpSuctionPressure = JctObj(jct).OutputPressureStag
        Else
            GetPumpSuctionPressure = JctObj(jct).OutputPressureStag
        End If
    End Function

    Friend Function GetRunoutFlow(ByRef JctIndex As Integer, Optional ByRef SpeedDecimal As Single = -1001) As Single
        Dim Flow As Single = 1.0E+30
        Dim ThisRunoutFlow As Single
        Dim thisSpeed As Single
        Dim Pipeid As Integer
        Pipeid = JctObj(JctIndex).PipeIndex(1)
        With JctObj(JctIndex).JPump
            ' A SpeedDecimal below -1000 means no speed was supplied, so the current pump speed is
            ' looked up instead. The default of -1001 triggers this.
            If SpeedDecimal < -1000 Then
                thisSpeed = GetPumpSpeed(JctIndex, False)
            Else
                thisSpeed = SpeedDecimal
            End If
            With .PumpConfig(.CurrentConfig)
                If UnitsExist(.RunoutFlowUnits) = True Then
                    'Units exist so compute runout flow
                    If .RunoutFlowType = FlowTypeEnum.Volumetric Then
                        ' Volumetric runout is turned into mass flow using the suction pipe's
                        ' density (PipeIndex(1)). Gravimetric runout is only unit-converted.
                        ThisRunoutFlow =
                                 thisSpeed * .RunoutFlow * PipeObj(Pipeid).rho * Convert_To_CFS(.RunoutFlowUnits) * JctObj(JctIndex).JPump.ImpellerRatio
                    Else
                        ThisRunoutFlow =
                                 thisSpeed * .RunoutFlow * Convert_To_lbm_s(.RunoutFlowUnits, -1) * JctObj(JctIndex).JPump.ImpellerRatio
                    End If
                    Flow = ThisRunoutFlow
                ElseIf EmptyString(.RawDataFileName) = False Then
                    ' Re-read from the raw data set on every call, so the unit conversion below is
                    ' applied to a fresh value and never accumulates in the stored
                    ' RunoutFlowEstimated. This call writes into the current pump configuration as
                    ' a side effect.
                    .RunoutFlowEstimated = ComponentData.RawDataManager(ComponentData.RawDataManager.GetDataSetIndex(.RawDataFileName)).GetIndependentAtMaxValue(0)
                    ' The conversion uses the pump's own FlowType and FlowUnits, not
                    ' RunoutFlowUnits. If FlowType is neither Volumetric nor Gravimetric, the raw
                    ' value is kept unconverted.
                    If JctObj(JctIndex).JPump.FlowType = FlowTypeEnum.Volumetric Then
                        .RunoutFlowEstimated = .RunoutFlowEstimated * Convert_To_CFS(JctObj(JctIndex).JPump.FlowUnits) * PipeObj(JctObj(JctIndex).PipeIndex(1)).rho
                    ElseIf JctObj(JctIndex).JPump.FlowType = FlowTypeEnum.Gravimetric Then
                        .RunoutFlowEstimated = .RunoutFlowEstimated * Convert_To_lbm_s(JctObj(JctIndex).JPump.FlowUnits, -1)
                    End If
                    Flow = thisSpeed * .RunoutFlowEstimated * JctObj(JctIndex).JPump.ImpellerRatio
                Else
                    Flow = 0
                End If
            End With
        End With
        ' Every branch above sets Flow, so the 1.0E+30 start value never reaches this line. For
        ' example, speed 1.0, runout 100 lbm/s, ImpellerRatio 0.9 and 2 parallel pumps give 180
        ' lbm/s.
        Flow = Flow * JctObj(JctIndex).JPump.NumberParallelPumps
        GetRunoutFlow = Flow
    End Function
    Public Function GetStatusFromClosedBy(ByRef ClosedByTag As String) As Integer
        Dim structure_type As Integer
        ' Returns 0 for a null or empty tag, 4 when the tag contains "J" or "P" anywhere, and 3
        ' otherwise. The search is case-sensitive.
        If String.IsNullOrEmpty(ClosedByTag) Then
            GetStatusFromClosedBy = 0
            Exit Function
        End If

        structure_type = ClosedByTag.IndexOf("J")       'look for "J"
        If structure_type = -1 Then
            structure_type = ClosedByTag.IndexOf("P")  'Look for "P"
        End If
        If structure_type = -1 Then
            Debug.Assert(False)
            GetStatusFromClosedBy = 3     'Error
            Exit Function
        Else
            GetStatusFromClosedBy = 4
        End If
    End Function

    Private Function hc_correlation_Gnielski_DEAD(ReynoldsNumber As Single, Visc As Single, SpecHeat As Single,
                                              TCond As Single, diameter As Single, ByVal FricFactor As Single) As Single
    End Function

    Private Function Calc_PrandtlNumber_and_ThermalCond(ByRef Pipe As Integer, T_Bulk As Double,
                                     PStat As Double, MassFlow As Double, ByRef ThermalConductivity As Single) As Single
        '  Calculates (1) PRandtl Number (2) thermal conductivity (3) Cp at p=0 (CP passed by reference to hc_internal)
        '           NewPr=Mu*Cp/ThermalConduct
        '           Mu [=] Viscosity
        '           Cp [=] Specific Heat

        'Rohsenhow, W.H., Hartnett, J.P., Cho, Y.J.; "Handbook of Heat Transfer, 3rd edition" Page 3-17
        Dim Speciesnum As Integer

        ' T_Bulk is passed ByVal, so the limit applies only to the properties computed here, not
        ' to the caller's value.
        T_Bulk = TemperatureLimit(T_Bulk)

        Speciesnum = PipeObj(Pipe).FluidIndex
        With ComponentData.SystemData.ProjectFluid(Speciesnum)
            Dim Visc As Single
            Dim Pr As Single
            Dim LocalPressure As Single
            Dim errind As Integer
#Disable Warning BC42016 ' Conversion from 'Double' to 'Single' may result in a loss of precision
            Select Case ComponentData.SystemData.ProjectFluid(Speciesnum).FluidType
                Case CodeBase.FluidDatabaseEnum.Incompressible, CodeBase.FluidDatabaseEnum.HydraulicDB
                    ' LocalPressure receives a temperature converted to this fluid's property
                    ' units, and the incompressible and hydraulic lookups below are keyed on it.
                    LocalPressure = GetTemperatureForProperty(T_Bulk, Temp_Prop(Speciesnum))
                    Visc = .GetViscosityValue(LocalPressure, True) * Convert_To_lbm_p_sec_ft(.ViscosityUnits)
                    Pr = .GetSpecificHeatValue(LocalPressure, True) * Convert_To_Btu_p_lbm_R(.SpecificHeatUnits)
                    ThermalConductivity = .GetThermalConductivityValue(LocalPressure, True) * Convert_To_Btu_p_hr_ft_R(.ThermalConductivityUnits)
                Case CodeBase.FluidDatabaseEnum.ChemPak_Frozen, CodeBase.FluidDatabaseEnum.ChemPack_Gas
                    Visc = Chempak.AFTGetChempakPropertyPT(6, PStat, T_Bulk, 0, errind, 0, True, 1)
                    Pr = Chempak.AFTGetChempakPropertyPT(5, PStat, T_Bulk, 0, errind, 0, True, 1)
                    ThermalConductivity = Chempak.AFTGetChempakPropertyPT(7, PStat, T_Bulk, 0, errind, 0, True, 1)
                Case CodeBase.FluidDatabaseEnum.StmH2O
                    Visc = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity,
                                                PStat, T_Bulk, -1, True, Speciesnum)
                    Pr = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcCp, PStat, T_Bulk, -1, True, Speciesnum)
                    ThermalConductivity = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcThermalConductivity,
                                                    PStat, T_Bulk, -1, True, Speciesnum)
                Case CodeBase.FluidDatabaseEnum.Refprop_Frozen, CodeBase.FluidDatabaseEnum.Refprop_Gas
                    'Get Viscosity from Refprop
                    Visc = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, PStat, T_Bulk, .RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "")
                    'Get Cp from Refprop
                    Pr = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Cp, PStat, T_Bulk, .RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "")
                    'Get Thermal Conductivity from Refprop
                    ThermalConductivity = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.ThermalConductivity, PStat, T_Bulk, .RefPropComposition, ComponentData.SystemData.ChempakPhase, False, False, "")
            End Select
#Enable Warning BC42016 ' Conversion from 'Double' to 'Single' may result in a loss of precision
            ' Pr holds the specific heat here, not a Prandtl number, so this is Mu*Cp/k. The
            ' factor 3600 reconciles per-second viscosity with per-hour conductivity, as converted
            ' in the incompressible branch. Abs keeps the result positive whatever the sign of the
            ' property values.
            Calc_PrandtlNumber_and_ThermalCond = Abs(Visc * Pr / ThermalConductivity * 3600.0)
        End With
    End Function

    Private Function Pr_Fathom_DEAD(ByRef Pipe As Integer, T1 As Double) As Single
    End Function

    Public Function hc_internal(ByRef Pipe As Integer, MassFlow As Double, T_Bulk As Double,
                                        PStat As Double) As Single
        'Convection Coefient based on choice of
        'Sieder, E.N., Tate, G.E., "Heat Transfer and Pressure Drop of Liquids in Tubes", Ind. Eng. Chem., vol 28 (1936) pp 1429-1453
        'Dittus, F.W., Boelter L.M.K. , Univ. California Pub. Eng., vol 2, 1930 pp 443-46

        'NU=AVEREYNOLDS*AVEPR^n
        'Range- all fluids, most gases
        'Correlation: NU=0.023*Re^.8*Pr^a
        '    a: set to 0.3 for cooling, 0.4 for heating
        'Laminar Flow (Re<2000):
        'NU=3.66 for all fluids, constant heat flux
        ' Values of Re, Pr and Nu are calculated based on bulk temperature and bulk pressure (not pipe)
        ' If cooling:  Pipe temperature<Bulk Temp.  If Heating Pipe Temp>Bulk Temp
        ' Relation between Bulk Temp, Pipe Temp, heat transfer coeffiecient
        ' is discussed in Chapter 1, page 1-9, Heat transfer Hall, Longman, London(1971)

        '  Killamn, Luiz C; Sousa, Rubens; "A correlation of Heat Transfer Results in pipe
        '           and rectangular ducts for the full range of Rayleigh and Prandt numbers."
        '           International Communications in Heat and Mass Transfer Vol 11, pp 1-10
        '
        'References:
        '   Hall W.B.  "Heat Transfer in Cannals and Pipes" , Institution of Chemical
        '      Engineers, Course Number 104
        '   Idelchik, I.E. "Handbook of Hydraulic Resistance, 3rd ed 1994
        '   Fox and McGononald's  "Introduction to Fluid Mechanics" Eighth edition, John Wiley and Sons 2011, ISBN 978-0-470-54758-3
        '   Çengle, YunUs A. Heat Transfer, a practical approach 2nd edition
        '   Geankoplis, Christie et. al. "Transport Processes and Unit Operatoins" 3rd edition

        Dim HTC As Single
        Dim TurbulentHTC As Single
        Dim LaminarHTC As Single
        Dim NewPrandtlNum As Single
        Dim FrictionFactor As Single
        Dim ReynoldsNumber As Single
        Dim T_Surface As Double
        Dim Prandtl03 As Single   'Nu constant
        Dim NuNorm As Single      'exponent for Prandtl number
        Dim CoeffA As Single      'exponent for Reynolds number
        Dim TCond As Single

        'Dont run this routine if heat transfer is (physically) not applied
        If Not PipeObj(Pipe).HTResistance(1).Applied Then
            ' -1 signals that internal convection is not applied. User coefficients below skip the
            ' correlation but still get the design factor.
            hc_internal = -1
            Exit Function
        End If

        'User supplied coefficient
        If PipeObj(Pipe).HTResistance(1).ConductivitySourceType = SourceType.User Then
            hc_internal = PipeObj(Pipe).InternalConvectionCoefUser * PipeObj(Pipe).DesignFactorHeatTransfer
            Exit Function
        End If

        NewPrandtlNum = Calc_PrandtlNumber_and_ThermalCond(Pipe, T_Bulk, PStat, MassFlow, TCond)

        'Calculate Reynolds number
        ReynoldsNumber = Re_Fathom(Pipe, MassFlow, False)
        FrictionFactor = f_factor(Pipe, MassFlow, ReynoldsNumber, False, -1, True, -1)

        'Find Convection Coefeciant Combination Correlation to be used here
        Select Case NearInteger(PipeObj(Pipe).HTResistance(1).ConvectionCoeff, True)
            Case CorrelationEnum.Sieder_and_Tate
                If NusseltCorrelation = NusseltEqType.HallEquation Then
                    ' Pure turbulent
                    Prandtl03 = 0.021 'NU constant, .... Sieder-Tate equation
                    CoeffA = 0.8   'Reynolds number exponent
                    NuNorm = 0.5   'Prandtl number exponent
                Else
                    ' This is a rational equation for Sieder Tate Equation, but Nu outside of turbulent is beyond this.
                    T_Surface = PipeObj(Pipe).AmbientTemperatureDegR
                    If T_Surface > (T_Bulk + 5) Then
                        NuNorm = 0.4
                    ElseIf T_Surface < (T_Bulk - 5) Then
                        NuNorm = 0.3
                    Else
                        ' This blends the exponent linearly so it is continuous at the ±5 degree
                        ' limits. For example, T_Surface = T_Bulk + 2.5 gives 0.35 + 0.05 * 0.5 =
                        ' 0.375. T_Surface is taken from the pipe's ambient temperature.
                        NuNorm = 0.35 + 0.05 * (T_Surface - T_Bulk) / 5
                    End If
                    Prandtl03 = 0.023  'NU constant, .... Sieder-Tate equation
                    CoeffA = 0.8   'Reynolds number exponent
                End If
                If (ReynoldsNumber > ComponentData.SystemData.ReTransLam) Then
                    TurbulentHTC = Prandtl03 * (ReynoldsNumber ^ CoeffA) * (NewPrandtlNum ^ NuNorm)
                End If
                If (ReynoldsNumber < ComponentData.SystemData.ReTransTurb) Then
                    LaminarHTC = 3.66
                End If

            Case CorrelationEnum.Gnielski
                'Turbulent + Transistion
                If (ReynoldsNumber > ComponentData.SystemData.ReTransLam) Then
                    TurbulentHTC = FrictionFactor / 8 * (ReynoldsNumber - 1000.0#) * NewPrandtlNum / (1.0# + 12.7 * CommonNumbers.Sqrt(FrictionFactor / 8.0#) * (NewPrandtlNum ^ (2 / 3) - 1.0#))
                End If
                'Laminar
                If (ReynoldsNumber < ComponentData.SystemData.ReTransTurb) Then
                    LaminarHTC = 3.66
                End If

        End Select

        'Fathom uses laminar and turbulent flow models.  If Re is below the laminar transition (set by the user),
        'the laminar flow model is used.  Above the turbulent transition the turbulent flow model is used.  In
        'between, it interpolates.
        If (ReynoldsNumber > ComponentData.SystemData.ReTransTurb) Then
            HTC = TurbulentHTC
        ElseIf (ReynoldsNumber < ComponentData.SystemData.ReTransLam) Then
            HTC = LaminarHTC
        Else   'Between laminar and turbulent linear interpolation
            ' At Re = ReTransLam the turbulent value was never computed and stays 0, and at Re =
            ' ReTransTurb the laminar value stays 0. The interpolation weight on the missing value
            ' is zero at those end points, so the result still matches the neighbouring regime.
            ' This relies on ReTransLam < ReTransTurb.
            HTC = Interpolate_Y(ReynoldsNumber, ComponentData.SystemData.ReTransLam, ComponentData.SystemData.ReTransTurb, LaminarHTC, TurbulentHTC)
        End If
        ' HTC is a Nusselt number at this point. Nu * k / D, with D the reduced solver ID, gives
        ' the coefficient. An unmatched correlation leaves both regimes at 0 and returns 0.
        hc_internal = HTC * TCond / PipeObj(Pipe).IDFeet(diaChangeEnum.diaSolverReduced) * PipeObj(Pipe).DesignFactorHeatTransfer
    End Function

    Public Function hc_external(ByRef Pipe As Integer, T1 As Double, ByRef Update_h_FromCorrelation As Boolean) As Single
        Dim ThisPipe As Pipe_Cls
        Dim local As Single
        ThisPipe = PipeObj(Pipe)

        'if heat transfer not applied
        If Not ThisPipe.HTResistance(6).Applied Then
            ' -1 signals that external convection is not applied. A user coefficient of zero or
            ' less returns 0.
            hc_external = -1
            Exit Function
        End If
        'User supplied coefficient
        If ThisPipe.HTResistance(6).ConductivitySourceType = SourceType.User Then
            If ThisPipe.AmbientConvectionCoef > 0 Then
                hc_external = ThisPipe.AmbientConvectionCoef * ThisPipe.DesignFactorHeatTransfer
            Else
                hc_external = 0
            End If
        Else
            If Update_h_FromCorrelation = True Then
                'Find Convection Coefeciant Combination Correlation to be used here
                Select Case NearInteger(PipeObj(Pipe).HTResistance(6).ConvectionCoeff, True)
                    Case CorrelationEnum.Churchil_and_Berstein
                        local = CSng(hc_correlation_ChurchillBerstein(Pipe, T1, ThisPipe.AmbientTemperatureDegR))
                        hc_external = local
                    Case CorrelationEnum.ChurchillChu_horizontal
                        local = CSng(hc_correlation_ChurchillChu_Horizontal(Pipe, T1, ThisPipe.AmbientTemperatureDegR))
                        hc_external = local
                    Case CorrelationEnum.ChurchillChu_Vertical
                        local = CSng(hc_correlation_ChurchillChu_Vertical(Pipe, T1, ThisPipe.AmbientTemperatureDegR))
                        hc_external = local
                End Select
                hc_external = hc_external * ThisPipe.DesignFactorHeatTransfer
                ' Caches the factored coefficient so later calls with Update_h_FromCorrelation =
                ' False can reuse it. An unmatched correlation stores 0.
                ThisPipe.AmbientConvectionCoef = hc_external
            Else
                ' The cached AmbientConvectionCoef already includes DesignFactorHeatTransfer,
                ' because it is stored after that multiplication, so it is not multiplied again
                ' here.
                hc_external = ThisPipe.AmbientConvectionCoef
            End If
        End If
        ThisPipe = Nothing
    End Function

    Private Function Calc_ODAmb(ByRef LocalPipe As Pipe_Cls) As Single
        Dim ODFT As Single
        Dim ID As Object
        With LocalPipe
            ID = .IDFeet(diaChangeEnum.diaSolverReduced)
            For i As Integer = 2 To 5
                If .HTResistance(.HTResistanceOrder(i)).Applied Then
                    ' Each applied layer in order slots 2 to 5 adds twice its thickness. For
                    ' example, ID 0.5 ft with one 0.05 ft layer gives an OD of 0.6 ft.
                    ID = ID + .HTResistance(.HTResistanceOrder(i))(diaChangeEnum.diaSolver) * 2
                End If
            Next
        End With
        ODFT = ID
        Calc_ODAmb = ODFT
        Exit Function
    End Function

    Private Sub CalcAmbientFluidProps(ByRef Pipe As Integer, ByRef Temperature As Double, ByRef Density As Single, ByRef Viscosity As Single, ByRef ThermalCond As Single, ByRef SpecificHeat As Single, ByRef Beta As Single)
        Dim Pressure As Single
        Dim TempLocal As Double
        Dim PresDegAbsF As Double
        Dim Composition() As Double
        ' Ambient pressure is taken at the pipe's begin elevation for the whole pipe.
        Pressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(Pipe).BeginElevFeet, 0)
        TempLocal = Temperature
        PresDegAbsF = 0
        TempLocal = TemperatureLimit(TempLocal)
        ' Only Refprop_Frozen fills the outputs. For the other databases the ByRef arguments keep
        ' whatever the caller passed in, which is zero for the local variables used by the
        ' correlations.
        Select Case PipeObj(Pipe).AmbientFluidDB
            Case FluidDatabaseEnum.Incompressible

            Case FluidDatabaseEnum.ChemPak_Frozen, FluidDatabaseEnum.ChemPack_Gas

            Case FluidDatabaseEnum.StmH2O

            Case FluidDatabaseEnum.Refprop_Frozen
                RefProp.ConfigCompositionArray_SingleFLuid(PipeObj(Pipe).AmbientFluidID, Composition)
                Density = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, Pressure, TempLocal, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                Viscosity = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, Pressure, TempLocal, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                SpecificHeat = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Cp, Pressure, TempLocal, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                ThermalCond = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.ThermalConductivity, Pressure, TempLocal, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
                Beta = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.BETA, Pressure, TempLocal, Composition, PipeObj(Pipe).AmbientFluidPhase, False, False, "")
            Case FluidDatabaseEnum.Refprop_Gas

        End Select
    End Sub

    Private Function hc_correlation_ChurchillChu_Vertical(ByRef PipeIndex As Integer, ByRef TSurf As Double, ByRef TAmb As Double)
        'Uses Churchill Chu correlation to compute natural convection heat Xfer coef for vertical external cylinders
        ' Reference:  Çengle, YunUs A.  Heat Transfer 2nd ed Pages 461-462
        Dim ViscConverted As Single
        Dim SpecificHeat As Single
        Dim DensityConverted As Single
        Dim BetaConverted As Single
        Dim ThermalConductivity As Single

        Dim TAvg As Single
        Dim PipeLength As Single
        Dim GrashofNum As Single
        Dim PrandtlNum As Single
        Dim LRa As Single
        Dim NuBar As Single
        Dim Nu As Single
        TAvg = Avg_D(TSurf, TAmb)
        ' The characteristic length is one wall section, not the whole pipe. For example, 100 ft
        ' with 4 sections gives 25 ft.
        PipeLength = PipeObj(PipeIndex).LengthTotalFeet / PipeObj(PipeIndex).PipeWallHT.NumSections

        ' Get the properties for the ambient fluid
        CalcAmbientFluidProps(PipeIndex, TAvg, DensityConverted, ViscConverted, ThermalConductivity, SpecificHeat, BetaConverted)

        'Calculate the Grashof and Prandtl numbers
        GrashofNum = CalcGrashofNum_Amb(PipeLength, ViscConverted, DensityConverted, BetaConverted, TSurf, TAmb)
        PrandtlNum = CalcPrandtlNum_Amb(ViscConverted, SpecificHeat, ThermalConductivity)
        'Use Churchill and Chu formulas for different regimes
        LRa = GrashofNum * PrandtlNum
        ' Below Ra = 1e9 the laminar form is used. At and above it, the full-range form is used.
        If LRa < 10 ^ 9 Then 'For GrPr<1e9
            NuBar = 0.68 + 0.67 * (LRa) ^ (1 / 4) / (1 + (0.492 / PrandtlNum) ^ (9 / 16)) ^ (4 / 9)
        Else 'For  GrPr>1e9 - Laminar to turbulent transistion
            NuBar = (0.825 + 0.387 * (LRa) ^ (1 / 6) / (1 + (0.492 / PrandtlNum) ^ (9 / 16)) ^ (8 / 27)) ^ 2
        End If
        ' Despite its name, Nu here holds the coefficient k * NuBar / L, not the Nusselt number.
        Nu = ThermalConductivity * NuBar / PipeLength
        hc_correlation_ChurchillChu_Vertical = Nu
    End Function

    Private Function hc_correlation_ChurchillChu_Horizontal(ByRef PipeIndex As Integer, ByRef TSurf As Double, ByRef TAmb As Double)
        'Uses Churchill Chu correlation to compute natural convection heat Xfer coef for horizontal external cylinders

        Dim ViscConverted As Single
        Dim SpecificHeat As Single
        Dim DensityConverted As Single
        Dim BetaConverted As Single
        Dim ThermalConductivity As Single
        Dim TAvg As Single
        Dim PipeDiameter As Single
        Dim GrashofNum As Single
        Dim PrandtlNum As Single
        Dim LRa As Single
        Dim NuBar As Single
        Dim Nu As Single

        ' Get the properties
        TAvg = Avg_D(TSurf, TAmb)
        CalcAmbientFluidProps(PipeIndex, TAvg, DensityConverted, ViscConverted, ThermalConductivity, SpecificHeat, BetaConverted)
        'Use Outside Diameter instead of ID
        PipeDiameter = Calc_ODAmb(PipeObj(PipeIndex))
        'Calculate the Grashof and Prandtl numbers
        GrashofNum = CalcGrashofNum_Amb(PipeDiameter, ViscConverted, DensityConverted, BetaConverted, TSurf, TAmb)
        PrandtlNum = CalcPrandtlNum_Amb(ViscConverted, SpecificHeat, ThermalConductivity)
        'Use Churchill and Chu formula
        LRa = GrashofNum * PrandtlNum
        NuBar = (0.6 + 0.387 * (LRa) ^ (1 / 6) / (1 + (0.559 / PrandtlNum) ^ (9 / 16)) ^ (8 / 27)) ^ 2
        ' The outside diameter from Calc_ODAmb is the characteristic length, both here and in the
        ' Grashof number.
        Nu = ThermalConductivity * NuBar / PipeDiameter
        hc_correlation_ChurchillChu_Horizontal = Nu
    End Function
    Private Function hc_correlation_ChurchillBerstein(ByRef PipeIndex As Integer, ByRef TSurf As Double, ByRef TAmb As Double)
        '  Uses Churchill and Berstein correlation to compute forced convection heat Xfer coef

        'Equations are used from 1) Churchill and Berstein, 2)Incropera and Dewitt (1996)
        'NU=0.3+(0.62*sqrt(Re)*Pr^(1/3))/(1+(0.4/Pr)^(2/3))^0.25*(1+(Re/282,000)^(5/8))^0.8
        '       'This is the formula for external forced convection
        Dim ViscConverted As Single
        Dim SpecificHeat As Single
        Dim DensityConverted As Single
        Dim VelConverted As Single
        Dim BetaConverted As Single
        Dim ThermalConductivity As Single
        Dim TAvg As Single
        Dim PrandtlNum As Single
        Dim PipeDiameter As Single
        Dim ReynoldsNum As Single
        Dim Nu As Single
        Dim h_ChurchillBerstein As Single

        ' Get the properties
        TAvg = Avg_D(TSurf, TAmb)
        CalcAmbientFluidProps(PipeIndex, TAvg, DensityConverted, ViscConverted, ThermalConductivity, SpecificHeat, BetaConverted)
        VelConverted = PipeObj(PipeIndex).AmbientFluidVelocity * Convert_to_FPS(PipeObj(PipeIndex).AmbientFluidVelocityUnits)
        PipeDiameter = Calc_ODAmb(PipeObj(PipeIndex))
        PrandtlNum = CalcPrandtlNum_Amb(ViscConverted, SpecificHeat, ThermalConductivity)
        ReynoldsNum = CalcReynoldsNum_Amb(DensityConverted, VelConverted, PipeDiameter, ViscConverted)

        ' The last factor, (1 + (Re/282000)^(5/8))^(4/5), only matters at high Reynolds numbers.
        ' For Re = 282000 it equals 2^0.8 ≈ 1.74.
        Nu = 0.3 + (0.62 * ReynoldsNum ^ 0.5 * PrandtlNum ^ (1 / 3)) / (1 + (0.4 / PrandtlNum) ^ (2 / 3)) ^ 0.25 * (1 + (ReynoldsNum / 282000) ^ (5 / 8)) ^
        (4 / 5)
        h_ChurchillBerstein = ThermalConductivity * Nu / PipeDiameter
        hc_correlation_ChurchillBerstein = h_ChurchillBerstein
    End Function
    ''' <summary>
    ''' Abs on the temperature difference makes the result independent of whether the surface is
    ''' hotter or colder than the ambient. 32.17404 is used as gravity in ft/s².
    ''' </summary>
    Private Function CalcGrashofNum_Amb(ByRef CharacteristicLength As Single, ByRef DynViscosity As Single, ByRef Density As Single,
                                ByRef Beta As Single, ByRef SurfaceTemp As Single, ByRef AmbientTemp As Single) As Single
        ' Natural convection dimensionless number
        ' Reference page 466, kreith and Black
        ' Mass effects, Buoyancy effects in numerator
        ' Viscosity in denominator
        Dim GrashofNum As Single

        ' L^3        = Density^2* G*Beta*delta Temp/Visc^2
        GrashofNum = (Density ^ 2) * 32.17404 * Beta * Abs(SurfaceTemp - AmbientTemp) * CharacteristicLength ^ 3 / DynViscosity ^ 2

        CalcGrashofNum_Amb = GrashofNum
    End Function

    ''' <summary>
    ''' The factor 3600 follows the same unit pairing as in Calc_PrandtlNumber_and_ThermalCond. Abs
    ''' keeps the result positive.
    ''' </summary>
    Private Function CalcPrandtlNum_Amb(ByRef DynViscosity As Single, ByRef SpecificHeat As Single, ByRef ThermalCond As Single) As Single
        'Prandtl number is a dimensionless number
        ' Significance -
        '   1) Govern relationship between Reynolds and Nusselt dimensionless heat transfers
        '   2) Relative effects of heat conduction vs mass
        ' Reference: http://www.efunda.com/formulae/fluids/calc_prandtl.cfm
        Dim LPr As Single
        ' Np=Cp*Visc/k
        LPr = Abs(DynViscosity * SpecificHeat / ThermalCond * 3600)
        CalcPrandtlNum_Amb = LPr
    End Function
    ''' <summary>
    ''' There is no Abs here, so a negative ambient velocity gives a negative Reynolds number.
    ''' </summary>
    Private Function CalcReynoldsNum_Amb(ByRef Density As Single, ByRef Velocity As Single, ByRef PipeOD As Single, ByRef DynViscosity As Single)
        Dim LRe As Single
        'Calculate Re

        LRe = Density * Velocity * PipeOD / DynViscosity
        CalcReynoldsNum_Amb = LRe
    End Function
    Private Function hc_correlation_DEAD(ByRef ReynoldsNumber As Single, ByRef Visc As Single, ByRef SpecHeat As Single,
                                         ByRef TCond As Single, ByRef diameter As Single, ByRef PrExponent As Single,
                                         ByRef ReExponent As Single, ByRef NuConstant As Single) As Single
    End Function

    Friend Function HToP(ByRef PipeIndex As Integer, GPipe As Single, Optional ByRef OKZero As Boolean = True, Optional ByRef UsePartialPipe As Boolean = False) As Single
        'Hydrostatic pressure from elevation (H) differences.
        ' It is used to compute the pressure, based on elevation.

        If GPipe = 0 And Not OKZero Then
            ' This fallback applies only when GPipe is 0 and OKZero is False. For rho = 62.4 it
            ' gives about 0.433, close to the regular branch with GPipe = 32.174 (62.4 * 32.174 *
            ' pCon ≈ 0.433).
            HToP = PipeObj(PipeIndex).rho * 0.0069444438888889
        Else
            HToP = PipeObj(PipeIndex).rho * GPipe * pCon
        End If

    End Function

End Module
