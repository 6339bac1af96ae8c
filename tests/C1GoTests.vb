Imports System.Drawing
Imports Northwoods.Go

' Annotations on the workspace (job 38): the callout line of an annotation as the diagram moves it.
Public Class C1GoTests

    ' A callout line that is the only selection stays put; dragged along with other objects it moves.
    <Fact>
    Public Sub AnnotationLineMovesOnlyWithOtherSelectedObjects()
        Using view As New GoView
            Dim line As New RENVEVIADiagramAnnotationLine
            line.AddPoint(10, 10)
            line.AddPoint(50, 40)
            Dim other As New GoNode With {.Bounds = New RectangleF(100, 100, 20, 20)}
            view.Document.Add(line)
            view.Document.Add(other)

            view.Selection.Add(line)
            line.DoMove(view, line.Location, New PointF(line.Location.X + 5, line.Location.Y + 5))
            Assert.Equal(New PointF(10, 10), line.GetPoint(0))

            view.Selection.Add(other)
            line.DoMove(view, line.Location, New PointF(line.Location.X + 5, line.Location.Y + 5))
            Assert.Equal(New PointF(15, 15), line.GetPoint(0))
        End Using
    End Sub

    <Fact>
    Public Sub AnnotationLinePointsStayAtNonNegativeCoordinates()
        Dim line As New RENVEVIADiagramAnnotationLine
        line.AddPoint(10, 10)
        line.AddPoint(50, 40)
        line.SetPoint(0, New PointF(-5, 12))
        Assert.Equal(New PointF(0, 12), line.GetPoint(0))
    End Sub

End Class
