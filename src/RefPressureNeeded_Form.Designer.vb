<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RefPressureNeeded_Form
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LBL_Message = New System.Windows.Forms.Label()
        GRD_PressuresNotDefined = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        BTN_OK = New System.Windows.Forms.Button()
        SuspendLayout()
        LBL_Message.Location = New System.Drawing.Point(12, 12)
        LBL_Message.Name = "LBL_Message"
        LBL_Message.Size = New System.Drawing.Size(396, 60)
        GRD_PressuresNotDefined.Location = New System.Drawing.Point(12, 78)
        GRD_PressuresNotDefined.Name = "GRD_PressuresNotDefined"
        GRD_PressuresNotDefined.Size = New System.Drawing.Size(396, 200)
        BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        BTN_OK.Location = New System.Drawing.Point(333, 286)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.Size = New System.Drawing.Size(75, 25)
        BTN_OK.Text = "OK"
        AcceptButton = BTN_OK
        CancelButton = BTN_OK
        ClientSize = New System.Drawing.Size(420, 323)
        Controls.AddRange(New System.Windows.Forms.Control() {LBL_Message, GRD_PressuresNotDefined, BTN_OK})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "RefPressureNeeded_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "Reference Pressure Needed"
        ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Message As System.Windows.Forms.Label
    Friend WithEvents GRD_PressuresNotDefined As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents BTN_OK As System.Windows.Forms.Button

End Class
