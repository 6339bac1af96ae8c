''' <summary>
''' The graph results window (the global FormGraphTabber): it shows the graph FORMGraph and
''' clears it when the output goes.
''' </summary>
Public Class GraphTabber_Form
    Inherits Form

    Public Sub New()
        Text = "Graph Results"
        Name = "GraphTabber_Form"
        ClientSize = New Size(800, 600)
        FORMGraph.Dock = DockStyle.Fill
        Controls.Add(FORMGraph)
    End Sub

    ''' <summary>Empties the graph; ClearStacked also removes the stacked graphs, ClearGraphset its graph set.</summary>
    Friend Sub ClearGraphs(ByVal ClearStacked As Boolean, ByVal ClearGraphset As Boolean)
        FORMGraph.clear(Not ClearStacked)
        If ClearGraphset Then FORMGraph.GraphGraphset = New Graph_Cls
    End Sub

    Private Sub GraphTabber_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        FORMGraph.docTabMain = FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW)
    End Sub

    Private Sub GraphTabber_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
