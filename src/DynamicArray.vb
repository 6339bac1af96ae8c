''' <summary>A list of values used from index 1 that grows as elements are added.</summary>
Public Class DynamicArray

    Private ReadOnly Elements As New List(Of Object)

    Public ReadOnly Property NumElements As Integer
        Get
            Return Elements.Count
        End Get
    End Property

    ''' <summary>Element Index (1 to NumElements).</summary>
    Public Function Item(ByVal Index As Integer) As Object
        Return Elements(Index - 1)
    End Function

    ''' <summary>Adds Value at position Position (from 1), or at the end when Position is -1 or past it.</summary>
    Public Sub AddElement(ByVal Value As Object, Optional ByVal Position As Integer = -1)
        If Position < 1 Or Position > Elements.Count Then
            Elements.Add(Value)
        Else
            Elements.Insert(Position - 1, Value)
        End If
    End Sub

End Class
