' Builds a transient profile graph along pipes, either one flow path from the checked pipe list or
' one path per checked group in the profile grid. It validates the form's selections and loads the
' ordered pipes and junctions into the shared FORMGraph.GraphGrTransObj. It then looks for design
' alerts on the Y1 and Y2 parameters, sets up both axes and maps each plot to a flow path. It
' makes two passes over the selected scenarios, opening and closing TransOutFile in each: the
' first finds the largest point count, and the second sets the point-skip factor and calls
' PlotProfile. When CalcNumPlotsOnly is True it returns after the plot count is set for the first
' scenario opened.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.VisualBasic.FileIO
Imports DevExpress.XtraCharts
Imports EGIS.ShapeFileLib
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.LookAndFeel


Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

#Region "Plots"

	
	Private Sub Show_TransientProfileOnPath(ByRef ErrorFlag As Boolean, Optional ByRef CalcNumPlotsOnly As Boolean = False)
		
		Dim Msg As String
		Dim NumPointsOptions, NumPoints As Integer
		Dim NumPlots As Integer
		Dim ProfileParameter As GraphProfileEnum
		Dim Value1, Value2 As Single
		Dim p, pX1, TimeStepFromFile, i As Integer
		Dim PipeTagList As New List(Of Integer)
		Dim NodeTagList As New List(Of Integer)
        Dim JctTagList As New List(Of Integer)
		Dim Transfilepipeparameter As transFilePipeEnum
		Dim AxisLabel As String
		Dim DA_Y1Exists, DA_Y2Exists As Boolean
        Dim ReverseFlag As Boolean

        ' skipdata is a form-level field rather than a local, so it is set back to 1 here;
        ' otherwise a factor left from an earlier graph would feed the thinning test further down.
        skipdata = 1
        ErrorFlag = False

        'If Grid profile options aren't selected, produce error message and exit the sub
        If cmb_ProfilePathType.SelectedIndex = 0 And chklst_ProfilePipes.CheckedItems.Count = 0 Then
            Msg = "At least one pipe must be selected."
            ' The three validation checks differ only in wording: "produce" when a graph is
            ' wanted, "create" when only the plot count is wanted.
            If CalcNumPlotsOnly = False Then
                Msg = Msg & " Cannot produce graph."
            Else
                Msg = Msg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            ' With a real plot the jump goes through ErrorExit, which calls
            ' TransOutFile.CloseFile; the count-only call returns directly.
            If CalcNumPlotsOnly = False Then
                GoTo ErrorExit
            Else
                Exit Sub
            End If
        End If
        ' A SelectedIndex of -1 means no Y1 parameter is chosen; the Y2 parameter is optional and
        ' handled further down.
        If cmb_ProfileParameters.SelectedIndex = -1 Then
            Msg = "No parameters are specified."
            If CalcNumPlotsOnly = False Then
                Msg = Msg & " Cannot produce graph."
            Else
                Msg = Msg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then
                GoTo ErrorExit
            Else
                Exit Sub
            End If
        End If
        ' Path type index 0 is the pipe list checked above and index 1 is groups; the group count
        ' comes from the checked cells in column 0 of GRD_ProfilePipes.
        Dim ProfilePathTypeIsGroups = (cmb_ProfilePathType.SelectedIndex = 1)
        Dim NumberOfSelectedGroups = NumberOfSelectedItemsInGrid(GRD_ProfilePipes, 0)
        If ProfilePathTypeIsGroups And NumberOfSelectedGroups = 0 Then
            Msg = "No groups were selected for plotting."
            If CalcNumPlotsOnly = False Then
                Msg = Msg & " Cannot produce graph."
            Else
                Msg = Msg & " Cannot create Graph."
            End If
            MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            If CalcNumPlotsOnly = False Then
                GoTo ErrorExit
            Else
                Exit Sub
            End If
        End If

        ErrorFlag = False

		'Setup GraphProfile object

		If cmb_ProfilePathType.SelectedIndex = 0 Then
			'get list of pipes with respect to the flow direction
			GetPipeListFromList(chklst_ProfilePipes, PipeTagList)
			' ReverseFlag is only set True when the animate-from-output option is checked, and it
			' is handed to FindFlowPath together with the lists it fills.
			If Opt_ProfileAnimateOutput.Checked Then
				ReverseFlag = True
			End If
            'NOTE: FindFlowPath will get nodes/junctions between each path for the selected pipes.
            FindFlowPath(PipeTagList, NodeTagList, JctTagList, Msg, ReverseFlag, Nothing, True)
            ' FindFlowPath reports failure through Msg, so any non-empty text means no usable path
            ' was built.
            If Msg <> "" Then
                ErrorFlag = True
                MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
                If CalcNumPlotsOnly = False Then
                    GoTo ErrorExit
                Else
                    Exit Sub
                End If
            End If

			'setup GraphProfile pipes object
			FORMGraph.GraphGrTransObj(0).Clear()
			'store pipes in order of node index
			For p = 1 To PipeTagList.Count
				' Pipe tags are read from NodeTagList positions 1 to PipeTagList.Count, in the
				' order FindFlowPath left them, and stored into flow path 0.
				FORMGraph.GraphGrTransObj(0).AddPipe(NodeTagList.Item(p))
			Next
			' The pipe at position 1 of NodeTagList becomes the common pipe of flow path 0.
			FORMGraph.GraphGrTransObj(0).PipeTagCommon = NodeTagList.Item(1)
			'store nodes in order of node index
			For p = 1 To PipeTagList.Count + 1
				' A path of N pipes is bounded by N+1 junctions, so 3 pipes add 4 junction tags.
				FORMGraph.GraphGrTransObj(0).AddJct(JctTagList.Item(p))
			Next
		End If

		'get param selections to be plotted
		ProfileParameter = cmb_ProfileParameters.SelectedItem.Value
		' A value above -1 means a Y2 parameter was chosen; -1 is kept as the "no Y2" marker,
		' which the alert check tests and SetupGraph receives.
		If cmb_ProfileParametersY2.AFTListSelectedValue() > -1 Then
			Transfilepipeparameter = cmb_ProfileParametersY2.SelectedItem.Value
		Else
			Transfilepipeparameter = -1
		End If

		' These form-level alert flags and descriptions are cleared on every call, so a graph
		' drawn with alerts off never shows text left from a previous graph.
		DA_Y1Exists = False
		DA_Y2Exists = False
		MaxDesignAlertExistsY1 = False
		MaxDesignAlertDescriptionY1 = ""
		MinDesignAlertExistsY1 = False
		MinDesignAlertDescriptionY1 = ""
		MaxDesignAlertExistsY2 = False
		MaxDesignAlertDescriptionY2 = ""
		MinDesignAlertExistsY2 = False
		MinDesignAlertDescriptionY2 = ""
		If chk_ProfileDesignAlerts.CheckState = CheckState.Checked Then
			'Check for Max DA
			For p = 1 To PipeTagList.Count
				'get pipe tag # of first pipe in pair
				pX1 = PipeIndexFromTag(NodeTagList.Item(p))
				' In these loops DA_Y1Exists tracks a max alert and DA_Y2Exists a min alert, not
				' the two axes. Each is only queried until a pipe reports one, so the description
				' comes from the first such pipe in path order, and the loop stops once both are
				' found.
				If DA_Y1Exists = False Then
					DA_Y1Exists = PipeObj(pX1).DesignAlertExists_FathomArrow(ProfileParameter, MaxMinEnum.MaxFlag, Value1, MaxDesignAlertDescriptionY1)
				End If
				If DA_Y1Exists = True Then MaxDesignAlertExistsY1 = True
				'Check for Min DA
				If DA_Y2Exists = False Then
					DA_Y2Exists = PipeObj(pX1).DesignAlertExists_FathomArrow(ProfileParameter, MaxMinEnum.MinFlag, Value2, MinDesignAlertDescriptionY1)
				End If
				If DA_Y2Exists = True Then MinDesignAlertExistsY1 = True
				If DA_Y1Exists = True And DA_Y2Exists = True Then Exit For
			Next p
			' If no pipe had the alert, the description is blanked in case a query wrote text into
			' it.
			If DA_Y1Exists = False Then MaxDesignAlertDescriptionY1 = ""
			If DA_Y2Exists = False Then MinDesignAlertDescriptionY1 = ""

			'Do same for Y2 Param
			DA_Y1Exists = False
			DA_Y2Exists = False
			' The Y2 loop runs only with a Y2 parameter. The two blanking lines after it sit
			' outside this If, so with no Y2 parameter both flags stay False and both Y2
			' descriptions end up empty.
			If Transfilepipeparameter <> -1 Then
				For p = 1 To PipeTagList.Count
					'get pipe tag # of first pipe in pair
					pX1 = PipeIndexFromTag(NodeTagList.Item(p))
					If DA_Y1Exists = False Then
						DA_Y1Exists = PipeObj(pX1).DesignAlertExists_FathomArrow(Transfilepipeparameter, MaxMinEnum.MaxFlag, Value1, MaxDesignAlertDescriptionY2)
					End If
					If DA_Y1Exists = True Then MaxDesignAlertExistsY2 = True
					'Check for Min DA
					If DA_Y2Exists = False Then
						DA_Y2Exists = PipeObj(pX1).DesignAlertExists_FathomArrow(Transfilepipeparameter, MaxMinEnum.MinFlag, Value2, MinDesignAlertDescriptionY2)
					End If
					If DA_Y2Exists = True Then MinDesignAlertExistsY2 = True
					If DA_Y1Exists = True And DA_Y2Exists = True Then Exit For
				Next p
			End If
			If DA_Y1Exists = False Then MaxDesignAlertDescriptionY2 = ""
			If DA_Y2Exists = False Then MinDesignAlertDescriptionY2 = ""
		End If


		'setup GraphProfile object
		With FORMGraph.GraphGrTransObj
			' If the unit list has items but none is selected, the first is selected so the axis
			' label comes from the list; only an empty list gives "None".
			If cmb_ProfileYUnits.SelectedIndex = -1 And cmb_ProfileYUnits.Items.Count > 0 Then
				cmb_ProfileYUnits.SelectedIndex = 0
			End If
			If cmb_ProfileYUnits.SelectedIndex >= 0 Then
				AxisLabel = cmb_ProfileYUnits.AFTListSelectedNameText
			Else
				'units not selected set to default
				AxisLabel = "None"
			End If
			' The Y1 axis is set up with False and the Y2 axis with True on the same object. The
			' Y2 call is made even when Transfilepipeparameter holds -1.
			.SetupGraph(ProfileParameter, cmb_ProfileXUnits.AFTListSelectedNameText, AxisLabel, False)
			If cmb_ProfileY2Units.SelectedIndex = -1 And cmb_ProfileY2Units.Items.Count > 0 Then
				cmb_ProfileY2Units.SelectedIndex = 0
			End If
			If cmb_ProfileY2Units.SelectedIndex >= 0 Then
				AxisLabel = cmb_ProfileY2Units.AFTListSelectedNameText
			Else
				'units not selected set to default
				AxisLabel = "None"
			End If
			.SetupGraph(Transfilepipeparameter, cmb_ProfileXUnits.AFTListSelectedNameText, AxisLabel, True)
		End With

		' ProfileGroups holds the flow path indexes to draw; pipe-list mode only ever uses path 0.
		FORMGraph.GraphGrTransObj.ProfileGroups.Clear()
		Select Case cmb_ProfilePathType.SelectedIndex
			Case 0
				FORMGraph.GraphGrTransObj.ProfileGroups.Add(0)
                '------------------MAX-MIN--------------------
                NumPlots = NumPointsOptions
				FORMGraph.GraphGrTransObj.NumStaticPlots = NumPointsOptions
				' Index 0 of cmb_ProfileMaxMin means no max/min, 1 means both, and any higher
				' index a single one. Max/min takes precedence, then animation when the "none"
				' option is unchecked, then steady state.
				If (cmb_ProfileMaxMin.SelectedIndex > 0) Then
					If (cmb_ProfileMaxMin.SelectedIndex = 1) Then
						'plot both MAX and MIN paths
						'set # of plots for GraphProfile object
						NumPlots = NumPlots + 2
						FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
						'set type of each plot for GraphProfile object
						For p = 1 To NumPlots
							' Every plot in pipe-list mode maps to flow path 0.
							FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = 0 ' All pipes on first FlowPath
						Next p
						p = 0
						' A single pipe gives a name such as "Pipe 7" taken from item 1 of the
						' path. A longer path uses its first and last tags, as in "Pipe 3 - 9".
						' The word comes from LanguageObj.
						If FORMGraph.GraphGrTransObj(p).NumPipes = 1 Then
							FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p)(1))
						Else
							FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagLast)
						End If
				Else
                        'plot just one MAX or MIN plot
                        NumPlots = NumPlots + 1
                        ' One added plot, in slot 1, mapped to path 0; the group name is built the
                        ' same way as in the both-plots case.
                        FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
                        p = 1
                        FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = 0
                        p = 0
                        If FORMGraph.GraphGrTransObj(p).NumPipes = 1 Then
                            FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p)(1))
                        Else
                            FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagLast)
                        End If
					End If

                    '------------------ANIMATE--------------------
                ElseIf opt_ProfileAnimateNone.Checked = False Then
                    ' Animation adds one plot in slot 1 on path 0; the naming repeats the max/min
                    ' branches.
                    NumPlots = NumPlots + 1
                    FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
                    p = 1 'ANIMATE PLOT
                    FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = 0
                    p = 0
                    If FORMGraph.GraphGrTransObj(p).NumPipes = 1 Then
                        FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p)(1))
                    Else
                        FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagLast)
                    End If

                    '------------------STEADY STATE--------------------
                ElseIf chk_ProfileSteadyState.Checked = True Then
                    ' Steady state is reached only when neither max/min nor animation is selected,
                    ' and it likewise adds a single plot on path 0.
                    NumPlots = NumPlots + 1
                    FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
                    p = 1 'STEADY STATE PLOT
                    FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = 0
                    p = 0
                    If FORMGraph.GraphGrTransObj(p).NumPipes = 1 Then
                        FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p)(1))
                    Else
                        FORMGraph.GraphGrTransObj(p).GroupName = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagFirst) & " - " & ToSTR(FORMGraph.GraphGrTransObj(p).PipeTagLast)
                    End If
				End If
			Case 1
				' GroupList keeps the row index and the column 2 and column 3 texts of each
				' checked row, so they can be written back after SetupProfileGrid rebuilds the
				' grid.
				Dim GroupList As New List(Of Tuple(Of Integer, String, String))

				'get list of Groups selected
				With GRD_ProfilePipes
					For i = 0 To .Rows - 1
						If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
							GroupList.Add(New Tuple(Of Integer, String, String)(i, .Cell(CellPropertySettings.flexcpText, i, 2, i, 2), .Cell(CellPropertySettings.flexcpText, i, 3, i, 3)))
						End If
					Next i
				End With

				'fixes pipes in the group that might not be in the original
				'flow direction (in the case of backflow).
				SetupProfileGrid()

				'Setup Grid for groups, checking only the selected groups
				With GRD_ProfilePipes
                    ' After the checks and texts are restored, each group's pipe order and common
                    ' pipe are aligned with what the grid shows.
                    For Each Group In GroupList
                        .Cell(CellPropertySettings.flexcpChecked, Group.Item1, 0, Group.Item1, 0) = CellCheckedSettings.flexChecked
                        .Cell(CellPropertySettings.flexcpText, Group.Item1, 2, Group.Item1, 2) = Group.Item2
                        .Cell(CellPropertySettings.flexcpText, Group.Item1, 3, Group.Item1, 3) = Group.Item3
                        With FORMGraph.GraphGrTransObj(Group.Item1)
                            If .NumPipes > 1 Then     ' check if Pipes need to be reversed
                                ' When both end pipe indexes are positive, the last pipe's
                                ' NumberAndName text is compared with column 2; otherwise its tag
                                ' is compared with column 2 read as an integer. A match means the
                                ' stored order runs backward, so it is reversed.
                                If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                                    If PipeObj(.PipeIndexLast).NumberAndName(False, 1, True) = GRD_ProfilePipes.TextMatrix(Group.Item1, 2) Then .ReverseObjects()
                                Else
                                    If .PipeTagLast = CInt(GRD_ProfilePipes.TextMatrix(Group.Item1, 2)) Then .ReverseObjects()
                                End If
                            End If
                            ' If the common pipe does not match column 3, it moves to the other
                            ' end: from the first pipe to the last, or otherwise to the first.
                            If .PipeIndexCommon > 0 Then
                                If PipeObj(.PipeIndexCommon).NumberAndName(False, 1, True) <> GRD_ProfilePipes.TextMatrix(Group.Item1, 3) Then
                                    If .PipeTagFirst = .PipeTagCommon Then
                                        .PipeTagCommon = .PipeTagLast
                                    Else
                                        .PipeTagCommon = .PipeTagFirst
                                    End If
                                End If
                            Else
                                If .PipeTagCommon <> CInt(GRD_ProfilePipes.TextMatrix(Group.Item1, 3)) Then
                                    If .PipeTagFirst = .PipeTagCommon Then
                                        .PipeTagCommon = .PipeTagLast
                                    Else
                                        .PipeTagCommon = .PipeTagFirst
                                    End If
                                End If
                            End If
                        End With
                    Next
                End With

                ' Group mode has no static plots, and the base plot count is the number of checked
                ' groups.
                NumPlots = NumberOfSelectedItemsInGrid(GRD_ProfilePipes, 0)
                FORMGraph.GraphGrTransObj.NumStaticPlots = 0
                If (cmb_ProfileMaxMin.SelectedIndex > 0) Then
                    If (cmb_ProfileMaxMin.SelectedIndex = 1) Then
                        'plot both MAX and MIN paths
                        'set # of plots for GraphProfile object
                        NumPlots = 2 * NumPlots
                        FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
                        'set type of each plot for GraphProfile object
                        p = 0
                        With GRD_ProfilePipes
                            For i = 1 To .Rows - 1
                                If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                                    ' Each checked row takes two consecutive plot slots that point
                                    ' to the same path. For example, with rows 2 and 5 checked,
                                    ' plots 1 and 2 map to path 2, plots 3 and 4 map to path 5,
                                    ' and ProfileGroups gets 2 and 5.
                                    p = p + 2
                                    FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p - 1) = i
                                    FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = i
                                    FORMGraph.GraphGrTransObj.ProfileGroups.Add(i)
                                End If
                            Next i
                        End With
                    Else
                        'plot just one MAX or MIN plot
                        'set # of plots for GraphProfile object
                        FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
                        'set type of each plot for GraphProfile object
                        p = 0
                        With GRD_ProfilePipes
                            For i = 1 To .Rows - 1
                                If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                                    p = p + 1
                                    ' A single max or min plot gives each checked row one slot,
                                    ' numbered in row order from 1.
                                    FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = i
                                    FORMGraph.GraphGrTransObj.ProfileGroups.Add(i)
                                End If
                            Next i
                        End With
                    End If
                ElseIf opt_ProfileAnimateNone.Checked = False Then
                    ' Animation uses one plot per checked group, mapped the same way as a single
                    ' max/min plot.
                    FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots
                    p = 0
                    With GRD_ProfilePipes
                        For i = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                                p = p + 1
                                FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = i
                                FORMGraph.GraphGrTransObj.ProfileGroups.Add(i)
                            End If
                        Next i
                    End With
                ElseIf chk_ProfileSteadyState.Checked = True Then
                    ' Steady state reserves one plot more than the group count, so 3 checked
                    ' groups give 4 plots.
                    FORMGraph.GraphGrTransObj.NumProfilePlots = NumPlots + 1
                    p = 0
                    With GRD_ProfilePipes
                        For i = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, i, 0, i, 0) = CellCheckedSettings.flexChecked Then
                                p = p + 1
                                FORMGraph.GraphGrTransObj.ProfileFlowPathIndexForPlot(p) = i
                                FORMGraph.GraphGrTransObj.ProfileGroups.Add(i)
                            End If
                        Next i
                    End With
                End If
        End Select
		'-------------------------------------------------------------------------

		' SetupGraph dealt with different scenarios.  The default is to add
		' the ScenarioIDXsExisting items.  Now clear that, so we can handle
		' scenarios independently.
		ScenarioIDXsExisting.Clear()

		' Populate ScenariosIDXsExisting with ScenariosSelected
		SetupScenarios(False, False)

		' Setup the animarion plots up for Profile graphs: Assumes that pipes/path to show
		' have already been determined.  Then we use them to find all the points we need.
		FORMGraph.GraphGrTransObj.AnimationPlots.Clear()

		'Determine max # of points to skip

		'Loops to back through all plots through all selected scenarios
		'to get max points to skip
		FORMGraph.GraphGrTransObj.NumProfilePoints = 0
		' The first pass only measures: for each scenario it opens the file, takes the largest
		' point count and closes the file again.
		For Each Scenario In ScenarioIDXsExisting
			' Open File
			TransOutFile.OpenFile(False, Scenario, False)
			If Not TransOutFile.FileIsOpen Then
				ErrorFlag = True
				GoTo ErrorExit
			End If

			If cmb_ProfilePathType.SelectedIndex = 0 Then
				' Pipe-list mode counts points along NodeTagList, while group mode asks for the
				' maximum over all flow paths and reruns SetupProfileOffsets with this scenario's
				' file open.
				NumPoints = GetNumPointsInFlowPath(NodeTagList, 0)
				FORMGraph.GraphGrTransObj.NumProfilePoints = Math.Max(NumPoints, _
				 FORMGraph.GraphGrTransObj.NumProfilePoints)

			Else
				' Scenarios with Groups should reset Profile Offsets
				NumPoints = FORMGraph.GraphGrTransObj.GetMaxPointsInAnyProfileFlowPath(0)
				FORMGraph.GraphGrTransObj.NumProfilePoints = Math.Max(NumPoints, _
				 FORMGraph.GraphGrTransObj.NumProfilePoints)
				FORMGraph.GraphGrTransObj.SetupProfileOffsets()
			End If

			'Close transient file
			TransOutFile.CloseFile(False)
		Next

		' Plot the scenario(s)
		For Each Scenario In ScenarioIDXsExisting
			' Open File
			TransOutFile.OpenFile(False, Scenario, False)
			If Not TransOutFile.FileIsOpen Then
				ErrorFlag = True
				GoTo ErrorExit
			End If

			' NumProfilePoints holds the largest count over all scenarios from the first pass. skipdata
			' is not reset between scenarios, so later scenarios are tested against the current
			' factor. Example: 4 plots × 3000 points with a limit of 5000 gives Int(2.4) + 1 = 3.
			If ((NumPlots * FORMGraph.GraphGrTransObj.NumProfilePoints) / skipdata) > GraphMaxTotalPoints Then
                'Find max skip value: (NumPlots * NumPoints)  / Skip = GraphMaxTotalPoints
                'therefore, Skip = (NumPlots * NumPoints)/GraphMaxTotalPoints
                'add 1 so that the first point is always used.
                skipdata = Int((NumPlots * FORMGraph.GraphGrTransObj.NumProfilePoints) / GraphMaxTotalPoints) + 1
            End If
            ' The factor is floored at 1, and SkippedData is set only when points are actually
            ' thinned; the graph object gets its own copy of the factor.
            SkippedData = False
            If skipdata < 1 Then skipdata = 1
            If skipdata > 1 Then SkippedData = True
            FORMGraph.GraphGrTransObj.SkipData = skipdata

            'Get Flags for Max/Min & Animate
            With FORMGraph.GraphGrTransObj
                .ProfilePlots.Clear()
                ' Ordering of ProfilePlots.Add is important
                ' They are NOT just added in order of appearance in enumeration
                .ProfilePlots.Add(paramValEnum.paramValMaxMin)
                If Opt_ProfileAnimateOutput.Checked Then .ProfilePlots.Add(paramValEnum.paramValAnimateOutfile)
                .ProfilePlots.Add(paramValEnum.paramValMax)
                .ProfilePlots.Add(paramValEnum.paramValMin)
                .ProfilePlots.Add(paramValEnum.paramValSteadyState)
                .ProfilePlotMaxDesignAlert = True
                .ProfilePlots.Add(paramValEnum.paramValDesignAlertMax)
                .ProfilePlotMinDesignAlert = True
                .ProfilePlots.Add(paramValEnum.paramValDesignAlertMin)
                ' NumProfilePlots is recomputed from the list as its count minus one, which
                ' replaces the value set earlier in the Select Case. Six entries give 5, and
                ' seven, when animate output adds one, give 6.
                .NumProfilePlots = .ProfilePlots.Count - 1

				If FORMGraph.GraphGrTransObj.NumProfilePlots = 0 Then
					ErrorFlag = True
					Msg = "You need to select a Parameter (Max/Min, Animation, Steady-State) to show a graph."
					MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
					If CalcNumPlotsOnly = False Then
						GoTo ErrorExit
					Else
						Exit Sub
					End If
				End If
				' The count-only call leaves here after the first scenario and closes the file
				' itself, since it does not pass through ErrorExit.
				If CalcNumPlotsOnly = True Then
					TransOutFile.CloseFile(False)
					Exit Sub
				End If
			End With

			'plot for all scenarios
			'Store either Max/Min DA Descriptions on Graph Object
			Dim pDA() As String = {"", "", "", ""}
			' Plotting starts at the file time step nearest the transient start time. The final
			' PlotProfile argument is True only when more than one scenario is drawn.
			TimeStepFromFile = TransOutFile.GetNearestTimeStepInFile(ComponentData.TransientControl.StartTimeSeconds)
            If ScenarioIDXsExisting.Count > 1 Then
                FORMGraph.GraphGrTransObj.PlotProfile(0.0F, TimeStepFromFile, True, pDA, Scenario, True)
            Else
                FORMGraph.GraphGrTransObj.PlotProfile(0.0F, TimeStepFromFile, True, pDA, Scenario, False)
            End If

			'Copy Analysis Alert Descriptions
			MaxDesignAlertDescriptionY1 = If((pDA(1) = ""), pDA(0), pDA(0) & " (Max)")
			MinDesignAlertDescriptionY1 = If((pDA(0) = ""), pDA(1), pDA(1) & " (Min)")
			MaxDesignAlertDescriptionY2 = If((pDA(3) = ""), pDA(2), pDA(2) & " (Max)")
			MinDesignAlertDescriptionY2 = If((pDA(2) = ""), pDA(3), pDA(3) & " (Min)")

			'Close transient file
			TransOutFile.CloseFile(False)
		Next


		'Add Default Legends
		SetDefaultLegend(ErrorFlag)

		'Set Labels
		SetDefaultLabels()

		' The warning applies only when properties vary, density is not held constant and the Y1
		' parameter is EGL or HGL; the message shows the density that was used.
		If ComponentData.SystemData.VariableProperties >= 1 And ComponentData.SystemData.ConstantDensity = 0 Then
			If ProfileParameter = GraphProfileEnum.GraphProfileEGL Or ProfileParameter = GraphProfileEnum.GraphProfileHGL Then
				Msg = "EGL/HGL parameters may be inconsistent for variable density models."
				Msg = Msg & " A default density of " & ToSTR(ComponentData.SystemData.Density) & " " & ComponentData.SystemData.DensityUnits
				Msg = Msg & " was used for head/pressure conversions."
				MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
			End If
		End If

		' A normal finish leaves here so that ErrorExit is skipped.
		Exit Sub

' Reached on a failed check outside count-only mode, on a scenario file that fails to open, or
' when no plots remain.
ErrorExit:
		' When error without PlotProfile, PlotFile doesnt close file:
		' we have to close it here.
		TransOutFile.CloseFile(False)
	End Sub

#End Region

End Class
