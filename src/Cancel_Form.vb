''' <summary>
''' A small wait window: a message while the program works, with a Cancel button where the work can
''' be stopped.
''' </summary>
Friend Class Cancel_Form

    ''' <summary>
    ''' Shows Message under the caption; the Cancel button is shown only with ShowCancel.
    ''' </summary>
    Friend Sub ShowGenericMessage(ByVal Caption As String, ByVal Message As String, ByVal ShowCancel As Boolean)
        Text = Caption
        LBL_Message.Text = Message
        BTN_Cancel.Visible = ShowCancel
        Refresh()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Cancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class
