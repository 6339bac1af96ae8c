''' <summary>
''' Picks scenarios: every scenario of the model in a checked list, starting from the scenario
''' manager's selected scenarios. OK makes the checked ones the manager's selection.
''' </summary>
Friend Class SelectScenario_Form

    ''' <summary>
    ''' The current scenario stays checked and cannot be unchecked.
    ''' </summary>
    Friend Property DisableCurrent As Boolean

    Private Sub SelectScenario_Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim Selected As New List(Of Integer)
        With ComponentData.ScenarioMgr
            For i As Integer = 1 To .NumberOfSelectedScenarios
                Selected.Add(CInt(ComponentData.ScenarioMgr(i)))
            Next i
            LST_Scenarios.BindStart()
            For i As Integer = 1 To .NumScenarios
                LST_Scenarios.AFTListAdd(.Scenario(i).Name, i)
            Next i
            LST_Scenarios.BindEnd()
            For i As Integer = 0 To LST_Scenarios.Items.Count - 1
                Dim Index As Integer = AFTListValueAt(LST_Scenarios.Items, i)
                LST_Scenarios.SetItemChecked(i, Selected.Contains(Index) OrElse (DisableCurrent AndAlso Index = .CurrentNumber))
            Next i
        End With
    End Sub

    Private Sub LST_Scenarios_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles LST_Scenarios.ItemCheck
        If DisableCurrent AndAlso AFTListValueAt(LST_Scenarios.Items, e.Index) = ComponentData.ScenarioMgr.CurrentNumber Then e.NewValue = CheckState.Checked
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_OK.Click
        With ComponentData.ScenarioMgr
            .ClearSelectedScenarios()
            For Each Item As AFTListItem In LST_Scenarios.CheckedItems
                .AddToSelectedScenarios(Item.Value)
            Next Item
        End With
        DialogResult = DialogResult.OK
    End Sub

End Class
