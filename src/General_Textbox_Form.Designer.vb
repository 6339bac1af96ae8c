<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class General_Textbox_Form
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LBL_Header = New System.Windows.Forms.Label()
        TXT_Name = New System.Windows.Forms.TextBox()
        BTN_OK = New System.Windows.Forms.Button()
        BTN_Cancel = New System.Windows.Forms.Button()
        SuspendLayout()
        LBL_Header.AutoSize = True
        LBL_Header.Location = New System.Drawing.Point(12, 12)
        LBL_Header.Name = "LBL_Header"
        TXT_Name.Location = New System.Drawing.Point(12, 32)
        TXT_Name.Name = "TXT_Name"
        TXT_Name.Size = New System.Drawing.Size(300, 20)
        BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        BTN_OK.Location = New System.Drawing.Point(156, 64)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.Size = New System.Drawing.Size(75, 25)
        BTN_OK.Text = "OK"
        BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BTN_Cancel.Location = New System.Drawing.Point(237, 64)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        BTN_Cancel.Text = "Cancel"
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ClientSize = New System.Drawing.Size(324, 101)
        Controls.AddRange(New System.Windows.Forms.Control() {LBL_Header, TXT_Name, BTN_OK, BTN_Cancel})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "General_Textbox_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LBL_Header As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button

End Class
