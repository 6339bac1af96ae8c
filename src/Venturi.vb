''' <summary>
''' A venturi (type 14): its loss and throat flow area.
''' </summary>
Public Class Venturi
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Venturi"
        mvarMaxNumPipes = 2
    End Sub

    Public FlowArea As Single
    Public FlowAreaUnits As String = ""

End Class
