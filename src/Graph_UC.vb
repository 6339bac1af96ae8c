Imports DevExpress.XtraCharts

''' <summary>
''' The graph of the graph results window (the global FORMGraph): a chart with a header, x, y and
''' second y axis, series of x-y points, and the graph set it shows. Stacked graphs are further
''' Graph_UC controls in pnlMultiGraph, tiled through docGraphTiler.
''' </summary>
Public Class Graph_UC
    Inherits UserControl

    Friend Enum GraphAreaEnum
        Graph
        Header
        Legend
    End Enum

    ''' <summary>One point of one series, with the y value it marks.</summary>
    Friend Class SeriesAndPointIndex
        Friend ReadOnly SeriesIndex As Integer
        Friend ReadOnly PointIndex As Integer
        Friend ReadOnly Value As Double
        Friend Sub New(ByVal SeriesIndex As Integer, ByVal PointIndex As Integer, ByVal Value As Double)
            Me.SeriesIndex = SeriesIndex
            Me.PointIndex = PointIndex
            Me.Value = Value
        End Sub
    End Class

    Private Shared ReadOnly SeriesColors As Color() = {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Teal, Color.Brown, Color.Magenta, Color.Olive, Color.Black}

    Friend WithEvents GRA_Data As New AFTGraph With {.Dock = DockStyle.Fill}
    Friend pnlMultiGraph As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .Visible = False}
    Friend lblError As New Label With {.Dock = DockStyle.Bottom, .ForeColor = Color.Red, .AutoSize = True}
    Friend GraphHeader As New ChartTitle
    Friend GraphAxisY2 As New Axis2D("Secondary AxisY")
    ''' <summary>The tiler of the stacked graphs and the document of the graph window.</summary>
    Friend docGraphTiler As New GraphTiler_UC
    Friend docTabMain As DevExpress.XtraBars.Docking2010.Views.BaseDocument
    Friend GraphGraphset As New Graph_Cls
    Friend GraphGrTransObj As New GraphTransient
    Friend ReadOnly ErrorMessages As New List(Of String)
    Friend ReadOnly GraphFormatIndexes As New List(Of Integer)
    Friend ReadOnly MSPRecords As New List(Of SeriesAndPointIndex)
    Friend ReadOnly PipeAxisXIndex As New List(Of Integer)
    Friend ReadOnly ScenarioIDXsExisting As New List(Of Integer)
    Friend AnimationMode As AnimationModeEnum = AnimationModeEnum.AnimationModeNotUsed
    Friend AnimationType As Integer
    Friend AnimtaionTimeUnits As String = ""
    Friend EqualXDataPoints As Boolean
    Friend Generated As Boolean
    Friend GenerationDetails As String = ""
    Friend PlotType As Integer
    Friend RunningSolverForSystemCurve As Boolean

    Public Sub New()
        Controls.Add(GRA_Data)
        Controls.Add(pnlMultiGraph)
        Controls.Add(lblError)
        GRA_Data.Titles.Add(GraphHeader)
    End Sub

    Friend ReadOnly Property GraphAxisX As Axis2D
        Get
            Return CType(GRA_Data.Diagram, SwiftPlotDiagram).AxisX
        End Get
    End Property

    Friend ReadOnly Property GraphAxisY As Axis2D
        Get
            Return CType(GRA_Data.Diagram, SwiftPlotDiagram).AxisY
        End Get
    End Property

    ''' <summary>True once a graph has been generated into the window; clear resets it.</summary>
    Friend GraphExists As Boolean

    ''' <summary>The header text without its time line (the part after the first line break).</summary>
    Friend ReadOnly Property GraphHeaderNoTime As String
        Get
            Dim Text As String = GraphHeader.Text
            Dim LineBreak As Integer = Text.IndexOf(vbCrLf)
            Return If(LineBreak < 0, Text, Text.Substring(0, LineBreak))
        End Get
    End Property

    ''' <summary>This graph and the stacked graphs below it, top first.</summary>
    Friend Function GetGraphs() As List(Of Graph_UC)
        Dim Graphs As New List(Of Graph_UC) From {Me}
        For Each Child As Control In pnlMultiGraph.Controls
            If TypeOf Child Is Graph_UC Then Graphs.Add(CType(Child, Graph_UC))
        Next
        Return Graphs
    End Function

    ''' <summary>Removes the series, texts and messages; the stacked graphs too unless KeepStacked.</summary>
    Friend Sub clear(ByVal KeepStacked As Boolean)
        GRA_Data.Series.Clear()
        GraphHeader.Text = ""
        GraphAxisX.Title.Text = ""
        GraphAxisY.Title.Text = ""
        GraphAxisY2.Title.Text = ""
        lblError.Text = ""
        MSPRecords.Clear()
        PipeAxisXIndex.Clear()
        GraphAxisX.CustomLabels.Clear()
        Generated = False
        GraphExists = False
        If Not KeepStacked Then
            GraphFormatIndexes.Clear()
            pnlMultiGraph.Controls.Clear()
            pnlMultiGraph.Visible = False
            docGraphTiler.GraphsAndChildren.Clear()
        End If
    End Sub

    ''' <summary>Resets one area of the graph: its series' line colours (their points stay), its header or its legend texts.</summary>
    Friend Sub GraphReset(ByVal Area As GraphAreaEnum)
        Select Case Area
            Case GraphAreaEnum.Graph
                For k As Integer = 0 To GRA_Data.Series.Count - 1
                    FormatSeriesLine(k, GRA_Data.Series(k))
                Next
            Case GraphAreaEnum.Header
                GraphHeader.Text = ""
            Case GraphAreaEnum.Legend
                For Each Curve As Series In GRA_Data.Series
                    Curve.LegendText = ""
                Next
        End Select
    End Sub

    ''' <summary>A new empty line series; the caller adds it to the graph once its points are in.</summary>
    Friend Function GraphSeriesSwiftNew() As Series
        Dim Curve As New Series("Series " & (GRA_Data.Series.Count + 1))
        Return Curve
    End Function

    ''' <summary>Adds the point (X, Y); with SkipInvalid a point that is not a finite number is left out.</summary>
    Friend Sub GraphSeriesAddPoint(ByVal Curve As Series, ByVal X As Double, ByVal Y As Double, Optional ByVal SkipInvalid As Boolean = False)
        Dim Invalid As Boolean = Double.IsNaN(X) OrElse Double.IsInfinity(X) OrElse Double.IsNaN(Y) OrElse Double.IsInfinity(Y)
        If Invalid AndAlso SkipInvalid Then Exit Sub
        Curve.Points.Add(New SeriesPoint(X, Y) With {.IsEmpty = Invalid})
    End Sub

    ''' <summary>The second y axis, added to the chart the first time it is asked for.</summary>
    Friend Function GraphAxisY2AddSwift() As Axis2D
        Dim Diagram As SwiftPlotDiagram = CType(GRA_Data.Diagram, SwiftPlotDiagram)
        If Not Diagram.SecondaryAxesY.Contains(GraphAxisY2) Then Diagram.SecondaryAxesY.Add(GraphAxisY2)
        Return GraphAxisY2
    End Function

    ''' <summary>Gives the series the line colour of its place on the graph.</summary>
    Friend Sub FormatSeriesLine(ByVal Index As Integer, ByVal Curve As Series)
        Curve.View.Tag = SeriesColors(Math.Abs(Index) Mod SeriesColors.Length)
    End Sub

    ''' <summary>The parameter of an axis title tag "Parameter (Units)".</summary>
    Friend Function GraphTitleGetParm(ByVal Tag As Object) As String
        If Tag Is Nothing Then Return ""
        Dim Text As String = Tag.ToString
        Dim Open As Integer = Text.LastIndexOf(" (")
        Return If(Open < 0, Text, Text.Substring(0, Open))
    End Function

    ''' <summary>The units of an axis title tag "Parameter (Units)".</summary>
    Friend Function GraphTitleGetUnits(ByVal Tag As Object) As String
        If Tag Is Nothing Then Return ""
        Dim Text As String = Tag.ToString
        Dim Open As Integer = Text.LastIndexOf(" (")
        If Open < 0 OrElse Not Text.EndsWith(")") Then Return ""
        Return Text.Substring(Open + 2, Text.Length - Open - 3)
    End Function

    ''' <summary>Takes the graph set in and applies its format to the graph.</summary>
    Friend Sub GraphPropertiesChanged(ByVal Graphset As Graph_Cls)
        GraphGraphset = Graphset
        Graphset.Format.ApplyProperties(Me, False)
        GRA_Data.Invalidate()
    End Sub

    ''' <summary>Redraws the series against the axes once a graph is made or its range fixed; their points stay.</summary>
    Friend Sub ResetJunctionSeries()
        GRA_Data.Invalidate()
    End Sub

    ''' <summary>Shows the graph, each x position labelled with the component placed there where PipeAxisXIndex holds them, or the first of its error messages in place of it; returns that message.</summary>
    Friend Function ShowData() As String
        For Position As Integer = 0 To PipeAxisXIndex.Count - 1
            GraphAxisX.CustomLabels.Add(New CustomAxisLabel(CStr(PipeAxisXIndex(Position)), Position))
        Next
        Dim Message As String = If(ErrorMessages.Count > 0, ErrorMessages(0), "")
        lblError.Text = Message
        GRA_Data.Visible = Message = "" OrElse GRA_Data.Series.Count > 0
        Generated = GRA_Data.Series.Count > 0
        Return Message
    End Function

    ''' <summary>Shares the height of the window out between the stacked graphs.</summary>
    Friend Sub FormatStackedGraphs()
        Dim Count As Integer = pnlMultiGraph.Controls.Count
        If Count = 0 Then Exit Sub
        For Each Child As Control In pnlMultiGraph.Controls
            Child.Height = Math.Max(100, pnlMultiGraph.ClientSize.Height \ Count)
        Next
    End Sub

    ''' <summary>The stacked graphs take the x range of this graph.</summary>
    Friend Sub ZoomStackedGraphs()
        For Each Graph As Graph_UC In GetGraphs()
            If Graph IsNot Me Then Graph.EqualXDataPoints = EqualXDataPoints
        Next
        FormatStackedGraphs()
    End Sub

    Friend Sub ResizeMe()
        FormatStackedGraphs()
        PerformLayout()
    End Sub

End Class
