Option Explicit On

''' <summary>
''' The codes the solver compares junction types, statuses, loss types and output indexes
''' with. Junction types are the numeric JctType codes the solver files test directly
''' (1 branch, 2 reservoir, 3 assigned flow, 4 assigned pressure, 5 area change, 6 bend,
''' 7 tee/wye, 8 valve, 9 control valve, 10 check valve, 11 dead end, 12 orifice, 13 screen,
''' 14 venturi, 15 heat exchanger, 16 spray, 17 pump, 18 jet pump, 19 volume balance,
''' 20 general component, 21 relief valve, 25 vacuum breaker, 26 pressure relief exit,
''' 27 uniform flow junction, 28 weir); a kind with no code of its own gets one above 100, so it
''' matches no junction.
''' </summary>
Partial Module SolveMod

#Region "Junction type codes"
    ''' <summary>
    ''' Plain Integer codes, so a solver test such as JctType = JCT_Pump compares against the number
    ''' itself. Several names share a value: JCT_Cont and JCT_Prescribed are both 3, and JCT_Tank,
    ''' JCT_PressureTank, JCT_PressureElevTank and ComponentTankType are all 2. Changing one of
    ''' these aliases alone would split tests that now match the same junctions.
    ''' </summary>
    Friend Const JCT_Cont As Integer = 3
    Friend Const JCT_Tank As Integer = 2
    Friend Const JCT_Pump As Integer = 17
    Friend Const JCT_CV As Integer = 9
    ''' <summary>
    ''' JCT_DefinedPressure and JCT_HGL are both 4, the assigned pressure code, so a test written
    ''' with either name matches the same junctions.
    ''' </summary>
    Friend Const JCT_DefinedPressure As Integer = 4
    Friend Const JCT_HGL As Integer = 4
    Friend Const JCT_PressureTank As Integer = 2
    Friend Const JCT_PressureElevTank As Integer = 2
    Friend Const JCT_Prescribed As Integer = 3
    Friend Const JCT_ReducerExpander As Integer = 5
    Friend Const JCT_Summer As Integer = 19
    Friend Const JctType_JetPump As Integer = 18
    Friend Const ComponentTankType As Integer = 2
    ''' <summary>
    ''' CheckValveType 10 is the same number as ModJctType.checkValve, JunctionType.CheckValve,
    ''' jtypes.jtypeCheckValve and eRegimeLossType.CheckValve; these separate enum types hold one
    ''' numbering under different names.
    ''' </summary>
    Friend Const CheckValveType As Integer = 10

    ''' <summary>
    ''' Holds three groups of values in one enum: junction type codes, SolutionStatus values and
    ''' ModelStatus values. The numbers overlap across groups (jslUnknown and JctTypeJunction are
    ''' both 1, jslOutOfBalance and JctTypeReservoir both 2), so which meaning applies depends only
    ''' on the field a member is compared with.
    ''' </summary>
    Friend Enum ClsJunction
        JctTypeJunction = 1
        JctTypeReservoir = 2
        JctTypeArbitraryFlow = 3
        JctTypeValve = 8
        JctTypeControlValve = 9
        ''' <summary>
        ''' JctTypeFCV repeats 9. With two names on one value, Enum.ToString or a debugger may show
        ''' either name, so only the value tells members apart.
        ''' </summary>
        JctTypeFCV = 9
        JctTypeOrifice = 12
        JctTypeSpray = 16
        JctTypePump = 17
        JctTypeBranchingFlow = 21
        JctTypeVacuumBreaker = 25
        JctTypePressureReliefValve = 26
        JctTypeWeir = 28
        ''' <summary>
        ''' Members from 101 to 107 lie above every junction code in the summary, so a JctType test
        ''' against any of them finds no junction.
        ''' </summary>
        JctTypeSubmPump = 101
        JctTypeSourceForPipes = 102
        JctTypeSinkForPipes = 103
        JctTypeSourceSink = 104
        JctTypeInternal = 105
        JctTypeMeterPump = 106
        JctTypeSpring = 107
        ' SolutionStatus (0 is solved)
        jslUnknown = 1
        jslOutOfBalance = 2
        jslAtPRV_RV = 3
        jslAtPSV = 4
        ' ModelStatus (0 is normal, 5 off)
        ModelStatusNormalOperation = 0
        ModelStatusInlet = 6
        ModelStatusDeadEndNormal = 7
    End Enum

    Friend Enum ModJctType
        boundary = 1
        tank = 2
        flow = 3
        pressure = 4
        Valve = 8
        controlvalve = 9
        checkValve = 10
        orifice = 12
        screen = 13
        Venturi = 14
        heatExchanger = 15
        sprinkler = 16
        pump = 17
        jetPump = 18
        genComp = 19
        reliefValve = 21
    End Enum

    ''' <summary>JctType as the junction loss set-up (SetJctLossData) names it: the program's junction type numbers (area change 5, bend 6, tee 7, control valve 9 ...); the kinds it has no junction for lie above them.</summary>
    Friend Enum JunctionType
        ''' <summary>
        ''' Members are not in numeric order; only each member's value matters when a JctType is
        ''' compared against it.
        ''' </summary>
        PipeJunction = 6
        JctTypeBoundary = 4
        TankJct = 2
        FlowJct = 3
        TeeBranch = 5
        PipeSpecific = 7
        Valve = 8
        JctTypeCtrlValve = 9
        CheckValve = 10
        Orifice = 12
        Screen = 13
        Venturi = 14
        HeatExchJct = 15
        Spray = 16
        ''' <summary>
        ''' PumpJct and JctTypePump are both 17, and Damper equals JctTypeCtrlValve (9). A Select
        ''' Case on this enum therefore cannot branch separately for either pair, because VB runs
        ''' the first Case whose value matches.
        ''' </summary>
        PumpJct = 17
        JctTypePump = 17
        GeneralJct = 19
        ReliefValve = 21
        ''' <summary>
        ''' From NoSpecialLoss on, every member except Damper is 111 or more (111, then 113 to 121),
        ''' so none of them equals a junction type code.
        ''' </summary>
        NoSpecialLoss = 111
        Damper = 9
        SetAreaJct = 113
        SubmergedFlowOutlet = 114
        EquipmentJct = 115
        CombiningTeeJct = 116
        SplittingTeeJct = 117
        PipeEntrance = 118
        PipeExit = 119
        FlowToCavity = 120
        BoilerJct = 121
    End Enum

    ''' <summary>
    ''' Up to jtypeReliefValve the values follow the summary's junction codes. The later members
    ''' (131 to 138, and jtypeThreeWayValve at 170) lie above 100.
    ''' </summary>
    Friend Enum jtypes
        jtypeBranch = 1
        jtypeTank = 2
        jtypeAssignedFlow = 3
        jtypeAssignedPressure = 4
        jtypeHeelOrTee = 7
        jtypeValve = 8
        jtypeControlValve = 9
        jtypeCheckValve = 10
        jtypeRestriction = 12
        jtypeSpray = 16
        jtypePump = 17
        jtypeReliefValve = 21
        jtypeThreeWayValve = 170
        jtypePressDiff = 131
        jtypeMetering = 132
        jtypeMeteringPump = 133
        jtypeGasInLine = 134
        jtypeBurstOrule = 135
        jtypeRE = 136
        jtypeRotary = 137
        jtypeSeal = 138
    End Enum

    ''' <summary>
    ''' CompType gives the summary codes short names. Weir, 28, is the highest, the same code as
    ''' ClsJunction.JctTypeWeir.
    ''' </summary>
    Friend Enum CompType
        Branch = 1
        Tank = 2
        SetFlow = 3
        PressureKnown = 4
        Valv = 8
        CtlV = 9
        Orif = 12
        Spray = 16
        Pump = 17
        JetPump = 18
        RelV = 21
        Weir = 28
    End Enum

    Friend Enum JuncType
        pump = 17
        jrelief = 21
    End Enum

    Friend Enum JctType
        ePump = 17
        eVolumeBalanceJoin = 24
    End Enum

    Friend Enum eComponentType
        Pump = 17
    End Enum

    Friend Enum eRegimeLossType
        CheckValve = 10
        ReliefValve = 21
    End Enum

    Friend Enum ComponentIndex
        ctPump = 17
        ctJetPump = 18
    End Enum

    Friend Enum GeneralComponentType
        JctCtrlVlv = 9
        Pump = 17
        PosDisplacePump = 20 ' no junction type of its own (the pump, 17, holds them): its count stays 0
    End Enum

    ''' <summary>
    ''' This nested eComponentType is a different type from the module-level eComponentType (Pump =
    ''' 17). Inside CComponent the nested name hides the outer one, so code there reaches the pump
    ''' value only by qualifying it as SolveMod.eComponentType.Pump.
    ''' </summary>
    Friend Class CComponent
        Friend Enum eComponentType
            CompTypeValve = 8
            CompTypeCheckValve = 10
            CompTypeOrifice = 12
            CompTypeScreen = 13
            CompTypeReliefValve = 21
        End Enum
    End Class
