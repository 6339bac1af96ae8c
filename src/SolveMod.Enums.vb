''' <summary>
''' The enums that the solver's files name without qualifier. Where the code compares a member
''' with a number or uses it as an index, the member has that value; the others count from 0.
''' </summary>
Partial Module SolveMod
    ''' <summary>
    ''' With only a nonzero member, a variable of this type that was never set holds 0, which
    ''' matches no member. The same holds for BaseAreaTypeEnum, CalculationTypeEnum, EndPointEnum,
    ''' KnownParametersEnum, PipeSpecCondEnum, TimeFormatEnum and the other enums below whose lowest
    ''' member is above 0.
    ''' </summary>
    Public Enum AirCorrectionEnum
        InputValues = 1
    End Enum
    Public Enum BaseAreaTypeEnum
        baseareaDownstream = 1
    End Enum
    Public Enum BatchRunTypeEnum
        AutomaticVariation = 0
        ProjectFileList = 1
        SelectedScenarios = 2
    End Enum
    ''' <summary>
    ''' Converting a Visual Basic True to Integer gives -1, so a stored Boolean compares equal to
    ''' isTrue but not to eTrue. Both values are nonzero, so CBool turns either back into True.
    ''' </summary>
    Public Enum BooleanEnum
        eTrue = 1
        isTrue = -1
    End Enum
    Public Enum CalculationTypeEnum
        RELATIVEVALUE = 1
    End Enum
    ''' <summary>
    ''' Its -1 is the same number that DispGeneralData tests UseStaticPressureAtDeadTee against, and
    ''' the same number as BooleanEnum.isTrue and TConstantDensity.cConstant.
    ''' </summary>
    Public Enum CBoolEnum
        cTrue = -1
    End Enum
    Public Enum CheckValveStateEnum
        Normal = 0
    End Enum
    ''' <summary>
    ''' The codes run from 0 to 6 with no gaps, so a value above 6 or below 0 matches no member.
    ''' </summary>
    Public Enum ClosStatEnum
        CLOSCODE_NONE = 0
        CLOSCODE_USER = 1
        CLOSCODE_JUNC = 2
        CLOSCODE_PUMP = 3
        CLOSCODE_FAILED = 4
        CLOSCODE_FAILED_OPEN = 5
        CLOSCODE_INDETERMINENT = 6
    End Enum
    Public Enum ComboPosEnum
        ComboOnStart = 0
    End Enum
    ''' <summary>
    ''' Each member has the same number as a TJunctionType member except CheckValveType: 8 valve, 9
    ''' control valve, 15 heat exchanger, 17 pump, 21 relief valve, 27 three-way. DispGeneralData
    ''' counts components by these numbers, so NumberOfComponentTypes(9) and (10) check control and
    ''' check valves and (17) checks pumps.
    ''' </summary>
    Public Enum ComponentDefinitionTypeEnum
        ValveType = 8
        ControlValveType = 9
        CheckValveType = 10
        HeatExchType = 15
        PumpType = 17
        ReliefValveType = 21
        ThreeWayValveType = 27
    End Enum
    ''' <summary>JctType as the fluid source set-up names it: the program's junction type numbers (the meter is the assigned flow, 3); kinds the program does not have are negative.</summary>
    Public Enum ComponentTypeEnum
        Branch = 1
        CheckValve = 10
        CompTypeJunctionPump = 17
        Manifold = -1
        Meter = 3
        PhantomJct = -2
        PressJct = 4
        Pump = 17
        ReliefValveJct = 21
        Tank = 2
    End Enum
    ''' <summary>
    ''' PlantComponentTank is 2, the same number as ComponentTypeEnum.Tank and TJunctionType.cTank.
    ''' </summary>
    Public Enum ComponentTypesEnum
        PlantComponentTank = 2
    End Enum
    Public Enum CompPropNumEnum
        AreaSqFt = 0
        MoneySingle = 1
    End Enum
    Public Enum ConditionSolverEnum
        NA = 0
        StartSolveClosed = 1
        JctOpen = 2
        PipeOpen = 3
        ClosedDownStream = 4
        CloseCommonPipe = 5
        CloseToFixedSysCurve = 6
        NormalCutOff = 7
    End Enum
    Public Enum ConstantPropEnum
        VariableProp = 0
    End Enum
    Public Enum ControlValveTypeEnum
        CV_PRV = 0
        RuptureDisk = 1
        Sharp_edged_orifice = 2
        Standard = 3
    End Enum
    Public Enum CorrelationEnum
        Churchil_and_Berstein = 0
        ChurchillChu_horizontal = 1
        ChurchillChu_Vertical = 2
        Gnielski = 3
        Sieder_and_Tate = 4
    End Enum
    ''' <summary>
    ''' The members are numbered 0 to 4 in the order listed, so a value converted from an Integer
    ''' maps to the same position.
    ''' </summary>
    Public Enum cvoverrideFunctionEnum
        cvoverrideFunctionHighFlow = 0
        cvoverrideFunctionHighOutletPressure = 1
        cvoverrideFunctionInletPressure = 2
        cvoverrideFunctionLowInletPressure = 3
        cvoverrideFunctionOutletPressure = 4
    End Enum
    Public Enum cvoverrideStateEnum
        cvoverrideStateNormal = 0
        cvoverrideStateOverrideActive = 1
    End Enum
    Public Enum DeviceOperateEnum
        DeviceOperateSpray = 1
    End Enum
    Public Enum DifferenceMethodEnum
        DifferenceMethodExplicit = 0
    End Enum
    Public Enum effectiveorfareaSourceEnum
        API526 = 0
    End Enum
    Public Enum EndPointEnum
        EndPointTwo = 2
    End Enum
    Public Enum EnergyRateFlowUnits_Enum
        cCFS = 0
        cLbm_s = 1
    End Enum
    Public Enum ExceedAtObjEnum
        ExceedAtObj_US = 0
        ExceedAtObj_DS = 1
    End Enum
    Public Enum FathomAppEnum
        App_FathomGWV1 = 0
        App_FathomV7 = 1
    End Enum
    Public Enum FlowDirOptEnum
        eFlowIn = 0
        eFlowOut = 1
    End Enum
    Public Enum gendebugEnum
        gendebugInterCancel = 0
        gendebugMatLib = 1
        gendebugModelRun = 2
        gendebugStatup = 3
    End Enum
    ''' <summary>LossType codes read in the valve summaries: Kv 7, a relief valve's Cv 0 and K 1 (LossTypeENUM).</summary>
    Public Enum gKTypeEnum
        gCVKv = 7
        gRelKCalc = 0
        gRelKMinor = 1
        gRelKv = 7
    End Enum
    Public Enum globalmultEnum
        globalmultPipeMaterial = 0
    End Enum
    ''' <summary>The valve summary parameters that GetValveSumOutputVars gives, by their IDs (Output_Mod.OpValveSum*).</summary>
    Public Enum gTagTypeEnum
        gJctAvalvArea_ft2 = 10
        gJctDeltaH_ft = 5
        gJctDeltaP_psia = 4
        gJctFlow_cfs = 2
        gJctFlow_lbs = 3
        gJctInPress_psi = 6
        gJctLossCoeff_Cv = 8
        gJctLossCoeff_Cv2 = 13
        gJctLossCoeff_K = 14
        gJctOutFlowAcc_cf = 17
        gJctOutFlowAcc_lb = 18
        gJctOutPress_psi = 7
        gJctPerValvOpen_pct = 9
        gOrificeArea_ft2 = 15
        gOrificeDiameter_ft = 16
    End Enum
    ''' <summary>The text-only pipe output parameters that GetPipeInputVars writes, by their pipe parameter IDs (Output_Mod.CompResultType).</summary>
    Public Enum InputVariablesEnum
        DiaOptIV = 169
        FlowPipeIV = 1
        FluidNameIV = 109
        HTModelIV = 108
        JunctionsIV = 110
        LabelIV = 114
        MaterialIV = 111
        MaterialTypeIV = 113
        RoughnessPipeIV = 105
        SizeIV = 112
        StatusIV = 115
        TypeOptIV = 170
    End Enum
    Public Enum JctModelStatusEnum
        FLOWPIPECLOSED = 0
        FULLYCLOSED = 1
        JMS_MODEL_COMPLETED = 2
        JMS_MODEL_CV_LESS_1 = 3
        MODEL = 4
        TANKCLOSED = 5
    End Enum
    Public Enum JctObjectTypeEnum
        JCTYPE_3WAY_VALVE = 0
        JCTYPE_CHECK_VALVE = 1
        JCTYPE_CONTROL_VALVE = 2
        JCTYPE_RELIEF_VALVE = 3
        JCTYPE_VALVE = 4
    End Enum
    Public Enum JctSpecCondEnum
        scjctClosed = 1
        scjctPrValveClosePos = 3
        scjctPrValveCloseNeg = 4
        jctCondCheckValveBack = 5
    End Enum
    Public Enum JctTeeWyeLossTypeEnum
        JctTeeWyeLossTypeLocal = 0
    End Enum
    Public Enum Jet_Pump_Enum
        cGaugePressure = 0
        cHead = 1
    End Enum
    Public Enum Jet_Pump_Flow_Enum
        Volume = 0
        Mass = 1
    End Enum
    Public Enum JTypeEnum
        JctTypeInternalBC = 0
        JctTypeJctEqn = 1
        JctTypePATB = 2
        JctTypeTauChoice = 3
        JctTypeTeeWye = 4
        JctTypeWye = 5
    End Enum
    Public Enum JunctionElement_JctTypeEnum
        ResAnalysis = 0
    End Enum
    Public Enum JunctionEnum
        TANK = 0
    End Enum
    Public Enum KnownParametersEnum
        Pressure = 1
    End Enum
    Public Enum MenuOptionsEnum
        MENUOPTION_VIEW = 0
        MENUOPTION_SIZING = 6
    End Enum
    Public Enum ModelStatusEnum
        ' 0 is normal operation (ClsJunction.ModelStatusNormalOperation), not a dead end.
        DeadEnd = 11
        DeadEndClosure = 1
        HeatTransferXTS = 2
        ModelClosed = 3
        ModelClosedXTS = 4
        ModelOpen = 5
        Other = 6
        PumpPumpInterupt = 7
        RestrictedUserAccessXTS = 8
        Stagnant = 9
        XTSAreBoundaryFlow = 10
    End Enum
    ''' <summary>
    ''' DispGeneralData and DispWarnings take the multi-scenario path only when MultiScenDisplay
    ''' equals 1. msNone (0) and every other value give the single-scenario display and leave
    ''' MultiScenarioOutputWarningExists False.
    ''' </summary>
    Public Enum MultiScenDisplayModes
        msNone = 0
    End Enum
    Public Enum NewtonianOrNonNewtonian
        Newtonian = 0
    End Enum
    Public Enum NotSavedTFEnum
        NoFalse = 0
    End Enum
    Public Enum OptimizationCostEnum
        optCostNone = 0
    End Enum
    ''' <summary>
    ''' DispGeneralData compares OptimizeLevel against these thresholds when automated sizing is
    ''' used. With level 2 (optStage2), only DispGenOptInfo can run. Levels 4 and 5 also pass the
    ''' &gt;= 4 test, so DispGenOptWarnings runs for both OPTIMIZE_DISCRETE_SIZING and
    ''' DYNAMIC_COST_REPORT.
    ''' </summary>
    Public Enum OptimizationLevelEnum
        optStage2 = 2
        OPTIMIZE_DISCRETE_SIZING = 4
        DYNAMIC_COST_REPORT = 5
    End Enum
    Public Enum OptimizationStatusEnum
        i0NotPerformed = 0
    End Enum
    Public Enum OutputGrid_SummaryGridList_Enum
        TankTrans = 0
    End Enum
    ''' <summary>The window a batch run saves its output report from: the output window, as SaveOutputFile numbers the primary windows.</summary>
    Public Enum OutputReportForm_TypeEnum
        Dlg = PrimaryWindowEnum.OUTPUT_WINDOW
    End Enum
    ''' <summary>
    ''' These IDs are a contiguous block from 1001 to 1006. A new member can take 1007 without
    ''' touching the others.
    ''' </summary>
    Public Enum PipeParamIndices
        PIPE_FIRST_ELEMENT_ID = 1001
        PIPE_LAST_ELEMENT_ID = 1002
        PIPE_CPI_TOTAL_RESUSPENDED_MASS = 1003
        PIPE_CPI_SLURRY_COMPOSITION = 1004
        PIPE_CPI_BUILDING = 1005
        PIPE_USER_BASE_POINT_ID = 1006
    End Enum
    Public Enum PipeRoughTypeEnum
        Absolute = 0
    End Enum
    Public Enum PipeSpecCondEnum
        scpipeClosed = 1
    End Enum
    Public Enum Position_Enum
        cEntering = 0
        cLeaving = 1
    End Enum
    ''' <summary>
    ''' Pressure is 0 here but 1 in KnownParametersEnum. The same goes for Absolute, Normal, None
    ''' and cConstant, which occur in two enums each, so each member name must stay qualified by its
    ''' own enum.
    ''' </summary>
    Public Enum PressureEqnTypeEnum
        Pressure = 0
        Head = 1
    End Enum
    Public Enum primaryCurveLinkEnum
        VFD = 0
    End Enum
    Public Enum PrimaryReportWindowEnum
        OutputReportRBPrint = 0
    End Enum
    Public Enum ProblemTypeFlowEnum
        psigpm = 0
    End Enum
    Public Enum PumpClsCategoryEnum
        pumpcategoryPumpAsTurbine = 4
    End Enum
    Public Enum PumpGroupEnum
        ParallelLoad = 0
    End Enum
    Public Enum PumpState
        normal = 0
    End Enum
    Public Enum PumpStatusEnum
        PUMP_CLOSED = 0
    End Enum
    Public Enum QLEnteredInTermsOfEnum
        pressureEntered = 0
    End Enum
    Public Enum ReferencePressureEnum
        GaugePressures = 0
    End Enum
    ''' <summary>The pipe end of a pipe's reference pressure: 1 its inlet, 2 its outlet (as FindPipeEndpoint).</summary>
    Public Enum RefPressureLocationEnum
        DownStream = 2
    End Enum
    Public Enum RelaxationTypeEnum
        AUTORELAX = 0
    End Enum
    Public Enum reliefvalvelosstypeofeqnEnum
        reliefvalvelosstypeofeqn_Istvan = 0
        reliefvalvelosstypeofeqn_Manufacturers_KV_FULL_OPEN = 1
    End Enum
    Public Enum reliefValveSetpointEnum
        reliefValveSetpointHead = 0
        reliefValveSetpointPressure = 1
    End Enum
    Public Enum ReliefValveStateEnum
        ReliefValveLeaving = 0
        open = 1
    End Enum
    Public Enum ReliefValveTypeEnum
        nearZeroCv = 0
        ReliefValveType_On_Flowing_Leg = 1
        ReliefValveType_On_Nonexistent_Leg = 2
        ReliefValveType_On_NonFlowing_Leg = 3
        reliefValveTypeAgainstFlow = 4
        reliefValveTypeBackAgainstFlow = 5
        reliefValveTypeReverseEffective = 6
        valveCheck = 7
        valveNormal = 8
    End Enum
    Public Enum rootEnum
        rootNone = 0
    End Enum
    Public Enum roughnessEnum
        roughnessChen = 0
        roughnessCommercialSteelTurbulentOnly = 1
    End Enum
    Public Enum scaletableEnum
        scaletableCv = 0
        scaletablePower = 1
    End Enum
    ''' <summary>
    ''' ShowMultiScenarioData has the value 1, the same number that DispGeneralData and DispWarnings
    ''' compare MultiScenDisplay against.
    ''' </summary>
    Public Enum ScenarioIndexEnum
        ShowMultiScenarioData = 1
    End Enum
    Public Enum ScreenLossCalcTypeEnum
        BlockedFraction = 0
    End Enum
    Public Enum SelObjEnum
        SelObjBoth = 0
        SelObjPipe = 1
        SelObjJct = 2
    End Enum
    ''' <summary>
    ''' These run from 0 to 3 in alphabetical order, so a comparison such as "greater than" follows
    ''' the names alphabetically, not any strength of sensitivity.
    ''' </summary>
    Public Enum SensitivityLevelEnum
        COSTONLY_SENSITIVITY = 0
        DISCRETE_SENSITIVITY = 1
        NO_SENSITIVITY = 2
        STEP_SENSITIVITY = 3
    End Enum
    Public Enum SlurryDerateEnum
        None = 0
        FixedUserDefined = 3
    End Enum
    Public Enum SlurryPumpDeRatingOptionEnum
        cUserSelectedHeadFlowEfficiency_ConstantFSU = 3
    End Enum
    ''' <summary>
    ''' The stages are numbered 0, 1, 2 in the order listed, so an ordering comparison between
    ''' stages follows that order.
    ''' </summary>
    Public Enum SolutionStageEnum
        SolverInitialized = 0
        SolverRunning = 1
        SolutionComplete = 2
    End Enum
    Public Enum SolutionStatusEnum
        ' 0 is solved, and the leg walk marks junctions up to 10 (SolveMod.LegPressures); a failure lies above.
        JctSolutionFailure = 11
        JctSolved = 1
        JctSolvedNothingSet = 2
        JctSolvedT1_PipeIsolatedSolvedAllOtherCases = 3
        JctSolvedT2_PipeIsolatedSolvedAllOtherCases = 4
        PipeIsolatedRunHasStagnantRef = 5
        PipeSolved = 6
    End Enum
    Public Enum SolveOKEnum
        SolOK = 0
    End Enum
    ''' <summary>A pipe's SolutionStatus with part of its solution missing: all of it, the inlet end or the outlet end (SolveMod.PipeHTOutput, .PipeOutputVars).</summary>
    Public Enum SolverStatusEnum
        statusAbort3 = 8
        statusCutSegment = 10
        statusReductionExpansion = 9
    End Enum
    Public Enum SpecialCondEnum
        JctNormalCutOff = 0
    End Enum
    Public Enum SpecialConditionsEnum
        specialconditionNONE = 0
        specialconditionCLOSED = 1
        specialconditionOPEN = 2
    End Enum
    Public Enum SpecialJctsEnum
        SPEC_NO_DATA = 0
    End Enum
    Public Enum systemdataModelTypeEnum
        systemdataModelTypeSteadyGlobalProps = 0
        systemdataModelTypeSteadyVariableProps = 1
        systemdataModelTypeTransient = 2
    End Enum
    Public Enum TankPressureParamInitiallyEnum
        KNOWN_LIQ_ELEV = 0
        KNOWN_PRESSURE = 1
    End Enum
    Public Enum TankTransientModelEnum
        tanktransientCalculateLevel = 0
        tanktransientSpecifiedGasPressure = 1
        tanktransientSpecifiedLevel = 2
        tanktransientSpecifiedMaxGasPressure = 3
    End Enum
    ''' <summary>
    ''' cConstant is -1, the Integer value of a Visual Basic True, while
    ''' TIndependantVariableType.cConstant is 0. The two members with the same name are never equal
    ''' in value.
    ''' </summary>
    Public Enum TConstantDensity
        cConstant = -1
    End Enum
    Public Enum TControlValveControlType
        cPressureSet = 3
    End Enum
    Public Enum TControlValveType
        cControlValve = 0
        cPressureRegulating = 1
        cInverseControlValve = 2
        cCheckValve = 3
    End Enum
    Public Enum TCVState
        cNormallyClosed = 2
    End Enum
    Public Enum TemperatureEnthalpyOptionEnum
        Absolute = 0
    End Enum
    ''' <summary>
    ''' TemperatureUnitEnum and TemperatureUnitsEnum give the same number to each position: 0
    ''' Fahrenheit, 1 Celsius, 2 Rankine, 3 Kelvin. Converting between them through Integer keeps
    ''' the unit.
    ''' </summary>
    Public Enum TemperatureUnitEnum
        Fahrenheit = 0
        Celsius = 1
        Rankine = 2
        Kelvin = 3
    End Enum
    Public Enum TemperatureUnitsEnum
        DegF = 0
        DegC = 1
        DegR = 2
        DegK = 3
    End Enum
    Public Enum ThermalEffTypeEnum
        Air = 0
        ConstantHeatSupplied = 1
        ConstantPercentMechanicalEnergyDeliveredToWater = 2
        SeaWater = 3
        User = 4
    End Enum
    Public Enum THEXCurveFitOption
        cEquation = 0
        cTable = 1
    End Enum
    ''' <summary>
    ''' cInputPrimaryTwo_old (8) comes after the others and does not take cInputPrimaryTwo's number
    ''' (2). Both values stay distinct, and either can be matched on its own.
    ''' </summary>
    Public Enum THexType
        cInputHeatRate = 0
        cCalc_Flow = 1
        cInputPrimaryTwo = 2
        cInputTubeTwo = 3
        cInputTubeTwoNG = 4
        cCurveFitHeat = 5
        cInputZetaCalcArea = 6
        cInputZetaEnterArea = 7
        cInputPrimaryTwo_old = 8
    End Enum
    Public Enum TimeFormatEnum
        tfHHMM = 1
        tfHHMMNumDays = 2
        tfNumDays = 3
    End Enum
    Public Enum TIndependantVariableType
        cConstant = 0
    End Enum
    ''' <summary>
    ''' The statuses start at 5. A value from 0 to 4, including the default 0, matches no member, so
    ''' a Select Case over this type falls to Case Else for it.
    ''' </summary>
    Public Enum TJunctionModelStatus
        cInActive = 5
        cCheckIfActive = 6
        cCheckAndActivate = 7
    End Enum
    ''' <summary>
    ''' The junction type numbers have gaps (5 to 7, 10, 13, 14, 19, 20, 22 to 25, 29). The language
    ''' still allows such a number to be stored in a TJunctionType variable, but it matches no
    ''' member. NumberOfComponentTypes(18) in DispGeneralData refers to cJetPump.
    ''' </summary>
    Public Enum TJunctionType
        cBranch = 1
        cTank = 2
        cFlowKnown = 3
        cPressureKnown = 4
        cValve = 8
        cControlValve = 9
        cDeadEndJct = 11
        cOrifice = 12
        cHeatExchanger = 15
        cSprayHeader = 16
        cPump = 17
        cJetPump = 18
        cReliefValve = 21
        cPressureRegulator = 26
        cJunction3Way = 27
        cWeir = 28
        cChokedFlow = 30
        cFlowAndPressureKnown = 31
        cSteamLeak = 32
        cSpecialCondition = 33
        cHalonTank = 34
        cFloodLevel = 35
        cNullJct = 36
        cAirOrVapor = 37
        cAndValve = 38
        cJT_Junction = 39
        cSelfControllingValve = 40
        cButterflyValve = 41
    End Enum
    Public Enum TPumpCategory
        cSubmergedPump = 8
    End Enum
    Public Enum TPumpExceededAction
        cShutDownPump = 3
    End Enum
    Public Enum TPumpMaxEfficiencyOption
        cNoMaxEfficiencyFlow = 0
    End Enum
    ''' <summary>
    ''' The pump types run from 0 to 4 with no gaps, so the default 0 is cVariableFlowHead.
    ''' </summary>
    Public Enum TPumpType
        cVariableFlowHead = 0
        cVariableFlowStaticHead = 1
        cHeadInFeet = 2
        cHeadInPSID = 3
        cHeadInFeetLbftPerLbm = 4
    End Enum
    Public Enum TraceTypeEnum
        Flux = 0
    End Enum
    Public Enum TransferHeat_Enum
        cFixedTemp = 0
        cTransferHeat = 1
    End Enum
    Public Enum TReliefValveCrackPressureType
        cGage = 0
        cAbs = 1
    End Enum
    Public Enum TReliefValveState
        cInactive = 0
    End Enum
    Public Enum TReliefValveType
        cVacuumBreaker = 2
    End Enum
    Public Enum TSpecialJctCondition
        cOneWay = 5
    End Enum
    Public Enum TVariableProperties
        cNone = 0
    End Enum
    ''' <summary>
    ''' None is 0, so a variable of this type that was never set holds None. The four fast or Newton
    ''' variants take 1 to 4.
    ''' </summary>
    Public Enum TVSimpleTypeEnum
        None = 0
        Haaland_Newton = 1
        Haaland_Fast_Method = 2
        Swamee_Fast_Method = 3
        ModifiedSwamee_Fast_Method = 4
    End Enum
    Public Enum UseTankVolumeDataEnum
        DontUseTVTable = 0
    End Enum
    Public Enum ValveConditionEnum
        NormalCondition = 0
        ClosedCondition = 1
        PowerFailureCondition = 2
    End Enum
    Public Enum ValveControlTypeEnum
        piezometric = 0
    End Enum
    Public Enum ValveLossTypeEnum
        LossCurve = 0
        LossLooking = 1
        ValveLossCvValve = 2
        ValveLossLinear = 3
    End Enum
    Public Enum ValveStateEnum
        Normal = 0
    End Enum
    ''' <summary>
    ''' The valve types are numbered 0 to 5 in the order listed, so the default value 0 is
    ''' BoundarPressureMimicking, not ValveInLine.
    ''' </summary>
    Public Enum ValveTypeEnum
        BoundarPressureMimicking = 0
        CONTROL_INLINE_MANUAL = 1
        PipeMimicking = 2
        SPRAY = 3
        TwoWayMimicking = 4
        ValveInLine = 5
    End Enum
    Public Enum VariablePropertiesTypeEnum
        VariablePropertiesToggleOn = 1
    End Enum
    Public Enum VariableProperty
        Specified = 0
    End Enum
    Public Enum VariablePropertyEnum
        propertyConstant = 0
    End Enum
End Module
