Option Strict Off

Imports DevExpress.XtraCharts

''' <summary>
''' The profile and gradeline graphs of a graph window: the flow paths they are drawn along, the
''' plots asked for (max, min, steady state, a time step, design alerts) and the series built from
''' the run's output file (TransOutFile); also what the graph window knows of each scenario's
''' output file (its pipes, junctions and timing).
''' </summary>
Public Class GraphTransient

    ''' <summary>The timing of a scenario's output file.</summary>
    Public Class TransientInfo
        Public Frequency As Integer
        Public NumberOfTimeSteps As Integer
        Public StartTimeSeconds As Double
        Public StopTimeSeconds As Double
        Public TimeStepSeconds As Double
        Public XTSFlag As analysisTypeEnum
    End Class

    ''' <summary>By scenario: pipe number to the pipe's index in the scenario's output file.</summary>
    Public TransOutInfoPipes As New Dictionary(Of Integer, Dictionary(Of Integer, Integer))
    ''' <summary>By scenario: junction number to the junction's index in the output file.</summary>
    Public TransOutInfoJcts As New Dictionary(Of Integer, Dictionary(Of Integer, Integer))
    ''' <summary>By scenario: a pipe's index in the output file to what of it the file keeps.</summary>
    Public TransOutInfoPipeTransWHOutType As New Dictionary(Of Integer, Dictionary(Of Integer, TransWrkHisOutTypeEnum))
    ''' <summary>By scenario: a pipe's index in the output file to its number of computing sections.</summary>
    Public PipeNumComputeSec As New Dictionary(Of Integer, Dictionary(Of Integer, Integer))
    Public TransOutInfoTransientInfo As New Dictionary(Of Integer, TransientInfo)

    ''' <summary>Profile paths: 0 is the path of the selected pipes, 1 to NumProfileFlowPaths the groups.</summary>
    Public ProfileFlowPaths() As FlowPath = {New FlowPath}
    Public NumProfileFlowPaths As Integer
    Public GradelineFlowPaths() As FlowPath = {New FlowPath}
    Public NumGradelineFlowPaths As Integer

    ''' <summary>The plots of each path; entry 0 only heads the list and is not drawn.</summary>
    Public ProfilePlots As New List(Of paramValEnum)
    Public GradelinePlots As New List(Of paramValGradelineEnum)
    ''' <summary>The paths (indexes into the flow path lists) that are drawn.</summary>
    Public ProfileGroups As New List(Of Integer)
    Public GradelineGroups As New List(Of Integer)
    ''' <summary>The series of the time step plots, which an animation redraws.</summary>
    Public AnimationPlots As New List(Of Series)
    Public ProfileFlowPathIndexForPlot As New Dictionary(Of Integer, Integer)
    Public GradelineFlowPathIndexForPlot As New Dictionary(Of Integer, Integer)
    Public GradelineParameterForPlot As New Dictionary(Of Integer, Integer)

    Public NumProfilePlots As Integer
    Public NumGradelinePlots As Integer
    Public NumStaticPlots As Integer
    Public NumProfilePoints As Integer
    Public NumGradelinePoints As Integer
    ''' <summary>Only every SkipData-th point of a path is drawn (the ends always are).</summary>
    Public SkipData As Integer = 1
    Public ProfilePlotMaxDesignAlert As Boolean
    Public ProfilePlotMinDesignAlert As Boolean
    Public GradeLinePlotMaxDesignAlert As Boolean
    Public GradeLinePlotMinDesignAlert As Boolean

    ''' <summary>The Graphics.PipeProfileParameters index of the left (0) and right (1) axis; -1 for none.</summary>
    Private ReadOnly AxisParameter() As Integer = {-1, -1}
    Private ReadOnly AxisUnits() As String = {"", ""}
    Private XUnits As String = ""
    Private ReadOnly ProfileOffsets As New Dictionary(Of Integer, Double)
    Private ReadOnly GradelineOffsets As New Dictionary(Of Integer, Double)

    ''' <summary>The profile path of an index.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As FlowPath
        Get
            Return ProfileFlowPaths(Index)
        End Get
    End Property

    Public Sub AddProfileFlowPath()
        NumProfileFlowPaths += 1
        ReDim Preserve ProfileFlowPaths(NumProfileFlowPaths)
        ProfileFlowPaths(NumProfileFlowPaths) = New FlowPath
    End Sub

    Public Sub ClearProfileFlowPaths()
        NumProfileFlowPaths = 0
        ProfileFlowPaths = {New FlowPath}
    End Sub

    Public Sub AddGradelineFlowPath()
        NumGradelineFlowPaths += 1
        ReDim Preserve GradelineFlowPaths(NumGradelineFlowPaths)
        GradelineFlowPaths(NumGradelineFlowPaths) = New FlowPath
    End Sub

    Public Sub ClearGradelineFlowPaths()
        NumGradelineFlowPaths = 0
        GradelineFlowPaths = {New FlowPath}
    End Sub

    ''' <summary>The parameter (a Graphics.PipeProfileParameters index, -1 for none) and units of an axis, and the distance units.</summary>
    Public Sub SetupGraph(ByVal Parameter As Integer, ByVal DistanceUnits As String, ByVal ParameterUnits As String, ByVal RightAxis As Boolean)
        Dim Axis As Integer = If(RightAxis, 1, 0)
        AxisParameter(Axis) = Parameter
        AxisUnits(Axis) = ParameterUnits
        XUnits = DistanceUnits
    End Sub

    ''' <summary>The most points a profile path has in the open output file (each pipe: its length segments plus one).</summary>
    Public Function GetMaxPointsInAnyProfileFlowPath(ByVal TimeStep As Integer) As Integer
        Return MaxPoints(ProfileFlowPaths)
    End Function

    Public ReadOnly Property GetMaxPointsInAnyGradelineFlowPath As Integer
        Get
            Return MaxPoints(GradelineFlowPaths)
        End Get
    End Property

    Private Shared Function MaxPoints(ByVal Paths() As FlowPath) As Integer
        Dim Result As Integer = 0
        For Each Path As FlowPath In Paths
            Dim Points As Integer = 0
            For k As Integer = 1 To Path.NumPipes
                Dim FileIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, Path(k), 0)
                Points += TransOutFile.GetPipeInputValue(FileIndex, TransientOutputFile.PipeInputDataEnum.pipeinputNumLenSegs, 0) + 1
            Next
            Result = Math.Max(Result, Points)
        Next
        Return Result
    End Function

    ''' <summary>Starts each profile path so that its common pipe begins at distance zero.</summary>
    Public Sub SetupProfileOffsets()
        SetupOffsets(ProfileFlowPaths, ProfileOffsets)
    End Sub

    Public Sub SetupGradelineOffsets()
        SetupOffsets(GradelineFlowPaths, GradelineOffsets)
    End Sub

    Private Sub SetupOffsets(ByVal Paths() As FlowPath, ByVal Offsets As Dictionary(Of Integer, Double))
        Offsets.Clear()
        For i As Integer = 0 To Paths.Length - 1
            Dim Distance As Double = 0
            For k As Integer = 1 To Paths(i).NumPipes
                If Paths(i)(k) = Paths(i).PipeTagCommon Then Exit For
                Distance += PipeLength(Paths(i)(k))
            Next
            Offsets(i) = -Distance
        Next
    End Sub

    ''' <summary>A pipe's length in the distance units of the graph.</summary>
    Private Function PipeLength(ByVal Tag As Integer) As Double
        Dim Index As Integer = PipeIndexFromTag(Tag)
        If Index <= 0 Then Return 0
        Return PipeObj(Index).LengthTotalFeet / Units_Mod.Convert_To_Feet(XUnits)
    End Function

    ''' <summary>
    ''' Draws the profile plots of one scenario from the open output file: for the left axis
    ''' parameter, then the right one, for each path in ProfileGroups and each plot after the first
    ''' entry of ProfilePlots, one series of the pipes' inlet and outlet values over the distance
    ''' along the path. A time step plot takes the values of TimeStep, a steady state plot those of
    ''' the first record; with NewSeries False the time step series in AnimationPlots are redrawn
    ''' instead. DA gets the descriptions of the design alerts drawn (left max, left min, right max,
    ''' right min).
    ''' </summary>
    Public Sub PlotProfile(ByVal Time As Single, ByVal TimeStep As Integer, ByVal NewSeries As Boolean, ByRef DA() As String, ByVal Scenario As Integer, ByVal MultiScenario As Boolean)
        Dim Animated As Integer = 0
        For Axis As Integer = 0 To 1
            Dim Parameter As Integer = AxisParameter(Axis)
            If Parameter < 0 OrElse Graphics.PipeProfileParameters Is Nothing OrElse Parameter >= Graphics.PipeProfileParameters.Length Then Continue For
            For Each Group As Integer In ProfileGroups
                If Group < 0 OrElse Group >= ProfileFlowPaths.Length Then Continue For
                For j As Integer = 1 To ProfilePlots.Count - 1
                    Dim Kind As PlotKind
                    Select Case ProfilePlots(j)
                        Case paramValEnum.paramValMax : Kind = PlotKind.Max
                        Case paramValEnum.paramValMin : Kind = PlotKind.Min
                        Case paramValEnum.paramValDesignAlertMax : Kind = PlotKind.DesignAlertMax
                        Case paramValEnum.paramValDesignAlertMin : Kind = PlotKind.DesignAlertMin
                        Case paramValEnum.paramValSteadyState : Kind = PlotKind.FirstRecord
                        Case Else : Kind = PlotKind.TimeStep
                    End Select
                    AddPathSeries(ProfileFlowPaths(Group), Offset(ProfileOffsets, Group), Parameter, Axis, Kind, TimeStep, NewSeries, Animated, DA)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws the gradeline plots from the open output file: for each path in GradelineGroups and
    ''' each plot after the first entry of GradelinePlots (EGL, HGL or elevation; max, min, steady
    ''' state, TimeStep or a design alert), one series along the path, as PlotProfile does.
    ''' </summary>
    Public Sub PlotGradeline(ByVal TimeStep As Integer, ByVal NewSeries As Boolean, ByRef DA() As String)
        Dim Animated As Integer = 0
        For Each Group As Integer In GradelineGroups
            If Group < 0 OrElse Group >= GradelineFlowPaths.Length Then Continue For
            For j As Integer = 1 To GradelinePlots.Count - 1
                Dim Name As String = GradelinePlots(j).ToString
                Dim Parameter As GraphProfileEnum = If(Name.StartsWith("EGL"), GraphProfileEnum.GraphProfileEGL, If(Name.StartsWith("HGL"), GraphProfileEnum.GraphProfileHGL, GraphProfileEnum.GraphProfileElevation))
                Dim Kind As PlotKind = PlotKind.FirstRecord
                If Name.EndsWith("DesignAlertMax") Then
                    Kind = PlotKind.DesignAlertMax
                ElseIf Name.EndsWith("DesignAlertMin") Then
                    Kind = PlotKind.DesignAlertMin
                ElseIf Name.EndsWith("Max") Then
                    Kind = PlotKind.Max
                ElseIf Name.EndsWith("Min") Then
                    Kind = PlotKind.Min
                ElseIf Name.Contains("Animate") Then
                    Kind = PlotKind.TimeStep
                End If
                AddPathSeries(GradelineFlowPaths(Group), Offset(GradelineOffsets, Group), Parameter, 0, Kind, TimeStep, NewSeries, Animated, DA)
            Next
        Next
    End Sub

    Private Enum PlotKind
        Max
        Min
        FirstRecord
        TimeStep
        DesignAlertMax
        DesignAlertMin
    End Enum

    Private Shared Function Offset(ByVal Offsets As Dictionary(Of Integer, Double), ByVal Group As Integer) As Double
        If Offsets.ContainsKey(Group) Then Return Offsets(Group)
        Return 0
    End Function

    ''' <summary>Adds the series of one plot of a path to the graph, or redraws the next time step series.</summary>
    Private Sub AddPathSeries(ByVal Path As FlowPath, ByVal Start As Double, ByVal Parameter As Integer, ByVal Axis As Integer, ByVal Kind As PlotKind, ByVal TimeStep As Integer, ByVal NewSeries As Boolean, ByRef Animated As Integer, ByRef DA() As String)
        Dim S As Series
        If NewSeries Then
            S = FORMGraph.GraphSeriesSwiftNew()
            If Axis = 1 Then DirectCast(S.View, SwiftPlotSeriesView).AxisY = FORMGraph.GraphAxisY2AddSwift
            FORMGraph.GRA_Data.Series.Add(S)
            If Kind = PlotKind.TimeStep Then AnimationPlots.Add(S)
        ElseIf Kind = PlotKind.TimeStep AndAlso Animated < AnimationPlots.Count Then
            S = AnimationPlots(Animated)
            Animated += 1
            S.Points.Clear()
        Else
            Exit Sub
        End If
        For Each Pt As PointF In PathPoints(Path, Start, Parameter, Axis, Kind, TimeStep, DA)
            FORMGraph.GraphSeriesAddPoint(S, Pt.X, Pt.Y, True)
        Next
    End Sub

    ''' <summary>The points of one plot of a path: each pipe's inlet value at its start and outlet value at its end.</summary>
    Private Function PathPoints(ByVal Path As FlowPath, ByVal Distance As Double, ByVal Parameter As Integer, ByVal Axis As Integer, ByVal Kind As PlotKind, ByVal TimeStep As Integer, ByRef DA() As String) As List(Of PointF)
        Dim Points As New List(Of PointF)
        Dim Units As String = AxisUnits(Axis)
        Dim InletID As Integer = Graphics.PipeProfileParameters(Parameter).InletPipeOutputType
        Dim OutletID As Integer = Graphics.PipeProfileParameters(Parameter).OutletPipeOutputType
        Dim NoData As Double = GetSpecialOutputFlags(0, True)
        Dim Skip As Integer = Math.Max(1, SkipData)
        For k As Integer = 1 To Path.NumPipes
            Dim Tag As Integer = Path(k)
            Dim Length As Double = PipeLength(Tag)
            Dim FileIndex As Integer = TransOutFile.GetObjIndexFromTag(TransObjTypeEnum.TransObjTypePipe, Tag, 0)
            Dim ValueIn, ValueOut As Double
            Select Case Kind
                Case PlotKind.Max, PlotKind.Min
                    Dim Flag As MaxMinEnum = If(Kind = PlotKind.Max, MaxMinEnum.MaxFlag, MaxMinEnum.MinFlag)
                    ValueIn = TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, FileIndex, InletID, Flag, True, 0, -1, -1, 0, Units, True)
                    ValueOut = TransOutFile.GetMaxMinValue(TransObjTypeEnum.TransObjTypePipe, FileIndex, OutletID, Flag, True, 0, -1, -1, 0, Units, True)
                Case PlotKind.DesignAlertMax, PlotKind.DesignAlertMin
                    Dim Flag As MaxMinEnum = If(Kind = PlotKind.DesignAlertMax, MaxMinEnum.MaxFlag, MaxMinEnum.MinFlag)
                    Dim Limit As Double, Description As String = ""
                    Dim PipeIndex As Integer = PipeIndexFromTag(Tag)
                    If PipeIndex <= 0 OrElse Not PipeObj(PipeIndex).DesignAlertExists_FathomArrow(Parameter, Flag, Limit, Description) Then Continue For
                    ValueIn = TransientOutputFile.ToUnits(Limit, ComponentData.PipeOutputParams(InletID).UnitType, Units)
                    ValueOut = ValueIn
                    Dim Slot As Integer = Axis * 2 + If(Flag = MaxMinEnum.MaxFlag, 0, 1)
                    If DA IsNot Nothing AndAlso Slot < DA.Length AndAlso DA(Slot) = "" Then DA(Slot) = Description
                Case Else
                    Dim FromStep As Integer = If(Kind = PlotKind.FirstRecord, 0, TimeStep)
                    ValueIn = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FileIndex, InletID, 0, FromStep, Units, True, 0)
                    ValueOut = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypePipe, FileIndex, OutletID, 1, FromStep, Units, True, 0)
            End Select
            Dim Last As Boolean = (k = Path.NumPipes)
            If ValueIn > NoData AndAlso (k Mod Skip = 0 OrElse k = 1) Then Points.Add(New PointF(CSng(Distance), CSng(ValueIn)))
            If ValueOut > NoData AndAlso (k Mod Skip = 0 OrElse Last) Then Points.Add(New PointF(CSng(Distance + Length), CSng(ValueOut)))
            Distance += Length
        Next
        Return Points
    End Function

    ''' <summary>
    ''' Draws rows First and on of a table of points as series on the left axis: row i's X values
    ''' in XData(i, 1..), its Y values in YData(i, 1..).
    ''' </summary>
    Public Sub LoadChartGR(ByVal XData(,) As Single, ByVal YData(,) As Single, ByVal First As Integer, ByVal FirstScenario As Boolean)
        LoadChart(XData, YData, First, False)
    End Sub

    ''' <summary>The same on the right axis.</summary>
    Public Sub LoadChartGRY2(ByVal XData(,) As Single, ByVal YData(,) As Single, ByVal First As Integer, ByVal RightAxis As Boolean)
        LoadChart(XData, YData, First, RightAxis)
    End Sub

    Private Sub LoadChart(ByVal XData(,) As Single, ByVal YData(,) As Single, ByVal First As Integer, ByVal RightAxis As Boolean)
        For i As Integer = First To XData.GetUpperBound(0)
            Dim S As Series = FORMGraph.GraphSeriesSwiftNew()
            If RightAxis Then DirectCast(S.View, SwiftPlotSeriesView).AxisY = FORMGraph.GraphAxisY2AddSwift
            For j As Integer = 1 To XData.GetUpperBound(1)
                FORMGraph.GraphSeriesAddPoint(S, XData(i, j), YData(i, j), True)
            Next
            FORMGraph.GRA_Data.Series.Add(S)
        Next
    End Sub

End Class
