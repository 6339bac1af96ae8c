''' <summary>
''' Toolstrip looks: System, Office 2010, 2007 and 2003 color variants, OfficeXP, Classic and
''' WindowwsXP.
''' </summary>
Public Enum RENVEVIAToolstripVisualStyle
    System
    Office2010Blue
    Office2010Black
    Office2010Silver
    Office2007Blue
    Office2007Black
    Office2007Silver
    Office2003Blue
    Office2003Olive
    Office2003Silver
    OfficeXP
    Classic
    WindowwsXP
End Enum
