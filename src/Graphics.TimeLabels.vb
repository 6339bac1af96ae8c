''' <summary>The time step controls of the output and visual report windows after a transient run.</summary>
Partial Module Graphics

    Private ReadOnly TimeLabelTip As New ToolTip

    ''' <summary>The time sliders of the output and visual report take the saved time steps of the transient output, each keeping its step.</summary>
    Friend Sub UpdateTimeIndex()
        If FORMOutput IsNot Nothing Then FORMOutput.SetupSlider(-1)
        If FORMVisual IsNot Nothing Then FORMVisual.SetupSlider(-1)
    End Sub

    ''' <summary>The time labels show the time of their step in the output's time format.</summary>
    Friend Sub UpdateTimeFormatting()
        If FORMOutput IsNot Nothing Then FORMOutput.LBL_TimeStep.Text = FORMOutput.CurrentTimeText(FORMOutput.CurrentStep)
        If FORMVisual IsNot Nothing AndAlso FORMOutput IsNot Nothing Then FORMVisual.LBL_TimeStep.Text = FORMOutput.CurrentTimeText(FORMVisual.CurrentStep, True)
    End Sub

    ''' <summary>The tooltip of the time label of the window (a PrimaryWindowEnum value) names the time display format.</summary>
    Friend Sub UpdateTimeLabelTooltip(ByVal Window As Integer)
        Dim Label As Label = TimeLabel(Window)
        If Label Is Nothing Then Exit Sub
        TimeLabelTip.SetToolTip(Label, "Time format: " & GetNumberFormatTextFromIndex(OutputData.TimeFormatIndex))
    End Sub

    ''' <summary>The time label of the window (a PrimaryWindowEnum value) is made as wide as its text.</summary>
    Friend Sub UpdateTimeLabelSize(ByVal Window As Integer)
        Dim Label As Label = TimeLabel(Window)
        If Label Is Nothing Then Exit Sub
        Label.Width = TextRenderer.MeasureText(Label.Text, Label.Font).Width + Label.Padding.Horizontal
    End Sub

    Private Function TimeLabel(ByVal Window As Integer) As Label
        Select Case Window
            Case PrimaryWindowEnum.OUTPUT_WINDOW
                If FORMOutput IsNot Nothing Then Return FORMOutput.LBL_TimeStep
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                If FORMVisual IsNot Nothing Then Return FORMVisual.LBL_TimeStep
        End Select
        Return Nothing
    End Function

End Module
