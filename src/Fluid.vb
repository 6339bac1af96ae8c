''' <summary>Kinds of project fluid that callers test for besides the database kinds (FluidDatabaseEnum); one the program does not have is negative.</summary>
Public Enum FluidTypes
    UserSpecified = 0
    PseudoComponentGas = -1
End Enum

''' <summary>
''' One project fluid (SystemData.ProjectFluid(i)). "ASME '97 Water" (FluidType StmH2O) takes its
''' properties from the IAPWS-IF97 industrial formulation (region 1 for the liquid, region 4
''' for the saturation pressure), IAPWS 2008 for viscosity and Ramires et al. (1995) for thermal
''' conductivity. A user-specified fluid gives each property as a polynomial in temperature
''' (one constant: a constant property). Get*Value take the temperature in the fluid's
''' TemperatureUnits and return the value in the property's units (DensityUnits ...).
''' </summary>
Friend Class Fluid

    Public Const ASMEWaterName As String = "ASME '97 Water"

    Public Enum conctypeEnum
        conctypeVolFraction = 0
        conctypeMassFraction = 1
        conctypeGramsPerLiter = 2
        conctypeSolidsRatio = 3
    End Enum

    ''' <summary>One component of a Chempak mixture.</summary>
    Public Class MixtureComponent
        Public Fluidname As String = ""
        Public FluidNameAlias As String = ""
        Public Fluid_IR As Integer
        Public MixtureFraction As Single
    End Class

#Region "Data"
    Public FluidName As String = ""
    Public FluidNameAlias As String = ""
    Public FluidType As Integer = FluidDatabaseEnum.Incompressible
    Public IndependentVariableType As Integer
    Public TemperatureUnits As String = "deg. C"
    Public DensityUnits As String = "kg/m3"
    Public ViscosityUnits As String = "Pa-sec"
    Public VaporPressureUnits As String = "kPa"
    Public SpecificHeatUnits As String = "kJ/kg-K"
    Public ThermalConductivityUnits As String = "W/m-K"
    Public MinTemp As Single = -99999
    Public MaxTemp As Single = 99999
    Public RefTemp As Single = -99999
    Public RefEnthalpy As Single
    Public RefEnthalpyUnits As String = "kJ/kg"
    Public RefPropComposition() As Double = {}
    Public CPFluid_IR As Integer
    Public CPNumFluidsInMixture As Integer
    Public CPMixture(0) As MixtureComponent
    Private mvarConst As New Dictionary(Of String, Double())
#End Region

#Region "Slurry and scaling data"
    Public FluidSolid As New Solid
    Public FluidSolidSource As Integer
    Public NumSolidsAdded As Integer
    Public SolidConcentration As Single
    Public SolidConcentrationType As Integer
    Public SolidConcentrationUnits As String = ""
    Public SolidMassFraction As Single
    Public SolidVolFraction As Single
    Public DensitySolids As Single
    Public Cd50 As Single
    Public Cd85 As Single
    Public Vt50 As Single
    Public Vt85 As Single
    Public w50 As Single
    Public w85 As Single
    Public Mu_s As Single
    Public BedCb As Single
    Public BedCbUnits As String = ""
    Public VsmValue As Single
    Public VsmUnits As String = ""
    Public OverrideD50 As Boolean
    Public OverrideD85 As Boolean
    Public OverrideSolidBulkModulus As Boolean
    Public OverrideSolidDensity As Boolean
    Public OverrideViscosity As Boolean
    Public NewD50Value As Single
    Public NewD50Units As String = ""
    Public NewD85Value As Single
    Public NewD85Units As String = ""
    Public NewSolidBulkModulusValue As Single
    Public NewSolidBulkModulusUnits As String = ""
    Public NewSolidDensityValue As Single
    Public NewSolidDensityUnits As String = ""
    Public NewViscosity As Single
    Public NewViscosityUnits As String = ""
    Public NSLScaleData As New RawDataSet
    Public NSLScaleIDFeet As Single
    Public NSLScaleIDUnits As String = ""
    Public NSLScaleMaterial As String = ""
    Public NSLScaleMaterialType As String = ""
    Public NSLScaleSize As String = ""
#End Region

    ''' <summary>Makes this fluid ASME '97 Water: IF97 properties, reported in SI units.</summary>
    Public Sub SetAsASMEWater()
        FluidName = ASMEWaterName : FluidNameAlias = ASMEWaterName
        FluidType = FluidDatabaseEnum.StmH2O
        TemperatureUnits = "deg. C" : DensityUnits = "kg/m3" : ViscosityUnits = "Pa-sec"
        VaporPressureUnits = "kPa" : SpecificHeatUnits = "kJ/kg-K" : ThermalConductivityUnits = "W/m-K"
        ' No limits yet: the fluid report works them out from the steam tables at the system pressure.
        MinTemp = 0 : MaxTemp = 0
    End Sub

    Public ReadOnly Property IsASMEWater As Boolean
        Get
            Return FluidType = FluidDatabaseEnum.StmH2O
        End Get
    End Property

    ''' <summary>
    ''' Sets a user fluid's property (Density, Viscosity, VaporPressure, SpecificHeat or
    ''' ThermalConductivity) as c0 + c1 T + c2 T^2 ..., T in TemperatureUnits.
    ''' </summary>
    Public Sub SetPropertyConstants(ByVal PropertyName As String, ByVal ParamArray Constants() As Double)
        mvarConst(PropertyName) = Constants
    End Sub

    Private Function Polynomial(ByVal PropertyName As String, ByVal Temperature As Double) As Double
        Dim C() As Double = Nothing
        If Not mvarConst.TryGetValue(PropertyName, C) OrElse C.Length = 0 Then Return 0
        Dim Value As Double = 0
        For i As Integer = C.Length - 1 To 0 Step -1
            Value = Value * Temperature + C(i)
        Next
        Return Value
    End Function

    ''' <summary>The temperature in kelvin of a temperature given in TemperatureUnits.</summary>
    Private Function Kelvin(ByVal Temperature As Double) As Double
        Return Units_Mod.ConvertTemperature(Temperature, TemperatureUnits, "deg. K")
    End Function

    ''' <summary>The pressure (MPa) water properties are taken at: the system pressure, at least the saturation pressure.</summary>
    Private Shared Function WaterPressureMPa(ByVal TK As Double) As Double
        Dim P As Double = 0.101325
        With ComponentData.SystemData
            If .Pressure > 0 AndAlso UnitsExist(.PressureUnits) Then P = Units_Mod.ConvertPressure(.Pressure, .PressureUnits, "MPa", -1)
        End With
        Return Math.Max(P, WaterSaturationPressureMPa(TK))
    End Function

#Region "Property values"
    Public Function GetDensityValue(ByVal Temperature As Double, Optional ByVal ConvertUnits As Boolean = True) As Double
        If IsASMEWater Then
            Dim TK As Double = Kelvin(Temperature)
            Return 1.0 / WaterSpecificVolume(TK, WaterPressureMPa(TK))
        End If
        Return Polynomial("Density", Temperature)
    End Function

    Public Function GetViscosityValue(ByVal Temperature As Double, Optional ByVal ConvertUnits As Boolean = True) As Double
        If IsASMEWater Then
            Dim TK As Double = Kelvin(Temperature)
            Return WaterViscosity(TK, 1.0 / WaterSpecificVolume(TK, WaterPressureMPa(TK)))
        End If
        Return Polynomial("Viscosity", Temperature)
    End Function

    Public Function GetVaporPressureValue(ByVal Temperature As Double, Optional ByVal ConvertUnits As Boolean = True) As Double
        If IsASMEWater Then Return WaterSaturationPressureMPa(Kelvin(Temperature)) * 1000.0
        Return Polynomial("VaporPressure", Temperature)
    End Function

    Public Function GetSpecificHeatValue(ByVal Temperature As Double, Optional ByVal ConvertUnits As Boolean = True) As Double
        If IsASMEWater Then
            Dim TK As Double = Kelvin(Temperature)
            Return WaterSpecificHeat(TK, WaterPressureMPa(TK))
        End If
        Return Polynomial("SpecificHeat", Temperature)
    End Function

    Public Function GetThermalConductivityValue(ByVal Temperature As Double, Optional ByVal ConvertUnits As Boolean = True) As Double
        If IsASMEWater Then Return WaterThermalConductivity(Kelvin(Temperature))
        Return Polynomial("ThermalConductivity", Temperature)
    End Function

    ''' <summary>Density (kg/m3) at the system temperature.</summary>
    Public ReadOnly Property DensityPureFluid As Double
        Get
            Return GetDensityValue(SystemTemperature, False) * Units_Mod.Convert_To_lbm_ft3(DensityUnits) / 0.06242796548856326
        End Get
    End Property
    ''' <summary>Viscosity (Pa-sec) at the system temperature.</summary>
    Public ReadOnly Property ViscosityPureFluid As Double
        Get
            Return GetViscosityValue(SystemTemperature, False) * Convert_To_lbm_p_sec_ft(ViscosityUnits) / 0.6719690688969898
        End Get
    End Property
    Friend ReadOnly Property SystemTemperature As Double
        Get
            With ComponentData.SystemData
                If UnitsExist(.TemperatureUnits) Then Return Units_Mod.ConvertTemperature(.Temperature, .TemperatureUnits, TemperatureUnits)
            End With
            Return Units_Mod.ConvertTemperature(20, "deg. C", TemperatureUnits)
        End Get
    End Property
#End Region

#Region "IAPWS-IF97 water"
    Private Shared ReadOnly R1_I() As Integer = {0, 0, 0, 0, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1, 2, 2, 2, 2, 2, 3, 3, 3, 4, 4, 4, 5, 8, 8, 21, 23, 29, 30, 31, 32}
    Private Shared ReadOnly R1_J() As Integer = {-2, -1, 0, 1, 2, 3, 4, 5, -9, -7, -1, 0, 1, 3, -3, 0, 1, 3, 17, -4, 0, 6, -5, -2, 10, -8, -11, -6, -29, -31, -38, -39, -40, -41}
    Private Shared ReadOnly R1_N() As Double = {0.14632971213167, -0.84548187169114, -3.756360367204, 3.3855169168385, -0.95791963387872, 0.15772038513228,
        -0.016616417199501, 0.00081214629983568, 0.00028319080123804, -0.00060706301565874, -0.018990068218419, -0.032529748770505, -0.021841717175414,
        -0.00005283835796993, -0.00047184321073267, -0.00030001780793026, 0.000047661393906987, -0.0000044141845330846, -7.2694996297594E-16,
        -0.000031679644845054, -0.0000028270797985312, -8.5205128120103E-10, -0.0000022425281908, -6.5171222895601E-07, -1.4341729937924E-13,
        -4.0516996860117E-07, -1.2734301741641E-09, -1.7424871230634E-10, -6.8762131295531E-19, 1.4478307828521E-20, 2.6335781662795E-23,
        -1.1947622640071E-23, 1.8228094581404E-24, -9.3537087292458E-26}
    Private Const R_Water As Double = 0.461526  ' kJ/kg-K

    ''' <summary>Gibbs free energy derivatives of IF97 region 1: dg/dpi, dg/dtau, d2g/dtau2.</summary>
    Private Shared Sub Region1(ByVal TK As Double, ByVal PMPa As Double, ByRef GPi As Double, ByRef GTau As Double, ByRef GTauTau As Double)
        Dim Pi As Double = PMPa / 16.53, Tau As Double = 1386.0 / TK
        GPi = 0 : GTau = 0 : GTauTau = 0
        For i As Integer = 0 To 33
            Dim A As Double = 7.1 - Pi, B As Double = Tau - 1.222
            GPi += -R1_N(i) * R1_I(i) * A ^ (R1_I(i) - 1) * B ^ R1_J(i)
            GTau += R1_N(i) * A ^ R1_I(i) * R1_J(i) * B ^ (R1_J(i) - 1)
            GTauTau += R1_N(i) * A ^ R1_I(i) * R1_J(i) * (R1_J(i) - 1) * B ^ (R1_J(i) - 2)
        Next
    End Sub

    ''' <summary>Specific volume (m3/kg) of liquid water, IF97 region 1 (273.15 K to 623.15 K).</summary>
    Public Shared Function WaterSpecificVolume(ByVal TK As Double, ByVal PMPa As Double) As Double
        Dim GPi As Double, GTau As Double, GTT As Double
        Region1(TK, PMPa, GPi, GTau, GTT)
        Return R_Water * TK / PMPa * (PMPa / 16.53) * GPi / 1000.0
    End Function

    ''' <summary>Specific enthalpy (kJ/kg) of liquid water, IF97 region 1.</summary>
    Public Shared Function WaterEnthalpy(ByVal TK As Double, ByVal PMPa As Double) As Double
        Dim GPi As Double, GTau As Double, GTT As Double
        Region1(TK, PMPa, GPi, GTau, GTT)
        Return R_Water * TK * (1386.0 / TK) * GTau
    End Function

    ''' <summary>Isobaric specific heat (kJ/kg-K) of liquid water, IF97 region 1.</summary>
    Public Shared Function WaterSpecificHeat(ByVal TK As Double, ByVal PMPa As Double) As Double
        Dim GPi As Double, GTau As Double, GTT As Double
        Region1(TK, PMPa, GPi, GTau, GTT)
        Return -R_Water * (1386.0 / TK) ^ 2 * GTT
    End Function

    ''' <summary>Saturation pressure (MPa) of water, IF97 region 4 (273.15 K to 647.096 K).</summary>
    Public Shared Function WaterSaturationPressureMPa(ByVal TK As Double) As Double
        Dim N() As Double = {1167.0521452767, -724213.16703206, -17.073846940092, 12020.82470247, -3232555.0322333,
            14.91510861353, -4823.2657361591, 405113.40542057, -0.23855557567849, 650.17534844798}
        TK = Math.Min(Math.Max(TK, 273.15), 647.096)
        Dim Th As Double = TK + N(8) / (TK - N(9))
        Dim A As Double = Th * Th + N(0) * Th + N(1)
        Dim B As Double = N(2) * Th * Th + N(3) * Th + N(4)
        Dim C As Double = N(5) * Th * Th + N(6) * Th + N(7)
        Return (2 * C / (-B + Math.Sqrt(B * B - 4 * A * C))) ^ 4
    End Function

    ''' <summary>Viscosity (Pa-sec) of water at TK and density Rho (kg/m3): IAPWS 2008 without the critical enhancement.</summary>
    Public Shared Function WaterViscosity(ByVal TK As Double, ByVal Rho As Double) As Double
        Dim Tb As Double = TK / 647.096, Rb As Double = Rho / 322.0
        Dim H0() As Double = {1.67752, 2.20462, 0.6366564, -0.241605}
        Dim H(,) As Double = {{0.520094, 0.222531, -0.281378, 0.161913, -0.0325372, 0, 0},
                              {0.0850895, 0.999115, -0.906851, 0.257399, 0, 0, 0},
                              {-1.08374, 1.88797, -0.772479, 0, 0, 0, 0},
                              {-0.289555, 1.26613, -0.489837, 0, 0.0698452, 0, -0.00435673},
                              {0, 0, -0.25704, 0, 0, 0.00872102, 0},
                              {0, 0.120573, 0, 0, 0, 0, -0.000593264}}
        Dim Sum0 As Double = 0
        For i As Integer = 0 To 3 : Sum0 += H0(i) / Tb ^ i : Next
        Dim Mu0 As Double = 100 * Math.Sqrt(Tb) / Sum0
        Dim Sum1 As Double = 0
        For i As Integer = 0 To 5
            For j As Integer = 0 To 6
                If H(i, j) <> 0 Then Sum1 += H(i, j) * (1 / Tb - 1) ^ i * (Rb - 1) ^ j
            Next
        Next
        Return Mu0 * Math.Exp(Rb * Sum1) * 0.000001
    End Function

    ''' <summary>Thermal conductivity (W/m-K) of liquid water near 0.1 MPa, Ramires et al. (1995), held at its 274 K to 370 K range ends.</summary>
    Public Shared Function WaterThermalConductivity(ByVal TK As Double) As Double
        Dim T As Double = Math.Min(Math.Max(TK, 274), 370) / 298.15
        Return 0.6065 * (-1.48445 + 4.12292 * T - 1.63866 * T * T)
    End Function