#End Region

#Region "Sub-types, statuses and loss types of junction data"
    ''' <summary>
    ''' TypeReliefValve is 0, the Integer default, so a sub-type that was never set matches the
    ''' plain relief valve member.
    ''' </summary>
    Friend Enum ClsReliefValve
        TypeReliefValve = 0
        TypeReliefValveTank = 1
        TypeReliefValveExit = 2
        TypeVacuumBreaker = 3
    End Enum

    Friend Enum ClsOrifice
        TypeOrificeExit = 1
    End Enum

    Friend Enum ClsValve
        TypePrvExit = 1
    End Enum

    Friend Enum clsTANK
        tankPress1Depth = 1
        tankPress2Depth = 2
    End Enum

    Friend Enum TTankType
        CONSTANT_VOLUME = 0
    End Enum

    Friend Enum ReliefValveTypes
        ConstantBackPressure = 0
        VariableBackPressure = 1
    End Enum

    Friend Enum ReliefValvePressure
        ConventionalPSV = 0
        BalancedBellowsPSV = 1
        OpenChannelPSV = 2
    End Enum

    ' Relief valve kinds (JReliefValve.ValveType) that the transient control checks
    Friend Enum ReliefValveKind
        ''' <summary>
        ''' Only 0, 4 and 5 have names; any other ValveType value matches none of these members.
        ''' </summary>
        Pressure = 0
        CrackPressureDifferential = 4
        FlowControl = 5
    End Enum

    Friend Enum ReliefValveOpeningType
        GradualOpeningLinearSpray = 1
    End Enum

    Friend Enum ePRValveType
        BackPressure = 1
    End Enum

    Friend Enum eReliefLoss
        RawCvVsPrDwn = 5
        RawCvVsPrDiff = 6
    End Enum

    Friend Enum ModuleJct
        ''' <summary>
        ''' One enum holds a loss-type code (3) beside two relief valve type codes (0 and 1). The
        ''' module constant ModLossNLF takes its value from this member, so changing it here changes
        ''' both.
        ''' </summary>
        ModLossNLF = 3
        ModReliefValveTypeProRegulator = 0
        ModReliefValveTypeBackPressureRelief = 1
    End Enum

    Friend Enum ModBoundaryFlow
        BoundaryFlowFlowrate = 0
    End Enum

    ''' <summary>
    ''' ModFlowKnownFlowrate (0) equals ModBoundaryFlow.BoundaryFlowFlowrate, and
    ''' ModControlValveControlPressureOrFlow is also 0.
    ''' </summary>
    Friend Const ModFlowKnownFlowrate As Integer = 0
    Friend Const ModControlValveControlPressureOrFlow As Integer = 0
    Friend Const ModLossNLF As Integer = ModuleJct.ModLossNLF
    ''' <summary>
    ''' PRVValveType, PRV and CV_PRV are all 0. PSVValveType 1 and OutletRegulatorType 2 have the
    ''' same values as CV_PSV and CV_PDCV.
    ''' </summary>
    Friend Const PRVValveType As Integer = 0
    Friend Const PSVValveType As Integer = 1
    Friend Const OutletRegulatorType As Integer = 2
    Friend Const CurveFitCoeffsVar As Integer = 1
    Friend Const PRV As Integer = 0

    ' Control valve types (JControlValve.ValveType)
    Friend Const CV_PRV As Integer = 0
    ''' <summary>
    ''' ControlValveTypes.FlowControlValve_Enum is defined from CV_FCV, so the enum member and the
    ''' constant stay equal (3) if CV_FCV is changed.
    ''' </summary>
    Friend Const CV_PSV As Integer = 1
    Friend Const CV_PDCV As Integer = 2
    Friend Const CV_FCV As Integer = 3

    Friend Enum ControlValveTypes
        FlowControlValve_Enum = CV_FCV
    End Enum

    ''' <summary>
    ''' CVNoFailure is 0, so an unset failure state reads as no failure.
    ''' </summary>
    Friend Enum ControlValveFailureState
        CVNoFailure = 0
        CVFail = 1
    End Enum

    Friend Enum RemoteSensingLocationType
        RemoteSensingLinksPipe = 1
    End Enum

    Friend Enum ValveOperationType
        InletControl = 1
        OutletControl = 2
    End Enum

    Friend Enum ValveStagnationType
        Stagnation = 1
    End Enum

    Friend Enum PumpHeadStagnation
        Stagnation = 1
    End Enum

    Friend Enum eCheckValveLoss
        ''' <summary>
        ''' Starts at 1; a loss field left at 0 matches neither member.
        ''' </summary>
        UseKv = 1
        UseCvAtZeroTheta = 2
    End Enum

    Friend Enum eVariableDataType
        FixedSize = 0
        VariableSize = 1
    End Enum

    ' Relief valve and spray loss types
    Friend Const ReliefValveFixedK As Integer = 0
    ''' <summary>
    ''' Relief valve loss codes are 0, 1, 3 and 4, with no name for 2. Spray loss codes are numbered
    ''' separately, so the same number means different losses by junction kind: 1 is
    ''' ReliefValveCurve for a relief valve but SprayLossCv for a spray.
    ''' </summary>
    Friend Const ReliefValveCurve As Integer = 1
    Friend Const ReliefValvePump As Integer = 3
    Friend Const ReliefValveTurbine As Integer = 4
    Friend Const SprayLossK As Integer = 0
    Friend Const SprayLossCv As Integer = 1
    Friend Const SprayLossCurve As Integer = 2

    ' Bend types (JElbow.ElbowType) and tee loss modes
    Friend Const BendMiller As Integer = 1
    ''' <summary>
    ''' Bend types run 1 to 3. The tee loss modes lossTypePressureDrop (0) and lossTypePiezometric
    ''' (1) are a separate numbering that reuses 1.
    ''' </summary>
    Friend Const BendIdelchik As Integer = 2
    Friend Const BendLiu As Integer = 3
    Friend Const lossTypePressureDrop As Integer = 0
    Friend Const lossTypePiezometric As Integer = 1

    Friend Enum JctSpecialCondition
        JctNone = 0
    End Enum

    ' SpecialConditionSolver and ModelStatus values
    Friend Const SCOutOfService As Integer = 1
    ''' <summary>
    ''' SCOutOfService and ClosedJct are both 1 and BoundaryStatus is 0, so each comparison depends
    ''' on which status field it reads.
    ''' </summary>
    Friend Const ClosedJct As Integer = 1
    Friend Const BoundaryStatus As Integer = 0
    Friend Enum JunctionModelStatus
        jctClosedByReliefValve = 3
    End Enum

    Friend Enum wqModelStatusType
        ''' <summary>
        ''' No member has 5; a status of 5 matches none of these names.
        ''' </summary>
        JctIsOK = 0
        CheckValveClosed = 1
        PRVNoControl = 2
        PRVNoFlow = 3
        ReliefValveClosed = 4
        ReliefValveOpen = 6
        PumpNegativePowerDecoupled = 7
    End Enum

    ' Pump control states (PumpCtrlState)
    Friend Const PumpStartFlow As Integer = 5
    ''' <summary>
    ''' PumpStartFlow 5 and PumpCtrlLimitOn 6 are PumpCtrlState values. ControlStatusEs below reuses
    ''' 0 and 1 with its own meanings.
    ''' </summary>
    Friend Const PumpCtrlLimitOn As Integer = 6
    Friend Enum ControlStatusEs
        CtrlTripped = 0
        CtrlActive = 1
    End Enum

    Friend Enum PumpControlType
        ''' <summary>
        ''' Values start at 1, so a control type left at 0 matches none of these modes.
        ''' </summary>
        FlowControl = 1
        DischargePressureControl = 2
        PressureDifferenceControl = 3
        DynPressureControl = 4
        DynamicPressureDifferenceControl = 5
        PositiveDisplacement = 6
    End Enum

    Friend Enum PumpInOutType
        PUMPINOUT_FLOW_LIMITED = 2
    End Enum

    Friend Enum HMBPumpType
        HMBPump = 3
    End Enum

    Friend Enum CorrectionType
        None = 0
    End Enum

    Friend Enum RawCurveFitType
        ''' <summary>
        ''' Polynomial is 0, so an unset curve-fit type reads as a polynomial.
        ''' </summary>
        Polynomial = 0
        RawXYData = 1
    End Enum

    Friend Enum RawXVarCode
        MDot = 1
    End Enum
