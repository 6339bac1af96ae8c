' Copies the graph settings the user picked on this form into the shared DataGraphSet object, then
' returns that object's serialized properties. The single routine first empties every list on
' DataGraphSet and rebuilds Scenarios. It then branches on FormUsageType so that only the controls
' of the active graph tab are read. Last come the AnalysisType and AutoRun settings, which every
' graph type gets. Because Option Compare Text is on, string comparisons here, such as the "Inlet"
' and "Outlet" cases, ignore letter case.
Option Compare Text

Imports System.Math
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors.Repository
Imports System.Windows.Forms.DataVisualization.Charting
Imports AFT
Imports AFT.RegionalSettings
Imports DevExpress.XtraGrid.Columns
Imports System.ServiceModel
Imports System.Web.HttpUtility
Imports DevExpress.Spreadsheet
Imports CSI = CodeBase.ComponentSelection_Form.ComponentSelectionItem
Imports CSIEnum = CodeBase.ComponentSelection_Form.SelectionTypeEnum

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the string produced by DataGraphSet.GetProperties after filling DataGraphSet. Under
    ''' On Error Resume Next, a statement that raises an error is skipped and the next one runs, so
    ''' a control that fails to convert or has no selection just leaves its field or list entry
    ''' unset.
    ''' </summary>
    Public Function GraphParamsSave() As String
        'This function will save the user created graph to the local class DataGraphSet
        On Error Resume Next

        'Now pass the info back to the grapher 

        With DataGraphSet

            'Reset the list as .Add ALWAYS adds on more
            .List1.Clear()
            .List2.Clear()
            .List3.Clear()

            ' Parameters and Multiparams are emptied as well, so each save holds only the entries
            ' of the current graph type. MultiPumps is cleared only inside the pump-versus-system
            ' branch.
            .Parameters.Clear()

            .Multiparams.Clear()

            .Scenarios.Clear()
            ' Scenarios gets entries only when more than one scenario is selected for this usage
            ' type. With zero or one selected, the list stays empty.
            If ScenarioIDXsSelected.ContainsKey(FormUsageType) AndAlso ScenarioIDXsSelected(FormUsageType).Count > 1 Then
                For Each ScenarioIDX As Integer In ScenarioIDXsSelected(FormUsageType)
                    .Scenarios.Add(ScenarioIDX)
                Next
            Else
                .Scenarios.Clear()
            End If

            ' Each case stamps GraphType with the form usage. A usage type with no case here
            ' leaves GraphType unchanged but still gets the list clears, AnalysisType and AutoRun.
            Select Case FormUsageType
                Case formusageEnum.formusageGraphGradeline
                    .GraphType = FormUsageType

                    ' The path type is stored as the combo's zero-based index, so the combo's item
                    ' order must match how PathType is read.
                    .PathType = cmb_GradelinePathType.SelectedIndex

                    'load up the list
                    'This is the first entry in the list
                    For Each CurItem As AFTListItem In chklst_GradelinePipes.CheckedItems
                        .List1.Add(CurItem.Value)
                    Next

                    ' Rows are read from 1 upward, so row 0 is never treated as a pipe. Column 0
                    ' holds the check state and column 1 the text saved into List2.
                    For RowLoop As Int32 = 1 To GRD_GradelinePipes.Rows - 1
                        If GRD_GradelinePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, RowLoop, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                            .List2.Add(GRD_GradelinePipes.TextMatrix(RowLoop, 1))
                        End If
                    Next

                    'This is the second entry in the list
                    For Each item As AFTListItem In chklst_GradelineParameters.CheckedItems
                        .Parameters.Add(item.Value)
                    Next

                    'maxmin
                    If chk_GradelineMax.Checked And chk_GradelineMin.Checked Then
                        .ShowMaxMin = AFTMaxMinOptions.MaxAndMin
                    ElseIf chk_GradelineMax.Checked Then
                        .ShowMaxMin = AFTMaxMinOptions.MaxOnly
                    ElseIf chk_GradelineMin.Checked Then
                        .ShowMaxMin = AFTMaxMinOptions.MinOnly
                    Else
                        .ShowMaxMin = AFTMaxMinOptions.NoMaxMin
                    End If

                    'animation 
                    If OPT_GradelineAnimateNone.Checked Then
                        .ShowAnimationUsing = AFTAnimationUsingOptions.NoAnimation
                    ElseIf OPT_GradelineAnimateOutput.Checked Then
                        .ShowAnimationUsing = AFTAnimationUsingOptions.AnimateUsingReducedOutput
                    ElseIf OPT_GradelineAnimateSolver.Checked Then
                        .ShowAnimationUsing = AFTAnimationUsingOptions.AnimateUsingRawSolverData
                    End If

                    'steady state
                    .ShowSteadyState = chk_GradelineSteadyState.Checked

                    'design alerts
                    .ShowDesignAlerts = chk_GradelineDesignAlerts.Checked

                    .XUnits = cmb_GradelineXUnits.AFTListSelectedNameText
                    .YUnits = cmb_GradelineYUnits.AFTListSelectedNameText

                    ' For gradeline graphs, FlowType carries the animation time-unit index rather
                    ' than a flow type.
                    .FlowType = cmb_GradelineAnimationTimeUnits.SelectedIndex

                Case formusageEnum.formusageGraphProfile
                    .GraphType = FormUsageType

                    ' The profile case mirrors the gradeline case. Pipes come from both the
                    ' checked list and the checked grid rows.
                    .PathType = cmb_ProfilePathType.SelectedIndex

                    For Each CurItem As AFTListItem In chklst_ProfilePipes.CheckedItems
                        .List1.Add(CurItem.Value)
                    Next

                    For RowLoop As Int32 = 1 To GRD_ProfilePipes.Rows - 1
                        If GRD_ProfilePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, RowLoop, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                            ' Columns 1 to 3 of a checked row are joined with tab characters. For
                            ' example, cells "A", "B" and "C" become "A" & Tab & "B" & Tab & "C"
                            ' in List2.
                            Dim StringArray As String() = New String() {GRD_ProfilePipes.TextMatrix(RowLoop, 1), _
                                                           GRD_ProfilePipes.TextMatrix(RowLoop, 2), _
                                                           GRD_ProfilePipes.TextMatrix(RowLoop, 3)}
                            .List2.Add(StringArray(0) & Chr(9) & StringArray(1) & Chr(9) & StringArray(2))
                        End If
                    Next

                    ' Parameters gets exactly two entries in order: the Y-axis parameter at index
                    ' 0 and the Y2 parameter at index 1.
                    .Parameters.Add(cmb_ProfileParameters.AFTListSelectedValue)
                    .Parameters.Add(cmb_ProfileParametersY2.AFTListSelectedValue)

                    ' The combo index is stored directly as the max/min option, so item order in
                    ' cmb_ProfileMaxMin must follow the AFTMaxMinOptions numbering.
                    .ShowMaxMin = cmb_ProfileMaxMin.SelectedIndex

                    'animation
                    If opt_ProfileAnimateNone.Checked Then
                        .ShowAnimationUsing = AFTAnimationUsingOptions.NoAnimation
                    ElseIf Opt_ProfileAnimateOutput.Checked Then
                        .ShowAnimationUsing = AFTAnimationUsingOptions.AnimateUsingReducedOutput
                    ElseIf Opt_ProfileAnimateSolver.Checked Then
                        .ShowAnimationUsing = AFTAnimationUsingOptions.AnimateUsingRawSolverData
                    End If

                    'steady state
                    .ShowSteadyState = chk_ProfileSteadyState.Checked

                    'design alerts
                    .ShowDesignAlerts = chk_ProfileDesignAlerts.Checked

                    .XUnits = cmb_ProfileXUnits.AFTListSelectedNameText
                    .YUnits = cmb_ProfileYUnits.AFTListSelectedNameText

                    ' List3 holds a single entry here, the Y2 unit value converted to a string.
                    .List3.Add(CStr(cmb_ProfileY2Units.AFTListSelectedValue))

                    ' Each graph returned by the parameter tree's GetGraphs(True) is added to
                    ' Multiparams.
                    For Each gmp As GraphMultiParms In tvw_ProfileParameters.GetGraphs(True)
                        .Multiparams.Add(gmp)
                    Next

                    .FlowType = cmb_ProfileAnimationTimeUnits.SelectedIndex

                Case formusageEnum.formusageGraphSlurrySystemCurve
                    .GraphType = FormUsageType

                    ' In this case the flow range text boxes are assigned as text, with no
                    ' IsNumeric or Val check.
                    .FlowRateStart = txt_SlurryStart.Text
                    .FlowRateEnd = txt_SlurryEnd.Text

                    .DataPointPerCurve = cmb_SlurryDataPoints.Text
                    ' The water-curve checkbox is stored in ShowIndividualPumpCurves and the
                    ' pump-curve checkbox in ShowEfficiencyCurve, so these flags mean something
                    ' different for slurry graphs.
                    .ShowIndividualPumpCurves = chk_SlurryShowWaterCurve.Checked
                    .ShowEfficiencyCurve = chk_SlurryShowPumpCurve.Checked

                    ' SelectedItem is accessed late-bound. If nothing is selected the call raises
                    ' an error, the statement is skipped, and List1 stays empty.
                    .List1.Add(cmb_SlurryFlowParameter.SelectedItem.value)
                    .Parameters.Add(cmb_SlurryPressureParameter.SelectedItem.value)

                    .XUnits = cmb_SlurryXUnits.AFTListSelectedNameText
                    .YUnits = cmb_SlurryYUnits.AFTListSelectedNameText

                Case formusageEnum.formusageGraphSolutions
                    .GraphType = FormUsageType

                    ' ComponentsFilter and ParameterFilter store combo indexes. The checked
                    ' components and parameters go into List1 and Parameters.
                    .ComponentsFilter = cmb_SolutionsComponentsFilter.SelectedIndex
                    For Each CurItem As AFTListItem In chklst_SolutionsComponents.CheckedItems
                        .List1.Add(CurItem.Value)
                    Next

                    .ParameterFilter = cmb_SolutionsParameter.SelectedIndex
                    For Each CurItem As AFTListItem In chklst_SolutionsParameters.CheckedItems
                        .Parameters.Add(CurItem.Value)
                    Next

                    .XUnits = cmb_SolutionsXUnits.AFTListSelectedNameText
                    .YUnits = cmb_SolutionsYUnits.AFTListSelectedNameText

                Case formusageEnum.formusageGraphSystemCurve
                    .GraphType = FormUsageType

                    ' Flow type, pressure type and search method are all saved as zero-based combo
                    ' indexes.
                    .FlowType = cmb_SystemFlowType.SelectedIndex
                    .PressureType = cmb_SystemPressureType.SelectedIndex
                    .SearchMethod = cmb_SystemSearchMethod.SelectedIndex

                    .FlowRateStart = txt_SystemFlowStart.Text
                    .FlowRateEnd = txt_SystemFlowEnd.Text

                    .List1.Add(cmb_SystemJunctions.SelectedItem.value) 'get retained value, not text part...or blank if none

                    .AllowValveStateChanges = chk_SystemValveStateChanges.Checked

                    ' For system curves the data-point count is saved as the combo index, whereas
                    ' the slurry and pump cases save the combo's text.
                    .DataPointPerCurve = cmb_SystemDataPoints.SelectedIndex

                    .XUnits = cmb_SystemXUnits.AFTListSelectedNameText
                    .YUnits = cmb_SystemYUnits.AFTListSelectedNameText

                Case formusageEnum.formusagePumpSystemCurve
                    .GraphType = FormUsageType

                    .CurveType = cmb_PvSCurveType.SelectedIndex
                    .FlowType = cmb_PVSFlowType.SelectedIndex
                    .PressureType = cmb_PvSPressureType.SelectedIndex

                    'flow rates
                    If opt_PvSFlowRangeAutomatic.Checked Then
                        .FlowRateAuto = True
                        .FlowRateStart = txt_PvSFlowStart.Text
                        .FlowRateEnd = txt_PvSFlowEnd.Text
                    Else
                        .FlowRateAuto = False
                        .FlowRateStart = txt_PvSFlowStart.Text
                        .FlowRateEnd = txt_PvSFlowEnd.Text
                    End If

                    ' Pump entries are written as the junction value, a caret, then that pump's
                    ' selected group from PumpData. For example, value "X" with group "G" becomes
                    ' "X^G".
                    Dim groupSelected As String
                    'List item into lsts
                    For Each CurItem As AFTListItem In lst_PvSSinglePumps.SelectedItems
                        ' Single pumps come from the list box's selected items and go to List1.
                        ' Multiple pumps come from the checked items and go to List2.
                        groupSelected = PumpData(GetPumpDataIndexFromJctTag(CurItem.Value)).GroupSelected
                        .List1.Add(CurItem.Value & "^" & groupSelected)
                    Next

                    For Each CurItem As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                        groupSelected = PumpData(GetPumpDataIndexFromJctTag(CurItem.Value)).GroupSelected
                        .List2.Add(CurItem.Value & "^" & groupSelected)
                    Next

                    'control valves
                    'List item into lsts
                    For Each CurItem As AFTListItem In chklst_PvSControlValves.CheckedItems
                        ' List3 holds the checked control valves for this graph type.
                        .List3.Add(CurItem.Value)
                    Next

                    .AllowValveStateChanges = chk_PvSValveStateChanges.Checked
                    .GenerationMethod = cmb_PvSGenerationMethod.SelectedIndex

                    .ShowIndividualPumpCurves = chk_PvSShowIndividualPumpCurves.Checked
                    .ShowAllCompositeCombinations = chk_PvSShowCompositePumpCurves.Checked

                    .ShowEfficiencyCurve = chk_PvSShowCompositeEfficiencyCurve.Checked

                    .DataPointPerCurve = cmb_PvSDataPoints.Text

                    .XUnits = cmb_PvSXUnits.AFTListSelectedNameText
                    .YUnits = cmb_PvSYUnits.AFTListSelectedNameText

                    'Flatten the tree to a one dimension list...IMPORTANT
                    .MultiPumps.Clear()
                    ' GetPumps with the All option returns the pump tree as one flat sequence, and
                    ' each pump is appended to the freshly cleared MultiPumps.
                    For Each CurMultiPump As GraphMultiPump In tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.All, False)
                        .MultiPumps.Add(CurMultiPump)
                    Next

                    ' PORAOR packs two checkboxes into one number: 0 means neither is checked, 1
                    ' means only POR, 2 means only AOR and 3 means both.
                    If chk_PVSPOR.Checked Then
                        If chk_PVSAOR.Checked Then
                            .PORAOR = 3
                        Else
                            .PORAOR = 1
                        End If
                    Else
                        If chk_PVSAOR.Checked Then
                            .PORAOR = 2
                        Else
                            .PORAOR = 0
                        End If
                    End If

                ' For force data, FlowRateAuto and FlowRateStart and FlowRateEnd carry the
                ' time-range option and the start and stop times.
                Case formusageEnum.formusageTransientWHForceData
                    .GraphType = FormUsageType
                    'Load List1 with the selected pipe section   
                    For Each CurItem As AFTListItem In chklst_Forces.CheckedItems
                        .List1.Add(CurItem.Value)
                    Next

                    '....start, stop times
                    If opt_StartStoptimeForce_AllTimes.Checked = True Then
                        .FlowRateAuto = True
                    Else
                        .FlowRateAuto = False
                    End If
                    ' Each time is converted with CSng only if IsNumeric accepts the text, and
                    ' otherwise becomes 0. For example, "abc" gives a start time of 0.
                    If IsNumeric(txt_StartTimeForce.Text) Then .FlowRateStart = CSng(txt_StartTimeForce.Text) Else .FlowRateStart = 0
                    If IsNumeric(txt_Stoptimeforce.Text) Then .FlowRateEnd = CSng(txt_Stoptimeforce.Text) Else .FlowRateEnd = 0
                    '....parameters
                    .ShowDesignAlerts = chk_ForcesComponentsMomentum.Checked
                    .ShowSteadyState = chk_ForcesComponentsFriction.Checked

                    .XUnits = cmb_XUnits_Forces.AFTListSelectedNameText
                    .YUnits = cmb_YUnits_Forces.AFTListSelectedNameText

                    ' List2 holds the Y2 unit value for force graphs.
                    .List2.Add(cmb_YUnits_ForcesY2.AFTListSelectedValue)


                Case formusageEnum.formusageTransientWHJctData
                    .GraphType = FormUsageType
                    'Load List1 with the selected junctions
                    For Each CurItem As AFTListItem In lst_TransientJunctions.Items
                        .List1.Add(CurItem.Value)
                    Next

                    '....start, stop times
                    If opt_TransientJunctionsTimeAllTimes.Checked = True Then
                        .FlowRateAuto = True
                        ' Val reads the leading numeric part of the text and returns 0 when there
                        ' is none. For example, "12.5s" gives 12.5 and "" gives 0.
                        .FlowRateStart = Val(txt_TransientJunctionsStartTime.Text)
                        .FlowRateEnd = Val(txt_TransientJunctionsStoptime.Text)
                    Else
                        .FlowRateAuto = False
                        .FlowRateStart = Val(txt_TransientJunctionsStartTime.Text)
                        .FlowRateEnd = Val(txt_TransientJunctionsStoptime.Text)
                    End If

                    '...parameters
                    .Parameters.Add(cmb_TransientJunctionsParameter.AFTListSelectedValue)
                    .Parameters.Add(cmb_TransientJunctionsParameterY2.AFTListSelectedValue)

                    .ShowDesignAlerts = chk_TransientJunctionsDesignAlerts.Checked
                    .XUnits = cmb_TransientJunctionsXUnits.AFTListSelectedNameText
                    .YUnits = cmb_TransientJunctionsYUnits.AFTListSelectedNameText

                    .List2.Add(cmb_TransientJunctionsY2Units.AFTListSelectedValue)

                    For Each gmp As GraphMultiParms In tvw_TransientJunctionParameters.GetGraphs(True)
                        .Multiparams.Add(gmp)
                    Next

                Case formusageEnum.formusageTransientWHPipeData
                    .GraphType = FormUsageType
                    'Load List1 with the selected pipe section  
                    Dim SingleStringArray As String()
                    Dim ItemString As String
                    For Each CurItem As AFTListItem In lst_TransientPipeSections.Items
                        ' Each item name is split on the tab character. Only names with exactly
                        ' two parts, a pipe label and a section, are saved.
                        SingleStringArray = CurItem.Name.Split(Chr(Keys.Tab))
                        ItemString = ""
                        If SingleStringArray.Length = 2 Then
                            'format down to six digits with leading zeros
                            Select Case SingleStringArray(1)
                                Case "Inlet"
                                    ItemString = "pi" & Format(CInt(SingleStringArray(0).Trim.Replace("P", "")), "000000")
                                Case "Outlet"
                                    ItemString = "pe" & Format(CInt(SingleStringArray(0).Trim.Replace("P", "")), "000000")
                                Case Else
                                    ItemString = "po" & Format(CInt(SingleStringArray(0).Trim.Replace("P", "")), "000000") & "s" & SingleStringArray(1).Trim

                            End Select
                            .List1.Add(ItemString)
                        End If
                    Next

                    '....start, stop times
                    If opt_TransientPipeStartStoptimeAllTimes.Checked = True Then
                        .FlowRateAuto = True
                        .FlowRateStart = Val(txt_TransientPipeStartTime.Text)
                        .FlowRateEnd = Val(txt_TransientPipeStoptime.Text)
                    Else
                        .FlowRateAuto = False
                        .FlowRateStart = Val(txt_TransientPipeStartTime.Text)
                        .FlowRateEnd = Val(txt_TransientPipeStoptime.Text)
                    End If

                    '.....parameter
                    .Parameters.Add(cmb_TransientPipeParameters.AFTListSelectedValue)
                    .Parameters.Add(cmb_TransientPipeParametersY2.AFTListSelectedValue)

                    .ShowDesignAlerts = CHK_TransientPipeDesignAlerts.Checked

                    .XUnits = cmb_TransientPipeXUnits.AFTListSelectedNameText
                    .YUnits = cmb_TransientPipeYUnits.AFTListSelectedNameText

                    .List2.Add(cmb_TransientPipeYUnitsY2.AFTListSelectedValue)

                    For Each gmp As GraphMultiParms In tvw_TransientPipeParameters.GetGraphs(True)
                        .Multiparams.Add(gmp)
                    Next

                Case formusageEnum.formusageTransientXTSData
                    .GraphType = FormUsageType
                    ' Here PathType takes the selected list value, where the gradeline and profile
                    ' cases take the combo index.
                    .PathType = cmb_XTSTypes.AFTListSelectedValue

                    'Load List1 with the selected objects
                    For Each CurItem As AFTListItem In chklst_XTSObjects.CheckedItems
                        .List1.Add(CurItem.Value)
                    Next

                    'start, stop times
                    If opt_XTSTimeRange_AllTimes.Checked = True Then
                        .FlowRateAuto = True
                        .FlowRateStart = Val(txt_XTSTimeRangeStart.Text)
                        .FlowRateEnd = Val(txt_XTSTimeRangeStop.Text)
                    Else
                        .FlowRateAuto = False
                        ' When a time range is chosen, the times are converted with CSng, which
                        ' follows the current culture settings. The all-times branch uses Val
                        ' instead, which does not.
                        .FlowRateStart = CSng(txt_XTSTimeRangeStart.Text)
                        .FlowRateEnd = CSng(txt_XTSTimeRangeStop.Text)
                    End If

                    'parameters
                    .ParameterFilter = cmb_XTSParameterFilter.SelectedIndex
                    ' Only the Y parameter goes into Parameters. Any other plotted parameters come
                    ' from the tree through Multiparams.
                    .Parameters.Add(cmb_XTSParameterY.AFTListSelectedValue)

                    .XUnits = cmb_XTSXUnits.AFTListSelectedNameText
                    .YUnits = cmb_XTSYUnits.AFTListSelectedNameText

                    For Each gmp As GraphMultiParms In tvw_XTSParameters.GetGraphs(True)
                        .Multiparams.Add(gmp)
                    Next

                Case formusageEnum.formusagePFA
                    .GraphType = FormUsageType
                    ' PFA pipe stations use the same pi, pe and po encoding as the transient pipe
                    ' sections.
                    For Each CurItem As AFTListItem In lst_PFAPipeStationSelected.Items
                        Dim SingleStringArray As String() = CurItem.Name.Split(Chr(Keys.Tab))
                        Dim ItemString As String = ""
                        If SingleStringArray.Length = 2 Then
                            'format down to six digits with leading zeros
                            Select Case SingleStringArray(1)
                                Case "Inlet"
                                    ItemString = "pi" & Format(CInt(SingleStringArray(0).Trim.Replace("P", "")), "000000")
                                Case "Outlet"
                                    ItemString = "pe" & Format(CInt(SingleStringArray(0).Trim.Replace("P", "")), "000000")
                                Case Else
                                    ItemString = "po" & Format(CInt(SingleStringArray(0).Trim.Replace("P", "")), "000000") & "s" & SingleStringArray(1).Trim
                            End Select
                            .List1.Add(ItemString)
                        End If
                    Next
                    ' For PFA graphs, XUnits holds the pressure units and YUnits the flow units.
                    .XUnits = cmb_PFAPressureUnits.AFTListSelectedNameText
                    .YUnits = cmb_PFAFlowUnits.AFTListSelectedNameText
            End Select

            ' These last two settings run after the Select, so every graph type gets the current
            ' analysis type and is marked to run automatically.
            .AnalysisType = FORMMDI.AnalysisType

            .AutoRun = True
        End With

        ' The result is whatever GetProperties builds from the fields set above.
        Return DataGraphSet.GetProperties()

    End Function


End Class
