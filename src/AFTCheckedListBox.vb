''' <summary>
''' The program's checked list box. Its entries are AFTListItem names and values; AFTList is the
''' list of those entries.
''' </summary>
Public Class AFTCheckedListBox
    Inherits CheckedListBox
    Implements RENVEVIAListControl

    Private mBinding As Boolean
    Private mSelectedBefore As New List(Of Integer)

    ''' <summary>
    ''' The index that was selected last.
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
    ''' Draws the list again, in sorted order where it is sorted; checks stay with their items.
    ''' </summary>
    Public Sub BindEnd() Implements RENVEVIAListControl.BindEnd
        If Sorted Then
            Dim Checked As New List(Of Object)
            For Each Item As Object In CheckedItems
                Checked.Add(Item)
            Next Item
            Sorted = False
            Sorted = True
            For i As Integer = 0 To Items.Count - 1
                SetItemChecked(i, Checked.Contains(Items(i)))
            Next i
        End If
        If mBinding Then EndUpdate()
        mBinding = False
    End Sub

    Public Sub AFTListAdd(ByVal Name As String, ByVal Value As Integer)
        Items.Add(New AFTListItem(Name, Value))
    End Sub

    Public Function AFTListGetIndex(ByVal Key As Object) As Integer
        Return AFTListIndexOf(Items, Key)
    End Function

    Public Sub AFTListChangeNameText(ByVal Index As Integer, ByVal NewName As String)
        Dim Checked As Boolean = GetItemChecked(Index)
        Dim Item As Object = Items(Index)
        AFTListRename(Items, Index, NewName)
        SetItemChecked(Items.IndexOf(Item), Checked)
    End Sub

    ''' <summary>
    ''' Removes the item with this value.
    ''' </summary>
    Public Sub AFTDeleteItem(ByVal Value As Integer)
        Dim Index As Integer = AFTListIndexOf(Items, Value)
        If Index >= 0 Then Items.RemoveAt(Index)
    End Sub

    ''' <summary>
    ''' True when the item with this value is there and checked.
    ''' </summary>
    Public Function AFTListItemDataIsChecked(ByVal Value As Integer) As Boolean
        Dim Index As Integer = AFTListIndexOf(Items, Value)
        Return Index >= 0 AndAlso GetItemChecked(Index)
    End Function

    ''' <summary>
    ''' Checks the item with this value.
    ''' </summary>
    Public Sub AFTListSetCheckedItem(ByVal Value As Integer)
        Dim Index As Integer = AFTListIndexOf(Items, Value)
        If Index >= 0 Then SetItemChecked(Index, True)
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
