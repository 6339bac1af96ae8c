<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailedTeeCheck_Form
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DetailedTeeCheck_Form))
        Me.GRD_Tees = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.BTN_Tees_Arrange = New System.Windows.Forms.Button()
        Me.FRM_Tees = New System.Windows.Forms.GroupBox()
        Me.BTN_Tees_Reset = New System.Windows.Forms.Button()
        Me.BTN_Tees_ShowWorkspace = New System.Windows.Forms.Button()
        Me.BTN_Tees_All = New System.Windows.Forms.Button()
        Me.BTN_Tees_None = New System.Windows.Forms.Button()
        Me.BTN_Tees_Invert = New System.Windows.Forms.Button()
        Me.BTN_Tees_Auto = New System.Windows.Forms.Button()
        Me.BTN_Tees_User = New System.Windows.Forms.Button()
        Me.FRM_Pipes = New System.Windows.Forms.GroupBox()
        Me.OPT_UpdatedOrder = New System.Windows.Forms.RadioButton()
        Me.OPT_OriginalOrder = New System.Windows.Forms.RadioButton()
        Me.PIC_Diagram = New System.Windows.Forms.PictureBox()
        Me.LBL_Pipes_a = New System.Windows.Forms.Label()
        Me.LBL_Pipes_b = New System.Windows.Forms.Label()
        Me.LBL_Pipes_c = New System.Windows.Forms.Label()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_OK = New System.Windows.Forms.Button()
        CType(Me.GRD_Tees, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FRM_Tees.SuspendLayout()
        Me.FRM_Pipes.SuspendLayout()
        CType(Me.PIC_Diagram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRD_Tees
        '
        Me.GRD_Tees.BackColorSel = System.Drawing.SystemColors.Info
        Me.GRD_Tees.Cols = 11
        Me.GRD_Tees.ColumnInfo = resources.GetString("GRD_Tees.ColumnInfo")
        Me.GRD_Tees.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.GRD_Tees.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GRD_Tees.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GRD_Tees.ForeColorSel = System.Drawing.SystemColors.WindowText
        Me.GRD_Tees.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GRD_Tees.Location = New System.Drawing.Point(6, 19)
        Me.GRD_Tees.Name = "GRD_Tees"
        Me.GRD_Tees.NodeClosedPicture = Nothing
        Me.GRD_Tees.NodeOpenPicture = Nothing
        Me.GRD_Tees.OutlineCol = -1
        Me.GRD_Tees.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GRD_Tees.ScrollOptions = CType(1, C1.Win.C1FlexGrid.ScrollFlags)
        Me.GRD_Tees.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
        Me.GRD_Tees.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
        Me.GRD_Tees.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.GRD_Tees.Size = New System.Drawing.Size(337, 258)
        Me.GRD_Tees.StyleInfo = resources.GetString("GRD_Tees.StyleInfo")
        Me.GRD_Tees.TabIndex = 18
        Me.GRD_Tees.TreeColor = System.Drawing.Color.DarkGray
        '
        'BTN_Tees_Arrange
        '
        Me.BTN_Tees_Arrange.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_Arrange.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_Arrange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_Arrange.Location = New System.Drawing.Point(13, 311)
        Me.BTN_Tees_Arrange.Name = "BTN_Tees_Arrange"
        Me.BTN_Tees_Arrange.Size = New System.Drawing.Size(57, 23)
        Me.BTN_Tees_Arrange.TabIndex = 19
        Me.BTN_Tees_Arrange.Text = "Arrange"
        Me.BTN_Tees_Arrange.UseVisualStyleBackColor = False
        '
        'FRM_Tees
        '
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_Reset)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_ShowWorkspace)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_All)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_Arrange)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_None)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_Invert)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_Auto)
        Me.FRM_Tees.Controls.Add(Me.BTN_Tees_User)
        Me.FRM_Tees.Controls.Add(Me.GRD_Tees)
        Me.FRM_Tees.Location = New System.Drawing.Point(35, 22)
        Me.FRM_Tees.Name = "FRM_Tees"
        Me.FRM_Tees.Size = New System.Drawing.Size(351, 347)
        Me.FRM_Tees.TabIndex = 20
        Me.FRM_Tees.TabStop = False
        Me.FRM_Tees.Text = "Detailed Tees"
        '
        'BTN_Tees_Reset
        '
        Me.BTN_Tees_Reset.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_Reset.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_Reset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_Reset.Location = New System.Drawing.Point(70, 311)
        Me.BTN_Tees_Reset.Name = "BTN_Tees_Reset"
        Me.BTN_Tees_Reset.Size = New System.Drawing.Size(51, 23)
        Me.BTN_Tees_Reset.TabIndex = 26
        Me.BTN_Tees_Reset.Text = "Reset"
        Me.BTN_Tees_Reset.UseVisualStyleBackColor = False
        '
        'BTN_Tees_ShowWorkspace
        '
        Me.BTN_Tees_ShowWorkspace.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_ShowWorkspace.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_ShowWorkspace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_ShowWorkspace.Location = New System.Drawing.Point(121, 311)
        Me.BTN_Tees_ShowWorkspace.Name = "BTN_Tees_ShowWorkspace"
        Me.BTN_Tees_ShowWorkspace.Size = New System.Drawing.Size(133, 23)
        Me.BTN_Tees_ShowWorkspace.TabIndex = 25
        Me.BTN_Tees_ShowWorkspace.Text = "Show On Workspace"
        Me.BTN_Tees_ShowWorkspace.UseVisualStyleBackColor = False
        '
        'BTN_Tees_All
        '
        Me.BTN_Tees_All.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTN_Tees_All.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_All.Location = New System.Drawing.Point(13, 283)
        Me.BTN_Tees_All.Name = "BTN_Tees_All"
        Me.BTN_Tees_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Tees_All.Size = New System.Drawing.Size(42, 22)
        Me.BTN_Tees_All.TabIndex = 20
        Me.BTN_Tees_All.Text = "All"
        Me.BTN_Tees_All.UseVisualStyleBackColor = False
        '
        'BTN_Tees_None
        '
        Me.BTN_Tees_None.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTN_Tees_None.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_None.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_None.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_None.Location = New System.Drawing.Point(55, 283)
        Me.BTN_Tees_None.Name = "BTN_Tees_None"
        Me.BTN_Tees_None.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Tees_None.Size = New System.Drawing.Size(42, 22)
        Me.BTN_Tees_None.TabIndex = 21
        Me.BTN_Tees_None.Text = "Non&e"
        Me.BTN_Tees_None.UseVisualStyleBackColor = False
        '
        'BTN_Tees_Invert
        '
        Me.BTN_Tees_Invert.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTN_Tees_Invert.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_Invert.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_Invert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_Invert.Location = New System.Drawing.Point(97, 283)
        Me.BTN_Tees_Invert.Name = "BTN_Tees_Invert"
        Me.BTN_Tees_Invert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Tees_Invert.Size = New System.Drawing.Size(51, 22)
        Me.BTN_Tees_Invert.TabIndex = 24
        Me.BTN_Tees_Invert.Text = "Invert"
        Me.BTN_Tees_Invert.UseVisualStyleBackColor = False
        '
        'BTN_Tees_Auto
        '
        Me.BTN_Tees_Auto.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTN_Tees_Auto.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_Auto.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_Auto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_Auto.Location = New System.Drawing.Point(148, 283)
        Me.BTN_Tees_Auto.Name = "BTN_Tees_Auto"
        Me.BTN_Tees_Auto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Tees_Auto.Size = New System.Drawing.Size(42, 22)
        Me.BTN_Tees_Auto.TabIndex = 22
        Me.BTN_Tees_Auto.Text = "Auto"
        Me.BTN_Tees_Auto.UseVisualStyleBackColor = False
        '
        'BTN_Tees_User
        '
        Me.BTN_Tees_User.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BTN_Tees_User.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Tees_User.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Tees_User.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Tees_User.Location = New System.Drawing.Point(190, 283)
        Me.BTN_Tees_User.Name = "BTN_Tees_User"
        Me.BTN_Tees_User.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Tees_User.Size = New System.Drawing.Size(46, 22)
        Me.BTN_Tees_User.TabIndex = 23
        Me.BTN_Tees_User.Text = "User"
        Me.BTN_Tees_User.UseVisualStyleBackColor = False
        '
        'FRM_Pipes
        '
        Me.FRM_Pipes.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Pipes.Controls.Add(Me.OPT_UpdatedOrder)
        Me.FRM_Pipes.Controls.Add(Me.OPT_OriginalOrder)
        Me.FRM_Pipes.Controls.Add(Me.PIC_Diagram)
        Me.FRM_Pipes.Controls.Add(Me.LBL_Pipes_a)
        Me.FRM_Pipes.Controls.Add(Me.LBL_Pipes_b)
        Me.FRM_Pipes.Controls.Add(Me.LBL_Pipes_c)
        Me.FRM_Pipes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Pipes.Location = New System.Drawing.Point(418, 22)
        Me.FRM_Pipes.Name = "FRM_Pipes"
        Me.FRM_Pipes.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Pipes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Pipes.Size = New System.Drawing.Size(348, 347)
        Me.FRM_Pipes.TabIndex = 21
        Me.FRM_Pipes.TabStop = False
        Me.FRM_Pipes.Text = "Arrangement"
        '
        'OPT_UpdatedOrder
        '
        Me.OPT_UpdatedOrder.AutoSize = True
        Me.OPT_UpdatedOrder.Location = New System.Drawing.Point(170, 19)
        Me.OPT_UpdatedOrder.Name = "OPT_UpdatedOrder"
        Me.OPT_UpdatedOrder.Size = New System.Drawing.Size(129, 17)
        Me.OPT_UpdatedOrder.TabIndex = 52
        Me.OPT_UpdatedOrder.Text = "Updated Arrangement"
        Me.OPT_UpdatedOrder.UseVisualStyleBackColor = True
        '
        'OPT_OriginalOrder
        '
        Me.OPT_OriginalOrder.AutoSize = True
        Me.OPT_OriginalOrder.Checked = True
        Me.OPT_OriginalOrder.Location = New System.Drawing.Point(41, 19)
        Me.OPT_OriginalOrder.Name = "OPT_OriginalOrder"
        Me.OPT_OriginalOrder.Size = New System.Drawing.Size(123, 17)
        Me.OPT_OriginalOrder.TabIndex = 51
        Me.OPT_OriginalOrder.TabStop = True
        Me.OPT_OriginalOrder.Text = "Original Arrangement"
        Me.OPT_OriginalOrder.UseVisualStyleBackColor = True
        '
        'PIC_Diagram
        '
        Me.PIC_Diagram.Location = New System.Drawing.Point(76, 85)
        Me.PIC_Diagram.Name = "PIC_Diagram"
        Me.PIC_Diagram.Size = New System.Drawing.Size(192, 192)
        Me.PIC_Diagram.TabIndex = 50
        Me.PIC_Diagram.TabStop = False
        '
        'LBL_Pipes_a
        '
        Me.LBL_Pipes_a.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Pipes_a.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Pipes_a.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Pipes_a.Location = New System.Drawing.Point(14, 171)
        Me.LBL_Pipes_a.Name = "LBL_Pipes_a"
        Me.LBL_Pipes_a.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Pipes_a.Size = New System.Drawing.Size(45, 43)
        Me.LBL_Pipes_a.TabIndex = 2
        Me.LBL_Pipes_a.Text = "a:"
        '
        'LBL_Pipes_b
        '
        Me.LBL_Pipes_b.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Pipes_b.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Pipes_b.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Pipes_b.Location = New System.Drawing.Point(274, 171)
        Me.LBL_Pipes_b.Name = "LBL_Pipes_b"
        Me.LBL_Pipes_b.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Pipes_b.Size = New System.Drawing.Size(54, 43)
        Me.LBL_Pipes_b.TabIndex = 6
        Me.LBL_Pipes_b.Text = "b:"
        '
        'LBL_Pipes_c
        '
        Me.LBL_Pipes_c.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Pipes_c.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Pipes_c.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Pipes_c.Location = New System.Drawing.Point(126, 288)
        Me.LBL_Pipes_c.Name = "LBL_Pipes_c"
        Me.LBL_Pipes_c.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Pipes_c.Size = New System.Drawing.Size(56, 46)
        Me.LBL_Pipes_c.TabIndex = 4
        Me.LBL_Pipes_c.Text = "c:"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.renvevia16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(676, 375)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 27)
        Me.BTN_Cancel.TabIndex = 23
        Me.BTN_Cancel.Text = "     Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_OK.Image = My.Resources.Resources.renvevia16_check
        Me.BTN_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_OK.Location = New System.Drawing.Point(580, 375)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_OK.Size = New System.Drawing.Size(90, 27)
        Me.BTN_OK.TabIndex = 22
        Me.BTN_OK.Text = "O&K"
        Me.BTN_OK.UseVisualStyleBackColor = False
        '
        'DetailedTeeCheck_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(811, 449)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.FRM_Pipes)
        Me.Controls.Add(Me.FRM_Tees)
        Me.Name = "DetailedTeeCheck_Form"
        Me.Text = "Detailed Tee Check"
        CType(Me.GRD_Tees, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FRM_Tees.ResumeLayout(False)
        Me.FRM_Pipes.ResumeLayout(False)
        Me.FRM_Pipes.PerformLayout()
        CType(Me.PIC_Diagram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GRD_Tees As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents BTN_Tees_Arrange As System.Windows.Forms.Button
    Friend WithEvents FRM_Tees As System.Windows.Forms.GroupBox
    Public WithEvents BTN_Tees_All As System.Windows.Forms.Button
    Public WithEvents BTN_Tees_None As System.Windows.Forms.Button
    Public WithEvents BTN_Tees_Invert As System.Windows.Forms.Button
    Public WithEvents BTN_Tees_Auto As System.Windows.Forms.Button
    Public WithEvents BTN_Tees_User As System.Windows.Forms.Button
    Public WithEvents FRM_Pipes As GroupBox
    Friend WithEvents PIC_Diagram As PictureBox
    Public WithEvents LBL_Pipes_a As Label
    Public WithEvents LBL_Pipes_b As Label
    Public WithEvents LBL_Pipes_c As Label
    Friend WithEvents BTN_Tees_ShowWorkspace As Button
    Friend WithEvents OPT_UpdatedOrder As RadioButton
    Friend WithEvents OPT_OriginalOrder As RadioButton
    Public WithEvents BTN_Cancel As Button
    Public WithEvents BTN_OK As Button
    Friend WithEvents BTN_Tees_Reset As Button
End Class
