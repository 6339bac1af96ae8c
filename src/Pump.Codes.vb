Option Explicit On

''' <summary>
''' The codes the pump model compares its integer settings with. One scheme runs through all of
''' them: PumpType 0 is a curve pump; ControlType 0 none, 1/2 flow, 3/4 discharge pressure,
''' 5/6 suction pressure, 7-9 pressure-difference controls; PumpCategory 0 dynamic, 1 positive
''' displacement, 2 pump as turbine; FlowType 0 volumetric, 1 mass; PressureType 0 head,
''' 1 pressure; CurveFitType 0 none, 1 polynomial, 2 measured data.
''' </summary>
Partial Friend Class Pump

#Region "Pump types and controls"

    ''' <summary>
    ''' These three type codes (11 to 13) are neither 0 nor 3 or 4, so SetupPumpCurveData goes on to
    ''' build curve arrays for them, while UpdatePumpCurveData adjusts curves only for type 0.
    ''' </summary>
    Friend Const PT_PD As Integer = 11
    Friend Const PT_PROGCAVITY As Integer = 12
    Friend Const PT_DEMANDCURVE As Integer = 13

    ' ControlType
    Friend Const None As Integer = 0
    ''' <summary>
    ''' Values 1 to 6 equal the PumpControlType members with the same number, so a ControlType can
    ''' be compared with either set, though the two sets name the same number differently.
    ''' </summary>
    Friend Const FlowAtPump As Integer = 1
    Friend Const FlowAtPumpBy As Integer = 2
    Friend Const HeadAtNodeBy As Integer = 3
    Friend Const FlowAtNodeBy As Integer = 4
    Friend Const PressureAtPump As Integer = 5
    Friend Const PressureAtNode As Integer = 6

    ''' <summary>
    ''' From 1 the members pair up: each odd value is a fixed setting and the next even value is its
    ''' percent form, for example 3 PressureConstant and 4 PressurePercent.
    ''' </summary>
    Public Enum PumpControlType
        Constant = 0
        FlowConstant = 1
        FlowPercent = 2
        PressureConstant = 3
        PressurePercent = 4
        SuctPressureConstant = 5
        SuctPressurePercent = 6
    End Enum

    ' CurveFitType of a configuration, PressureType, PowerType
    Friend Const PolyCurve As Integer = 1
    ''' <summary>
    ''' RawCurve shares 2 with PowerOptimize, and PolyCurve shares 1 with PressureBased, so only the
    ''' field being compared tells which meaning applies.
    ''' </summary>
    Friend Const RawCurve As Integer = 2
    ''' <summary>
    ''' AdjustRawDataForPumpData multiplies head values by GetHtoP when PressureType is 0. When
    ''' PressureType is 1 it divides NPSH values by GetHtoP and applies the current-to-curve density
    ''' ratio.
    ''' </summary>
    Friend Const HeadBased As Integer = 0
    Friend Const PressureBased As Integer = 1
    Friend Const PowerOptimize As Integer = 2
    ' ImpellerVariationType up to which only the current configuration's BEP is refreshed
    Friend Const CURVESHIFT As Integer = 1

    ' Pipe and end positions at the pump junction
    Friend Const SUCTION_END As Integer = 1
    ''' <summary>
    ''' Ends, nodes and pipes share the numbers 1 and 2: DISCHARGE_END, DISCHARGE_NODE,
    ''' DISCHARGE_PIPE and JUNCTION_PIPE are all 2, and the others are all 1, so any of them gives
    ''' the same result in a comparison.
    ''' </summary>
    Friend Const DISCHARGE_END As Integer = 2
    Friend Const DISCHARGE_NODE As Integer = 2
    Friend Const DISCHARGE_PIPE As Integer = 2
    Friend Const JUNCTION_ONLY_PIPE As Integer = 1
    Friend Const PIPE_JUNCTION As Integer = 1
    Friend Const JUNCTION_PIPE As Integer = 2

    ' Junction SpecialCondition values where a pump cannot control
    Friend Const esDeadEnd As Integer = 3
    Friend Const esManifoldSection As Integer = 4

    ' GetSlurryFlowMultiplier modes
    Friend Const SLURRY_VOLUMETRIC_FLOWRATE As Integer = 0
    Friend Const SLURRY_MASS_FLOWRATE As Integer = 1
    Friend Const SLURRY_PUMPS_DISCHARGE As Integer = 2
    Friend Const SLURRY_PUMPS_POSITIVEDISPLACEMENT As Integer = 3

    ' OptimizeFlag values
    Friend Const constraintsOPField As Integer = 0
    Friend Const OptIncludeInSizeOPField As Integer = 2
    Friend Const OptCostReportOPField As Integer = 3

    ''' <summary>
    ''' Standard gravity in ft/s², which fits the feet used for solver lengths, as the
    ''' Convert_To_Feet call on impeller diameters shows.
    ''' </summary>
    Friend Const GravityImperial As Double = 32.174
    ''' <summary>
    ''' Because this is a False constant, any If that tests it alone is decided at compile time.
    ''' </summary>
    Friend Const EnableBrownGarnerelFeatures As Boolean = False

    ' Multi-design (MD) parameter codes
    Friend Const gINFLOW_PARM As Integer = 101
    Friend Const gCH_PARM As Integer = 102
    Friend Const gINITIALSPEED_PARM As Integer = 103
    Friend Const gPRESSUREDEADHEAD_PARM As Integer = 105
    Friend Const gSUBMERGEDDEPTH_PARM As Integer = 106
    Friend Const gSUBMERGEDTEMPERATURE_PARM As Integer = 107
    Friend Const gINITIALVALVESETTING_PARM As Integer = 110
    Friend Const gMAXPUMPSPEED_PARM As Integer = 118
    Friend Const gSUBMERGEDPUMP_PARM As Integer = 119
    Friend Const gSUBMERGEDPRESSURE_PARM As Integer = 123
    Friend Const gFLOWACTUAL_PARM As Integer = 142
    Friend Const gPRESSUREACTUAL_PARM As Integer = 145
    Friend Const gSPEEDSOLVER_PARM As Integer = 148
    Friend Const gPOWERSOLVER_PARM As Integer = 149

    ' Unit families of the pump's popup and text lines (GetCustomDisplayUnit)
    Friend Const UnitsFLOW As Integer = UnitFamilyEnum.VolumetricFlowUnitFamily
    Friend Const UnitsMASSFLOW As Integer = UnitFamilyEnum.MassFlowUnitFamily
    Friend Const UnitsDENSITY As Integer = UnitFamilyEnum.DensitySpGravityUnitFamily
    Friend Const UnitsHGL As Integer = UnitFamilyEnum.ElevationUnitFamily
    Friend Const UnitsVERTICALDISTANCE As Integer = UnitFamilyEnum.ElevationUnitFamily
    Friend Const UnitsIMPELLERDIA As Integer = UnitFamilyEnum.DiameterUnitFamily
    Friend Const UnitsPERCENT As Integer = UnitFamilyEnum.PercentUnitFamily
    Friend Const UnitsPRESSURERISE As Integer = UnitFamilyEnum.PressureHeadUnitFamily
    Friend Const UnitsPressureAbsolute As Integer = UnitFamilyEnum.PressureHeadUnitFamily
    Friend Const UnitsTEMPERATURE As Integer = UnitFamilyEnum.TemperatureUnitFamily
    ''' <summary>
    ''' UnitsHEATFLOW is the plain number 100, the same value as Texts.MeasureType.Power, so a
    ''' lookup keyed by the number alone cannot tell the two apart.
    ''' </summary>
    Friend Const UnitsHEATFLOW As Integer = 100

    ''' <summary>
    ''' Texts holds only MeasureType. Its members reuse the unit family values, so a measure and its
    ''' family compare equal, while Power and MomentofInertia take the plain numbers 100 and 101.
    ''' </summary>
    Friend Class Texts
        Friend Enum MeasureType
            FlowVol = UnitFamilyEnum.VolumetricFlowUnitFamily
            FlowMass = UnitFamilyEnum.MassFlowUnitFamily
            Density = UnitFamilyEnum.DensitySpGravityUnitFamily
            Head = UnitFamilyEnum.ElevationUnitFamily
            Dimension = UnitFamilyEnum.DiameterUnitFamily
            tmPercent = UnitFamilyEnum.PercentUnitFamily
            Pressure = UnitFamilyEnum.PressureHeadUnitFamily
            Temperature = UnitFamilyEnum.TemperatureUnitFamily
            Power = 100
            MomentofInertia = 101
        End Enum
    End Class
