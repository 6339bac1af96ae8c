' Checks the graph settings on whichever tab is selected and marks each bad input with an error
' icon, and prepares the form for first use or reuse. ValidateMe reads only the selected tab. It
' returns False if any check fails, and the caller decides whether to go on. Init runs ReLoad
' first, then hides the tabs, re-attaches the page-visibility handlers and replaces DataGraphSet.
' ValidateMe reads that DataGraphSet at its end. Option Compare Text makes every string comparison
' in this file case-insensitive.
Option Compare Text

Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors
Imports MatLibFathom12V
Imports RENVEVIA

Partial Friend Class GraphData_Form
    Inherits Form

    ''' <summary>
    ''' Returns True when the selected tab's inputs are acceptable, or at once while LoadingParams
    ''' is set. Checks run inside a single Select Case True branch, so only the tab that matches
    ''' first is validated. A page that matches no branch adds no errors. Each failed check both
    ''' sets an error icon and sets ErrorFound. Checks keep running after a failure, so every bad
    ''' field on the tab is marked in one pass.
    ''' </summary>
    Public Function ValidateMe() As Boolean ' Check all parameters and show error providers on errors
        Dim ErrorFound As Boolean
        ' Parameters are being loaded, so nothing is checked. Icons left from an earlier call stay
        ' on screen because Clear below is skipped.
        If LoadingParams Then
            Return True
        End If

        ' No Return sits inside the Select, so this always pairs with the ResumeLayout after it.
        tab_Specs.SuspendLayout()
        ' Clears all icons, so only the errors from this pass remain visible.
        ErrorProvider1.Clear()
        ErrorProvider1.SetIconAlignment(pnl_Apply, ErrorIconAlignment.TopRight)
        ErrorProvider1.SetIconPadding(pnl_Apply, 8)

        ErrorFound = False
        Select Case True
            Case tab_Specs.SelectedTabPage Is tab_Gradeline ' Gradeline
                ' Path type index 0 means pipes are picked one by one in the checklist. Any other
                ' index means groups are picked in the grid.
                If cmb_GradelinePathType.SelectedIndex = 0 Then ' require 1 checked pipe
                    If chklst_GradelinePipes.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_GradelinePipes, "Pipe selection required")
                        ErrorFound = True
                    End If
                Else ' Verify one or more groups are selected
                    Dim GroupSelected As Boolean = False
                    ' One checked cell in column 0 of any scanned row is enough. The loop does not
                    ' stop early.
                    For i = 0 To (GRD_GradelinePipes.Rows - 1)
                        If GRD_GradelinePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then GroupSelected = True
                    Next
                    If GroupSelected = False Then
                        ErrorProvider1SetError(GRD_GradelinePipes, "Group selection required")
                        ErrorFound = True
                    End If
                End If

                ' In either transient analysis mode, choosing no animation is allowed only if Max
                ' or Min is checked.
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    If OPT_GradelineAnimateNone.Checked And chk_GradelineMax.Checked = False And chk_GradelineMin.Checked = False Then
                        ErrorFound = True
                        ErrorProvider1SetError(OPT_GradelineAnimateNone, "Max, Min or Animation selection required.")
                        ErrorProvider1SetError(chk_GradelineMax, "Max, Min or Animation selection required.")
                    End If
                End If

                If chklst_GradelineParameters.CheckedItems.Count = 0 Then
                    ErrorProvider1SetError(chklst_GradelineParameters, "Parameter required")
                    ErrorFound = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_Profile ' Profile
                Dim hasMaxMin As Boolean
                ' The parameter tree is told to require checks only in an XTS analysis with no
                ' animation chosen. ValidateMe then reads the tree with that setting in place.
                If opt_ProfileAnimateNone.Checked = True And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then 'TFS3951, only run transient steady state if run by itself not with max/min
                    tvw_ProfileParameters.RENVEVIANeedsChecks = True 'TFS3951
                Else
                    tvw_ProfileParameters.RENVEVIANeedsChecks = False
                End If

                ' A tree that passes counts as having Max/Min/Steady-State chosen for the
                ' animation rule below. A tree that fails marks the tab as bad and leaves
                ' hasMaxMin False.
                If tvw_ProfileParameters.ValidateMe Then 'TFS3735
                    hasMaxMin = True
                Else
                    ErrorFound = True
                End If


                If cmb_ProfilePathType.SelectedIndex = 0 Then ' require 1 checked pipe
                    If chklst_ProfilePipes.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_ProfilePipes, "Pipe selection required")
                        ErrorFound = True
                    End If
                Else ' Verify one or more groups are selected
                    Dim GroupSelected As Boolean = False
                    For i = 1 To (GRD_ProfilePipes.Rows - 1)
                        If GRD_ProfilePipes.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, 0) = CheckEnum.Checked Then GroupSelected = True
                    Next
                    If GroupSelected = False Then
                        ErrorProvider1SetError(GRD_ProfilePipes, "Group Selection required")
                        ErrorFound = True
                    End If
                End If

                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                    ' Validation also changes the input here. A checked Solver option that is
                    ' hidden is moved to Output before the animation rule is tested.
                    If Opt_ProfileAnimateSolver.Checked = True And Opt_ProfileAnimateSolver.Visible = False Then Opt_ProfileAnimateOutput.Checked = True
                    If opt_ProfileAnimateNone.Checked And hasMaxMin = False Then
                        ErrorFound = True
                        ErrorProvider1SetError(opt_ProfileAnimateNone, "Animation selection required when Max/Min/Steady-State not selected.")
                        ErrorProvider1SetError(lbl_ProfileMaxMin, "Animation selection required when Max/Min/Steady-State not selected.")
                    End If
                End If

                ' Called directly with Nothing for the event args. It runs whether or not errors
                ' were found.
                lbl_TextChanged(lbl_ProfileScenario, Nothing)

            Case tab_Specs.SelectedTabPage Is tab_Solutions ' TFS 3179
                ' Index 0 lists pipes and any other index lists junctions. The label and the error
                ' text follow that choice. Both cases need at least one checked component.
                If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
                    lbl_SolutionsComponents.Text = "Pipes:"
                    If chklst_SolutionsComponents.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_SolutionsComponents, "Pipe Selection required")
                        ErrorFound = True
                    End If
                Else
                    lbl_SolutionsComponents.Text = "Junctions:"
                    If chklst_SolutionsComponents.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_SolutionsComponents, "Junction selection required")
                        ErrorFound = True
                    End If
                End If
                If chklst_SolutionsParameters.CheckedItems.Count = 0 Then
                    ErrorProvider1SetError(chklst_SolutionsParameters, "Parameter required")
                    ErrorFound = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_PvS ' P v S
                'Check Pump Selection
                If cmb_PvSCurveType.SelectedIndex > 0 And cmb_PvSCurveType.SelectedIndex < 3 Then
                    If (chklst_PvSMultiplePumps.CheckedItems.Count = 0) Then
                        ' Curve type index 1 or 2 uses the multi-pump list. If that list has
                        ' nothing checked, the pumps checked in the pump tree are copied in by
                        ' their Tag before the list is tested. So a tree selection alone can
                        ' satisfy this check.
                        For Each pump In tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, False)
                            chklst_PvSMultiplePumps.AFTListSetCheckedItem(pump.Tag)
                        Next
                    End If
                    If chklst_PvSMultiplePumps.CheckedItems.Count = 0 Then
                        ErrorProvider1SetError(chklst_PvSMultiplePumps, "Pump selection required")
                        ErrorFound = True
                    End If
                Else
                    ' Any other curve type, including index 0 or 3 and up, needs a pump selected
                    ' in the single-pump list.
                    If lst_PvSSinglePumps.SelectedItems.Count = 0 Then
                        ErrorProvider1SetError(lst_PvSSinglePumps, "Pump selection required")
                        ErrorFound = True
                    End If
                End If
                ' The multi-pump tree is validated whatever the curve type is.
                If tvw_PVSMultiPump.ValidateMe = False Then
                    ErrorFound = True
                End If
                ' Valid range is 2 to 9999: "9999" passes, while "10000" and "1" fail. Math.Round
                ' rounds to even, so "2.5" becomes 2 and passes.
                If IsNumeric(cmb_PvSDataPoints.Text) Then        'TFS3597
                    If Math.Round(CDbl(cmb_PvSDataPoints.Text)) < 10000 And Math.Round(CDbl(cmb_PvSDataPoints.Text)) >= 2 Then
                    Else
                        ErrorProvider1SetError(cmb_PvSDataPoints, "Invalid Value")
                        ErrorFound = True
                    End If
                Else
                    ErrorProvider1SetError(cmb_PvSDataPoints, "Numeric Value Required")
                    ErrorFound = True
                End If
                ' Refreshes which P v S controls show each time this tab is validated, pass or
                ' fail.
                ShowOrHidePVSControls()
            Case tab_Specs.SelectedTabPage Is tab_SystemCurve ' System Curve
                ' An index of -1 means no junction is chosen. Any real entry passes.
                If cmb_SystemJunctions.SelectedIndex = -1 Then
                    ErrorProvider1SetError(cmb_SystemJunctions, "Junction selection required")
                    ErrorFound = True
                End If
                If IsNumeric(txt_SystemFlowStart.Text) = False Then
                    ErrorProvider1SetError(txt_SystemFlowStart, "Numeric Value required")
                    ErrorFound = True
                End If
                If IsNumeric(txt_SystemFlowEnd.Text) = False Then
                    ErrorProvider1SetError(txt_SystemFlowEnd, "Numeric Value required")
                    ErrorFound = True
                End If
                ' The order test runs only when both fields are numeric. CDbl follows the current
                ' culture, as IsNumeric does.
                If ErrorFound Then
                Else
                    If CDbl(txt_SystemFlowEnd.Text) <= CDbl(txt_SystemFlowStart.Text) Then
                        ErrorProvider1SetError(txt_SystemFlowEnd, "Value must be greater than Start Flow")
                        ErrorFound = True
                    End If
                End If

            Case tab_Specs.SelectedTabPage Is tab_SlurrySystem ' System Curve
                ' Same pattern as the system curve: both bounds must be numeric before the end
                ' value is compared with the start. For example, start 5 and end 5 fails, and
                ' start 5 and end 5.1 passes.
                If IsNumeric(txt_SlurryEnd.Text) = False Then
                    ErrorProvider1SetError(txt_SlurryEnd, "Numeric Value required")
                    ErrorFound = True
                End If
                If IsNumeric(txt_SlurryStart.Text) = False Then
                    ErrorProvider1SetError(txt_SlurryStart, "Numeric Value required")
                    ErrorFound = True
                End If
                If ErrorFound Then
                Else
                    If CDbl(txt_SlurryEnd.Text) <= CDbl(txt_SlurryStart.Text) Then
                        ErrorProvider1SetError(txt_SlurryEnd, "Value must be greater than start value")
                        ErrorFound = True
                    End If
                End If
                ' Uses the same 2 to 9999 rounded range as the P v S data points.
                If IsNumeric(cmb_SlurryDataPoints.Text) Then        'TFS3597
                    If Math.Round(CDbl(cmb_SlurryDataPoints.Text)) < 10000 And Math.Round(CDbl(cmb_SlurryDataPoints.Text)) >= 2 Then
                    Else
                        ErrorProvider1SetError(cmb_SlurryDataPoints, "Invalid Value")
                        ErrorFound = True
                    End If
                Else
                    ErrorProvider1SetError(cmb_SlurryDataPoints, "Numeric Value Required")
                    ErrorFound = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_XTS ' Transient Curve
                ' Choosing All Times skips the start and stop checks completely.
                If opt_XTSTimeRange_AllTimes.Checked = False Then
                    If IsNumeric(txt_XTSTimeRangeStart.Text) = False Then
                        ErrorProvider1SetError(txt_XTSTimeRangeStart, "Numeric Value required")
                        ErrorFound = True
                    End If
                    If IsNumeric(txt_XTSTimeRangeStop.Text) = False Then
                        ErrorProvider1SetError(txt_XTSTimeRangeStop, "Numeric Value required")
                        ErrorFound = True
                    End If
                    If ErrorFound Then
                    Else
                        If CDbl(txt_XTSTimeRangeStop.Text) <= CDbl(txt_XTSTimeRangeStart.Text) Then
                            ErrorProvider1SetError(txt_XTSTimeRangeStop, "Value must be greater than start value")
                            ErrorFound = True
                        End If
                    End If
                End If
                ' The count can never be negative, so this fails only when nothing is checked.
                If chklst_XTSObjects.CheckedItems.Count <= 0 Then
                    ErrorProvider1SetError(chklst_XTSObjects, "Selection required")
                    ErrorFound = True
                End If
                lbl_TextChanged(lbl_XTSScenario, Nothing)


            Case tab_Specs.SelectedTabPage Is tab_TransientJct ' Junction History
                ' ErrorFound may already be True from this tree check. In that case the
                ' stop-after-start test below is skipped even when both times are numeric.
                If tvw_TransientJunctionParameters.ValidateMe = False Then 'TFS3735
                    ErrorFound = True
                End If

                If opt_TransientJunctionsTimeAllTimes.Checked = False Then
                    If IsNumeric(txt_TransientJunctionsStartTime.Text) = False Then
                        ErrorProvider1SetError(txt_TransientJunctionsStartTime, "Numeric Value required")
                        ErrorFound = True
                    End If
                    If IsNumeric(txt_TransientJunctionsStoptime.Text) = False Then
                        ErrorProvider1SetError(txt_TransientJunctionsStoptime, "Numeric Value required")
                        ErrorFound = True
                    End If
                    If ErrorFound Then
                    Else
                        If CDbl(txt_TransientJunctionsStoptime.Text) <= CDbl(txt_TransientJunctionsStartTime.Text) Then
                            ErrorProvider1SetError(txt_TransientJunctionsStoptime, "Value must be greater than start value")
                            ErrorFound = True
                        End If
                    End If
                End If
                ' Any item in the list counts, checked or not. The icon goes on the button panel,
                ' not on the list.
                If lst_TransientJunctions.Items.Count <= 0 Then
                    ErrorProvider1SetError(pnl_TransientJunctionsBtns, "Selection required")
                    ErrorFound = True
                End If

                lbl_TextChanged(lbl_TransientJunctionsScenario, Nothing)

            Case tab_Specs.SelectedTabPage Is tab_TransientPipe
                ' As with junctions, a failed parameter tree also skips the time-order test below.
                If tvw_TransientPipeParameters.ValidateMe = False Then 'TFS3735
                    ErrorFound = True
                End If
                If opt_TransientPipeStartStoptimeAllTimes.Checked = False Then
                    If IsNumeric(txt_TransientPipeStartTime.Text) = False Then
                        ErrorProvider1SetError(txt_TransientPipeStartTime, "Numeric Value required")
                        ErrorFound = True
                    End If
                    If IsNumeric(txt_TransientPipeStoptime.Text) = False Then
                        ErrorProvider1SetError(txt_TransientPipeStoptime, "Numeric Value required")
                        ErrorFound = True
                    End If
                    If ErrorFound Then
                    Else
                        If CDbl(txt_TransientPipeStoptime.Text) <= CDbl(txt_TransientPipeStartTime.Text) Then
                            ErrorProvider1SetError(txt_TransientPipeStoptime, "Value must be greater than start value")
                            ErrorFound = True
                        End If
                    End If
                End If
                If lst_TransientPipeSections.Items.Count <= 0 Then
                    ErrorProvider1SetError(pnl_TransientPipeSelectBtns, "Selection required")
                    ErrorFound = True
                End If
                lbl_TextChanged(lbl_TransientPipeScenarios, Nothing)

            Case tab_Specs.SelectedTabPage Is tab_PFA ' PFA
                ' The icon is placed on the panel that holds the list.
                If lst_PFAPipeStationSelected.Items.Count <= 0 Then
                    ErrorProvider1SetError(pnl_PFAPipeStationSelectedList, "Selection required")
                    ErrorFound = True
                End If

            Case tab_Specs.SelectedTabPage Is tab_Forces ' Forces
                ' At least one force entry must be checked.
                If chklst_Forces.CheckedItems.Count <= 0 Then
                    ErrorProvider1SetError(chklst_Forces, "Selection required")
                    ErrorFound = True
                End If
                lbl_TextChanged(lbl_ForcesScenario, Nothing)

        End Select
        tab_Specs.ResumeLayout()
        tab_Specs.Invalidate()
        ' Icons only come from the tab checks. The XTS rule below can return False without showing
        ' any icon.
        If ErrorFound Then Return False
        ' When no graph set exists yet, passing the tab checks is enough.
        If DataGraphSet Is Nothing Then Return True
        ' A transient XTS graph fails while its tab page is hidden, whatever the other inputs are.
        If DataGraphSet.GraphType = formusageEnum.formusageTransientXTSData And tab_XTS.PageVisible = False Then ErrorFound = True
        Return Not ErrorFound
    End Function

    ''' <summary>
    ''' Used for every error in ValidateMe. Padding of -32 moves the icon inward so it sits over the
    ''' control's top-right corner. The panels in ValidateMe get 8 instead. Each message also goes
    ''' to MsgBoxtoErrorMsg, so one call happens per flagged control.
    ''' </summary>
    Public Sub ErrorProvider1SetError(ctrl As Control, errmsg As String)
        ErrorProvider1.SetIconPadding(ctrl, -32)
        ErrorProvider1.SetIconAlignment(ctrl, ErrorIconAlignment.TopRight)
        ErrorProvider1.SetError(ctrl, errmsg)
        MsgBoxtoErrorMsg(errmsg)
    End Sub

    ''' <summary>
    ''' Applies the icons, click handlers, loaded parameters and panel visibility. Init calls it
    ''' first, and it can also be run again on its own.
    ''' </summary>
    Public Sub ReLoad() '(Form_Load added to Init)
        lbl_Error.Text = ""         'TFS 1686
        ' Any limit below 10000 is replaced. For example, 0 or 9999 becomes 500000, while 10000
        ' stays as it is.
        If GraphMaxTotalPoints < 10000 Then GraphMaxTotalPoints = 500000

        chklst_ProfilePipes.DrawMode = DrawMode.OwnerDrawVariable 'TFS 3420
        ' 'TFS4470 ShapeSelect Icon
        opt_DisplayPairs_ShowApplied.Image = My.Resources.renvevia16_showSelected
        opt_DisplayPairs_ShowAll.Image = My.Resources.renvevia16_showAll

        'icon easy to see
        btn_Apply.Image = My.Resources.renvevia16_Check_Blue

        ' Hides the parameter label's collapse button and turns off its button clicks.
        lbl_ProfileParameter.RENVEVIACollapseButton.Visible = False
        lbl_ProfileParameter.SuppressButtonClick = True 'hide the buton

        ' Click handlers are attached only when the form is not shown modally.
        If Modal = False Then 'TFS3030
            Call InitializeClickHandlers()
        End If

        ' An empty parameter string skips loading, and the controls keep their current state.
        If GraphParametersString = "" Then
        Else
            GraphParamsLoad(GraphParametersString)
        End If
        ' These visibility settings run after GraphParamsLoad, so they are the values left in
        ' place when ReLoad returns. Profile and XTS scenario panels are shown, and the junction,
        ' pipe and forces panels are hidden.
        pnl_ProfileScenario.Visible = True 'TFS 3506
        pnl_ProfileScenarios.Visible = True 'TFS 3506

        pnl_TransientJunctionsScenarios.Visible = False
        pnl_TransientJctScenario.Visible = False

        pnl_TransientPipeScenario.Visible = False

        pnl_TransientPipeScenarios.Visible = False

        pnl_ForcesScenario.Visible = False
        pnl_ForcesScenarios.Visible = False

        pnl_XTSScenario.Visible = True
        pnl_XTSScenarios.Visible = True
    End Sub

    ''' <summary>
    ''' Runs ReLoad, then puts the form in its starting state. The tabs and bottom panel are hidden
    ''' and the directions label fills the form.
    ''' </summary>
    Public Sub Init() '(Form_Load)
        ReLoad()

        tab_Specs.Visible = False
        pnlBottom.Visible = False
        lbl_Directions.Visible = True
        lbl_Directions.Dock = DockStyle.Fill
        lbl_XTSParameterFilter.Visible = False
        cmb_XTSParameterFilter.Visible = False
        '====================================================================
        'icon easy to see
        btn_Apply.Image = My.Resources.renvevia16_Check_Blue
        mnuGenerate.Image = My.Resources.renvevia16_Check_Blue
        '============================================================

        'First remove old handlers.  do this to avoide multiple occurances of same handler
        RemoveHandler tab_PvS.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_SystemCurve.VisibleChanged, AddressOf PageVisibleChanged 'TFS3217
        RemoveHandler tab_TransientPipe.VisibleChanged, AddressOf PageVisibleChanged 'TFS3217
        RemoveHandler tab_TransientJct.VisibleChanged, AddressOf PageVisibleChanged 'TFS3217
        RemoveHandler tab_Profile.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Gradeline.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Solutions.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_XTS.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_Forces.VisibleChanged, AddressOf PageVisibleChanged
        RemoveHandler tab_PFA.VisibleChanged, AddressOf PageVisibleChanged


        AddHandler tab_PvS.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_SystemCurve.VisibleChanged, AddressOf PageVisibleChanged 'TFS3217
        AddHandler tab_TransientPipe.VisibleChanged, AddressOf PageVisibleChanged 'TFS3217
        AddHandler tab_TransientJct.VisibleChanged, AddressOf PageVisibleChanged 'TFS3217
        AddHandler tab_Profile.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Gradeline.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Solutions.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_XTS.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_Forces.VisibleChanged, AddressOf PageVisibleChanged
        AddHandler tab_PFA.VisibleChanged, AddressOf PageVisibleChanged

        ' Each tab uses a fixed slot in GraphIcons shifted by GraphIconsloaded. For example, with
        ' an offset of 11, tab_PvS uses image 11 and tab_PFA uses image 21. Transient Pipe takes
        ' slot 2 and Transient Junction takes slot 3.
        tab_PvS.Image = Graph.GraphIcons.Images(0 + Graph.GraphIconsloaded)
        tab_SystemCurve.Image = Graph.GraphIcons.Images(1 + Graph.GraphIconsloaded)
        tab_TransientJct.Image = Graph.GraphIcons.Images(3 + Graph.GraphIconsloaded)
        tab_TransientPipe.Image = Graph.GraphIcons.Images(2 + Graph.GraphIconsloaded)
        tab_Profile.Image = Graph.GraphIcons.Images(4 + Graph.GraphIconsloaded)
        tab_Gradeline.Image = Graph.GraphIcons.Images(5 + Graph.GraphIconsloaded)
        tab_Solutions.Image = Graph.GraphIcons.Images(6 + Graph.GraphIconsloaded)
        tab_XTS.Image = Graph.GraphIcons.Images(7 + Graph.GraphIconsloaded)
        tab_SlurrySystem.Image = Graph.GraphIcons.Images(8 + Graph.GraphIconsloaded)
        tab_Forces.Image = Graph.GraphIcons.Images(9 + Graph.GraphIconsloaded)
        tab_PFA.Image = Graph.GraphIcons.Images(10 + Graph.GraphIconsloaded)

        ' Runs before the grid styling below, so the grid settings that follow are applied after
        ' it.
        SetFonts(Me)
        SetFormStyles(Me, 0)

        '---------------------------------------------------------------
        'provide unique look for c1flexgrids but not force hosts to change
        GRD_GradelinePipes.VisualStyle = VisualStyle.Custom
        GRD_ProfilePipes.VisualStyle = VisualStyle.Custom
        grd_SolutionsComponents.VisualStyle = VisualStyle.Custom
        GRD_ForcesGraphData.VisualStyle = VisualStyle.Custom


        ' Gives all four grids the same single border and white background.
        GRD_GradelinePipes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_ProfilePipes.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grd_SolutionsComponents.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        GRD_ForcesGraphData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle

        GRD_GradelinePipes.BackColorBkg = Color.White
        GRD_ProfilePipes.BackColorBkg = Color.White
        grd_SolutionsComponents.BackColorBkg = Color.White
        GRD_ForcesGraphData.BackColorBkg = Color.White

        '---------------------------------------------------------------
        Me.ForeColor = SystemColors.WindowText 'TFS #7848
        ' Resets the remembered graph type and creates new graph and transient objects.
        ' ValidateMe's final XTS check reads this new DataGraphSet.
        GraphTypeLastTime = -1
        DataGraphSet = New Graph_Cls()
        FORMGraph.GraphGrTransObj = New GraphTransient()
        ' Marks the graph data as not loaded yet for the newly created objects.
        GraphDataLoaded = False

    End Sub

End Class
