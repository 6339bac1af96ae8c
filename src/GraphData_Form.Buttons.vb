' Handles the button clicks of a graph setup form and turns its settings into a drawn graph on
' FORMGraph. The Info button shows a help text chosen by mFormUsageType. The remove buttons drop
' the selected entry from a transient list and mark the legend and set as changed. The select-all
' and select-none buttons on the pump and control-valve check lists take a snapshot of the
' selections, change them, then compare against the snapshot to decide whether DirtySet becomes
' True. SaveGraph validates, resets the graph and the Dirty flags, calls a drawing routine for the
' current usage mode, closes the transient output file, applies labels and sets up animation, then
' may warn about system curves after XTS or GSC runs.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraTreeList
Imports EGIS.Controls
Imports DevExpress.Utils

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form
	
	
	
	' Avoid multiple selection events if selecting multiple items
	
	' Holds the Scenario IDxs ACTUALLY SELECTED and EXISTING in the results file

	Public WithEvents btn_TransientJunctionsRemoveJunction As System.Windows.Forms.Button
	Public WithEvents lst_TransientJunctions As CodeBase.AFTListBox
	''' <summary>
	''' These second-axis selectors decide in SaveGraph whether a second, Y2 pass of the transient
	''' pipe, junction, XTS or force plot is drawn after the Y1 pass succeeds.
	''' </summary>
	Public WithEvents cmb_TransientPipeParametersY2 As CodeBase.AFTComboBox
	Public WithEvents cmb_TransientJunctionsParameterY2 As CodeBase.AFTComboBox
	Public WithEvents cmb_XTSParameterY2 As CodeBase.AFTComboBox
	Public WithEvents cmb_YUnits_ForcesY2 As CodeBase.AFTUnitComboBox
	Public WithEvents Button1 As System.Windows.Forms.Button
	
	
	Private Sub BTN_Info_Click(eventSender As Object, eventArgs As EventArgs)
		
		'Change this so that the help is custom made depending on the data processing button which was clicked
		
		Dim message As String

		' The text is chosen only by the form's usage mode, so one Info button serves every graph
		' type the form can be opened for.
		Select Case mFormUsageType
			Case formusageEnum.formusagePumpSystemCurve
				message = "Pump curves are plotted against System Resistance curves for single pumps or groups of pumps." & " To Create the system curve, the pump flow rate is varied over the specified range by treating it as a fixed flow pump. The same limitations therefore exist as if the user modeled the pump as a fixed flow. Specifically , there must be sufficient reference pressures. See Help for more information."
			Case formusageEnum.formusageGraphSystemCurve
				message = "System curves for a single junction connected to a single pipe. To create the system curve, the selected junction flow rate is varied over the specified range. See Help for more information."
			Case formusageEnum.formusageTransientWHPipeData
				message = "Plots the data for selected pipe stations as it varies with time. Select the pipe stations you want to plot and add them to the list. The pipe stations available are those selected in the Transient Control window."
			Case formusageEnum.formusageTransientWHJctData
				message = "Plots the data for a selected junction as it varies with time. Select the junction you want to plot and add it to the list. The junctions available are those selected in the Transient Control window."
			Case formusageEnum.formusageGraphProfile
				message = "The flow path is specified by selecting the pipes that comprise the path. The path must be continuous. Multiple parameters can be plotted together if parameters are of same type (e.g., all pressures). Results are plotted against flow length."
			Case formusageEnum.formusageGraphGradeline
				message = "The EGL, HGL and elevation profiles are plotted along a flow path. The flow path is specified by selecting the pipes that comprise the path. The path must be continuous. Results are plotted against flow length."
			Case formusageEnum.formusageGraphSolutions
				message = "Choose the specific pipes or junctions of interest then select which parameters to graph. Multiple parameters can be plotted together if parameters are of same type (e.g., all pressures). Results are plotted against pipe or junction number."
			Case formusageEnum.formusageTransientXTSData
				message = "Plots the data for a selected pipe or junction parameter as it varies with time. Select the pipes or junctions you want to plot and add it to the list. The junctions available are those selected in the Transient Control window."
			Case formusageEnum.formusageGraphSlurrySystemCurve
				message = "Plots the system curve for a slurry in a single path of pipes. See Help for more information."

			Case formusageEnum.formusageTransientWHForceData
				message = "Plots the force data for selected force sets as they vary with time. Select the force sets you want to plot from the list. The force sets available are those defined in the Transient Control window."

		End Select

		ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
	End Sub
	
	Private Sub BTN_RemoveJunction_Click(eventSender As Object, eventArgs As EventArgs)

        ' Removes the highlighted junction from the list's backing AFTList rather than from the
        ' ListBox items directly, then marks the legend for rebuild because the plotted series
        ' change.
        With lst_TransientJunctions
			
            If .SelectedIndex >= 0 Then
                .AFTList.Remove(CType(.SelectedItem, AFTListItem))

                DirtyLegend = True
			End If

			' SelectedIndex is read again after the removal, so the remove button is disabled when
			' nothing was selected or the list is left with no selected entry, and it cannot be
			' pressed with an empty selection.
			If .SelectedIndex < 0 Then
				btn_TransientJunctionsRemoveJunction.Enabled = False
			End If
			
		End With
		
		' DirtySet is raised even when nothing was removed, and ValidateMe then rechecks the form
		' against the shortened list.
		DirtySet = True
		Call ValidateMe()
	End Sub
	
	Private Sub BTN_RemovePipe_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_TransientPipeSelectRemovePipe.Click

        ' Same steps as the junction remove handler, applied to the pipe section list and its own
        ' remove button.
        With lst_TransientPipeSections
		
            If .SelectedIndex >= 0 Then
                .AFTList.Remove(CType(.SelectedItem, AFTListItem))
				DirtyLegend = True
			End If

			If .SelectedIndex < 0 Then
				btn_TransientPipeSelectRemovePipe.Enabled = False
			End If
			
		End With
		
		Call ValidateMe()
		DirtySet = True
	End Sub
	
	Private Sub BTN_SelectNonePumpSystemControlValves_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectNoneControlValves.Click
		' The snapshot is taken only while the set is still clean; once DirtySet is True there is
		' nothing left to compare, so the earlier snapshot is kept.
		If DirtySet = False Then
			Call CommonControls.StoreListSelections(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
		End If
		
		' The select-none handlers pass 0 to ListSelect and the select-all handlers pass -1, on
		' the same check list.
		Call CommonControls.ListSelect(0, chklst_PvSControlValves, True)
		
        If DirtySet = False Then
            ' CheckListSelectionChanged compares the list with the snapshot, so pressing None when
            ' no valve was checked leaves DirtySet False.
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If
    End Sub
	
	
	Private Sub BTN_PumpSystemCurveGenerationHelp_Click(eventSender As Object, eventArgs As EventArgs)
		Call HelpSource.RENVEVIAHelp(HelpSource.HelpEnum.Pump_vs_System_Curve_Methods).OpenHelpFile()
	End Sub
	
	Private Sub BTN_SelectAllPumpSystemControlValves_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectAllControlValves.Click
		If DirtySet = False Then
			Call CommonControls.StoreListSelections(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
		End If
		
		' Select-all counterpart of the handler above; the snapshot, change and compare steps
		' follow the same order for the same reason.
		Call CommonControls.ListSelect(-1, chklst_PvSControlValves, True)
		
        If DirtySet = False Then
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSControlValves, NumSelectedObjects, SelectedObjects)
        End If
    End Sub

    Private Sub BTN_SelectAllPumpSystemPumps_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectAllPumps.Click
		If DirtySet = False Then
			Call CommonControls.StoreListSelections(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
		End If
		
		' Checks every pump, then resets the highlighted row separately, because the checked state
		' and the highlighted selection are kept apart.
		Call CommonControls.ListSelect(-1, chklst_PvSMultiplePumps, True)

        chklst_PvSMultiplePumps.SelectedItems.Clear() ' Keeps the list selection synchronized

        ' With at least one pump the first row becomes current, giving the selection-changed
        ' handler below an item to show; an empty list keeps no selection.
        If chklst_PvSMultiplePumps.Items.Count > 0 Then
            chklst_PvSMultiplePumps.SelectedIndex = 0
        End If

		If DirtySet = False Then
			DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
		End If

        ' The automatic flow range depends on which pumps are checked, so its handler is run again
        ' to recompute the range for the new pump set.
        If opt_PvSFlowRangeAutomatic.Checked Then
            Call opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
        End If

        ' The selection-changed handler is called directly with Nothing for both arguments, so the
        ' dependent controls refresh even if the list raised no event.
        Call Me.chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub BTN_SelectNonePumpSystemPumps_Click(eventSender As Object, eventArgs As EventArgs) Handles btn_PvSSelectNonePumps.Click
        If DirtySet = False Then
            Call CommonControls.StoreListSelections(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
        End If

        Call CommonControls.ListSelect(0, chklst_PvSMultiplePumps, True)

        ' NBv7 Note: The AFTListBox automatically sets the first item selected (index 0). We need to set it to -1 to ensure no selection occurs.
        chklst_PvSMultiplePumps.SelectedItems.Clear()       ' Keeps the list selection synchronized
        ' Clearing SelectedItems alone leaves the index that the list sets by itself, so it is
        ' forced to -1 to leave no current pump.
        chklst_PvSMultiplePumps.SelectedIndex = -1

        If DirtySet = False Then
            DirtySet = CommonControls.CheckListSelectionChanged(chklst_PvSMultiplePumps, NumSelectedObjects, SelectedObjects)
        End If

        If opt_PvSFlowRangeAutomatic.Checked Then
            Call opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
        End If

        ' Runs last, after the range update, so dependent controls see the already cleared list.
        Call Me.chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
    End Sub
	
    ''' <summary>
    ''' Returns True only when ValidateMe passes and the drawing routine leaves rv False. A failed
    ''' validation or MisaVo check, or rv True, returns False. An early Exit Function leaves the
    ''' default False.
    ''' </summary>
    Private Function SaveGraph() As Boolean
        Dim rv As Boolean

        If ValidateMe() = False Then
            SaveGraph = False
            Exit Function
        End If


        ' Everything from here to the drawing call resets shared graph state, so a new graph does
        ' not reuse settings from the last one drawn.
        FORMGraph.pnlMultiGraph.Visible = False

        SkippedData = False
        skipdata = 1
		
		GraphTypeLastTime = mFormUsageType

        FORMGraph.RunningSolverForSystemCurve = False

        Call FORMGraph.clear(False)

		' Any animation that is running, starting or paused is terminated before the graph is
		' rebuilt, because the data under it is about to be replaced.
		Select Case FORMGraph.AnimationMode
			Case AnimationModeEnum.AnimationModeActive, AnimationModeEnum.AnimationModeInitialize, AnimationModeEnum.AnimationModePause
				FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeTerminate
		End Select
		
		' The time units are handed over before drawing so the profile and gradeline routines can
		' read them. They are set again after drawing, in the animation setup.
		Select Case mFormUsageType
			Case formusageEnum.formusageGraphProfile
				FORMGraph.AnimtaionTimeUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText
			Case formusageEnum.formusageGraphGradeline
				FORMGraph.AnimtaionTimeUnits = cmb_GradelineAnimationTimeUnits.AFTListSelectedNameText
		End Select
		
		' All label flags are raised so ApplyLabelsToGraph rebuilds titles, legend and axis after
		' drawing. They are lowered again only when drawing succeeds.
		DirtyGraphTitle = True
		DirtyLeftTitle = True
		DirtyBottomTitle = True
		DirtyLegend = True
		DirtyYAxis = True

        ' Only these two alert flags are reset for every mode; the XTS branch resets all eight
        ' alert flags and their descriptions itself.
        MaxDesignAlertExistsY1 = False
        MinDesignAlertExistsY2 = False

        FORMGraph.EqualXDataPoints = True
		
		Select Case mFormUsageType
			Case formusageEnum.formusagePumpSystemCurve
				' RunningSolverForSystemCurve is still False at this point, so a failed setup
				' check returns without leaving the solver flag raised.
				If CheckMisaVoSetupOK = False Then SaveGraph = False : Exit Function
				FORMGraph.RunningSolverForSystemCurve = True
				Call DrawPumpSystemCurve(rv)
			Case formusageEnum.formusageGraphSystemCurve
				FORMGraph.RunningSolverForSystemCurve = True
				Call DrawSystemCurve(rv)
			Case formusageEnum.formusageTransientWHPipeData
				
				' ScenarioIDXsExisting is cleared and then filled by SetupScenarios with the
				' scenario indexes that are both selected and present in the results file. An
				' empty result skips the loop and goes straight to the default legend.
				ScenarioIDXsExisting.Clear()
				
				Dim lastscenario As Boolean
				' lastscenario is True only for the first Y1 call of the loop; every later call,
				' including the first Y2 pass, gets False.
				lastscenario = True
				
				Call SetupScenarios(False, True)
				
				For Each scenarioIDX As Integer In ScenarioIDXsExisting
					
					Call Show_TransientPipeData(rv, False, scenarioIDX, lastscenario)
					lastscenario = False
					
					' A Y2 pass runs only after a successful Y1 pass and when a Y2 parameter value
					' of 0 or more is selected. For example, a selected value of -1 skips it.
					If rv = False And cmb_TransientPipeParametersY2.AFTListSelectedValue >= 0 Then
						Call Show_TransientPipeData(rv, True, scenarioIDX, lastscenario)
					End If
					
					' rv True means a draw failed, so the remaining scenarios are skipped and
					' SaveGraph returns False after closing the output file.
					If rv Then
						Exit For
					End If
					
				Next scenarioIDX
				
				
                If rv = False Then
                    Call SetDefaultLegend(rv)
                End If
				
			Case formusageEnum.formusageTransientWHJctData
				
				ScenarioIDXsExisting.Clear()
				
				Dim lastscenario As Boolean
				lastscenario = True
				
				Call SetupScenarios(False, True)
				
                For Each scenarioIDX As Integer In ScenarioIDXsExisting
                    Call Show_TransientJunctionData(rv, False, scenarioIDX, lastscenario)
                    lastscenario = False
                    ' The junction Y2 check uses SelectedIndex greater than 0, so the first combo
                    ' entry means no second axis. Index 0 skips the Y2 pass, while index 2 draws
                    ' it.
                    If rv = False And cmb_TransientJunctionsParameterY2.SelectedIndex > 0 Then
                        Call Show_TransientJunctionData(rv, True, scenarioIDX, lastscenario)
                    End If

                    If rv Then
                        Exit For
                    End If

                Next scenarioIDX
				
                If rv = False Then
                    Call SetDefaultLegend(rv)
                End If
				
			Case formusageEnum.formusageGraphProfile
				
				Call Show_TransientProfileOnPath(rv, False)
				
				' PlotType is 0 for the profile graph and 1 for the gradeline graph below; both
				' are set only after their drawing routine has run.
				FORMGraph.PlotType = 0
				
			Case formusageEnum.formusageGraphGradeline
				
				Call Show_TransientGradelineOnPath(rv, False)
				
				FORMGraph.PlotType = 1
				
			Case formusageEnum.formusageGraphSolutions
				
				Call Show_SelectedSolutions(rv)
				
			Case formusageEnum.formusageTransientXTSData
				ScenarioIDXsExisting.Clear()
				Dim lastscenario As Boolean
				lastscenario = True
				
				Call SetupScenarios(False, True)
                For Each scenarioIDX As Integer In ScenarioIDXsExisting
                    ' Alert flags and descriptions are cleared at the start of each scenario, so
                    ' alerts found for one scenario do not carry into the next one's plot.
                    MaxDesignAlertExistsY1 = False
                    MaxDesignAlertDescriptionY1 = ""
                    MinDesignAlertExistsY1 = False
                    MinDesignAlertDescriptionY1 = ""
                    MaxDesignAlertExistsY2 = False
                    MaxDesignAlertDescriptionY2 = ""
                    MinDesignAlertExistsY2 = False
                    MinDesignAlertDescriptionY2 = ""

                    Call Show_TransientXTSData(rv, False, scenarioIDX, lastscenario)

                    lastscenario = False

                    'If no parameter was selected for 2nd Y axis then do not run.

                    If rv = False Then
                        ' Both the selected value and the selected index must differ from -1
                        ' before the XTS Y2 pass is drawn.
                        If Not (cmb_XTSParameterY2.AFTListSelectedValue = -1) And Not (cmb_XTSParameterY2.SelectedIndex = -1) Then
                            Call Show_TransientXTSData(rv, True, scenarioIDX, lastscenario)
                        End If
                    End If

                    If rv Then
                        Exit For
                    End If
                Next scenarioIDX
				
                If rv = False Then
                    Call SetDefaultLegend(rv)
                End If
				
			Case formusageEnum.formusageGraphSlurrySystemCurve
				FORMGraph.RunningSolverForSystemCurve = True
				Call DrawSlurrySystemCurve(rv)
            Case formusageEnum.formusageTransientWHForceData
                ' Forces are drawn once for Y1 and, unless the Y2 units combo has the value -1,
                ' once for Y2. Unlike the scenario loops, SetDefaultLegend here runs whatever rv
                ' holds.
                Call Show_TransientForceData(rv, False)
                If rv = False Then
                    If cmb_YUnits_ForcesY2.AFTListSelectedValue = -1 Then
                    Else
                        Call Show_TransientForceData(rv, True)
                    End If
                End If
                Call SetDefaultLegend(rv)

            Case formusageEnum.formusagePFA
                    Call Show_PFAData(rv)
		End Select
		
		' Lowered after every mode so later work on FORMGraph does not treat it as a system curve
		' solver run.
		FORMGraph.RunningSolverForSystemCurve = False
		
		' The transient output file is closed before the rv check, so it is closed after a failed
		' draw as well as a successful one.
		Call TransOutFile.CloseFile(False)
		
		' On failure the Dirty flags stay raised and no animation is set up, so the next save
		' starts from a full rebuild.
		If rv Then
			Exit Function
		End If
		
		
		Call ApplyLabelsToGraph()
		
		If DirtyYAxis = True Or LastUsageWasAnimation = True And AnimationSelected = False Then
		End If
		
		' The labels were just applied, so the flags are lowered and later edits can raise them
		' again one by one.
		DirtyColors = False
		DirtyGraphTitle = False
		DirtyBottomTitle = False
		DirtyLeftTitle = False
		DirtyLegend = False
		DirtyYAxis = False


		
		Select Case mFormUsageType
			Case formusageEnum.formusageGraphProfile
				' Animation is offered only for transient WH or XTS analyses with an animate
				' option other than None. Initialize then Pause starts the graph paused on its
				' first frame.
				If (FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientXTS) And opt_ProfileAnimateNone.Checked = False Then
					If Opt_ProfileAnimateOutput.Checked Then
						FORMGraph.AnimationType = paramValEnum.paramValAnimateOutfile
					End If
					If Opt_ProfileAnimateSolver.Checked Then
						FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver
					End If
					
					FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeInitialize
					FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePause
					
				Else
					FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeNotUsed
					FORMGraph.AnimationType = paramValEnum.paramValTime
				End If
				
				' Time units are set again here, after drawing, together with the animation mode.
				FORMGraph.AnimtaionTimeUnits = cmb_ProfileAnimationTimeUnits.AFTListSelectedNameText
				
			Case formusageEnum.formusageGraphGradeline
				If (FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientXTS) And OPT_GradelineAnimateNone.Checked = False Then
					If OPT_GradelineAnimateOutput.Checked Then
						FORMGraph.AnimationType = paramValEnum.paramValAnimateOutfile
					End If
					If OPT_GradelineAnimateSolver.Checked Then
						FORMGraph.AnimationType = paramValEnum.paramValAnimateSolver
					End If
					
					FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeInitialize
					FORMGraph.AnimationMode = AnimationModeEnum.AnimationModePause
					
				Else
					FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeNotUsed
					FORMGraph.AnimationType = paramValEnum.paramValTime
				End If
				
				FORMGraph.AnimtaionTimeUnits = cmb_GradelineAnimationTimeUnits.AFTListSelectedNameText
			' Every other usage mode has no animation, and its AnimationType is set to
			' paramValMax.
			Case Else
				FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeNotUsed
				FORMGraph.AnimationType = paramValEnum.paramValMax
		End Select
		
		Dim msg As String
		' Only the two system curve modes are warned, and only when the analysis is XTS or GSC is
		' in use. The first lines of the message depend on which of the two apply.
		If FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
			Select Case mFormUsageType
				Case formusageEnum.formusagePumpSystemCurve, formusageEnum.formusageGraphSystemCurve
					If FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientXTS And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
						msg = "System curve and Pump vs. system curve generation after an XTS and/or GSC run will show the curves based on the very first time step"
						msg = msg & " and initial user values, not the final XTS and/or GSC results."
					ElseIf FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeTransientXTS Then 
						msg = "System curve and Pump vs. system curve generation after an XTS run will show the curves at the very first time step."
					ElseIf FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then 
						msg = "System Curve and Pump vs. System Curve generation after a GSC run will show the curves based on the initial user values, not the final GSC values."
					End If
					
					msg = msg & vbNewLine & vbNewLine
					msg = msg & "To show the curves based on the final results, do the following:"
					msg = msg & vbNewLine
					msg = msg & vbNewLine & "1. Change to the Output window"
					msg = msg & vbNewLine & "2. Create a Disconnected Scenario from the Tools menu"
					msg = msg & vbNewLine & "3. Load that scenario in Scenario Manager"
					msg = msg & vbNewLine & "4. Generate the curve again"

					' The extra workaround steps are added only for a steady analysis run with
					' GSC, the one case where transferring results to initial values can help.
					If FORMMDI.AnalysisType = AnalysisTypeEnum.analysisTypeSteady And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
						msg = msg & vbNewLine & vbNewLine
						msg = msg & "Alternatively, you can:"
						msg = msg & vbNewLine
						msg = msg & vbNewLine & "1. Use the 'Transfer Results to Initial' feature on the Edit menu to update the input values to the GSC results"
						msg = msg & vbNewLine & "2. Rerun the model (you can turn off GSC)"
						msg = msg & vbNewLine & "3. Generate the curve again"
					End If
					' The warning comes after the graph is drawn, and SaveGraph still returns
					' True.
					MsgBoxtoErrorMsg(msg, MsgBoxStyle.Exclamation, AFTAppName)
			End Select
		End If
		
		SaveGraph = True
    End Function

End Class
