<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SelectSpecial_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        FRM_Pipes = New System.Windows.Forms.GroupBox()
        LST_ShowPipes = New AFTCheckedListBox()
        FRM_Jcts = New System.Windows.Forms.GroupBox()
        LST_ShowJcts = New AFTCheckedListBox()
        BTN_All = New System.Windows.Forms.Button()
        BTN_None = New System.Windows.Forms.Button()
        BTN_OK = New System.Windows.Forms.Button()
        BTN_Cancel = New System.Windows.Forms.Button()
        FRM_Pipes.SuspendLayout()
        FRM_Jcts.SuspendLayout()
        SuspendLayout()
        LST_ShowPipes.CheckOnClick = True
        LST_ShowPipes.Dock = System.Windows.Forms.DockStyle.Fill
        LST_ShowPipes.Name = "LST_ShowPipes"
        FRM_Pipes.Controls.Add(LST_ShowPipes)
        FRM_Pipes.Location = New System.Drawing.Point(12, 12)
        FRM_Pipes.Name = "FRM_Pipes"
        FRM_Pipes.Size = New System.Drawing.Size(240, 300)
        FRM_Pipes.Text = "Pipes"
        LST_ShowJcts.CheckOnClick = True
        LST_ShowJcts.Dock = System.Windows.Forms.DockStyle.Fill
        LST_ShowJcts.Name = "LST_ShowJcts"
        FRM_Jcts.Controls.Add(LST_ShowJcts)
        FRM_Jcts.Location = New System.Drawing.Point(260, 12)
        FRM_Jcts.Name = "FRM_Jcts"
        FRM_Jcts.Size = New System.Drawing.Size(240, 300)
        FRM_Jcts.Text = "Junctions"
        BTN_All.Location = New System.Drawing.Point(12, 320)
        BTN_All.Name = "BTN_All"
        BTN_All.Size = New System.Drawing.Size(75, 25)
        BTN_All.Text = "All"
        BTN_None.Location = New System.Drawing.Point(93, 320)
        BTN_None.Name = "BTN_None"
        BTN_None.Size = New System.Drawing.Size(75, 25)
        BTN_None.Text = "None"
        BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        BTN_OK.Location = New System.Drawing.Point(344, 320)
        BTN_OK.Name = "BTN_OK"
        BTN_OK.Size = New System.Drawing.Size(75, 25)
        BTN_OK.Text = "OK"
        BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        BTN_Cancel.Location = New System.Drawing.Point(425, 320)
        BTN_Cancel.Name = "BTN_Cancel"
        BTN_Cancel.Size = New System.Drawing.Size(75, 25)
        BTN_Cancel.Text = "Cancel"
        AcceptButton = BTN_OK
        CancelButton = BTN_Cancel
        ClientSize = New System.Drawing.Size(512, 357)
        Controls.AddRange(New System.Windows.Forms.Control() {FRM_Pipes, FRM_Jcts, BTN_All, BTN_None, BTN_OK, BTN_Cancel})
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "SelectSpecial_Form"
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "Select Pipes and Junctions"
        FRM_Pipes.ResumeLayout(False)
        FRM_Jcts.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents FRM_Pipes As System.Windows.Forms.GroupBox
    Friend WithEvents LST_ShowPipes As AFTCheckedListBox
    Friend WithEvents FRM_Jcts As System.Windows.Forms.GroupBox
    Friend WithEvents LST_ShowJcts As AFTCheckedListBox
    Friend WithEvents BTN_All As System.Windows.Forms.Button
    Friend WithEvents BTN_None As System.Windows.Forms.Button
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button

End Class
