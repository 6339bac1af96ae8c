''' <summary>The enums that the pump's files name without qualifier.</summary>
Partial Friend Class Pump
    Public Enum ActionTypeEnum
        atInsert = 0
        atIntersection = 1
        atScenarioNewID = 2
    End Enum
    Public Enum ChangeCodeEnum
        chngSetEqualTo = 0
        chngAddValue = 1
    End Enum
    Public Enum ChangeObjErrorEnum
        chngerrNone = 0
        chngerrInvalidParamID = 1
        chngerrParamConflict = 2
        chngerrParamValueInvalid = 3
    End Enum
    Public Enum ChangeParamsEnum
        prmJctPumpChkVlvDeltaHeadReopen = 0
        prmJctPumpChkVlvVelToClose = 1
        prmJctPumpControlPoint = 2
        prmJctPumpFlow = 3
        prmJctPumpImpellerRatioPct = 4
        prmJctPumpLiquidDepth = 5
        prmJctPumpNominalEff = 6
        prmJctPumpPDNumHeads = 7
        prmJctPumpPDOperatingSpeed = 8
        prmJctPumpPolyConst = 9
        prmJctPumpSpeed = 10
        prmJctPumpSpeedRPM = 11
        prmJctPumpSubmergedSuctionPress = 12
        prmJctPumpSuctionTeperature = 13
        prmJctPumpSurfacePressureHGL = 14
        prmPipeOptLevel = 15
        prmPipeSpecialCond = 16
    End Enum
    Public Enum ControlIfEnum
        NumberIfAlways = 0
        NumberIfExceed = 1
        NumberIfFallsBelow = 2
    End Enum
    Public Enum ControlTypeEnum
        None = 0
        NoControl = 0
    End Enum
    Public Enum DataListIndexEnum
        jctpumplistIndex = 0
    End Enum
    Public Enum DataSetTypeEnum
        ySinglePts = 0
    End Enum
    Public Enum DerateMethodEnum
        UserSpecifiedCHCQCE = 0
    End Enum
    Public Enum FourQuadTypeEnum
        DynamicPump = 1
    End Enum
    Public Enum GSCTypeEnum
        SetHeadPressure = 0
        SetRotationalSpeed = 1
    End Enum
    Public Enum impellerRatingEnum
        unrated = 0
        ratio = 1
        size = 2
    End Enum
    Public Enum LabelSuffix
        OptimizeDiam = 1
        OptimizeCost = 2
    End Enum
    Public Enum MaxEfficiencyEnum
        NoCorrection = 0
        UserSpecifiedFlow = 1
        Warman = 2
    End Enum
    Public Enum PDPumpFlowRateTypeEnum
        Steady = 0
        PeriodicSimple = 1
        PeriodicDetailed = 2
    End Enum
    Public Enum PumpPowerUnits
        BY = 0
        hp = 1
    End Enum
    Public Enum PumpPressUnits
        feet = 0
        psi = 1
    End Enum
    Public Enum PumpStagnationConditionEnum
        Stagnation = 0
    End Enum
    Public Enum PumpTransientAbsoluteTimeEnum
        TimeInitiationAbsoluteTime = 0
        TimeInitiationDualCyclic = 1
        timeInitiationStart = 2
        TimeInitiationTwoSequential = 3
    End Enum
    Public Enum PWSurgeEnum
        pwSSCentBoosterCurve = 0
        pwSSCentControlCurve = 1
        pwSSCentInterstageBleed = 2
        pwSSCentStdCurve = 3
        pwSSCentStdCurveNBS = 4
    End Enum
    Public Enum SpeccondEnum
        SpecCondIgnore = 0
        SpecCondNone = 1
        SpecCondOff = 2
        SpecCondOffWflow = 3
    End Enum
    Public Enum StagnationEnum
        Stagnation = 0
    End Enum
    Public Enum ThermalEfficiencyTypeEnum
        ThermalEfficiencyFractional = 1
    End Enum
    Public Enum TransientModelTypeEnum
        DecoupledFromGSC = 0
    End Enum
End Class
