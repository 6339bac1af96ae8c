<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Workspace_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.DiagramWS = New AFTDiagram()
        Me.UndefinedObjectsForm1 = New UndefinedObjects_UC()
        Me.TimerRightMouseDown = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'DiagramWS
        '
        Me.DiagramWS.BackColor = System.Drawing.Color.White
        Me.DiagramWS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DiagramWS.Name = "DiagramWS"
        '
        'UndefinedObjectsForm1
        '
        Me.UndefinedObjectsForm1.Dock = System.Windows.Forms.DockStyle.Right
        Me.UndefinedObjectsForm1.Name = "UndefinedObjectsForm1"
        Me.UndefinedObjectsForm1.Width = 180
        '
        'TimerRightMouseDown
        '
        Me.TimerRightMouseDown.Interval = 500
        '
        'Workspace_Form
        '
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.DiagramWS)
        Me.Controls.Add(Me.UndefinedObjectsForm1)
        Me.Name = "Workspace_Form"
        Me.Text = "Workspace"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents DiagramWS As AFTDiagram
    Friend WithEvents UndefinedObjectsForm1 As UndefinedObjects_UC
    Friend WithEvents TimerRightMouseDown As System.Windows.Forms.Timer
End Class