#End Region

    Public Sub CopyMeFrom(ByVal Source As Fluid)
        Dim Props = Me.GetType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        For Each F As Reflection.FieldInfo In Props
            F.SetValue(Me, F.GetValue(Source))
        Next
        NSLScaleData = New RawDataSet : NSLScaleData.CopyMeFrom(Source.NSLScaleData)
        FluidSolid = New Solid : FluidSolid.CopyMeFrom(Source.FluidSolid)
        mvarConst = New Dictionary(Of String, Double())(Source.mvarConst)
        CPMixture = CType(Source.CPMixture.Clone, MixtureComponent())
    End Sub

    ''' <summary>Adds the fluid's fields and property constants to the fields of a model-file line.</summary>
    Friend Sub AppendData(ByVal Parts As List(Of String))
        ComponentData.SystemProperties.AppendFields(Me, Parts)
        Parts.Add(mvarConst.Count.ToString)
        For Each Item As KeyValuePair(Of String, Double()) In mvarConst
            Parts.Add(Item.Key)
            Parts.Add(Item.Value.Length.ToString)
            Parts.AddRange(Item.Value.Select(Function(Value) CDecimalWrite(ToSTR(Value))))
        Next
    End Sub

    ''' <summary>Takes the fluid's fields and property constants from a model-file line, as AppendData wrote them.</summary>
    Friend Sub ReadData(ByVal Parts As Queue(Of String))
        ComponentData.SystemProperties.ReadFields(Me, Parts)
        mvarConst.Clear()
        For k As Integer = 1 To If(Parts.Count > 0, CInteger(Parts.Dequeue), 0)
            Dim PropertyName As String = Parts.Dequeue
            Dim Constants(CInteger(Parts.Dequeue) - 1) As Double
            For i As Integer = 0 To Constants.GetUpperBound(0)
                Constants(i) = CDouble(Parts.Dequeue, True)
            Next i
            mvarConst(PropertyName) = Constants
        Next k
    End Sub
End Class
