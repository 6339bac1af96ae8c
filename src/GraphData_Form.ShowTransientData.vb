' Checks which selected scenarios have transient output that can be graphed, and prepares pump
' flow data for the pump-versus-system lists. SetupScenarios falls back to the current scenario
' when fewer than two are selected. It runs ScenarioCheck on each selected scenario and then makes
' sure the current scenario is in the result. ScenarioCheck loads the scenario's output-file
' information and then calls the time, object and section helpers, which read that loaded
' information, so the load must come first. Every failure appends a message to
' FORMGraph.ErrorMessages instead of raising. SetupPumpData builds the sorted PumpData list and
' then calls UpdatePumpFlowData, which fills in flows and end-of-curve limits.
Option Compare Text

Imports System.IO
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.Spreadsheet
Imports System.Security.Permissions

Imports DevExpress.XtraTab
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports System.Data.SqlTypes

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tab page that TAB_Specs_SelectedIndexChanged compares with the selected page; on this page
    ''' the Apply button depends on whether tl_Slurry is visible.
    ''' </summary>
    Public WithEvents tab_SlurrySystem As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' Tab control whose selected page index is passed to ShowGraphTypes each time the selection
    ''' changes.
    ''' </summary>
    Public WithEvents tab_Specs As DevExpress.XtraTab.XtraTabControl
    ''' <summary>
    ''' Unit picker for pump flows; UpdatePumpFlowData uses its selected name when an item is
    ''' selected, and otherwise the preferred volumetric or mass flow units.
    ''' </summary>
    Public WithEvents cmb_PvSXUnits As AFTUnitComboBox

