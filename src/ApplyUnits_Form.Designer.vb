<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ApplyUnits_Form
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LBL_Header = New System.Windows.Forms.Label()
        LST_Units = New AFTCheckedListBox()
        BTN_All = New System.Windows.Forms.Button()
        BTN_None = New System.Windows.Forms.Button()
        BTN_OK = New System.Windows.Forms.Button()
        BTN_Cancel = New System.Windows.Forms.Button()
        SuspendLayout()
        LBL_Header.Location = New System.Drawing.Point(12, 9)
        LBL_Header.Name = "LBL_Header"
        LBL_Header.Size = New System.Drawing.Size(320, 30)
        LBL_Header.Text = "Apply the preferred units to the output parameters of these unit types:"
        LST_Units.CheckOnClick = True
        LST_Units.Location = New System.Drawing.Point(12, 42)
        LST_Units.Name = "LST_Units"
        LST_Units.Size = New System.Drawing.Size(320, 244)
        BTN_All.Location = New System.Drawing.Point(12, 294)
        BTN_All.Name = "BTN_All"
        BTN_All.Size = New System.Drawing.Size(60, 25)
        BTN_All.Text = "All"
        BTN_None.Location = New System.Drawing.Point(78, 294)
        BTN_None.Name = "BTN_None"
        BTN_None.Size = New System.Drawing.Size(60, 25)
        BTN_None.Text = "None"
        BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        BTN_OK.Location = New System.Drawing.Point(176, 294)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.Size = New System.Drawing.Size(75, 25)
        BTN_OK.Text = "OK"
        BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BTN_Cancel.Location = New System.Drawing.Point(257, 294)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        BTN_Cancel.Text = "Cancel"
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ClientSize = New System.Drawing.Size(344, 331)
        Controls.AddRange(New System.Windows.Forms.Control() {LBL_Header, LST_Units, BTN_All, BTN_None, BTN_OK, BTN_Cancel})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "ApplyUnits_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "Apply Preferred Units"
        ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_Header As System.Windows.Forms.Label
    Friend WithEvents LST_Units As AFTCheckedListBox
    Friend WithEvents BTN_All As System.Windows.Forms.Button
    Friend WithEvents BTN_None As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button

End Class
