Imports System.Drawing.Drawing2D
Imports Northwoods.Go

''' <summary>
''' A pipe on a diagram: the link that stands for one pipe of the model. RealLink holds how the
''' pipe's own line shows; on the visual report a colour-map line (ColorMapColor, thickness and dash
''' style) is drawn along the same points, also where the own line is hidden.
''' </summary>
Public Class AFTView_Pipe
    Inherits GoLink

    Public Property AFTPipe As Pipe_Cls
    Public Property ColorMapColor As Color = Color.Empty
    Public Property ColorMapLineThickness As Single = 1
    Public Property ColorMapDashStyle As DashStyle = DashStyle.Solid

    ''' <summary>
    ''' The pipe's own line: its Visible and Printable flags say whether that line is drawn.
    ''' </summary>
    Public Property RealLink As New GoLink

    Public Overrides Function Copy() As GoObject
        Dim c As AFTView_Pipe = DirectCast(MyBase.Copy(), AFTView_Pipe)
        c.RealLink = New GoLink With {.Visible = RealLink.Visible, .Printable = RealLink.Printable, .Movable = RealLink.Movable, .Selectable = RealLink.Selectable}
        Return c
    End Function

    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As GoView)
        If RealLink.Visible Then MyBase.Paint(g, view)
        If ColorMapColor.IsEmpty OrElse PointsCount < 2 Then Exit Sub
        Dim Points(PointsCount - 1) As PointF
        For i As Integer = 0 To PointsCount - 1
            Points(i) = GetPoint(i)
        Next i
        Using MapPen As New Pen(ColorMapColor, ColorMapLineThickness)
            MapPen.DashStyle = ColorMapDashStyle
            g.DrawLines(MapPen, Points)
        End Using
    End Sub

End Class
