Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Text

Imports DevExpress.XtraCharts

Partial Module Graphics
    Dim defaultfont As Font = New Font("Arial", 8.5)

    'Visual Report Usage
    Friend CurrentDPI As Integer    'Current screen dpi


    Friend GraphPreference As GraphStyleType = New GraphStyleType()


    Friend NumSetTitles() As String
    Friend NumSetTitlesVisible() As Boolean

    Friend NumPipeProfileParameters As Integer
    Friend PipeProfileParameters() As PipeProfileParameterInfo

    'Monitor hitting border with datalabels
    Friend Sub CheckOutOfBoundsWSLabels()

        Dim P As Integer
        Dim J As Integer
        Dim OutofBounds As Boolean

        ' Object indexes start at 1.
        For P = 1 To MaxPipeIndex
            With PipeObj(P)
                OutofBounds = False
                ' Only negative coordinates count as out of bounds. Such a label returns to its
                ' default location and is redrawn.
                If .AbsoluteLabelX < 0 Or .AbsoluteLabelY < 0 Then
                    OutofBounds = True
                End If
                If OutofBounds Then
                    .WSLabelDefaultLocation = True
                    .UpdateLabel(True)
                End If
            End With
        Next P

        For J = 1 To MaxJctIndex
            With JctObj(J)
                OutofBounds = False
                If .AbsoluteLabelX < 0 Or .AbsoluteLabelY < 0 Then
                    OutofBounds = True
                End If
                If OutofBounds Then
                    .WSLabelDefaultLocation = True
                    .UpdateJctLabel(True)
                End If
            End With
        Next J

    End Sub

    Friend Sub CompareAllVRParamsToOutput()

        'Remove any Parameters from the VRparams arrays that are not included in the ComponentData.OutputData.DisplayOrder arrays
        'ComponentData.OutputData.DisplayOrder should not have been modified yet (ComponentData.OutputData.NumParamsUsed and VAR_Icon containing the order of columns)
        If EXE_Mode Then On Error Resume Next

        ' A filter value of 1 leaves every visual report selection untouched.
        If VisualOutput.VRParamFilter(1) = 1 Then Exit Sub
        With VisualOutput

            CompareVRParamGroupToOutput(ComponentData.OutputData.NumPipeParamsUsed, .NumPipeParams, .PipeParameters, .PipeUnits, ComponentData.PipeOutputParams, ComponentData.OutputData.DisplayOrderPipe)

            ' The heat transfer, slurry and sizing groups are checked only when their feature is
            ' active; otherwise their selections are left as they are.
            If Output_Mod.IsHeatTransferModeled Then
                CompareVRParamGroupToOutput(ComponentData.OutputData.NumPipeHTParamsUsed, .NumHTParams, .HTParameters, .HTUnits, ComponentData.PipeHTOutputParams, ComponentData.OutputData.DisplayOrderPipeHT)
            End If

            If SSLEnabled Then
                CompareVRParamGroupToOutput(ComponentData.OutputData.NumSlurryParamsUsed, .NumPipeSlurryParams, .PipeSlurryParameters, .PipeSlurryUnits, ComponentData.SlurryOutputParams, ComponentData.OutputData.DisplayOrderSlurry)
            End If

            If ANSEnabled Then
                CompareVRParamGroupToOutput(ComponentData.OutputData.NumPipeOptParamsUsed, .NumPipeSizingParams, .PipeSizingParameters, .PipeSizingUnits, ComponentData.PipeOptOutputParams, ComponentData.OutputData.DisplayOrderPipeOpt)
            End If

            CompareVRParamGroupToOutput(ComponentData.OutputData.NumJctParamsUsed, .NumJctParams, .JctParameters, .JctUnits, ComponentData.JctOutputParams, ComponentData.OutputData.DisplayOrderJct)
            CompareVRParamGroupToOutput(ComponentData.OutputData.NumPumpSumParamsUsed, .NumPumpParams, .PumpParameters, .PumpUnits, ComponentData.PumpSumOutputParams, ComponentData.OutputData.DisplayOrderPumpSum)
            CompareVRParamGroupToOutput(ComponentData.OutputData.NumValveSumParamsUsed, .NumValveParams, .ValveParameters, .ValveUnits, ComponentData.ValveSumOutputParams, ComponentData.OutputData.DisplayOrderValveSum)
            CompareVRParamGroupToOutput(ComponentData.OutputData.NumHexSumParamsUsed, .NumHEXParams, .HEXParameters, .HEXUnits, ComponentData.HexSumOutputParams, ComponentData.OutputData.DisplayOrderHexSum)
            CompareVRParamGroupToOutput(ComponentData.OutputData.NumTankSumParamsUsed, .NumReservoirParams, .ReservoirParameters, .ReservoirUnits, ComponentData.TankSumOutputParams, ComponentData.OutputData.DisplayOrderTankSum)
        End With

    End Sub

    Private Sub CompareVRParamGroupToOutput(ByVal NumParamsUsed As Integer, ByRef NumArray() As Integer, ByRef ParameterArray(,) As Integer, ByRef UnitArray(,) As String, ByRef OutputParamArray() As OutputParameter, ByRef DisplayOrderArray As OutputDisplayStruct())
        'Compares the param information in the VRparams to all of the other display information in var_columns, outputparams, outputunits, Name values SAME AS VR
        Dim ID, I, J, paramcount, AssociatedTypeMatchIndex As Integer
        Dim ParamMatch, AllParamsMatchToParamTypeDisplay As Boolean
        AllParamsMatchToParamTypeDisplay = False

        ' Only row 1 of the parameter, unit and count arrays is read or changed.
        For I = 1 To NumArray(1)
            ID = ParameterArray(1, I) 'These are the parameters currently selected for this VR
            AssociatedTypeMatchIndex = 0
            ParamMatch = False

            'Compare this selection with the available varCol values for this type
            For J = 1 To NumParamsUsed
                ' ID is also used to index OutputParamArray, so every selected ID must be a valid
                ' index into it. AssociatedTypeMatchIndex stays 0 only when no entry matched,
                ' because J starts at 1.
                If DisplayOrderArray(J).ParamID = ID Then '  this matched
                    If AssociatedTypeMatchIndex = 0 Then
                        'record the location for the matching parameter type not matching params
                        AssociatedTypeMatchIndex = J 'This was the first parameter ID that matched the type of ID we are examining
                    End If
                    'Check the unit Matching
                    If OutputParamArray(ID).UsesUnits = False Then ParamMatch = True : Exit For
                    ' When the ID is found but no entry has the selected units, the selection is
                    ' kept and takes the units of the first entry with that ID.
                    If DisplayOrderArray(J).OutputDisplayUnits = UnitArray(1, I) Then
                        ParamMatch = True
                        Exit For
                    End If
                End If
            Next J

            ' A selection whose ID is absent from the display order is marked -1 and removed
            ' below. If NumParamsUsed is 0, every selection is removed and the count becomes 0.
            If ParamMatch = False And AssociatedTypeMatchIndex = 0 Then
                'no parameters match this type.. the entire index should be deleted... substitute a different type with the same title if active
                AllParamsMatchToParamTypeDisplay = True
                ParameterArray(1, I) = -1
            ElseIf ParamMatch = False Then
                'Update the units
                UnitArray(1, I) = DisplayOrderArray(AssociatedTypeMatchIndex).OutputDisplayUnits
            End If
        Next I

        If AllParamsMatchToParamTypeDisplay = True Then
            paramcount = 0
            'There are parameters which are requested that do not match either the type or units of the parameters output
            'Delete the missing parametertypes from the VR selection
            'Replace any TypeMatches with the available #
            For I = 1 To NumArray(1)
                If ParameterArray(1, I) < 0 Then
                    'increment the counter for renumbering the array
                    paramcount = paramcount + 1
                ElseIf paramcount > 0 Then
                    ' Kept entries shift left by the number removed so far, so their order is
                    ' preserved. For example, IDs 5, 9, 7 with 9 missing become 5, -1, 7 and then
                    ' 5, 7 with a count of 2. Entries past the new count keep their old values.
                    ParameterArray(1, I - paramcount) = ParameterArray(1, I)
                    UnitArray(1, I - paramcount) = UnitArray(1, I)
                End If
            Next I
            'Decrement the paramcount
            NumArray(1) = NumArray(1) - paramcount
        End If
    End Sub

    Public Sub LoadPipeProfileParameters()

        If EXE_Mode Then On Error Resume Next

        NumPipeProfileParameters = 14
        ' The array is 0-based, so NumPipeProfileParameters is the count and the upper bound is
        ' one less.
        ReDim PipeProfileParameters(NumPipeProfileParameters - 1)
        With PipeProfileParameters(0)
            .Description = "Energy Gradeline"
            .InletPipeOutputType = 29
            .OutletPipeOutputType = 30
        End With
        With PipeProfileParameters(1)
            .Description = "Elevation"
            .InletPipeOutputType = 130
            .OutletPipeOutputType = 131
        End With
        With PipeProfileParameters(2)
            .Description = "Friction Factor"
            .InletPipeOutputType = 86
            .OutletPipeOutputType = 86
        End With
        With PipeProfileParameters(3)
            .Description = "Hydraulic Gradeline"
            .InletPipeOutputType = 27
            .OutletPipeOutputType = 28
        End With
        With PipeProfileParameters(4)
            .Description = "Mass Flow Rate"
            .InletPipeOutputType = 4
            .OutletPipeOutputType = 4
        End With
        With PipeProfileParameters(5)
            .Description = "Pressure Stagnation"
            .InletPipeOutputType = 11
            .OutletPipeOutputType = 12
        End With
        With PipeProfileParameters(6)
            .Description = "Pressure Static"
            .InletPipeOutputType = 8
            .OutletPipeOutputType = 9
        End With
        With PipeProfileParameters(7)
            .Description = "Residence Time"
            .InletPipeOutputType = 128
            .OutletPipeOutputType = 128
        End With
        With PipeProfileParameters(8)
            .Description = "Reynolds Number"
            .InletPipeOutputType = 89
            .OutletPipeOutputType = 89
        End With
        With PipeProfileParameters(9)
            .Description = "Temperature"
            .InletPipeOutputType = 35
            .OutletPipeOutputType = 36
        End With
        'Heat Transfer params
        With PipeProfileParameters(12)
            .Description = "Temperature Wall"
            .InletPipeOutputType = 71
            .OutletPipeOutputType = 72
        End With
        With PipeProfileParameters(13)
            .Description = "Temperature Outer Surface"
            .InletPipeOutputType = 165
            .OutletPipeOutputType = 166
        End With
        ' Slots 0 to 11 hold the general parameters and 12 to 13 the heat transfer ones. Array
        ' position, not the order of these blocks, sets the order. Where the inlet and outlet
        ' types are equal, the same output type is used at both ends of the pipe.
        With PipeProfileParameters(10)
            .Description = "Velocity"
            .InletPipeOutputType = 7
            .OutletPipeOutputType = 7
        End With
        With PipeProfileParameters(11)
            .Description = "Volumetric Flow Rate"
            .InletPipeOutputType = 3
            .OutletPipeOutputType = 3
        End With

    End Sub

    Public Sub CopyGraphData(ByVal LocalGraph As AFTGraph, Optional ByVal ParentForm As System.Windows.Forms.Form = Nothing)
        Dim graphstring As String
        graphstring = LocalGraph.GetDataString(ParentForm)
        ' Clipboard.SetText rejects a null or empty string and needs an STA thread.
        Windows.Forms.Clipboard.SetText(graphstring)
    End Sub

    ''' <summary>
    ''' No return type is declared, so the result is Object; every path returns a String.
    ''' </summary>
    Friend Function CopyGraphDataToStr(Optional graphData As ChartControl = Nothing, Optional Series As Series = Nothing, Optional Separator As String = vbTab)
        Dim LargeDataCopy As Boolean = False
        Dim GraphListFlag As Boolean = False
        Dim MultipleGraphListFlag As Boolean = False
        Dim StackedGraphsFlag As Boolean = False
        Dim GraphList As New List(Of Graph_UC)
        Dim dataClean As Boolean = False
        Dim DataLines As New List(Of StringBuilder)

        Dim dataStr As New StringBuilder

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            If Equals(graphData, Nothing) Then

                'have to get all visible graphs
                GraphList = FORMGraph.GetGraphs
                If FORMGraph.GraphGraphset.GraphType = GraphData_Form.formusageEnum.formusageTransientWHJctData Or _
                    FORMGraph.GraphGraphset.GraphType = GraphData_Form.formusageEnum.formusageTransientWHPipeData Then LargeDataCopy = True
                ' This needs at least one graph. An empty list throws, and the exception is
                ' reported by the Catch below.
                If GraphList(0).GRA_Data.Series.Count > 1 Then MultipleGraphListFlag = True
                If GraphList.Count > 1 Then GraphListFlag = True
                ' This is always True in this branch; it only affects the memory suggestions shown
                ' below.
                StackedGraphsFlag = True

                If GlobalDeclarations.UseNewGraphCopyMethod Then
                    Dim GraphBundle = New GraphData_AllData
                    For Each GraphUC As Graph_UC In GraphList
                        Dim GraphObj = New GraphData_SingleGraph
                        For Each GraphSeries As Series In GraphUC.GRA_Data.Series
                            If GraphSeries.Visible Then
                                If GraphSeries.Name <> "Junctions" Then
                                    GraphBundle.TotalTraceCount += 1
                                    Dim TraceData = New GraphData_SingleTrace
                                    TraceData.Y.LegendName = GraphSeries.LegendText
                                    Dim diag = CType(GraphUC.GRA_Data.Diagram, SwiftPlotDiagram)
                                    Dim view = CType(GraphSeries.View, SwiftPlotSeriesView)
                                    TraceData.X.XAxisTitle = CType(diag.AxisX, Axis2D).Title.Text
                                    TraceData.Y.YAxisTitle = CType(diag.AxisY, Axis2D).Title.Text
                                    ' Option Compare Text makes this "=" case-insensitive, so
                                    ' "Yaxis2" matches the axis named "YAxis2" used elsewhere.
                                    If CType(view.AxisY, ChartElementNamed).Name = "Yaxis2" Then
                                        TraceData.Y.YAxisTitle = CType(diag.SecondaryAxesY.Item(0), Axis2D).Title.Text
                                    End If

                                    For Each data As SeriesPoint In GraphSeries.Points
                                        TraceData.X.XData.Add(data.NumericalArgument)
                                        TraceData.Y.YData.Add(data.Values.Item(0))
                                    Next
                                    ' TotalRowCount ends as the point count of the longest
                                    ' exported trace.
                                    If TraceData.X.XData.Count > GraphBundle.TotalRowCount Then GraphBundle.TotalRowCount = TraceData.X.XData.Count
                                    GraphObj.Traces.Add(TraceData)
                                End If
                            End If
                        Next
                        GraphBundle.Graphs.Add(GraphObj)
                    Next

                    'Mark points as equal according to difference in/equality of x axis.
                    GraphBundle.CollectUniqueX()
                    'if export to batch then substitute 0 for NA in data
                    If BatchMode Then
                        ' In batch mode, missing points are written as 0; interactive copies leave
                        ' them blank.
                        Return GraphBundle.UniqueSetToText(False, "0", 0, Separator, vbCrLf)
                    Else
                        'we could have used a blank substitution here ""
                        Return GraphBundle.UniqueSetToText(True, "", 1, Separator, vbCrLf)
                    End If
                Else

                    Dim gcount As Integer = GraphList.Count - 1
                    ' Graphs are processed from last to first. The last graph in the list creates
                    ' the rows and becomes the leftmost columns, and every graph after it appends
                    ' because dataClean is True.
                    For indx As Integer = gcount To 0 Step -1
                        Dim item As Graph_UC = GraphList(indx)
                        Dim cTopGraph As ChartControl = item.GRA_Data
                        BuildGraphDataStr(cTopGraph, Series, DataLines, dataClean, Separator, GraphListFlag)
                        item.GRA_Data = cTopGraph 'gets uses locally
                        dataClean = True
                    Next

                End If
            Else
                BuildGraphDataStr(graphData, Series, DataLines, dataClean, Separator, GraphListFlag)
            End If

            'Concatenate DataLines to string
            For Each line As StringBuilder In DataLines
                dataStr.Append(line.ToString & vbCrLf)
            Next
            DataLines.Clear()
            Return dataStr.ToString

        Catch ex As Exception
            Dim MsgStr As String
            ' String.Contains is case-sensitive, hence the ToUpper before the check.
            If ex.Message.ToUpper.Contains("MEMORY") Then
                MsgStr = "System has exceeded available memory. Cannot complete the copy operation."
                MsgStr &= vbCrLf & vbCrLf & "Do you want to see suggestions to resolve this issue?"
                If ShowMessage(MsgStr, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    MsgStr = "Suggestions to resolve the 'exceeded available memory' issue:"
                    MsgStr &= vbCrLf & vbCrLf & " - Set your 'User Options > Other > Data Points per Graph' to a smaller number."
                    If MultipleGraphListFlag Then MsgStr &= vbCrLf & vbCrLf & " - Remove some of the selected plots for this graph."
                    'Ignore this line until we can get the graph to update after removing plots from it
                    If StackedGraphsFlag Then MsgStr &= vbCrLf & vbCrLf & " - Remove some of the graphs from the list of stacked graphs."
                    If LargeDataCopy Then MsgStr &= vbCrLf & vbCrLf & " - Narrow the time range for this transient graph."
                    ShowMessage(MsgStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If
            Else
                ShowMessage(ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Every failure is reported to the user here and returns a single space, so the result
            ' is never empty.
            Return " "
        Finally
            ' This runs on every Return above as well, so the cursor is always restored.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try


    End Function

    ''' <summary>
    ''' No value is ever assigned to the result. All output goes into datalines, which the caller
    ''' concatenates.
    ''' </summary>
    Private Function BuildGraphDataStr(ByRef LocalGraph As ChartControl, Series As Series, ByRef datalines As List(Of StringBuilder), AfterFirstGraph As Boolean, Separator As String, IncludeHeaders As Boolean)
        Dim ColNames As New List(Of String)
        Dim TitleX As String = CType(CType(LocalGraph.Diagram, SwiftPlotDiagram).AxisX, Axis2D).Title.Text
        Dim TitleY As String = CType(CType(LocalGraph.Diagram, SwiftPlotDiagram).AxisY, Axis2D).Title.Text
        Dim TitleY2 As New List(Of String)
        Dim SecondAxisExists As Boolean = False
        Dim datapointcount As Integer
        ' Stacked graphs come with IncludeHeaders set. Each of them writes both header rows, so
        ' the data rows of all the graphs start on the same row.
        Dim Stacked As Boolean = IncludeHeaders

        If EXE_Mode Then On Error Resume Next


        Dim line As New StringBuilder
        Dim lineNames As New StringBuilder
        ' The work is done on a clone, so removing hidden series never changes the chart on
        ' screen.
        Dim tempGraph As ChartControl = CType(LocalGraph.Clone, ChartControl)
        'adjust names as needed during clone
        Dim Y2ColNames As New List(Of String)
        'Delete any series that are not visible because then they won't get checked for matching x's
        For i As Integer = tempGraph.Series.Count - 1 To 0 Step -1
            If tempGraph.Series.Item(i).Visible = False Then
                tempGraph.Series.RemoveAt(i)
            Else
                If tempGraph.Series.Item(i).Name <> "Junctions" Then 'We don't want the junction label series going to the X-axis
                    If CType(CType(tempGraph.Series.Item(i).View, SwiftPlotSeriesView).AxisY, ChartElementNamed).Name = "YAxis2" Then
                        Y2ColNames.Add(tempGraph.Series.Item(i).LegendText)
                    End If
                End If
            End If
        Next i

        ' A secondary Y axis forces header rows outside batch mode. Only the first secondary axis
        ' title is used for the column headers.
        If CType(LocalGraph.Diagram, SwiftPlotDiagram).SecondaryAxesY.Count > 0 Then
            SecondAxisExists = True
            'BUG: There is two alternative options on the second axis
            ' - that it can have its data prior to the y axis data
            ' - or it can have its data after the y axis data. The results should be identical.
            If Not BatchMode Then IncludeHeaders = True
            For i As Integer = 0 To CType(LocalGraph.Diagram, SwiftPlotDiagram).SecondaryAxesY.Count - 1
                TitleY2.Add(CType(CType(LocalGraph.Diagram, SwiftPlotDiagram).SecondaryAxesY.Item(i), Axis2D).Title.Text)
            Next
        End If
        Dim g As ChartControl = tempGraph
        Dim NumTraces As Integer = g.Series.Count
        ' NumPoints is sized before the Junctions trace is discounted, so it holds an entry for
        ' every series, including that one.
        Dim NumPoints(NumTraces) As Integer
        Dim maxPoints As Integer = 0 'Determines length of longest trace
        Dim seriesCount As Integer = g.Series.Count - 1

        'BUG: Series for junction labeling add an empty trace, Need to find a way to remove them from the copy function after they have been made.
        Dim RedefineHasJunctions As Boolean = False
        For j As Integer = 0 To seriesCount
            If g.Series.Item(j).Name = "Junctions" Then
                RedefineHasJunctions = True
            Else
                If g.Series.Item(j).Points.Count > maxPoints Then maxPoints = g.Series.Item(j).Points.Count
            End If
            NumPoints(j) = g.Series.Item(j).Points.Count
        Next
        ' maxPoints already excludes the Junctions series, so its labels never add rows.
        If RedefineHasJunctions Then
            NumTraces -= 1
        End If

        Dim X(,) As Double
        Dim TimeX() As Double
        Dim Y(,) As Double
        Dim TimeY() As Double
        Dim RealY1() As Double
        Dim RealY2() As Double

        If Series Is Nothing Then
            ReDim X(NumTraces + 1, maxPoints)
            ReDim TimeX(maxPoints)
            ReDim Y(NumTraces + 1, maxPoints)
            ReDim TimeY(maxPoints)
            ReDim RealY1(maxPoints)
            ReDim RealY2(maxPoints)
            ' Traces 1..NumTraces are read from series 0..NumTraces-1. Reducing NumTraces for the
            ' Junctions series therefore excludes it only when it is the last series.
            For i As Integer = 1 To NumTraces
                ColNames.Add(g.Series(i - 1).LegendText)
                datapointcount = g.Series(i - 1).Points.Count
                For j As Integer = 1 To datapointcount
                    'X[String]
                    X(i, j) = CType(g.Series.Item(i - 1).Points.Item(j - 1), SeriesPoint).NumericalArgument
                    Y(i, j) = CType(g.Series.Item(i - 1).Points.Item(j - 1), SeriesPoint).Values(0)
                    'Y[String]
                    If CType(g.Series.Item(i - 1).Points.Item(j - 1), SeriesPoint).IsEmpty Then
                        Y(i, j) = Double.NaN
                    Else
                        Y(i, j) = CType(g.Series.Item(i - 1).Points.Item(j - 1), SeriesPoint).Values(0)

                    End If
                Next
            Next
        Else
            ' With a single series, ColNames stays empty and maxPoints still comes from the whole
            ' chart. Rows beyond that series' points are left blank.
            NumTraces = 1
            ReDim X(NumTraces, maxPoints)
            ReDim TimeX(maxPoints)
            ReDim Y(NumTraces, maxPoints)
            ReDim TimeY(maxPoints)
            ReDim RealY1(maxPoints)
            ReDim RealY2(maxPoints)
            datapointcount = Series.Points.Count
            NumPoints(0) = datapointcount
            For j As Integer = 1 To datapointcount
                X(1, j) = Series.Points(j - 1).NumericalArgument
                'Y[String]
                If Series.Points(j - 1).IsEmpty Then
                    Y(1, j) = Double.NaN
                Else
                    Y(1, j) = Series.Points(j - 1).Values(0)
                End If
            Next
        End If
        'Determine if the X's are all identical
        Dim XRangesEqual = AllArrayValuesSame(X, NumTraces, maxPoints)
        Dim EqualRange(NumTraces) As Boolean
        If Not XRangesEqual Then

            'Compare x rows, any column that is not equal to the previous mark the array positions ".equal" instead of "true"
            'If an unequal column is found add it to the ColNames list if this is the first unequal encountered then var namesadd the word 'time' otherwise just duplicate the value of the previous col.  
            Dim NewX(maxPoints) As Double
            Dim PrevX(maxPoints) As Double
            Dim i As Integer
            For i = 2 To NumTraces

                ' All maxPoints x values are compared for every pair of traces; positions past the
                ' end of a shorter trace hold 0.
                For j As Integer = 1 To maxPoints
                    PrevX(j) = X(i - 1, j)
                    NewX(j) = X(i, j)
                    'Not checking for equality yet because if they are not equal the array is not contiguous which complicates things
                Next
                ' EqualRange(i) ends up True when CompareArrays reports that trace i's x values
                ' differ from trace i-1's. Such a trace then gets its own x column in the header
                ' and in the data rows.
                If Not CompareArrays(PrevX, NewX) Then
                    'Both are not equal do not rename the ColName
                    EqualRange(i) = True
                End If
            Next i

        End If

        ' Outside batch mode, a graph with more than one trace always gets header rows.
        If BatchMode = False AndAlso ColNames.Count > 1 Then
            IncludeHeaders = True ' last fathom 8 generations of graph data concatenation ALWAYS print Column names when it is a stack but never when it is only 1 graph
        End If

        lineNames.Append(TitleX & Separator)
        For i As Integer = 0 To ColNames.Count - 1
            If i > 0 Then
                'The first one of these in the name line contains the title for the x column
                lineNames.Append(Separator)
                ' ColNames is 0-based while traces are 1-based, so name i belongs to trace i + 1.
                If EqualRange(i + 1) Then
                    lineNames.Append(Separator & TitleX & Separator) 'hope this doesn't desynchronize the data columns
                    line.Append(Separator & Separator) ' do not think this is ever used
                End If
            End If


            If SecondAxisExists AndAlso Y2ColNames.Contains(ColNames.Item(i)) Then
                lineNames.Append(TitleY2.Item(0))
            Else
                lineNames.Append(TitleY)
            End If

            'remove any separator characters because this is not supported in csv
            If ColNames.Item(i).Contains(",") AndAlso Separator = "," Then
                ColNames.Item(i) = ColNames.Item(i).Replace(",", "")

            End If
            If ColNames.Item(i).Contains(vbTab) AndAlso Separator = vbTab Then
                ColNames.Item(i) = ColNames.Item(i).Replace(vbTab, "")
            End If
            line.Append(Separator & ColNames.Item(i))
        Next

        ' Separators in the rows built by earlier graphs, used to pad any data rows added below.
        Dim PriorSeparators As Integer = 0
        If AfterFirstGraph AndAlso datalines.Count > 0 Then PriorSeparators = datalines.Item(0).ToString.Split(New String() {Separator}, StringSplitOptions.None).Length - 1

        If IncludeHeaders Then
            ' Later graphs extend the rows already built by the first graph. Header rows 0 and 1
            ' must already exist; missing data rows are added below, padded to the earlier width.
            ' Three separators leave a gap between the graphs' columns.
            If AfterFirstGraph Then
                datalines.Item(0).Append(Separator & Separator & Separator & lineNames.ToString)
                If ColNames.Count > 1 Or Stacked Then datalines.Item(1).Append(Separator & Separator & Separator & line.ToString)
            Else
                datalines.Add(lineNames)
                If ColNames.Count > 1 Or Stacked Then datalines.Add(line)
            End If
        End If


        ' The first data row comes after the header rows. It is row 0 with no headers, row 1 with
        ' a title line only, and row 2 when there is also a legend-name line.
        Dim LegendIndex As Integer = 0
        If IncludeHeaders Then
            If ColNames.Count > 1 Or Stacked Then
                LegendIndex = 2
            Else
                LegendIndex = 1
            End If
        End If


        ' Each point index j becomes one output row, and LegendIndex tracks that row. For the
        ' first graph, trace 1 adds the row and later traces append to it. With two traces sharing
        ' x, the row reads "x, y1, y2". A trace that has its own x column adds two separators, its
        ' x and its y, leaving one empty cell before that x.
        For j As Integer = 1 To maxPoints
            If AfterFirstGraph AndAlso LegendIndex >= datalines.Count Then datalines.Add(New StringBuilder().Insert(0, Separator, PriorSeparators))
            Dim newline As New StringBuilder
            For i As Integer = 1 To NumTraces
                Dim ydata As String
                If j > NumPoints(i - 1) Then
                    ydata = ""
                Else
                    ydata = ToSTR(Y(i, j))
                End If

                ' Empty points were stored as NaN, so they come out as blank cells, the same as
                ' points past the end of a shorter trace.
                If ToUpperAFT(ydata) = "NAN" Then ydata = ""

                'ColNames.Count = # of y traces in this graph
                If AfterFirstGraph Then
                    'If no x's are equal then put the one x for the entire range into the line
                    If EqualRange(i) = False Then
                        If i > 1 Then
                            datalines.Item(LegendIndex).Append(Separator & ydata)
                        Else
                            If ydata = "" Then
                                datalines.Item(LegendIndex).Append(Separator & Separator & Separator & Separator)
                            Else
                                datalines.Item(LegendIndex).Append(Separator & Separator & Separator & ToSTR(X(i, j)) & Separator & ydata)
                            End If

                        End If
                    Else
                        If i > 1 Then
                            If ydata = "" Then
                                datalines.Item(LegendIndex).Append(Separator & Separator & Separator)
                            Else
                                datalines.Item(LegendIndex).Append(Separator & Separator & ToSTR(X(i, j)) & Separator & ydata)
                            End If
                        Else
                            'Put the x in the appropriate column
                            If ydata = "" Then
                                datalines.Item(LegendIndex).Append(Separator & Separator & Separator & Separator)
                            Else
                                datalines.Item(LegendIndex).Append(Separator & Separator & Separator & ToSTR(X(i, j)) & Separator & ydata)
                            End If
                        End If
                    End If
                Else
                    'If no x's are equal then put the one x for the entire range into the line
                    If EqualRange(i) = False Then
                        If i > 1 Then
                            datalines.Item(LegendIndex).Append(Separator & ydata)
                        Else
                            ' put the start of the line in the data[legendindex]
                            If ydata = "" Then
                                datalines.Add(newline.Append(Separator))
                            Else
                                datalines.Add(newline.Append(ToSTR(X(i, j)) & Separator & ydata))
                            End If

                        End If
                    Else
                        If i > 1 Then
                            If ydata = "" Then
                                datalines.Item(LegendIndex).Append(Separator & Separator & Separator)
                            Else
                                datalines.Item(LegendIndex).Append(Separator & Separator & ToSTR(X(i, j)) & Separator & ydata)
                            End If
                        Else
                            'Put the x in the appropriate column
                            If ydata = "" Then
                                datalines.Add(newline.Append(Separator))
                            Else
                                datalines.Add(newline.Append(ToSTR(X(i, j)) & Separator & ydata))
                            End If
                        End If

                    End If
                End If
            Next
            LegendIndex += 1

        Next

    End Function

    Friend Sub RefreshVRGraphics(Optional ByVal CallFromRun As Boolean = True)
        'this sub reloads the basic content when the psuedo graphic is updated - hope this works

        'Adjust for power - state supplied power at each pump as text beside pump.
        'Need to run this routine even if there is no output to clear the existing .WSSuppliedPower in case it was present on an old profile

        If FORMVisual.ContentExists Then
            Exit Sub
        Else
            'Set up Visual Report Content and Params.

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                DisplayVisualReport(True, -1, CallFromRun)
            Else
                UpdateTimeIndex()
                UpdateTimeLabelTooltip(5)
                UpdateTimeFormatting()
                UpdateTimeLabelSize(5)
                DisplayVisualReport(True, 0, True)
            End If

            FORMVisual.DiagramVR.Visible = True
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        End If
    End Sub

End Module