#Region "Transient File Checking"
    ''' <summary>
    ''' Returns the pipes in checklist whose section setup in the scenario's output file does not
    ''' fit the request, as a comma-separated list such as "P3, P7". It returns an empty string when
    ''' every pipe passes. Every tag must already be a key in TransOutInfoPipes for the scenario, so
    ''' ScenarioCheck runs TransientOutInfoObjectCheck first.
    ''' </summary>
    Public Function TransientOutInfoPipeSectionCheck(ScenarioIDX As Integer, checklist As List(Of Integer), AllPipesInletOutletOnly As Boolean) As String
        Try
            Dim msg As String = ""
            Dim PipeTag As Integer
            Dim PipeIDX As Integer
            Dim TOIIDX As Integer

            For Each PipeTag In checklist
                ' PipeIDX indexes the current model's pipes, while TOIIDX, found through the
                ' scenario's tag dictionary, indexes the per-scenario arrays read from the output
                ' file.
                PipeIDX = PipeIndexFromTag(PipeTag)
                TOIIDX = FORMGraph.GraphGrTransObj.TransOutInfoPipes(ScenarioIDX)(PipeTag)
                ' When every listed entry asks only for pipe inlet and outlet, the current model's
                ' settings are not consulted; a pipe fails only if the file recorded it as
                ' first/last-only or as output by transient file output.
                If AllPipesInletOutletOnly Then
                    Select Case FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType(ScenarioIDX)(TOIIDX)
                        Case TransWrkHisOutTypeEnum.TransWrkHisOutPipeFirstLast, TransWrkHisOutTypeEnum.TransWrkHisOutPipeByTransientFileOutput
                            msg = msg & "P" & CStr(PipeTag) & ", "
                        Case Else
                            'nothing - that is acceptable
                    End Select
                Else
                    ' Otherwise the file must agree with the current model on both the output type
                    ' and the number of computing sections; the section count is compared only
                    ' when the types match.
                    If PipeObj(PipeIDX).TransientOutputType <> FORMGraph.GraphGrTransObj.TransOutInfoPipeTransWHOutType(ScenarioIDX)(TOIIDX) Then
                        msg = msg & "P" & CStr(PipeTag) & ", "
                    ElseIf PipeObj(PipeIDX).NSections <> FORMGraph.GraphGrTransObj.PipeNumComputeSec(ScenarioIDX)(TOIIDX) Then
                        'number of sections do not match
                        msg = msg & "P" & CStr(PipeTag) & ", "
                    End If
                End If
            Next

            'trim the end comma and space
            If msg <> "" Then msg = msg.Substring(0, msg.Length - 2)

            Return msg
        Catch
        End Try
    End Function

    ''' <summary>
    ''' True only when frequency, number of time steps, start time, stop time and time step stored
    ''' for scenario IDX all equal the current TransientControl values. The start and stop times are
    ''' compared exactly after conversion to seconds; for example, a StartTime of 2 in a unit whose
    ''' factor is 60 must equal a stored 120. Any exception, such as a scenario index with no loaded
    ''' information, yields False.
    ''' </summary>
    Public Function DoesTransFileMatchCurrentTimeParams(IDX As Integer) As Boolean

        Try
            Dim TimeCF As Single = Units_Mod.Convert_To_seconds(TransientControl.TimeUnits)

            ' Uses And rather than AndAlso, so all five comparisons are evaluated even after one
            ' fails.
            If (FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).Frequency = TransientControl.Frequency) And
               (FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).NumberOfTimeSteps = TransientControl.TotalTimeSteps) And
               (FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).StartTimeSeconds = (TransientControl.StartTime * TimeCF)) And
               (FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).StopTimeSeconds = (TransientControl.StopTime * TimeCF)) And
               (FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(IDX).TimeStepSeconds = TransientControl.TimeStepSeconds) Then

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Lists the tags in checklist that have no entry for the scenario in the pipe or junction
    ''' dictionary, each prefixed with "P" or "J". For example, a checklist of {1, 4} where only
    ''' pipe 1 was written gives "P4". Any other object type returns the literal "Error".
    ''' </summary>
    Public Function TransientOutInfoObjectCheck(ScenarioIDX As Integer, objectType As TransObjTypeEnum, checklist As List(Of Integer)) As String
        Try
            Dim msg As String = ""
            Dim setsource As Dictionary(Of Integer, Dictionary(Of Integer, Integer))
            Dim lbl As String
            If objectType = TransObjTypeEnum.TransObjTypeJct Then
                setsource = FORMGraph.GraphGrTransObj.TransOutInfoJcts
                lbl = "J"
            ElseIf objectType = TransObjTypeEnum.TransObjTypePipe Then
                setsource = FORMGraph.GraphGrTransObj.TransOutInfoPipes
                lbl = "P"
            Else
                Return "Error"
            End If

            Dim TagTemp As Integer
            For Each TagTemp In checklist
                ' The outer dictionary is keyed by scenario index and the inner one by object tag,
                ' so the scenario's information must have been loaded by TransientOutInfoAdd.
                If setsource(ScenarioIDX).ContainsKey(TagTemp) Then
                Else
                    msg = msg & lbl & CStr(TagTemp) & ", "
                End If
            Next
            If msg <> "" Then msg = msg.Substring(0, msg.Length - 2)

            Return msg
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Returns True only if scenario idx can be graphed with the current form usage; each failure
    ''' adds one message to FORMGraph.ErrorMessages. The checks run in order: the scenario exists,
    ''' its output file exists, its information loads, its time parameters match, and then the
    ''' usage-specific checks on objects, analysis type and sections.
    ''' </summary>
    Public Function ScenarioCheck(idx As Integer, CheckTimeDifferences As Boolean, CheckSectionDifferences As Boolean) As Boolean
        ' Only the upper bound is checked here.
        If idx > ScenarioMgr.NumScenarios Then
            'we are checking a non-existent scenario
            FORMGraph.ErrorMessages.Add("One of the selected scenarios for this graph list item does not exist. " & vbCrLf & "     0 - Check the scenario list for this multi-scenario graph.")
            Return False
        Else
            If FileExists(ScenarioMgr.Scenario(idx).TransientOutputFileNameFullPath) Then
                ' Loads the scenario's output information into FORMGraph.GraphGrTransObj; every
                ' helper called below reads from it.
                TransientOutInfoAdd(idx)

                If CheckTimeDifferences Then
                    ' The current scenario defines TransientControl, so only other scenarios are
                    ' compared against it.
                    If idx <> ScenarioMgr.CurrentNumber Then
                        If DoesTransFileMatchCurrentTimeParams(idx) = False Then
                            FORMGraph.ErrorMessages.Add("Transient start/stop time or time step does not match for the scenarios: " & vbCrLf & "     " & CStr(idx) & "")
                            Return False
                        End If
                    End If
                End If
                Dim strmsg As String = ""
                Dim ScenarioHasError As Boolean = False
                Dim SeclistPipe As New List(Of Integer)
                Dim SeclistJct As New List(Of Integer)
                ' Force data and any usage not listed do no object checks, so a scenario whose
                ' file exists and whose times match passes.
                Select Case FormUsageType
                    Case formusageEnum.formusageGraphProfile
                        Dim i, count As Integer

                        ' Profile graphs check the pipes and junctions of the first graph object,
                        ' with tags read 1-based from its indexer and JctTag.
                        count = FORMGraph.GraphGrTransObj(0).NumPipes
                        For i = 1 To count
                            SeclistPipe.Add(FORMGraph.GraphGrTransObj(0)(i))
                        Next
                        count = FORMGraph.GraphGrTransObj(0).NumJcts
                        For i = 1 To count
                            SeclistJct.Add(FORMGraph.GraphGrTransObj(0).JctTag(i))
                        Next
                        strmsg = TransientOutInfoObjectCheck(idx, TransObjTypeEnum.TransObjTypePipe, SeclistPipe)
                        If strmsg <> "" Then
                            FORMGraph.ErrorMessages.Add("Pipes do not exist in scenarios: " & vbCrLf & "     " & CStr(idx) & " - Pipes: " & strmsg)
                            ScenarioHasError = True
                        End If
                        strmsg = TransientOutInfoObjectCheck(idx, TransObjTypeEnum.TransObjTypeJct, SeclistJct)
                        If strmsg <> "" Then
                            FORMGraph.ErrorMessages.Add("Junctions do not exist in scenarios: " & vbCrLf & "     " & CStr(idx) & " - Junctions: " & strmsg)
                            ScenarioHasError = True
                        End If

                        ' Leaves the Select early when objects are missing, because the section
                        ' check indexes the dictionaries by these same tags.
                        If ScenarioHasError Then Exit Select


                        ' The steady-state flag in the file must agree in both directions with the
                        ' program's current analysis type.
                        If FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(idx).XTSFlag = analysisTypeEnum.analysisTypeSteady And FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
                            ScenarioHasError = True
                            FORMGraph.ErrorMessages.Add("Analysis Type is Steady State for scenarios: " & vbCrLf & "     " & CStr(idx))

                        ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady And FORMGraph.GraphGrTransObj.TransOutInfoTransientInfo(idx).XTSFlag <> analysisTypeEnum.analysisTypeSteady Then
                            ScenarioHasError = True
                            FORMGraph.ErrorMessages.Add("Analysis Type is not Steady State for scenarios: " & vbCrLf & "     " & CStr(idx))

                        End If

                        If ScenarioHasError Then Exit Select

                        ' Called with AllPipesInletOutletOnly False, so both the output type and
                        ' the section count are compared against the current model.
                        If CheckSectionDifferences Then
                            strmsg = TransientOutInfoPipeSectionCheck(idx, SeclistPipe, False)
                            If strmsg <> "" Then
                                FORMGraph.ErrorMessages.Add("Section information differs for scenarios: " & vbCrLf & "     " & CStr(idx) & " (Pipes: " & strmsg & ")")
                                ScenarioHasError = True
                            End If
                        End If


                    Case formusageEnum.formusageTransientWHForceData

                    Case formusageEnum.formusageTransientWHJctData
                        Dim ix As Integer
                        ' Junction tags come straight from each list item's value.
                        For ix = 0 To lst_TransientJunctions.Items.Count - 1
                            SeclistJct.Add(lst_TransientJunctions.Items(ix).value)
                        Next

                        strmsg = TransientOutInfoObjectCheck(idx, TransObjTypeEnum.TransObjTypeJct, SeclistJct)
                        If strmsg <> "" Then
                            FORMGraph.ErrorMessages.Add("Junctions do not exist in scenarios: " & vbCrLf & "     " & CStr(idx) & " - Junctions: " & strmsg)
                            ScenarioHasError = True
                        End If

                    Case formusageEnum.formusageTransientWHPipeData
                        Dim allpipesInOut As Boolean
                        allpipesInOut = True
                        Dim ix As Integer
                        For ix = 0 To lst_TransientPipeSections.Items.Count - 1
                            ' List items can name the same pipe more than once, one item per
                            ' section, so each tag is added only once. The tag is parsed from the
                            ' text before the tab in the item name.
                            Dim temPipeTag As Integer = CommonNumbers.CInteger(CStr(Me.FindTextBeforeTabRemoveP(lst_TransientPipeSections.Items(ix).name)))
                            If SeclistPipe.Contains(temPipeTag) Then
                            Else
                                SeclistPipe.Add(temPipeTag)
                            End If
                            ' allpipesInOut stays True only when every item's value is zero or
                            ' less; that selects the looser, file-only form of the section check.
                            If lst_TransientPipeSections.Items(ix).value <= 0 Then
                            Else
                                allpipesInOut = False
                            End If
                        Next
                        strmsg = TransientOutInfoObjectCheck(idx, TransObjTypeEnum.TransObjTypePipe, SeclistPipe)
                        If strmsg <> "" Then
                            FORMGraph.ErrorMessages.Add("Pipes do not exist in scenarios: " & vbCrLf & "     " & CStr(idx) & " - Pipes: " & strmsg)
                            ScenarioHasError = True
                        Else
                            'sections differ between scenarios only in this case.
                            strmsg = TransientOutInfoPipeSectionCheck(idx, SeclistPipe, allpipesInOut)
                            If strmsg <> "" Then
                                FORMGraph.ErrorMessages.Add("Section information differs for scenarios: " & vbCrLf & "     " & CStr(idx) & " (Pipes: " & strmsg & ")")
                                ScenarioHasError = True
                            End If
                        End If

                End Select

                If ScenarioHasError Then Return False

                Return True
            Else
                FORMGraph.ErrorMessages.Add("The output file does not exist for scenarios: " & vbCrLf & "     " & CStr(idx) & "")
                Return False

            End If

        End If


    End Function
    ''' <summary>
    ''' Rebuilds the list of usable scenarios for the current form usage and publishes it to
    ''' FORMGraph.ScenarioIDXsExisting. For example, with scenarios {2, 3} selected, current
    ''' scenario 1 and both passing, the existing list becomes {2, 3, 1}. The current scenario is
    ''' also added to the selected list, so the label reads "3 Scenarios".
    ''' </summary>
    Public Sub SetupScenarios(CheckTimeDifferences As Boolean, CheckSectionDifferences As Boolean)
        TransOutInfoClear()
        ' A selection of zero or one scenario is replaced by the current scenario alone.
        If ScenarioIDXsSelected(FormUsageType).Count > 1 Then
        Else
            ScenarioIDXsSelected(FormUsageType).Clear()
            ScenarioIDXsSelected(FormUsageType).Add(ScenarioMgr.CurrentNumber)
        End If
        For Each idxlist As Integer In ScenarioIDXsSelected(FormUsageType)
            If ScenarioCheck(idxlist, CheckTimeDifferences, CheckSectionDifferences) Then
                ScenarioIDXsExisting.Add(idxlist)
            Else
                'NOTHING
            End If
        Next

        ' The current scenario is always appended, whatever its own check returns, so the graph
        ' always has the scenario whose settings drive it.
        If ScenarioIDXsExisting.Contains(ScenarioMgr.CurrentNumber) Then
            'NOTHING
        Else
            ScenarioCheck(ScenarioMgr.CurrentNumber, CheckTimeDifferences, CheckSectionDifferences)
            ScenarioIDXsExisting.Add(ScenarioMgr.CurrentNumber)

            ' Each add is guarded so the current scenario appears at most once in each list.
            If Not DataGraphSet.Scenarios.Contains(ScenarioMgr.CurrentNumber) Then DataGraphSet.Scenarios.Add(ScenarioMgr.CurrentNumber)
            If Not ScenarioIDXsSelected(FormUsageType).Contains(ScenarioMgr.CurrentNumber) Then ScenarioIDXsSelected(FormUsageType).Add(ScenarioMgr.CurrentNumber)
            If Not FORMGraph.GraphGraphset.Scenarios.Contains(ScenarioMgr.CurrentNumber) Then FORMGraph.GraphGraphset.Scenarios.Add(ScenarioMgr.CurrentNumber)


            ' The scenario-count label and the notice about the added scenario appear only when
            ' the graph set now holds more than one scenario.
            If DataGraphSet.Scenarios.Count > 1 Then
                Select Case FormUsageType
                    Case formusageEnum.formusageGraphProfile
                        lbl_ProfileScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Case formusageEnum.formusageTransientWHPipeData
                        lbl_TransientPipeScenarios.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Case formusageEnum.formusageTransientWHJctData
                        lbl_TransientJunctionsScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Case formusageEnum.formusageTransientWHForceData
                        lbl_ForcesScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                    Case formusageEnum.formusageTransientXTSData
                        lbl_XTSScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                End Select

                FORMGraph.ErrorMessages.Add("The current scenario was automatically added to this graph.")
            End If
        End If
        ' Replaces FORMGraph's copy with this form's list, so both hold the same scenario indexes
        ' in the same order.
        FORMGraph.ScenarioIDXsExisting.Clear()
        FORMGraph.ScenarioIDXsExisting.AddRange(ScenarioIDXsExisting.ToArray())

    End Sub

