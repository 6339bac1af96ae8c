''' <summary>
''' The program-wide state: the pipe and junction objects, the module switches set by the licence
''' and the start, the project file names and the enums that the files name through
''' GlobalDeclarations.
''' </summary>
Partial Public Module GlobalDeclarations

    '//** Model objects, indexed from 1 to MaxPipeIndex / MaxJctIndex
    Public PipeObj() As Pipe_Cls
    Public JctObj() As JunctionCommon
    Public MaxPipeIndex As Integer
    Public MaxJctIndex As Integer
    Public AllJctTypeObj As JunctionCommon
    Public JctPump() As JunctionCommon
    Public JctHeatExch() As JunctionCommon
    ''' <summary>The tees and wyes of the model, from 1 (ComponentData.AutoConnectAll gathers them).</summary>
    Public JctTeeWye() As JunctionCommon
    Public JctControlValve() As JunctionCommon
    Friend MessageManager As MessageMgr
    Public TransOutFile As New TransientOutputFile
    Public TransientEventSimpleList As New Dictionary(Of String, TransientEventSimple)
    Public TransientEventMultiConditionList As New Dictionary(Of String, TransientEventMultiCondition)
    Public LanguageObj As New Language
    Public PumpConstraints As New DesignRequirementMgr
    Public OutputNotesMgr As New OutputNotesManager
    Public ExcelExportMgr As New ExcelExportManager
    Friend GSCManager As New GSCManager_Cls
    Friend JctTagRegister As New TagRegister_Cls(ComponentData.objtypesEnum.objtypeJct)
    Friend PipeTagRegister As New TagRegister_Cls(ComponentData.objtypesEnum.objtypePipe)
    Friend SelectedObjs As New SelectedObjects_Cls
    ''' <summary>The toolbox setup of each junction type, 1 to 29.</summary>
    Public ToolboxData(29) As ToolboxDataType

    ''' <summary>
    ''' The toolbox setup of one junction type: its place among the tools (above 0 among the tools
    ''' shown, below 0 among those set aside, 0 not listed), the icon, rotation and colour the user
    ''' chose, those to revert to and the program's own, and whether the shortcut buttons show
    ''' their button and label.
    ''' </summary>
    Public Structure ToolboxDataType
        Public Position As Integer
        Public UserDefaultIcon As Integer
        Public UserDefaultRotation As Integer
        Public UserDefaultColor As Color
        Public RevertDefaultIcon As Integer
        Public RevertDefaultRotation As Integer
        Public RevertDefaultColor As Color
        Public AFTDefaultIcon As Integer
        Public AFTDefaultRotation As Integer
        Public AFTDefaultColor As Color
        Public ShowShortcutButton As Boolean
        Public ShowShortcutLabel As Boolean
    End Structure

    '//** Program mode, licence and module switches
    Public EXE_Mode As Boolean = True
    Public DemoType As Integer
    Public ViewerVersion As Boolean
    Public PulsePakMode As Boolean
    Public AnsEnabled As Boolean
    Public APSEnabled As Boolean
    Public GSCEnabled As Boolean
    Public XTSEnabled As Boolean
    Public SSLEnabled As Boolean
    Public EnableMisaVoFeatures As Boolean
    Public DebugTokens As Boolean
    Public USBNetworkIdleTimeMin As Integer
    Public ComplexityLevel As Integer
    Public BatchMode As Boolean
    Public SilentBatchRun As Boolean
    Public UseNewGraphCopyMethod As Boolean = True
    Public SystemCurveValveStateChangesAllowed As Boolean
    Public GraphicsChange As Boolean
    ''' <summary>A new annotation is shown in the current scenario only, not in all of them.</summary>
    Public ShowAnnotationsInCurrentScenario As Boolean
    Public SolverTimeElapsed As New Stopwatch

    '//** Application and project
    Public AFTAppName As String = GetAppNameFromNumber(GetAppNumber(""))
    Public RENVEVIAAppName As String = AFTAppName
    Public PrevAppVersion As String = ""
    ''' <summary>The version code of the running program as model files store it: the two-digit application number and three version digits, e.g. "01052" for version 5.2.</summary>
    Public AppVersion As String = CInt(appNumbers.appNumberCurrent).ToString("00") & CInt(GetAppVersion() * 10).ToString("000")
    Public ProjectName As String = ""
    Public ProjectPathName As String = ""
    Public OutputFilePathName As String = ""
    Private mModelSavedFlag As ModelSaveFlagEnum = ModelSaveFlagEnum.modelIsSaved
    ''' <summary>Whether the model is saved; a change to the model also marks the workspace changed (WorkspaceChangeFlag), so the model data window is filled again, and the main window's caption shows the state.</summary>
    Public Property ModelSavedFlag As ModelSaveFlagEnum
        Get
            Return mModelSavedFlag
        End Get
        Set(ByVal Value As ModelSaveFlagEnum)
            If Value <> ModelSaveFlagEnum.modelIsSaved Then WorkspaceChangeFlag = True
            mModelSavedFlag = Value
            If FORMMDI IsNot Nothing Then SetWindowCaptions()
        End Set
    End Property
    Public ModelLoadError As ModelLoadErrorEnum = ModelLoadErrorEnum.NoErrors

    '//** Print font of the text reports
    Public PrintFontName As String = "Courier New"
    Public PrintFontSize As Single = 9.0!
    Public PrintFontBold As Boolean
    Public PrintFontItalic As Boolean

    '//** Windows with a fixed class
    Public FORMMDI As MDI_Form
    Public FORMMenus As Menus_Form
    Public FORMWorkspace As Workspace_Form
    Public FORMInput As Input_Form
    Public FORMOutput As Output_Form
    Public FORMVisual As Visual_Form
    Public FormGraphTabber As GraphTabber_Form
    Public FORMGraph As Graph_UC
    Public FORMSolutionProgress As SolutionProgress_Form
    Friend FORMSizingPanel As SizingConfigPanel_Form
    Public FormChecklist As Checklist_Form
    Public FormOverview As Overview_Form

    ''' <summary>The sizing window's preferences that its files name by type.</summary>
    Public Class sizingPreferences
        ''' <summary>Where the sizing navigation panel stands (ComponentData.SizingPrefs.SNPOrientation).</summary>
        Public Enum SNPOrientationEnum
            SNPOrientTop = 0
            SNPOrientBottom = 1
        End Enum
    End Class

    '//** Indices into a pump's event parameters and transient data sets
    Public Const EventType1 As Integer = 0
    Public Const EventType2 As Integer = 1
    Public Const TransientDataSpeed As Integer = 0
    Public Const iTrue As Integer = 1

    ''' <summary>
    ''' True when automated sizing (the sizing module) is enabled and some pipe or junction of
    ''' the model is sized by it.
    ''' </summary>
    Public Function IsAutomatedSizingUsedAny() As Boolean
        If Not AnsEnabled Then Return False
        For i As Integer = 1 To MaxPipeIndex
            If PipeObj(i) IsNot Nothing AndAlso PipeObj(i).OptimizeFlag >= optlevelEnum.optlevelDiscrete Then Return True
        Next i
        For i As Integer = 1 To MaxJctIndex
            If JctObj(i) IsNot Nothing AndAlso JctObj(i).JctOptimizationLevel >= optlevelEnum.optlevelDiscrete Then Return True
        Next i
        Return False
    End Function

    Public NotInheritable Class GlobalSubs_VB
    End Class

    Public NotInheritable Class GlobalArrays_VB
    End Class

    Public Enum alternateLossMethodEnum
        alternateLossMethodNone
        alternateLossMethod3K
        alternateLossMethodEquivLength_English
        alternateLossMethodEquivLength_Metric
    End Enum

    Public Enum analysisTypeEnum
        analysisTypeSteady
        analysisTypeTransientWH
        analysisTypeTransientXTS
    End Enum

    Public Enum CompTypeEnum
        compPump
        compCheckValve
        compControlValve
        compHeatExchanger
        compPRV
        compReservoir
        compSystemValve
        compTCV
        compjctTypePump = compPump
    End Enum

    Public Enum CtrlExceedEnum
        None
        Above
        Below
    End Enum

    Public Enum curvefitEnum
        curvefitRawData
        OnePointCurveFit
        XYInterpolation
    End Enum

    ''' <summary>How a pump curve is given: 1 curve constants, 2 XY data, as the pump's model data rows (Pump.FillJctTypeMDGrid) read them.</summary>
    Public Enum CurveFitTypeEnum
        Polynomial = 1
        XYData = 2
    End Enum

    Public Enum datadefstatusEnum
        datadefstatusUndefined
        datadefstatusDefined
    End Enum

    Public Enum diaChangeEnum
        diaInput
        diaSolver
        diaSolverReduced
    End Enum

    ' Where a transient event parameter is measured (Pipe_Mod.EventParameterType). The kinds at
    ' or below Events need units; states do not.
    Public Enum EventParameterTypeEnum
        PipeTwoLocations = -2
        PipeLocation = -1
        NoLocation = 0
        JunctionLocation = 1
        JunctionTwoLocations = 2
        TankLocation = 3
        Events = 3
        State = 4
    End Enum

    Public Enum flowtypeEnum
        flowtypeWater_CFS
        VolFlow
        MassFlow
        Volumetric
        Gravimetric
        ' A heat exchanger's HeatRateFlowType: volume flow (cfs) or mass flow (lbm/s), as EnergyRateFlowUnits_Enum
        VOLFLOWTYPE = 0
        MASSFLOWTYPE = 1
        TYPE_VOLFLOW = 7
        TYPE_MASSFLOW
        TYPE_VELOCITY
        ' SolutionData.FlowType, how flow convergence is judged: absolute change, relative change, either, both
        CompRelative = 0
        OutRelative = 1
        abs_rel = 2
        abs_and_rel = 3
    End Enum


    Public Enum gscAccessEnum
        gscAccessUnavailable
        gscAccessUse
    End Enum

    Public Enum jctstatusEnum
        jctstatusOpen
        jctstatusClosed
        jctstatusInadequate
        jctnormal = jctstatusOpen
    End Enum

    ''' <summary>JctType as the junction resistances (RJct) name it: the program's junction type numbers, by the
    ''' data each case reads (valve 8, orifice 12, the general component 19 ...; the pipe-specific K kinds 1, 2, 4, 24
    ''' read the pipe ends' K); kinds the program does not have are negative and match no junction.</summary>
    Public Enum juncEnum
        juncInvalid = 0
        juncPIPE_SINGLE = 1
        juncPIPE_WYE = 2
        juncTEE_SINGLE = 7
        juncXCONN = -1
        juncXCONN3 = -2
        juncXCONN4 = -3
        juncELBOW = 6
        juncNO_CONNECT = 11
        juncPRESSURE_BOUNDARY_CONDITION = 4
        juncPressureBoundary = -4
        juncFLOWKNOWN = 3
        juncFILL = -5
        juncSURGE_FEEDTANK = 19
        juncValve = 8
        juncCHECK_VALVE = 10
        juncBACKFLOW_VALVE = 24
        juncCONTROL_VALVE = 9
        juncRELIEF_VALVE = 21
        juncThreeWayValve = 27
        juncOrifice = 12
        juncVenturi = 14
        juncSPRAY = 16
        juncFILTER = 13
        juncSTRAINER = -6
        juncHeatExch = 15
        juncNATURAL_CIRCULATION1 = -7
    End Enum

    ''' <summary>Junction types compared with JctType: the program's type numbers (JunctionCommon.JunctionType); the kinds it has no junction for lie above them.</summary>
    Public Enum JunctionTypeEnum
        jctPipeEntrance = 101
        jctPipeExit = 102
        jctBndry = 1
        jctPressureKnown = 4
        jctFlowKnown = 3
        jctTank = 2
        jctPump = 17
        jctValve = 8
        jctCheckValve = 10
        jctControlValve = 9
        jct3WayValve = 27
        jctRelief = 21
        jctHeatEx = 15
        jctOrfManual = 12
        jctVenturi = 14
        jctSpray = 16
        jctScreen = 13
        jctMerge = 103
        jctDiverge = 104
        jctGenComp = 19
        jctAxialFan = 105
        jctSolidsSep = 106
        jctDebrisMixer = 107
        jctDebrisSink = 108
        jctFireBallAuto = 109
        jctFireBallManual = 110
        jctPoolFire = 111
        Weir = 28
        Pump = jctPump
        Tank = jctTank
        HeatExchanger = jctHeatEx
        HEAT_EXCHANGER_JUNC = jctHeatEx
    End Enum

    Public Enum LangGroupEnum
        langgroupGENERAL
        langgroupMENUS
        langgroupGRAPH_INFO
        langgroupJCT_STATUS
        langgroupJCT_TYPE
        langgroupOVERALL_VALUES
        langgroupPIPE_SPECS
        langgroupPUMP_INFO
        langgroupVALVE_INFO
        langgroupSPECIAL_VALVE_INFO
        langgroupTANK_INFO
        langgroupHEX_INFO
        langgroupSYSTEM_PROPERTIES
        langgroupSOLUTION_INFO
        langgroupCONSTRAINTS
        langgroupCOST_INFO
        langgroupOPTIMIZATION
        langgroupSTARTUP_CONTROL
    End Enum

    Public Enum LiqLevelEnum
        LiqLevelInitial
        LiqLevelHydro
    End Enum

    Public Enum ModelSaveFlagEnum
        modelIsSaved
        modelNotSavedDoNotEraseOutput
        modelNotSavedEraseOutputRequired
    End Enum


    Public Enum optConstraintSpecEnum
        optConstSpecUserSpecified
    End Enum

    Public Enum optlevelEnum
        optlevelNone
        optlevelCostReportOnly
        FixedSize
        optlevelDiscrete
        optlevelDependentDesignCase
    End Enum

    Public Enum optobjCostTypeEnum
        optobjCostTypeMaterial
        optobjCostTypeInstallation
        optobjCostTypeMaintenance
        optobjCostTypeOperation
        optobjCostTypePipeWeight
        optobjCostTypePipeFluidWeight
        optobjCostTypeInnerSurface
        optobjCostTypeFlowVolume
    End Enum



    ' PD_FlowrateType 1 and 2 are entered as percent speed (Pump.TakeoffAndImpeller).
    Public Enum PD_FlowrateTypeEnum
        PDFlowrate
        PDSpeed
    End Enum

    Public Enum PORSourceTypeEnum
        Undefined
        UserSpecified
        API610
        HI963_Low
        HI963_Medium
        HI963_High
        HI963_VeryHigh
    End Enum

    Public Enum PressureAmbientLocationEnum
        UseElevation
        UsePipeIndex
    End Enum

    Public Enum pressuretypeEnum
        TYPE_PRESSURE
        TYPE_HGL
        AbsolutePressure
        pressuretypeNPSH
    End Enum

    ''' <summary>Pump categories as the pump keeps them: 0 centrifugal, 1 positive displacement, 2 interstage bleed (takeoff), 4 pump as turbine.</summary>
    Public Enum pumpcategoryEnum
        StandardTurbine = 4
        Turbine = 4
        BLEED = 2
        BoosterPump = 2
        GeneratorMode = 4
        pumptypePOVariableSpeed = 4
    End Enum

    Public Enum PumpCatEnum
        Centrifugal
        PositiveDisplacement
        CentrifugalInterstageBleed
    End Enum

    Public Enum PumpCtrlTypeEnum
        None
        PumpCtrlTypeVolFlow
        PumpCtrlTypeMassFlow
        PumpCtrlTypePressureDischarge
        PumpCtrlTypePressureSuction
        PumpCtrlTypeHeadDischarge
        PumpCtrlTypeHeadSuction
        DPressureCtrlPmp
        SPressureCtrlPmp
        NoControl = None
    End Enum

    Public Enum PumpDataEnum
        PumpCurve
        RatedFlow
        FixedFlow
        FixedHead
        HeadRise
        FixedCompressionRatio
    End Enum

    ' PumpType 0 is a pump curve, 1 a fixed volumetric flow and 2 a fixed mass flow (GraphData_Form.SinglePumpEfficiency).
    Public Enum PumpTypeEnum
        Curve
        FlowRate
        MassFlowRate
        FixedHeadRise
        FixedPressure
        FixedCompressionRatio
        PumpTypeCurve = Curve
        PumpTypeVolFlow = FlowRate
        PumpTypeMassFlow = MassFlowRate
        PumpTypeFixedHeadRise = FixedHeadRise
        PumpTypeFixedPressureRise = FixedPressure
        pumptypeFixedVolFlow = FlowRate
        pumptypeFixedMassFlow = MassFlowRate
        pumptypeFixedPressureRatio = FixedCompressionRatio
        ApplyCurve = Curve
        ConstantFlow = FlowRate
        ConstantHeadRise = FixedHeadRise
        ConstantPressureRise = FixedPressure
        ConstantCompressionRatio = FixedCompressionRatio
        ConstantEfficiency = 6
        ' No fixed model: the pump runs on its curve.
        None = Curve
        Centrifugal = 8
        PositiveDisp
        eCentrifugal
        eLowSpecificSpeed
        ePositiveDisplacement
        GenericPumpType
        RatedPump
        Turbine
        ' Pump.SubmergedPump 0 is a pump that is not submerged.
        NotSubmerged = 0
        VFD = Turbine + 2
        FlowControlVFD
        FlowControlWOVFD
        HeadControlVFD
        PressureControlVFD
        VariableSpeedPumpBySpecificCurve
    End Enum

    Public Enum refdensityEnum
        NoCorrection
        WaterAtSTP
        UserSpecified
    End Enum

    Public Enum refInletConditionsEnum
        ISO
        UserSpecified
    End Enum

    ' A second field delimiter beside the comma of the data strings; 0 adds none.
    ' GetSepTypeCharacter: 1 is a comma, 3 a tab.
    Public Enum sepTypeEnum
        SepTypeComma = 1
        SPACE_SEP = 2
        sepTypeTab = 3
        septypeColon = 4
        sepCharComma = SepTypeComma
        sepCharSpace = 5
    End Enum

    Public Enum slurryderateimpellerlinkEnum
        onatPump
    End Enum

    Public Enum slurryeffderatingtypeEnum
        SameAsHead
        seUserDerating
    End Enum

    Public Enum slurrymodeEnum
        slurrymodeNone
        slurrymodeSettling
        slurrymodeJalbelia
    End Enum

    Public Enum solverValueTypeEnum
        solverValueTypeAll
        solverValueTypeGSC
        solverValueTypeXTS
    End Enum

    Public Enum SubmergedPumpSurfaceTypeEnum
        SurfaceConditions
        Pressure
        Head
    End Enum

    ' AbsoluteTime 0 is absolute time; 1 and above are tied to events (Pump.PopUp, Pump.PropertiesOK).
    Public Enum TimeTypeEnum
        ATAbsolute
        ATEventTime1Only
        ATEventTime1or2
    End Enum

    Public Enum TransientModelEnum
        SpeedTimeCurve
        SpeedRamp
    End Enum

    Public Enum TransObjTypeEnum
        TransObjTypePipe
        TransObjTypeJct
        TransObjTypePump
        TransObjTypeValve
        TransObjTypeTank
        TransObjTypeHex
        TransObjTypeSlurry
        TransObjTypeOptPipe
        TransObjTypeGoal
        TransObjTypeVariable
        TransObjTypePipeCostReport
        TransObjTypeJctCostReport
        TransObjTypeAddLossCostReport
    End Enum

    Public Enum pumptakeoffConfig
        UpstreamOfTakeoff
        DownStreamOfTakeoff
    End Enum

    ''' <summary>A valve's ValveSource, as the valve window's options tag it (user 1 has no name here).</summary>
    Public Enum valveSourceEnum
        valveSourceHandbook = 0
        valveSourceEquivLength = 3
        valveSourceDarby3K = 2
    End Enum

    ' A pump's TransientSpecialCondition: 1 ignores the transient data (Pump.SolverTransfer).
    Public Enum TransientSpecialCondition
        SpecialConditionNA = -1
        SpecialConditionNone
        SpecialConditionIgnoreTransient
        SpecialConditionInfinitePipe
    End Enum

    Public Enum eMultiScenDisplay
        MultiScenAlterations = 1
    End Enum

    Public Enum enumJoinVarType
        joinMdot
        joinMdot_FromTank
    End Enum

    Public Enum OutputType
        Single_line
    End Enum

    ' A control valve's ValveState 1 holds it closed (SolveMod.SolverLegObjects).
    Public Enum wqControlStatus
        STATUS_OPEN
        STATUS_CLOSED
    End Enum

    Public Enum appNumbers
        appNumberFathom = 1
        appNumberMercury = 2
        appNumberPSIM = 3
        appNumberArrow = 6
        appNumberTitan = 7
        appNumberImpulse = 9
        appNumberXStream = 10
        appNumberCurrent = appNumberFathom
    End Enum

End Module

Public Enum ModelLoadErrorEnum
    NoErrors
    FluidsHaveBeenUpdated
    FluidUpdateInBaseScenario
End Enum
