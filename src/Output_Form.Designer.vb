<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Output_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.P1 = New System.Windows.Forms.Panel()
        Me.P2 = New System.Windows.Forms.Panel()
        Me.P3 = New System.Windows.Forms.Panel()
        Me.s1 = New System.Windows.Forms.Splitter()
        Me.s2 = New System.Windows.Forms.Splitter()
        Me.TAB_GeneralOutput = New AFTTab()
        Me.TAB_PipeOutput = New AFTTab()
        Me.TAB_JunctionOutput = New AFTTab()
        Me.TAB_Warnings = New DevExpress.XtraTab.XtraTabPage()
        Me.LST_GeneralOutput = New AFTListBox()
        Me.LST_EventMessagesByJct = New AFTListBox()
        Me.LST_EventMessagesByTime = New AFTListBox()
        Me.LST_PFA = New AFTListBox()
        Me.LST_Standards = New AFTListBox()
        Me.LST_SonicChoking = New AFTListBox()
        Me.TREE_Warnings = New DevExpress.XtraTreeList.TreeList()
        Me.TREE_DesignAlerts = New DevExpress.XtraTreeList.TreeList()
        Me.GRD_PipeOutput = New AFTGrid()
        Me.GRD_PipeInternal = New AFTGrid()
        Me.GRD_PipeComposition = New AFTGrid()
        Me.GRD_PipeConstraints = New AFTGrid()
        Me.GRD_PipeOptOutput = New AFTGrid()
        Me.GRD_PipeDBSource = New AFTGrid()
        Me.GRD_PipeHeatTransfer = New AFTGrid()
        Me.GRD_TransientPipeOutput = New AFTGrid()
        Me.GRD_TransientPipeMaxMin = New AFTGrid()
        Me.GRD_ForceSummary = New AFTGrid()
        Me.GRD_PipeSlurry = New AFTGrid()
        Me.GRD_PipeSlurryTransient = New AFTGrid()
        Me.GRD_CostReport = New AFTGrid()
        Me.GRD_GSCGoals = New AFTGrid()
        Me.GRD_GSCVariables = New AFTGrid()
        Me.GRD_JunctionLoss = New AFTGrid()
        Me.GRD_JunctionTransient = New AFTGrid()
        Me.GRD_JunctionDBSource = New AFTGrid()
        Me.GRD_JctComposition = New AFTGrid()
        Me.pnlPipeTimeSlider = New System.Windows.Forms.FlowLayoutPanel()
        Me.SLD_TransientGrid = New System.Windows.Forms.TrackBar()
        Me.BTN_TransientGrid_ToBeginning = New System.Windows.Forms.Button()
        Me.BTN_TransientGrid_BackOne = New System.Windows.Forms.Button()
        Me.BTN_TransientGrid_ForwardOne = New System.Windows.Forms.Button()
        Me.BTN_TransientGrid_ToEnd = New System.Windows.Forms.Button()
        Me.PIC_TimeStep = New System.Windows.Forms.FlowLayoutPanel()
        Me.LBL_TimeStep = New System.Windows.Forms.Label()
        Me.SLD_TimeStep = New System.Windows.Forms.TrackBar()
        Me.BTN_TimeStep_ToBeginning = New System.Windows.Forms.Button()
        Me.BTN_TimeStep_BackOne = New System.Windows.Forms.Button()
        Me.BTN_TimeStep_ForwardOne = New System.Windows.Forms.Button()
        Me.BTN_TimeStep_ToEnd = New System.Windows.Forms.Button()
        Me.tb_ZoomGlobalTrack = New System.Windows.Forms.TrackBar()
        Me.LBL_Directions = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'The three areas, one above the other: general, pipes, junctions
        '
        Me.P1.Dock = System.Windows.Forms.DockStyle.Top
        Me.P1.Height = 200
        Me.P1.Name = "P1"
        Me.P1.Controls.Add(Me.TAB_GeneralOutput)
        Me.s1.Dock = System.Windows.Forms.DockStyle.Top
        Me.s1.Name = "s1"
        Me.P2.Dock = System.Windows.Forms.DockStyle.Top
        Me.P2.Height = 220
        Me.P2.Name = "P2"
        Me.P2.Controls.Add(Me.TAB_PipeOutput)
        Me.P2.Controls.Add(Me.pnlPipeTimeSlider)
        Me.s2.Dock = System.Windows.Forms.DockStyle.Top
        Me.s2.Name = "s2"
        Me.P3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.P3.Name = "P3"
        Me.P3.Controls.Add(Me.TAB_JunctionOutput)
        Me.TAB_GeneralOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_GeneralOutput.Name = "TAB_GeneralOutput"
        Me.TAB_PipeOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_PipeOutput.Name = "TAB_PipeOutput"
        Me.TAB_JunctionOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_JunctionOutput.Name = "TAB_JunctionOutput"
        Me.TAB_Warnings.Name = "TAB_Warnings"
        '
        'The lists, trees and tables that the display routines put on the tab pages
        '
        For Each List As AFTListBox In {Me.LST_GeneralOutput, Me.LST_EventMessagesByJct, Me.LST_EventMessagesByTime, Me.LST_PFA, Me.LST_Standards, Me.LST_SonicChoking}
            List.Dock = System.Windows.Forms.DockStyle.Fill
            List.HorizontalScrollbar = True
            List.IntegralHeight = False
        Next
        Me.LST_GeneralOutput.Name = "LST_GeneralOutput"
        Me.LST_GeneralOutput.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LST_EventMessagesByJct.Name = "LST_EventMessagesByJct"
        Me.LST_EventMessagesByTime.Name = "LST_EventMessagesByTime"
        Me.LST_PFA.Name = "LST_PFA"
        Me.LST_Standards.Name = "LST_Standards"
        Me.LST_SonicChoking.Name = "LST_SonicChoking"
        Me.TREE_Warnings.Name = "TREE_Warnings"
        Me.TREE_DesignAlerts.Name = "TREE_DesignAlerts"
        Me.GRD_PipeOutput.Name = "GRD_PipeOutput"
        Me.GRD_PipeInternal.Name = "GRD_PipeInternal"
        Me.GRD_PipeComposition.Name = "GRD_PipeComposition"
        Me.GRD_PipeConstraints.Name = "GRD_PipeConstraints"
        Me.GRD_PipeOptOutput.Name = "GRD_PipeOptOutput"
        Me.GRD_PipeDBSource.Name = "GRD_PipeDBSource"
        Me.GRD_PipeHeatTransfer.Name = "GRD_PipeHeatTransfer"
        Me.GRD_TransientPipeOutput.Name = "GRD_TransientPipeOutput"
        Me.GRD_TransientPipeMaxMin.Name = "GRD_TransientPipeMaxMin"
        Me.GRD_ForceSummary.Name = "GRD_ForceSummary"
        Me.GRD_PipeSlurry.Name = "GRD_PipeSlurry"
        Me.GRD_PipeSlurryTransient.Name = "GRD_PipeSlurryTransient"
        Me.GRD_CostReport.Name = "GRD_CostReport"
        Me.GRD_GSCGoals.Name = "GRD_GSCGoals"
        Me.GRD_GSCVariables.Name = "GRD_GSCVariables"
        Me.GRD_JunctionLoss.Name = "GRD_JunctionLoss"
        Me.GRD_JunctionTransient.Name = "GRD_JunctionTransient"
        Me.GRD_JunctionDBSource.Name = "GRD_JunctionDBSource"
        Me.GRD_JctComposition.Name = "GRD_JctComposition"
        '
        'pnlPipeTimeSlider: moves the transient tables through time
        '
        Me.pnlPipeTimeSlider.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPipeTimeSlider.AutoSize = True
        Me.pnlPipeTimeSlider.Name = "pnlPipeTimeSlider"
        Me.pnlPipeTimeSlider.Visible = False
        Me.SLD_TransientGrid.Name = "SLD_TransientGrid"
        Me.SLD_TransientGrid.Maximum = 100
        Me.SLD_TransientGrid.Width = 300
        Me.SLD_TransientGrid.TickStyle = System.Windows.Forms.TickStyle.None
        Me.pnlPipeTimeSlider.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_TransientGrid_ToBeginning, Me.BTN_TransientGrid_BackOne, Me.SLD_TransientGrid, Me.BTN_TransientGrid_ForwardOne, Me.BTN_TransientGrid_ToEnd})
        '
        'PIC_TimeStep: the time step of transient output
        '
        Me.PIC_TimeStep.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_TimeStep.AutoSize = True
        Me.PIC_TimeStep.Name = "PIC_TimeStep"
        Me.PIC_TimeStep.Visible = False
        Me.LBL_TimeStep.AutoSize = True
        Me.LBL_TimeStep.Name = "LBL_TimeStep"
        Me.SLD_TimeStep.Name = "SLD_TimeStep"
        Me.SLD_TimeStep.Width = 300
        Me.SLD_TimeStep.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tb_ZoomGlobalTrack.Name = "tb_ZoomGlobalTrack"
        Me.tb_ZoomGlobalTrack.Minimum = 50
        Me.tb_ZoomGlobalTrack.Maximum = 200
        Me.tb_ZoomGlobalTrack.Value = 100
        Me.tb_ZoomGlobalTrack.Width = 120
        Me.tb_ZoomGlobalTrack.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tb_ZoomGlobalTrack.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_TimeStep.Controls.AddRange(New System.Windows.Forms.Control() {Me.LBL_TimeStep, Me.BTN_TimeStep_ToBeginning, Me.BTN_TimeStep_BackOne, Me.SLD_TimeStep, Me.BTN_TimeStep_ForwardOne, Me.BTN_TimeStep_ToEnd})
        For Each Btn As System.Windows.Forms.Button In {Me.BTN_TransientGrid_ToBeginning, Me.BTN_TimeStep_ToBeginning}
            Btn.Text = "|<"
        Next
        For Each Btn As System.Windows.Forms.Button In {Me.BTN_TransientGrid_BackOne, Me.BTN_TimeStep_BackOne}
            Btn.Text = "<"
        Next
        For Each Btn As System.Windows.Forms.Button In {Me.BTN_TransientGrid_ForwardOne, Me.BTN_TimeStep_ForwardOne}
            Btn.Text = ">"
        Next
        For Each Btn As System.Windows.Forms.Button In {Me.BTN_TransientGrid_ToEnd, Me.BTN_TimeStep_ToEnd}
            Btn.Text = ">|"
        Next
        '
        'LBL_Directions: shown while there is no output
        '
        Me.LBL_Directions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBL_Directions.Name = "LBL_Directions"
        Me.LBL_Directions.Text = "There is no output. Run the model from the Analysis menu to see its results here."
        Me.LBL_Directions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Output_Form
        '
        Me.ClientSize = New System.Drawing.Size(900, 700)
        Me.Controls.Add(Me.LBL_Directions)
        Me.Controls.Add(Me.P3)
        Me.Controls.Add(Me.s2)
        Me.Controls.Add(Me.P2)
        Me.Controls.Add(Me.s1)
        Me.Controls.Add(Me.P1)
        Me.Controls.Add(Me.PIC_TimeStep)
        Me.Controls.Add(Me.tb_ZoomGlobalTrack)
        Me.Name = "Output_Form"
        Me.Text = "Output"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents P1 As System.Windows.Forms.Panel
    Friend WithEvents P2 As System.Windows.Forms.Panel
    Friend WithEvents P3 As System.Windows.Forms.Panel
    Friend WithEvents s1 As System.Windows.Forms.Splitter
    Friend WithEvents s2 As System.Windows.Forms.Splitter
    Friend WithEvents TAB_GeneralOutput As AFTTab
    Friend WithEvents TAB_PipeOutput As AFTTab
    Friend WithEvents TAB_JunctionOutput As AFTTab
    Friend WithEvents TAB_Warnings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LST_GeneralOutput As AFTListBox
    Friend WithEvents LST_EventMessagesByJct As AFTListBox
    Friend WithEvents LST_EventMessagesByTime As AFTListBox
    Friend WithEvents LST_PFA As AFTListBox
    Friend WithEvents LST_Standards As AFTListBox
    Friend WithEvents LST_SonicChoking As AFTListBox
    Friend WithEvents TREE_Warnings As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TREE_DesignAlerts As DevExpress.XtraTreeList.TreeList
    Friend WithEvents GRD_PipeOutput As AFTGrid
    Friend WithEvents GRD_PipeInternal As AFTGrid
    Friend WithEvents GRD_PipeComposition As AFTGrid
    Friend WithEvents GRD_PipeConstraints As AFTGrid
    Friend WithEvents GRD_PipeOptOutput As AFTGrid
    Friend WithEvents GRD_PipeDBSource As AFTGrid
    Friend WithEvents GRD_PipeHeatTransfer As AFTGrid
    Friend WithEvents GRD_TransientPipeOutput As AFTGrid
    Friend WithEvents GRD_TransientPipeMaxMin As AFTGrid
    Friend WithEvents GRD_ForceSummary As AFTGrid
    Friend WithEvents GRD_PipeSlurry As AFTGrid
    Friend WithEvents GRD_PipeSlurryTransient As AFTGrid
    Friend WithEvents GRD_CostReport As AFTGrid
    Friend WithEvents GRD_GSCGoals As AFTGrid
    Friend WithEvents GRD_GSCVariables As AFTGrid
    Friend WithEvents GRD_JunctionLoss As AFTGrid
    Friend WithEvents GRD_JunctionTransient As AFTGrid
    Friend WithEvents GRD_JunctionDBSource As AFTGrid
    Friend WithEvents GRD_JctComposition As AFTGrid
    Friend WithEvents pnlPipeTimeSlider As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SLD_TransientGrid As System.Windows.Forms.TrackBar
    Friend WithEvents BTN_TransientGrid_ToBeginning As System.Windows.Forms.Button
    Friend WithEvents BTN_TransientGrid_BackOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TransientGrid_ForwardOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TransientGrid_ToEnd As System.Windows.Forms.Button
    Friend WithEvents PIC_TimeStep As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LBL_TimeStep As System.Windows.Forms.Label
    Friend WithEvents SLD_TimeStep As System.Windows.Forms.TrackBar
    Friend WithEvents BTN_TimeStep_ToBeginning As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_BackOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ForwardOne As System.Windows.Forms.Button
    Friend WithEvents BTN_TimeStep_ToEnd As System.Windows.Forms.Button
    Friend WithEvents tb_ZoomGlobalTrack As System.Windows.Forms.TrackBar
    Friend WithEvents LBL_Directions As System.Windows.Forms.Label
End Class
