''' <summary>
''' The program's list box. Its entries are AFTListItem names and values; AFTList is the list of
''' those entries, and SelectedIndexLast the item that was selected last.
''' </summary>
Public Class AFTListBox
    Inherits ListBox
    Implements RENVEVIAListControl

    Private mBinding As Boolean
    Private mSelectedBefore As New List(Of Integer)

    ''' <summary>
    ''' The index that the user or the code selected last; in a multi-select list it is the one
    ''' most recently added to the selection.
    ''' </summary>
    Public Property SelectedIndexLast As Integer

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

    ''' <summary>
    ''' Draws the list again, in sorted order where it is sorted.
    ''' </summary>
    Public Sub BindEnd() Implements RENVEVIAListControl.BindEnd
        If Sorted Then
            Sorted = False
            Sorted = True
        End If
        If mBinding Then EndUpdate()
        mBinding = False
    End Sub

    ''' <summary>
    ''' Adds an entry; a line of text alone gets the value -1, as no object stands behind it.
    ''' </summary>
    Public Sub AFTListAdd(ByVal Name As String, Optional ByVal Value As Integer = -1)
        Items.Add(New AFTListItem(Name, Value))
    End Sub

    Public Function AFTListGetIndex(ByVal Key As Object) As Integer
        Return AFTListIndexOf(Items, Key)
    End Function

    Public Sub AFTListChangeNameText(ByVal Index As Integer, ByVal NewName As String)
        AFTListRename(Items, Index, NewName)
    End Sub

    ''' <summary>
    ''' Removes the item with this value.
    ''' </summary>
    Public Sub AFTDeleteItem(ByVal Value As Integer)
        Dim Index As Integer = AFTListIndexOf(Items, Value)
        If Index >= 0 Then Items.RemoveAt(Index)
    End Sub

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

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        Dim Now As New List(Of Integer)
        For Each i As Integer In SelectedIndices
            Now.Add(i)
        Next i
        For Each i As Integer In Now
            If Not mSelectedBefore.Contains(i) Then SelectedIndexLast = i
        Next i
        mSelectedBefore = Now
        MyBase.OnSelectedIndexChanged(e)
    End Sub

End Class
