''' <summary>
''' The data of junction types that have no class of their own (area change, dead end, system
''' curve, volume balance ...): only what every type has (JctTypeBase).
''' </summary>
Public Class JctTypeBasic
    Inherits JctTypeBase
End Class
