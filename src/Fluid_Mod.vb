''' <summary>
''' Project fluids and the properties of water and steam. The saturation line is that of
''' IAPWS-IF97 (region 4). Liquid water below it: density, specific heat, viscosity and
''' conductivity as Fluid gives them for ASME '97 Water, enthalpy from a constant specific heat.
''' Steam above it: ideal gas with the specific heat polynomial of water vapour, enthalpy of
''' vaporisation by Watson's rule. Enthalpy is zero for liquid at the triple point. Units are the
''' solver's: psia, deg. R, lbm/ft3, lbm/ft-sec, Btu/lbm-R, Btu/hr-ft-R, Btu/lbm.
''' </summary>
Public Module Fluid_Mod

    Public Enum stmcalcPropEnum
        stmcalcPressure
        stmcalcTemperature
        stmcalcDensity
        stmcalcEnthalpy
        stmcalcViscosity
        stmcalcCp
        stmcalcThermalConductivity
        stmcalcSaturatedLiquid
    End Enum

    ''' <summary>The index of the project fluid with this name and type (0 when there is none).</summary>
    Public Function FindProjectFluidIndex(ByVal Data As Object, ByVal FluidName As String, ByVal FluidType As Integer, ByVal PipeIndex As Integer) As Integer
        For i As Integer = 1 To CInt(Data.NumberOfProjectFluids)
            With Data.ProjectFluid(i)
                If String.Equals(CStr(.FluidName), FluidName, StringComparison.OrdinalIgnoreCase) AndAlso CInt(.FluidType) = FluidType Then Return i
            End With
        Next i
        Return 0
    End Function

    '//** Water and steam in SI (MPa, K, kg/m3, Pa-s, kJ/kg-K, W/m-K, kJ/kg)

    Private ReadOnly N() As Double = {0, 1167.0521452767, -724213.16703206, -17.073846940092, 12020.82470247, -3232555.0322333,
                                      14.91510861353, -4823.2657361591, 405113.40542057, -0.23855557567849, 650.17534844798}
    Private Const CpLiquid As Double = 4.184
    Private Const TTriple As Double = 273.16
    Private Const TCritical As Double = 647.096

    Friend Function SaturationTemperature(ByVal P As Double) As Double
        Dim Bt As Double = P ^ 0.25
        Dim E As Double = Bt * Bt + N(3) * Bt + N(6)
        Dim F As Double = N(1) * Bt * Bt + N(4) * Bt + N(7)
        Dim G As Double = N(2) * Bt * Bt + N(5) * Bt + N(8)
        Dim D As Double = 2.0# * G / (-F - Math.Sqrt(F * F - 4.0# * E * G))
        Return Math.Min(TCritical, (N(10) + D - Math.Sqrt((N(10) + D) ^ 2 - 4.0# * (N(9) + N(10) * D))) / 2.0#)
    End Function

    Private Function CpVapour(ByVal T As Double) As Double
        Return 1.7897 + 0.00010675 * T + 0.0000005856 * T ^ 2 - 0.00000000019956 * T ^ 3
    End Function

    Private Function VapourEnthalpyRise(ByVal T1 As Double, ByVal T2 As Double) As Double
        Return 1.7897 * (T2 - T1) + 0.00010675 / 2 * (T2 ^ 2 - T1 ^ 2) + 0.0000005856 / 3 * (T2 ^ 3 - T1 ^ 3) - 0.00000000019956 / 4 * (T2 ^ 4 - T1 ^ 4)
    End Function

    Private Function HeatOfVaporisation(ByVal T As Double) As Double
        Return 2257.0# * (Math.Max(TCritical - T, 0.0#) / (TCritical - 373.15)) ^ 0.38
    End Function

    Private Function LiquidEnthalpy(ByVal T As Double) As Double
        Return CpLiquid * (T - TTriple)
    End Function

    Private Function SteamEnthalpy(ByVal P As Double, ByVal T As Double) As Double
        Dim Ts As Double = SaturationTemperature(P)
        If T < Ts Then Return LiquidEnthalpy(T)
        Return LiquidEnthalpy(Ts) + HeatOfVaporisation(Ts) + VapourEnthalpyRise(Ts, T)
    End Function

    Private Function SteamPropertySI(ByVal Prop As stmcalcPropEnum, ByVal P As Double, ByVal T As Double) As Double
        Dim Liquid As Boolean = T < SaturationTemperature(P)
        Select Case Prop
            Case stmcalcPropEnum.stmcalcDensity
                If Liquid Then Return 1.0# / Fluid.WaterSpecificVolume(T, P)
                Return P * 1000000.0# / (461.526 * T)
            Case stmcalcPropEnum.stmcalcViscosity
                If Liquid Then Return Fluid.WaterViscosity(T, 1.0# / Fluid.WaterSpecificVolume(T, P))
                Return 0.000012 * (T / 373.15) ^ 1.1
            Case stmcalcPropEnum.stmcalcCp
                Return If(Liquid, Fluid.WaterSpecificHeat(T, P), CpVapour(T))
            Case stmcalcPropEnum.stmcalcThermalConductivity
                If Liquid Then Return Fluid.WaterThermalConductivity(T)
                Return 0.0248 * (T / 373.15) ^ 1.2
            Case stmcalcPropEnum.stmcalcEnthalpy
                Return SteamEnthalpy(P, T)
        End Select
        Return 0.0#
    End Function

    ''' <summary>The temperature of water or steam at pressure P and enthalpy H.</summary>
    Private Function TemperatureFromEnthalpy(ByVal P As Double, ByVal H As Double) As Double
        Dim Ts As Double = SaturationTemperature(P)
        Dim HLiquid As Double = LiquidEnthalpy(Ts)
        If H <= HLiquid Then Return TTriple + H / CpLiquid
        Dim HVapour As Double = HLiquid + HeatOfVaporisation(Ts)
        If H <= HVapour Then Return Ts
        Dim T As Double = Ts
        For i As Integer = 1 To 50
            Dim dT As Double = (H - SteamEnthalpy(P, T)) / CpVapour(T)
            T += dT
            If Math.Abs(dT) < 0.00001 Then Exit For
        Next i
        Return T
    End Function

    ''' <summary>
    ''' A property of water or steam (OutProp) from two known ones: pressure and temperature,
    ''' pressure and enthalpy (gives the temperature), or temperature on the saturated liquid line
    ''' (gives the vapour pressure). Solver units (see the module).
    ''' </summary>
    Public Function SteamCalcProp(ByVal InProp1 As stmcalcPropEnum, ByVal InProp2 As stmcalcPropEnum, ByVal OutProp As stmcalcPropEnum,
                                  ByVal Value1 As Double, ByVal Value2 As Double, ByVal Quality As Double, ByVal EnglishUnits As Boolean,
                                  ByVal FluidIndex As Integer) As Double
        Const PsiaPerMPa As Double = 145.037737730209
        If InProp1 = stmcalcPropEnum.stmcalcTemperature And InProp2 = stmcalcPropEnum.stmcalcSaturatedLiquid Then
            Return Fluid.WaterSaturationPressureMPa(Value1 * 5.0# / 9.0#) * PsiaPerMPa
        End If
        Dim P As Double = Value1 / PsiaPerMPa
        If InProp2 = stmcalcPropEnum.stmcalcEnthalpy Then
            Return TemperatureFromEnthalpy(P, Value2 / 0.429922613938997) * 1.8
        End If
        Dim Result As Double = SteamPropertySI(OutProp, P, Value2 * 5.0# / 9.0#)
        Select Case OutProp
            Case stmcalcPropEnum.stmcalcDensity : Return Result * 0.0624279605761446
            Case stmcalcPropEnum.stmcalcViscosity : Return Result * 0.671968975139
            Case stmcalcPropEnum.stmcalcCp : Return Result * 0.238845896627496
            Case stmcalcPropEnum.stmcalcThermalConductivity : Return Result * 0.577789316541151
            Case stmcalcPropEnum.stmcalcEnthalpy : Return Result * 0.429922613938997
        End Select
        Return Result
    End Function

End Module