#End Region

#Region "Fluids and properties"
    ''' <summary>ProjectFluid(i).FluidType by the codes of FluidDatabaseEnum; a kind the program does not have is negative.</summary>
    Friend Enum BasicFluidType
        ''' <summary>
        ''' No member has 5, so a ProjectFluid FluidType of 5 matches no name here.
        ''' </summary>
        eUndefined = 0
        eIncompressibleLiquid = 1
        eCompressibleGas = 2
        eSimpleCompressibleGas = 3
        eSteam = 4
        eInCompressibleVariableDensityLiquid = 6
        eImmiscibleLiquid = 7
        eTwophaseSolidLiquid = -1
    End Enum

    Friend Enum ViscosityModels
        ''' <summary>
        ''' Values run without gaps from 0 to 8; Newtonian is 0, the Integer default.
        ''' </summary>
        Newtonian = 0
        PowerLaw = 1
        HBP = 2
        HerschelBulkley = 3
        Vriend = 4
        Vriend_MINI = 5
        WilsonANDClift = 6
        SRC2Layer = 7
        NSLSpecialPowLaw = 8
    End Enum

    Friend Enum PropertyType
        PropFixed = 0
    End Enum

    Friend Enum SourceType
        User = 1
    End Enum

    Friend Enum NusseltEqType
        HallEquation = 1
    End Enum
    ''' <summary>
    ''' A Friend module field, not a constant. It holds one value shared by all code in the
    ''' assembly, starting as HallEquation, and any assignment changes it for every later reader.
    ''' </summary>
    Friend NusseltCorrelation As NusseltEqType = NusseltEqType.HallEquation
#End Region

#Region "Output indexes and flags"
    ' GetSpecialOutputFlags indexes
    Friend Enum OUTPUT
        ''' <summary>
        ''' GetSpecialOutputFlags uses indexes from lowestFlag (0) to noData (3).
        ''' </summary>
        lowestFlag = 0
        noData = 3
    End Enum
    ''' <summary>
    ''' OutletJctFlag, OutletCtlVlvFixedDP, OutletJctTankPress, OutletJunction_InFlowPump,
    ''' OutletSingleJctFlow and SlurryVMinFlag all equal 3, the same as OUTPUT.noData.
    ''' CheckFlowPump, 0, equals OUTPUT.lowestFlag.
    ''' </summary>
    Friend Const OutletJctFlag As Integer = 3
    Friend Const OutletCtlVlvFixedDP As Integer = 3
    Friend Const OutletJctTankPress As Integer = 3
    Friend Const OutletJunction_InFlowPump As Integer = 3
    Friend Const OutletSingleJctFlow As Integer = 3
    Friend Const CheckFlowPump As Integer = 0
    Friend Const SlurryVMinFlag As Integer = 3
    ''' <summary>
    ''' MissingMsg is a compile-time Boolean constant False, so an If on it takes the same branch on
    ''' every run.
    ''' </summary>
    Friend Const MissingMsg As Boolean = False

    ' Direction of InOutJctPress / InOutJctTemp (InOutJctPress: 1 and 2 static, 3 and 4 stagnation)
    Friend Const Inlet As Integer = 1
    ''' <summary>
    ''' Inlet 1 and Outlet 2 are the static codes. AcrossJct, 5, lies outside the four end codes 1
    ''' to 4.
    ''' </summary>
    Friend Const Outlet As Integer = 2
    Friend Const AcrossJct As Integer = 5

    ' JctAtLegEndPoint results
    Friend Const DefaultEmptyInteger As Integer = 0
    ''' <summary>
    ''' The three results are distinct: IsTank 1, NotAvailable -1 and DefaultEmptyInteger 0. Because
    ''' 0 is the Integer default, a result variable that was never assigned reads as
    ''' DefaultEmptyInteger.
    ''' </summary>
    Friend Const IsTank As Integer = 1
    Friend Const NotAvailable As Integer = -1

    ' Pipe ends (OutputTemperatureStag / OutputPressureStag index)
    Friend Const TopOrLeft As Integer = 1
    ''' <summary>
    ''' TopOrLeft, vbUpstrm and US are all 1 and vbDwnstrm is 2, so either name selects the same
    ''' pipe-end slot.
    ''' </summary>
    Friend Const vbUpstrm As Integer = 1
    Friend Const vbDwnstrm As Integer = 2
    Friend Const US As Integer = 1

    ' Tank summary output types (GetTankSumOutputVars): the IDs of TankSumOutputParams (OpTankSum*),
    ' the types with no parameter of their own on its hidden slots
    Friend Const OUTLEV As Integer = 3
    ''' <summary>
    ''' The values lie between 3 and 15 with no 10. TEMPERATURE, 13, sits out of order, so the list
    ''' position gives no hint of the value.
    ''' </summary>
    Friend Const ELEV As Integer = 4
    Friend Const PRESCOL As Integer = 5
    Friend Const TEMPERATURE As Integer = 13
    Friend Const TGAS As Integer = 6
    Friend Const LIQVOL As Integer = 7
    Friend Const TOTALMASS As Integer = 8
    Friend Const TOTALINERTGAS As Integer = 14
    Friend Const IMBALANCEFLOW As Integer = 9
    Friend Const TANKTOTALVOLUME As Integer = 11
    Friend Const BulkTotalMassIndex As Integer = 12
    Friend Const TANKVOL As Integer = 15

    ' Flow types: volumetric (0) or mass (1), as ParameterData.FlowType
    Friend Const GPMHW As Integer = 0
    ''' <summary>
    ''' VOLUME and MASS are defined from GPMHW and LBS_PSI, so FlowType 0 is volumetric and 1 is
    ''' mass under either pair of names.
    ''' </summary>
    Friend Const LBS_PSI As Integer = 1
    Friend Const VOLUME As Integer = GPMHW
    Friend Const MASS As Integer = LBS_PSI

    Friend Enum eModelParametersOutput
        ''' <summary>
        ''' OutputFLOW is 4 and OutputELEVATION takes ELEV, also 4, so the two members share one
        ''' value.
        ''' </summary>
        OutputFLOW = 4
        OutputELEVATION = ELEV
        OutputQJA = 29
        OutputQJunction = 30
    End Enum

    Friend Enum eMSOutputOption
        AlignedOption = 3
    End Enum

    Friend Enum eResultFlxCmp
        ''' <summary>
        ''' The ambient pressure results are adjacent: 140 at the inlet and 141 at the outlet.
        ''' </summary>
        ePAmbientAtIn = 140
        ePAmbientAtOut = 141
    End Enum

    Friend Enum ComponentDataEnumType
        JctElev = 36
        JctElev2 = 51
    End Enum

    Friend Enum eSpecCondControlByRow
        SpecCondControlByDStatus = 1
    End Enum

    Friend Enum ePositiveNegative
        ''' <summary>
        ''' Starts at 1, so a value of 0 is neither positive nor negative here.
        ''' </summary>
        Positive = 1
        Negative = 2
    End Enum

    Friend Enum spvTransientIdent
        NegFlowAtMaxPressure = 2
    End Enum
