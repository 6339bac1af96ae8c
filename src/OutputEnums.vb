''' <summary>
''' Output codes the solver, the output window, the visual report and the graphs pass around.
''' Parameter codes are output parameter IDs (PipeOutputParameters, JctOutputParameters, the
''' heat exchanger summary indexes of Output_Mod); special output codes are the indexes of
''' GetSpecialOutputFlags.
''' </summary>
Public Enum OutputItemsEnum As Integer
    optLength = PipeOutputParameters.OUT_PIPE_L
    optID = PipeOutputParameters.OUT_PIPE_D
    optElevation = PipeOutputParameters.OUT_PIPE_ELEV_IN
    optAmbTemp = PipeOutputParameters.OUT_PIPE_TAMB
    ''' <summary>No pipe result is a heat transfer coefficient: these never match a parameter ID.</summary>
    optHTCoeff = -2
    optHTCoeffImp = -3
    optElevationTank = JctOutputParameters.OUT_JCT_ELEV_IN
    optElevationTankJ = JctOutputParameters.OUT_JCT_ELEV_OUT
End Enum

''' <summary>The input column GetPipeOptInputVars shows (its InputType).</summary>
Public Enum OutputValueEnum As Integer
    optMaterial = 1
    optRawValues = 2
    optCoating = 3
    optDiameter = 14
End Enum

''' <summary>Parameters whose results mean little with variable density.</summary>
Public Enum OutputVariablesEnum As Integer
    PIPE_VOLUMEFLOWRATE = PipeOutputParameters.OUT_PIPE_Q_AVG
    PIPE_MASSFLOWRATE = PipeOutputParameters.OUT_PIPE_MDOT
    PIPE_TRANSIENTVELOCITY = PipeOutputParameters.OUT_PIPE_V_AVG
    PIPE_STATICTRANSDENSITY = PipeOutputParameters.OUT_PIPE_RHO_AVG
    ''' <summary>No pipe result of this program; matches no parameter.</summary>
    PIPE_TRANSIENTFROUDENUMBER = 0
    JUNC_PRESSURE = JctOutputParameters.OUT_JCT_P_IN
    ''' <summary>The General output's static temperature lines take it as their unit slot (ParameterData.PreferredUnits).</summary>
    JUNC_STATICTEMPERATURE = UnitTypeEnum.utTemperature
    JUNC_DENSITY = JctOutputParameters.OUT_JCT_RHO_REST
    JUNC_VELOCITY = JctOutputParameters.OUT_JCT_V_REST
    JUNC_SOUNDSPEED = JctOutputParameters.OUT_JCT_SONIC
    ''' <summary>No junction result of this program; matches no parameter.</summary>
    JUNC_BULKMODULUS = 0
End Enum

''' <summary>Text-only heat exchanger summary columns.</summary>
Public Enum HexSumOutputEnum As Integer
    HexSumName = 9
    HexSumThermalLink = 15
    HexSumHexType = 17
End Enum

''' <summary>Heat exchanger summary values.</summary>
Public Enum HeatExchSumDataOutputEnum As Integer
    HexVolumeflowOverall = 1
    HexMassflowOverall = 2
    HexHeatTransfer = 8
End Enum

Public Enum JctOutputFieldsListEnum As Integer
    JctMassFlowOut = JctOutputParameters.OUT_JCT_M_THRU
    JctFlowOut = JctOutputParameters.OUT_JCT_Q_THRU
End Enum

''' <summary>The special condition and status result of a junction (GetSpecCondAndStatus).</summary>
Public Enum JctOutputTypeEnum As Integer
    jtypeJSpecCondStatus = JctOutputParameters.OUT_JCT_SPECIAL_COND
End Enum

''' <summary>The special condition and status result of a pipe (GetSpecCondAndStatus).</summary>
Public Enum PipeOutputTypeEnum As Integer
    ptypePSpecCondStatus = PipeOutputParameters.OUT_PIPE_SPECIAL_COND
End Enum

''' <summary>The special output values (GetSpecialOutputFlags indexes) that stand for a state.</summary>
Public Enum SpecialOutputTypesEnum As Integer
    OutputTypeClosed = 5
    OutputTypeClosedOrOpen = 6
    OutputTypeMerge = 7
    OutputTypeSpecificFailed = 8
End Enum

Public Enum GetSpecialOutputFlagsEnum As Integer
    NaO_WPNotDefined = 9
End Enum

''' <summary>The window whose time step GetPipeOutputVars reads (its PrimaryWindow): the visual report's.</summary>
Public Enum SpecialOutputFlagsEnum As Integer
    ReportValue = 5
End Enum

''' <summary>What a junction type list is filled for: a graph or the model file.</summary>
Public Enum GraphTypeEnum As Integer
    GraphType = 1
    FileType = 2
End Enum

''' <summary>
''' OutputData.MultiScenDisplay: 0 shows the current scenario only, 1 the selected scenarios
''' together. The solver reads it under each of these names.
''' </summary>
Public Enum MultiScenarioDisplayEnum As Integer
    AllScenarios = 1
End Enum

Public Enum MultiScenarioDisplayTypeEnum As Integer
    MultiScenDisplayNone = 0
End Enum

Public Enum MultiScenDisplayTypeEnum As Integer
    AllScenarios = 1
End Enum

Public Enum MultiScenDisplayEnum As Integer
    ''' <summary>The current scenario's rows alone, without scenario groups or colours.</summary>
    MSDisplayRowGrouped = 0
End Enum
