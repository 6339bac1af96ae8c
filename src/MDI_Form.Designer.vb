<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.barDockControlTop = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlCommon = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.ts_Main = New DevExpress.XtraBars.Bar()
        Me.tsb_Common = New DevExpress.XtraBars.Bar()
        Me.ts_File = New AFTBarSubItem()
        Me.ts_Edit = New AFTBarSubItem()
        Me.ts_View = New AFTBarSubItem()
        Me.ts_Analysis = New AFTBarSubItem()
        Me.ts_Tools = New AFTBarSubItem()
        Me.ts_Options = New AFTBarSubItem()
        Me.ts_Help = New AFTBarSubItem()
        Me.tb_DeveloperAPI = New AFTBarButtonItem()
        Me.STS_Status = New System.Windows.Forms.StatusStrip()
        Me.LBL_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TAB_Side = New System.Windows.Forms.TabControl()
        Me.TAB_Scenarios = New System.Windows.Forms.TabPage()
        Me.TAB_GraphList = New System.Windows.Forms.TabPage()
        Me.ScenarioMgrControl1 = New ScenarioMgrControl_UC()
        Me.GraphList = New GraphList_UC()
        Me.CMDialogOpen = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialogSave = New System.Windows.Forms.SaveFileDialog()
        Me.CMDialogColor = New System.Windows.Forms.ColorDialog()
        Me.CMDialogFont = New System.Windows.Forms.FontDialog()
        Me.CMDialogPrint = New System.Windows.Forms.PrintDialog()
        Me.Application_Help = New System.Windows.Forms.HelpProvider()
        Me.TIM_AutoSave = New System.Windows.Forms.Timer(Me.components)
        Me.TAB_Side.SuspendLayout()
        Me.STS_Status.SuspendLayout()
        Me.SuspendLayout()
        '
        'barDockControlTop, barDockControlCommon: the menu bar and the common toolbar
        '
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Name = "barDockControlTop"
        Me.barDockControlCommon.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlCommon.Name = "barDockControlCommon"
        Me.ts_File.Caption = "&File"
        Me.ts_Edit.Caption = "&Edit"
        Me.ts_View.Caption = "&Window"
        Me.ts_Analysis.Caption = "&Analysis"
        Me.ts_Tools.Caption = "&Tools"
        Me.ts_Options.Caption = "&Options"
        Me.ts_Help.Caption = "&Help"
        Me.tb_DeveloperAPI.Caption = "Developer API"
        Me.tb_DeveloperAPI.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        '
        'STS_Status
        '
        Me.STS_Status.Items.Add(Me.LBL_Status)
        Me.STS_Status.Name = "STS_Status"
        Me.LBL_Status.Spring = True
        Me.LBL_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TAB_Side: the scenario tree and the graph list
        '
        Me.TAB_Side.Dock = System.Windows.Forms.DockStyle.Left
        Me.TAB_Side.Width = 220
        Me.TAB_Side.Name = "TAB_Side"
        Me.TAB_Side.TabPages.Add(Me.TAB_Scenarios)
        Me.TAB_Side.TabPages.Add(Me.TAB_GraphList)
        Me.TAB_Scenarios.Text = "Scenarios"
        Me.TAB_GraphList.Text = "Graph List"
        Me.ScenarioMgrControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScenarioMgrControl1.Name = "ScenarioMgrControl1"
        Me.TAB_Scenarios.Controls.Add(Me.ScenarioMgrControl1)
        Me.GraphList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GraphList.Name = "GraphList"
        Me.TAB_GraphList.Controls.Add(Me.GraphList)
        '
        'TIM_AutoSave: a tick a minute
        '
        Me.TIM_AutoSave.Interval = 60000
        Me.CMDialogColor.FullOpen = True
        '
        'MDI_Form
        '
        Me.ClientSize = New System.Drawing.Size(1100, 760)
        Me.Controls.Add(Me.TAB_Side)
        Me.Controls.Add(Me.STS_Status)
        Me.Controls.Add(Me.barDockControlCommon)
        Me.Controls.Add(Me.barDockControlTop)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "MDI_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TAB_Side.ResumeLayout(False)
        Me.STS_Status.ResumeLayout(False)
        Me.STS_Status.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents barDockControlTop As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents barDockControlCommon As DevExpress.XtraBars.StandaloneBarDockControl
    Friend WithEvents ts_Main As DevExpress.XtraBars.Bar
    Friend WithEvents tsb_Common As DevExpress.XtraBars.Bar
    Friend WithEvents ts_File As AFTBarSubItem
    Friend WithEvents ts_Edit As AFTBarSubItem
    Friend WithEvents ts_View As AFTBarSubItem
    Friend WithEvents ts_Analysis As AFTBarSubItem
    Friend WithEvents ts_Tools As AFTBarSubItem
    Friend WithEvents ts_Options As AFTBarSubItem
    Friend WithEvents ts_Help As AFTBarSubItem
    Friend WithEvents tb_DeveloperAPI As AFTBarButtonItem
    Friend WithEvents STS_Status As System.Windows.Forms.StatusStrip
    Friend WithEvents LBL_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TAB_Side As System.Windows.Forms.TabControl
    Friend WithEvents TAB_Scenarios As System.Windows.Forms.TabPage
    Friend WithEvents TAB_GraphList As System.Windows.Forms.TabPage
    Friend WithEvents ScenarioMgrControl1 As ScenarioMgrControl_UC
    Friend WithEvents GraphList As GraphList_UC
    Friend WithEvents CMDialogOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CMDialogSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CMDialogColor As System.Windows.Forms.ColorDialog
    Friend WithEvents CMDialogFont As System.Windows.Forms.FontDialog
    Friend WithEvents CMDialogPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents Application_Help As System.Windows.Forms.HelpProvider
    Friend WithEvents TIM_AutoSave As System.Windows.Forms.Timer
End Class
