''' <summary>
''' Analysis Setup: the laminar and non-Newtonian loss corrections (AS_LaminarNewtonianCorrectionsUC)
''' and the extended loss model options (ExtendedOptions_Form) of the model. OK takes both in.
''' </summary>
Friend Class AnalysisSetup_Form
    Inherits Form

    Private ReadOnly Corrections As New AS_LaminarNewtonianCorrectionsUC(New AnalysisSetup.FluidPropertiesData) With {.Dock = DockStyle.Fill}
    Private ReadOnly ExtendedOptions As New ExtendedOptions_Form(New AnalysisSetup.MiscData) With {.TopLevel = False, .FormBorderStyle = FormBorderStyle.None, .Dock = DockStyle.Fill, .Visible = True}
    Private WithEvents BTN_OK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private WithEvents BTN_Cancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Friend Sub New()
        Dim Tabs As New TabControl With {.Dock = DockStyle.Fill}
        Tabs.TabPages.Add("Corrections", "Laminar and Non-Newtonian Corrections")
        Tabs.TabPages.Add("Extended", "Extended Options")
        Tabs.TabPages("Corrections").Controls.Add(Corrections)
        Tabs.TabPages("Extended").Controls.Add(ExtendedOptions)
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Buttons.Controls.AddRange(New Control() {BTN_OK, BTN_Cancel})
        Controls.Add(Tabs)
        Controls.Add(Buttons)
        Text = "Analysis Setup"
        ClientSize = New Size(640, 520)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Corrections.TransferATKFInfo()
        ExtendedOptions.TransferData()
        ExtendedOptions.LossModelData.TransferDataToExternalObjects()
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
        DialogResult = DialogResult.OK
    End Sub

End Class