#End Region

#Region "Loss correlation modes (SolveMod.SolutionControl)"
    ''' <summary>
    ''' The equation modes are 1, 2, 4, 5, 8 and 11. The FT_* codes (0 to 3) and PSI/PSID (0 and 1)
    ''' reuse small numbers, so a value's meaning depends on which field holds it.
    ''' </summary>
    Friend Const Eq1Mode As Integer = 1
    Friend Const Eq2Mode As Integer = 2
    Friend Const Eq4Mode As Integer = 4
    Friend Const Eq5Mode As Integer = 5
    Friend Const Eq8Mode As Integer = 8
    Friend Const Eq1Mode_C2 As Integer = 11
    Friend Const FT_GS As Integer = 0
    Friend Const FT_LBMS As Integer = 1
    Friend Const FT_FPS As Integer = 2
    Friend Const FT_LBMWT As Integer = 3
    Friend Const PSI As Integer = 0
    Friend Const PSID As Integer = 1
    ''' <summary>
    ''' An exact factor: 100 ft × 0.3048 = 30.48 m.
    ''' </summary>
    Friend Const FeetToMeters As Double = 0.3048

    ' Junction constant indexes (JctConstant(jct, CIdx*))
    Friend Const CIdx0 As Integer = 0
    ''' <summary>
    ''' The CIdx* indexes start at 0 in JctConstant's second dimension, so CIdx3 is the fourth slot.
    ''' </summary>
    Friend Const CIdx1 As Integer = 1
    Friend Const CIdx2 As Integer = 2
    Friend Const CIdx3 As Integer = 3
