' Restores the form's graph-specification controls from a saved parameter string. The string is
' parsed into DataGraphSet, the graph type picks one specification tab, and that tab's lists,
' grids, combos and options are set from DataGraphSet's lists, units, ranges and flags. Problems
' are reported through GraphParamsLoadError instead of being thrown. Messages are appended, so an
' analysis-type warning and a later load-error message can both be present. Several steps call the
' form's own event handlers directly, so the work those handlers do happens before saved
' selections are applied. Option Compare Text makes each = between strings in this file ignore
' case.
Option Compare Text

Imports CodeBase.GlobalDeclarations
Imports CodeBase.MathFunctions
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Drawing.Printing
Imports CodeBase.CommonControls
Imports System.Collections.Generic
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraTab
Imports EGIS.ShapeFileLib
Imports DevExpress.XtraCharts
Imports Northwoods.Go
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports EGIS.Projections
Imports EGIS.ShapeFileTypes
Partial Class GraphData_Form
    Inherits Form

    '---------------------------------------------------------------------------------------------------
    '----- Takes the passed list parameters and sets form specifications to match, the old method of all Y1(s) then all the Y2(s) shares list params, the new method of Y1-Y2 Y1-Y2, may difficult to convert to new ---------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------
    Sub GraphParamsLoad(ByVal s As String)

        ' Cleared first so callers read only messages from this load; every later step appends
        ' with &= instead of assigning.
        GraphParamsLoadError = "" 'reset to empty string
        Try
            ' An empty string restores nothing: DataGraphSet keeps the properties it already had
            ' and no message is set.
            If s = "" Then Exit Sub
            ' A string starting with "-1" is treated as a failed parameter set and only sets the
            ' message. A one-character string makes Substring throw, and the Catch below reports
            ' the generic load error instead.
            If s.Substring(0, 2) = "-1" Then
                GraphParamsLoadError = "There was an error loading the parameters for this graph. Please check your parameters and re-generate."
                Exit Sub
            End If
            ' The flag stays True while the controls below are changed, so any handler those
            ' changes trigger sees it set; the Finally block clears it.
            LoadingParams = True
            ' SetProperties parses the string into DataGraphSet, and every later step reads
            ' DataGraphSet, not s. The parsed graph type also sets mFormUsageType and picks the
            ' Select Case branch below.
            DataGraphSet.SetProperties(s)
            mFormUsageType = DataGraphSet.GraphType

            'Determine if the analysis type is different.  If so, alert the user.
            'The original implementation of this test only worked for certain combinations of what was saved / loaded and did not cover
            ' all cases.  The test was replaced with a more generic test.  If bugs pop up in field use, they should be tracked here.
            If CInt(DataGraphSet.AnalysisType) > -1 Then
                ' A saved analysis type of -1 or less skips this check. A mismatch only builds a
                ' warning; loading carries on and the form is still filled.
                If Not DataGraphSet.AnalysisType = FORMMDI.AnalysisType Then
                    ' Both transient kinds map to the text "Transient". A graph saved under one
                    ' transient type and loaded under the other therefore reads "...using
                    ' Transient analysis, but this scenario is using Transient analysis." A value
                    ' outside the three listed cases leaves its text empty.
                    Dim GraphAnalysisType As String = ""
                    Dim FormAnalysisType As String = ""

                    Select Case DataGraphSet.AnalysisType
                        Case analysisTypeEnum.analysisTypeSteady
                            GraphAnalysisType = "Steady State"
                        Case analysisTypeEnum.analysisTypeTransientXTS
                            GraphAnalysisType = "Transient"
                        Case analysisTypeEnum.analysisTypeTransientWH
                            GraphAnalysisType = "Transient"
                    End Select

                    Select Case FORMMDI.AnalysisType
                        Case analysisTypeEnum.analysisTypeSteady
                            FormAnalysisType = "Steady State"
                        Case analysisTypeEnum.analysisTypeTransientXTS
                            FormAnalysisType = "Transient"
                        Case analysisTypeEnum.analysisTypeTransientWH
                            FormAnalysisType = "Transient"
                    End Select

                    ' Appended, not assigned, so if the load later fails the generic error follows
                    ' this warning in the same string.
                    GraphParamsLoadError &= "This graph list item was created in a scenario using " & GraphAnalysisType & " analysis, "
                    GraphParamsLoadError &= "but this scenario is using " & FormAnalysisType & " analysis. "
                    GraphParamsLoadError &= "You will need to re-select the parameters and re-run the graph by clicking 'Generate'. "
                End If
            End If

            ' Each branch selects its tab page first and then applies DataGraphSet's fields. The
            ' same field can mean different things per branch: FlowType is a time-units index for
            ' profile and gradeline, and ShowDesignAlerts is the momentum option for forces. A
            ' graph type with no branch sets no controls, but the Finally block still validates
            ' and repaints.
            Select Case DataGraphSet.GraphType

                Case formusageEnum.formusagePumpSystemCurve
                    ' The curve-type index is set and then its change handler is called directly.
                    ' The handler's work therefore runs even when the index already held the saved
                    ' value and no change event fired. Flow and pressure types are set after it.
                    tab_Specs.SelectedTabPage = Me.tab_PvS
                    cmb_PvSCurveType.SelectedIndex = DataGraphSet.CurveType
                    cmb_PvSCurveType_SelectedIndexChanged(Nothing, Nothing)
                    cmb_PVSFlowType.SelectedIndex = DataGraphSet.FlowType
                    cmb_PvSPressureType.SelectedIndex = DataGraphSet.PressureType

                    'Appended November 21, 2011
                    Dim cachedchecklistrefresh As Boolean
                    ' Any fast added pump to the DataGraphSet.MultiPump list?
                    If DataGraphSet.MultiPumps.Count > 0 Then
                        ' When DataGraphSet already holds saved multi-pump entries, this is False
                        ' and the per-pump SetMultiPumpItem calls below are skipped; the pump tree
                        ' is later loaded from those entries. When none were saved, each pump goes
                        ' through SetMultiPumpItem one at a time.
                        cachedchecklistrefresh = False 'add one faster
                    Else
                        cachedchecklistrefresh = True 'add one at a time
                    End If

                    'Select the single pumps
                    For Each l As String In DataGraphSet.List1
                        ' List1 entries are either a plain pump tag or tag^group. For "12^2", the
                        ' PumpData entry found for tag "12" gets GroupSelected "2", and pump 12 is
                        ' selected in the single-pump list. Val reads only the leading number, so
                        ' trailing text is ignored, and CInt turns it into the list key.
                        If l.Contains("^") Then

                            Dim CurvePasserArray() As String
                            CurvePasserArray = l.Split("^"c)

                            PumpData(GetPumpDataIndexFromJctTag(CurvePasserArray(0))).GroupSelected = CurvePasserArray(1)

                            Me.lst_PvSSinglePumps.AFTListSetSelectedItem(CInt(Val(CurvePasserArray(0))), True)

                            If cachedchecklistrefresh Then
                                SetMultiPumpItem(CInt(CurvePasserArray(0)))
                            End If

                        Else
                            ' A plain entry only selects the pump; no group is assigned and
                            ' SetMultiPumpItem is not called.
                            Me.lst_PvSSinglePumps.AFTListSetSelectedItem(CInt(Val(l)), True)
                        End If
                    Next

                    'Deselect all multi pumps
                    For i As Integer = 0 To Me.chklst_PvSMultiplePumps.Items.Count - 1
                        ' Every multi-pump check is cleared first, so only pumps named in List2
                        ' end up checked.
                        Me.chklst_PvSMultiplePumps.SetItemChecked(i, False)
                    Next

                    'Select all multi pumps
                    If DataGraphSet.CurveType > 0 And DataGraphSet.CurveType < 3 And cachedchecklistrefresh Then
                        ' For curve types 1 and 2 with no saved multi-pump entries, the list is
                        ' cleared. SetMultiPumpItem(0) is then called here and again after the
                        ' List2 loop, so the per-pump calls fall between two calls with 0.
                        DataGraphSet.MultiPumps.Clear()
                        SetMultiPumpItem(0)
                    End If
                    For Each l As String In DataGraphSet.List2
                        ' Same tag^group format as List1. The checked-list lookup returns -1 for a
                        ' tag that is not in the list, and such a pump is not checked. A split
                        ' entry still gets its group and, when the flag is True, its
                        ' SetMultiPumpItem call.
                        If l.Contains("^") Then
                            Dim CurvePasserArray() As String
                            CurvePasserArray = l.Split("^"c)
                            PumpData(GetPumpDataIndexFromJctTag(CurvePasserArray(0))).GroupSelected = CurvePasserArray(1)

                            Dim CallingAFTList = Me.chklst_PvSMultiplePumps.AFTListGetIndex(CInt(Val(CurvePasserArray(0))))
                            If CallingAFTList > -1 Then
                                Me.chklst_PvSMultiplePumps.SetItemChecked(CallingAFTList, True)
                            End If

                            If (cachedchecklistrefresh) Then
                                SetMultiPumpItem(CInt(CurvePasserArray(0)))
                            End If

                        Else
                            ' A plain tag missing from the multi-pump list is skipped without a
                            ' message.
                            Dim PumpListIdx = Me.chklst_PvSMultiplePumps.AFTListGetIndex(CInt(Val(l)))
                            If PumpListIdx > -1 Then
                                Me.chklst_PvSMultiplePumps.SetItemChecked(PumpListIdx, True)
                            End If

                        End If

                    Next
                    If DataGraphSet.CurveType > 0 And DataGraphSet.CurveType < 3 And cachedchecklistrefresh Then
                        SetMultiPumpItem(0)
                    End If

                    'Showing which Control Valves will be used
                    For i As Integer = 0 To Me.chklst_PvSControlValves.Items.Count - 1
                        ' Valve checks are cleared so only valves listed in List3 remain checked.
                        Me.chklst_PvSControlValves.SetItemChecked(i, False)
                    Next

                    For Each l As String In DataGraphSet.List3

                        ' The empty Catch swallows a non-numeric entry or a failure to check the
                        ' index returned for a valve not in the list. One bad entry therefore
                        ' skips just that valve.
                        Try

                            Me.chklst_PvSControlValves.SetItemChecked(Me.chklst_PvSControlValves.AFTListGetIndex(CInt(l)), True)

                        Catch ex As Exception

                        End Try

                    Next

                    ' Runs after all pump and valve checks so it works from the final checked set.
                    chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)  'Populates the two datagrids pump curve type and control point

                    'End of changes November 21, 2011

                    Me.chk_PvSValveStateChanges.Checked = DataGraphSet.AllowValveStateChanges
                    ' ShowAllCompositeCombinations drives the composite-pump-curve check; the
                    ' other flags map to the controls of matching name.
                    Me.cmb_PvSGenerationMethod.SelectedIndex = DataGraphSet.GenerationMethod
                    Me.chk_PvSShowIndividualPumpCurves.Checked = DataGraphSet.ShowIndividualPumpCurves
                    Me.chk_PvSShowCompositePumpCurves.Checked = DataGraphSet.ShowAllCompositeCombinations
                    Me.chk_PvSShowCompositeEfficiencyCurve.Checked = DataGraphSet.ShowEfficiencyCurve

                    ' The data-point count is written as the combo's text rather than chosen as a
                    ' list item.
                    cmb_PvSDataPoints.Text = DataGraphSet.DataPointPerCurve

                    ' Saved units may be a numeric key or a name. "3" selects the item keyed 3,
                    ' while a non-numeric string is matched as item text. Most units combos below
                    ' make the same two-way choice.
                    If IsNumeric(DataGraphSet.XUnits) Then
                        Me.cmb_PvSXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        Me.cmb_PvSXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If

                    If IsNumeric(DataGraphSet.YUnits) Then
                        Me.cmb_PvSYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        Me.cmb_PvSYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' Only the option matching FlowRateAuto is checked. The start and end boxes
                    ' are filled either way, so user values are kept even while the automatic
                    ' range is chosen.
                    If DataGraphSet.FlowRateAuto Then
                        Me.opt_PvSFlowRangeAutomatic.Checked = True
                    Else
                        Me.opt_PvSFlowRangeUser.Checked = True
                    End If
                    Me.txt_PvSFlowStart.Text = DataGraphSet.FlowRateStart
                    Me.txt_PvSFlowEnd.Text = DataGraphSet.FlowRateEnd
                    ' Loaded after the pump loops, so the tree gets DataGraphSet.MultiPumps as it
                    ' stands after the optional Clear above.
                    tvw_PVSMultiPump.loadPumps(DataGraphSet.MultiPumps)
                    ' Both boxes are cleared first. POR checks one, AOR the other, AORPOR both,
                    ' and any other value leaves both unchecked.
                    chk_PVSPOR.Checked = False
                    chk_PVSAOR.Checked = False
                    Select Case DataGraphSet.PORAOR
                        Case pumpCurveType.PumpCurveTypePOR
                            Me.chk_PVSPOR.Checked = True

                        Case pumpCurveType.PumpCurveTypeAOR
                            Me.chk_PVSAOR.Checked = True

                        Case pumpCurveType.PumpCurveTypeAORPOR
                            Me.chk_PVSPOR.Checked = True
                            Me.chk_PVSAOR.Checked = True

                    End Select

                Case formusageEnum.formusageGraphSystemCurve
                    tab_Specs.SelectedTabPage = Me.tab_SystemCurve

                    ' Flow, pressure and search-method indices and the flow range come straight
                    ' from DataGraphSet; this tab has no automatic-range option.
                    Me.cmb_SystemFlowType.SelectedIndex = DataGraphSet.FlowType
                    Me.cmb_SystemPressureType.SelectedIndex = DataGraphSet.PressureType
                    Me.cmb_SystemSearchMethod.SelectedIndex = DataGraphSet.SearchMethod
                    Me.txt_SystemFlowStart.Text = DataGraphSet.FlowRateStart
                    Me.txt_SystemFlowEnd.Text = DataGraphSet.FlowRateEnd
                    ' Each entry goes through CInt outside any local Try. A non-numeric entry
                    ' therefore ends the load in the outer Catch and leaves the rest of this tab
                    ' unset.
                    For Each l As String In DataGraphSet.List1
                        Me.cmb_SystemJunctions.AFTListSetSelectedItem(CInt(l), True)
                    Next
                    Me.chk_SystemValveStateChanges.Checked = DataGraphSet.AllowValveStateChanges
                    ' Here the data-point count is chosen as a list item, while the pump and
                    ' slurry branches write it as text.
                    Me.cmb_SystemDataPoints.AFTListSetSelectedItem(DataGraphSet.DataPointPerCurve, True)
                    If IsNumeric(DataGraphSet.XUnits) Then
                        Me.cmb_SystemXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        Me.cmb_SystemXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        Me.cmb_SystemYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        Me.cmb_SystemYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                Case formusageEnum.formusageTransientWHPipeData 'used in 1.45 release 
                    tab_Specs.SelectedTabPage = Me.tab_TransientPipe

                    ' Layout is suspended while sections are added and resumed after the loop.
                    lst_TransientPipeSections.SuspendLayout()

                    lst_TransientPipeSections.BindStart()
                    lst_TransientPipeSections.BindEnd()

                    ''Version 1.7 added to update list in saved graph
                    ConvertPipeList()

                    ' Scenario selections for this usage type are replaced. Zero or one saved
                    ' scenario leaves the list empty and shows "Current Only". Two or more are
                    ' copied and counted, so three give "3 Scenarios".
                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each ScenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(ScenarioIdx)
                        Next
                        Me.lbl_TransientPipeScenarios.Text = ScenarioIDXsSelected(FormUsageType).Count & " Scenarios"
                    Else
                        Me.lbl_TransientPipeScenarios.Text = "Current Only"
                    End If

                    For Each L As String In DataGraphSet.List1
                        Try
                            ' Entry layout: two direction characters, a six-character pipe tag,
                            ' then an optional section suffix. For "XY000123S", tag 123 maps to
                            ' its pipe index, say 7, and the node key is "XY000007S". Entries
                            ' under eight characters throw in Substring, and the Catch skips them,
                            ' as it does tags that fail to convert.
                            Dim PipeTag As Integer = L.Substring(2, 6)
                            Dim PipeDirection = L.Substring(0, 2)

                            Dim PipeSection As String = ""
                            If L.Length > 8 Then PipeSection = L.Substring(8)

                            Dim PipeIndex As String = Format(PipeIndexFromTag(PipeTag), "000000")

                            ' Only nodes found in the selection tree are added; an entry with no
                            ' node is skipped.
                            Dim N As TreeNode = FindTreeNodebyTag(TVW_TransientPipeSelect, PipeDirection & PipeIndex & PipeSection, False)

                            If N Is Nothing Then
                                Continue For
                            End If

                            AddNode(N, lst_TransientPipeSections)

                        Catch ex As Exception
                            'Ignore.
                        End Try
                    Next

                    ' The first added section is selected, if there is one.
                    If lst_TransientPipeSections.Items.Count > 0 Then lst_TransientPipeSections.SelectedIndex = 0

                    lst_TransientPipeSections.ResumeLayout()

                    ' FlowRateAuto and the flow-range fields are reused here as the all-times
                    ' option and the start and stop times.
                    If DataGraphSet.FlowRateAuto Then
                        Me.opt_TransientPipeStartStoptimeAllTimes.Checked = True
                    Else
                        Me.opt_TransientPipeStartStoptimeUserSpecified.Checked = True
                    End If
                    Me.txt_TransientPipeStartTime.Text = DataGraphSet.FlowRateStart
                    Me.txt_TransientPipeStoptime.Text = DataGraphSet.FlowRateEnd

                    'Might be properly set. 
                    Try
                        ' Parameters(0) is Y1. With a second entry, a separator there means no Y2
                        ' and collapses the Y1 label; any other value expands it. With only one
                        ' entry, the Y2 combo is set to the separator. An empty list throws at
                        ' index 0, and the empty Catch leaves both combos as they were.
                        cmb_TransientPipeParameters.AFTListSetSelectedItem(DataGraphSet.Parameters(0), True)

                        If DataGraphSet.Parameters.Count > 1 Then
                            If DataGraphSet.Parameters(1) = faParameter.paramSeparator Then
                                lbl_TransientPipeParameterY1.AFTCollapse = True
                            Else
                                lbl_TransientPipeParameterY1.AFTCollapse = False
                            End If
                            cmb_TransientPipeParametersY2.AFTListSetSelectedItem(DataGraphSet.Parameters(1), True)
                        Else
                            cmb_TransientPipeParametersY2.AFTListSetSelectedItem(faParameter.paramSeparator, True)
                            lbl_TransientPipeParameterY1.AFTCollapse = True
                        End If

                    Catch ex As Exception
                    End Try

                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_TransientPipeXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_TransientPipeXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_TransientPipeYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_TransientPipeYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ' Y2 units come from List2(0) when present; otherwise the item keyed 0 is
                    ' selected.
                    If DataGraphSet.List2.Count > 0 Then
                        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(DataGraphSet.List2(0), True)
                    Else
                        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItem(0, True)
                    End If

                    CHK_TransientPipeDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                    If DataGraphSet.Multiparams.Count = 0 Then 'only the first time the parameters showed up, add to the list
                        ' Built from the combos just restored, so it must follow the parameter,
                        ' units and design-alert steps above. The Y2 fields keep the
                        ' GraphMultiParms defaults.
                        Dim NewParams As New GraphMultiParms

                        NewParams.Y1 = cmb_TransientPipeParameters.AFTListSelectedValue
                        NewParams.Y1Show = True
                        NewParams.Y1Units = cmb_TransientPipeYUnits.AFTListSelectedNameText
                        NewParams.Y1UnitsDisplay = cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText
                        NewParams.Y1DesignAlerts = CHK_TransientPipeDesignAlerts.Checked

                        DataGraphSet.Multiparams.Add(NewParams)

                    End If

                    ' The parameter tree shows the saved entries, or the single entry built above.
                    Me.tvw_TransientPipeParameters.SetGraphs(DataGraphSet.Multiparams)

                Case formusageEnum.formusageTransientWHJctData
                    ' Both lists are suspended while junctions are added and resumed afterwards.
                    lst_TransientJunctionsSelect.SuspendLayout()
                    lst_TransientJunctions.SuspendLayout()

                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each ScenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(ScenarioIdx)
                        Next
                        Me.lbl_TransientJunctionsScenario.Text = ScenarioIDXsSelected(FormUsageType).Count & " Scenarios"
                    Else
                        Me.lbl_TransientJunctionsScenario.Text = "Current Only"
                    End If

                    Me.tab_Specs.SelectedTabPage = Me.tab_TransientJct
                    Me.lst_TransientJunctions.BindStart()
                    Me.lst_TransientJunctions.BindEnd()
                    Me.lst_TransientJunctions.Tag = ""
                    For Each l As String In DataGraphSet.List1

                        ' Each saved junction is picked in the selector list and the add button's
                        ' handler is called, so adding reuses that handler's code. CInt on a
                        ' non-numeric entry throws outside any local Try and ends the load in the
                        ' outer Catch. A tag not in the selector gives index -1.
                        Me.lst_TransientJunctionsSelect.SelectedIndex = Me.lst_TransientJunctionsSelect.AFTListGetIndex(CInt(l))
                        BTN_AddJunction_Click(Nothing, Nothing)

                    Next

                    ' After the adds, the selector goes back to its first item.
                    If lst_TransientJunctionsSelect.Items.Count > 0 Then lst_TransientJunctionsSelect.SelectedIndex = 0

                    lst_TransientJunctionsSelect.ResumeLayout()
                    lst_TransientJunctions.ResumeLayout()

                    If DataGraphSet.FlowRateAuto Then
                        Me.opt_TransientJunctionsTimeAllTimes.Checked = True
                    Else
                        Me.opt_TransientJunctionsTimeUserSpecified.Checked = True
                    End If

                    Me.txt_TransientJunctionsStartTime.Text = DataGraphSet.FlowRateStart
                    Me.txt_TransientJunctionsStoptime.Text = DataGraphSet.FlowRateEnd
                    Try

                        cmb_TransientJunctionsParameter.AFTListSetSelectedItem(DataGraphSet.Parameters(0), True)

                        If DataGraphSet.Parameters.Count > 1 Then
                            If DataGraphSet.Parameters(1) = faParameter.paramSeparator Then
                                lbl_TransientJunctionsParameterY1.AFTCollapse = True
                            Else
                                lbl_TransientJunctionsParameterY1.AFTCollapse = False
                            End If
                            cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(DataGraphSet.Parameters(1), True)
                        Else
                            ' With no second parameter, the Y2 combo takes its first item and the
                            ' Y1 label collapses.
                            cmb_TransientJunctionsParameterY2.SelectedIndex = 0
                            lbl_TransientJunctionsParameterY1.AFTCollapse = True
                        End If

                    Catch ex As Exception
                    End Try


                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_TransientJunctionsXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_TransientJunctionsXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_TransientJunctionsYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If
                    Try
                        'Added in version 1.6 to fix change
                        If DataGraphSet.List2.Count > 0 Then
                            ' Saved Y2 units are optional; a missing or bad value leaves the combo
                            ' unchanged.
                            cmb_TransientJunctionsY2Units.AFTListSetSelectedItem(CInt(DataGraphSet.List2(0)), True)
                        End If
                    Catch ex As Exception

                    End Try

                    chk_TransientJunctionsDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                    ' Rebuilt when none were saved or when no junction ended up in the list. Clear
                    ' drops any saved entries, so exactly one entry, built from the current
                    ' combos, remains.
                    If DataGraphSet.Multiparams.Count = 0 Or Me.lst_TransientJunctions.Items.Count = 0 Then 'only the first time the parameters showed up, add to the list
                        Dim NewParams As New GraphMultiParms

                        NewParams.Y1 = cmb_TransientJunctionsParameter.AFTListSelectedValue
                        NewParams.Y1Show = True
                        NewParams.Y1Units = cmb_TransientJunctionsYUnits.AFTListSelectedNameText
                        NewParams.Y1UnitsDisplay = cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText
                        NewParams.Y1DesignAlerts = chk_TransientJunctionsDesignAlerts.Checked

                        DataGraphSet.Multiparams.Clear()
                        DataGraphSet.Multiparams.Add(NewParams)

                    End If

                    Me.tvw_TransientJunctionParameters.SetGraphs(DataGraphSet.Multiparams)

                Case formusageEnum.formusageGraphProfile
                    tab_Specs.SelectedTabPage = Me.tab_Profile

                    ' The profile grid is built before any row is checked below.
                    SetupProfileGrid()
                    'Adding:  Profile Maximum / Minimum ability. is steady state possible?
                    'Ability to hide animation if we are not doing transient(s)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        ' Max/min and animation settings are restored only for transient analyses.
                        ' Animation 1 picks the output option when all or some stations are in the
                        ' output, and the solver option otherwise. Value 2 picks the solver
                        ' option, and 0 or any other value picks none.
                        Me.cmb_ProfileMaxMin.SelectedIndex = DataGraphSet.ShowMaxMin
                        Select Case DataGraphSet.ShowAnimationUsing
                            Case 0
                                opt_ProfileAnimateNone.Checked = True
                            Case 1
                                'Which ever one is the output of the findings.
                                'A case statement has been added to animate them based upon the output of results.
                                If AllStationsInOutput Or (SomeStationsInOutput) Then
                                    Opt_ProfileAnimateOutput.Checked = True
                                Else
                                    Opt_ProfileAnimateSolver.Checked = True
                                End If
                            Case 2
                                Opt_ProfileAnimateSolver.Checked = True
                            Case Else 'Prob redundant but.... .  .   .   .
                                opt_ProfileAnimateNone.Checked = True
                        End Select
                        ' Steady state is restored from the saved flag only for the WH transient
                        ' type; for the XTS type it stays unchecked.
                        chk_ProfileSteadyState.Checked = False
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then ' January 28, 2012, added by request
                            chk_ProfileSteadyState.Checked = DataGraphSet.ShowSteadyState
                        End If
                    Else
                        ' A non-transient analysis forces steady state on, no max/min and no
                        ' animation, whatever was saved.
                        Me.chk_ProfileSteadyState.Checked = True
                        Me.cmb_ProfileMaxMin.SelectedIndex = 0
                        Me.opt_ProfileAnimateNone.Checked = True
                    End If
                    cmb_ProfilePathType.SelectedIndex = DataGraphSet.PathType

                    ' A converted set stores object indexes in List1. Each is replaced by that
                    ' pipe's Number, so "4" becomes PipeObj(4).Number and the lookups below match
                    ' by number.
                    If DataGraphSet.Converted Then
                        For ListIdx As Integer = 0 To DataGraphSet.List1.Count - 1
                            DataGraphSet.List1(ListIdx) = PipeObj(CInt(DataGraphSet.List1(ListIdx))).Number
                        Next
                    End If

                    For n As Integer = 0 To chklst_ProfilePipes.Items.Count - 1
                        chklst_ProfilePipes.SetItemChecked(n, False)
                    Next

                    ' Scenario handling is the same as in the transient pipe branch.
                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each ScenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(ScenarioIdx)
                        Next
                        Me.lbl_ProfileScenario.Text = ScenarioIDXsSelected(FormUsageType).Count & " Scenarios"
                    Else
                        Me.lbl_ProfileScenario.Text = "Current Only"
                    End If

                    'Check the underlying check list (MUST be done first regardless of the state of the grid
                    Dim found As Boolean
                    ' found records whether any saved pipe is missing from the checklist (index
                    ' -1) or fails to convert; such pipes are not checked.
                    found = False
                    For Each u As String In DataGraphSet.List1
                        Try
                            Dim idx As Integer = chklst_ProfilePipes.AFTListGetIndex(CInt(u))
                            If idx = -1 Then
                                found = True
                            Else
                                chklst_ProfilePipes.SetItemChecked(idx, True)
                            End If
                        Catch ex As Exception
                            found = True
                        End Try
                    Next

                    ' If output animation is chosen and a pipe was missing, the solver option is
                    ' selected instead. The checks are then redone from scratch against the list
                    ' as it stands after that switch, with misses ignored this time.
                    If Opt_ProfileAnimateOutput.Checked And found Then
                        Opt_ProfileAnimateSolver.Checked = True 'If enabled the options are reversed
                        For n As Integer = 0 To chklst_ProfilePipes.Items.Count - 1
                            chklst_ProfilePipes.SetItemChecked(n, False)
                        Next
                        For Each u As String In DataGraphSet.List1

                            Try
                                chklst_ProfilePipes.SetItemChecked(chklst_ProfilePipes.AFTListGetIndex(CInt(u)), True)
                            Catch ex As Exception
                            End Try

                        Next
                    End If

                    ' Rows from 1 are unchecked, each in its own Try, so one failing cell does not
                    ' stop the rest.
                    For n As Integer = 1 To GRD_ProfilePipes.Rows - 1
                        Try
                            GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, n, 0) = CheckEnum.Unchecked
                        Catch ex As Exception
                        End Try
                    Next

                    ' An entry is a pipe name, optionally followed by tab-separated minimum and
                    ' maximum velocities. For P1, 2 and 10 joined by tabs, each row whose trimmed
                    ' column-1 text equals "P1", ignoring case, is checked, with 2 written to
                    ' column 2 and 10 to column 3. Matching here starts at row 0 and does not stop
                    ' at the first hit.
                    For Each u As String In DataGraphSet.List2
                        If u.Contains(vbTab) Then
                            Dim v() As String = u.Split(vbTab)
                            For p As Integer = 0 To GRD_ProfilePipes.Rows - 1
                                If GRD_ProfilePipes.TextMatrix(p, 1).ToUpper.Trim = v(0).ToUpper.Trim Then
                                    GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Checked
                                    'added for setting of minimum and maximum velocities
                                    'VMin
                                    If v.Length > 1 Then
                                        GRD_ProfilePipes.Cell(CellPropertySettings.flexcpText, p, 2) = v(1)
                                    End If

                                    'VMax
                                    If v.Length > 2 Then
                                        GRD_ProfilePipes.Cell(CellPropertySettings.flexcpText, p, 3) = v(2)
                                    End If

                                End If
                            Next
                        Else
                            ' A plain name only checks the matching rows; their velocity cells
                            ' keep their values.
                            For p As Integer = 0 To GRD_ProfilePipes.Rows - 1
                                If GRD_ProfilePipes.TextMatrix(p, 1).ToUpper.Trim = u.ToUpper.Trim Then
                                    GRD_ProfilePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Checked
                                End If
                            Next
                        End If
                    Next

                    Try
                        ' Y1 comes from Parameters(0) and Y2 from Parameters(1). When only one
                        ' parameter was saved, Y2 becomes the separator and the label collapses.
                        ' Unlike the transient branches, a second entry never changes the collapse
                        ' state.
                        cmb_ProfileParameters.AFTListSetSelectedItem(DataGraphSet.Parameters(0), True)
                        If DataGraphSet.Parameters.Count > 1 Then
                            cmb_ProfileParametersY2.AFTListSetSelectedItem(DataGraphSet.Parameters(1), True)
                        Else
                            cmb_ProfileParametersY2.AFTListSetSelectedItem(faParameter.paramSeparator, True)
                            lbl_ProfileParameter.AFTCollapse = True
                        End If
                    Catch ex As Exception
                    End Try


                    chk_ProfileDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_ProfileXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_ProfileXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_ProfileYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_ProfileYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If
                    ' FlowType holds the animation time-units index here. A value of 0 takes the
                    ' units from TransientControl.TimeUnits; any other value is used as the combo
                    ' index.
                    If DataGraphSet.FlowType = 0 Then
                        cmb_ProfileAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)
                    Else
                        cmb_ProfileAnimationTimeUnits.SelectedIndex = DataGraphSet.FlowType
                    End If

                    If DataGraphSet.Multiparams.Count = 0 Then 'only the first time the parameters showed up, add to the list
                        Dim NewParams As New GraphMultiParms

                        NewParams.Y1 = cmb_ProfileParameters.AFTListSelectedValue
                        NewParams.Y1Show = True
                        NewParams.Y1Units = cmb_ProfileYUnits.AFTListSelectedNameText
                        NewParams.Y1UnitsDisplay = cmb_ProfileYUnits.AFTListSelectedNameDisplayText
                        NewParams.Y1DesignAlerts = chk_ProfileDesignAlerts.Checked
                        NewParams.Y1SteadyState = chk_ProfileSteadyState.Checked

                        ' The max/min index maps as 0 neither, 1 both, 2 maximum only and 3
                        ' minimum only. Any other index leaves the GraphMultiParms defaults. Y2
                        ' uses the same mapping.
                        Select Case cmb_ProfileMaxMin.SelectedIndex
                            Case 0
                                NewParams.Y1Maximum = False
                                NewParams.Y1Minimum = False
                            Case 1
                                NewParams.Y1Maximum = True
                                NewParams.Y1Minimum = True
                            Case 2
                                NewParams.Y1Maximum = True
                                NewParams.Y1Minimum = False
                            Case 3
                                NewParams.Y1Maximum = False
                                NewParams.Y1Minimum = True
                        End Select

                        NewParams.Y2 = cmb_ProfileParametersY2.AFTListSelectedValue
                        NewParams.Y2Show = True
                        ' Y2 units are read from cmb_ProfileY2Units as it currently stands; this
                        ' method does not set that combo.
                        NewParams.Y2Units = cmb_ProfileY2Units.AFTListSelectedNameText
                        NewParams.Y2UnitsDisplay = cmb_ProfileY2Units.AFTListSelectedNameDisplayText
                        NewParams.Y2DesignAlerts = chk_ProfileDesignAlerts.Checked
                        NewParams.Y2SteadyState = chk_ProfileSteadyState.Checked

                        Select Case cmb_ProfileMaxMin.SelectedIndex
                            Case 0
                                NewParams.Y2Maximum = False
                                NewParams.Y2Minimum = False
                            Case 1
                                NewParams.Y2Maximum = True
                                NewParams.Y2Minimum = True
                            Case 2
                                NewParams.Y2Maximum = True
                                NewParams.Y2Minimum = False
                            Case 3
                                NewParams.Y2Maximum = False
                                NewParams.Y2Minimum = True
                        End Select

                        DataGraphSet.Multiparams.Add(NewParams)

                    End If

                    Me.tvw_ProfileParameters.SetGraphs(DataGraphSet.Multiparams)

                Case formusageEnum.formusageGraphGradeline
                    tab_Specs.SelectedTabPage = Me.tab_Gradeline

                    ' The gradeline grid must exist before the row checks below.
                    SetupGradelineGrid(False) 'added the false to account for grid and graphing loss issue slowdown

                    cmb_GradelinePathType.SelectedIndex = DataGraphSet.PathType

                    For n As Integer = 0 To chklst_GradelinePipes.Items.Count - 1
                        chklst_GradelinePipes.SetItemChecked(n, False)
                    Next

                    ' Same index-to-number conversion as the profile branch, done before List1 is
                    ' used for checking.
                    If DataGraphSet.Converted Then
                        For ListIdx As Integer = 0 To DataGraphSet.List1.Count - 1
                            DataGraphSet.List1(ListIdx) = PipeObj(CInt(DataGraphSet.List1(ListIdx))).Number
                        Next
                    End If

                    For Each u As String In DataGraphSet.List1
                        Try
                            ' Each entry is checked in its own Try, so a non-numeric tag or one
                            ' missing from the list is skipped.
                            chklst_GradelinePipes.SetItemChecked(chklst_GradelinePipes.AFTListGetIndex(CInt(u)), True)
                        Catch ex As Exception
                        End Try
                    Next

                    ' Unlike the profile branch, these unchecks have no Try, so a failure here
                    ' ends the load in the outer Catch.
                    For n As Integer = 1 To GRD_GradelinePipes.Rows - 1
                        GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, n, 0) = CheckEnum.Unchecked
                    Next

                    ' List2 holds plain pipe names only. Matching starts at row 1 and checks each
                    ' row whose trimmed column-1 text equals the name, ignoring case.
                    For Each u As String In DataGraphSet.List2
                        For p As Integer = 1 To GRD_GradelinePipes.Rows - 1
                            If GRD_GradelinePipes.TextMatrix(p, 1).ToUpper.Trim = u.ToUpper.Trim Then
                                GRD_GradelinePipes.Cell(CellPropertySettings.flexcpChecked, p, 0) = CheckEnum.Checked
                            End If
                        Next
                    Next

                    For n As Integer = 0 To chklst_GradelineParameters.Items.Count - 1 'clear checklist parameters
                        chklst_GradelineParameters.SetItemChecked(n, False)
                    Next

                    ' Each saved parameter is checked, so several gradeline parameters can be
                    ' restored at once, unlike the profile's Y1/Y2 pair.
                    For Each u As String In DataGraphSet.Parameters
                        Try
                            chklst_GradelineParameters.SetItemChecked(chklst_GradelineParameters.AFTListGetIndex(CInt(u)), True)
                        Catch ex As Exception
                        End Try
                    Next

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                        ' ShowMaxMin maps to two check boxes: both, max only or min only. Any
                        ' other value clears both.
                        Select Case DataGraphSet.ShowMaxMin
                            Case profileMaxMin.both
                                chk_GradelineMax.Checked = True
                                chk_GradelineMin.Checked = True
                            Case profileMaxMin.max
                                chk_GradelineMax.Checked = True
                                chk_GradelineMin.Checked = False
                            Case profileMaxMin.min
                                chk_GradelineMax.Checked = False
                                chk_GradelineMin.Checked = True
                            Case Else
                                chk_GradelineMax.Checked = False
                                chk_GradelineMin.Checked = False
                        End Select
                        ' Animation values other than 0, 1 and 2 leave the option buttons as they
                        ' were; there is no output/solver fallback as in the profile branch.
                        Select Case DataGraphSet.ShowAnimationUsing
                            Case 0
                                Me.OPT_GradelineAnimateNone.Checked = True
                            Case 1
                                Me.OPT_GradelineAnimateOutput.Checked = True
                            Case 2
                                Me.OPT_GradelineAnimateSolver.Checked = True
                        End Select
                        Me.chk_GradelineSteadyState.Checked = False
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                            Me.chk_GradelineSteadyState.Checked = DataGraphSet.ShowSteadyState
                        End If
                    Else
                        Me.chk_GradelineSteadyState.Checked = True
                        Me.chk_GradelineMax.Checked = False
                        Me.chk_GradelineMin.Checked = False
                        Me.OPT_GradelineAnimateNone.Checked = True
                    End If


                    Me.chk_GradelineDesignAlerts.Checked = DataGraphSet.ShowDesignAlerts

                    If IsNumeric(DataGraphSet.XUnits) Then
                        Me.cmb_GradelineXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        Me.cmb_GradelineXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        Me.cmb_GradelineYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        Me.cmb_GradelineYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    If DataGraphSet.FlowType = 0 Then 'Flowtype in this instance is the BURPData.Unit tag of Seconds
                        Me.cmb_GradelineAnimationTimeUnits.AFTListSetSelectedItem(TransientControl.TimeUnits, True)
                    Else
                        Me.cmb_GradelineAnimationTimeUnits.SelectedIndex = DataGraphSet.FlowType
                    End If

                Case formusageEnum.formusageGraphSolutions
                    tab_Specs.SelectedTabPage = Me.tab_Solutions

                    ' ComponentsFilter is set first because it decides how List1 is read: 0 means
                    ' pipes, and any other value means junctions.
                    Me.cmb_SolutionsComponentsFilter.SelectedIndex = DataGraphSet.ComponentsFilter

                    If DataGraphSet.Converted Then
                        If DataGraphSet.ComponentsFilter = 0 Then
                            ' Converted index lists become numbers from PipeObj or JctObj to match
                            ' the filter. With filter 1, entry "5" becomes JctObj(5).Number.
                            For ListIdx As Integer = 0 To DataGraphSet.List1.Count - 1
                                DataGraphSet.List1(ListIdx) = PipeObj(CInt(DataGraphSet.List1(ListIdx))).Number
                            Next
                        Else
                            For ListIdx As Integer = 0 To DataGraphSet.List1.Count - 1
                                DataGraphSet.List1(ListIdx) = JctObj(CInt(DataGraphSet.List1(ListIdx))).Number
                            Next
                        End If
                    End If

                    For n As Integer = 0 To chklst_SolutionsComponents.Items.Count - 1
                        chklst_SolutionsComponents.SetItemChecked(n, False)
                    Next
                    For Each u As String In DataGraphSet.List1
                        Try
                            chklst_SolutionsComponents.SetItemChecked(chklst_SolutionsComponents.AFTListGetIndex(CInt(u)), True)
                        Catch ex As Exception
                        End Try
                    Next

                    ' Each saved parameter is checked and also made the selected item, so the last
                    ' one in Parameters ends up selected.
                    Me.cmb_SolutionsParameter.SelectedIndex = DataGraphSet.ParameterFilter
                    For n As Integer = 0 To chklst_SolutionsParameters.Items.Count - 1
                        chklst_SolutionsParameters.SetItemChecked(n, False)
                    Next
                    For Each u As String In DataGraphSet.Parameters
                        Try
                            chklst_SolutionsParameters.SetItemChecked(chklst_SolutionsParameters.AFTListGetIndex(CInt(u)), True)
                            chklst_SolutionsParameters.SelectedIndex = chklst_SolutionsParameters.AFTListGetIndex(CInt(u))
                        Catch ex As Exception
                        End Try
                    Next

                    If IsNumeric(DataGraphSet.XUnits) Then
                        Me.cmb_SolutionsXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        Me.cmb_SolutionsXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        Me.cmb_SolutionsYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        Me.cmb_SolutionsYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                Case formusageEnum.formusageTransientXTSData
                    tab_Specs.SelectedTabPage = Me.tab_XTS
                    ' PathType holds the type key here. The type's change handler is called
                    ' directly before the object list is cleared and checked, so whatever that
                    ' handler does to the object list happens before the saved checks are applied.
                    cmb_XTSTypes.AFTListSetSelectedItem(DataGraphSet.PathType, True)
                    LST_TransientXTSTypes_SelectedIndexChanged(Nothing, Nothing)
                    For n As Integer = 0 To chklst_XTSObjects.Items.Count - 1
                        chklst_XTSObjects.SetItemChecked(n, False)
                    Next
                    For Each l As String In DataGraphSet.List1
                        Try
                            chklst_XTSObjects.SetItemChecked(chklst_XTSObjects.AFTListGetIndex(CInt(l)), True)
                        Catch ex As Exception
                        End Try
                    Next
                    If DataGraphSet.FlowRateAuto Then
                        Me.opt_XTSTimeRange_AllTimes.Checked = True
                    Else
                        Me.opt_XTSTimeRange_UserSpecified.Checked = True
                    End If
                    Me.txt_XTSTimeRangeStart.Text = DataGraphSet.FlowRateStart
                    Me.txt_XTSTimeRangeStop.Text = DataGraphSet.FlowRateEnd
                    ' Same pattern for the parameter filter: its handler runs before the Y
                    ' parameter is chosen. Only the first saved parameter is used; later entries
                    ' are ignored.
                    cmb_XTSParameterFilter.SelectedIndex = DataGraphSet.ParameterFilter
                    cmb_XTSParameterFilter_SelectedIndexChanged(Nothing, Nothing)
                    For Each l As String In DataGraphSet.Parameters
                        cmb_XTSParameterY.AFTListSetSelectedItem(CInt(l), True)
                        Exit For 'Cannot do y2 here.  So only do first
                    Next
                    If IsNumeric(DataGraphSet.XUnits) Then
                        cmb_XTSXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        cmb_XTSXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        cmb_XTSYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        cmb_XTSYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each ScenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(ScenarioIdx)
                        Next
                        Me.lbl_XTSScenario.Text = ScenarioIDXsSelected(FormUsageType).Count & " Scenarios"
                    Else
                        Me.lbl_XTSScenario.Text = "Current Only"
                    End If


                    ' Only Y1 fields are filled; design alerts and the Y2 fields keep the
                    ' GraphMultiParms defaults.
                    If DataGraphSet.Multiparams.Count = 0 Then 'only the first time the parameters showed up, add to the list
                        Dim NewParams As New GraphMultiParms

                        NewParams.Y1 = cmb_XTSParameterY.AFTListSelectedValue
                        NewParams.Y1Show = True
                        NewParams.Y1Units = cmb_XTSYUnits.AFTListSelectedNameText
                        NewParams.Y1UnitsDisplay = cmb_XTSYUnits.AFTListSelectedNameDisplayText

                        DataGraphSet.Multiparams.Add(NewParams)

                    End If

                    Me.tvw_XTSParameters.SetGraphs(DataGraphSet.Multiparams)


                Case formusageEnum.formusageGraphSlurrySystemCurve
                    tab_Specs.SelectedTabPage = Me.tab_SlurrySystem

                    cmb_SlurryDataPoints.Text = DataGraphSet.DataPointPerCurve
                    ' Pump-curve flags are reused here: ShowIndividualPumpCurves drives the
                    ' water-curve check and ShowEfficiencyCurve the pump-curve check.
                    chk_SlurryShowWaterCurve.Checked = DataGraphSet.ShowIndividualPumpCurves
                    chk_SlurryShowPumpCurve.Checked = DataGraphSet.ShowEfficiencyCurve

                    ' Only the first List1 entry picks the flow parameter and only the first
                    ' Parameters entry the pressure parameter. A tag that is not found gives index
                    ' -1, and a non-numeric one ends the load in the outer Catch.
                    For Each l As String In DataGraphSet.List1 'should only be one 
                        cmb_SlurryFlowParameter.SelectedIndex = Me.cmb_SlurryFlowParameter.AFTListGetIndex(CInt(l))
                        Exit For
                    Next

                    For Each u As String In DataGraphSet.Parameters 'should only be one 
                        cmb_SlurryPressureParameter.SelectedIndex = Me.cmb_SlurryPressureParameter.AFTListGetIndex(CInt(u))
                        Exit For
                    Next

                    If IsNumeric(DataGraphSet.XUnits) Then
                        Me.cmb_SlurryXUnits.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        Me.cmb_SlurryXUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If

                    If IsNumeric(DataGraphSet.YUnits) Then
                        Me.cmb_SlurryYUnits.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        Me.cmb_SlurryYUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If
                    Me.txt_SlurryStart.Text = DataGraphSet.FlowRateStart
                    Me.txt_SlurryEnd.Text = DataGraphSet.FlowRateEnd

                Case formusageEnum.formusageTransientWHForceData
                    tab_Specs.SelectedTabPage = Me.tab_Forces

                    ' The None button's handler runs before saved rows are checked, so the grid
                    ' starts from that handler's state.
                    BTN_SelectGridPair_None_Click(Nothing, Nothing)

                    ScenarioIDXsSelected(FormUsageType).Clear()
                    If DataGraphSet.Scenarios.Count > 1 Then
                        For Each ScenarioIdx As Integer In DataGraphSet.Scenarios
                            ScenarioIDXsSelected(FormUsageType).Add(ScenarioIdx)
                        Next
                        Me.lbl_ForcesScenario.Text = ScenarioIDXsSelected(FormUsageType).Count & " Scenarios"
                    Else
                        Me.lbl_ForcesScenario.Text = "Current Only"
                    End If

                    For Each l As String In DataGraphSet.List1
                        For n As Integer = 1 To GRD_ForcesGraphData.Rows - 1
                            ' An entry matches a row by its row data or by its column-1 text,
                            ' compared without regard to case, and only the first matching row is
                            ' checked per entry. A row whose row data is Nothing makes ToString
                            ' throw and ends the load in the outer Catch.
                            If GRD_ForcesGraphData.RowData(n).ToString = l Or GRD_ForcesGraphData.Cell(CellPropertySettings.flexcpText, n, 1).ToString = l Then
                                GRD_ForcesGraphData.SetCellCheck(n, 0, CheckEnum.Checked)
                                Exit For
                            End If
                        Next
                    Next
                    ' Runs after the grid checks so it works from the restored rows.
                    SetForceCheckList()

                    If DataGraphSet.FlowRateAuto Then
                        Me.opt_StartStoptimeForce_AllTimes.Checked = True
                    Else
                        Me.opt_StartStoptimeForce_UserSpecified.Checked = True
                    End If
                    Me.txt_StartTimeForce.Text = DataGraphSet.FlowRateStart
                    Me.txt_Stoptimeforce.Text = DataGraphSet.FlowRateEnd
                    ' ShowDesignAlerts and ShowSteadyState are reused here for the momentum and
                    ' friction components.
                    Me.chk_ForcesComponentsMomentum.Checked = DataGraphSet.ShowDesignAlerts
                    Me.chk_ForcesComponentsFriction.Checked = DataGraphSet.ShowSteadyState

                    If IsNumeric(DataGraphSet.XUnits) Then
                        Me.cmb_XUnits_Forces.AFTListSetSelectedItem(CInt(DataGraphSet.XUnits), True)
                    Else
                        Me.cmb_XUnits_Forces.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    End If
                    If IsNumeric(DataGraphSet.YUnits) Then
                        Me.cmb_YUnits_Forces.AFTListSetSelectedItem(CInt(DataGraphSet.YUnits), True)
                    Else
                        Me.cmb_YUnits_Forces.AFTListSetSelectedItem(DataGraphSet.YUnits, True)
                    End If

                    Try
                        ' Y2 units are first set to key -1, so that key stays selected when no
                        ' List2 value was saved. The Try keeps a bad value from ending the load.
                        Me.cmb_YUnits_ForcesY2.AFTListSetSelectedItem(-1, True)
                        If DataGraphSet.List2.Count > 0 Then
                            Me.cmb_YUnits_ForcesY2.AFTListSetSelectedItem(CInt(DataGraphSet.List2(0)), True)
                        End If

                    Catch ex As Exception
                        'do nothing, this is here because version 1.3 does not have y2
                    End Try

                Case formusageEnum.formusagePFA
                    Me.tab_Specs.SelectedTabPage = Me.tab_PFA
                    Me.lst_PFAPipeStationSelected.SuspendLayout()
                    Me.lst_PFAPipeStationSelected.BindStart()
                    Me.lst_PFAPipeStationSelected.BindEnd()
                    ''Version 1.7 added to update list in saved graph
                    ConvertPipeList()
                    ' Pipe stations use the same direction, six-character tag and section layout
                    ' as the transient pipe branch, matched against the PFA tree; entries that
                    ' cannot be parsed or found are skipped.
                    For Each L As String In DataGraphSet.List1
                        Try
                            Dim PipeTag As Integer = L.Substring(2, 6)
                            Dim PipeDirection = L.Substring(0, 2)
                            Dim PipeSection As String = ""
                            If L.Length > 8 Then PipeSection = L.Substring(8)
                            Dim PipeIndex As String = Format(PipeIndexFromTag(PipeTag), "000000")
                            Dim N As TreeNode = FindTreeNodebyTag(tvw_PFAPipeStationSelect, PipeDirection & PipeIndex & PipeSection, False)

                            If N Is Nothing Then
                                Continue For
                            End If

                            AddNode(N, lst_PFAPipeStationSelected)

                        Catch ex As Exception
                            'Ignore.
                        End Try
                    Next
                    If Me.lst_PFAPipeStationSelected.Items.Count > 0 Then Me.lst_PFAPipeStationSelected.SelectedIndex = 0
                    Me.lst_PFAPipeStationSelected.ResumeLayout()

                    ' XUnits and YUnits are reused as pressure and flow units. They are passed as
                    ' stored, without the numeric-key check used elsewhere.
                    Me.cmb_PFAPressureUnits.AFTListSetSelectedItem(DataGraphSet.XUnits, True)
                    Me.cmb_PFAFlowUnits.AFTListSetSelectedItem(DataGraphSet.YUnits, True)


            End Select
        Catch ex As Exception
            ' Appended, so an analysis-type warning set earlier stays in front of this message.
            GraphParamsLoadError &= "There was an error loading the parameters for this graph. Please check your parameters and re-generate."
        Finally
            ' This Finally block runs on every exit: the early Exit Sub for an empty or "-1"
            ' string, a normal finish, and any exception caught by the Catch above. So
            ' Converted is always cleared, LoadingParams always ends False, and validation,
            ' resizing and repainting always happen. A caught exception adds a message
            ' to GraphParamsLoadError; the form is left part-restored.
            DataGraphSet.Converted = False
            LoadingParams = False
            ValidateMe()
            ResizeMe()
            ' Repaints the page chosen by the branch, or the page already selected when no branch
            ' ran.
            tab_Specs.SelectedTabPage.Controls(0).Invalidate()
            tab_Specs.SelectedTabPage.Invalidate()
        End Try

    End Sub

End Class
