''' <summary>Source of a pump's best efficiency point (Pump.MaxEfficiencyType).</summary>
Public Enum BEPTypeENUM
    BEP_Undefined = 0
    User_Flow_Spec = 1
    Default_Formula = 2
End Enum
