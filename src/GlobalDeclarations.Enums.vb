''' <summary>
''' The enums that several parts of the program name without qualifier. Where the code compares a
''' member with a number, the member has that value; the others count from 0.
''' </summary>
Partial Public Module GlobalDeclarations
    ''' <summary>
    ''' A field of this type left at its default of 0 reads as ConstantPressure.
    ''' </summary>
    Public Enum AmbientPressureVariationEnum
        ConstantPressure = 0
        SubZeroDensity = 1
        UseTable = 2
    End Enum
    Public Enum AnimationModeEnum
        AnimationModeActive = 0
        AnimationModeInitialize = 1
        AnimationModeNotUsed = 2
        AnimationModePause = 3
        AnimationModeStop = 4
        AnimationModeTerminate = 5
    End Enum
    ''' <summary>
    ''' With one member at 0, any field of this type holds aps_ans_sizingmodeNetwork unless it is
    ''' set to a number the enum does not name.
    ''' </summary>
    Public Enum aps_ans_sizingmodeEnum
        aps_ans_sizingmodeNetwork = 0
    End Enum
    Public Enum ComponentEnum
        Animation_Comp = 0
        Comps_Comp = 1
        Output_Comp = 2
        Report_Comp = 3
        Visual_Comp = 4
        Workspace_Comp = 5
    End Enum
    Public Enum ControlIfExceededEnum
        Always = 0
        ControlIfExceeded = 1
        ControlIfNotExceeded = 2
    End Enum
    Public Enum costcalcmodeEnum
        costcalcPumpEnergy = 0
    End Enum
    Public Enum DatabaseObject
        CustomJctType = 0
    End Enum
    ''' <summary>
    ''' datasourceParent is 0, so a field of this type that is never set reads as the parent source,
    ''' not the scenario.
    ''' </summary>
    Public Enum datasourceEnum
        datasourceParent = 0
        datasourceScenario = 1
    End Enum
    Public Enum editEnum
        EditNone = 0
    End Enum
    Public Enum EnthalpyModelEnum
        EnthalpyModelGeneralized = 0
        EnthalpyModelReference = 1
        EnthalpyModelTable = 2
    End Enum
    Public Enum eventEnum
        ''' <summary>
        ''' The members run in alphabetical order from 0 to 28, so the values follow the names.
        ''' Inserting a member among them renumbers every later member, and any number stored from
        ''' this enum would then name a different event.
        ''' </summary>
        eventCheckValve = 0
        eventControlValve = 1
        eventEGL = 2
        eventHGL = 3
        eventJctDiffEGL = 4
        eventJctDiffHGL = 5
        eventJctDiffPress = 6
        eventJctDiffStagPress = 7
        eventMassFlow = 8
        eventPipeDiffEGL = 9
        eventPipeDiffHGL = 10
        eventPipeDiffPress = 11
        eventPipeDiffStagPress = 12
        eventPumpSpeed = 13
        eventReliefValve = 14
        eventReservoirGradeline = 15
        eventReservoirLiquidHeight = 16
        eventReservoirLiquidVolume = 17
        eventReservoirSurfacePressure = 18
        eventSprayOutflow = 19
        eventStagPressure = 20
        eventStaticPressure = 21
        eventTime = 22
        eventTimeDiff = 23
        eventValveCv = 24
        eventValveKv = 25
        eventValvePercentOpen = 26
        eventVelocity = 27
        eventVolFlow = 28
    End Enum
    ''' <summary>
    ''' The members start at 1, so a field of this type left at 0 matches none of the three.
    ''' </summary>
    Public Enum ExeSourceState
        Notdemosourcestate = 1
        fathomdemosourcestate = 2
        idesourcestate = 3
    End Enum
    ''' <summary>
    ''' ProjectFluid(i).FluidType, the library a fluid comes from, by the codes the fluid report
    ''' (Output_Mod.FluidReport.vb), the start-up window (4 ASME water) and the solver read.
    ''' </summary>
    Public Enum FluidDatabaseEnum
        ''' <summary>
        ''' No member has code 5, so a FluidType of 5 matches none of these names. ChemPack_Gas (2)
        ''' and ChemPak_Frozen (3) have the values of GlobalConstants CHEMPAKTYPE and FIXEDMIXTURE.
        ''' </summary>
        HydraulicDB = 0
        Incompressible = 1
        ChemPack_Gas = 2
        ChemPak_Frozen = 3
        StmH2O = 4
        Refprop_Frozen = 6
        Refprop_Gas = 7
    End Enum
    ''' <summary>
    ''' The same ProjectFluid(i).FluidType under the names the solver's property calls use, each at the
    ''' code of its library (FluidDatabaseEnum); kinds the program does not have are negative.
    ''' </summary>
    Public Enum FluidTypeEnum
        ''' <summary>
        ''' Several names share a value. CondensingMixture, FluidChempakMixture and
        ''' PseudoComponentFluid are all 3, and ConstantFluid and FluidDefault are both 1. A Select
        ''' Case cannot tell such names apart, and ToString on a shared value may return any of the
        ''' names that carry it.
        ''' </summary>
        CondensingMixture = 3
        ConstantFluid = 1
        FluidChempakGas = 2
        FluidChempakMixture = 3
        FluidDefault = 1
        ''' <summary>
        ''' FluidDatabaseEnum has no negative member, so a test of FluidType against FluidLTPropane
        ''' or PerfectGas is never true for a fluid coded by that enum.
        ''' </summary>
        FluidLTPropane = -1
        FluidRefPropMixture = 7
        FluidRefPropPure = 6
        FluidSteam = 4
        NonCondensingMixture = 2
        PerfectGas = -2
        PseudoComponentFluid = 3
        PureComponentFluid = 2
        RefPropFluid = 6
        RefpropMixtureFluid = 7
        RefpropPureFluid = 6
        StanmixMixture = 7
        Steam = 4
    End Enum
    Public Enum GridTagControlEnum
        ctrPipeHT = 0
    End Enum
    ''' <summary>
    ''' Both impeller enums give 0 to the no-variation case (NoImpellerTrimModeling,
    ''' NoVariableImpeller), so a field left at its default models no impeller change.
    ''' </summary>
    Public Enum ImpellerVariationTypeEnum
        NoImpellerTrimModeling = 0
        ImpellerRatioModeling = 1
        ImpellerSizeModeling = 2
        DirectRatio = 3
    End Enum
    Public Enum InitialFlowTypeEnum
        volumetric = 0
        mass = 1
        velocity = 2
    End Enum
    Public Enum JctIconStyleEnum
        jcticonstyleClassic = 0
    End Enum
    Public Enum JunctionTypesEnum
        TankType = 0
    End Enum
    ''' <summary>
    ''' The members run in alphabetical order from 0 to 10. The default of a field of this type is
    ''' therefore lossModelCraneSmthBend, not lossModelNone (8).
    ''' </summary>
    Public Enum lossModelEnum
        lossModelCraneSmthBend = 0
        lossModelDarby3K = 1
        lossModelFromTable = 2
        lossModelKConstant = 3
        lossModelKdivfT = 4
        lossModelKVariable = 5
        lossModelKvsD = 6
        lossModelKvsDdivfT = 7
        lossModelNone = 8
        lossModelPolynomial = 9
        lossModelSpecific = 10
    End Enum
    ''' <summary>
    ''' The members start at 1, so 0 matches none of them. The flags (1, 2) and the finds (3, 4)
    ''' each come as max then min.
    ''' </summary>
    Public Enum MaxMinEnum
        MaxFlag = 1
        MinFlag = 2
        FindMax = 3
        FindMin = 4
    End Enum
    Public Enum NFPAmodeEnum
        NFPAmodeOff = 0
        NFPAmodeQuickEasy = 1
        NFPAmodeExhaustive = 2
        NFPAmodeIgnore = 3
        NFPAmodeUnavailable = 4
        unitsNOACCESS = 5
    End Enum
    Public Enum ObjSelectEnum
        ObjSelectAll = 0
        ObjSelectWorkspaceSelected = 1
    End Enum
    Public Enum pfaAccessEnum
        pfaAccessNone = 0
        pfaAccessUse = 1
    End Enum
    ''' <summary>
    ''' The windows count from 1, so a field of this type left at 0 names no window.
    ''' </summary>
    Public Enum PrimaryWindowEnum
        WORKSPACE_WINDOW = 1
        MODEL_DATA_WINDOW = 2
        OUTPUT_WINDOW = 3
        GRAPH_RESULTS_WINDOW = 4
        VISUAL_REPORT_WINDOW = 5
        SIZING_WINDOW = 6
    End Enum
    Public Enum PumpImpellerVariationTypeEnum
        NoVariableImpeller = 0
        ConstantSpeedVariableImpeller = 1
        VariableSpeedVariableImpeller = 2
    End Enum
    ''' <summary>
    ''' The values rise from StrictlyLessThan to StrictlyGreaterThan. EqualTo (2) therefore splits
    ''' the less-than forms (0, 1) from the greater-than forms (3, 4).
    ''' </summary>
    Public Enum RelationalOperators
        StrictlyLessThan = 0
        LessThanOrEqual = 1
        EqualTo = 2
        GreaterThanOrEqual = 3
        StrictlyGreaterThan = 4
    End Enum
    Public Enum sizingColorsEnum
        sizingColorCostOnly = 0
        sizingColorNotSized = 1
        sizingColorSized = 2
    End Enum
    Public Enum slrSlurryTypeEnum
        slurrytypeSimple = 0
    End Enum
    Public Enum slurrycalcEnum
        slurrycalcDetailed = 0
        slurrycalcMinimal = 1
        slurrycalcSimplified = 2
    End Enum
    Public Enum slurrymodulesAccessEnum
        slurrymodulesDisable = 0
        slurrymodulesSettling = 1
    End Enum
    ''' <summary>
    ''' solidsourceNone is 1, not 0, so a field of this type left at its default reads as
    ''' solidsourceMaterialsManager.
    ''' </summary>
    Public Enum solidsourceEnum
        solidsourceMaterialsManager = 0
        solidsourceNone = 1
        solidsourceUser = 2
    End Enum
    Public Enum SpecialConditionEnum
        ''' <summary>
        ''' JctSpecConditionNone is 0, so a field of this type that is never set carries no special
        ''' condition.
        ''' </summary>
        JctSpecConditionNone = 0
        ClosedJctCondition = 1
        OpenJctCondition = 2
        SCIgnore = 3
        SCCheckValve = 4
        HAMMER = 5
        scndJ_VAPOR_VALVE_CLOSED = 6
    End Enum
    Public Enum spvTransientEventParameterEnum
        ''' <summary>
        ''' The members run in alphabetical order from 0 to 29. Adding one among them renumbers
        ''' every later member and any value stored from them.
        ''' </summary>
        BurstDiameter = 0
        CheckValveState = 1
        CoefficientFlow = 2
        CoefficientFlowPercent = 3
        ControlValvePosition = 4
        CurrentTime = 5
        DiffLiquidHeadStagJct = 6
        DiffLiquidHeadStagPipe = 7
        DiffLiquidHeadStaticJct = 8
        DiffLiquidHeadStaticPipe = 9
        DiffPressureStagnationJct = 10
        DiffPressureStagnationPipe = 11
        DiffPressureStaticJct = 12
        DiffPressureStaticPipe = 13
        LiquidHeadStagnation = 14
        LiquidHeadStatic = 15
        LiquidHeightTank = 16
        LiquidLevelTank = 17
        LiquidVolumeTank = 18
        MassFlowrate = 19
        PressureStagnation = 20
        PressureStatic = 21
        PumpSpeed = 22
        ReliefValveState = 23
        SprayExitFlowrateVolFt3Sec = 24
        SuperficialVelocity = 25
        SurfacePressureTank = 26
        TimeSinceLastEvent = 27
        ValveSumOfPercentOpen = 28
        VolumeFlowrate = 29
    End Enum
    Public Enum StateModelEnum
        ''' <summary>
        ''' StateModelIdealGas is 0, so it is what a field of this type holds until it is set.
        ''' </summary>
        StateModelIdealGas = 0
        StateModelPengRobinson = 1
        StateModelRedlichKwong = 2
        StateModelSoaveRedlichKwong = 3
        StateModelThreeParameter = 4
        StateModelZConstant = 5
    End Enum
    Public Enum TransWrkHisOutTypeEnum
        TransWrkHisOutPipeByTransientFileOutput = 0
        TransWrkHisOutPipeFirstLast = 1
    End Enum
    Public Enum WindowFormEnum
        ''' <summary>
        ''' diagramWorkspace is 0, the default of a field of this type.
        ''' </summary>
        diagramWorkspace = 0
        diagramVisual = 1
    End Enum
End Module