#End Region
#Region "Transient Output"



    Private Sub Show_TransientForceData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean)

    End Sub
    Private Sub Show_PFAData(ByRef ErrorFlag As Boolean)

    End Sub


    Private Sub Show_TransientPipeData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean, ByVal ScenarioIdx As Integer, ByVal FirstScenario As Boolean)

    End Sub

    ''' <summary>
    ''' Turns list text such as "P12" followed by a tab and more text into 12. String.Replace is
    ''' case-sensitive, so only upper-case P and J are removed. Text with no tab is trimmed and
    ''' converted whole. In EXE_Mode a failed conversion is skipped by On Error Resume Next, leaving
    ''' the default return value of 0.
    ''' </summary>
    Public Function FindTextBeforeTabRemoveP(s As String) As Integer
        s = s.Replace("P", "").Replace("J", "")
        If (EXE_Mode) Then On Error Resume Next
        Dim endPos As Integer = s.IndexOf(vbTab)
        If endPos >= 0 Then
            FindTextBeforeTabRemoveP = CInt(s.Substring(0, endPos).Trim)
        Else
            FindTextBeforeTabRemoveP = CInt(s.Trim)
        End If
    End Function
    Private Sub Show_TransientJunctionData(ByRef ErrorFlag As Boolean, ByVal Y2 As Boolean, ByVal ScenarioIdx As Integer, ByVal FirstScenario As Boolean)

    End Sub

