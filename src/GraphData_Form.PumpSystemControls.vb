' Rebuilds the graph-data form's tabs, panels, parameter trees and lists from the current output,
' and handles selection changes on the pump-versus-system, profile, solutions, transient junction
' and transient pipe controls. ReInit is the entry point: it decides whether a rebuild is needed,
' reloads the lists, marks every Dirty flag so titles, axes, legend and colors are regenerated,
' and ends with ValidateMe. The parameter handlers share one pattern: mark Dirty flags, read the
' chosen parameter number from the selected item's Value, reload the matching units combo, then
' try to reselect the units shown before. The pump handlers push the flow range back to Automatic
' before enabling or disabling the curve check boxes.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraCharts.Designer

Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form


    Public Sub ReInit(Optional ByVal UnloadGraphData As Boolean = False)

        ' These panel visibility settings run on every call, including calls that leave through
        ' the early exit just below.
        pnl_ProfileScenario.Visible = True
        pnl_ProfileScenarios.Visible = True

        pnl_TransientJunctionsScenarios.Visible = False
        pnl_TransientJctScenario.Visible = False

        pnl_TransientPipeScenario.Visible = False
        pnl_TransientPipeScenarios.Visible = False

        pnl_ForcesScenario.Visible = False
        pnl_ForcesScenarios.Visible = False

        pnl_XTSScenarios.Visible = True
        pnl_XTSScenario.Visible = True

        ' Early exit when output exists, the data is already loaded and the workspace groups are
        ' unchanged; nothing is rebuilt and the control setup after the Try block is skipped as
        ' well.
        If ComponentData.OutputData.IsThereOutput Then
            If GraphDataLoaded Then
                If ComponentData.WkspGroups.Changed = False Then
                    Exit Sub
                End If
            End If
        End If
        ' An embedded (non top-level) form is hidden during the rebuild; the Finally block shows
        ' it again on every path out of the Try.
        If Not TopLevel Then Me.Visible = False

        Try

            ' Passing True forces a full rebuild even when the early-exit test above would
            ' otherwise apply on a later call.
            If UnloadGraphData = True Then
                GraphDataLoaded = False
            End If

            ' With output and nothing loaded, the tabs are shown and the rebuild continues; with
            ' no output and nothing loaded, only the directions label is shown and the method
            ' exits (Finally still runs). When GraphDataLoaded is already True neither branch
            ' runs, and the rebuild continues with tab and label visibility left as they were.
            If ComponentData.OutputData.IsThereOutput And Not GraphDataLoaded Then
                tab_Specs.Visible = True ' Me adds a little time on this function, but results in a less confusing user experience.
                pnlBottom.Visible = True
                lbl_Directions.Visible = False
            ElseIf Not GraphDataLoaded Then
                tab_Specs.Visible = False
                pnlBottom.Visible = False
                lbl_Directions.Visible = True
                lbl_Directions.Dock = DockStyle.Fill 'Docks to label and fill form label centered on screen
                ' GraphDataLoaded stays False, so the next call tries the rebuild again.
                GraphDataLoaded = False
                Exit Sub
            End If
            Dim i As Integer

            Dim Page As XtraTabPage

            GRD_ForcesGraphData.Rows = 100
            btn_Apply.Image = My.Resources.aft16_Check_Blue

            ' Every tab page is shown first; tab 7 is hidden again below for non-XTS analyses and
            ' tab 5 after the Try block.
            For Each Page In tab_Specs.TabPages
                Page.PageVisible = True
            Next

            'Load parameter trees (before filter is set, but must be done before checkboxes in filter are set)
            tvw_ProfileParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
            tvw_TransientJunctionParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
            tvw_TransientPipeParameters.GraphDatMultiGraph_Load(Nothing, Nothing)
            tvw_XTSParameters.GraphDatMultiGraph_Load(Nothing, Nothing)

            lst_TransientPipeSections.BindStart()
            lst_TransientPipeSections.BindEnd()
            lst_TransientJunctions.BindStart()
            lst_TransientJunctions.BindEnd()

            ' TransientDataExists is only ever set True here, when the output window's pipe tabs
            ' include one named Transient_MaxMin_Table; this method never sets it back to False.
            For Each TabPage As AFTTabPage In FORMOutput.TAB_PipeOutput.TabPages
                If TabPage.Name = "Transient_MaxMin_Table" Then
                    TransientDataExists = True
                    Exit For
                End If
            Next TabPage

            i = 0
            Me.ForeColor = SystemColors.WindowText

            ' The last graph type and all Dirty flags are reset together so the next draw treats
            ' every graph element as stale.
            GraphTypeLastTime = -1

            DirtyGraphTitle = True
            DirtyLeftTitle = True
            DirtyBottomTitle = True
            DirtyLegend = True
            DirtyColors = True
            DirtyYAxis = True

            GraphSetColors = False
            PropertySavedFlag = False
            ' LoadFlag stays True from here until the grids and list boxes are rebuilt, just
            ' before ResumeLayout.
            LoadFlag = True

            ArrangeForm()

            AllStationsInOutput = True
            InitializeGraphTypes()

            ' Tab 0 is visible unless ArrangeForm or InitializeGraphTypes hid it after the
            ' show-all loop; in that case graph type 4 is shown instead. Selecting the first
            ' single pump raises that list's SelectedIndexChanged handler.
            If tab_Specs.TabPages(0).PageVisible Then
                ShowGraphTypes(0)
                If lst_PvSSinglePumps.Items.Count > 0 Then lst_PvSSinglePumps.SelectedIndex = 0
            Else
                ShowGraphTypes(4)
            End If

            ' Both branches reset the two path-type combos to their first item; only XTS analyses
            ' keep tab 7 and load the transient types.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                cmb_ProfilePathType.SelectedIndex = 0
                cmb_GradelinePathType.SelectedIndex = 0
                LoadTransientTypes()
            Else
                tab_Specs.TabPages.Item(7).PageVisible = False
                cmb_ProfilePathType.SelectedIndex = 0
                cmb_GradelinePathType.SelectedIndex = 0
            End If

            ShowOrHidePVSControls()

            ' Changed is set True here, so the test below runs both grid setups on this call, and
            ' a later call does not take the early exit unless Changed is set back to False
            ' elsewhere.
            ComponentData.WkspGroups.Changed = True

            SizeGridGeneric(GRD_ForcesGraphData, 10, 0, False, False)
            SizeGridGeneric(GRD_GradelinePipes, 10, 0, False, False)
            SizeGridGeneric(GRD_ProfilePipes, 10, 0, False, False)


            ' Load_ListBoxes reads the current selections of the solutions parameter and
            ' component-filter combos.
            Load_ListBoxes()
            DirtySet = False

            If ComponentData.WkspGroups.Changed Then
                Call SetupProfileGrid()
                Call SetupGradelineGrid(False)
            End If

            LastUsageWasAnimation = AnimationSelected()
            LoadFlag = False

            Me.ResumeLayout()

            lbl_TransientPipeParameterY1.AFTCollapse = True
            lbl_TransientJunctionsParameterY1.AFTCollapse = True

            lbl_ProfileParameter.AFTCollapse = True

            lbl_XTSParameters.AFTCollapse = True

            'Initialize darrView selections
            ScenarioIDXsSelected.Clear()
            ' Clear runs first so adding the same five usage keys on a repeat call does not
            ' collide with keys left from the previous call; each usage starts with an empty
            ' scenario list.
            ScenarioIDXsSelected.Add(formusageEnum.formusageGraphProfile, New List(Of Integer))
            ScenarioIDXsSelected.Add(formusageEnum.formusageTransientWHForceData, New List(Of Integer))
            ScenarioIDXsSelected.Add(formusageEnum.formusageTransientWHJctData, New List(Of Integer))
            ScenarioIDXsSelected.Add(formusageEnum.formusageTransientWHPipeData, New List(Of Integer))
            ScenarioIDXsSelected.Add(formusageEnum.formusageTransientXTSData, New List(Of Integer))

            ' Set all form's darrView textboxes to "Current Only" as the default
            lbl_ProfileScenario.Text = "Current Only"
            lbl_TransientJunctionsScenario.Text = "Current Only"
            lbl_TransientPipeScenarios.Text = "Current Only"
            lbl_ForcesScenario.Text = "Current Only"
            lbl_XTSScenario.Text = "Current Only"

            ' GraphDataLoaded becomes True only when every step above completed; an exception
            ' before this point leaves it False, so the next call rebuilds.
            GraphDataLoaded = True

            ResizeMe()
        Catch ex As Exception

        Finally
            ' Finally runs after normal completion, after an exception and after the Exit Sub
            ' inside the Try.
            If Not TopLevel Then Me.Visible = True
        End Try

        ' Reached after the Try completes or after a caught exception, but not after an Exit Sub
        ' inside it; these profile controls are reset on each such pass.
        lbl_ProfileAnimate.Visible = False
        lbl_ProfileXUnits.Visible = True

        lbl_ProfileParameterY2.Visible = False
        lbl_ProfileParameter.Visible = False

        pnl_ProfileParameterY1.Visible = False
        pnl_ProfileParameterY2.Visible = False

        cmb_ProfileXUnits.Visible = True

        lbl_ProfileDesignAlert.Visible = False
        chk_ProfileDesignAlerts.Visible = False

        lbl_ProfileSteadyState.Visible = False
        chk_ProfileSteadyState.Visible = False

        tvw_ProfileParameters.Visible = True

        Opt_ProfileAnimateSolver.Visible = False
        OPT_GradelineAnimateSolver.Visible = False

        chk_GradelineDesignAlerts.Visible = False

        ' The max/min label and combo are hidden in both branches; only the animation controls
        ' depend on the XTS analysis type.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            lbl_ProfileAnimate.Visible = True
            pnl_ProfileAnimate.Visible = True
            lbl_ProfileMaxMin.Visible = False
            cmb_ProfileMaxMin.Visible = False

            lbl_ProfileAnimationTimeUnits.Visible = True
            cmb_ProfileAnimationTimeUnits.Visible = True
            lbl_GradelineAnimationTimeUnits.Visible = True
            cmb_GradelineAnimationTimeUnits.Visible = True

        Else
            lbl_ProfileAnimate.Visible = False
            pnl_ProfileAnimate.Visible = False
            lbl_ProfileMaxMin.Visible = False
            cmb_ProfileMaxMin.Visible = False

            lbl_ProfileAnimationTimeUnits.Visible = False
            cmb_ProfileAnimationTimeUnits.Visible = False
            lbl_GradelineAnimationTimeUnits.Visible = False
            cmb_GradelineAnimationTimeUnits.Visible = False
        End If

        tl_Profile.AFTHeightAdjust = 1
        ' Tab 5 is hidden after every pass that reaches here, overriding the show-all loop inside
        ' the Try.
        tab_Specs.TabPages(5).PageVisible = False

        ' When a graph is already drawn, its saved properties are loaded back into the form's
        ' controls.
        If ComponentData.OutputData.IsThereOutput And FORMGraph.GraphExists Then GraphParamsLoad(FORMGraph.GraphGraphset.GetProperties)

        ValidateMe()

    End Sub

    ''' <summary>
    ''' Is the GraphData loading a tab?
    ''' </summary>
    Friend Property LoadingTab() As Boolean

    ''' <summary>
    ''' Fills the combo with 10 to 90 in steps of 10 (9 items) and 100 to 200 in steps of 25 (100,
    ''' 125, 150, 175, 200), 14 items whose text and value are the same number, then selects 30,
    ''' which is the third item.
    ''' </summary>
    Private Sub LoadDataPointCombo(ByRef Combo1 As AFTComboBox)

        Dim i As Integer

        With Combo1
            .BindStart()
            .AFTList.Clear()
            For i = 10 To 90 Step 10
                .AFTListAdd(ToSTR(i), i)
            Next

            For i = 100 To 200 Step 25
                .AFTListAdd(ToSTR(i), i)
            Next

            .SelectedIndex = Find_ComboBox_ListIndex(Combo1, "30", False, False)

            .BindEnd()
        End With
    End Sub


    Private Sub chklst_PvSMultiplePumps_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles chklst_PvSMultiplePumps.ItemCheck
    End Sub

    Private Sub chklst_PvSMultiplePumps_MouseUp(sender As Object, e As MouseEventArgs) Handles chklst_PvSMultiplePumps.MouseUp
        ' The handler ignores its arguments, so Nothing is passed; MouseUp is used because the
        ' checked items are already updated when it fires.
        chklst_PvSMultiplePumps_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Forces the flow range to Automatic, then for curve types 1 and 2 decides which curve check
    ''' boxes are enabled from how many pumps are checked and whether curve data exists.
    ''' </summary>
    Private Sub chklst_PvSMultiplePumps_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)

        If suppressPvSMultiplePumpsCheck Then Return ' This bool is used to cancel when the checked list box is being copied.

        ' Because the first thing this sub does is send the option back to ~pnl_PvSFlowRange.Option[0].~, calling this sub from ItemCheck 
        ' results in weird behavior. To avoid the scenario where the user is trying to change their flow range while the checklist 
        ' changes. Added subroutine to basically turn this into just another check for the appropriate option from the Mouse Up event 
        ' (which is called after the item checked event).


        Select Case GetOptionGD(pnl_PvSFlowRange)
            ' A result of 0 clears every option in the flow-range panel before checking Automatic,
            ' -1 checks Automatic directly, and any other result keeps the user's chosen range.
            Case 0
                ClearOptions(pnl_PvSFlowRange)
                opt_PvSFlowRangeAutomatic.Checked = True
            Case -1
                opt_PvSFlowRangeAutomatic.Checked = True
            Case Else
                'Do Nothing
        End Select


        ' Only curve types 1 and 2 change the check boxes; any other selection leaves them as they
        ' were.
        Select Case cmb_PvSCurveType.SelectedIndex
            Case 1  'if pump curves views toggle visible attributes of dependent controls
                ' With no pump curve, generation method goes to its first item and all three boxes
                ' are disabled; the individual box is also unchecked because its helper sets
                ' Checked along with Enabled.
                If Not PumpCurveExists() Then
                    cmb_PvSGenerationMethod.SelectedIndex = 0
                    chk_PvSShowIndividualPumpCurvesEnabled(False)
                    chk_PvSShowCompositePumpCurvesEnabled(False)
                    chk_PvSShowCompositeEfficiencyCurveEnabled(False)
                Else
                    ' Whatever this test sets, the next test sets the individual box again from
                    ' the checked-pump count, since PumpCurveExists is already True in this
                    ' branch.
                    If CheckPumpCurvesIdentical() Then
                        chk_PvSShowIndividualPumpCurvesEnabled(True)
                    Else
                        chk_PvSShowIndividualPumpCurvesEnabled(False)
                        chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
                    End If
                    ' Example: one checked pump disables and unchecks the individual box; two or
                    ' more enable and check it.
                    If (chklst_PvSMultiplePumps.CheckedItems.Count > 1) And PumpCurveExists() Then
                        chk_PvSShowIndividualPumpCurvesEnabled(True)
                    Else
                        chk_PvSShowIndividualPumpCurvesEnabled(False)
                        chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
                    End If
                    ' Composite curves need more than two checked pumps, the individual box
                    ' checked and identical curves; with three checked pumps whose curves differ,
                    ' the composite box keeps its previous enabled state.
                    If chklst_PvSMultiplePumps.CheckedItems.Count > 2 And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
                        If CheckPumpCurvesIdentical() Then
                            chk_PvSShowCompositePumpCurvesEnabled(True)
                        End If
                    Else
                        chk_PvSShowCompositePumpCurvesEnabled(False)
                        chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
                    End If
                    ' The efficiency box follows EfficiencyCurveExists and is unchecked whenever
                    ' it ends up disabled, so a disabled box is never left checked.
                    chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())

                    If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked

                End If
            ' Same rules as the branch above but without the PumpCurveExists gate at the top or
            ' the generation-method reset.
            Case 2
                If (chklst_PvSMultiplePumps.CheckedItems.Count > 1) And PumpCurveExists() Then
                    chk_PvSShowIndividualPumpCurvesEnabled(True)
                Else
                    chk_PvSShowIndividualPumpCurvesEnabled(False)
                    chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
                End If
                If chklst_PvSMultiplePumps.CheckedItems.Count > 2 And chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
                    If CheckPumpCurvesIdentical() Then
                        chk_PvSShowCompositePumpCurvesEnabled(True)
                    End If
                Else
                    chk_PvSShowCompositePumpCurvesEnabled(False)
                    chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
                End If

                chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
                If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked

                chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
                chk_PvSShowCompositeEfficiencyCurve.Enabled = EfficiencyCurveExists()

                If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
                    chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
                End If

        End Select

        ' DirtySet is raised before the flow-range handler runs so its dependent controls are
        ' refreshed for the Automatic option chosen above.
        DirtySet = True

        opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())

        ValidateMe()
    End Sub


    ''' <summary>
    ''' Enabling also checks the box and disabling also unchecks it, unlike the two helpers below,
    ''' which only set Enabled and leave unchecking to the caller.
    ''' </summary>
    Public Sub chk_PvSShowIndividualPumpCurvesEnabled(ByVal enable As Boolean)
        chk_PvSShowIndividualPumpCurves.Enabled = enable
        chk_PvSShowIndividualPumpCurves.Checked = enable
    End Sub

    Public Sub chk_PvSShowCompositePumpCurvesEnabled(ByVal enable As Boolean)
        chk_PvSShowCompositePumpCurves.Enabled = enable
    End Sub

    Public Sub chk_PvSShowCompositeEfficiencyCurveEnabled(ByVal enable As Boolean)
        chk_PvSShowCompositeEfficiencyCurve.Enabled = enable
    End Sub

    ''' <summary>
    ''' A gradeline parameter change marks titles, legend and Y axis for redraw without reloading
    ''' any units list.
    ''' </summary>
    Private Sub LST_ParametersGradeline_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True
        DirtySet = True

    End Sub

    ''' <summary>
    ''' Shared by the Y1 and Y2 profile parameter combos; any sender other than the Y1 combo is
    ''' treated as Y2.
    ''' </summary>
    Private Sub cmb_ProfileParameters_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)


        Dim CurrentUnits As String
        Dim Changed As Boolean
        Dim Combo As AFTComboBox
        Dim ComboUnits As AFTUnitComboBox
        Dim ParameterIndex2 As Integer
        Dim UnitsType As Integer
        Dim DefaultUnits As String


        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        If eventSender Is cmb_ProfileParameters Then
            Combo = cmb_ProfileParameters
            ComboUnits = cmb_ProfileYUnits
        Else
            Combo = cmb_ProfileParametersY2
            ComboUnits = cmb_ProfileY2Units
        End If
        ' An empty parameter list clears the units list and exits without raising DirtySet.
        If Combo.Items.Count = 0 Then
            ComboUnits.AFTList.Clear()
            Exit Sub
        End If

        Changed = False

        If LoadingTab Then
        Else
        End If

        ' Captured before the units list is reloaded so the same units can be reselected
        ' afterwards.
        CurrentUnits = ComboUnits.Text

        With Combo

            If .SelectedIndex < 0 Then
                Exit Sub
            End If

            ' A Value of -1 clears the units list and exits before DirtySet and ValidateMe.
            ParameterIndex2 = CInt(Combo.SelectedItem.Value)
            If ParameterIndex2 = -1 Then
                ComboUnits.SelectedIndex = -1
                ComboUnits.AFTList.Clear()
                Exit Sub
            End If

            ' The profile parameter is mapped through its inlet pipe output type to find the unit
            ' type in the pipe output table.
            UnitsType = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(ParameterIndex2).InletPipeOutputType).UnitType

            ' A negative unit type clears the units list and uses "None" as the default, but the
            ' list is still loaded below.
            If UnitsType >= 0 Then
                'default to the preferred units used on startup
                DefaultUnits = ComponentData.ParameterData.PreferredUnits(UnitsType)
            Else
                ComboUnits.SelectedIndex = -1
                ComboUnits.AFTList.Clear()
                DefaultUnits = "None"
            End If

            'check if transient run, if so load transient graph combobox to include max/min options
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                LoadPipeTransientGraphComboBox(ComboUnits, ParameterIndex2, DefaultUnits)
            Else
                LoadPipeComboBox(ComboUnits, Graphics.PipeProfileParameters(ParameterIndex2).InletPipeOutputType, DefaultUnits)
            End If

            ' Tries to reselect the units that were shown before the reload.
            Changed = Change_ComboBox_ListIndex(ComboUnits, CurrentUnits, False, False, False)

            With tl_Profile
            End With

            'call DirtySet to re-calc table controls
            DirtySet = True
            ValidateMe()
        End With

    End Sub

    ''' <summary>
    ''' Updates the solutions units combo and its label from the checked and selected solutions
    ''' parameters.
    ''' </summary>
    Private Sub LST_ParametersSelectedSolutions_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)

        Dim UnitsType, Index1, ParameterIndex2 As Integer
        Dim OutputParam As ComponentData.objtypesEnum
        Dim CurrentUnits As String
        Dim DefaultUnits As String
        Dim Changed As Boolean

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True

        ' With nothing checked the method exits after marking only three Dirty flags, without
        ' DirtySet or ValidateMe.
        If chklst_SolutionsParameters.CheckedItems.Count = 0 Then Exit Sub


        Changed = False

        ' While a tab is loading, the units work is skipped but DirtySet and ValidateMe still run.
        If LoadingTab Then
        Else
            ChkParamConsistency(Changed, chklst_SolutionsParameters)

            CurrentUnits = cmb_SolutionsYUnits.Text

            With chklst_SolutionsParameters

                If .SelectedIndex < 0 Then
                    Exit Sub
                End If

                ' The item's Value is the parameter number added by Load_ListBoxes, 1 to 174 for
                ' pipes or 1 to 66 for junctions.
                ParameterIndex2 = CInt(chklst_SolutionsParameters.Items(.SelectedIndex).Value)


                ' The default units come from the display-order entry that GetOutputParameterOrder
                ' finds for the parameter; a filter value that is neither pipe nor junction loads
                ' nothing.
                Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                    Case OutputComponentType.compTypePipe
                        UnitsType = ComponentData.PipeOutputParams(ParameterIndex2).UnitType
                        OutputParam = ComponentData.objtypesEnum.objtypePipe
                        Index1 = GetOutputParameterOrder(OutputParam, ParameterIndex2)
                        DefaultUnits = ComponentData.OutputData.DisplayOrderPipe(Index1).OutputDisplayUnits
                        LoadPipeComboBox(cmb_SolutionsYUnits, ParameterIndex2, DefaultUnits)

                    Case OutputComponentType.compTypeJct
                        UnitsType = ComponentData.JctOutputParams(ParameterIndex2).UnitType
                        OutputParam = ComponentData.objtypesEnum.objtypeJct
                        Index1 = GetOutputParameterOrder(OutputParam, ParameterIndex2)
                        DefaultUnits = ComponentData.OutputData.DisplayOrderJct(Index1).OutputDisplayUnits
                        LoadJctComboBox(cmb_SolutionsYUnits, ParameterIndex2, DefaultUnits)

                End Select

                ' The label names the first checked parameter, which need not be the selected item
                ' used for the units list above.
                Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                    Case OutputComponentType.compTypePipe
                        lbl_SolutionsYUnits.Text = ComponentData.PipeOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName & " Units:"
                    Case OutputComponentType.compTypeJct
                        lbl_SolutionsYUnits.Text = ComponentData.JctOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName & " Units:"
                End Select

            End With
        End If

        'call DirtySet to re-calc table controls
        DirtySet = True
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Shared by the Y1 and Y2 transient junction parameter combos; any sender other than the Y1
    ''' combo is treated as Y2.
    ''' </summary>
    Private Sub cmb_TransientJunctionsParameter_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)

        Dim Combo As AFTComboBox = eventSender
        Dim ComboUnits As AFTUnitComboBox

        If Combo Is cmb_TransientJunctionsParameter Then
            ComboUnits = cmb_TransientJunctionsYUnits
        Else
            ComboUnits = cmb_TransientJunctionsY2Units
        End If

        ' In EXE_Mode, any run-time error in the rest of this method moves on to the next
        ' statement instead of raising.
        If EXE_Mode Then
            On Error Resume Next
        End If

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True
        ' When items exist but none is selected, the first item is selected so a units list can be
        ' loaded.
        If Combo.SelectedIndex = -1 And Combo.Items.Count > 0 Then
            Combo.SelectedIndex = 0
        End If

        Dim Changed As Boolean
        Dim CurrentUnits As String = ComboUnits.Text

        With Combo

            If Combo.SelectedIndex < 0 Then
                Exit Sub
            End If


            Dim ParameterIndex2 As Integer = CInt(Combo.Items(Combo.SelectedIndex).Value)

            ' A Value of -1 exits without touching the units list or raising DirtySet.
            If ParameterIndex2 = -1 Then Exit Sub

            Dim UnitsType As Integer = ComponentData.JctTransGraphOutputParams(ParameterIndex2).UnitType

            ' A unit type of -1 rebinds the units combo with no items added and exits before
            ' DirtySet.
            If UnitsType = -1 Then
                ComboUnits.BindStart()
                ComboUnits.BindEnd()
                Exit Sub
            End If

            ' Here the default is the integer unit type, the same value as UnitsType, not a units
            ' name as in the pipe handlers.
            Dim DefaultUnits As Integer = ComponentData.JctTransGraphOutputParams(ParameterIndex2).UnitType


            LoadJctTransientComboBox(ComboUnits, ParameterIndex2, DefaultUnits)
            Changed = Change_ComboBox_ListIndex(ComboUnits, CurrentUnits, False, False, False)

            DirtySet = True
        End With
    End Sub

    ''' <summary>
    ''' Shared by the Y1 and Y2 transient pipe parameter combos; any sender other than the Y1 combo
    ''' is treated as Y2.
    ''' </summary>
    Private Sub cmb_TransientPipeParameters_SelectedIndexChanged(o As Object, eventArgs As EventArgs)

        Dim ParameterIndex2 As Integer
        Dim PreviousUnits As String
        Dim Changed As Boolean
        Dim UnitsType As Integer
        Dim DefaultUnits As String
        Dim Combo As AFTComboBox
        Dim ComboUnits As AFTUnitComboBox

        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        If o Is cmb_TransientPipeParameters Then
            Combo = cmb_TransientPipeParameters
            ComboUnits = cmb_TransientPipeYUnits
        Else
            Combo = cmb_TransientPipeParametersY2

            ComboUnits = cmb_TransientPipeYUnitsY2
        End If

        ' An empty parameter list clears both the Y1 and Y2 units lists, whichever combo raised
        ' the event.
        If Combo.Items.Count = 0 Then
            cmb_TransientPipeYUnits.AFTList.Clear()
            cmb_TransientPipeYUnitsY2.AFTList.Clear()
            Exit Sub
        End If

        ' The previous units are the selected name text, or an empty string when nothing is
        ' selected, for reselection after the reload.
        If ComboUnits.SelectedIndex = -1 Then
            PreviousUnits = ""
        Else
            PreviousUnits = ComboUnits.AFTListSelectedNameText
        End If


        With Combo
            ' With no parameter selected the units list is left as is, but DirtySet is still
            ' raised.
            If .SelectedIndex > -1 Then

                ParameterIndex2 = CInt(Combo.SelectedItem.Value)


                If ParameterIndex2 = -1 Then
                    ComboUnits.AFTList.Clear()
                Else

                    'update combobox of unit types that are available for this parameter.
                    UnitsType = ComponentData.PipeTransOutputParams(ParameterIndex2).UnitType
                    ' The default units passed to the loader come from the parameter's header
                    ' without units.
                    DefaultUnits = ComponentData.PipeTransOutputParams(ParameterIndex2).HeaderNoUnits

                    ' A unit type of -1 clears the list, and the transient loader still runs
                    ' afterwards.
                    If UnitsType = -1 Then
                        ComboUnits.AFTList.Clear()
                    End If

                    LoadPipeTransientGraphComboBox(ComboUnits, ParameterIndex2, DefaultUnits)
                    Changed = Change_ComboBox_ListIndex(ComboUnits, PreviousUnits, False, False, False)
                End If
            End If
        End With

        'call DirtySet to re-calc table controls
        DirtySet = True

    End Sub

    ''' <summary>
    ''' Rebuilds the solutions parameter checklist from the pipe (1 to 174) or junction (1 to 66)
    ''' output tables, chosen by the component filter.
    ''' </summary>
    Private Sub Load_ListBoxes()

        Dim i As Integer

        chklst_SolutionsParameters.AFTList.Clear()

        Dim GetSteadyValues As Boolean


        'Set default control values
        Select Case cmb_SolutionsParameter.SelectedIndex
            Case 0 'solutions data
                GetSteadyValues = False
            Case 1 'steady results
                GetSteadyValues = True
        End Select

        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
            Case OutputComponentType.compTypePipe
                For i = 1 To 174
                    With ComponentData.PipeOutputParams(i)
                        ' Example: DisplayStatus 1 is always listed, 0 is listed only for steady
                        ' results, and a negative status is never listed.
                        If .DisplayStatus > 0 Or (GetSteadyValues And .DisplayStatus >= 0) Then
                            Select Case i
                                Case 56, 57, 114
                                    'do not display certain control inputs in parameter list
                                Case Else
                                    chklst_SolutionsParameters.AFTListAdd(.OutputCtrlName, i)
                            End Select
                        End If
                    End With
                Next i
            Case OutputComponentType.compTypeJct
                For i = 1 To 66
                    With ComponentData.JctOutputParams(i)
                        If .DisplayStatus > 0 Or (GetSteadyValues And .DisplayStatus >= 0) Then
                            Select Case i
                                Case 31, 32, 40
                                    'do not display certain control inputs in parameter list
                                Case Else
                                    chklst_SolutionsParameters.AFTListAdd(.OutputCtrlName, i)
                            End Select
                        End If
                    End With
                Next i
        End Select

    End Sub

    Private Function IsSteadyCrossplotAllowed() As Boolean

    End Function

    ''' <summary>
    ''' Points the pump tree at the selected pump, resets the flow range to Automatic and enables
    ''' the efficiency box only when a pump is selected and has an efficiency curve.
    ''' </summary>
    Private Sub LST_SinglePumps_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles lst_PvSSinglePumps.SelectedIndexChanged

        ' The pump tree below shows the pump of the list selected: the graph is drawn from it.
        tvw_PVSMultiPump.SelectedPumpTag = lst_PvSSinglePumps.AFTListSelectedValue

        Select Case GetOptionGD(pnl_PvSFlowRange)
            Case 0
                ClearOptions(pnl_PvSFlowRange)
                opt_PvSFlowRangeAutomatic.Checked = True
            Case -1
                opt_PvSFlowRangeAutomatic.Checked = True
            Case Else
                'Do Nothing
        End Select


        ' The flow-range handler is raised after the option is reset so its dependent controls
        ' match Automatic.
        opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())

        If lst_PvSSinglePumps.SelectedIndex >= 0 Then
            chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
        Else
            chk_PvSShowCompositeEfficiencyCurveEnabled(False)
        End If

        If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
            chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
        End If

        ValidateMe()

    End Sub

    ''' <summary>
    ''' Raises DirtySet only when an XTS object is selected; with no selection nothing changes.
    ''' </summary>
    Private Sub LST_TransientXTSObjects_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs)

        With chklst_XTSObjects
            If .SelectedIndex < 0 Then
                Exit Sub
            End If
        End With
        DirtySet = True
    End Sub

End Class