#End Region

#Region "Numbers"
    ''' <summary>
    ''' The ! and # suffixes type the literals as Single and Double, so each constant has exactly
    ''' the type of the variables it is assigned to.
    ''' </summary>
    Friend Const ZERO_SINGLE As Single = 0.0!
    Friend Const ZERO_DOUBLE As Double = 0.0#
    Friend Const ONE_SINGLE As Single = 1.0!
    ' Gravitational constant (lbm-ft/lbf-sec2)
    Friend Const GC As Double = 32.174
    Friend Const ZERO_INTEGER As Integer = 0
#End Region

    ''' <summary>
    ''' The heat exchanger summary columns GetHexSumOutputVars reads: the OpHexSum* numbers of
    ''' Output_Mod where a column has one, and numbers above them for the values no column shows.
    ''' </summary>
    Friend Enum OutputType
        ''' <summary>
        ''' The members up to outputTypeDeltaTLMTD copy OpHexSum* values from Output_Mod, so
        ''' GetHexSumOutputVars and the summary columns share one numbering.
        ''' </summary>
        outputTypeFlow = OpHexSumVFrate
        outputTypeMassFlow = OpHexSumMFrate
        outputTypeDeltaStatic = OpHexSumDPStag
        outputTypeDeltaElev = OpHexSumDH
        outputTypeDeltaT = OpHexSumDTLoss
        outputTypeInStagTemp = OpHexSumTStagInlet
        outputTypeOutStagTemp = OpHexSumTStagOutlet
        outputTypeHeatFlow = OpHexSumHRateIn
        outputTypeInAccVolFlow = OpHexSumVFrateAcc
        outputTypeInAccMassFlow = OpHexSumMFrateAcc
        outputTypeInAccEnergy = OpHexSumHRateInAcc
        outputTypeInSecondTemp = OpHexSumTStagInletSecondary
        outputTypeOutSecondTemp = OpHexSumTStagOutletSecondary
        outputTypeDeltaTLMTD = OpHexSumHXLMTD
        outputTypeLength = 18
        ''' <summary>
        ''' Members with no explicit value count up from outputTypeLength (18): outputTypeDeltaT2 is
        ''' 19, outputTypeInTemp 20, outputTypeOutTemp 21 and outputTypeVelocity 22. Inserting a
        ''' member here shifts every value after it.
        ''' </summary>
        outputTypeDeltaT2
        outputTypeInTemp
        outputTypeOutTemp
        outputTypeVelocity
    End Enum

End Module
