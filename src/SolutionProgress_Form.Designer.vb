<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolutionProgress_Form
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TBL_Progress = New System.Windows.Forms.TableLayoutPanel()
        Me.LST_Message = New System.Windows.Forms.ListBox()
        Me.PRG_Transient = New System.Windows.Forms.ProgressBar()
        Me.LBL_PercentComplete = New System.Windows.Forms.Label()
        Me.BTN_Pause = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_ViewOutput = New System.Windows.Forms.Button()
        Me.BTN_ViewVisualResults = New System.Windows.Forms.Button()
        Me.BTN_ViewGraphs = New System.Windows.Forms.Button()
        Me.PNL_Buttons = New System.Windows.Forms.FlowLayoutPanel()
        Me.TIM_Auto = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'TBL_Progress
        '
        Me.TBL_Progress.ColumnCount = 4
        Me.TBL_Progress.AutoSize = True
        Me.TBL_Progress.Dock = System.Windows.Forms.DockStyle.Top
        Me.TBL_Progress.Name = "TBL_Progress"
        '
        'LST_Message
        '
        Me.LST_Message.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Message.HorizontalScrollbar = True
        Me.LST_Message.IntegralHeight = False
        Me.LST_Message.Name = "LST_Message"
        '
        'PRG_Transient
        '
        Me.PRG_Transient.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PRG_Transient.Name = "PRG_Transient"
        '
        'LBL_PercentComplete
        '
        Me.LBL_PercentComplete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LBL_PercentComplete.Name = "LBL_PercentComplete"
        Me.LBL_PercentComplete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Buttons
        '
        Me.BTN_Pause.Name = "BTN_Pause"
        Me.BTN_Pause.Text = "Pause"
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_ViewOutput.Name = "BTN_ViewOutput"
        Me.BTN_ViewOutput.Text = "Output"
        Me.BTN_ViewVisualResults.Name = "BTN_ViewVisualResults"
        Me.BTN_ViewVisualResults.Text = "Visual Report"
        Me.BTN_ViewGraphs.Name = "BTN_ViewGraphs"
        Me.BTN_ViewGraphs.Text = "Graphs"
        Me.PNL_Buttons.AutoSize = True
        Me.PNL_Buttons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PNL_Buttons.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_ViewOutput, Me.BTN_ViewVisualResults, Me.BTN_ViewGraphs, Me.BTN_Pause, Me.BTN_Cancel})
        For Each Btn As System.Windows.Forms.Button In Me.PNL_Buttons.Controls
            Btn.AutoSize = True
        Next
        '
        'SolutionProgress_Form
        '
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(640, 560)
        Me.Controls.Add(Me.LST_Message)
        Me.Controls.Add(Me.TBL_Progress)
        Me.Controls.Add(Me.LBL_PercentComplete)
        Me.Controls.Add(Me.PRG_Transient)
        Me.Controls.Add(Me.PNL_Buttons)
        Me.MinimizeBox = True
        Me.MaximizeBox = False
        Me.Name = "SolutionProgress_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Solution Progress"
        AddProgressRows()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>One row per figure of the run: a caption, then the label or text box the solver writes.</summary>
    Private Sub AddProgressRows()
        Me.LBL_Flow = New System.Windows.Forms.Label()
        Me.LBL_Pressure = New System.Windows.Forms.Label()
        Me.LBL_TemperatureEnthalpy = New System.Windows.Forms.Label()
        Me.LBL_MaxIter = New System.Windows.Forms.Label()
        Me.LBL_Relaxation = New System.Windows.Forms.Label()
        Me.LBL_Optimization = New System.Windows.Forms.Label() With {.Text = "Calls To Solver:"}
        Me.LBL_OptMethodHeader = New System.Windows.Forms.Label() With {.Text = "Method:", .Visible = False}
        Me.LBL_OptMethod = New System.Windows.Forms.Label() With {.Visible = False}
        Me.LBL_OptObjHeader = New System.Windows.Forms.Label() With {.Text = "Objective:", .Visible = False}
        Me.LBL_OptObj = New System.Windows.Forms.Label() With {.Visible = False}
        Me.TXT_P_Iter = NewBox() : Me.TXT_P_Out_Abs = NewBox() : Me.TXT_P_Out_Rel = NewBox()
        Me.TXT_Q_Iter = NewBox() : Me.TXT_Q_Out_Abs = NewBox() : Me.TXT_Q_Out_Rel = NewBox()
        Me.TXT_TH_Iter = NewBox() : Me.TXT_TH_Out_Abs = NewBox() : Me.TXT_TH_Out_Rel = NewBox()
        Me.TXT_Concentration_Out_Abs = NewBox() : Me.TXT_Concentration_Out_Rel = NewBox()
        Me.TXT_Time = NewBox() : Me.TXT_Opt_Iter = NewBox() : Me.TXT_Cost = NewBox() : Me.TXT_BestCost = NewBox()
        AddRow(New System.Windows.Forms.Label() With {.Text = "Iterations / Max Change"}, New System.Windows.Forms.Label() With {.Text = "Iterations"},
               New System.Windows.Forms.Label() With {.Text = "Absolute"}, New System.Windows.Forms.Label() With {.Text = "Relative"})
        AddRow(New System.Windows.Forms.Label() With {.Text = "Pressure"}, Me.TXT_P_Iter, Me.TXT_P_Out_Abs, Me.TXT_P_Out_Rel)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Flow"}, Me.TXT_Q_Iter, Me.TXT_Q_Out_Abs, Me.TXT_Q_Out_Rel)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Temperature"}, Me.TXT_TH_Iter, Me.TXT_TH_Out_Abs, Me.TXT_TH_Out_Rel)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Concentration"}, Nothing, Me.TXT_Concentration_Out_Abs, Me.TXT_Concentration_Out_Rel)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Run Time"}, Me.TXT_Time, Me.LBL_Optimization, Me.TXT_Opt_Iter)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Cost"}, Me.TXT_Cost, New System.Windows.Forms.Label() With {.Text = "Best Cost"}, Me.TXT_BestCost)
        AddRow(Me.LBL_OptMethodHeader, Me.LBL_OptMethod)
        AddRow(Me.LBL_OptObjHeader, Me.LBL_OptObj)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Maximum Iterations"}, Me.LBL_MaxIter)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Relaxation"}, Me.LBL_Relaxation)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Flow Tolerance"}, Me.LBL_Flow)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Pressure Tolerance"}, Me.LBL_Pressure)
        AddRow(New System.Windows.Forms.Label() With {.Text = "Temperature Tolerance"}, Me.LBL_TemperatureEnthalpy)
    End Sub

    Private Function NewBox() As System.Windows.Forms.TextBox
        Return New System.Windows.Forms.TextBox() With {.ReadOnly = True, .Width = 130}
    End Function

    ''' <summary>A caption and up to three controls; a single control after the caption spans the rest of the row.</summary>
    Private Sub AddRow(ByVal Caption As System.Windows.Forms.Control, ParamArray Cells() As System.Windows.Forms.Control)
        Dim Row As Integer = Me.TBL_Progress.RowCount
        Me.TBL_Progress.RowCount = Row + 1
        Caption.AutoSize = True
        Me.TBL_Progress.Controls.Add(Caption, 0, Row)
        For Col As Integer = 0 To Cells.Length - 1
            If Cells(Col) Is Nothing Then Continue For
            If TypeOf Cells(Col) Is System.Windows.Forms.Label Then Cells(Col).AutoSize = True
            Me.TBL_Progress.Controls.Add(Cells(Col), Col + 1, Row)
            If Cells.Length = 1 Then Me.TBL_Progress.SetColumnSpan(Cells(Col), 3)
        Next
    End Sub

    Friend WithEvents TBL_Progress As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PNL_Buttons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LST_Message As System.Windows.Forms.ListBox
    Friend WithEvents PRG_Transient As System.Windows.Forms.ProgressBar
    Friend WithEvents LBL_PercentComplete As System.Windows.Forms.Label
    Friend WithEvents LBL_Flow As System.Windows.Forms.Label
    Friend WithEvents LBL_Pressure As System.Windows.Forms.Label
    Friend WithEvents LBL_TemperatureEnthalpy As System.Windows.Forms.Label
    Friend WithEvents LBL_MaxIter As System.Windows.Forms.Label
    Friend WithEvents LBL_Relaxation As System.Windows.Forms.Label
    Friend WithEvents LBL_Optimization As System.Windows.Forms.Label
    Friend WithEvents LBL_OptMethod As System.Windows.Forms.Label
    Friend WithEvents LBL_OptMethodHeader As System.Windows.Forms.Label
    Friend WithEvents LBL_OptObj As System.Windows.Forms.Label
    Friend WithEvents LBL_OptObjHeader As System.Windows.Forms.Label
    Friend WithEvents TXT_P_Iter As System.Windows.Forms.TextBox
    Friend WithEvents TXT_P_Out_Abs As System.Windows.Forms.TextBox
    Friend WithEvents TXT_P_Out_Rel As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Q_Iter As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Q_Out_Abs As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Q_Out_Rel As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TH_Iter As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TH_Out_Abs As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TH_Out_Rel As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Concentration_Out_Abs As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Concentration_Out_Rel As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Time As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Opt_Iter As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Cost As System.Windows.Forms.TextBox
    Friend WithEvents TXT_BestCost As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Pause As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents BTN_ViewOutput As System.Windows.Forms.Button
    Friend WithEvents BTN_ViewVisualResults As System.Windows.Forms.Button
    Friend WithEvents BTN_ViewGraphs As System.Windows.Forms.Button
    Friend WithEvents TIM_Auto As System.Windows.Forms.Timer
End Class
