''' <summary>The enums that the graph data window names without qualifier.</summary>
Partial Class GraphData_Form
    Public Enum ClosedType_EnumList
        FullOpen = 0
        NeverFail = 1
    End Enum
    Public Enum ComponentClassEnum
        ComponentClassIdJctPump = 17
    End Enum
    Public Enum FlowType_Enum
        Volumetric = 0
        Mass = 1
    End Enum
    ''' <summary>
    ''' Each member takes its value from JunctionCommon.JunctionType, so casting between the two
    ''' enums keeps the same junction kind, and these values change whenever that enum's values
    ''' change.
    ''' </summary>
    Public Enum JctType_Enum
        Flow = JunctionCommon.JunctionType.AssignedFlow
        Pres = JunctionCommon.JunctionType.AssignedPressure
        Pump = JunctionCommon.JunctionType.Pump
        Sprays = JunctionCommon.JunctionType.Spray
        Tank = JunctionCommon.JunctionType.Tank
    End Enum
    ''' <summary>
    ''' The members run in the reverse order of FlowType_Enum, where Mass is 1, so casting a
    ''' FlowType_Enum value to this enum gives the other flow kind.
    ''' </summary>
    Public Enum ParameterDataColIdxEnum
        massflow = 0
        volumetricflow = 1
    End Enum
    Public Enum PressureDischargeType
        Differential = 0
        HGL_difference = 1
    End Enum
    ''' <summary>The system curve's pressure type, as its box lists them: head, then pressure.</summary>
    Public Enum PresType_Enum
        Head = 0
        Pressure = 1
    End Enum
    Public Enum PumpControlEnum
        None = 0
    End Enum
    Public Enum PumpTypes
        eTraditional = 0
    End Enum
    Public Enum transJctOutEnum
        transJctOutAllPStagIn = 0
        transJctOutAllPStaticIn = 1
    End Enum
End Class
