''' <summary>
''' The graphs of one graph window by their place: 0 is the main graph, the others the stacked
''' graphs in the order they were added. The control lays them out one under another.
''' </summary>
Public Class GraphTiler_UC
    Inherits UserControl

    Friend ReadOnly GraphsAndChildren As New Dictionary(Of Integer, Graph_UC)

    Protected Overrides Sub OnLayout(e As LayoutEventArgs)
        MyBase.OnLayout(e)
        Dim Shown As List(Of Graph_UC) = GraphsAndChildren.Values.Where(Function(G) G.Parent Is Me).ToList
        For I As Integer = 0 To Shown.Count - 1
            Shown(I).SetBounds(0, I * ClientSize.Height \ Shown.Count, ClientSize.Width, ClientSize.Height \ Shown.Count)
        Next
    End Sub

End Class
