<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class General_ProgressBar_Form
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LBL_Message = New System.Windows.Forms.Label()
        PRG_Progress = New System.Windows.Forms.ProgressBar()
        SuspendLayout()
        LBL_Message.Location = New System.Drawing.Point(12, 12)
        LBL_Message.Name = "LBL_Message"
        LBL_Message.Size = New System.Drawing.Size(336, 20)
        PRG_Progress.Location = New System.Drawing.Point(12, 38)
        PRG_Progress.Name = "PRG_Progress"
        PRG_Progress.Size = New System.Drawing.Size(336, 20)
        ClientSize = New System.Drawing.Size(360, 72)
        ControlBox = False
        Controls.AddRange(New System.Windows.Forms.Control() {LBL_Message, PRG_Progress})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Name = "General_ProgressBar_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Message As System.Windows.Forms.Label
    Friend WithEvents PRG_Progress As System.Windows.Forms.ProgressBar

End Class
