''' <summary>The model status values of junctions (JunctionCommon.ModelStatus) and the pump type number.</summary>
Public Class Junction_Cls
    Public Enum modelstatusEnum
        modelstatusOpened = 0
        modelstatusClosed = 1
        modelstatusFixedClosed = 3
        modelstatusFixedZeroFlow = 4
    End Enum
    Public Enum JunctionTypeEnum
        jctPump = 17
    End Enum
End Class
