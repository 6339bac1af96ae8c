''' <summary>
''' Eleven object kinds, Pipe through Outlet plus a catch-all Other, numbered from zero.
''' </summary>
Friend Enum CNFObjectTypeEnum
    Pipe
    Bend
    Valve
    Tee
    Elbow
    Branch
    Reducer
    Instrument
    Coupling
    Outlet
    Other
End Enum
