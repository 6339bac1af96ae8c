''' <summary>
''' The run window that StartSolver shows modally: it runs the solver when it is shown, lets the
''' run be paused or cancelled (read by SolveMod.CancelSolver), and once the run is done opens the
''' output, visual report or graph window the user picks.
''' </summary>
Public Class SolutionProgress_Form

    Friend Enum solutionformEnum
        solutionformDone
        solutionformRunning
    End Enum

    ''' <summary>The window that was active when the run started; StartSolver activates it again.</summary>
    Friend ActiveFrm As Object
    Friend Cancelled As Boolean
    Friend Paused As Boolean
    ''' <summary>Set by the solver when it starts TIM_Auto, which closes the window by itself.</summary>
    Friend UseTimer As Boolean
    Friend SolutionFormStatus As solutionformEnum = solutionformEnum.solutionformDone

    Friend ReadOnly Property Minimized As Boolean
        Get
            Return WindowState = FormWindowState.Minimized
        End Get
    End Property

    Private Sub SolutionProgress_Form_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        BTN_ViewOutput.Enabled = False
        BTN_ViewVisualResults.Enabled = False
        BTN_ViewGraphs.Enabled = False
        SolutionFormStatus = solutionformEnum.solutionformRunning
        Application.DoEvents()
        RunSolver(runsolverEnum.runsolverNewRun)
        SolutionFormStatus = solutionformEnum.solutionformDone
        If Not Visible Then Exit Sub
        If Cancelled Then
            DialogResult = DialogResult.Cancel
        ElseIf Text = "Solution Progress" Then
            Text = "Solution Complete"
        End If
    End Sub

    ''' <summary>Starts the timer that views the output by itself after the given seconds.</summary>
    Friend Sub StartTimer(ByVal Seconds As Single)
        TIM_Auto.Interval = Math.Max(1, CInt(Seconds * 1000.0!))
        TIM_Auto.Enabled = True
    End Sub

    Private Sub TIM_Auto_Tick(sender As Object, e As EventArgs) Handles TIM_Auto.Tick
        TIM_Auto.Enabled = False
        If SolutionFormStatus = solutionformEnum.solutionformRunning Then Exit Sub
        ShowResults(FORMOutput)
    End Sub

    Private Sub BTN_Pause_Click(sender As Object, e As EventArgs) Handles BTN_Pause.Click
        Paused = Not Paused
        BTN_Pause.Text = If(Paused, "Resume", "Pause")
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        APICancel()
    End Sub

    ''' <summary>Cancels the run: the solver stops at its next CancelSolver check, also from a pause.</summary>
    Friend Sub APICancel()
        TIM_Auto.Enabled = False
        Cancelled = True
        SolverCancelFlag = True
        Paused = False
        If SolutionFormStatus <> solutionformEnum.solutionformRunning Then DialogResult = DialogResult.Cancel
    End Sub

    Private Sub SolutionProgress_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window while the solver runs cancels the run.
        If SolutionFormStatus = solutionformEnum.solutionformRunning Then APICancel()
    End Sub

    Private Sub BTN_ViewOutput_Click(sender As Object, e As EventArgs) Handles BTN_ViewOutput.Click
        ShowResults(FORMOutput)
    End Sub

    Private Sub BTN_ViewVisualResults_Click(sender As Object, e As EventArgs) Handles BTN_ViewVisualResults.Click
        ShowResults(FORMVisual)
    End Sub

    Private Sub BTN_ViewGraphs_Click(sender As Object, e As EventArgs) Handles BTN_ViewGraphs.Click
        ShowResults(FormGraphTabber)
    End Sub

    ''' <summary>Loads the results into the output windows and closes with OK on the chosen window.</summary>
    Private Sub ShowResults(ByVal Window As Object)
        TIM_Auto.Enabled = False
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            ViewResults(False, True, True, -1)
        Else
            ViewResults(False, True, True, 0)
        End If
        ActiveFrm = Window
        UseTimer = False
        DialogResult = DialogResult.OK
    End Sub

End Class
