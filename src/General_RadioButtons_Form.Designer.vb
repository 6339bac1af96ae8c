<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class General_RadioButtons_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        LBL_GeneralOptions = New System.Windows.Forms.Label()
        OPT_GeneralOptions_Option1 = New System.Windows.Forms.RadioButton()
        OPT_GeneralOptions_Option2 = New System.Windows.Forms.RadioButton()
        OPT_GeneralOptions_Option3 = New System.Windows.Forms.RadioButton()
        CHK_RememberSelection = New System.Windows.Forms.CheckBox()
        BTN_OK = New System.Windows.Forms.Button()
        BTN_Cancel = New System.Windows.Forms.Button()
        BTN_Help = New System.Windows.Forms.Button()
        TIM_Activate = New System.Windows.Forms.Timer(components)
        SuspendLayout()
        LBL_GeneralOptions.Location = New System.Drawing.Point(12, 12)
        LBL_GeneralOptions.Name = "LBL_GeneralOptions"
        LBL_GeneralOptions.Size = New System.Drawing.Size(416, 40)
        OPT_GeneralOptions_Option1.Location = New System.Drawing.Point(20, 60)
        OPT_GeneralOptions_Option1.Name = "OPT_GeneralOptions_Option1"
        OPT_GeneralOptions_Option1.Size = New System.Drawing.Size(408, 20)
        OPT_GeneralOptions_Option2.Location = New System.Drawing.Point(20, 84)
        OPT_GeneralOptions_Option2.Name = "OPT_GeneralOptions_Option2"
        OPT_GeneralOptions_Option2.Size = New System.Drawing.Size(408, 20)
        OPT_GeneralOptions_Option3.Location = New System.Drawing.Point(20, 108)
        OPT_GeneralOptions_Option3.Name = "OPT_GeneralOptions_Option3"
        OPT_GeneralOptions_Option3.Size = New System.Drawing.Size(408, 20)
        CHK_RememberSelection.Location = New System.Drawing.Point(12, 136)
        CHK_RememberSelection.Name = "CHK_RememberSelection"
        CHK_RememberSelection.Size = New System.Drawing.Size(416, 20)
        CHK_RememberSelection.Text = "Remember my selection"
        BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        BTN_OK.Location = New System.Drawing.Point(188, 168)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.Size = New System.Drawing.Size(75, 25)
        BTN_OK.Text = "OK"
        BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BTN_Cancel.Location = New System.Drawing.Point(270, 168)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        BTN_Cancel.Text = "Cancel"
        BTN_Help.Location = New System.Drawing.Point(352, 168)
        BTN_Help.Name = "BTN_Help"
        BTN_Help.Size = New System.Drawing.Size(75, 25)
        BTN_Help.Text = "Help"
        TIM_Activate.Interval = 200
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ClientSize = New System.Drawing.Size(440, 205)
        Controls.AddRange(New System.Windows.Forms.Control() {LBL_GeneralOptions, OPT_GeneralOptions_Option1, OPT_GeneralOptions_Option2, OPT_GeneralOptions_Option3, CHK_RememberSelection, BTN_OK, BTN_Cancel, BTN_Help})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "General_RadioButtons_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        ResumeLayout(False)
    End Sub

    Friend WithEvents LBL_GeneralOptions As System.Windows.Forms.Label
    Friend WithEvents OPT_GeneralOptions_Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GeneralOptions_Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GeneralOptions_Option3 As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_RememberSelection As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents BTN_Help As System.Windows.Forms.Button
    Friend WithEvents TIM_Activate As System.Windows.Forms.Timer

End Class
