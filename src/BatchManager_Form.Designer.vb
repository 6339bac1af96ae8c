<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchManager_Form
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OPT_ModelFiles = New System.Windows.Forms.RadioButton()
        Me.OPT_Scenarios = New System.Windows.Forms.RadioButton()
        Me.LST_Files = New System.Windows.Forms.ListBox()
        Me.BTN_Add = New System.Windows.Forms.Button()
        Me.BTN_Remove = New System.Windows.Forms.Button()
        Me.CHK_File = New System.Windows.Forms.CheckBox()
        Me.CHK_PDFFile = New System.Windows.Forms.CheckBox()
        Me.BTN_Run = New System.Windows.Forms.Button()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'What is run: model files or the current model's scenarios, listed below
        '
        Me.OPT_ModelFiles.Location = New System.Drawing.Point(12, 10)
        Me.OPT_ModelFiles.AutoSize = True
        Me.OPT_ModelFiles.Name = "OPT_ModelFiles"
        Me.OPT_ModelFiles.Text = "Model Files"
        Me.OPT_Scenarios.Location = New System.Drawing.Point(150, 10)
        Me.OPT_Scenarios.AutoSize = True
        Me.OPT_Scenarios.Name = "OPT_Scenarios"
        Me.OPT_Scenarios.Text = "Scenarios of the Current Model"
        Me.LST_Files.Location = New System.Drawing.Point(12, 38)
        Me.LST_Files.Size = New System.Drawing.Size(380, 160)
        Me.LST_Files.IntegralHeight = False
        Me.LST_Files.HorizontalScrollbar = True
        Me.LST_Files.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LST_Files.Name = "LST_Files"
        Me.BTN_Add.Location = New System.Drawing.Point(400, 38)
        Me.BTN_Add.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Add.Name = "BTN_Add"
        Me.BTN_Add.Text = "Add..."
        Me.BTN_Remove.Location = New System.Drawing.Point(400, 70)
        Me.BTN_Remove.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Remove.Name = "BTN_Remove"
        Me.BTN_Remove.Text = "Remove"
        '
        'What each run writes beside its model
        '
        Me.CHK_File.Location = New System.Drawing.Point(12, 208)
        Me.CHK_File.AutoSize = True
        Me.CHK_File.Name = "CHK_File"
        Me.CHK_File.Text = "Save Output Report File (.dat)"
        Me.CHK_PDFFile.Location = New System.Drawing.Point(12, 232)
        Me.CHK_PDFFile.AutoSize = True
        Me.CHK_PDFFile.Name = "CHK_PDFFile"
        Me.CHK_PDFFile.Text = "Save Output Report as PDF"
        Me.BTN_Run.Location = New System.Drawing.Point(314, 262)
        Me.BTN_Run.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Run.Name = "BTN_Run"
        Me.BTN_Run.Text = "Run"
        Me.BTN_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Close.Location = New System.Drawing.Point(400, 262)
        Me.BTN_Close.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Text = "Close"
        '
        'BatchManager_Form
        '
        Me.CancelButton = Me.BTN_Close
        Me.ClientSize = New System.Drawing.Size(492, 300)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.OPT_ModelFiles, Me.OPT_Scenarios, Me.LST_Files, Me.BTN_Add, Me.BTN_Remove, Me.CHK_File, Me.CHK_PDFFile, Me.BTN_Run, Me.BTN_Close})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BatchManager_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Batch Run"
        Me.OPT_ModelFiles.Checked = True
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents OPT_ModelFiles As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_Scenarios As System.Windows.Forms.RadioButton
    Friend WithEvents LST_Files As System.Windows.Forms.ListBox
    Friend WithEvents BTN_Add As System.Windows.Forms.Button
    Friend WithEvents BTN_Remove As System.Windows.Forms.Button
    Friend WithEvents CHK_File As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_PDFFile As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_Run As System.Windows.Forms.Button
    Friend WithEvents BTN_Close As System.Windows.Forms.Button
End Class
