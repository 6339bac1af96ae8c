' Stand-in for the DevExpress chart control (DevExpress.XtraCharts) that the program's graphs use:
' a chart keeps the series and points the program adds, their axes and titles, and draws them as
' plain lines (a renderer; the drawing is kept simple). Own code written from the program's
' callers; only the members they use.

Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    Public Class ChartElement
        Public Property Tag As Object
    End Class

    Public Class ChartElementNamed
        Inherits ChartElement
        Public Property Name As String = ""
    End Class

    Public Class Title
        Inherits ChartElement
        Public Property Text As String = ""
    End Class

    Public Class ChartTitle
        Inherits Title
    End Class

    Public Class AxisTitle
        Inherits Title
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
    End Class

    ''' <summary>A label of the axis's own at one axis value.</summary>
    Public Class CustomAxisLabel
        Inherits ChartElementNamed
        Public Property AxisValue As Object
        Public Sub New(name As String, axisValue As Object)
            Me.Name = name
            Me.AxisValue = axisValue
        End Sub
    End Class

    ''' <summary>An axis; its custom labels, where it has any, stand in place of the value labels.</summary>
    Public Class Axis2D
        Inherits ChartElementNamed
        Public ReadOnly Property Title As New AxisTitle
        Public ReadOnly Property CustomLabels As New List(Of CustomAxisLabel)
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Diagram
        Inherits ChartElement
    End Class

    ''' <summary>The x-y plot area: its primary axes and any secondary y axes.</summary>
    Public Class SwiftPlotDiagram
        Inherits Diagram
        Public ReadOnly Property AxisX As New Axis2D("Primary AxisX")
        Public ReadOnly Property AxisY As New Axis2D("Primary AxisY")
        Public ReadOnly Property SecondaryAxesY As New List(Of Axis2D)
    End Class

    Public Class SeriesViewBase
        Inherits ChartElement
    End Class

    ''' <summary>How a series is drawn; AxisY is the y axis it is measured on (the primary one unless set).</summary>
    Public Class SwiftPlotSeriesView
        Inherits SeriesViewBase
        Public Property AxisY As Axis2D
    End Class

    Public Class SeriesPoint
        Inherits ChartElement
        Public Property NumericalArgument As Double
        Public Property Values As IList(Of Double)
        Public Property IsEmpty As Boolean

        Public Sub New(argument As Double, ParamArray values As Double())
            NumericalArgument = argument
            Me.Values = values
        End Sub
    End Class

    Public Class SeriesPointCollection
        Inherits ObjectModel.Collection(Of SeriesPoint)
    End Class

    Public Class Series
        Inherits ChartElementNamed
        Public Property LegendText As String = ""
        Public Property Visible As Boolean = True
        Public Property View As SeriesViewBase = New SwiftPlotSeriesView
        Public ReadOnly Property Points As New SeriesPointCollection

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>The series of a chart; a series added gets the chart's primary y axis unless it has one.</summary>
    Public Class SeriesCollection
        Inherits ObjectModel.Collection(Of Series)
        Private ReadOnly owner As ChartControl

        Friend Sub New(owner As ChartControl)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            Dim view = TryCast(item.View, SwiftPlotSeriesView)
            Dim diagram = TryCast(owner.Diagram, SwiftPlotDiagram)
            If view IsNot Nothing AndAlso view.AxisY Is Nothing AndAlso diagram IsNot Nothing Then view.AxisY = diagram.AxisY
            MyBase.InsertItem(index, item)
            owner.Invalidate()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            owner.Invalidate()
        End Sub
    End Class

    Public Class Legend
        Inherits ChartElementNamed
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
    End Class

    ''' <summary>
    ''' A chart of x-y series. It draws each visible series as a line scaled to the extent of all
    ''' points, its titles, axis titles and legend, on screen and into ExportToImage.
    ''' </summary>
    Public Class ChartControl
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Titles As New List(Of ChartTitle)
        Public ReadOnly Property Legend As New Legend
        Public Property Diagram As Diagram = New SwiftPlotDiagram
        ''' <summary>
        ''' This is stored but never read by the drawing here. In DevExpress it turns on the chart's
        ''' adaptive layout of its elements.
        ''' </summary>
        Public Property AutoLayout As Boolean = True
        Public Property BorderStyle As BorderStyle = BorderStyle.None

        ''' <summary>
        ''' Series colours come from this fixed cycle of eight, the ninth visible series reusing the
        ''' first. No palette or view colour set on the chart changes them, unlike the DevExpress
        ''' chart.
        ''' </summary>
        Private Shared ReadOnly Palette As Color() = {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown, Color.Teal, Color.Black}

        Public Sub New()
            Series = New SeriesCollection(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>Replaces all series with the given ones.</summary>
        Public Property SeriesSerializable As Series()
            Get
                Return Series.ToArray
            End Get
            Set(value As Series())
                Series.Clear()
                For Each s As Series In value
                    Series.Add(s)
                Next
            End Set
        End Property

        ''' <summary>A copy whose series, points and titles can be changed without touching this chart.</summary>
        Public Function Clone() As Object
            Dim copy As New ChartControl With {.Diagram = Diagram, .Size = Size}
            For Each s As Series In Series
                Dim c As New Series(s.Name) With {.LegendText = s.LegendText, .Visible = s.Visible, .View = s.View, .Tag = s.Tag}
                For Each p As SeriesPoint In s.Points
                    c.Points.Add(New SeriesPoint(p.NumericalArgument, p.Values.ToArray) With {.IsEmpty = p.IsEmpty})
                Next
                copy.Series.Add(c)
            Next
            copy.Titles.AddRange(Titles)
            Return copy
        End Function

        Public Sub ExportToImage(fileName As String, format As ImageFormat)
            Using bmp As Bitmap = DrawToBitmap()
                bmp.Save(fileName, format)
            End Using
        End Sub

        Public Sub ExportToImage(stream As IO.Stream, format As ImageFormat)
            Using bmp As Bitmap = DrawToBitmap()
                bmp.Save(stream, format)
            End Using
        End Sub

        Private Overloads Function DrawToBitmap() As Bitmap
            Dim bmp As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
            Using g As Graphics = Graphics.FromImage(bmp)
                Draw(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Return bmp
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics, ClientRectangle)
        End Sub

        Private Sub Draw(g As Graphics, area As Rectangle)
            g.Clear(If(BackColor.IsEmpty, Color.White, BackColor))
            If BorderStyle <> BorderStyle.None Then g.DrawRectangle(Pens.Gray, area.X, area.Y, area.Width - 1, area.Height - 1)
            Dim top As Integer = area.Top + 4
            For Each t As ChartTitle In Titles
                If t.Text <> "" Then
                    TextRenderer.DrawText(g, t.Text, Font, New Rectangle(area.Left, top, area.Width, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter)
                    top += Font.Height + 2
                End If
            Next
            Dim diag = TryCast(Diagram, SwiftPlotDiagram)
            Dim shown = Series.Where(Function(s) s.Visible).ToList
            Dim legendWidth As Integer = If(Legend.Visibility = DefaultBoolean.False OrElse shown.Count = 0, 0, 120)
            Dim plot As New Rectangle(area.Left + Font.Height + 40, top + 4, area.Width - Font.Height - 50 - legendWidth, area.Bottom - top - 2 * Font.Height - 30)
            If plot.Width < 10 OrElse plot.Height < 10 Then Return
            g.DrawRectangle(Pens.Black, plot)
            If diag IsNot Nothing AndAlso diag.AxisX.Title.Visibility <> DefaultBoolean.False Then
                TextRenderer.DrawText(g, diag.AxisX.Title.Text, Font, New Rectangle(plot.Left, plot.Bottom + Font.Height + 6, plot.Width, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter)
            End If
            If diag IsNot Nothing AndAlso diag.AxisY.Title.Visibility <> DefaultBoolean.False Then
                Dim state = g.Save()
                g.TranslateTransform(area.Left + 2, plot.Bottom)
                g.RotateTransform(-90)
                TextRenderer.DrawText(g, diag.AxisY.Title.Text, Font, New Rectangle(0, 0, plot.Height, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter)
                g.Restore(state)
            End If
            ' Every visible series is scaled against one shared x range and one y range, taken
            ' from the first value of each point. A series put on a secondary y axis is therefore
            ' drawn on the primary scale, whereas DevExpress scales each y axis on its own.
            Dim pts = shown.SelectMany(Function(s) s.Points).Where(Function(p) Not p.IsEmpty AndAlso p.Values.Count > 0).ToList
            If pts.Count = 0 Then Return
            Dim minX = pts.Min(Function(p) p.NumericalArgument), maxX = pts.Max(Function(p) p.NumericalArgument)
            Dim minY = pts.Min(Function(p) p.Values(0)), maxY = pts.Max(Function(p) p.Values(0))
            If maxX = minX Then maxX = minX + 1
            If maxY = minY Then maxY = minY + 1
            If diag IsNot Nothing AndAlso diag.AxisX.CustomLabels.Count > 0 Then
                For Each l As CustomAxisLabel In diag.AxisX.CustomLabels
                    Dim x = CInt(plot.Left + (CDbl(l.AxisValue) - minX) / (maxX - minX) * plot.Width)
                    TextRenderer.DrawText(g, l.Name, Font, New Rectangle(x - 40, plot.Bottom + 2, 80, Font.Height), ForeColor, TextFormatFlags.HorizontalCenter)
                Next
            Else
                ' Only the smallest and largest values are written as axis labels, with no ticks
                ' or gridlines between them. DevExpress lays out a full run of axis labels
                ' instead.
                TextRenderer.DrawText(g, minX.ToString("G4"), Font, New Point(plot.Left, plot.Bottom + 2), ForeColor)
                TextRenderer.DrawText(g, maxX.ToString("G4"), Font, New Rectangle(plot.Left, plot.Bottom + 2, plot.Width, Font.Height), ForeColor, TextFormatFlags.Right)
            End If
            TextRenderer.DrawText(g, maxY.ToString("G4"), Font, New Rectangle(area.Left, plot.Top, plot.Left - area.Left - 2, Font.Height), ForeColor, TextFormatFlags.Right)
            TextRenderer.DrawText(g, minY.ToString("G4"), Font, New Rectangle(area.Left, plot.Bottom - Font.Height, plot.Left - area.Left - 2, Font.Height), ForeColor, TextFormatFlags.Right)
            For i As Integer = 0 To shown.Count - 1
                Using pen As New Pen(Palette(i Mod Palette.Length), 2)
                    Dim line = shown(i).Points.Where(Function(p) Not p.IsEmpty AndAlso p.Values.Count > 0).
                        Select(Function(p) New PointF(CSng(plot.Left + (p.NumericalArgument - minX) / (maxX - minX) * plot.Width),
                                                      CSng(plot.Bottom - (p.Values(0) - minY) / (maxY - minY) * plot.Height))).ToArray
                    If line.Length > 1 Then g.DrawLines(pen, line) Else If line.Length = 1 Then g.DrawEllipse(pen, line(0).X - 2, line(0).Y - 2, 4, 4)
                    If legendWidth > 0 Then
                        g.DrawLine(pen, plot.Right + 8, plot.Top + 8 + i * Font.Height, plot.Right + 24, plot.Top + 8 + i * Font.Height)
                        TextRenderer.DrawText(g, shown(i).LegendText, Font, New Point(plot.Right + 28, plot.Top + 2 + i * Font.Height), ForeColor)
                    End If
                End Using
            Next
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing here, so changes made between them take effect at once.
        ''' The DevExpress control uses this pair to bracket its initialization.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
