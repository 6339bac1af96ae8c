Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents chk_ProfileDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineSteadyState As System.Windows.Forms.CheckBox
    Public WithEvents chklst_GradelineParameters As AFTCheckedListBox
    Public WithEvents pnl_PvSPumpsDDLeft As System.Windows.Forms.Panel
    Public WithEvents chklst_GradelinePipes As AFTCheckedListBox
    Public WithEvents chk_ProfileSteadyState As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineDesignAlerts As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineMin As System.Windows.Forms.CheckBox
    Public WithEvents chk_GradelineMax As System.Windows.Forms.CheckBox
    Public WithEvents lbl_PvSShowCompositeEfficiencyCurve As System.Windows.Forms.Label
    Public WithEvents chk_PVSAOR As System.Windows.Forms.CheckBox
    Public WithEvents chk_PVSPOR As System.Windows.Forms.CheckBox

    ' Declare variables to store information on which slurry components exist
    ' in the model from the point of view of the slurry/newtonian input
    ' screens

    'Setup all graph types in the routine here, including Transient Graphs

    Private Sub InitializeGraphTypes()

        ' Order matters below: profile parameters are loaded first because the gradeline list
        ' reads their descriptions. Each combo is filled before its default item is selected.
        Dim idx As Int32
        Dim eff_TabStops(1) As Int32

        'Pipe Profile

        LoadInternalPipeSolutionParameters()
        ' Tab stops at 20 and 100 are shared by the pump and control valve lists below.
        eff_TabStops(0) = 20
        eff_TabStops(1) = 100

        'load data on pumps, control valve, profile pipes, elevation pipes
        'and force loading of all pressure junctions and pipes for gradeline
        'graphs.  Tabstops handled inside the object controls

        Call SetupPumpData()

        'Load Data on Control Valves

        Call SetupControlValveData()

        'Load all pressure junctions
        Call SetupSystemJctData()

        'Load Data on Multiple Pump System Graphing Options

        idx = CommonControls.SetTabStopsInCheckedListBox(chklst_PvSMultiplePumps, eff_TabStops)
        idx = CommonControls.SetTabStopsInAFTListBox(lst_PvSSinglePumps, eff_TabStops)

        'Load Data on Control Valves

        idx = CommonControls.SetTabStopsInCheckedListBox(chklst_PvSControlValves, eff_TabStops)

        'Load profile pipes

        Call Pipe_Mod.LoadPipesIntoList(chklst_ProfilePipes, True, True, False, Pipe_Mod.pipeListLoadType.All)
        Call SetupProfileGrid()

        'Load Pipe Profile Parameter Information

        Call Graphics.LoadPipeProfileParameters()
        Call LoadPipeProfileParametersIntoList()

        'Set Up Gradeline Graphing Grid
        Call Pipe_Mod.LoadPipesIntoList(chklst_GradelinePipes, True, True, False, Pipe_Mod.pipeListLoadType.All)
        Call SetupGradelineGrid(False)

        'Load Gradeline Parameters Into List

        With chklst_GradelineParameters
            idx = 0
            .BindStart()
            ' These descriptions come from Graphics.PipeProfileParameters, so
            ' LoadInternalPipeSolutionParameters must run before this block. Reordering that array
            ' moves these fixed indices onto other parameters.
            .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(0).Description, "", "", "", "", "", ""), 0)
            .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(3).Description, "", "", "", "", "", ""), 3)
            .AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Graphics.PipeProfileParameters(1).Description, "", "", "", "", "", ""), 1)
            .BindEnd()
            ' Checks go by list position, not by parameter index: positions 0, 1 and 2 hold
            ' parameters 0, 3 and 1 in the order added, so all three gradeline entries start
            ' checked.
            .SetItemChecked(0, True)    'Energy Gradeline
            .SetItemChecked(1, True)    'Hydraulic Gradeline
            .SetItemChecked(2, True)    'Elevation
        End With

        'General Point Parameters

        With chklst_PvSControlValves
            'Load list into listbox
            .BindStart()
            ' CVData is 1-based, filled from 1 to NumCVsThatControl. With zero controlling valves
            ' the list stays empty and the checking loop below does nothing.
            If (NumCVsThatControl = 0) Then
                'No Control Valves in Model that control
            Else
                For idx = 1 To NumCVsThatControl
                    .AFTListAdd(CVData(idx).ListString, CVData(idx).Number)
                Next
            End If
            .BindEnd()

            ' Items are checked after BindEnd, by looking up each valve's list text, so every
            ' controlling valve starts selected for plotting.
            For idx = 1 To NumCVsThatControl
                .SetItemChecked(.AFTListGetIndex(CVData(idx).ListString), True)
            Next

            ' Clears the highlight so no valve appears selected while all are checked.
            .SelectedItems.Clear()
            .SelectedIndex = -1

        End With

        'Pump Flows
        Call cmb_PVSFlowType_SelectedIndexChanged(Nothing, Nothing)

        'Pump Pressures
        Call cmb_PvSPressureType_SelectedIndexChanged(Nothing, Nothing)

        'XY Series Data Points
        Call LoadDataPointCombo(cmb_PvSDataPoints)
        ' "30" must match an item text loaded by LoadDataPointCombo, or nothing is selected.
        cmb_PvSDataPoints.AFTListSetSelectedItem("30", True)

        'XY Series Data Points
        'Load all the XY Series Data Points into the Cmb_SystemDataPoints combo.
        Call Load_SystemJctsIntoList()
        'Then Load the Combobox
        Call LoadDataPointCombo(cmb_SystemDataPoints)
        'And set the default to 30 (nothing special about 30 - just a reasonable default value).
        cmb_SystemDataPoints.AFTListSetSelectedItem("30", True)

        'If there aren't any Pumps, hide the Tab with the Pump Characteristic Curve Interactions.
        '       The Pump Characteristic Curve Interactions is the first tab.  (Index = 0)
        If NumPumpsWithFlow = 0 Then
            ' Tab pages are hidden by position: 0 is the pump curve tab. The same holds for 8
            ' and 10 below, so reordering tabs changes which page is hidden.
            tab_Specs.TabPages(0).PageVisible = False
        End If

        ' Pupulate the single pumps list
        UpdatePumpListBox()

        ' With no components of types 9, 10 or 21, the valve-state-change option starts unchecked.
        If (ComponentData.NumberOfComponentTypes(9) + ComponentData.NumberOfComponentTypes(10) + ComponentData.NumberOfComponentTypes(21)) = 0 Then
            chk_SystemValveStateChanges.Checked = False
        End If

        chk_PVSAOR.Checked = False
        chk_PVSPOR.Checked = False

        ' Valve state changes on the system curve start disallowed whatever the checkbox shows.
        SystemCurveValveStateChangesAllowed = False

        'Hide Pump Panes and display Tree View
        pnl_PvSPumpsDDLeft.Visible = False
        pnl_PvSPumpsDDRight.Visible = False

        lbl_PvSShowCompositeEfficiencyCurve.Visible = False
        chk_PvSShowCompositeEfficiencyCurve.Visible = False

        tvw_PVSMultiPump.Visible = True
        tl_PVSTop.AFTHeightAdjust = 1

        'Setup animation and maxmin controls
        'Default is to not animate

        opt_ProfileAnimateNone.Checked = True

        ' Both transient kinds show animation, max/min and design alerts. Water hammer starts with
        ' no animation and offers a steady-state overlay. XTS starts animating output without that
        ' overlay.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            'Setup for Transients

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                'Show Steady state for WH transients

                opt_ProfileAnimateNone.Checked = True
                ' SelectedIndex 1 requires the designer to have given the combo at least two
                ' items. A smaller list throws ArgumentOutOfRangeException.
                cmb_ProfileMaxMin.SelectedIndex = 1
                chk_ProfileSteadyState.Visible = True
                chk_ProfileSteadyState.Checked = False
                lbl_ProfileSteadyState.Visible = True
            Else

                'Don't show steady state for XTS (disfunctional now) and select output not none, by default
                Opt_ProfileAnimateOutput.Checked = True
                cmb_ProfileMaxMin.SelectedIndex = 1
                chk_ProfileSteadyState.Visible = False
                chk_ProfileSteadyState.Checked = False
                lbl_ProfileSteadyState.Visible = False
            End If

            pnl_ProfileAnimate.Visible = True
            lbl_ProfileAnimate.Visible = True
            cmb_ProfileMaxMin.Visible = True
            lbl_ProfileMaxMin.Visible = True
            chk_ProfileDesignAlerts.Visible = True
            lbl_ProfileDesignAlert.Visible = True
            chk_ProfileDesignAlerts.Checked = False

        Else
            'Setup for Steady State
            opt_ProfileAnimateNone.Checked = False
            cmb_ProfileMaxMin.SelectedIndex = 0
            ' This stays checked while hidden, so steady-state profiles always include the steady
            ' result.
            chk_ProfileSteadyState.Checked = True

            pnl_ProfileAnimate.Visible = False
            lbl_ProfileAnimate.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileMaxMin.Visible = False
            chk_ProfileDesignAlerts.Visible = True
            lbl_ProfileDesignAlert.Visible = True
            chk_ProfileDesignAlerts.Checked = False

            ' These assignments hide the design-alert controls again, so for steady state every
            ' profile option control ends hidden and unchecked.
            chk_ProfileSteadyState.Visible = False
            lbl_ProfileSteadyState.Visible = False
            pnl_ProfileAnimate.Visible = False
            lbl_ProfileAnimate.Visible = False
            cmb_ProfileMaxMin.Visible = False
            lbl_ProfileMaxMin.Visible = False
            chk_ProfileDesignAlerts.Visible = False
            lbl_ProfileDesignAlert.Visible = False
            chk_ProfileDesignAlerts.Checked = False

        End If

        'And show the three gradeline parameters defaulted to visible
        'for transients
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then

            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                'Show Steady state For WH Analysis
                OPT_GradelineAnimateNone.Checked = False
                ' Transient gradelines default to both max and min envelopes.
                chk_GradelineMax.Checked = True
                chk_GradelineMin.Checked = True
                chk_GradelineSteadyState.Visible = True
                chk_GradelineSteadyState.Checked = False
                lbl_GradelineSteadyState.Visible = True
            Else
                'Don't show Steady state for XTS
                OPT_GradelineAnimateNone.Checked = True
                chk_GradelineMax.Checked = True
                chk_GradelineMin.Checked = True
                chk_GradelineSteadyState.Visible = False
                chk_GradelineSteadyState.Checked = False
                lbl_GradelineSteadyState.Visible = False
            End If

            pnl_GradelineAnimate.Visible = True
            lbl_GradelineAnimate.Visible = True
            pnl_GradelineMaxMin.Visible = True
            lbl_GradelineMaxMin.Visible = True

            chk_GradelineDesignAlerts.Visible = True
            lbl_GradelineDesignAlert.Visible = True

            chk_GradelineDesignAlerts.Checked = False
        Else
            'And don't default to anything for gradelines with steady state

            OPT_GradelineAnimateNone.Checked = True
            chk_GradelineMax.Checked = False
            chk_GradelineMin.Checked = False
            ' This is checked while hidden, so steady-state gradelines always include the steady
            ' result and never max or min.
            chk_GradelineSteadyState.Checked = True
            pnl_GradelineAnimate.Visible = False
            lbl_GradelineAnimate.Visible = False
            pnl_GradelineMaxMin.Visible = False
            lbl_GradelineMaxMin.Visible = False
            chk_GradelineDesignAlerts.Visible = False
            lbl_GradelineDesignAlert.Visible = False
            chk_GradelineDesignAlerts.Checked = False
            chk_GradelineSteadyState.Visible = False
            lbl_GradelineSteadyState.Visible = False

        End If

        If XTSEnabled = False Then

        End If

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            chk_GradelineDesignAlerts.Enabled = True
        End If

        'Set defaults for animation units and the default transient time units (s)

        Call LoadUnitsInCombo(cmb_ProfileAnimationTimeUnits, 24)
        ' Both animation unit combos start on the transient control's time units, so times read in
        ' the units the run was set up with.
        cmb_ProfileAnimationTimeUnits.AFTListSetSelectedItem(ComponentData.TransientControl.TimeUnits, True)

        Call LoadUnitsInCombo(cmb_GradelineAnimationTimeUnits, 24)
        cmb_GradelineAnimationTimeUnits.AFTListSetSelectedItem(ComponentData.TransientControl.TimeUnits, True)

        'Disabling if XTS not selected (and will always be false now)

        tab_Specs.TabPages.Item(10).PageVisible = False

        'Setup For XTS Tab
        'Setup XTS Objects Checked List Box to fill the space
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' A single tab stop at 50 aligns the XTS object columns.
            idx = CommonControls.SetTabStopsInCheckedListBox(chklst_XTSObjects, New Int32() {50})
            opt_XTSTimeRange_AllTimes.Checked = True
        End If

        ' Resets to the available layout before SetupSlurryInfo decides, so a failed check is the
        ' only path that shows the error label.
        lbl_SlurryError.Visible = False
        tl_Slurry.Visible = True

        If SetupSlurryInfo() = True Then
            With cmb_SlurryFlowParameter
                .BindStart()
                'Flow
                .AFTList.Clear()
                .AFTListAdd("Mass Flowrate", 0)
                .AFTListAdd("Velocity", 1)
                .AFTListAdd("Volumetric Flowrate", 2)
                .AFTListAdd("8V/D", 3)
                .BindEnd()
            End With
            'Default to velocity
            cmb_SlurryFlowParameter.SelectedIndex = 1

            With cmb_SlurryPressureParameter
                .BindStart()
                'Pressure
                .AFTList.Clear()
                .AFTListAdd("Head Frictional", 0)
                .AFTListAdd("Head Total", 1)
                .AFTListAdd("Im", 2)
                .AFTListAdd("Jm", 3)
                .AFTListAdd("Pressure Frictional", 4)
                .AFTListAdd("Pressure Total", 5)
                .AFTListAdd("SEC", 6)
                .AFTListAdd("Tau", 7)
                .BindEnd()
            End With
            'Default pressure parameter to Jm
            cmb_SlurryPressureParameter.SelectedIndex = 3

            'Line graphs
            Call LoadDataPointCombo(cmb_SlurryDataPoints)
            cmb_SlurryDataPoints.AFTListSetSelectedItem("30", True)

            ' These run after both combos are filled and given defaults. They take Nothing for
            ' sender and e, the same as the pump handlers above.
            Call cmb_SlurryFlowParameter_SelectedIndexChanged(Nothing, Nothing)                                   'Also loads data series
            Call cmb_SlurryPressureParameter_SelectedIndexChanged(Nothing, Nothing)                               'Also loads data series

            'Setup checkbox and new controls
            If Not SlurryPumpsExistAllHaveCurves Then
                ' If not every slurry pump has a curve, pump and water curve overlays start
                ' unchecked.
                chk_SlurryShowPumpCurve.CheckState = CheckState.Unchecked
                chk_SlurryShowWaterCurve.CheckState = CheckState.Unchecked
            End If

            'Set to never available
            chk_SlurryShowPumpCurve.Enabled = False
        Else


            'Does not have all pumps with curves

            'There are not any slurry pumps that can solve or could not generate a slurry system curve to settling conditions.
            'Hitting this else-block means the SetupSlurryInfo() call failed.
            If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                tl_Slurry.Visible = False

                lbl_SlurryError.Text = "It is not possible to produce the Slurry System Curve: " & vbCrLf & vbCrLf & SlurryUnavailableMsg

                ' Width stays unconstrained, and height is at least 400 pixels so the message has
                ' room.
                lbl_SlurryError.MinimumSize = New System.Drawing.Size(0, 400)
                lbl_SlurryError.Visible = True
            Else
                ' Outside settling mode the whole slurry tab is hidden instead of showing the
                ' error text.
                tab_Specs.TabPages(8).PageVisible = False
            End If
        End If

    End Sub

    'Load Internal Pipe Solution Parameters
    'stagnation and static pressure, velocity, etc

    Private Sub LoadInternalPipeSolutionParameters()

        'Setup the main Results Level Parameter Arrays

        'This List contains a series of the pipe profile parameters that
        'are available on a point-by-point basis along a length of pipe.

        'These codes correspond to the internal PIPEOUTPUT system.

        NumInternalPipeResults = 12

        ' Entries are addressed by fixed index elsewhere in this form (the gradeline list uses 0,
        ' 1 and 3), so an index must keep its meaning. Twelve slots give indices 0 to 11, and
        ' index 9 is not assigned here.
        ReDim Graphics.PipeProfileParameters(NumInternalPipeResults - 1)

        With Graphics.PipeProfileParameters(0)
            .Description = "Energy Gradeline" : .InletPipeOutputType = 29 : .OutletPipeOutputType = 30
        End With

        With Graphics.PipeProfileParameters(1)
            .Description = "Elevation" : .InletPipeOutputType = 130 : .OutletPipeOutputType = 131
        End With

        With Graphics.PipeProfileParameters(2)
            ' One code serves both ends when the value does not differ between inlet and outlet,
            ' e.g. 86 for friction factor.
            .Description = "Friction Factor" : .InletPipeOutputType = 86 : .OutletPipeOutputType = 86
        End With

        With Graphics.PipeProfileParameters(3)
            .Description = "Hydraulic Gradeline" : .InletPipeOutputType = 27 : .OutletPipeOutputType = 28
        End With

        With Graphics.PipeProfileParameters(4)
            .Description = "Mass Flow Rate" : .InletPipeOutputType = 4 : .OutletPipeOutputType = 4
        End With

        With Graphics.PipeProfileParameters(5)
            .Description = "Stagnation Pressure" : .InletPipeOutputType = 11 : .OutletPipeOutputType = 12
        End With

        With Graphics.PipeProfileParameters(6)
            .Description = "Static Pressure" : .InletPipeOutputType = 8 : .OutletPipeOutputType = 9
        End With

        With Graphics.PipeProfileParameters(7)
            .Description = "Residence Time" : .InletPipeOutputType = 128 : .OutletPipeOutputType = 128
        End With

        With Graphics.PipeProfileParameters(8)
            .Description = "Reynolds Number" : .InletPipeOutputType = 89 : .OutletPipeOutputType = 89
        End With

        With Graphics.PipeProfileParameters(10)
            .Description = "Velocity" : .InletPipeOutputType = 7 : .OutletPipeOutputType = 7
        End With

        With Graphics.PipeProfileParameters(11)
            .Description = "Volumetric Flow Rate" : .InletPipeOutputType = 3 : .OutletPipeOutputType = 3
        End With

    End Sub
End Class
