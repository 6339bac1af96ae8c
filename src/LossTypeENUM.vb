''' <summary>Loss models of valves, control valves, check valves and orifices (their LossType).</summary>
Public Enum LossTypeENUM
    lossK = 0
    CVKLoss = 0
    lossCv = 1
    CVCvLoss = 1
    lossKv = 2
    CVKvLoss = 2
    lossCd = 3
    CVCdLoss = 3
    orificeCdLoss = 3
    CVCVChangingLoss = 4
    CVKChangingLoss = 5
    CVCvLinearLoss = 6
    CVKLinearLoss = 7
    lkAPI526Valve = 8
    orificeLoss = 9
    valveCheckCurvesLoss = 10
    valveCheckDetailedLoss = 11
End Enum
