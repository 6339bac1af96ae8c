''' <summary>
''' A list entry with a name and a separate text to show, such as a unit and its custom display
''' text.
''' </summary>
Public Class AFTListPairItem
    Inherits AFTListItem

    Private mDisplayName As String

    Public Sub New(ByVal Name As String, ByVal DisplayName As String, ByVal Value As Integer)
        MyBase.New(Name, Value)
        mDisplayName = DisplayName
    End Sub

    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return mDisplayName
        End Get
    End Property

End Class
