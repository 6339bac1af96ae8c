<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisualReportControl_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LST_PipeParameters = New System.Windows.Forms.CheckedListBox()
        Me.LST_JctParameters = New System.Windows.Forms.CheckedListBox()
        Me.LBL_Pipes = New System.Windows.Forms.Label()
        Me.LBL_Jcts = New System.Windows.Forms.Label()
        Me.BTN_Show = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'The pipe and junction parameters to show
        '
        Me.LBL_Pipes.Location = New System.Drawing.Point(12, 9)
        Me.LBL_Pipes.Size = New System.Drawing.Size(250, 18)
        Me.LBL_Pipes.Text = "Pipe Parameters"
        Me.LST_PipeParameters.CheckOnClick = True
        Me.LST_PipeParameters.IntegralHeight = False
        Me.LST_PipeParameters.Location = New System.Drawing.Point(12, 30)
        Me.LST_PipeParameters.Name = "LST_PipeParameters"
        Me.LST_PipeParameters.Size = New System.Drawing.Size(250, 330)
        Me.LBL_Jcts.Location = New System.Drawing.Point(274, 9)
        Me.LBL_Jcts.Size = New System.Drawing.Size(250, 18)
        Me.LBL_Jcts.Text = "Junction Parameters"
        Me.LST_JctParameters.CheckOnClick = True
        Me.LST_JctParameters.IntegralHeight = False
        Me.LST_JctParameters.Location = New System.Drawing.Point(274, 30)
        Me.LST_JctParameters.Name = "LST_JctParameters"
        Me.LST_JctParameters.Size = New System.Drawing.Size(250, 330)
        Me.BTN_Show.Location = New System.Drawing.Point(358, 370)
        Me.BTN_Show.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Show.Text = "Show"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(444, 370)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Cancel.Text = "Cancel"
        '
        'VisualReportControl_Form
        '
        Me.AcceptButton = Me.BTN_Show
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(536, 408)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LBL_Pipes, Me.LST_PipeParameters, Me.LBL_Jcts, Me.LST_JctParameters, Me.BTN_Show, Me.BTN_Cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VisualReportControl_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Visual Report Control"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LST_PipeParameters As System.Windows.Forms.CheckedListBox
    Friend WithEvents LST_JctParameters As System.Windows.Forms.CheckedListBox
    Friend WithEvents LBL_Pipes As System.Windows.Forms.Label
    Friend WithEvents LBL_Jcts As System.Windows.Forms.Label
    Friend WithEvents BTN_Show As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
