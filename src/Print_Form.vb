''' <summary>
''' The print window: what a print of the workspace or visual report includes (black and white,
''' grid, background picture, hidden objects, only the selected objects) and over how many pages it
''' spreads. PrimaryWindow tells which window is printed (1 workspace, 2 model data, 3 output,
''' 4 graph, 5 visual report).
''' </summary>
Public Class Print_Form

    Friend Shared PrimaryWindow As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Property Monochrome As Boolean
        Get
            Return CHK_Monochrome.Checked
        End Get
        Set(ByVal Value As Boolean)
            CHK_Monochrome.Checked = Value
        End Set
    End Property

    Friend Property PrintGrid As Boolean
        Get
            Return CHK_PrintGrid.Checked
        End Get
        Set(ByVal Value As Boolean)
            CHK_PrintGrid.Checked = Value
        End Set
    End Property

    Friend Property PrintBackgroundPicture As Boolean
        Get
            Return CHK_PrintBackgroundPicture.Checked
        End Get
        Set(ByVal Value As Boolean)
            CHK_PrintBackgroundPicture.Checked = Value
        End Set
    End Property

    Friend Property PrintHiddenObjects As Boolean
        Get
            Return CHK_PrintHiddenObjects.Checked
        End Get
        Set(ByVal Value As Boolean)
            CHK_PrintHiddenObjects.Checked = Value
        End Set
    End Property

    Friend Property PrintSelectedObjects As Boolean
        Get
            Return CHK_PrintSelectedObjects.Checked
        End Get
        Set(ByVal Value As Boolean)
            CHK_PrintSelectedObjects.Checked = Value
        End Set
    End Property

    ''' <summary>The diagram options only apply to the workspace and the visual report.</summary>
    Private Sub Print_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        GRP_Diagram.Enabled = PrimaryWindow = 1 Or PrimaryWindow = 5
    End Sub

    ''' <summary>Spreads the print over the chosen number of page columns and rows.</summary>
    Private Sub BTN_Pages_Click(sender As Object, e As EventArgs) Handles BTN_Pages.Click
        Using Pages As New PrintPageColRow_Form
            Pages.loadCombos()
            Pages.ComboBox1.SelectedIndex = 0
            Pages.ComboBox2.SelectedIndex = 0
            If Pages.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            PrintPageConfigs(Printer_Mod.ExportEnum.none).Scaling = 100.0! * Math.Max(Pages.ComboBox1.SelectedIndex + 1, Pages.ComboBox2.SelectedIndex + 1)
        End Using
    End Sub

End Class