#End Region

    ''' <summary>
    ''' Updates the tooltips, error label, graph types and dirty flag when the selected tab changes.
    ''' While LoadFlag is set it stops before resizing and before updating the Apply button.
    ''' </summary>
    Private Sub TAB_Specs_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If FormGraphGuide Is Nothing Then
        Else
            FormGraphGuide.HideTooltips()
        End If

        lbl_Error.Visible = False
        ValidateMe()

        ShowGraphTypes((tab_Specs.SelectedTabPageIndex))

        DirtySet = True

        If LoadFlag Then Exit Sub
        ResizeMe()


        ' On the slurry page, Apply is enabled only while tl_Slurry is visible; on every other
        ' page it is always enabled.
        If tab_Specs.SelectedTabPage Is tab_SlurrySystem Then
            'pump curves
            If tl_Slurry.Visible = True Then
                btn_Apply.Enabled = True
            Else
                btn_Apply.Enabled = False
            End If
        Else
            'transient
            btn_Apply.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Maps a 1-based series index onto a cycle of 15 positions, each with a fixed return value.
    ''' Index 1 gives position 0 and returns 9, and Index 15 gives position 14 and returns 11. Index
    ''' 16 wraps back to position 0, so values repeat every 15 series. Index is passed ByRef but is
    ''' not modified.
    ''' </summary>
    Private Function GetGraphColor(ByRef Index As Integer) As Integer
        Select Case ((Index - 1 + 15) Mod 15)
            Case 0
                Return 9
            Case 1
                Return 12
            Case 2
                Return 10
            Case 3
                Return 14
            Case 4
                Return 0
            Case 5
                Return 7
            Case 6
                Return 13
            Case 7
                Return 6
            Case 8
                Return 5
            Case 9
                Return 4
            Case 10
                Return 1
            Case 11
                Return 2
            Case 12
                Return 8
            Case 13
                Return 15
            Case 14
                Return 11
            Case 15
                Return 3
            Case Else
                Return 0
        End Select
    End Function

    Public Sub FormatForceSetGraphAlignment()
        Dim x As Integer = 0
        ' After the loop x is 10, so the AutoSize call below receives 10.
        For x = 0 To 9
            CommonControls.SetGridColAlignment(GRD_ForcesGraphData, TextAlignEnum.RightBottom, x, 1, TextAlignEnum.CenterTop)
        Next x

        ' These calls run after the loop, so they replace the loop's alignment for columns 2 and
        ' 1.
        CommonControls.SetGridColAlignment(GRD_ForcesGraphData, TextAlignEnum.LeftCenter, 2, 1, TextAlignEnum.CenterTop)
        CommonControls.SetGridColAlignment(GRD_ForcesGraphData, TextAlignEnum.LeftBottom, 1, 1, TextAlignEnum.CenterTop)
        GRD_ForcesGraphData.AutoSize(x)

    End Sub


    ''' <summary>
    ''' Fills PumpData, from entry 1 upward and ordered by pump tag, with every pump that has no
    ''' closing junction, then fetches their flows. For example, pumps 5, 2 and 9 where 9 is closed
    ''' give PumpData(1) for pump 2 and PumpData(2) for pump 5. When the analysis type is transient
    ''' XTS, no pumps are collected and NumPumpsWithFlow stays 0.
    ''' </summary>
    Private Sub SetupPumpData()
        ' Arrays are sized to the pump count and used from index 1, leaving index 0 unused.
        ReDim PumpData(NumberOfComponentTypes(ComponentClassEnum.ComponentClassIdJctPump))


        Dim tagString() As Integer = Nothing
        ReDim tagString(NumberOfComponentTypes(ComponentClassEnum.ComponentClassIdJctPump))

        NumPumpsWithFlow = 0
        Dim pmpTag, JctIndex As Integer


        For pmpTag = 1 To NumberOfComponentTypes(ComponentClassEnum.ComponentClassIdJctPump)

            If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeTransientXTS Then
                With JctPump(pmpTag)
                    If System.String.IsNullOrEmpty(.JctClosedBy) Then
                        NumPumpsWithFlow = NumPumpsWithFlow + 1
                        tagString(NumPumpsWithFlow) = .Number
                    Else
                        'don't show pump that has closing valve
                    End If
                End With

            End If

        Next

        ' Shrinks the tag array to the pumps actually kept before sorting, so unused slots are not
        ' sorted in.
        ReDim Preserve tagString(NumPumpsWithFlow)

        'sort the pump array by ascending tag
        Sort_Integer_Array(tagString, NumPumpsWithFlow)

        For pmpTag = 1 To NumPumpsWithFlow
            JctIndex = JctIndexFromTag(tagString(pmpTag))    'NOTE: here the array is sorted by tag
            With JctObj(JctIndex)
                PumpData(pmpTag).Number = ToSTR(tagString(pmpTag))
                PumpData(pmpTag).JctName = .Name
            End With
        Next

        ' Uses the same sorted tags as the loop above, so each PumpData entry gets the piping
        ' group of the same pump.
        For pmpTag = 1 To NumPumpsWithFlow
            JctIndex = JctIndexFromTag(tagString(pmpTag))    'NOTE: here the array is sorted by tag
            PumpData(pmpTag).GroupSelected = JctObj(JctIndex).JPump.PipingGroup
        Next

        UpdatePumpFlowData()
    End Sub
    ''' <summary>
    ''' For each entry in PumpData, reads the flow at the pump junction in the chosen units and
    ''' builds the list text. It also sets the end-of-curve flow and the downstream junction used
    ''' for takeoff calculations. NumPumpsMultistagePairs is reset and then recounted here.
    ''' </summary>
    Private Sub UpdatePumpFlowData()
        Dim InFlow As Single
        Dim mUnits As String
        Dim JctFlow() As Double
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim Density As Single
        Dim RunoutFlowModifiedBySpeed As Single
        Dim UseRunoutFlow As Boolean
        Dim pmpTag As Integer

        'init to zero
        NumPumpsMultistagePairs = 0

        ' GetJctOutputVars fills this array by junction index, and only the entry at JctIndex is
        ' read.
        ReDim JctFlow(MaxJctIndex)

        For pmpTag = 1 To NumPumpsWithFlow
            JctIndex = JctIndexFromTag(CInt(PumpData(pmpTag).Number))
            With JctObj(JctIndex).JPump
                ' Index 0 reads volumetric flow and index 1 reads mass flow. Any other index skips
                ' the read, so InFlow takes the zero that ReDim placed in the array.
                Select Case cmb_PVSFlowType.SelectedIndex
                    Case 0
                        If cmb_PvSXUnits.SelectedIndex >= 0 Then
                            mUnits = cmb_PvSXUnits.AFTListSelectedNameText
                        Else
                            mUnits = ParameterData.PreferredUnits(ParameterDataColIdxEnum.volumetricflow)
                        End If
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            SolveMod.GetJctOutputVars(JctFlow, JctOutputFieldsListEnum.JctFlowOut, mUnits, JctIndex, True, -1, False, 3, True)
                        Else
                            ' In transient analysis the output file is opened just for this read
                            ' and closed straight after it.
                            TransOutFile.OpenFile(False, -1, False)
                            SolveMod.GetJctOutputVars(JctFlow, JctOutputFieldsListEnum.JctFlowOut, mUnits, JctIndex, True, 0, False, 3, True)
                            TransOutFile.CloseFile(False)
                        End If

                    Case 1
                        If cmb_PvSXUnits.SelectedIndex >= 0 Then
                            mUnits = cmb_PvSXUnits.AFTListSelectedNameText
                        Else
                            mUnits = ParameterData.PreferredUnits(ParameterDataColIdxEnum.massflow)
                        End If
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            SolveMod.GetJctOutputVars(JctFlow, JctOutputFieldsListEnum.JctMassFlowOut, mUnits, JctIndex, True, -1, False, 3, True)
                        Else
                            TransOutFile.OpenFile(False, -1, False)
                            SolveMod.GetJctOutputVars(JctFlow, JctOutputFieldsListEnum.JctMassFlowOut, mUnits, JctIndex, True, 0, False, 3, True)
                            TransOutFile.CloseFile(False)
                        End If

                End Select

                InFlow = JctFlow(JctIndex)

                If EnableMisaVoFeatures Then
                    PumpData(pmpTag).Flow = FormattedNumber(InFlow, InFlow, InFlow, 4)
                Else
                    PumpData(pmpTag).Flow = FormattedNumber(InFlow, InFlow, InFlow, 6)
                End If

                PumpData(pmpTag).FlowUnits = mUnits
                ' For example, pump 12 with a flow of 150 in gal/min gives "12  " followed by the
                ' name and "  (150 gal/min)".
                PumpData(pmpTag).ListString = PumpData(pmpTag).Number & "  " & PumpData(pmpTag).JctName & "  (" & PumpData(pmpTag).Flow & " " & PumpData(pmpTag).FlowUnits & ")"

                ' The runout flow is used only when a configuration is selected and its runout
                ' units are recognized; otherwise the fallback below applies.
                If .CurrentConfig = 0 Then
                    UseRunoutFlow = False
                ElseIf UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) Then
                    UseRunoutFlow = True
                Else
                    UseRunoutFlow = False
                End If

                If UseRunoutFlow = False Then
                    ' The fallback takes 1.2 times the formatted current flow parsed back to a
                    ' number, so a flow of "100" gives 120.
                    PumpData(pmpTag).FlowEndOfCurve = CSng(CommonNumbers.CSingle(PumpData(pmpTag).Flow, False, False) * 1.2)
                Else
                    ' The runout flow is scaled by the speed factor and the impeller ratio; for
                    ' example, 500 × 0.9 × 1.0 gives 450.
                    RunoutFlowModifiedBySpeed = GetPumpSpeedLocal(JctIndex, True)
                    PumpData(pmpTag).FlowEndOfCurve = .PumpConfig(.CurrentConfig).RunoutFlow * RunoutFlowModifiedBySpeed * .ImpellerRatio
                    ' Under Option Compare Text, unit names that differ only in letter case count
                    ' as matching, and no conversion is done.
                    If .PumpConfig(.CurrentConfig).RunoutFlowUnits <> mUnits Then
                        Select Case cmb_PVSFlowType.SelectedIndex
                            Case 0
                                'Volumetric
                                Select Case .PumpConfig(.CurrentConfig).RunoutFlowType
                                    Case 0
                                        'Volumetric
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * GetConversionFactor(ParameterDataColIdxEnum.volumetricflow, .PumpConfig(.CurrentConfig).RunoutFlowUnits, mUnits)
                                    ' A mass runout shown as volumetric flow is converted to
                                    ' lbm/sec, divided by the rho of the first pipe connected to
                                    ' the pump, and converted from ft3/sec. This chain treats rho
                                    ' as lbm/ft3.
                                    Case 1
                                        'MassFlow
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * GetConversionFactor(ParameterDataColIdxEnum.massflow, .PumpConfig(.CurrentConfig).RunoutFlowUnits, "lbm/sec")
                                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                        Density = PipeObj(PipeIndex).rho
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve / Density
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * GetConversionFactor(ParameterDataColIdxEnum.volumetricflow, "ft3/sec", mUnits)
                                End Select
                            Case 1
                                'MassFlow
                                Select Case .PumpConfig(.CurrentConfig).RunoutFlowType
                                    ' The reverse path: a volumetric runout is converted to
                                    ' ft3/sec, multiplied by rho, and converted from lbm/sec to
                                    ' the mass units shown.
                                    Case 0
                                        'Volumetric
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * GetConversionFactor(ParameterDataColIdxEnum.volumetricflow, .PumpConfig(.CurrentConfig).RunoutFlowUnits, "ft3/sec")
                                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                        Density = PipeObj(PipeIndex).rho
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * Density
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * GetConversionFactor(ParameterDataColIdxEnum.massflow, "lbm/sec", mUnits)
                                    Case 1
                                        'MassFlow
                                        PumpData(pmpTag).FlowEndOfCurve = PumpData(pmpTag).FlowEndOfCurve * GetConversionFactor(ParameterDataColIdxEnum.massflow, .PumpConfig(.CurrentConfig).RunoutFlowUnits, mUnits)
                                End Select
                        End Select
                    Else
                        'match
                    End If
                End If

                ' The result is -1 for pumps that are not boosters, and 0 for boosters of any
                ' other type or with a downstream junction of zero or less. Otherwise the positive
                ' downstream junction is copied and counted; for example, a downstream junction of
                ' 14 is kept and adds one pair.
                If .PumpCategory <> PumpCategoryEnum.BoosterPump Then
                    'non-booster pump cannot do multistage pumping
                    PumpData(pmpTag).DownstreamJctForTakeoffCalcs = -1
                Else
                    If .PumpType = PumpTypeEnum.VariableSpeedPumpBySpecificCurve Then
                        PumpData(pmpTag).DownstreamJctForTakeoffCalcs = .DownstreamJctForTakeoffCalcs
                        If .DownstreamJctForTakeoffCalcs > 0 Then
                            NumPumpsMultistagePairs = NumPumpsMultistagePairs + 1
                        Else
                            PumpData(pmpTag).DownstreamJctForTakeoffCalcs = 0
                        End If
                    Else
                        PumpData(pmpTag).DownstreamJctForTakeoffCalcs = 0
                    End If
                End If
            End With
        Next pmpTag
    End Sub


End Class
