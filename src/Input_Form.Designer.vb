<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Input_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TAB_ModelData = New AFTTab()
        Me.TAB_General = New DevExpress.XtraTab.XtraTabPage()
        Me.TAB_Pipes = New DevExpress.XtraTab.XtraTabPage()
        Me.TAB_Junctions = New DevExpress.XtraTab.XtraTabPage()
        Me.LST_GeneralData = New AFTListBox()
        Me.GRD_PipeData = New AFTGrid()
        Me.GRD_JunctionData = New AFTGrid()
        Me.SuspendLayout()
        '
        'TAB_ModelData: general data, pipes, junctions
        '
        Me.TAB_ModelData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_ModelData.Name = "TAB_ModelData"
        Me.TAB_General.Name = "General"
        Me.TAB_General.Text = "General"
        Me.TAB_General.Controls.Add(Me.LST_GeneralData)
        Me.TAB_Pipes.Name = "Pipes"
        Me.TAB_Pipes.Text = "Pipes"
        Me.TAB_Pipes.Controls.Add(Me.GRD_PipeData)
        Me.TAB_Junctions.Name = "Junctions"
        Me.TAB_Junctions.Text = "Junctions"
        Me.TAB_Junctions.Controls.Add(Me.GRD_JunctionData)
        Me.TAB_ModelData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TAB_General, Me.TAB_Pipes, Me.TAB_Junctions})
        Me.LST_GeneralData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_GeneralData.IntegralHeight = False
        Me.LST_GeneralData.Name = "LST_GeneralData"
        Me.GRD_PipeData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_PipeData.Name = "GRD_PipeData"
        Me.GRD_JunctionData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRD_JunctionData.Name = "GRD_JunctionData"
        '
        'Input_Form
        '
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.TAB_ModelData)
        Me.Name = "Input_Form"
        Me.Text = "Model Data"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents TAB_ModelData As AFTTab
    Friend WithEvents TAB_General As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TAB_Pipes As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TAB_Junctions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LST_GeneralData As AFTListBox
    Friend WithEvents GRD_PipeData As AFTGrid
    Friend WithEvents GRD_JunctionData As AFTGrid
End Class
