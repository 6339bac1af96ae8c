''' <summary>
''' Junction type numbers, as JctObj(i).JctType holds them and the model file stores them:
''' 1 branch, 2 reservoir (tank), 3 assigned flow, 4 assigned pressure, 5 area change, 6 bend,
''' 7 tee/wye, 8 valve, 9 control valve, 10 check valve, 11 dead end, 12 orifice, 13 screen,
''' 14 venturi, 15 heat exchanger, 16 spray discharge, 17 pump, 18 jet pump, 19 general
''' component, 20 separator, 21 relief valve, 22 system curve, 23 spring, 24 volume balance,
''' 25 breaker valve, 26 pressure regulating valve, 27 three-way valve, 28 weir. The other names
''' are the same numbers under the names other callers use; kinds the program does not have
''' (a pump model, an overspeed trip valve, a pressure-driven pump, an NCV, a BAHR, an SJ fitting) are
''' negative and match no junction. The topping junctions of the solver (degenerate and
''' non-degenerate) are its pressure junctions, a reservoir and an assigned pressure.
''' </summary>
Public Enum jcttypeEnum
    Junction = 0
    jctBlank = 1
    jctTee = 1
    jctWye = 1
    jctReducingTee = 1
    JctTypeCrossing = 1
    CombinationJct = 1
    OmniJct = 1
    GASMIXING = 1
    Tank = 2
    jcttypeNonDegenerate = 2
    TankJct = 2
    TankReservoir = 2
    TANKPLATE = 2
    StorageJctType = 2
    fjTank = 2
    jcttypeTank = 2
    jctExitReservoir = 2
    jctPipeToTank = 2
    jctTeeToTank = 2
    AssignedFlowJct = 3
    jcttypeAssignedFlow = 3
    jcttypeFlow = 3
    GASSOURCESINK = 3
    IncBoundaryJctType = 3
    AssignedPressureJct = 4
    jcttypeDegenerate = 4
    jcttypeReferencePressure = 4
    GASSUPPLY = 4
    jctExitToAir = 4
    jctContraction = 5
    jctChangeDirection = 6
    jctTeeNozzle = 7
    jcttypeValve = 8
    jctOneWayValve = 8
    jctAlarmValve = 8
    jctOverspeedTripValve = -2
    ControlValveJct = 9
    ControlValveJctType = 9
    jcttypecontrolValve = 9
    jctControlValve = 9
    fjControlValve = 9
    jctFeedCV = 9
    CheckValveJct = 10
    jcttypeCheckValve = 10
    fjCheckValve = 10
    jctNCV = -4
    DeadEndJct = 11
    jcttypeBlackHole = 11
    jcttypeOrifice = 12
    jctPipeNozzle = 12
    HEATEXCHANGER = 15
    HeatExchangerJct = 15
    DeSuperheater_General = 15
    jctSpray = 16
    SprayDischargeJct = 16
    PumpJct = 17
    PumpSS = 17
    VarSpdPumpJct = 17
    fjPump = 17
    jcttypePump = 17
    jctPumpInlet = 17
    ' A pump model of its own is no junction type of this program: a pump (17) has the drop across it.
    jctPumpModel = -1
    jcttypePressureDrivenPump = -3
    jctGeneralBAHR = -5
    jctSJCount = -6
    ReliefValveJct = 21
    jcttypeReliefValve = 21
    jcttypePressureReliefValve = 21
    fjReliefValve = 21
    jctPSV = 21
    VolumeBalanceJct = 24
    jctVacReleaseValve = 25
End Enum
