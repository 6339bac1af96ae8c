<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectScenario_Form
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LST_Scenarios = New AFTCheckedListBox()
        BTN_OK = New System.Windows.Forms.Button()
        BTN_Cancel = New System.Windows.Forms.Button()
        SuspendLayout()
        LST_Scenarios.CheckOnClick = True
        LST_Scenarios.Location = New System.Drawing.Point(12, 12)
        LST_Scenarios.Name = "LST_Scenarios"
        LST_Scenarios.Size = New System.Drawing.Size(260, 214)
        BTN_OK.Location = New System.Drawing.Point(116, 234)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.Size = New System.Drawing.Size(75, 25)
        BTN_OK.Text = "OK"
        BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BTN_Cancel.Location = New System.Drawing.Point(197, 234)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        BTN_Cancel.Text = "Cancel"
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ClientSize = New System.Drawing.Size(284, 271)
        Controls.AddRange(New System.Windows.Forms.Control() {LST_Scenarios, BTN_OK, BTN_Cancel})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "SelectScenario_Form"
        ShowInTaskbar = False
        Text = "Select Scenarios"
        ResumeLayout(False)
    End Sub

    Friend WithEvents LST_Scenarios As AFTCheckedListBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button

End Class
