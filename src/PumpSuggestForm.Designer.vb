<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PumpSuggestForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CMB_BasisPump = New AFTComboBox()
        Me.LBL_OperatingPoint = New System.Windows.Forms.Label()
        Me.BTN_Search = New System.Windows.Forms.Button()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CMB_BasisPump: the pump whose operating point the search starts from
        '
        Me.CMB_BasisPump.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMB_BasisPump.Location = New System.Drawing.Point(12, 12)
        Me.CMB_BasisPump.Name = "CMB_BasisPump"
        Me.CMB_BasisPump.Size = New System.Drawing.Size(300, 21)
        Me.LBL_OperatingPoint.Location = New System.Drawing.Point(12, 44)
        Me.LBL_OperatingPoint.Name = "LBL_OperatingPoint"
        Me.LBL_OperatingPoint.Size = New System.Drawing.Size(300, 70)
        Me.LBL_OperatingPoint.Text = "Run the model to see the operating point of its pumps."
        Me.BTN_Search.Location = New System.Drawing.Point(12, 122)
        Me.BTN_Search.Name = "BTN_Search"
        Me.BTN_Search.Size = New System.Drawing.Size(140, 26)
        Me.BTN_Search.Text = "Intelliquip Search..."
        Me.BTN_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Close.Location = New System.Drawing.Point(232, 122)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(80, 26)
        Me.BTN_Close.Text = "Close"
        '
        'PumpSuggestForm
        '
        Me.CancelButton = Me.BTN_Close
        Me.ClientSize = New System.Drawing.Size(324, 160)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CMB_BasisPump, Me.LBL_OperatingPoint, Me.BTN_Search, Me.BTN_Close})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PumpSuggestForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pump Suggestions"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents CMB_BasisPump As AFTComboBox
    Friend WithEvents LBL_OperatingPoint As System.Windows.Forms.Label
    Friend WithEvents BTN_Search As System.Windows.Forms.Button
    Friend WithEvents BTN_Close As System.Windows.Forms.Button
End Class
