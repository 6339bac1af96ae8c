<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Cancel_Form
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LBL_Message = New System.Windows.Forms.Label()
        BTN_Cancel = New System.Windows.Forms.Button()
        SuspendLayout()
        LBL_Message.Location = New System.Drawing.Point(12, 12)
        LBL_Message.Name = "LBL_Message"
        LBL_Message.Size = New System.Drawing.Size(296, 40)
        LBL_Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        BTN_Cancel.Location = New System.Drawing.Point(122, 58)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        BTN_Cancel.Text = "Cancel"
        ClientSize = New System.Drawing.Size(320, 94)
        ControlBox = False
        Controls.AddRange(New System.Windows.Forms.Control() {LBL_Message, BTN_Cancel})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Name = "Cancel_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Message As System.Windows.Forms.Label
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button

End Class
