''' <summary>
''' A progress window for a long run of steps, such as a batch of model files.
''' </summary>
Friend Class General_ProgressBar_Form

    ''' <summary>
    ''' Sets the caption, the message and the number of steps; OnTop keeps the window above the
    ''' others while the steps run.
    ''' </summary>
    Friend Sub SetUpProgressBarForm(ByVal Caption As String, ByVal Message As String, ByVal Steps As Integer, ByVal OnTop As Boolean)
        Text = Caption
        LBL_Message.Text = Message
        PRG_Progress.Minimum = 0
        PRG_Progress.Maximum = Math.Max(Steps, 1)
        PRG_Progress.Value = 0
        TopMost = OnTop
    End Sub

    ''' <summary>
    ''' Shows that Steps steps are done.
    ''' </summary>
    Friend Sub UpdateProgressBar(ByVal Steps As Integer)
        PRG_Progress.Value = Math.Max(PRG_Progress.Minimum, Math.Min(PRG_Progress.Maximum, Steps))
        LBL_Message.Refresh()
        PRG_Progress.Refresh()
    End Sub

End Class