#End Region

#Region "Enumerations read through Pump"
    Public Enum CategoryEnum
        Pump = 0
        Source = 1
    End Enum

    ''' <summary>
    ''' Several names share 0 and 1 here. Enum.GetName, which EnumText uses, may return any one of
    ''' the names for a duplicated value, so text built from these values is not fixed.
    ''' </summary>
    Public Enum PressureTypeEnum
        HeadRise = 0
        optPumpHead = 0
        PressureRise = 1
        optPumpPressure = 1
        PressureData = 1
        TYPE_PRESSURE = 1
        Total = 2
        InletConditions = 3
        Compressible = 4
    End Enum

    Public Enum prestypeEnum
        Pp_Differential = 0
        Pp_Suction = 1
    End Enum

    Public Enum ptypeEnum
        [Protected] = 1
    End Enum

    ''' <summary>
    ''' Values are not in declaration order, so use the names: PumpAsTurbine is 4 and TakeoffPump is
    ''' 2. Enums.PumpCategoryEnum.PumpAsTurbine is also 4.
    ''' </summary>
    Public Enum PumpCategoryEnum
        Dynamic = 0
        PositiveDisplacement = 1
        PumpAsTurbine = 4
        HydraulicTurbine = 3
        DynamicPumpCurve = 7
        ImportedPerformanceCurve = 5
        LibraryPump = 6
        TakeoffPump = 2
    End Enum

    ''' <summary>
    ''' Centrifugal 0 and PositiveDisplacement 1 have the same numbers as Dynamic and
    ''' PositiveDisplacement in PumpCategoryEnum.
    ''' </summary>
    Public Enum pumpcatEnum
        Centrifugal = 0
        PositiveDisplacement = 1
    End Enum

    Public Enum PumpFlowTypeEnum
        optPumpVolFlow = 0
        optPumpWtFlow = 1
    End Enum

    ''' <summary>
    ''' Visual Basic names are not case-sensitive, so the raw-data adjustments test FlowType against
    ''' this enum's USGPM value, 2. For USGPM, flow is multiplied by a density read once on the
    ''' first point, instead of the current-to-curve density ratio.
    ''' </summary>
    Public Enum pumpflowType
        PumpFlowVolume = 0
        PumpFlowMass = 1
        USGPM = 2
    End Enum

    Friend Enum PumpFlowTypes
        VolumeFlowValue = 0
        MassFlowValue = 1
    End Enum

    Friend Enum PumpCurveFitTypes
        QydNormalizedCurveFit = 1
    End Enum

    ''' <summary>Columns of a pump's raw data set: flow, then head, efficiency, power and NPSH.</summary>
    Friend Enum RawDataCellsY
        QValue = 0
        NormalizedHead = 1
        EfficiencyValue = 2
        PowerValue = 3
        NPSH = 4
    End Enum

    Public Enum TypeEnum
        NULL = 0
    End Enum

    Friend Enum FathomModelStates
        PumpAsTurbine = 8
    End Enum

    Friend Enum ConnectionStatus
        eConnIncomplete = 0
        eConnComplete = 1
    End Enum

    Friend Enum JunctionType
        eJpump = 17
    End Enum

    Friend Enum JunctionDataListsRUN
        jctRunList = 1
    End Enum

    Friend Enum RawDataSetType
        ePumpNormalCurve = 1
    End Enum

    Friend Enum TextFile_OrElse_IniFile_OrElse_LegacyRun
        TEXTFILE = 0
    End Enum

    Friend Enum TransientPumpData
        OriginalData = 0
        RevisedData = 1
    End Enum

    ''' <summary>
    ''' Members 4 to 7 repeat 0 to 3 with a Dynamic prefix, so subtracting 4 gives the model without
    ''' the prefix; for example, DynamicPump_Balancing 6 maps to Pump_Balancing 2.
    ''' </summary>
    Friend Enum TransientPumpModel
        SimplePump = 0
        Pump_FrictionOnly = 1
        Pump_Balancing = 2
        PumpCurve_Balancing = 3
        DynamicSimplePump = 4
        DynamicPump_FrictionOnly = 5
        DynamicPump_Balancing = 6
        DynamicPumpCurve_Balancing = 7
    End Enum

    Friend Enum optObjSPType
        optobjSpIsNoSolution = 3
    End Enum

    Friend Enum optI4MDParamType
        ''' <summary>
        ''' Only the first member has an explicit number and each later one counts up by one, so
        ''' optI4MDParamControlType is 5 and optI4MDParamImpellerData is 28. Inserting a member
        ''' renumbers every member after it.
        ''' </summary>
        optI4MDParamMotorPumpType = 1
        optI4MDParamMotorType
        optI4MDParamMotorScale
        optI4MDParamMotorPercent
        optI4MDParamControlType
        optI4MDParamControlValue
        optI4MDParamControlPressStag
        optI4MDParamPumpCheckClosed
        optI4MDParamFlowType
        optI4MDParamPressType
        optI4MDParamViscCorrType
        optI4MDParamThermEffType
        optI4MDParamThermPercent
        optI4MDParamSubmergedPump
        optI4MDParamFourQuadAngle
        optI4MDParamFourQuadDef
        optI4MDParamFourQuadRat
        optI4MDParamStartupSpeed
        optI4MDParamPdFLowrateType
        optI4MDParamControlIfExceeded
        optI4MDParamEventParameter
        optI4MDParamEventOperator
        optI4MDParamEventFirstObject
        optI4MDParamEventFirstLocation
        optI4MDParamEventSecondObject
        optI4MDParamEventSecondLocation
        optI4MDParamEventAbsTime
        optI4MDParamImpellerData
    End Enum

    ''' <summary>Keys of the pump's multi-design parameter list.</summary>
    Public Enum PumpParam
        ''' <summary>
        ''' Numbering runs on from 1 with no gaps, so ControlType is 9, CH is 25 and SecondMDEvent
        ''' is 44. Any value kept as a number would change meaning if members were inserted or
        ''' reordered.
        ''' </summary>
        SpecialCondition = 1
        SpecialConditionMD
        PumpCategory
        PumpType
        BleedLinks
        FlowRate
        Speed
        MinimimSpeed
        ControlType
        ControlSetting
        CheckValve
        CurrentConfiguration
        CurveFit
        ImpellerRatio
        EffPowConstants
        Efficiency
        NominalEfficiency
        PumpConstants
        NPSHConstants
        NPSHExponent
        NPSHRef
        NominalNPSH
        ReferenceInletCond
        Dens
        CH
        CQ
        CE
        NumPumps
        Runout
        ViscCorrection
        PDPumpAccelHead
        SubmergedPumpData
        PipingGroup
        PORSettings
        AORSettings
        DesignRequirementList
        SizingLevel
        TransientStart
        RepeatTransient
        AbsoluteData
        FirstDataExists
        SecondDataExists
        FirstMDEvent
        SecondMDEvent
    End Enum

    Friend Class clsPump
        Friend Enum PumpTypeEnum
            ptProgrammed = 0
        End Enum
        Friend Enum optVariationTypeEnum
            optVariationTypeNone = 0
            optVariationTypeBladeTrim = 1
            optVariationTypeFixedSpeed = 2
        End Enum
        Friend Enum optCurveFitTypeEnum
            OptCurveFitTypeData = 1
            OptCurveFitTypeConst = 2
        End Enum
        Friend Enum optFlowTypeEnum
            optFlowTypeVolume = 0
            optFlowTypeMass = 1
        End Enum
        ''' <summary>
        ''' No member has the value 0, so a control type of 0 matches none of these.
        ''' </summary>
        Friend Enum optControlTypeEnum
            optControlTypeQ = 1
            optControlTypeQmass = 2
            optControlTypeHead = 3
            optControlTypeVelocity = 4
            optControlTypeSuctionPressure = 5
            optControlTypeSuctionHead = 6
            optControlTypeIPressure = 7
        End Enum
        Friend Enum optiDraw4PumpCategoryEnum
            OnlyCentrifugal = 0
        End Enum
        Friend Enum optStartupSpeedTypeEnum
            SpeedRPM = 0
            SpeedPctRated = 1
            SpeedPctSync = 2
        End Enum
        Friend Enum optTransModelEnum
            optTransModelNone = 0
            optTransModelSS = 1
            optTransModelSSF = 2
            optTransModelStartup = 3
            optTransModelBothway = 4
            optTransModelImpCms = 5
            optTransModelManeuver = 6
        End Enum
    End Class

    Friend Class Enums
        Friend Enum PumpTypeEnum
            Flow = 1
            Mass = 2
            Pressure = 3
            StaticPressure = 4
            Power = 5
            ''' <summary>
            ''' Speed has the value 0 although it is declared last, so declaration order does not
            ''' match value order.
            ''' </summary>
            Speed = 0
        End Enum
        ''' <summary>
        ''' Of the class summary's control scheme, only 0, 1, 3, 5 and 7 to 9 have members; 2, 4 and
        ''' 6 have none here.
        ''' </summary>
        Friend Enum PumpControlTypeEnum
            NoControllerPump = 0
            Flow = 1
            DS_Press = 3
            US_Press = 5
            DP_Press = 7
            DieffDS_Press = 8
            Dieff_VS_Flow = 9
        End Enum
        Friend Enum PumpCategoryEnum
            StandardPump = 0
            PDPump = 1
            PumpAsTurbine = 4
        End Enum
        Friend Enum BALEndEnum
            dsEnd = 2
        End Enum
        Friend Enum GSCVariableTypeEnum
            gscRPM = 1
            gscImpellerSize = 2
            gscPressure = 3
            gscPressureHeadDifference = 4
            gscLoading = 5
        End Enum
        Friend Enum ImpellVarMethodEnum
            ImpellerDiameter = 2
            ImpellerRatio = 1
        End Enum
        Friend Enum OutputValueOptionsEnum
            PumpTooLow = 4
        End Enum
        Friend Enum PD_FlowrateTypeEnum
            NumberHeadsOperating = 1
            NumberHeadsOperatingAndRPM = 2
        End Enum
        Friend Enum pumpTransientModelEnum
            UserSpecifiedSpeedvsTime = 1
        End Enum
        ''' <summary>
        ''' AdjustRawDataForPumpData and the plot routines switch to the CH, CQ and CE corrections
        ''' for any SlurryDerateMethod of 1 or more, so both members here take that path, and 0
        ''' leaves affinity scaling only unless viscosity correction is on.
        ''' </summary>
        Friend Enum SlurryDerateMethodEnum
            SlurryDerateHRWallingford = 1
            BahadoriPercentFines = 4
        End Enum
        Friend Enum TransientModelStatusEnum
            transientmodelNone = 0
            transientmodelUserDefinedPumpSpeed = 1
        End Enum
    End Class
#End Region

End Class
