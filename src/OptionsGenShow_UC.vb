''' <summary>
''' Loads the general show, confirmation, highlight and scenario-opening options from GeneralPref
''' into this panel's controls, then hides or clears some of them by complexity level. The load
''' handler calls LoadGeneralShowOptions first, so the complexity branch overrides the check states
''' just loaded. The save-last-scenario checkbox enables or disables the open-prompt checkbox, and
''' the color button edits the highlight color held as a text box's background.
''' </summary>
Friend Class OptionsGenShow_UC

    Private Sub OptionGenShow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        CommonControls.SetFonts(Me)
        ' Misc selections tab
        Call LoadGeneralShowOptions()
        ' At level 100 or above, tips and scenario options are hidden and unchecked, replacing the
        ' loaded values.
        If ComplexityLevel >= 100 Then
            CHK_ShowTips.Visible = False
            CHK_ShowTips.Checked = False

            CHK_OrthogonalDrawingTips.Visible = False
            CHK_OrthogonalDrawingTips.Checked = False

            ' Shrinks the show frame, then restacks the frames below it with 6-pixel gaps so no
            ' empty space remains.
            FRM_Show.Height = 54
            FRM_Confirm.Top = FRM_Show.Top + FRM_Show.Height + 6
            FRM_Highlight.Top = FRM_Confirm.Top + FRM_Confirm.Height + 6

            FRM_SaveScenario.Visible = False
            CHK_SaveLastScenario.Checked = False
            CHK_ShowOpenPrompt.Checked = False
        End If

        FRM_ActionMsgs.Visible = False
    End Sub

    Private Sub LoadGeneralShowOptions()
        ' Startup and Show Options
        CHK_ASFluidAccuracy.Visible = False
        CHK_ASFluidAccuracy.Checked = False
        ' Shrinks the frame by the hidden checkbox's height so its slot leaves no gap.
        Me.FRM_Show.Height = Me.FRM_Show.Height - Me.CHK_ASFluidAccuracy.Height

        With GeneralPref
            ' Confirmations
            CommonControls.SetCheckBox(CHK_Confirm, CBool(.ConfirmClearOutput))
            ' Highlight
            CommonControls.SetCheckBox(CHK_Highlight, CBool(.HighlightRequired))
            TXT_HighlightColor.BackColor = .HighlightColor
            ' Open Scenarios
            CommonControls.SetCheckBox(CHK_SaveLastScenario, CBool(.SaveLastScenario))
            CommonControls.SetCheckBox(CHK_ShowOpenPrompt, CBool(.PromptWhenOpening))
            CommonControls.SetCheckBox(CHK_ShowStartup, .ShowStartUpWindow)
            CommonControls.SetCheckBox(CHK_ShowTips, CBool(.ShowTipAtStartup))
            CommonControls.SetCheckBox(CHK_OrthogonalDrawingTips, .ShowOrthoTips)
        End With
    End Sub

    Private Sub CHK_SaveLastScenario_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SaveLastScenario.CheckedChanged
        ' The open prompt can be changed only while saving the last scenario is checked.
        If CHK_SaveLastScenario.Checked Then
            CHK_ShowOpenPrompt.Enabled = True
        Else
            CHK_ShowOpenPrompt.Enabled = False
        End If
    End Sub

    Private Sub BTN_SetHighlightColor_Click(sender As Object, e As EventArgs) Handles BTN_SetHighlightColor.Click
        Try
            With FORMMDI.CMDialogColor
                ' Seeds the shared color dialog with the current color so it opens on it.
                .Color = Me.TXT_HighlightColor.BackColor
                .FullOpen = True
                Dim ReturnVal As DialogResult = .ShowDialog()
                ' Cancel leaves the previous highlight color in place.
                If ReturnVal = DialogResult.Cancel Then Exit Sub
                With Me.TXT_HighlightColor
                    .BackColor = FORMMDI.CMDialogColor.Color
                End With
            End With
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

End Class
