''' <summary>A tee or wye (type 7): its loss model, angle, tee type and how its diagram is drawn.</summary>
Public Class TeeWye
    Inherits JctTypeBase

    Public Enum arrangementMode
        AutoArrange = 0
        UserArrange = 1
    End Enum

    Public Sub New()
        JctTypeName = "Tee/Wye"
        mvarMaxNumPipes = 3
    End Sub

    Public Angle As Single = 90
    Public TYType As Integer
    Public Rotation As Integer
    Public DiagramFlipped As Boolean
    Public DiagramArrangementMode As arrangementMode = arrangementMode.AutoArrange
End Class
