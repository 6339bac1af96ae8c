''' <summary>
''' The batch run window (the global FormBatchManager): the model files to run one after another,
''' or the current model's scenarios to run, whether each run writes its output report (.dat) and
''' its PDF, and Run, which runs them (SolveMod.RunBatch) and lists how each run went.
''' </summary>
Public Class BatchManager_Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Model files list the files added; scenarios list every scenario of the current model.</summary>
    Private Sub OPT_Type_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_ModelFiles.CheckedChanged, OPT_Scenarios.CheckedChanged
        LST_Files.Items.Clear()
        BTN_Add.Enabled = OPT_ModelFiles.Checked
        If Not OPT_Scenarios.Checked Then Exit Sub
        For i As Integer = 1 To ScenarioMgr.NumScenarios
            LST_Files.Items.Add(ScenarioMgr.Scenario(i).FullPath)
        Next
    End Sub

    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click
        If DisplayOpenFileDialog("Add Model File", AFTAppName & " Model (*.fth)|*.fth", ".fth", "", Me) = DialogResult.OK Then LST_Files.Items.Add(FORMMDI.CMDialogOpen.FileName)
    End Sub

    Private Sub BTN_Remove_Click(sender As Object, e As EventArgs) Handles BTN_Remove.Click
        For Each Item As Object In LST_Files.SelectedItems.Cast(Of Object).ToList
            LST_Files.Items.Remove(Item)
        Next
    End Sub

    ''' <summary>Runs the listed model files or scenarios in turn.</summary>
    Private Sub BTN_Run_Click(sender As Object, e As EventArgs) Handles BTN_Run.Click
        If LST_Files.Items.Count = 0 Then Exit Sub
        BatchRunTypeSelected = If(OPT_Scenarios.Checked, BatchRunTypeEnum.SelectedScenarios, BatchRunTypeEnum.ProjectFileList)
        BatchFiles = {""}.Concat(LST_Files.Items.Cast(Of String)).ToArray
        NumberOfBatchFiles = LST_Files.Items.Count
        RunBatch()
    End Sub

End Class
