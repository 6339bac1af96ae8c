''' <summary>User Options: the general show and confirm preferences (OptionsGenShow_UC); OK keeps them and writes them to the INI file.</summary>
Friend Class UserOptions_Form
    Inherits Form

    Private ReadOnly GeneralShow As New OptionsGenShow_UC With {.Dock = DockStyle.Fill}
    Private WithEvents BTN_OK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        ' Both buttons dock right, and the one added later docks first, so Cancel sits at the far
        ' right with OK to its left.
        Buttons.Controls.AddRange(New Control() {BTN_OK, BTN_Cancel})
        Controls.Add(GeneralShow)
        ' The fill control is added before the bottom panel, so the panel docks first and the
        ' options control fills only the space left above it.
        Controls.Add(Buttons)
        Text = "User Options"
        ClientSize = New Size(460, 480)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' All values are copied into GeneralPref before the INI write below, so the file gets the
        ' new settings.
        With GeneralPref
            .ConfirmClearOutput = GeneralShow.CHK_Confirm.Checked
            .HighlightRequired = GeneralShow.CHK_Highlight.Checked
            .HighlightColor = GeneralShow.TXT_HighlightColor.BackColor
            .SaveLastScenario = GeneralShow.CHK_SaveLastScenario.Checked
            .PromptWhenOpening = GeneralShow.CHK_ShowOpenPrompt.Checked
            .ShowStartUpWindow = GeneralShow.CHK_ShowStartup.Checked
            .ShowTipAtStartup = GeneralShow.CHK_ShowTips.Checked
            .ShowOrthoTips = GeneralShow.CHK_OrthogonalDrawingTips.Checked
        End With
        Write_INI_GeneralPref()
        ' The Cancel button closes through its own DialogResult, but OK has none, so the dialog is
        ' closed here.
        DialogResult = DialogResult.OK
    End Sub

End Class
