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
        Me.CHK_ColorMap = New System.Windows.Forms.CheckBox()
        Me.CHK_ColorMapLegend = New System.Windows.Forms.CheckBox()
        Me.CMB_ColorMapParam = New AFTComboBox()
        Me.CMB_ColorMapUnits = New AFTUnitComboBox()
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
        '
        'The pipe colour map: on or off, in the legend or not, its parameter and units (its rows are made in New)
        '
        Me.CHK_ColorMap.Location = New System.Drawing.Point(536, 8)
        Me.CHK_ColorMap.Name = "CHK_ColorMap"
        Me.CHK_ColorMap.Size = New System.Drawing.Size(120, 20)
        Me.CHK_ColorMap.Text = "Pipe Color Map"
        Me.CHK_ColorMapLegend.Location = New System.Drawing.Point(662, 8)
        Me.CHK_ColorMapLegend.Name = "CHK_ColorMapLegend"
        Me.CHK_ColorMapLegend.Size = New System.Drawing.Size(124, 20)
        Me.CHK_ColorMapLegend.Text = "Show In Legend"
        Me.CMB_ColorMapParam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ColorMapParam.Location = New System.Drawing.Point(536, 30)
        Me.CMB_ColorMapParam.Name = "CMB_ColorMapParam"
        Me.CMB_ColorMapParam.Size = New System.Drawing.Size(250, 21)
        Me.CMB_ColorMapUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_ColorMapUnits.Location = New System.Drawing.Point(536, 58)
        Me.CMB_ColorMapUnits.Name = "CMB_ColorMapUnits"
        Me.CMB_ColorMapUnits.Size = New System.Drawing.Size(250, 21)
        Me.BTN_Show.Location = New System.Drawing.Point(620, 370)
        Me.BTN_Show.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Show.Text = "Show"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(706, 370)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Cancel.Text = "Cancel"
        '
        'VisualReportControl_Form
        '
        Me.AcceptButton = Me.BTN_Show
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(798, 408)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LBL_Pipes, Me.LST_PipeParameters, Me.LBL_Jcts, Me.LST_JctParameters, Me.BTN_Show, Me.BTN_Cancel, Me.CHK_ColorMap, Me.CHK_ColorMapLegend, Me.CMB_ColorMapParam, Me.CMB_ColorMapUnits})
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
    Friend WithEvents CHK_ColorMap As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ColorMapLegend As System.Windows.Forms.CheckBox
    Friend WithEvents CMB_ColorMapParam As AFTComboBox
    Friend WithEvents CMB_ColorMapUnits As AFTUnitComboBox
End Class
