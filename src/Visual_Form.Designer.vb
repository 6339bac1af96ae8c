<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Visual_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DiagramVR = New AFTDiagram()
        Me.PIC_TimeStep = New System.Windows.Forms.Panel()
        Me.SLD_TimeStep = New System.Windows.Forms.TrackBar()
        Me.LBL_TimeStep = New System.Windows.Forms.Label()
        Me.TIM_Animation = New System.Windows.Forms.Timer(Me.components)
        Me.PIC_TimeStep.SuspendLayout()
        Me.SuspendLayout()
        '
        'DiagramVR
        '
        Me.DiagramVR.BackColor = System.Drawing.Color.White
        Me.DiagramVR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramVR.Name = "DiagramVR"
        '
        'PIC_TimeStep: the time step slider of transient results
        '
        Me.PIC_TimeStep.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PIC_TimeStep.Height = 48
        Me.PIC_TimeStep.Name = "PIC_TimeStep"
        Me.PIC_TimeStep.Visible = False
        Me.PIC_TimeStep.Controls.Add(Me.SLD_TimeStep)
        Me.PIC_TimeStep.Controls.Add(Me.LBL_TimeStep)
        Me.SLD_TimeStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SLD_TimeStep.Name = "SLD_TimeStep"
        Me.SLD_TimeStep.TickStyle = System.Windows.Forms.TickStyle.None
        Me.LBL_TimeStep.Dock = System.Windows.Forms.DockStyle.Left
        Me.LBL_TimeStep.Name = "LBL_TimeStep"
        Me.LBL_TimeStep.Width = 180
        Me.LBL_TimeStep.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TIM_Animation
        '
        Me.TIM_Animation.Interval = 250
        '
        'Visual_Form
        '
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.DiagramVR)
        Me.Controls.Add(Me.PIC_TimeStep)
        Me.Name = "Visual_Form"
        Me.Text = "Visual Report"
        Me.PIC_TimeStep.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents DiagramVR As AFTDiagram
    Friend WithEvents PIC_TimeStep As System.Windows.Forms.Panel
    Friend WithEvents SLD_TimeStep As System.Windows.Forms.TrackBar
    Friend WithEvents LBL_TimeStep As System.Windows.Forms.Label
    Friend WithEvents TIM_Animation As System.Windows.Forms.Timer
End Class
