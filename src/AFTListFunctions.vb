''' <summary>
''' The list routines that the program's list and combo controls share. Their items are
''' AFTListItem entries; a key is either an item's name (a String) or its value.
''' </summary>
Friend Module AFTListFunctions

    ''' <summary>
    ''' Index of the first item whose value (or, for a String key, whose name) matches, or -1.
    ''' </summary>
    Friend Function AFTListIndexOf(ByVal Items As IList, ByVal Key As Object) As Integer
        For i As Integer = 0 To Items.Count - 1
            Dim Item As AFTListItem = TryCast(Items(i), AFTListItem)
            If Item Is Nothing Then Continue For
            If TypeOf Key Is String Then
                If String.Equals(Item.Name, CStr(Key), StringComparison.OrdinalIgnoreCase) Then Return i
            ElseIf Item.Value = CInt(Key) Then
                Return i
            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Index of the first item whose shown text matches, or -1.
    ''' </summary>
    Friend Function AFTListIndexOfDisplayName(ByVal Items As IList, ByVal DisplayName As String) As Integer
        For i As Integer = 0 To Items.Count - 1
            Dim Item As AFTListItem = TryCast(Items(i), AFTListItem)
            If Item IsNot Nothing AndAlso String.Equals(Item.DisplayName, DisplayName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' The value of the item at Index, or -1 where there is none.
    ''' </summary>
    Friend Function AFTListValueAt(ByVal Items As IList, ByVal Index As Integer) As Integer
        If Index < 0 OrElse Index >= Items.Count Then Return -1
        Dim Item As AFTListItem = TryCast(Items(Index), AFTListItem)
        If Item Is Nothing Then Return -1
        Return Item.Value
    End Function

    ''' <summary>
    ''' The name of the item at Index (its shown text if Display), or "" where there is none.
    ''' </summary>
    Friend Function AFTListNameAt(ByVal Items As IList, ByVal Index As Integer, ByVal Display As Boolean) As String
        If Index < 0 OrElse Index >= Items.Count Then Return ""
        Dim Item As AFTListItem = TryCast(Items(Index), AFTListItem)
        If Item Is Nothing Then Return CStr(Items(Index))
        If Display Then Return Item.DisplayName
        Return Item.Name
    End Function

    ''' <summary>
    ''' Gives the item at Index a new name and has the list show it.
    ''' </summary>
    Friend Sub AFTListRename(ByVal Items As IList, ByVal Index As Integer, ByVal NewName As String)
        Dim Item As AFTListItem = TryCast(Items(Index), AFTListItem)
        If Item Is Nothing Then Exit Sub
        Item.Name = NewName
        Items(Index) = Item
    End Sub

End Module
