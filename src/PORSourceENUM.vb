''' <summary>Standard that sets a pump's preferred operating region.</summary>
Public Enum PORSourceENUM
    API610ISO13709 = 0
    FixedSpeed = 1
    VarSpeed_447 = 2
    VarSpeed_610 = 3
    VarSpeed_1496 = 4
End Enum
