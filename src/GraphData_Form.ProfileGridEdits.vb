' Handles edits in the profile and gradeline flow-path grids, sets up the form for a chosen graph
' type, and keeps per-index transient output info on FORMGraph.GraphGrTransObj. Before an edit,
' the end columns get a two-item drop-down built from the path's first and last pipe. After an
' edit, the chosen text either reverses the path (column 2) or moves the common pipe to the other
' end (column 3). Each after-edit handler then sets DirtySet and calls ValidateMe.
' TransientOutInfoAdd reads TransOutFile once per index into dictionaries that the two clear
' methods remove, either by index or all at once.
Option Compare Text
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports MatLibFathom12V
Imports System.Data.OleDb
Imports System.IO
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.Charts.Model
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports AFT.CommonRoutines
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils.Zip

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Profile Grid Events"

    ''' <summary>
    ''' Applies a committed cell value to the flow path at the same position, so grid row N edits
    ''' ProfileFlowPaths(N). Column 0 drives selection, column 2 the path direction and column 3 the
    ''' common end.
    ''' </summary>
    Private Sub GRD_PipesProfile_AfterEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        ColOnFocus = 0
        RowOnFocus = 0

        ' Header row 0 and column 1 carry nothing to apply. The focus markers above are still
        ' reset before this exit.
        If eventArgs.Col = 1 Or eventArgs.Row = 0 Then Exit Sub
        ' With no profile flow paths the row cannot be used as an index, so nothing is changed and
        ' DirtySet is not set.
        If FORMGraph.GraphGrTransObj.NumProfileFlowPaths < 1 Then Exit Sub

        With FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row)
            Select Case eventArgs.Col
                Case 0
                    ' Only the flexChecked state selects the path. Any other check state,
                    ' including grayed, clears Selected.
                    If GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = CellCheckedSettings.flexChecked Then
                        .Selected = True
                    Else
                        .Selected = False
                    End If

                Case 2
                    ' When both end indexes are positive, the drop-down was filled with
                    ' NumberAndName texts, so the comparison uses the same text. Otherwise it
                    ' falls back to the tags, compared with the cell text through implicit
                    ' conversion under Option Strict Off.
                    If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                        ' Choosing the current last pipe means it should lead, so ReverseObjects
                        ' flips the path. Example: first tag 3, last tag 8; picking 8 reverses the
                        ' path, while picking 3 leaves it as it is.
                        If PipeObj(.PipeIndexLast).NumberAndName = GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                            .ReverseObjects()
                        End If
                    Else
                        If .PipeTagLast = GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                            .ReverseObjects()
                        End If
                    End If

                Case 3
                    ' The drop-down offers only the two end pipes, so a value that differs from
                    ' the current common pipe moves the common tag to the other end. Example:
                    ' first 3, last 8, common 3; picking 8 sets the common tag to 8. If the common
                    ' tag equals neither end, it becomes PipeTagFirst.
                    If .PipeIndexCommon > 0 Then
                        If PipeObj(.PipeIndexCommon).NumberAndName <> GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                            If .PipeTagFirst = .PipeTagCommon Then
                                FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagCommon = FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagLast
                            Else
                                FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagCommon = FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagFirst
                            End If
                        End If
                    Else
                        ' Tag fallback for paths without a common pipe index. It uses the same
                        ' swap rule as the branch above.
                        If .PipeTagCommon <> GRD_ProfilePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                            If .PipeTagFirst = .PipeTagCommon Then
                                FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagCommon = FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagLast
                            Else
                                FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagCommon = FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagFirst
                            End If
                        End If
                    End If
            End Select
        End With

        ' Set for every data cell that gets this far, even when the Select changed nothing, such
        ' as re-entering the same end pipe. ValidateMe then re-checks the form against the new
        ' state.
        DirtySet = True
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Prepares the drop-down for the cell about to be edited. The ComboList is cleared first, so
    ''' column 0 and 1 cells and cells that exit early are edited without the previous row's list.
    ''' </summary>
    Private Sub GRD_PipesProfile_BeforeEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        Dim myDelimeter = "|"
        GRD_ProfilePipes.ComboList = ""
        If eventArgs.Col > 1 Then
            ' A zero in the cell setting read here leaves the method with the empty ComboList and
            ' without setting DirtySet.
            If GRD_ProfilePipes.Cell(CType(20, CellPropertySettings), eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = 0 Then Exit Sub
            If FORMGraph.GraphGrTransObj.NumProfileFlowPaths < 1 Then Exit Sub

            Dim frp As FlowPath = FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row)
            With frp
                ' A path of a single pipe gets no list, because both ends are the same pipe.
                If .NumPipes > 1 Then
                    If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                        ' Items are ordered by lower tag first, whichever end is currently first.
                        ' Example: first 8, last 3 gives the last pipe's name, then "|", then the
                        ' first pipe's name. The "|" delimiter separates the two choices.
                        If .PipeTagFirst < .PipeTagLast Then
                            GRD_ProfilePipes.ComboList = PipeObj(.PipeIndexFirst).NumberAndName & myDelimeter & PipeObj(.PipeIndexLast).NumberAndName
                        Else
                            GRD_ProfilePipes.ComboList = PipeObj(.PipeIndexLast).NumberAndName & myDelimeter & PipeObj(.PipeIndexFirst).NumberAndName
                        End If
                    Else
                        ' Without both end indexes, the list holds the tags as text via ToSTR,
                        ' ordered by the same lower-tag-first rule.
                        If .PipeTagFirst < .PipeTagLast Then
                            GRD_ProfilePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagFirst) & myDelimeter & ToSTR(FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagLast)
                        Else
                            GRD_ProfilePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagLast) & myDelimeter & ToSTR(FORMGraph.GraphGrTransObj.ProfileFlowPaths(eventArgs.Row).PipeTagFirst)

                        End If
                    End If
                End If
            End With
            ' Marked dirty as soon as editing starts in a data column, before any value is
            ' committed. This includes single-pipe paths that got no list.
            DirtySet = True
        Else
            ' Columns 0 and 1 only reset the focus markers, matching the reset at the start of the
            ' after-edit handlers.
            ColOnFocus = 0
            RowOnFocus = 0
        End If
    End Sub

#End Region

#Region "GradeLine Grid Events"

    ''' <summary>
    ''' Gradeline counterpart of the profile after-edit handler, with the same column rules. Any
    ''' exception inside the Try, such as a row beyond GradelineFlowPaths, is discarded, and
    ''' ValidateMe and DirtySet still run afterwards.
    ''' </summary>
    Private Sub GRD_GradelinePipes_AfterEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        Try

            ColOnFocus = 0
            RowOnFocus = 0

            ' Exit Sub inside the Try leaves the whole method. Header and column 1 edits therefore
            ' skip ValidateMe and DirtySet below. There is no flow-path count check here, unlike
            ' the profile handler.
            If eventArgs.Col = 1 Or eventArgs.Row = 0 Then Exit Sub

            With FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row)
                Select Case eventArgs.Col
                    Case 0
                        If GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = CellCheckedSettings.flexChecked Then
                            .Selected = True
                        Else
                            .Selected = False
                        End If

                    Case 2
                        If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then
                            ' Same reversal rule as the profile grid: picking the current last
                            ' pipe, by name or by tag, reverses the path.
                            If PipeObj(.PipeIndexLast).NumberAndName = GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then .ReverseObjects()
                        Else
                            If .PipeTagLast = GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then .ReverseObjects()
                        End If

                    Case 3
                        ' Moves the common tag to the opposite end when the chosen value differs
                        ' from the current common pipe. Unlike the profile handler, it writes
                        ' through the With target.
                        If .PipeIndexCommon > 0 Then
                            If PipeObj(.PipeIndexCommon).NumberAndName <> GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                                If .PipeTagFirst = .PipeTagCommon Then
                                    .PipeTagCommon = .PipeTagLast
                                Else
                                    .PipeTagCommon = .PipeTagFirst
                                End If
                            End If
                        Else
                            If .PipeTagCommon <> GRD_GradelinePipes.TextMatrix(eventArgs.Row, eventArgs.Col) Then
                                If .PipeTagFirst = .PipeTagCommon Then
                                    .PipeTagCommon = .PipeTagLast
                                Else
                                    .PipeTagCommon = .PipeTagFirst
                                End If
                            End If
                        End If
                End Select
            End With
        Catch ex As Exception
        End Try

        ' Validation runs before DirtySet here, the reverse of the order in the profile handler.
        ValidateMe()

        DirtySet = True
    End Sub

    ''' <summary>
    ''' Gradeline counterpart of the profile before-edit handler. An exception after the list is
    ''' cleared leaves the cell with no drop-down and is otherwise discarded.
    ''' </summary>
    Private Sub GRD_GradelinePipes_BeforeEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs)
        Try
            Dim myDelimeter = "|"
            GRD_GradelinePipes.ComboList = ""
            If eventArgs.Col > 1 Then
                ' Same zero check on the cell setting as the profile grid. A zero exits with the
                ' list left empty.
                If GRD_GradelinePipes.Cell(CType(20, CellPropertySettings), eventArgs.Row, eventArgs.Col, eventArgs.Row, eventArgs.Col) = 0 Then Exit Sub
                With FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row)
                    If .NumPipes > 1 Then
                        If .PipeIndexFirst > 0 And .PipeIndexLast > 0 Then

                            If .PipeTagFirst < .PipeTagLast Then
                                GRD_GradelinePipes.ComboList = PipeObj(.PipeIndexFirst).NumberAndName & myDelimeter & PipeObj(.PipeIndexLast).NumberAndName
                            Else
                                GRD_GradelinePipes.ComboList = PipeObj(.PipeIndexLast).NumberAndName & myDelimeter & PipeObj(.PipeIndexFirst).NumberAndName
                            End If
                        Else
                            ' Tag fallback. Example: first 12, last 5 gives "5|12".
                            If .PipeTagFirst < .PipeTagLast Then
                                GRD_GradelinePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagFirst) & myDelimeter & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagLast)
                            Else
                                GRD_GradelinePipes.ComboList = ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagLast) & myDelimeter & ToSTR(FORMGraph.GraphGrTransObj.GradelineFlowPaths(eventArgs.Row).PipeTagFirst)
                            End If
                        End If
                    End If
                    ' Inside the With block, so DirtySet is set for every column above 1 that
                    ' passes the cell check, including single-pipe paths.
                    DirtySet = True
                End With
            Else
                ColOnFocus = 0
                RowOnFocus = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' In profile mode, scans the pipe checklist for names starting with "*". If any is found, it
    ''' shows the explanatory message in lbl_Error. It never hides the label, so an earlier message
    ''' stays visible when no "*" names remain.
    ''' </summary>
    Public Sub ProfileDisabledPipesCheck()
        Dim PipesDisabled As Boolean
        If FormUsageType = formusageEnum.formusageGraphProfile Then
            For idx As Integer = 0 To chklst_ProfilePipes.Items.Count - 1
                If chklst_ProfilePipes.Items(idx).Name.ToString.Substring(0, 1) = "*" Then
                    PipesDisabled = True
                End If
            Next
            If PipesDisabled Then
                lbl_Error.Text = "* = Pipes with incomplete data. Select 'All station Output' in Output Pipe Stations panel in Analysis Setup to enable pipes when animating using the output file."
                lbl_Error.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores GraphType as the form usage, reads the current unit text for that graph's tab, then
    ''' reloads that tab's lists and defaults. The saved text restores the previous unit choice
    ''' through Change_ComboBox_ListIndex, but only when UnitsExist accepts it.
    ''' </summary>
    Friend Sub ShowGraphTypes(ByRef GraphType As Integer)
        mFormUsageType = CType(GraphType, formusageEnum)

        Dim XUnits As String
        Dim YUnits As String
        ' The unit text must be captured before the lists are reloaded below. Each integer case
        ' feeds only the enum case with the same underlying value. A GraphType outside 0 to 9
        ' leaves both unit strings unset.
        Select Case GraphType
            Case 0
                XUnits = cmb_PvSXUnits.AFTListSelectedNameText()
                YUnits = cmb_PvSYUnits.AFTListSelectedNameText()
            Case 1
                XUnits = cmb_SystemXUnits.AFTListSelectedNameText()
                YUnits = cmb_SystemYUnits.Text
            Case 2
                XUnits = cmb_TransientPipeXUnits.AFTListSelectedNameText()
                YUnits = cmb_TransientPipeYUnits.Text
            Case 3
                XUnits = cmb_TransientJunctionsXUnits.AFTListSelectedNameText()
                YUnits = cmb_TransientJunctionsYUnits.Text
            Case 4
                XUnits = cmb_ProfileXUnits.AFTListSelectedNameText()
                YUnits = cmb_ProfileYUnits.Text
            Case 5
                XUnits = cmb_GradelineXUnits.AFTListSelectedNameText()
                YUnits = cmb_GradelineYUnits.Text
            Case 6
                XUnits = cmb_SolutionsXUnits.AFTListSelectedNameText()
                YUnits = cmb_SolutionsYUnits.Text
            Case 7
                XUnits = cmb_XTSXUnits.AFTListSelectedNameText()
                YUnits = cmb_XTSYUnits.Text
            Case 8
                XUnits = cmb_SlurryXUnits.AFTListSelectedNameText()
                YUnits = cmb_SlurryYUnits.Text
            Case 9
                XUnits = cmb_XUnits_Forces.Text
                YUnits = cmb_YUnits_Forces.Text
        End Select

        Dim bChanged As Boolean
        Select Case mFormUsageType
            Case formusageEnum.formusagePumpSystemCurve
                ' Contains checks keep repeated calls from adding the same option twice.
                If Not cmb_PvSGenerationMethod.Items.Contains("Enhanced (Proportional Flow and Additive Head)") Then cmb_PvSGenerationMethod.Items.Add("Enhanced (Proportional Flow and Additive Head)")
                If Not cmb_PvSGenerationMethod.Items.Contains("Traditional (Equal Flow Split Through Pumps)") Then cmb_PvSGenerationMethod.Items.Add("Traditional (Equal Flow Split Through Pumps)")
                If Not cmb_PVSFlowType.Items.Contains("Volumetric") Then cmb_PVSFlowType.Items.Add("Volumetric")
                If Not cmb_PVSFlowType.Items.Contains("Mass") Then cmb_PVSFlowType.Items.Add("Mass")
                If Not cmb_PvSPressureType.Items.Contains("Head") Then cmb_PvSPressureType.Items.Add("Head")
                If Not cmb_PvSPressureType.Items.Contains("Pressure") Then cmb_PvSPressureType.Items.Add("Pressure")
                ' The curve type list is rebuilt on every call. Parallel and Series need more than
                ' one pump with flow, and Interstage Bleed also needs at least one multistage
                ' pair. Its selection returns to "Single" each time.
                cmb_PvSCurveType.Items.Clear()
                cmb_PvSCurveType.Items.Add("Single")
                If NumPumpsWithFlow > 1 Then
                    cmb_PvSCurveType.Items.Add("Parallel (Composite)")
                    cmb_PvSCurveType.Items.Add("Series (Composite)")
                    If NumPumpsMultistagePairs > 0 Then cmb_PvSCurveType.Items.Add("Interstage Bleed")
                End If
                cmb_PvSCurveType.SelectedIndex = 0
                ' PVSInit limits the default selections to the first call, so later calls keep the
                ' user's method, flow and pressure choices.
                If Not PVSInit Then
                    ' When GetAppNumber returns 6, the second entry of each list is selected by
                    ' default instead of the first.
                    If GetAppNumber("") = 6 Then
                        cmb_PvSGenerationMethod.SelectedIndex = 1
                        cmb_PVSFlowType.SelectedIndex = 1
                        cmb_PvSPressureType.SelectedIndex = 1
                        cmb_PvSCurveType.SelectedIndex = 0
                    Else
                        cmb_PvSGenerationMethod.SelectedIndex = 0
                        cmb_PVSFlowType.SelectedIndex = 0
                        cmb_PvSPressureType.SelectedIndex = 0
                        cmb_PvSCurveType.SelectedIndex = 0
                    End If
                    PVSInit = True
                End If

            Case formusageEnum.formusageGraphSystemCurve
                If Not cmb_SystemFlowType.Items.Contains("Volumetric") Then cmb_SystemFlowType.Items.Add("Volumetric")
                If Not cmb_SystemFlowType.Items.Contains("Mass") Then cmb_SystemFlowType.Items.Add("Mass")
                If Not cmb_SystemPressureType.Items.Contains("Head") Then cmb_SystemPressureType.Items.Add("Head")
                If Not cmb_SystemPressureType.Items.Contains("Pressure") Then cmb_SystemPressureType.Items.Add("Pressure")
                If Not cmb_SystemSearchMethod.Items.Contains("Interpolation (recommended)") Then cmb_SystemSearchMethod.Items.Add("Interpolation (recommended)")
                If Not cmb_SystemSearchMethod.Items.Contains("Incremental") Then cmb_SystemSearchMethod.Items.Add("Incremental")
                ' Unlike the pump curve, these defaults are reapplied on every call. For app 6,
                ' the flow and pressure type combos are hidden and replaced by fixed labels, and
                ' the unit combos are docked to fill the freed space.
                If GetAppNumber("") = 6 Then
                    cmb_SystemFlowType.SelectedIndex = 1
                    cmb_SystemPressureType.SelectedIndex = 1
                    cmb_SystemSearchMethod.SelectedIndex = 0
                    cmb_SystemFlowType.Visible = False
                    lbl_SystemFlowType.Visible = True
                    lbl_SystemFlowType.Text = "Mass Flow Rate Units:"
                    cmb_SystemPressureType.Visible = False
                    lbl_SystemPressureType.Visible = True
                    lbl_SystemPressureType.Text = "Pressure Loss Units:"
                    cmb_SystemXUnits.Dock = DockStyle.Fill
                    cmb_SystemYUnits.Dock = DockStyle.Fill
                Else
                    cmb_SystemFlowType.SelectedIndex = 0
                    cmb_SystemPressureType.SelectedIndex = 0
                    cmb_SystemSearchMethod.SelectedIndex = 0
                End If

            Case formusageEnum.formusageTransientWHPipeData
                ' The time unit list is reloaded each call, then the unit read before the reload
                ' is reselected if it still exists.
                Load_Time_Units(cmb_TransientPipeXUnits)
                If UnitsExist(XUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_TransientPipeXUnits, XUnits, False, False, False)
                End If

            Case formusageEnum.formusageTransientWHJctData
                Load_Time_Units(cmb_TransientJunctionsXUnits)
                If UnitsExist(XUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_TransientJunctionsXUnits, XUnits, False, False, False)
                End If

            Case formusageEnum.formusageGraphProfile
                ' Rebuilds the profile grid and length units, then runs the parameter handler for
                ' both Y axes with no event args to refresh the controls that depend on them. It
                ' finishes by flagging pipes with incomplete data.
                SetupProfileGrid()
                Load_Length_Units(cmb_ProfileXUnits)
                If UnitsExist(XUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_ProfileXUnits, XUnits, False, False, False)
                End If
                lbl_ProfileXUnits.Text = "Length Units:"
                cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParameters, Nothing)
                cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParametersY2, Nothing)
                ProfileDisabledPipesCheck()

            Case formusageEnum.formusageGraphGradeline
                SetupGradelineGrid(False)
                ' Gradeline unit lists are loaded only when empty, so existing lists and their
                ' items are kept across calls.
                If cmb_GradelineXUnits.Items.Count = 0 Then
                    Load_Length_Units(cmb_GradelineXUnits)
                End If
                If cmb_GradelineYUnits.Items.Count = 0 Then
                    Load_Length_Units(cmb_GradelineYUnits)
                End If
                If UnitsExist(XUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_GradelineXUnits, XUnits, False, False, False)
                End If
                If UnitsExist(YUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_GradelineYUnits, YUnits, False, False, False)
                End If
                lbl_GradelineXUnits.Text = "Length Units"
                lbl_GradelineYUnits.Text = "Gradeline Units:"

            ' Both solutions filters return to their first entry on every call.
            Case formusageEnum.formusageGraphSolutions
                cmb_SolutionsComponentsFilter.SelectedIndex = 0
                cmb_SolutionsParameter.SelectedIndex = 0

            Case formusageEnum.formusageTransientXTSData
                Load_Time_Units(cmb_XTSXUnits)
                ' Sets the list to show each unit item's Name property.
                cmb_XTSXUnits.DisplayMember = "Name"
                If UnitsExist(XUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_XTSXUnits, XUnits, False, False, False)
                End If

            Case formusageEnum.formusageGraphSlurrySystemCurve

            ' Loads time units for X and force units for Y, restoring each saved unit when
            ' UnitsExist accepts it.
            Case formusageEnum.formusageTransientWHForceData
                Load_Time_Units(cmb_XUnits_Forces)
                If UnitsExist(XUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_XUnits_Forces, XUnits, False, False, False)
                End If
                lbl_ForcesXUnits.Text = "Time Units:"
                Load_Force_Units(cmb_YUnits_Forces)
                If UnitsExist(YUnits) Then
                    bChanged = Change_ComboBox_ListIndex(cmb_YUnits_Forces, YUnits, False, False, False)
                End If
                ' The second Y axis list gets a "none" entry at position 0 with value -1.
                ' Selecting -1 makes the second axis start switched off.
                Load_Force_Units(cmb_YUnits_ForcesY2)
                cmb_YUnits_ForcesY2.AFTList.Insert(0, New AFTListPairItem("none", "none", -1))
                cmb_YUnits_ForcesY2.AFTListSetSelectedItem(-1, True)
                With GRD_ForcesGraphData
                    ' Selects the first data cell only when rows exist beyond the header.
                    If .Rows > 1 Then .Select(1, 1)
                End With
        End Select

        ' The tab page index equals GraphType, so tab order must follow the same numbering as the
        ' cases above.
        tab_Specs.SelectedTabPageIndex = GraphType
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Caches the transient output info for idx once. An index already in TransOutInfoPipes is
    ''' skipped without opening the file.
    ''' </summary>
    Public Sub TransientOutInfoAdd(idx As Integer)
        If Not FORMGraph.GraphGrTransObj.TransOutInfoPipes.ContainsKey(idx) Then
            TransOutFile.OpenFile(False, idx, False)
            Try
                ' The tag tables are copied into new dictionaries, so the cached entries do not
                ' change when TransOutFile later loads another index. Pipes are added before
                ' junctions, so if a later Add throws, the pipe entry for idx remains.
                FORMGraph.GraphGrTransObj.TransOutInfoPipes.Add(idx, New Dictionary(Of Integer, Integer)(TransOutFile.PipeTagTable))
                FORMGraph.GraphGrTransObj.TransOutInfoJcts.Add(idx, New Dictionary(Of Integer, Integer)(TransOutFile.JctTagTable))
                ' Collects the timing values for idx (frequency, step count, start, stop and step
                ' time) plus the XTS flag into one TransientInfo stored under the same key.
                Dim TransInfo As New GraphTransient.TransientInfo
                TransInfo.Frequency = TransOutFile.GetFrequencyForData()
                TransInfo.NumberOfTimeSteps = TransOutFile.GetNumberOfTimeSteps()
                TransInfo.StartTimeSeconds = TransOutFile.GetStartTimeSecondsForData()
                TransInfo.StopTimeSeconds = TransOutFile.GetStopTimeSecondsForData()
                TransInfo.TimeStepSeconds = TransOutFile.GetTimeStepSecondsForData()
                TransInfo.XTSFlag = CType(TransOutFile.XTSFlag, analysisTypeEnum)
                FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.Add(idx, TransInfo)
            Finally
                ' Closes the file even when reading or adding throws, so the file is not left open
                ' for the next index.
                TransOutFile.CloseFile(False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes the pipe, compute-section, junction and transient-info entries for idx. A missing key is
    ''' ignored.
    ''' </summary>
    Public Sub TranOutInfoClear(idx As Integer)
        ' TransOutInfoPipeTransWHOutType is not touched here; only TransOutInfoClear empties it.
        If FORMGraph.GraphGrTransObj.TransOutInfoPipes.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoPipes.Remove(idx)
        If FORMGraph.GraphGrTransObj.PipeNumComputeSec.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.PipeNumComputeSec.Remove(idx)
        If FORMGraph.GraphGrTransObj.TransOutInfoJcts.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoJcts.Remove(idx)
        If FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.ContainsKey(idx) Then FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.Remove(idx)
    End Sub

    ''' <summary>
    ''' Empties all five transient-output dictionaries, including TransOutInfoPipeTransWHOutType,
    ''' which the per-index clear leaves in place. The next TransientOutInfoAdd for any index then
    ''' reads the file again.
    ''' </summary>
    Public Sub TransOutInfoClear()
        FORMGraph.GraphGrTransObj.TransOutInfoPipes.Clear()
        FORMGraph.GraphGrTransObj.PipeNumComputeSec.Clear()
        FORMGraph.GraphGrTransObj.TransOutInfoJcts.Clear()
        FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType.Clear()
        FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo.Clear()
    End Sub

End Class
