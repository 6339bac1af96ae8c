''' <summary>
''' The list and tree routines of the design alert window: the checked object list and the tree of
''' existing alerts.
''' </summary>
Partial Class DesignAlertMgr_Form

    ''' <summary>
    ''' Expands (or collapses) every node of the tree.
    ''' </summary>
    Private Sub ExpandEntireTree(ByVal Expand As Boolean, ByVal Tree As TreeView)
        If Expand Then
            Tree.ExpandAll()
        Else
            Tree.CollapseAll()
        End If
    End Sub

    ''' <summary>
    ''' Expands (or collapses) the selected node with all the nodes under it.
    ''' </summary>
    Private Sub ExpandTreeView(ByVal Expand As Boolean, ByVal Tree As TreeView)
        If Tree.SelectedNode Is Nothing Then Exit Sub
        If Expand Then
            Tree.SelectedNode.ExpandAll()
        Else
            Tree.SelectedNode.Collapse()
        End If
    End Sub

    ''' <summary>
    ''' Selects the node whose tag (or name) is Key and brings it into view.
    ''' </summary>
    Private Sub HighlightCurrentNode(ByVal Tree As TreeView, ByVal Key As String)
        Dim Found As TreeNode = FindNodeByKey(Tree.Nodes, Key)
        If Found Is Nothing Then Exit Sub
        Tree.SelectedNode = Found
        Found.EnsureVisible()
    End Sub

    Private Function FindNodeByKey(ByVal Nodes As TreeNodeCollection, ByVal Key As String) As TreeNode
        For Each Node As TreeNode In Nodes
            If CStr(Node.Tag) = Key OrElse Node.Name = Key Then Return Node
            Dim Found As TreeNode = FindNodeByKey(Node.Nodes, Key)
            If Found IsNot Nothing Then Return Found
        Next Node
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the unchecked rows out of the list.
    ''' </summary>
    Private Sub RemoveListBoxUnselectedItems(ByVal List As AFTCheckedListBox)
        For i As Integer = List.Items.Count - 1 To 0 Step -1
            If Not List.GetItemChecked(i) Then List.Items.RemoveAt(i)
        Next i
    End Sub

    ''' <summary>
    ''' The checked rows of the list.
    ''' </summary>
    Private Function SaveCheckedItemsInList(ByVal List As AFTCheckedListBox) As List(Of AFTListItem)
        Dim Saved As New List(Of AFTListItem)
        For Each Item As AFTListItem In List.CheckedItems
            Saved.Add(Item)
        Next Item
        Return Saved
    End Function

    ''' <summary>
    ''' Checks the rows whose values are among the saved items and unchecks the rest.
    ''' </summary>
    Private Sub SelectItemsInListfromListOfAFTITems(ByVal List As AFTCheckedListBox, ByVal Saved As List(Of AFTListItem))
        Dim Values As New List(Of Integer)
        For Each Item As AFTListItem In Saved
            Values.Add(Item.Value)
        Next Item
        For i As Integer = 0 To List.Items.Count - 1
            List.SetItemChecked(i, Values.Contains(AFTListValueAt(List.Items, i)))
        Next i
    End Sub

    ''' <summary>
    ''' Checks the rows whose values are in ObjList(1 To NumObjs); with ClearOthers the other rows are
    ''' unchecked first.
    ''' </summary>
    Private Sub SelectItemsInListFromArray(ByVal List As AFTCheckedListBox, ByVal ObjList() As Integer, ByVal NumObjs As Integer, ByVal ClearOthers As Boolean)
        If ClearOthers Then
            For i As Integer = 0 To List.Items.Count - 1
                List.SetItemChecked(i, False)
            Next i
        End If
        For i As Integer = 1 To NumObjs
            Dim Index As Integer = List.AFTListGetIndex(ObjList(i))
            If Index >= 0 Then List.SetItemChecked(Index, True)
        Next i
    End Sub

    ''' <summary>
    ''' For example "Selected: 3 of 12".
    ''' </summary>
    Private Function BuildSelectedItemCountDescription(ByVal List As AFTCheckedListBox, ByVal Total As Integer, ByVal Prefix As String) As String
        Return Prefix & " " & List.CheckedItems.Count & " of " & Total
    End Function

    ''' <summary>
    ''' The output name without its "Maximum"/"Minimum" ("Max"/"Min") words, as an alert is set on
    ''' either.
    ''' </summary>
    Friend Shared Function StripMaxMinWords(ByVal Text As String) As String
        Dim Words As New List(Of String)
        For Each Word As String In Text.Split(" "c)
            Select Case Word.Trim("."c).ToLower
                Case "max", "min", "maximum", "minimum"
                Case Else
                    If Word <> "" Then Words.Add(Word)
            End Select
        Next Word
        Return String.Join(" ", Words)
    End Function

End Class
