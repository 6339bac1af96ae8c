''' <summary>
''' The combo of the units of one unit family. Each entry is a unit: its name, the text shown for
''' it (a custom display unit where the user set one) and its index in the family.
''' </summary>
Public Class AFTUnitComboBox
    Inherits AFTComboBox

    ''' <summary>
    ''' The shown text of the selected unit, or "" where none is selected.
    ''' </summary>
    Public Function AFTListSelectedNameDisplayText() As String
        Return AFTListNameAt(Items, SelectedIndex, True)
    End Function

    ''' <summary>
    ''' Selects the unit whose shown text matches; nothing changes when there is none.
    ''' </summary>
    Public Sub AFTListSetSelectedItembyCustomName(ByVal DisplayName As String, ByVal RaiseChange As Boolean)
        Dim Index As Integer = AFTListIndexOfDisplayName(Items, DisplayName)
        If Index >= 0 Then SelectedIndex = Index
    End Sub

End Class
