' Builds transient gradeline graphs along a pipe path for the graph data form, and fills the list
' of transient data types. Show_TransientGradelineOnPath checks the form's selections and turns
' them into flow paths on the shared GraphGrTransObj of FORMGraph. The selections are either
' checked pipes (path type 0) or checked grid groups (path type 1). It then fills that object's
' per-plot parameter and flow-path slots, works out a point-thinning factor, opens the transient
' output file, builds the GradelinePlots list and plots at the start time. GetNumPointsInFlowPath
' reads segment counts from the same output file to size a single-path graph. Option Compare Text
' makes string comparisons here, such as those in GetNodeTypeIndex, ignore case.
Option Compare Text

#Region "Imports"
Imports C1.Win.C1FlexGrid.Classic
#End Region

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Controls"

    ''' <summary>
    ''' Unit combo for the X axis; its AFTListSelectedNameText is passed to SetupGraph as the X
    ''' units of the gradeline graph.
    ''' </summary>
    Public WithEvents cmb_GradelineXUnits As AFTUnitComboBox
    ''' <summary>
    ''' Unit combo for the Y axis; its selected name text is passed to SetupGraph as the Y units.
    ''' </summary>
    Public WithEvents cmb_GradelineYUnits As AFTUnitComboBox
#End Region


#Region "Transient Code for Gradeline Pipes"

    ''' <summary>
    ''' Counts the graph points along a path by reading each pipe's number of length segments from
    ''' the transient output file and adding one for the extra end point. For example, pipes with 10
    ''' and 5 segments give 11 + 6 = 17 points. An empty list gives 0. The TimeStep argument is not
    ''' read.
    ''' </summary>
    Private Function GetNumPointsInFlowPath(ByRef PipeList As List(Of Integer), ByVal TimeStep As Integer) As Integer

        Dim PipeIndex, i As Integer

        GetNumPointsInFlowPath = 0

        For Each PipeTag As Integer In PipeList
            ' Tags of zero or less add nothing, so zero entries in a path list do not change the
            ' count.
            If PipeTag <= 0 Then
                'Do nothing--this is roomkeeping or FORTRAN kept zero for some other (hopefully good) reason
            Else
                PipeIndex = PipeIndexFromTag(PipeTag)
                ' Converts the pipe tag into the output file's object index for pipes, which
                ' GetPipeInputValue needs in place of the tag.
                i = GlobalDeclarations.TransOutFile.GetObjIndexFromTag(GlobalDeclarations.TransObjTypeEnum.TransObjTypePipe, PipeTag, 0)
                ' A pipe split into N segments has N + 1 node points along its length, hence the +
                ' 1 per pipe.
                GetNumPointsInFlowPath += GlobalDeclarations.TransOutFile.GetPipeInputValue(i, TransientOutputFile.PipeInputDataEnum.pipeinputNumLenSegs, 0) + 1
            End If
        Next

    End Function

    ''' <summary>
    ''' Maps the node text "Difference" to 0 and "Point" to 1, ignoring case. Any other text leaves
    ''' the Integer return at its default of 0. This makes it a partial inverse of GetNodeTypeText,
    ''' which also knows codes 2 to 4.
    ''' </summary>
    Private Function GetNodeTypeIndex(ByRef NodeText As String) As Integer
        If NodeText = "Difference" Then
            GetNodeTypeIndex = 0
        ElseIf NodeText = "Point" Then
            GetNodeTypeIndex = 1
        End If
    End Function

    ''' <summary>
    ''' Maps node type codes 0 to 4 to their display text. Any other code matches no Case, so the
    ''' String return stays Nothing.
    ''' </summary>
    Private Function GetNodeTypeText(ByRef NodeType As Integer) As String
        Select Case NodeType
            Case 0
                GetNodeTypeText = "Difference"
            Case 1
                GetNodeTypeText = "Point"
            Case 2
                GetNodeTypeText = "Difference (3+ Pipes)"
            Case 3
                GetNodeTypeText = "Difference Exit"
            Case 4
                GetNodeTypeText = "Difference Exit (3+ Pipes)"
        End Select
    End Function

    ''' <summary>
    ''' Validates the form, sets up the gradeline graph object and draws it. ErrorFlag comes back
    ''' True on any validation or setup failure. With CalcNumPlotsOnly True, the plot counts and
    ''' plot list are still built on GraphGrTransObj, but nothing is drawn.
    ''' </summary>
    Private Sub Show_TransientGradelineOnPath(ByRef ErrorFlag As Boolean, Optional ByRef CalcNumPlotsOnly As Boolean = False)

        Dim Msg As String

        Dim NumPlots, NumPlots2, TotalNumPoints As Integer
        Dim i, j As Integer

        Dim ErrString As String
        Dim PipeList, PathPipeList, PathJctList As New List(Of Integer)
        Dim ProfileType As GlobalDeclarations.GraphProfileEnum

        ' EGLParam, HGLParam and ElevationParam are item data values in
        ' chklst_GradelineParameters. The same values are stored in GradelineParameterForPlot to
        ' say what each plot slot shows.
        Dim EGLParam As Integer = 0
        Dim HGLParam As Integer = 3
        Dim ElevationParam As Integer = 1

        ' skipdata is a form-level field. It is reset to 1 so that the thinning check later
        ' divides by 1 and starts from an unthinned estimate.
        skipdata = 1
        ErrorFlag = False

        'Check to see whether the form is filled out correctly before adding points to the parameter selection list box.
        If cmb_GradelinePathType.SelectedIndex = 0 And chklst_GradelinePipes.CheckedItems.Count = 0 Then
            Msg = "At least one pipe must be selected."
            ' The two suffixes differ only in wording between count-only mode and full graph mode;
            ' the same pattern repeats for each check below.
            If CalcNumPlotsOnly = False Then
                Msg = Msg & " Cannot produce graph."
            Else
                Msg = Msg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            ErrorFlag = True
            ' In full graph mode, the jump goes to the label that closes the transient output
            ' file. In count-only mode, the method returns directly.
            If CalcNumPlotsOnly = False Then GoTo CloseOutputFile
            Exit Sub
        End If

        If chklst_GradelineParameters.CheckedItems.Count = 0 Then
            Msg = "No parameters are specified."
            If CalcNumPlotsOnly = False Then
                Msg = Msg & " Cannot produce graph."
            Else
                Msg = Msg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then GoTo CloseOutputFile
            Exit Sub
        End If


        ' For group paths, at least one row must be checked in column 0 of GRD_GradelinePipes.
        If cmb_GradelinePathType.SelectedIndex = 1 And NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0) = 0 Then
            Msg = "No groups were selected for plotting."
            If CalcNumPlotsOnly = False Then
                Msg = Msg & " Cannot produce graph."
            Else
                Msg = Msg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then GoTo CloseOutputFile
            Exit Sub
        End If

        ' Every validation check has passed at this point, so the flag is cleared before setup
        ' begins.
        ErrorFlag = False

        'Setup the path on the graph Transient object
        If cmb_GradelinePathType.SelectedIndex = 0 Then

            ' Fills PipeList with the pipes checked in chklst_GradelinePipes; only its Count is
            ' used afterwards.
            GetPipeListFromList(chklst_GradelinePipes, PipeList)

            'FindFlowPath returns the pipes and junctions that make up the path.
            FindFlowPath(PipeList, PathPipeList, PathJctList, ErrString, False, Nothing, False)

            ' A non-empty ErrString from FindFlowPath means the checked pipes could not be joined
            ' into one path, so no graph is built.
            If Not String.IsNullOrEmpty(ErrString) Then
                ErrorFlag = True
                MsgBoxtoErrorMsg(ErrString, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                If CalcNumPlotsOnly = False Then GoTo CloseOutputFile
                Exit Sub
            End If

            ' The FlowPath class stores the pipes and junctions that define the path.
            ' The AddPipe and AddJct methods in the FlowPath class store this information.

            GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).Clear()

            'Store Pipes.
            For i = 1 To PipeList.Count
                ' Reads PathPipeList from index 1 up to the number of checked pipes, so element 0
                ' of the zero-based list is never copied. The list must therefore hold at least
                ' PipeList.Count + 1 entries.
                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).AddPipe(PathPipeList(i))
            Next

            ' saving PipeTagCommon to handle case where no output exists (need PTC to get to first X node in path)
            GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).PipeTagCommon = PathPipeList(1)

            'Store Junctions.
            For i = 1 To PipeList.Count + 1
                ' A path of N pipes has N + 1 junctions. For example, 3 pipes copy junction
                ' entries 1 through 4, again skipping element 0.
                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(0).AddJct(PathJctList(i))
            Next
        End If

        ' EGLParam is 0, so ProfileType is always the enum member with value 0 here. The
        ' variable-density warning at the end depends on this.
        ProfileType = CType(EGLParam, GlobalDeclarations.GraphProfileEnum)
        ' SetupGraph gets the profile type and the two unit names before any plot counts or slots
        ' are filled in.
        GlobalDeclarations.FORMGraph.GraphGrTransObj.SetupGraph(ProfileType, cmb_GradelineXUnits.AFTListSelectedNameText, cmb_GradelineYUnits.AFTListSelectedNameText, False)


        'Setup the graph.
        NumPlots = 0
        Select Case cmb_GradelinePathType.SelectedIndex
            Case 0
                ' A pipe-list path uses a single flow path, so the only group index is 0.
                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineGroups.Clear()
                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineGroups.Add(0)

                NumPlots2 = NumPlots
                ' NumPlots is still 0 here, so there are no static plots unless elevation is
                ' checked, which adds one.
                GlobalDeclarations.FORMGraph.GraphGrTransObj.NumStaticPlots = NumPlots
                If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.NumStaticPlots = GlobalDeclarations.FORMGraph.GraphGrTransObj.NumStaticPlots + 1
                End If

                ' With Max or Min checked, EGL and HGL each take two slots (max then min), while
                ' elevation, which does not change over time, takes one.
                If chk_GradelineMax.Checked Or chk_GradelineMin.Checked Then

                    NumPlots2 = NumPlots
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                        NumPlots2 = NumPlots2 + 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                        NumPlots2 = NumPlots2 + 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPlots2

                    ' Slots are 1-based, and every plot in a single-path graph uses flow path 0.
                    For i = 1 To NumPlots2
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = 0
                    Next

                    i = 0
                    'Use the unused data fields to store the pipe tags so I can print them.
                    If GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).NumPipes = 1 Then
                        ' GroupName becomes a label such as "Pipe 7" for one pipe, or "Pipe 3 - 9"
                        ' from the first and last pipe tags of a longer path.
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i)(1))
                    Else
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagFirst) & " - " & ToSTR(GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagLast)
                    End If

                    'This puts the flows in the correct order of maximum, minimum.
                    i = 0
                    ' With EGL, HGL and elevation all checked, slots 1 and 2 get EGLParam (0),
                    ' slots 3 and 4 get HGLParam (3), and slot 5 gets ElevationParam (1). This
                    ' matches the NumPlots2 count of 5.
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                        i = i + 2
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = EGLParam
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EGLParam
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                        i = i + 2
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = HGLParam
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HGLParam
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                        i = i + 1
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = ElevationParam
                    End If

                Else
                    ' Without Max or Min, each checked parameter takes exactly one slot.
                    NumPlots2 = NumPlots
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPlots2

                    For i = 1 To NumPlots2
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = 0
                    Next

                    i = 0
                    'Use the unused data fields to store the pipe tags so I can print them.
                    If GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).NumPipes = 1 Then
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i)(1))
                    Else
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).GroupName = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagFirst) & " - " & ToSTR(GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPaths(i).PipeTagLast)
                    End If

                    i = 0
                    ' Slots are filled in the order EGL, HGL, elevation. For example, with only
                    ' HGL and elevation checked, slot 1 is HGLParam and slot 2 is ElevationParam.
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                        i = i + 1
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EGLParam
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                        i = i + 1
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HGLParam
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                        i = i + 1
                        GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = ElevationParam
                    End If
                End If

                ' The point count comes from PathPipeList, which holds the path's pipe tags as
                ' found by FindFlowPath, not only the pipes that were checked.
                TotalNumPoints = GetNumPointsInFlowPath(PathPipeList, 0)
                GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePoints = TotalNumPoints

            Case 1
                ' GradelineGroups is rebuilt from the checked grid rows in the loops below.
                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineGroups.Clear()
                NumPlots2 = 0
                GlobalDeclarations.FORMGraph.GraphGrTransObj.NumStaticPlots = 0
                If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                    ' Each selected group gets its own static elevation plot.
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.NumStaticPlots = NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                End If

                ' Unlike the single-path case, the paired max/min layout here is used only when
                ' both Max and Min are checked.
                If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                        NumPlots2 = NumPlots2 + 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                        NumPlots2 = NumPlots2 + 2
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    ' Slots per group times the number of checked groups. For example, EGL and
                    ' elevation checked for 2 groups gives (2 + 1) × 2 = 6 plots.
                    NumPlots2 = NumPlots2 * NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPlots2

                    i = 0
                    With GRD_GradelinePipes
                        'I start at row 1 because there is no reason to plot the totals row (row 0)
                        For j = 1 To .Rows - 1
                            ' Only rows whose column 0 check box is checked become groups; row 0
                            ' is skipped by the loop start.
                            If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                ' The grid row number is stored as the group and as the flow path
                                ' index of each of its slots, so slots and groups stay matched by
                                ' row.
                                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineGroups.Add(j)
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                                    ' Slots run group by group. For example, for checked rows 2
                                    ' and 5 with only EGL checked, slots 1 and 2 belong to row 2
                                    ' and slots 3 and 4 to row 5.
                                    i = i + 2
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i - 1) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = EGLParam
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EGLParam
                                End If
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                                    i = i + 2
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i - 1) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i - 1) = HGLParam
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HGLParam
                                End If
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                                    i = i + 1
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = ElevationParam
                                End If
                            End If
                        Next
                    End With
                Else
                    NumPlots2 = 0
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                        NumPlots2 = NumPlots2 + 1
                    End If
                    ' One slot per checked parameter per group. For example, EGL and HGL checked
                    ' for 3 groups gives 2 × 3 = 6 plots.
                    NumPlots2 = NumPlots2 * NumberOfSelectedItemsInGrid(GRD_GradelinePipes, 0)
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePlots = NumPlots2

                    i = 0
                    With GRD_GradelinePipes
                        'I start at row 1 because there is no reason to plot the totals row (row 0)
                        For j = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, j, 0, j, 0) = CellCheckedSettings.flexChecked Then
                                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineGroups.Add(j)
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                                    i = i + 1
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = EGLParam
                                End If
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                                    i = i + 1
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = HGLParam
                                End If
                                If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                                    i = i + 1
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineFlowPathIndexForPlot(i) = j
                                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelineParameterForPlot(i) = ElevationParam
                                End If
                            End If
                        Next
                    End With
                End If

                ' The groups can differ in length, so the longest flow path sets the point count
                ' used for every plot.
                TotalNumPoints = GlobalDeclarations.FORMGraph.GraphGrTransObj.GetMaxPointsInAnyGradelineFlowPath

                GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePoints = TotalNumPoints

                'Find the Results row offsets for the various objects.
                GlobalDeclarations.FORMGraph.GraphGrTransObj.SetupGradelineOffsets()
        End Select

        SkippedData = False
        ' Thins the data when plots × points exceeds GraphMaxTotalPoints. For example, 6 plots ×
        ' 1000 points = 6000 against a limit of 2000 gives Int(3) + 1 = 4.
        If ((NumPlots2 * TotalNumPoints) / skipdata) > GraphMaxTotalPoints Then
            skipdata = CInt(Int((NumPlots2 * TotalNumPoints) / GraphMaxTotalPoints) + 1)
        End If
        ' Keeps the factor at 1 or more, and SkippedData records whether any thinning took place.
        If skipdata < 1 Then skipdata = 1
        If skipdata > 1 Then SkippedData = True
        ' The thinning factor is handed to the graph object for use when it reads data.
        GlobalDeclarations.FORMGraph.GraphGrTransObj.SkipData = skipdata

        ' The output file is opened here. From this point on, every exit passes through the
        ' CloseOutputFile label.
        GlobalDeclarations.TransOutFile.OpenFile(False, -1, False)

        'Start the procedure that retrieves all the data from the output files and puts it into the graph arrays.
        With GlobalDeclarations.FORMGraph
            GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Clear()
            ' A None entry always sits at index 0 of GradelinePlots, so a count of 1 later means
            ' that no plot was chosen.
            GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.None)

            If chklst_GradelineParameters.AFTListItemDataIsChecked(ElevationParam) Then
                GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.Elevation)
            End If

            If OPT_GradelineAnimateOutput.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.EGLAnimateOutfile)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.HGLAnimateOutfile)
                End If
            End If

            ' The three Max/Min blocks are mutually exclusive (both, Max only, Min only), so each
            ' EGL or HGL extreme is added at most once.
            If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.EGLMax)
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.EGLMin)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.HGLMax)
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.HGLMin)
                End If
            End If

            If chk_GradelineMax.Checked And Not chk_GradelineMin.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.EGLMax)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.HGLMax)
                End If
            End If

            If chk_GradelineMin.Checked And Not chk_GradelineMax.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.EGLMin)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.HGLMin)
                End If
            End If

            ' Steady-state lines are added after the animated and max/min entries, which sets the
            ' order of plots in the list.
            If chk_GradelineSteadyState.Checked Then
                If chklst_GradelineParameters.AFTListItemDataIsChecked(EGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.EGLSteadyState)
                End If
                If chklst_GradelineParameters.AFTListItemDataIsChecked(HGLParam) Then
                    GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Add(GlobalDeclarations.paramValGradelineEnum.HGLSteadyState)
                End If
            End If


            ' Both design alert flags are cleared before plotting, so earlier graphs do not carry
            ' them over.
            GlobalDeclarations.FORMGraph.GraphGrTransObj.GradeLinePlotMaxDesignAlert = False
            GlobalDeclarations.FORMGraph.GraphGrTransObj.GradeLinePlotMinDesignAlert = False

            ' NumGradelinePlots is overwritten with the size of the plot list. The slot count
            ' worked out above therefore only feeds the thinning estimate.
            GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePlots = GlobalDeclarations.FORMGraph.GraphGrTransObj.GradelinePlots.Count

            ' Only the None entry is present. Elevation alone gives a count of 2 and does not
            ' trigger this error.
            If GlobalDeclarations.FORMGraph.GraphGrTransObj.NumGradelinePlots = 1 Then
                ErrorFlag = True
                Msg = "You need to select a Parameter (Max/Min, Animation, Steady-State) to show a graph."
                MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                GoTo CloseOutputFile
            End If

            ' Count-only mode stops here, after the plot list and counts are set, and still closes
            ' the file.
            If CalcNumPlotsOnly = True Then GoTo CloseOutputFile

            ' Draws the graph at the stored time step nearest to the transient start time.
            .GraphGrTransObj.PlotGradeline(GlobalDeclarations.TransOutFile.GetNearestTimeStepInFile(ComponentData.TransientControl.StartTimeSeconds), True, Nothing)
            ' SetDefaultLegend receives ErrorFlag by reference, so its result becomes the value
            ' returned to the caller.
            SetDefaultLegend(ErrorFlag)

        End With

        SetDefaultLabels()

        ' Warns only when properties vary and density is not held constant, because head and
        ' pressure conversions then use the single default density shown.
        If ComponentData.SystemData.VariableProperties >= 1 And ComponentData.SystemData.ConstantDensity = 0 Then
            ' ProfileType was set from EGLParam, so this inner test passes whenever the outer one
            ' does.
            If ProfileType = EGLParam Or ProfileType = HGLParam Then
                Msg = "EGL/HGL parameters may be inconsistent for variable density models."
                Msg = Msg & " A default density of " & ToSTR(ComponentData.SystemData.Density) & " " & ComponentData.SystemData.DensityUnits
                Msg = Msg & " was used for head/pressure conversions."
                MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
            End If
        End If

' Shared exit point for the full graph path and for most errors. Reaching it before the output
' file has been opened still calls CloseFile.
CloseOutputFile:
        ' Closes the transient output file opened before the plot list was built.
        GlobalDeclarations.TransOutFile.CloseFile(False)

    End Sub

#End Region

    ''' <summary>
    ''' Fills cmb_XTSTypes with transient data categories, each tagged with a numeric code. Pipes
    ''' (31) and Junctions (32) are always added; the others are added only if the model has at
    ''' least one component of that kind. The combo's refresh is bracketed by BindStart and BindEnd.
    ''' </summary>
    Private Sub LoadTransientTypes()

        'This procedure is similar to GraphDataTypes_Sub, except that it uses transient categories and names.
        cmb_XTSTypes.BindStart()
        With cmb_XTSTypes
            .AFTList.Clear()

            .AFTListAdd("Pipes", 31)
            .AFTListAdd("Junctions (General)", 32)
            'Do not put in gradeline on a junction list because it is already available on the pipe list.
            If ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compPump) > 0 Then
                ' Pumps are offered only when the model contains at least one pump.
                .AFTListAdd("Pumps", 33)
            End If

            ' Valves appear if any of the five valve-like component types exist. For example, a
            ' model with one PRV and no other valves still gets the entry.
            If (ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compControlValve) + ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compCheckValve) + ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compSystemValve) + ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compPRV) + ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compTCV)) > 0 Then
                .AFTListAdd("Valves", 35)
            End If
            If ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compHeatExchanger) > 0 Then
                ' The list order is not the code order, since Valves (35) is added before Heat
                ' Exchangers (34). Items must therefore be found by code, as AFTListGetIndex does,
                ' and not by position.
                .AFTListAdd("Heat Exchangers", 34)
            End If

            If ComponentData.NumberOfComponentTypes(GlobalDeclarations.CompTypeEnum.compReservoir) > 0 Then
                .AFTListAdd("Reservoir", 36)
            End If

            ' Selects Pipes by its code, 31, which is always present in the list.
            .SelectedIndex = cmb_XTSTypes.AFTListGetIndex(31)
        End With
        cmb_XTSTypes.BindEnd()
    End Sub

End Class
