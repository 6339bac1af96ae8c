''' <summary>
''' The list beside the workspace of the junctions whose data is not complete yet
''' (ComponentData.IsJctDefined). Double-clicking one selects it on the workspace.
''' </summary>
Friend Class UndefinedObjects_UC
    Inherits UserControl

    ''' <summary>
    ''' IntegralHeight False lets the docked list take all the height the label leaves, instead of
    ''' snapping to whole rows.
    ''' </summary>
    Friend WithEvents LST_UndefinedJcts As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

    Friend Sub New()
        Controls.Add(LST_UndefinedJcts)
        Controls.Add(New Label With {.Text = "Undefined Junctions", .Dock = DockStyle.Top})
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch over junction slots 1 to MaxJctIndex and skips empty slots.
    ''' Each item keeps its junction index as its value, which the double-click handler reads back.
    ''' </summary>
    Friend Sub LoadListBoxes()
        LST_UndefinedJcts.BeginUpdate()
        LST_UndefinedJcts.Items.Clear()
        For I As Integer = 1 To MaxJctIndex
            If JctObj(I) Is Nothing Then Continue For
            If Not ComponentData.IsJctDefined(I) Then LST_UndefinedJcts.Items.Add(New AFTListItem(JctObj(I).NumberAndName(True, 1, False), I))
        Next
        LST_UndefinedJcts.EndUpdate()
        Visible = LST_UndefinedJcts.Items.Count > 0
    End Sub

    Private Sub LST_UndefinedJcts_DoubleClick(sender As Object, e As EventArgs) Handles LST_UndefinedJcts.DoubleClick
        Dim Item As AFTListItem = TryCast(LST_UndefinedJcts.SelectedItem, AFTListItem)
        ' A double-click on empty space leaves no item selected.
        If Item Is Nothing Then Exit Sub
        FORMWorkspace.WorkspaceJctIndex = Item.Value
        FORMWorkspace.DiagramWS.Selection.Clear()
        FORMWorkspace.DiagramWS.Selection.Add(JctObj(Item.Value).GoJunction)
    End Sub

End Class
