' Event handlers and setters for the graph-data form's object lists, the forces pair grid,
' start/stop time options, axis unit combo boxes, the slurry axis range and restoring saved graph
' settings. Most handlers do not redraw anything themselves: they set DirtyBottomTitle,
' DirtyLeftTitle or DirtySet and usually call ValidateMe. The XTS list buttons snapshot the
' checked items before changing them and compare afterwards, so DirtySet turns True only on a real
' change. The SetComboBoxes* methods must select a parameter and run its change handler before
' they pick a unit for it. Option Compare Text makes string comparisons here, including the Select
' Case on slurry parameter names, ignore case.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so a Handles clause can attach to them; in this file only the transient
    ''' pipe X and Y unit handlers use Handles.
    ''' </summary>
    Public WithEvents cmb_TransientJunctionsYUnits As AFTUnitComboBox
    Public WithEvents cmb_ProfileYUnits As AFTUnitComboBox
    Public WithEvents lbl_SlurryStart As Label
    Public WithEvents lbl_SlurryOperatingPoint As Label
    Public WithEvents lbl_SlurryVsm As Label
    Public WithEvents lbl_SlurryInverseTime As Label
    Public WithEvents txt_Stoptimeforce As TextBox
    Public WithEvents txt_StartTimeForce As TextBox
    Public WithEvents opt_StartStoptimeForce_AllTimes As RadioButton
    Public WithEvents opt_StartStoptimeForce_UserSpecified As RadioButton
    Public WithEvents cmb_XUnits_Forces As AFTUnitComboBox
    Public WithEvents opt_DisplayPairs_ShowApplied As RadioButton
    Public WithEvents opt_DisplayPairs_ShowAll As RadioButton
    Public WithEvents LBL_SystemFlowUnits As Label
    Public WithEvents cmb_TransientPipeParameters As AFTComboBox
    Public WithEvents CHK_TransientPipeDesignAlerts As CheckBox
    Public WithEvents cmb_TransientJunctionsParameter As AFTComboBox
    Public WithEvents chk_TransientJunctionsDesignAlerts As CheckBox
    Public WithEvents cmb_TransientPipeYUnitsY2 As AFTUnitComboBox
    Public WithEvents cmb_TransientJunctionsY2Units As AFTUnitComboBox
    Public WithEvents cmb_ProfileY2Units As AFTUnitComboBox
    Public WithEvents lbl_ForcesTimes As Label

    ''' <summary>
    ''' While DirtySet is False, the current checks are stored first and compared after SelectList,
    ''' so DirtySet becomes True only if the checks changed. Once DirtySet is True both steps are
    ''' skipped, and nothing here sets it back to False.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_All_Click(sender As Object, e As EventArgs)
        If DirtySet = False Then Call StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        ' The value of the selected type item picks the third SelectList argument: False for
        ' transient pipes, True for every other type.
        Select Case cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value
            Case ComponentData.objtypesEnum.objtypePipeTransient
                Call SelectList(0, chklst_XTSObjects, False)
            Case Else 'all other types
                Call SelectList(0, chklst_XTSObjects, True)
        End Select
        If DirtySet = False Then DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)

        ' Clears the highlighted row only; the check marks set by SelectList stay as they are.
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same snapshot, apply and compare sequence as the All button, using SelectList mode 2.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_Invert_Click(sender As Object, e As EventArgs)
        If DirtySet = False Then Call StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)

        Select Case cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value
            Case ComponentData.objtypesEnum.objtypePipeTransient
                Call SelectList(2, chklst_XTSObjects, False)
            Case Else
                Call SelectList(2, chklst_XTSObjects, True)
        End Select
        If DirtySet = False Then DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, using SelectList mode 1.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_None_Click(sender As Object, e As EventArgs)
        If DirtySet = False Then Call StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)

        Select Case cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value
            Case ComponentData.objtypesEnum.objtypePipeTransient
                Call SelectList(1, chklst_XTSObjects, False)
            Case Else
                Call SelectList(1, chklst_XTSObjects, True)
        End Select
        If DirtySet = False Then DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, using SelectList mode 4.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_Special_Click(sender As Object, e As EventArgs)
        If DirtySet = False Then Call StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        Select Case cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value
            Case ComponentData.objtypesEnum.objtypePipeTransient
                Call SelectList(4, chklst_XTSObjects, False)
            Case Else
                Call SelectList(4, chklst_XTSObjects, True)
        End Select
        If DirtySet = False Then DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Same sequence as the All button, using SelectList mode 3.
    ''' </summary>
    Private Sub BTN_SelectListTransientXTS_Workspace_Click(sender As Object, e As EventArgs)
        If DirtySet = False Then Call StoreListSelections(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)

        Select Case cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value
            Case ComponentData.objtypesEnum.objtypePipeTransient
                Call SelectList(3, chklst_XTSObjects, False)
            Case Else
                Call SelectList(3, chklst_XTSObjects, True)
        End Select

        If DirtySet = False Then DirtySet = CheckListSelectionChanged(chklst_XTSObjects, NumSelectedObjects, SelectedObjects)
        chklst_XTSObjects.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Reloads both Y parameter lists for the selected object type, allowing steady-state entries,
    ''' then refreshes the XTS parameters from the Y list and revalidates.
    ''' </summary>
    Private Sub cmb_XTSParameterFilter_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim Type As ComponentData.objtypesEnum
        Dim allowsteadystate As Boolean

        Type = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value
        ' A negative type value ends the handler before any list is reloaded, so DirtySet is left
        ' unchanged in that case.
        If Type < 0 Then Exit Sub
        allowsteadystate = True
        Output_Mod.LoadOutputParametersIntoList(cmb_XTSParameterY, Type, allowsteadystate, False)
        Output_Mod.LoadOutputParametersIntoList(cmb_XTSParameterY2, Type, allowsteadystate, False)
        ' The "(none)" entry carries -1, the same value SetComboBoxesProfile tests on param.Y2 for
        ' a single-axis graph; selecting it leaves the second axis empty by default.
        cmb_XTSParameterY2.AFTList.Insert(0, New AFTListItem("(none)", -1))
        cmb_XTSParameterY2.AFTListSetSelectedItem(-1, True)

        LoadXTSParameters(cmb_XTSParameterY)
        ValidateMe()
        ' Set unconditionally, because the parameter lists were rebuilt even when the same items
        ' come back.
        DirtySet = True
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the radio button being cleared as well as the one being set, so
    ''' only the newly checked button does any work.
    ''' </summary>
    Private Sub OPT_StartStopTimeForce_AllTimes_CheckedChanged(sender As Object, e As EventArgs)
        If opt_StartStoptimeForce_AllTimes.Checked = False Then Exit Sub
        tl_ForcesTimes.Visible = False
        lbl_ForcesTimes.Visible = False
        tl_ForcesTimes.Enabled = False
        lbl_ForcesTimes.Enabled = False

        ' Hiding the time table changes the layout, so the form is resized after the visibility
        ' change.
        ResizeMe()

    End Sub

    Private Sub OPT_StartStopTimeForce_UserSpecified_CheckedChanged(sender As Object, e As EventArgs)

        ' Same guard as the All Times option; only the button that has just become checked
        ' proceeds.
        If opt_StartStoptimeForce_UserSpecified.Checked = False Then Exit Sub

        tl_ForcesTimes.Visible = True
        lbl_ForcesTimes.Visible = True
        tl_ForcesTimes.Enabled = True
        lbl_ForcesTimes.Enabled = True
        'set default values for the inital selections.
        If String.IsNullOrEmpty(txt_StartTimeForce.Text) = True Then
            txt_StartTimeForce.Text = ToSTR(TransientControl.StartTime * GetConversionFactor(24, TransientControl.TimeUnits, cmb_XUnits_Forces.AFTListSelectedNameText))
        End If
        If String.IsNullOrEmpty(txt_Stoptimeforce.Text) = True Then
            ' The conversion happens only here. Changing cmb_XUnits_Forces later only sets
            ' DirtyBottomTitle and does not rescale these texts.
            txt_Stoptimeforce.Text = ToSTR(TransientControl.StopTime * GetConversionFactor(24, TransientControl.TimeUnits, cmb_XUnits_Forces.AFTListSelectedNameText))
        End If

        ResizeMe()

    End Sub

    ''' <summary>
    ''' One range call sets the check in column 0 for rows 1 through Rows-1, so row 0 is never
    ''' changed. When Rows is 1 the range is empty.
    ''' </summary>
    Private Sub BTN_SelectGridPair_All_Click(sender As Object, e As EventArgs)
        Dim j As Integer
        j = 0 'no fancy selection
        With GRD_ForcesGraphData
            .Cell(CellPropertySettings.flexcpChecked, 1, j, .Rows - 1, j) = CellCheckedSettings.flexChecked
        End With

        ' Called after every change to the grid checks in these handlers, so the force check list
        ' follows the grid.
        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' Each row must be toggled separately because rows can differ, so this cannot use the single
    ''' range assignment the All and None buttons use.
    ''' </summary>
    Private Sub BTN_SelectGridPair_Invert_Click(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim j As Integer
        j = 0
        With GRD_ForcesGraphData
            For i = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, i, j, i, j) = CellCheckedSettings.flexChecked Then
                    .Cell(CellPropertySettings.flexcpChecked, i, j, i, j) = CellCheckedSettings.flexUnchecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, i, j, i, j) = CellCheckedSettings.flexChecked
                End If
            Next i
        End With

        SetForceCheckList()
    End Sub

    Private Sub BTN_SelectGridPair_None_Click(sender As Object, e As EventArgs)
        Dim j As Integer
        j = 0
        With GRD_ForcesGraphData
            .Cell(CellPropertySettings.flexcpChecked, 1, j, .Rows - 1, j) = CellCheckedSettings.flexUnchecked
        End With

        SetForceCheckList()
    End Sub

    ''' <summary>
    ''' ShowAll passes False and ShowApplied passes True to HideGridUncheckedRows, both for column 0
    ''' of the forces grid; each acts only when its own button becomes checked.
    ''' </summary>
    Private Sub OPT_DisplayPairs_ShowAll_CheckedChanged(sender As Object, e As EventArgs)
        If opt_DisplayPairs_ShowAll.Checked = False Then Exit Sub
        Call HideGridUncheckedRows(GRD_ForcesGraphData, 0, False)
    End Sub

    Private Sub OPT_DisplayPairs_ShowApplied_CheckedChanged(sender As Object, e As EventArgs)
        If opt_DisplayPairs_ShowApplied.Checked = False Then Exit Sub
        Call HideGridUncheckedRows(GRD_ForcesGraphData, 0, True)
    End Sub


    Private Sub CMB_XUnits_PumpVsSystem_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' The title is marked dirty before the Nothing check, so it is flagged even when the rest
        ' of the handler is skipped.
        DirtyBottomTitle = True

        ' With no unit list loaded, none of the flow data, list boxes or labels are updated.
        If cmb_PvSXUnits.AFTList Is Nothing = True Then Exit Sub
        'fix the pump list
        Call UpdatePumpFlowData()
        Call UpdatePumpListBox()


        'fix the control valve List
        Call UpdateControlValveFlowData()
        Call UpdateControlValveListBox()

        'reset spinbuttons =(complicated by MDOT not linear conversion)
        If GetOptionGD(pnl_PvSFlowRange) = 0 Then opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs)

        'change label artwork
        lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.AFTListSelectedNameText
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Owner-draw handler for the slurry X unit list. Unit names get "^-1" appended while
    ''' lbl_SlurryInverseTime is visible. For index -1, only the background is painted.
    ''' </summary>
    Private Sub cmb_XUnits_SlurrySystem_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs)
        Dim teststring As String

        e.DrawBackground()
        If e.Index = -1 Then Exit Sub
        If lbl_SlurryInverseTime.Visible = True Then
            teststring = cmb_SlurryXUnits.Items(e.Index).name & "^-1"
            e.Graphics.DrawString(teststring, e.Font, Brushes.Black, e.Bounds.Location)
        Else
            teststring = cmb_SlurryXUnits.Items(e.Index).name
            e.Graphics.DrawString(teststring, e.Font, Brushes.Black, e.Bounds.Location)
        End If
    End Sub

    ''' <summary>
    ''' Converts the stored slurry operating point (Vel) and the SlurryVsm value (VSM) into the
    ''' selected X unit, shows them, and then fills the start and end boxes with a range around
    ''' them.
    ''' </summary>
    Private Sub CMB_XUnits_SlurrySystem_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim Scenario As String
        Dim VSM As Single


        Dim Mdot As Single
        Dim Vel As Single

        DirtyBottomTitle = True
        ' With no unit selected, only DirtyBottomTitle is set.
        If cmb_SlurryXUnits.SelectedIndex = -1 Then Exit Sub
        'change label artwork
        lbl_SlurryStart.Text = cmb_SlurryXUnits.AFTListSelectedNameDisplayText
        VSM = 0

        ' Vel holds the operating point in whichever quantity is chosen, not only velocity. Any
        ' name not listed below leaves both Vel and VSM at 0.
        Scenario = cmb_SlurryFlowParameter.AFTListSelectedNameText
        Select Case Scenario
            Case "Mass Flowrate"
                Vel = SlurryMdot
                Vel *= Convert_from_lbm_s(cmb_SlurryXUnits.AFTListSelectedNameText, -1)
                ' VSM is scaled by the ratio of the chosen quantity to velocity; for example,
                ' SlurryVsm 4, SlurryV 10 and SlurryMdot 50 give 20 before unit conversion.
                VSM = SlurryVsm / SlurryV * SlurryMdot
                VSM *= Convert_from_lbm_s(cmb_SlurryXUnits.AFTListSelectedNameText, -1)
            Case "Velocity"
                Vel = SlurryV
                Vel *= Convert_From_FPS(cmb_SlurryXUnits.AFTListSelectedNameText)
                VSM = SlurryVsm
                VSM *= Convert_From_FPS(cmb_SlurryXUnits.AFTListSelectedNameText)
            Case "Volumetric Flowrate"
                Vel = SlurryQ
                Vel *= Convert_From_CFS(cmb_SlurryXUnits.AFTListSelectedNameText)
                VSM = SlurryVsm / SlurryV * SlurryQ
                VSM *= Convert_From_CFS(cmb_SlurryXUnits.AFTListSelectedNameText)
            Case "8V/D"
                ' For example, SlurryV 8 and SlurryID 0.5 give 8*8/0.5 = 128 before conversion.
                ' Both values are divided by the seconds factor because the unit is an inverse
                ' time.
                Vel = (8! * SlurryV) / SlurryID
                Vel /= Convert_From_seconds(cmb_SlurryXUnits.AFTListSelectedNameText)
                VSM = (8! * SlurryVsm) / SlurryID
                VSM /= Convert_From_seconds(cmb_SlurryXUnits.AFTListSelectedNameText)
                ' Matches the "^-1" suffix that the owner-draw handler adds to the list entries.
                lbl_SlurryStart.Text &= "^-1"

            Case Else
        End Select

        Dim strvel, strvsm As String
        strvel = FormattedNumber(Vel, Vel, Vel, 4)
        strvsm = FormattedNumber(VSM, VSM, VSM, 4)
        lbl_SlurryOperatingPoint.Text = strvel & " " & cmb_SlurryXUnits.AFTListSelectedNameDisplayText
        lbl_SlurryVsm.Text = strvsm & " " & cmb_SlurryXUnits.AFTListSelectedNameDisplayText
        ' The operating point becomes the upper bound of the range. In this branch both values are
        ' first passed through SwapSingle, VSM is reduced to 95% or 75% of itself depending on how
        ' it compares with 0.75*Vel, and Vel is doubled.
        If Vel < VSM Then
            SwapSingle(VSM, Vel)
            If VSM < 0.75 * Vel Then
                VSM *= 0.95
            Else
                VSM = VSM * 0.75
            End If
            Vel = 2.0F * Vel
        Else
            ' Otherwise, when the two values are within a ratio of 1.25, Vel is pushed up to
            ' 1.5*VSM. For example, Vel 10 and VSM 9 give a ratio of 1.11, so Vel becomes 13.5 and
            ' the range is 6.75 to 16.2; Vel 10 and VSM 4 give 3 to 12.
            If VSM > 0 Then
                If Vel / VSM < 1.25 Then Vel = VSM * 1.5
            End If
            VSM = VSM * 0.75
            Vel = Vel * 1.2
        End If

        ' These boxes are overwritten on every unit change, so a range the user typed is replaced.
        txt_SlurryStart.Text = FormattedNumber(VSM, VSM, VSM, 4)
        txt_SlurryEnd.Text = FormattedNumber(Vel, Vel, Vel, 4)
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_SystemCurve_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ' The system junction flow data is recomputed in the new unit before the list is reloaded
        ' from it.
        Call UpdateSystemJctFlowData()
        Call Load_SystemJctsIntoList()

        'change label artwork
        LBL_SystemFlowUnits.Text = cmb_SystemXUnits.AFTListSelectedNameText
        ValidateMe()
    End Sub


    '*
    '* This section covers the Y-axis units combobox changes
    '*
    Private Sub CMB_YUnits_EGLProfile_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Y unit handlers only mark the left axis title for rebuilding; most also revalidate, and
        ' the Forces and transient pipe handlers do not.
        ValidateMe()
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_YUnits_Forces_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
    End Sub

    Private Sub cmb_ProfileYUnits_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_PumpVsSystem_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_SlurrySystem_SelectedIndexChanged(sender As Object, e As EventArgs)
        ValidateMe()
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_YUnits_Solutions_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_SystemCurve_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_YUnits_TransientJct_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Bound through its Handles clause to the WithEvents control cmb_TransientPipeYUnits.
    ''' </summary>
    Private Sub CMB_YUnits_TransientPipe_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_TransientPipeYUnits.SelectedIndexChanged
        DirtyLeftTitle = True
    End Sub

    Private Sub CMB_YUnits_XTS_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyLeftTitle = True
        ValidateMe()
        ' For XTS, a unit change on either axis also counts as a data-set change, unlike the other
        ' graph types.
        DirtySet = True
    End Sub


    '*
    '* This section covers the bottom X-Axis units combobox changes
    '*
    Private Sub CMB_XUnits_EGLProfile_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
    End Sub


    Private Sub CMB_XUnits_Forces_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
    End Sub

    Private Sub CMB_XUnits_ProfilePath_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_Solutions_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
    End Sub

    Private Sub CMB_XUnits_TransientJct_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ' Runs the junction user-specified start/stop handler directly with Nothing for both
        ' arguments after the unit changes.
        Call OPT_StartStopTimeJct_UserSpecified_CheckedChanged(Nothing, Nothing)
    End Sub


    Private Sub CMB_XUnits_TransientPipe_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_TransientPipeXUnits.SelectedIndexChanged
        DirtyBottomTitle = True
        ' Same as the junction case, but for the pipe start/stop handler; this handler is bound
        ' through Handles.
        Call OPT_StartStopTimePipe_UserSpecified_CheckedChanged(Nothing, Nothing)
    End Sub


    Private Sub CMB_XUnits_XTS_SelectedIndexChanged(sender As Object, e As EventArgs)
        DirtyBottomTitle = True
        ValidateMe()
        DirtySet = True
    End Sub

    Private Sub Btn_showclick(sender As Object, e As EventArgs)
        Dim Result As Boolean
        Result = ShowGraph("")
        If Result = True Then
            ' Setting TopMost True and then False brings the main window to the front without
            ' leaving it pinned above other windows.
            FORMMDI.TopMost = True
            FORMMDI.TopMost = False
        End If
    End Sub


    ''' <summary>
    ''' Restores the profile graph controls from saved parameters. For each axis the parameter is
    ''' selected and its change handler is run before the unit is chosen by its display name, so the
    ''' unit list matches the parameter.
    ''' </summary>
    Public Sub SetComboBoxesProfile(ByVal param As GraphMultiParms)

        cmb_ProfileParameters.AFTListSetSelectedItem(param.Y1, True)
        cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParameters, Nothing)
        cmb_ProfileYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_ProfileParametersY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_ProfileParameters_SelectedIndexChanged(cmb_ProfileParametersY2, Nothing)

        cmb_ProfileY2Units.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)

        'set the maxmin menu correctly
        If param.Y2 = -1 Then
            ' For transient analyses, the max/min menu index is 1 for both, 2 for maximum only, 3
            ' for minimum only and 0 for neither. Non-transient analyses always get 0 with steady
            ' state checked.
            If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                If param.Y1Maximum = True And param.Y1Minimum = True Then
                    cmb_ProfileMaxMin.SelectedIndex = 1
                ElseIf param.Y1Maximum = True Then
                    cmb_ProfileMaxMin.SelectedIndex = 2
                ElseIf param.Y1Minimum = True Then
                    cmb_ProfileMaxMin.SelectedIndex = 3
                Else
                    cmb_ProfileMaxMin.SelectedIndex = 0
                End If
                chk_ProfileSteadyState.Checked = param.Y1SteadyState
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts

            Else
                cmb_ProfileMaxMin.SelectedIndex = 0
                chk_ProfileSteadyState.Checked = True ' not relevant unless transient
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts
            End If
        Else 'set the maxmin menu correctly
            If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then

                ' With two axes, the maximum flags of both axes are ORed, and so are the minimum
                ' flags. For example, Y1Maximum with Y2Minimum selects index 1.
                If (param.Y1Maximum = True Or param.Y2Maximum = True) And _
                    (param.Y1Minimum = True Or param.Y2Minimum = True) Then
                    cmb_ProfileMaxMin.SelectedIndex = 1 'max and min
                ElseIf (param.Y1Maximum = True Or param.Y2Maximum = True) Then
                    cmb_ProfileMaxMin.SelectedIndex = 2
                ElseIf (param.Y1Minimum = True Or param.Y2Minimum = True) Then
                    cmb_ProfileMaxMin.SelectedIndex = 3
                Else
                    cmb_ProfileMaxMin.SelectedIndex = 0
                End If
                chk_ProfileSteadyState.Checked = param.Y1SteadyState Or param.Y2SteadyState
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts

            Else
                cmb_ProfileMaxMin.SelectedIndex = 0
                chk_ProfileSteadyState.Checked = True
                chk_ProfileDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts
            End If
        End If
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
            ' Parameter value 15 on either axis forces steady state on in transient analyses,
            ' overriding the value set above.
            If param.Y1 = 15 Or param.Y2 = 15 Then chk_ProfileSteadyState.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Same select-then-handler-then-unit order as the profile setter, for the transient junction
    ''' graph.
    ''' </summary>
    Public Sub SetComboBoxesTransientJct(ByVal param As GraphMultiParms)
        cmb_TransientJunctionsParameter.AFTListSetSelectedItem(param.Y1, True)
        cmb_TransientJunctionsParameter_SelectedIndexChanged(cmb_TransientJunctionsParameter, Nothing)
        cmb_TransientJunctionsYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_TransientJunctionsParameter_SelectedIndexChanged(cmb_TransientJunctionsParameterY2, Nothing)

        cmb_TransientJunctionsY2Units.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)

        chk_TransientJunctionsDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts 'turn it on if either on
        ' The check box shows whether either axis has design alerts, so the Tag keeps both
        ' per-axis flags as a Boolean array in Y1, Y2 order.
        chk_TransientJunctionsDesignAlerts.Tag = (New Boolean() {param.Y1DesignAlerts, param.Y2DesignAlerts})
    End Sub

    ''' <summary>
    ''' Same sequence and Tag layout as the junction setter, applied to the transient pipe controls.
    ''' </summary>
    Public Sub SetComboBoxesTransientPipe(ByVal param As GraphMultiParms)
        cmb_TransientPipeParameters.AFTListSetSelectedItem(param.Y1, True)
        cmb_TransientPipeParameters_SelectedIndexChanged(cmb_TransientPipeParameters, Nothing)
        cmb_TransientPipeYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)
        cmb_TransientPipeParametersY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_TransientPipeParameters_SelectedIndexChanged(cmb_TransientPipeParametersY2, Nothing)
        cmb_TransientPipeYUnitsY2.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)

        CHK_TransientPipeDesignAlerts.Checked = param.Y1DesignAlerts Or param.Y2DesignAlerts 'turn it on if either on
        CHK_TransientPipeDesignAlerts.Tag = New Boolean() {param.Y1DesignAlerts, param.Y2DesignAlerts}
    End Sub

    Public Sub SetComboBoxesTransientXTS(ByVal param As GraphMultiParms)
        ' Both axes go through cmb_XTSParameterY_SelectedIndexChanged, and the sender tells which
        ' list changed.
        cmb_XTSParameterY.AFTListSetSelectedItem(param.Y1, True)
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY, Nothing)
        cmb_XTSYUnits.AFTListSetSelectedItembyCustomName(param.Y1UnitsDisplay, True)

        cmb_XTSParameterY2.AFTListSetSelectedItem(param.Y2, True)
        cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY2, Nothing)
        cmb_XTSY2Units.AFTListSetSelectedItembyCustomName(param.Y2UnitsDisplay, True)

        ' Unlike the junction and pipe setters, the check box shows only the Y1 flag, while the
        ' Tag still keeps both flags.
        chk_XTSDesignAlerts.Checked = param.Y1DesignAlerts
        chk_XTSDesignAlerts.Tag = New Boolean() {param.Y1DesignAlerts, param.Y2DesignAlerts}

    End Sub

End Class
