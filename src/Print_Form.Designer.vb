<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Print_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GRP_Diagram = New System.Windows.Forms.GroupBox()
        Me.CHK_Monochrome = New System.Windows.Forms.CheckBox()
        Me.CHK_PrintGrid = New System.Windows.Forms.CheckBox()
        Me.CHK_PrintBackgroundPicture = New System.Windows.Forms.CheckBox()
        Me.CHK_PrintHiddenObjects = New System.Windows.Forms.CheckBox()
        Me.CHK_PrintSelectedObjects = New System.Windows.Forms.CheckBox()
        Me.BTN_Pages = New System.Windows.Forms.Button()
        Me.BTN_Print = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.GRP_Diagram.SuspendLayout()
        Me.SuspendLayout()
        '
        'GRP_Diagram
        '
        Me.GRP_Diagram.Location = New System.Drawing.Point(12, 12)
        Me.GRP_Diagram.Size = New System.Drawing.Size(260, 150)
        Me.GRP_Diagram.Text = "Print"
        Me.CHK_Monochrome.Text = "Black and White"
        Me.CHK_PrintGrid.Text = "Grid"
        Me.CHK_PrintBackgroundPicture.Text = "Background Picture"
        Me.CHK_PrintHiddenObjects.Text = "Hidden Objects"
        Me.CHK_PrintSelectedObjects.Text = "Selected Objects Only"
        Dim Top As Integer = 20
        For Each Box As System.Windows.Forms.CheckBox In {Me.CHK_Monochrome, Me.CHK_PrintGrid, Me.CHK_PrintBackgroundPicture, Me.CHK_PrintHiddenObjects, Me.CHK_PrintSelectedObjects}
            Box.Location = New System.Drawing.Point(10, Top)
            Box.AutoSize = True
            Me.GRP_Diagram.Controls.Add(Box)
            Top += 24
        Next
        '
        'Buttons
        '
        Me.BTN_Pages.Location = New System.Drawing.Point(12, 172)
        Me.BTN_Pages.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Pages.Text = "Pages..."
        Me.BTN_Print.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_Print.Location = New System.Drawing.Point(106, 172)
        Me.BTN_Print.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Print.Text = "Print"
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(192, 172)
        Me.BTN_Cancel.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Cancel.Text = "Cancel"
        '
        'Print_Form
        '
        Me.AcceptButton = Me.BTN_Print
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(284, 210)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRP_Diagram, Me.BTN_Pages, Me.BTN_Print, Me.BTN_Cancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Print_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.GRP_Diagram.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents GRP_Diagram As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Monochrome As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_PrintGrid As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_PrintBackgroundPicture As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_PrintHiddenObjects As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_PrintSelectedObjects As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_Pages As System.Windows.Forms.Button
    Friend WithEvents BTN_Print As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
End Class
