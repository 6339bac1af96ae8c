''' <summary>Loss models of valves, control valves, check valves and orifices (their LossType): the valve
''' window's codes (Cv 0, K 1, resistance curve 3, Kv 7); FindKFactor reads 0, 1, 7 and 12 as a
''' constant K, 2 as K and 3 as a pressure drop varying with flow. An orifice's Cd is its 0.</summary>
Public Enum LossTypeENUM
    lossK = 1
    CVKLoss = 1
    lossCv = 0
    CVCvLoss = 0
    lossKv = 7
    CVKvLoss = 7
    lossCd = 12
    CVCdLoss = 12
    orificeCdLoss = 0
    CVCVChangingLoss = 3
    CVKChangingLoss = 2
    CVCvLinearLoss = 6
    CVKLinearLoss = 5
    lkAPI526Valve = 8
    orificeLoss = 12
    valveCheckCurvesLoss = 10
    valveCheckDetailedLoss = 11
End Enum
