<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IntelliquipSearch_Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Form_Initialize_Renamed()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CMB_Frequency As CodeBase.AFTComboBox
    Public WithEvents LBL_Frequency As System.Windows.Forms.Label
    Public WithEvents FRM_Frequency As System.Windows.Forms.GroupBox
    Public WithEvents BTN_Search As System.Windows.Forms.Button
    Public WithEvents BTN_Cancel As System.Windows.Forms.Button
    Public WithEvents CMB_Head As CodeBase.AFTComboBox
    Public WithEvents CMB_Viscosity As CodeBase.AFTComboBox
    Public WithEvents CMB_Temperature As CodeBase.AFTComboBox
    Public WithEvents CMB_Pressure As CodeBase.AFTComboBox
    Public WithEvents CMB_Density As CodeBase.AFTComboBox
    Public WithEvents CMB_VolumetricFlow As CodeBase.AFTComboBox
    Public WithEvents LBL_Head As System.Windows.Forms.Label
    Public WithEvents LBL_Viscosity As System.Windows.Forms.Label
    Public WithEvents LBL_Temperature As System.Windows.Forms.Label
    Public WithEvents LBL_Pressure As System.Windows.Forms.Label
    Public WithEvents LBL_Density As System.Windows.Forms.Label
    Public WithEvents LBL_VolumetricFlow As System.Windows.Forms.Label
    Public WithEvents FRM_PreferredUnits As System.Windows.Forms.GroupBox
    Public WithEvents OPT_IQDataSource_PreviouslyDownloaded As System.Windows.Forms.RadioButton
    Public WithEvents OPT_IQDataSource_IntelliquipWebsite As System.Windows.Forms.RadioButton
    Public WithEvents FRM_IQDataSource As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FRM_Frequency = New System.Windows.Forms.GroupBox()
        Me.CMB_Frequency = New CodeBase.AFTComboBox()
        Me.LBL_Frequency = New System.Windows.Forms.Label()
        Me.BTN_Search = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.FRM_PreferredUnits = New System.Windows.Forms.GroupBox()
        Me.CMB_Head = New CodeBase.AFTComboBox()
        Me.CMB_Viscosity = New CodeBase.AFTComboBox()
        Me.CMB_Temperature = New CodeBase.AFTComboBox()
        Me.CMB_Pressure = New CodeBase.AFTComboBox()
        Me.CMB_Density = New CodeBase.AFTComboBox()
        Me.CMB_VolumetricFlow = New CodeBase.AFTComboBox()
        Me.LBL_Head = New System.Windows.Forms.Label()
        Me.LBL_Viscosity = New System.Windows.Forms.Label()
        Me.LBL_Temperature = New System.Windows.Forms.Label()
        Me.LBL_Pressure = New System.Windows.Forms.Label()
        Me.LBL_Density = New System.Windows.Forms.Label()
        Me.LBL_VolumetricFlow = New System.Windows.Forms.Label()
        Me.FRM_IQDataSource = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_FileOpen = New System.Windows.Forms.Button()
        Me.OPT_IQDataSource_PreviouslyDownloaded = New System.Windows.Forms.RadioButton()
        Me.OPT_IQDataSource_IntelliquipWebsite = New System.Windows.Forms.RadioButton()
        Me.FRM_Frequency.SuspendLayout()
        Me.FRM_PreferredUnits.SuspendLayout()
        Me.FRM_IQDataSource.SuspendLayout()
        Me.SuspendLayout()
        '
        'FRM_Frequency
        '
        Me.FRM_Frequency.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_Frequency.Controls.Add(Me.CMB_Frequency)
        Me.FRM_Frequency.Controls.Add(Me.LBL_Frequency)
        Me.FRM_Frequency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_Frequency.Location = New System.Drawing.Point(38, 288)
        Me.FRM_Frequency.Name = "FRM_Frequency"
        Me.FRM_Frequency.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_Frequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_Frequency.Size = New System.Drawing.Size(202, 48)
        Me.FRM_Frequency.TabIndex = 4
        Me.FRM_Frequency.TabStop = False
        Me.FRM_Frequency.Text = "Frequency"
        '
        'CMB_Frequency
        '
        Me.CMB_Frequency.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Frequency.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Frequency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Frequency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Frequency.Location = New System.Drawing.Point(15, 18)
        Me.CMB_Frequency.Name = "CMB_Frequency"
        Me.CMB_Frequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Frequency.Size = New System.Drawing.Size(74, 21)
        Me.CMB_Frequency.TabIndex = 0
        '
        'LBL_Frequency
        '
        Me.LBL_Frequency.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Frequency.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Frequency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Frequency.Location = New System.Drawing.Point(97, 22)
        Me.LBL_Frequency.Name = "LBL_Frequency"
        Me.LBL_Frequency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Frequency.Size = New System.Drawing.Size(29, 19)
        Me.LBL_Frequency.TabIndex = 1
        Me.LBL_Frequency.Text = "H&z"
        '
        'BTN_Search
        '
        Me.BTN_Search.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Search.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Search.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Search.Location = New System.Drawing.Point(38, 342)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Search.Size = New System.Drawing.Size(148, 23)
        Me.BTN_Search.TabIndex = 5
        Me.BTN_Search.Text = "&Open Web Browser..."
        Me.BTN_Search.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.BTN_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BTN_Cancel.Image = My.Resources.Resources.aft16_db_cancel_2
        Me.BTN_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_Cancel.Location = New System.Drawing.Point(253, 473)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 26)
        Me.BTN_Cancel.TabIndex = 8
        Me.BTN_Cancel.Text = "   Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'FRM_PreferredUnits
        '
        Me.FRM_PreferredUnits.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_PreferredUnits.Controls.Add(Me.CMB_Head)
        Me.FRM_PreferredUnits.Controls.Add(Me.CMB_Viscosity)
        Me.FRM_PreferredUnits.Controls.Add(Me.CMB_Temperature)
        Me.FRM_PreferredUnits.Controls.Add(Me.CMB_Pressure)
        Me.FRM_PreferredUnits.Controls.Add(Me.CMB_Density)
        Me.FRM_PreferredUnits.Controls.Add(Me.CMB_VolumetricFlow)
        Me.FRM_PreferredUnits.Controls.Add(Me.LBL_Head)
        Me.FRM_PreferredUnits.Controls.Add(Me.LBL_Viscosity)
        Me.FRM_PreferredUnits.Controls.Add(Me.LBL_Temperature)
        Me.FRM_PreferredUnits.Controls.Add(Me.LBL_Pressure)
        Me.FRM_PreferredUnits.Controls.Add(Me.LBL_Density)
        Me.FRM_PreferredUnits.Controls.Add(Me.LBL_VolumetricFlow)
        Me.FRM_PreferredUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_PreferredUnits.Location = New System.Drawing.Point(38, 102)
        Me.FRM_PreferredUnits.Name = "FRM_PreferredUnits"
        Me.FRM_PreferredUnits.Padding = New System.Windows.Forms.Padding(0)
        Me.FRM_PreferredUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_PreferredUnits.Size = New System.Drawing.Size(202, 180)
        Me.FRM_PreferredUnits.TabIndex = 3
        Me.FRM_PreferredUnits.TabStop = False
        Me.FRM_PreferredUnits.Text = "Display Units"
        '
        'CMB_Head
        '
        Me.CMB_Head.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Head.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Head.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Head.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Head.Location = New System.Drawing.Point(98, 19)
        Me.CMB_Head.Name = "CMB_Head"
        Me.CMB_Head.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Head.Size = New System.Drawing.Size(88, 21)
        Me.CMB_Head.Sorted = True
        Me.CMB_Head.TabIndex = 1
        '
        'CMB_Viscosity
        '
        Me.CMB_Viscosity.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Viscosity.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Viscosity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Viscosity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Viscosity.Location = New System.Drawing.Point(98, 149)
        Me.CMB_Viscosity.Name = "CMB_Viscosity"
        Me.CMB_Viscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Viscosity.Size = New System.Drawing.Size(88, 21)
        Me.CMB_Viscosity.Sorted = True
        Me.CMB_Viscosity.TabIndex = 11
        '
        'CMB_Temperature
        '
        Me.CMB_Temperature.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Temperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Temperature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Temperature.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Temperature.Location = New System.Drawing.Point(98, 123)
        Me.CMB_Temperature.Name = "CMB_Temperature"
        Me.CMB_Temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Temperature.Size = New System.Drawing.Size(88, 21)
        Me.CMB_Temperature.Sorted = True
        Me.CMB_Temperature.TabIndex = 9
        '
        'CMB_Pressure
        '
        Me.CMB_Pressure.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Pressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Pressure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Pressure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Pressure.Location = New System.Drawing.Point(98, 97)
        Me.CMB_Pressure.Name = "CMB_Pressure"
        Me.CMB_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Pressure.Size = New System.Drawing.Size(88, 21)
        Me.CMB_Pressure.Sorted = True
        Me.CMB_Pressure.TabIndex = 7
        '
        'CMB_Density
        '
        Me.CMB_Density.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_Density.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_Density.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_Density.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_Density.Location = New System.Drawing.Point(98, 71)
        Me.CMB_Density.Name = "CMB_Density"
        Me.CMB_Density.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_Density.Size = New System.Drawing.Size(88, 21)
        Me.CMB_Density.Sorted = True
        Me.CMB_Density.TabIndex = 5
        '
        'CMB_VolumetricFlow
        '
        Me.CMB_VolumetricFlow.BackColor = System.Drawing.SystemColors.Window
        Me.CMB_VolumetricFlow.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMB_VolumetricFlow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_VolumetricFlow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CMB_VolumetricFlow.Location = New System.Drawing.Point(98, 45)
        Me.CMB_VolumetricFlow.Name = "CMB_VolumetricFlow"
        Me.CMB_VolumetricFlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMB_VolumetricFlow.Size = New System.Drawing.Size(88, 21)
        Me.CMB_VolumetricFlow.Sorted = True
        Me.CMB_VolumetricFlow.TabIndex = 3
        '
        'LBL_Head
        '
        Me.LBL_Head.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Head.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Head.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Head.Location = New System.Drawing.Point(14, 24)
        Me.LBL_Head.Name = "LBL_Head"
        Me.LBL_Head.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Head.Size = New System.Drawing.Size(68, 21)
        Me.LBL_Head.TabIndex = 0
        Me.LBL_Head.Text = "H&ead:"
        '
        'LBL_Viscosity
        '
        Me.LBL_Viscosity.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Viscosity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Viscosity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Viscosity.Location = New System.Drawing.Point(14, 154)
        Me.LBL_Viscosity.Name = "LBL_Viscosity"
        Me.LBL_Viscosity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Viscosity.Size = New System.Drawing.Size(68, 21)
        Me.LBL_Viscosity.TabIndex = 10
        Me.LBL_Viscosity.Text = "&Viscosity:"
        '
        'LBL_Temperature
        '
        Me.LBL_Temperature.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Temperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Temperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Temperature.Location = New System.Drawing.Point(14, 128)
        Me.LBL_Temperature.Name = "LBL_Temperature"
        Me.LBL_Temperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Temperature.Size = New System.Drawing.Size(75, 21)
        Me.LBL_Temperature.TabIndex = 8
        Me.LBL_Temperature.Text = "&Temperature:"
        '
        'LBL_Pressure
        '
        Me.LBL_Pressure.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Pressure.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Pressure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Pressure.Location = New System.Drawing.Point(14, 102)
        Me.LBL_Pressure.Name = "LBL_Pressure"
        Me.LBL_Pressure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Pressure.Size = New System.Drawing.Size(68, 21)
        Me.LBL_Pressure.TabIndex = 6
        Me.LBL_Pressure.Text = "Press&ure:"
        '
        'LBL_Density
        '
        Me.LBL_Density.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_Density.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_Density.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_Density.Location = New System.Drawing.Point(14, 76)
        Me.LBL_Density.Name = "LBL_Density"
        Me.LBL_Density.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_Density.Size = New System.Drawing.Size(68, 21)
        Me.LBL_Density.TabIndex = 4
        Me.LBL_Density.Text = "Densit&y:"
        '
        'LBL_VolumetricFlow
        '
        Me.LBL_VolumetricFlow.BackColor = System.Drawing.SystemColors.Control
        Me.LBL_VolumetricFlow.Cursor = System.Windows.Forms.Cursors.Default
        Me.LBL_VolumetricFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBL_VolumetricFlow.Location = New System.Drawing.Point(14, 50)
        Me.LBL_VolumetricFlow.Name = "LBL_VolumetricFlow"
        Me.LBL_VolumetricFlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LBL_VolumetricFlow.Size = New System.Drawing.Size(86, 21)
        Me.LBL_VolumetricFlow.TabIndex = 2
        Me.LBL_VolumetricFlow.Text = "Volumetric &Flow:"
        '
        'FRM_IQDataSource
        '
        Me.FRM_IQDataSource.BackColor = System.Drawing.SystemColors.Control
        Me.FRM_IQDataSource.Controls.Add(Me.Label1)
        Me.FRM_IQDataSource.Controls.Add(Me.btn_FileOpen)
        Me.FRM_IQDataSource.Controls.Add(Me.BTN_Cancel)
        Me.FRM_IQDataSource.Controls.Add(Me.FRM_PreferredUnits)
        Me.FRM_IQDataSource.Controls.Add(Me.BTN_Search)
        Me.FRM_IQDataSource.Controls.Add(Me.FRM_Frequency)
        Me.FRM_IQDataSource.Controls.Add(Me.OPT_IQDataSource_PreviouslyDownloaded)
        Me.FRM_IQDataSource.Controls.Add(Me.OPT_IQDataSource_IntelliquipWebsite)
        Me.FRM_IQDataSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRM_IQDataSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FRM_IQDataSource.Location = New System.Drawing.Point(0, 0)
        Me.FRM_IQDataSource.Name = "FRM_IQDataSource"
        Me.FRM_IQDataSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FRM_IQDataSource.Size = New System.Drawing.Size(355, 511)
        Me.FRM_IQDataSource.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(35, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(269, 45)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Follow the prompts on website to select a pump." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Once a pump is defined, click d" & _
            "ownload option." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Save the file to your hard drive."
        '
        'btn_FileOpen
        '
        Me.btn_FileOpen.BackColor = System.Drawing.SystemColors.Control
        Me.btn_FileOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_FileOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn_FileOpen.Image = My.Resources.Resources.aft16_Open
        Me.btn_FileOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_FileOpen.Location = New System.Drawing.Point(38, 415)
        Me.btn_FileOpen.Name = "btn_FileOpen"
        Me.btn_FileOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btn_FileOpen.Size = New System.Drawing.Size(105, 25)
        Me.btn_FileOpen.TabIndex = 7
        Me.btn_FileOpen.Text = "      Open File(s)..."
        Me.btn_FileOpen.UseVisualStyleBackColor = False
        '
        'OPT_IQDataSource_PreviouslyDownloaded
        '
        Me.OPT_IQDataSource_PreviouslyDownloaded.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_IQDataSource_PreviouslyDownloaded.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_IQDataSource_PreviouslyDownloaded.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPT_IQDataSource_PreviouslyDownloaded.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_IQDataSource_PreviouslyDownloaded.Location = New System.Drawing.Point(18, 389)
        Me.OPT_IQDataSource_PreviouslyDownloaded.Name = "OPT_IQDataSource_PreviouslyDownloaded"
        Me.OPT_IQDataSource_PreviouslyDownloaded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_IQDataSource_PreviouslyDownloaded.Size = New System.Drawing.Size(325, 20)
        Me.OPT_IQDataSource_PreviouslyDownloaded.TabIndex = 6
        Me.OPT_IQDataSource_PreviouslyDownloaded.TabStop = True
        Me.OPT_IQDataSource_PreviouslyDownloaded.Tag = "1"
        Me.OPT_IQDataSource_PreviouslyDownloaded.Text = "Step 2: &Open Previously Downloaded File"
        Me.OPT_IQDataSource_PreviouslyDownloaded.UseVisualStyleBackColor = False
        '
        'OPT_IQDataSource_IntelliquipWebsite
        '
        Me.OPT_IQDataSource_IntelliquipWebsite.BackColor = System.Drawing.SystemColors.Control
        Me.OPT_IQDataSource_IntelliquipWebsite.Checked = True
        Me.OPT_IQDataSource_IntelliquipWebsite.Cursor = System.Windows.Forms.Cursors.Default
        Me.OPT_IQDataSource_IntelliquipWebsite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OPT_IQDataSource_IntelliquipWebsite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OPT_IQDataSource_IntelliquipWebsite.Location = New System.Drawing.Point(18, 17)
        Me.OPT_IQDataSource_IntelliquipWebsite.Name = "OPT_IQDataSource_IntelliquipWebsite"
        Me.OPT_IQDataSource_IntelliquipWebsite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OPT_IQDataSource_IntelliquipWebsite.Size = New System.Drawing.Size(332, 20)
        Me.OPT_IQDataSource_IntelliquipWebsite.TabIndex = 0
        Me.OPT_IQDataSource_IntelliquipWebsite.TabStop = True
        Me.OPT_IQDataSource_IntelliquipWebsite.Tag = "0"
        Me.OPT_IQDataSource_IntelliquipWebsite.Text = "Step1: &Go To Intelliquip Website To Download File"
        Me.OPT_IQDataSource_IntelliquipWebsite.UseVisualStyleBackColor = False
        '
        'IntelliquipSearch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(355, 511)
        Me.Controls.Add(Me.FRM_IQDataSource)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IntelliquipSearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Intelliquip Search"
        Me.FRM_Frequency.ResumeLayout(False)
        Me.FRM_PreferredUnits.ResumeLayout(False)
        Me.FRM_IQDataSource.ResumeLayout(False)
        Me.FRM_IQDataSource.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents btn_FileOpen As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
