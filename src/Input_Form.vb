''' <summary>
''' The model data window (the global FORMInput): the model's general data, its pipes and its
''' junctions as printable text tables, filled by FormInputFillData.
''' </summary>
Public Class Input_Form

    Friend PrintFormat As New PrintFormatProps

    Public Sub New()
        InitializeComponent()
        PrintFormat.ParentForm = Me
        GRD_PipeData.InitAFTGrid(Name, True)
        GRD_JunctionData.InitAFTGrid(Name, True)
    End Sub

    ''' <summary>Lists the three tables as the sections that can be printed or exported.</summary>
    Friend Sub SetupPrintFormatting()
        PrintFormat.Font = New Font(CStr(PrintFontName), CSng(PrintFontSize))
        PrintFormat.General.Clear()
        PrintFormat.Pipe.Clear()
        PrintFormat.Junction.Clear()
        PrintFormat.General(TAB_General.Name) = New PrintInfo With {.Text = TAB_General.Text, .TabPage = TAB_General}
        PrintFormat.Pipe(TAB_Pipes.Name) = New PrintInfo With {.Text = TAB_Pipes.Text, .TabPage = TAB_Pipes}
        PrintFormat.Junction(TAB_Junctions.Name) = New PrintInfo With {.Text = TAB_Junctions.Text, .TabPage = TAB_Junctions}
    End Sub

    ''' <summary>The model data is brought up to date when the window comes to the front after a change.</summary>
    Private Sub Input_Form_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If WorkspaceChangeFlag Then FormInputFillData()
    End Sub

    Private Sub Input_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
