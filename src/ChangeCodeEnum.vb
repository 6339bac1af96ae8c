''' <summary>How a change of the Change command or the API applies its value.</summary>
Public Enum ChangeCodeEnum
    chngSetEqualTo = 0
    chngAddValue = 1
    chngChangeByPercent = 2
End Enum

''' <summary>What went wrong with a change; chngerrNone when it was made.</summary>
Public Enum ChangeObjErrorEnum
    chngerrNone = 0
    chngerrInvalidParamID = 1
    chngerrParamValueInvalid = 2
    chngerrParamConflict = 3
End Enum
