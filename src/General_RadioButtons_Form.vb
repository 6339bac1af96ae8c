''' <summary>
''' A general question window: a message, up to three choices as option buttons, a "remember my
''' choice" box and OK, Cancel and Help. The caller sets the texts and flags, calls ArrangeForm,
''' shows it and reads OptChosen.
''' </summary>
Friend Class General_RadioButtons_Form

    ''' <summary>
    ''' How many of the three options are shown (0 to 3).
    ''' </summary>
    Friend Property NumOptions As Integer = 3
    Friend Property ShowCancel As Boolean = True
    Friend Property ShowRemember As Boolean = False
    Friend Property ShowHelp As Boolean = True

    ''' <summary>
    ''' The help topic (a HelpEnum value) that Help opens; -1 for none.
    ''' </summary>
    Friend Property HelpID As Integer = -1

    ''' <summary>
    ''' The index (0 to 2) of the checked option, or -1 when none is checked.
    ''' </summary>
    Friend ReadOnly Property OptChosen As Integer
        Get
            Dim Options() As RadioButton = {OPT_GeneralOptions_Option1, OPT_GeneralOptions_Option2, OPT_GeneralOptions_Option3}
            For i As Integer = 0 To NumOptions - 1
                If Options(i).Checked Then Return i
            Next i
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Lays the window out for its message and options: the message at its full height, then the
    ''' shown options, the remember box and the buttons. With KeepSize the window keeps its width.
    ''' </summary>
    Friend Sub ArrangeForm(ByVal KeepSize As Boolean)
        Const Margin As Integer = 12
        Dim Width As Integer = If(KeepSize, ClientSize.Width, 440) - 2 * Margin
        Dim Options() As RadioButton = {OPT_GeneralOptions_Option1, OPT_GeneralOptions_Option2, OPT_GeneralOptions_Option3}
        Dim Top As Integer = Margin

        LBL_GeneralOptions.SetBounds(Margin, Top, Width, TextRenderer.MeasureText(LBL_GeneralOptions.Text, LBL_GeneralOptions.Font, New Size(Width, 0), TextFormatFlags.WordBreak).Height)
        Top = LBL_GeneralOptions.Bottom + Margin
        For i As Integer = 0 To Options.Length - 1
            ' Visible reads False until the window is shown, so the option count decides.
            Options(i).Visible = i < NumOptions
            If i >= NumOptions Then Continue For
            Options(i).SetBounds(Margin + 8, Top, Width - 8, Math.Max(Options(i).Height, TextRenderer.MeasureText(Options(i).Text, Options(i).Font, New Size(Width - 28, 0), TextFormatFlags.WordBreak).Height + 4))
            Top = Options(i).Bottom + 4
        Next i
        CHK_RememberSelection.Visible = ShowRemember
        If ShowRemember Then
            CHK_RememberSelection.SetBounds(Margin, Top + 4, Width, CHK_RememberSelection.Height)
            Top = CHK_RememberSelection.Bottom
        End If
        Top += Margin

        BTN_Cancel.Visible = ShowCancel
        BTN_Help.Visible = ShowHelp AndAlso HelpID >= 0
        Dim Right As Integer = Margin + Width
        For Each Button As Button In New Button() {BTN_Help, BTN_Cancel, BTN_OK}
            If (Button Is BTN_Cancel AndAlso Not ShowCancel) OrElse (Button Is BTN_Help AndAlso Not (ShowHelp AndAlso HelpID >= 0)) Then Continue For
            Button.Location = New Point(Right - Button.Width, Top)
            Right = Button.Left - 6
        Next Button
        ClientSize = New Size(Width + 2 * Margin, BTN_OK.Bottom + Margin)
    End Sub

    ''' <summary>
    ''' Brings the window to the front once it is shown, as it can open while another window is
    ''' still drawing.
    ''' </summary>
    Friend Sub SetTimer()
        TIM_Activate.Enabled = True
    End Sub

    Private Sub TIM_Activate_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TIM_Activate.Tick
        TIM_Activate.Enabled = False
        Activate()
    End Sub

    Private Sub BTN_Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Help.Click
        RENVEVIAHelp(CType(HelpID, HelpEnum)).OpenHelpFile()
    End Sub

End Class
