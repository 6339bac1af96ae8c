''' <summary>
''' Dialog whose two combo boxes offer the values 1 to 20, filled only when a caller runs
''' loadCombos, since Load does not; each call appends another copy of the list. Button1 closes with
''' OK, Button2 with Cancel, and Enter triggers Button1 only when EnterToCloseForm is set.
''' </summary>
Friend Class PrintPageColRow_Form

    Private Sub PrintFrmPages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If ComponentData.GeneralPref.EnterToCloseForm Then 'Enter keypress to close window
            AcceptButton = Button1
        Else
            AcceptButton = Nothing
        End If

        CommonControls.SetFonts(Me)

    End Sub

    Friend Sub loadCombos()
        For I As Integer = 1 To 20
            ComboBox1.Items.Add(I.ToString)
            ComboBox2.Items.Add(I.ToString)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
