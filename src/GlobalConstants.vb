''' <summary>Codes that the files compare against by name.</summary>
Public Module GlobalConstants

    '//** SystemData.VariableProperties: 1 physical properties only; 3 the multifluid heat transfer
    '//** mode whose pipes take their fluids from fluid groups (SetupModelToRun, AssignMultiFluidIndices)
    Public Const CONSTANTCONDITION As Integer = 3
    Public Const PHYSICALPROPERTIESONLY As Integer = 1

    '//** ProjectFluid().FluidType: 0 constant properties, 4 water and steam
    Public Const CHEMPAKTYPE As Integer = 2
    Public Const FIXEDMIXTURE As Integer = 3

    '//** ViscosityData.wa: 0 Newtonian; 4 and 8 the two Hedstrom forms (SolveMod.PipeOutputVars); 5 settling slurry
    Public Const MIXTURE_VISCOSITY As Integer = 1
    Public Const BINGHAM_PLASTIC As Integer = 4
    Public Const HERSCHEL_BULKLEY As Integer = 8

    ''' <summary>The fluid index of a pipe or junction that has one fluid.</summary>
    Public Const SINGLEPHASEINDEX As Integer = 1

    ''' <summary>The junction type of a heat exchanger (also the component index of NumberOfComponentTypes).</summary>
    Public Const HEAT_EXCHANGER_TYPE As Integer = jcttypeEnum.HEATEXCHANGER

    ''' <summary>The folder kind of BuildFilePath for debug files: the program's folder.</summary>
    Public Const DEBUGDIRECTORY As Integer = 1

End Module
