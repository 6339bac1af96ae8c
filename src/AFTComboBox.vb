''' <summary>
''' The program's combo box. Its entries are AFTListItem names and values; AFTList is the list of
''' those entries.
''' </summary>
Public Class AFTComboBox
    Inherits ComboBox
    Implements RENVEVIAListControl

    Private mBinding As Boolean

    Public ReadOnly Property AFTList As ObjectCollection
        Get
            Return Items
        End Get
    End Property

    ''' <summary>
    ''' Empties the list and holds the drawing until BindEnd.
    ''' </summary>
    Public Sub BindStart() Implements RENVEVIAListControl.BindStart
        If Not mBinding Then BeginUpdate()
        mBinding = True
        Items.Clear()
    End Sub

    Public Sub BindEnd() Implements RENVEVIAListControl.BindEnd
        If mBinding Then EndUpdate()
        mBinding = False
    End Sub

    Public Sub AFTListAdd(ByVal Name As String, ByVal Value As Integer)
        Items.Add(New AFTListItem(Name, Value))
    End Sub

    Public Function AFTListGetIndex(ByVal Key As Object) As Integer
        Return AFTListIndexOf(Items, Key)
    End Function

    Public Function AFTListSelectedValue() As Integer
        Return AFTListValueAt(Items, SelectedIndex)
    End Function

    Public Function AFTListSelectedNameText() As String
        Return AFTListNameAt(Items, SelectedIndex, False)
    End Function

    ''' <summary>
    ''' Selects the item with this value (or name); nothing changes when there is none. Every
    ''' caller passes True: the change is announced as any other.
    ''' </summary>
    Public Sub AFTListSetSelectedItem(ByVal Key As Object, ByVal RaiseChange As Boolean)
        Dim Index As Integer = AFTListIndexOf(Items, Key)
        If Index >= 0 Then SelectedIndex = Index
    End Sub

End Class
