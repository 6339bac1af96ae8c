''' <summary>
''' One entry of the program's list controls: the text shown and the value (a number, an index or a
''' tag) it stands for.
''' </summary>
Public Class AFTListItem

    Public Property Name As String
    Public Property Value As Integer

    Public Sub New(ByVal Name As String, ByVal Value As Integer)
        Me.Name = Name
        Me.Value = Value
    End Sub

    ''' <summary>
    ''' The text that the list shows.
    ''' </summary>
    Public Overridable ReadOnly Property DisplayName As String
        Get
            Return Name
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function

End Class
