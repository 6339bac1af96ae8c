Imports DevExpress.XtraCharts

''' <summary>
''' The program's chart: draws a fitted curve from its constants or the points of a data set, and
''' gives its data as text for the clipboard.
''' </summary>
Public Class AFTGraph
    Inherits ChartControl

    ''' <summary>
    ''' Draws a fitted curve, the polynomial y = c(0) + c(1)x + c(2)x² + ..., through NumPoints
    ''' points from XMin to XMax (or to EndOfCurve where it is set). Without IsOverlay the chart's other series are
    ''' removed first. An interpolated curve has no constants to draw; its points come through
    ''' DrawXYData.
    ''' </summary>
    Public Sub DrawCurve(ByVal CurveType As curvefittypeEnums, ByVal NumConstants As Integer, ByVal Constants() As Single, ByRef XMax As Single, ByRef XMin As Single, ByRef NumPoints As Integer, Optional ByVal IsOverlay As Boolean = False, Optional ByVal EndOfCurve As Single = 0, Optional ByVal SeriesName As String = "")
        If Not IsOverlay Then Series.Clear()
        If CurveType = curvefittypeEnums.curvefittypeXYInterpolation OrElse NumPoints < 2 Then Exit Sub
        Dim Curve As New Series(SeriesName)
        Dim LastX As Single = If(EndOfCurve > 0, EndOfCurve, XMax)
        For i As Integer = 0 To NumPoints - 1
            Dim x As Double = XMin + (LastX - XMin) * i / (NumPoints - 1)
            Dim y As Double = 0
            For c As Integer = NumConstants - 1 To 0 Step -1
                y = y * x + Constants(c)
            Next c
            Curve.Points.Add(New SeriesPoint(x, y))
        Next i
        Series.Add(Curve)
    End Sub

    ''' <summary>
    ''' Draws the points of a data set: its x values against the values of column YColumn, each
    ''' scaled by its factor.
    ''' </summary>
    Public Sub DrawXYData(ByVal Data As RawDataSet, Optional ByVal YColumn As Integer = 1, Optional ByVal IsOverlay As Boolean = False, Optional ByVal XFactor As Single = 1, Optional ByVal YFactor As Single = 1, Optional ByVal SeriesName As String = "")
        If Not IsOverlay Then Series.Clear()
        Dim Points As New Series(SeriesName)
        For i As Integer = 1 To Data.NumDataPoints
            Points.Points.Add(New SeriesPoint(Data.XValue(i) * XFactor, Data.YValue(i, YColumn) * YFactor))
        Next i
        Series.Add(Points)
    End Sub

    ''' <summary>
    ''' The chart's data as tab-separated text: for each series shown a line with its legend, then one line
    ''' for each point with its x value and y values.
    ''' </summary>
    Public Function GetDataString(Optional ByVal ParentForm As Form = Nothing) As String
        Dim Text As New System.Text.StringBuilder
        For Each Line As Series In Series
            If Not Line.Visible Then Continue For
            Text.AppendLine(Line.LegendText)
            For Each Point As SeriesPoint In Line.Points
                Text.Append(Point.NumericalArgument)
                For Each Value As Double In Point.Values
                    Text.Append(vbTab).Append(Value)
                Next Value
                Text.AppendLine()
            Next Point
        Next Line
        Return Text.ToString
    End Function

End Class
