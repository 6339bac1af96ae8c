<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class General_Info_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LBL_Header = New System.Windows.Forms.Label()
        Me.LBL_Question = New System.Windows.Forms.Label()
        Me.LST_Info = New AFTListBox()
        Me.BTN_Help = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.BTN_No = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBL_Header
        '
        Me.LBL_Header.Location = New System.Drawing.Point(12, 9)
        Me.LBL_Header.Name = "LBL_Header"
        Me.LBL_Header.Size = New System.Drawing.Size(576, 20)
        Me.LBL_Header.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        '
        'LBL_Question
        '
        Me.LBL_Question.Location = New System.Drawing.Point(12, 32)
        Me.LBL_Question.Name = "LBL_Question"
        Me.LBL_Question.Size = New System.Drawing.Size(576, 40)
        Me.LBL_Question.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        '
        'LST_Info
        '
        Me.LST_Info.Location = New System.Drawing.Point(12, 76)
        Me.LST_Info.Name = "LST_Info"
        Me.LST_Info.HorizontalScrollbar = True
        Me.LST_Info.IntegralHeight = False
        Me.LST_Info.Size = New System.Drawing.Size(576, 280)
        Me.LST_Info.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        '
        'BTN_Help
        '
        Me.BTN_Help.Location = New System.Drawing.Point(12, 366)
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Help.Text = "Help"
        Me.BTN_Help.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        '
        'BTN_OK
        '
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(336, 366)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(80, 26)
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        '
        'BTN_No
        '
        Me.BTN_No.DialogResult = System.Windows.Forms.DialogResult.No
        Me.BTN_No.Location = New System.Drawing.Point(422, 366)
        Me.BTN_No.Name = "BTN_No"
        Me.BTN_No.Size = New System.Drawing.Size(80, 26)
        Me.BTN_No.Text = "No"
        Me.BTN_No.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(508, 366)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        '
        'General_Info_Form
        '
        Me.AcceptButton = Me.BTN_OK
        Me.ClientSize = New System.Drawing.Size(600, 402)
        Me.Controls.Add(Me.LBL_Header)
        Me.Controls.Add(Me.LBL_Question)
        Me.Controls.Add(Me.LST_Info)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_No)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.MinimizeBox = False
        Me.Name = "General_Info_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LBL_Header As System.Windows.Forms.Label
    Friend WithEvents LBL_Question As System.Windows.Forms.Label
    Friend WithEvents LST_Info As AFTListBox
    Friend WithEvents BTN_Help As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_No As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
