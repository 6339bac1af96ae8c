Option Strict On
Option Explicit On

''' <summary>
''' Unit factors of the solver and the pump model. Convert_From_X(Units) multiplies a value in
''' the solver unit X to give it in Units; Convert_To_X(Units) multiplies a value in Units to
''' give it in X. Empty or unknown units are the solver unit (factor 1).
''' </summary>
Partial Module SolveMod

    ' Value of one unit in the solver unit of its family.
    Private ReadOnly HeatRateUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"Btu/s", 1}, {"Btu/sec", 1}, {"Btu/min", 1 / 60.0}, {"Btu/hr", 1 / 3600.0}, {"MMBtu/hr", 1000000.0 / 3600.0},
        {"W", 0.000947817}, {"kW", 0.947817}, {"MW", 947.817}, {"kJ/s", 0.947817}, {"hp", 0.706787}, {"kcal/hr", 0.00110231}}
    Private ReadOnly HeatFluxUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"Btu/s-ft2", 1}, {"Btu/hr-ft2", 1 / 3600.0}, {"W/m2", 0.0000880551}, {"kW/m2", 0.0880551}}
    Private ReadOnly ConductivityUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"Btu/hr-ft-R", 1}, {"Btu/hr-ft-F", 1}, {"W/m-K", 0.577789}, {"kW/m-K", 577.789}, {"Btu-in/hr-ft2-R", 1 / 12.0}}
    Private ReadOnly FilmCoefficientUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"Btu/hr-ft2-R", 1}, {"Btu/hr-ft2-F", 1}, {"W/m2-K", 0.17611}, {"kW/m2-K", 176.11}}
    Private ReadOnly SpecificHeatUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"Btu/lbm-R", 1}, {"Btu/lbm-F", 1}, {"kJ/kg-K", 0.238846}, {"J/kg-K", 0.000238846}, {"kcal/kg-K", 1}}
    Private ReadOnly FractionUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"decimal", 1}, {"fraction", 1}, {"%", 0.01}, {"percent", 0.01}}
    Private ReadOnly FractionRateUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"decimal/sec", 1}, {"1/sec", 1}, {"%/sec", 0.01}, {"decimal/min", 1 / 60.0}, {"%/min", 0.01 / 60.0}}
    Private ReadOnly AngleUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"degrees", 1}, {"deg", 1}, {"radians", 180 / Math.PI}}
    Private ReadOnly DeltaTemperatureUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"deg. R", 1}, {"deg. F", 1}, {"K", 1.8}, {"deg. C", 1.8}}
    Private ReadOnly VolumeUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"ft3", 1}, {"feet3", 1}, {"in3", 1 / 1728.0}, {"m3", 35.3147}, {"liters", 0.0353147}, {"gal", 0.133681},
        {"gallons", 0.133681}, {"Imp. gal", 0.160544}, {"barrels", 5.61458}}
    Private ReadOnly AreaUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"ft2", 1}, {"feet2", 1}, {"in2", 1 / 144.0}, {"m2", 10.7639}, {"cm2", 0.00107639}, {"mm2", 0.0000107639}}
    Private ReadOnly SpecificVolumeUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"ft3/lbm", 1}, {"m3/kg", 16.0185}}
    Private ReadOnly LengthRatioUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"feet/feet", 1}, {"ft/ft", 1}, {"m/m", 1}, {"%", 0.01}, {"in/ft", 1 / 12.0}, {"m/km", 0.001}}
    Private ReadOnly EnergyUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"kW-hr", 1}, {"W-hr", 0.001}, {"MW-hr", 1000}, {"kJ", 1 / 3600.0}, {"MJ", 1 / 3.6}, {"Btu", 0.000293071}}
    Private ReadOnly MassUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"lbm", 1}, {"kg", 2.20462}, {"g", 0.00220462}, {"tonne", 2204.62}, {"ton", 2000}, {"slug", 32.174}}
    Private ReadOnly ViscosityUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"lbm/sec-ft", 1}, {"lbm/hr-ft", 1 / 3600.0}, {"centipoise", 0.000671969}, {"cP", 0.000671969},
        {"Poise", 0.0671969}, {"Pa-s", 0.671969}, {"kg/m-s", 0.671969}, {"lbf-s/ft2", 32.174}}
    Private ReadOnly PressureGradientUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"psi/ft", 1}, {"psia/ft", 1}, {"psid/ft", 1}, {"psi/100 ft", 0.01}, {"Pa/m", 0.0000441972},
        {"kPa/m", 0.0441972}, {"bar/m", 4.41972}}
    Private ReadOnly PressureDifferenceUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"psid", 1}, {"psi", 1}, {"psf", 1 / 144.0}, {"Pa", 0.000145038}, {"kPa", 0.145038}, {"MPa", 145.038},
        {"bar", 14.5038}, {"mbar", 0.0145038}, {"atm", 14.6959}, {"kg/cm2", 14.2233}, {"mm Hg", 0.0193368},
        {"in. Hg", 0.491154}, {"in. H2O", 0.0361273}}
    Private ReadOnly ResistanceUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"s2/ft5", 1}, {"s2/m5", 0.3048 ^ 5}}
    Private ReadOnly MoneyUnits As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase) From {
        {"$", 1}, {"USD", 1}, {"US Dollars", 1}}

    Private Function UnitValue(ByVal Table As Dictionary(Of String, Double), ByVal Units As String) As Double
        Dim v As Double
        If String.IsNullOrEmpty(Units) OrElse Not Table.TryGetValue(Units.Trim(), v) Then Return 1
        Return v
    End Function

    Friend Function Convert_From_Btu_p_s(ByVal Units As String) As Double
        Return 1 / UnitValue(HeatRateUnits, Units)
    End Function
    Friend Function Convert_From_Btu_p_s_ft2(ByVal Units As String) As Double
        Return 1 / UnitValue(HeatFluxUnits, Units)
    End Function
    Friend Function Convert_From_Btu_p_hr_ft_R(ByVal Units As String) As Double
        Return 1 / UnitValue(ConductivityUnits, Units)
    End Function
    Friend Function Convert_To_Btu_p_hr_ft_R(ByVal Units As String) As Double
        Return UnitValue(ConductivityUnits, Units)
    End Function
    Friend Function Convert_From_Btu_p_hr_ft2_R(ByVal Units As String) As Double
        Return 1 / UnitValue(FilmCoefficientUnits, Units)
    End Function
    Friend Function Convert_From_Btu_p_lbm_R(ByVal Units As String) As Double
        Return 1 / UnitValue(SpecificHeatUnits, Units)
    End Function
    Friend Function Convert_To_Btu_p_lbm_R(ByVal Units As String) As Double
        Return UnitValue(SpecificHeatUnits, Units)
    End Function
    Friend Function Convert_From_decimal(ByVal Units As String) As Double
        Return 1 / UnitValue(FractionUnits, Units)
    End Function
    Friend Function Convert_To_Decimal(ByVal Units As String) As Double
        Return UnitValue(FractionUnits, Units)
    End Function
    Friend Function Convert_From_DecimalSEC(ByVal Units As String) As Double
        Return 1 / UnitValue(FractionRateUnits, Units)
    End Function
    Friend Function Convert_From_DegreesAngle(ByVal Units As String) As Double
        Return 1 / UnitValue(AngleUnits, Units)
    End Function
    Friend Function Convert_From_DeltaRankine(ByVal Units As String) As Double
        Return 1 / UnitValue(DeltaTemperatureUnits, Units)
    End Function
    Friend Function Convert_From_Feet_Cubed(ByVal Units As String) As Double
        Return 1 / UnitValue(VolumeUnits, Units)
    End Function
    Friend Function Convert_From_Feet_Squared(ByVal Units As String) As Double
        Return 1 / UnitValue(AreaUnits, Units)
    End Function
    Friend Function Convert_To_Feet_Squared(ByVal Units As String) As Double
        Return UnitValue(AreaUnits, Units)
    End Function
    Friend Function Convert_From_ft3_lbm(ByVal Units As String) As Double
        Return 1 / UnitValue(SpecificVolumeUnits, Units)
    End Function
    Friend Function Convert_From_FtPerFt(ByVal Units As String) As Double
        Return 1 / UnitValue(LengthRatioUnits, Units)
    End Function
    Friend Function Convert_From_kW_hr(ByVal Units As String) As Double
        Return 1 / UnitValue(EnergyUnits, Units)
    End Function
    Friend Function Convert_To_kW_hr(ByVal Units As String) As Double
        Return UnitValue(EnergyUnits, Units)
    End Function
    Friend Function Convert_From_lbm(ByVal Units As String) As Double
        Return 1 / UnitValue(MassUnits, Units)
    End Function
    Friend Function Convert_From_lbm_p_sec_ft(ByVal Units As String) As Double
        Return 1 / UnitValue(ViscosityUnits, Units)
    End Function
    Friend Function Convert_To_lbm_p_sec_ft(ByVal Units As String) As Double
        Return UnitValue(ViscosityUnits, Units)
    End Function
    Friend Function Convert_From_psiaPerFt(ByVal Units As String) As Double
        Return 1 / UnitValue(PressureGradientUnits, Units)
    End Function
    Friend Function Convert_From_psid(ByVal Units As String) As Double
        Return 1 / UnitValue(PressureDifferenceUnits, Units)
    End Function
    Friend Function Convert_To_psid(ByVal Units As String) As Double
        Return UnitValue(PressureDifferenceUnits, Units)
    End Function
    Friend Function Convert_From_s2_ft5(ByVal Units As String) As Double
        Return 1 / UnitValue(ResistanceUnits, Units)
    End Function
    Friend Function Convert_From_USDollars(ByVal Units As String) As Double
        Return 1 / UnitValue(MoneyUnits, Units)
    End Function

End Module
