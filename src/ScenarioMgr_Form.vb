''' <summary>
''' The scenario manager: the scenario tree, starting on ScenarioMgr.InitialScenarioNum; Load loads
''' the selected scenario. With FormUsage 1 (opening a model) Load also closes the window with OK.
''' </summary>
Friend Class ScenarioMgr_Form
    Inherits Form

    ''' <summary>
    ''' Only the value 1 changes behaviour: a Load click with a scenario selected then sets
    ''' DialogResult to OK, which closes the dialog.
    ''' </summary>
    Friend FormUsage As Integer
    Friend WithEvents ScenarioTree As New ScenarioMgrControl_UC With {.Dock = DockStyle.Fill}
    Friend WithEvents BTN_Load As New Button With {.Text = "Load Scenario", .AutoSize = True}
    ''' <summary>
    ''' Its Cancel result, with CancelButton, lets both this button and Escape close the form.
    ''' </summary>
    Friend WithEvents BTN_Close As New Button With {.Text = "Close", .AutoSize = True, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Dim Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        Buttons.Controls.AddRange(New Control() {BTN_Close, BTN_Load})
        Controls.Add(ScenarioTree)
        Controls.Add(Buttons)
        Text = "Scenario Manager"
        ClientSize = New Size(420, 460)
        StartPosition = FormStartPosition.CenterParent
        CancelButton = BTN_Close
    End Sub

    Private Sub ScenarioMgr_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Builds the tree without selecting the current scenario, so the selection below can start
        ' on InitialScenarioNum; a start outside 1..NumScenarios leaves nothing selected.
        ScenarioTree.LoadScenarioTreeView(False)
        Dim Start As Integer = If(ScenarioMgr.InitialScenarioNum > 0, ScenarioMgr.InitialScenarioNum, ScenarioMgr.CurrentNumber)
        If Start > 0 AndAlso Start <= ScenarioMgr.NumScenarios Then ScenarioTree.FindScenarioNode(ScenarioMgr.Scenario(Start).FullPath, True)
    End Sub

    Private Sub BTN_Load_Click(sender As Object, e As EventArgs) Handles BTN_Load.Click
        If ScenarioTree.SelectedScenario = 0 Then Exit Sub
        ScenarioTree.LoadSelectedScenario()
        If FormUsage = 1 Then DialogResult = DialogResult.OK
        ' Rebuilds the main window's scenario tree so it marks the newly loaded scenario.
        If FORMMDI IsNot Nothing Then FORMMDI.ScenarioMgrControl1.LoadScenarioTreeView(True)
    End Sub

End Class
