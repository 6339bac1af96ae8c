Namespace AnalysisSetup
''' <summary>
''' The codes of the fluid setup as SystemData keeps them: the property library (DatabaseSource,
''' ASME water as the start-up window sets it), the heat transfer model (VariableProperties), the
''' viscosity model (ViscosityData.wa, paper stock as the solver reads it, Bingham and
''' Herschel-Bulkley as GlobalConstants), the source of the specific heat ratio and the accuracy
''' of the Chempak tables.
''' </summary>
Partial Friend Class FluidPropertiesData
    Friend Const TelneZa_Database As Integer = 0
    Friend Const ChemPak_Unit As Integer = 1
    Friend Const ChemPak_SI As Integer = 2
    Friend Const ASME_Database As Integer = 4
    Friend Const REFPROP_Unit As Integer = 5
    Friend Const REFPROP_SI As Integer = 6

    Friend Const constantProps As Integer = GlobalConstants.CONSTANTCONDITION
    Friend Const constantDensityOnly As Integer = GlobalConstants.PHYSICALPROPERTIESONLY
    Friend Const varWithEnergyBalance As Integer = 2
    Friend Const varWithEnergyBalanceFluidMix As Integer = 3

    Friend Const NEWTONIAN As Integer = 0
    Friend Const PAPER_STOCK_DUFFY As Integer = 1
    Friend Const PAPER_STOCK_HELLER As Integer = 2
    Friend Const POWER_LAW As Integer = 3
    Friend Const USER_VISCOSITY As Integer = 5
    Friend Const SCALE_UP As Integer = 6
    Friend Const BLACK_OIL As Integer = 7

    Friend Const Gamma_User As Integer = 1
    Friend Const StandardAcc As Integer = 0
End Class
End Namespace
