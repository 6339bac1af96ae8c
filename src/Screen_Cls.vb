''' <summary>
''' A screen or perforated plate (type 13): its loss and the screen type.
''' </summary>
Public Class Screen_Cls
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Screen"
        mvarMaxNumPipes = 2
    End Sub

    Public ScreenType As Integer
    Public Enum ScreenTypeEnum
        Orifice = 0
    End Enum

End Class
