<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtendedOptions_Form
    Inherits Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OPT_LossModel_Traditional = New System.Windows.Forms.RadioButton
        Me.OPT_EquivLengths = New System.Windows.Forms.RadioButton
        Me.OPT_LossModel_Darby3K = New System.Windows.Forms.RadioButton
        Me.FRM_LossModelOptions = New System.Windows.Forms.GroupBox
        Me.FRM_EqivalentLength = New System.Windows.Forms.GroupBox
        Me.OPT_EquivLength_Metric = New System.Windows.Forms.RadioButton
        Me.OPT_EquivLength_English = New System.Windows.Forms.RadioButton
        Me.FRM_LossModelOptions.SuspendLayout()
        Me.FRM_EqivalentLength.SuspendLayout()
        Me.SuspendLayout()
        '
        'OPT_LossModel_Traditional
        '
        Me.OPT_LossModel_Traditional.AutoSize = True
        Me.OPT_LossModel_Traditional.Location = New System.Drawing.Point(25, 24)
        Me.OPT_LossModel_Traditional.Name = "OPT_LossModel_Traditional"
        Me.OPT_LossModel_Traditional.Size = New System.Drawing.Size(123, 17)
        Me.OPT_LossModel_Traditional.TabIndex = 0
        Me.OPT_LossModel_Traditional.TabStop = True
        Me.OPT_LossModel_Traditional.Text = "1-K (Traditional) Only"
        Me.OPT_LossModel_Traditional.UseVisualStyleBackColor = True
        '
        'OPT_EquivLengths
        '
        Me.OPT_EquivLengths.AutoSize = True
        Me.OPT_EquivLengths.Location = New System.Drawing.Point(25, 71)
        Me.OPT_EquivLengths.Name = "OPT_EquivLengths"
        Me.OPT_EquivLengths.Size = New System.Drawing.Size(154, 17)
        Me.OPT_EquivLengths.TabIndex = 3
        Me.OPT_EquivLengths.TabStop = True
        Me.OPT_EquivLengths.Text = "Include Equivalent Lengths"
        Me.OPT_EquivLengths.UseVisualStyleBackColor = True
        '
        'OPT_LossModel_Darby3K
        '
        Me.OPT_LossModel_Darby3K.AutoSize = True
        Me.OPT_LossModel_Darby3K.Location = New System.Drawing.Point(25, 48)
        Me.OPT_LossModel_Darby3K.Name = "OPT_LossModel_Darby3K"
        Me.OPT_LossModel_Darby3K.Size = New System.Drawing.Size(116, 17)
        Me.OPT_LossModel_Darby3K.TabIndex = 1
        Me.OPT_LossModel_Darby3K.TabStop = True
        Me.OPT_LossModel_Darby3K.Text = "Include 3-K (Darby)"
        Me.OPT_LossModel_Darby3K.UseVisualStyleBackColor = True
        '
        'FRM_LossModelOptions
        '
        Me.FRM_LossModelOptions.Controls.Add(Me.OPT_EquivLengths)
        Me.FRM_LossModelOptions.Controls.Add(Me.OPT_LossModel_Traditional)
        Me.FRM_LossModelOptions.Controls.Add(Me.OPT_LossModel_Darby3K)
        Me.FRM_LossModelOptions.Controls.Add(Me.FRM_EqivalentLength)
        Me.FRM_LossModelOptions.Location = New System.Drawing.Point(23, 12)
        Me.FRM_LossModelOptions.Name = "FRM_LossModelOptions"
        Me.FRM_LossModelOptions.Size = New System.Drawing.Size(210, 154)
        Me.FRM_LossModelOptions.TabIndex = 0
        Me.FRM_LossModelOptions.TabStop = False
        Me.FRM_LossModelOptions.Text = "Loss Models Available"
        '
        'FRM_EqivalentLength
        '
        Me.FRM_EqivalentLength.Controls.Add(Me.OPT_EquivLength_Metric)
        Me.FRM_EqivalentLength.Controls.Add(Me.OPT_EquivLength_English)
        Me.FRM_EqivalentLength.Location = New System.Drawing.Point(16, 73)
        Me.FRM_EqivalentLength.Name = "FRM_EqivalentLength"
        Me.FRM_EqivalentLength.Size = New System.Drawing.Size(179, 64)
        Me.FRM_EqivalentLength.TabIndex = 2
        Me.FRM_EqivalentLength.TabStop = False
        '
        'OPT_EquivLength_Metric
        '
        Me.OPT_EquivLength_Metric.AutoSize = True
        Me.OPT_EquivLength_Metric.Location = New System.Drawing.Point(26, 38)
        Me.OPT_EquivLength_Metric.Name = "OPT_EquivLength_Metric"
        Me.OPT_EquivLength_Metric.Size = New System.Drawing.Size(54, 17)
        Me.OPT_EquivLength_Metric.TabIndex = 1
        Me.OPT_EquivLength_Metric.TabStop = True
        Me.OPT_EquivLength_Metric.Text = "Metric"
        Me.OPT_EquivLength_Metric.UseVisualStyleBackColor = True
        '
        'OPT_EquivLength_English
        '
        Me.OPT_EquivLength_English.AutoSize = True
        Me.OPT_EquivLength_English.Location = New System.Drawing.Point(26, 19)
        Me.OPT_EquivLength_English.Name = "OPT_EquivLength_English"
        Me.OPT_EquivLength_English.Size = New System.Drawing.Size(59, 17)
        Me.OPT_EquivLength_English.TabIndex = 0
        Me.OPT_EquivLength_English.TabStop = True
        Me.OPT_EquivLength_English.Text = "English"
        Me.OPT_EquivLength_English.UseVisualStyleBackColor = True
        '
        'ExtendedOptions_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(256, 180)
        Me.Controls.Add(Me.FRM_LossModelOptions)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExtendedOptions_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Extended Options"
        Me.FRM_LossModelOptions.ResumeLayout(False)
        Me.FRM_LossModelOptions.PerformLayout()
        Me.FRM_EqivalentLength.ResumeLayout(False)
        Me.FRM_EqivalentLength.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OPT_LossModel_Traditional As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_EquivLengths As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_LossModel_Darby3K As System.Windows.Forms.RadioButton
    Friend WithEvents FRM_LossModelOptions As System.Windows.Forms.GroupBox
    Friend WithEvents FRM_EqivalentLength As System.Windows.Forms.GroupBox
    Friend WithEvents OPT_EquivLength_Metric As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_EquivLength_English As System.Windows.Forms.RadioButton
End Class
