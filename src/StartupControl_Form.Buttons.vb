' Runs the startup screen: each button or key records how the screen was left in FormExitType,
' DoNotShow and FileToOpen, then sets DialogResult and closes, with OK only from the fast-track
' build. The build button turns the unit, fluid and option controls into FastTrackOptions, and
' checks temperature and pressure before closing. Each fluid option button calls SetFluidControls,
' which enables or disables the fluid inputs and, for a recent fluid, fills them from
' RecentFluidList. The Load handler sets up file lists, unit combos, fluids and panels in a fixed
' order, with LoadFlag held True until the last step.
Partial Friend Class StartupControl_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers in the class can attach to them through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents BTN_RememberPreferences As Button
    Public WithEvents TVW_SampleUnits As TreeView
    Public WithEvents BTN_LoadUnitCSV As Button
    Public WithEvents LBL_PulsePak As Label

#Region "Form Controls"

    ''' <summary>
    ''' Leaves for an empty workspace with no model settings read from the form.
    ''' </summary>
    Private Sub BTN_GoToWorkspace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GoToWorkspace.Click

        FormExitType = FormExitOptions.startupWorkspace

        DoNotShow = CHK_DontShowAgain.Checked

        FileToOpen = "" 'signal empty workspace

        ' Cancel, not OK, so a caller testing DialogResult can tell this exit from the fast-track
        ' build.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Restores units and parameters first, then reads the form into FastTrackOptions. A failed
    ''' temperature or pressure check exits early with the form still open, after FormExitType and
    ''' part of FastTrackOptions are already written; a later successful click writes them again.
    ''' </summary>
    Private Sub BTN_BuildModel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_BuildModel.Click

        Dim Msg As String
        Dim RecentFluidIndex As Integer

        'Need to restore unit config prior to assigning the unit system flag
        'Need to restore default units
        RestoreUnitConfig()

        'Need to restore default params
        RestoreSomeParamData()

        FormExitType = FormExitOptions.startupFastTrackModel

        DoNotShow = CHK_DontShowAgain.Checked

        FileToOpen = "" 'signal empty workspace

        With FastTrackOptions
            .UseXTS = CHK_XTS.Checked
            .UseGSC = CHK_GSC.Checked
            .UseSSL = CHK_SSL.Checked
            .UsePFA = CHK_PFA.Checked
            .UseAPS = CHK_APS.Checked
            .UseANS = CHK_ANS.Checked

            ' default to zero, assume input will set as needed
            ' lots of places the program uses the hasMetric flag to trigger on or off
            ' if input is SI or SIUS then the metric defaults will be shown...
            .MetricDefaults = False

            ' US gives UnitType 1 and Metric gives 2; either "both" option gives 0. MetricDefaults
            ' is True for Metric or for the metric-default "both" option. For example, both
            ' systems with the metric-default option checked gives UnitType 0 and MetricDefaults
            ' True.
            If OPT_UnitSystem_US.Checked = True Then

                .UnitType = 1

            ElseIf OPT_UnitSystem_Metric.Checked = True Then
                .UnitType = 2

                'SI - SI metric used for model (SI or SIUS)
                ' Just using the metric default setting works fine.
                .MetricDefaults = True

            Else
                'Both unit systems (US & SI)
                .UnitType = 0

                If OPT_UnitSystem_BothMetric.Checked = True Then
                    'SIUS - SI metric used for model SI (or SIUS) is default
                    '   but US is available
                    .MetricDefaults = True
                End If

            End If

            .SetUnitDefault = CHK_UpdateOutputControl.Checked

            ' WorkingFluidOption is 1 for water, 2 for a recent fluid and 0 for none; it decides
            ' below whether temperature and pressure are read.
            If OPT_Water.Checked = True Then
                .WorkingFluidOption = 1
                .WorkingFluidDB = 4
                .WorkingFluidName = "ASME '97 Water"
                .WorkingFluidIndex = 0
            ElseIf OPT_RecentFluid.Checked = True Then

                .WorkingFluidOption = 2

                'Add 1 to combo index as first item is none
                RecentFluidIndex = CMB_RecentFluids.SelectedIndex + 1

                'Set DB based upon track recent array
                If RecentFluidIndex > 0 Then
                    .WorkingFluidDB = RecentFluidList(RecentFluidIndex).FluidDBType
                    .WorkingFluidName = RecentFluidList(RecentFluidIndex).Name
                    .WorkingFluidIndex = RecentFluidIndex
                Else
                    ' Dropping back to option 0 also skips the temperature and pressure block
                    ' below.
                    .WorkingFluidOption = 0
                    .WorkingFluidDB = 0
                    .WorkingFluidName = "None"
                    .WorkingFluidIndex = 0
                End If
            Else
                .WorkingFluidOption = 0
                .WorkingFluidDB = 0
                .WorkingFluidName = "None"
                .WorkingFluidIndex = 0
            End If

            ' Pressure is checked only while its box is enabled, since FillRecientFluidPandTInputs
            ' turns it off for fluids of DB type 1. Temperature is checked for every chosen fluid.
            If .WorkingFluidOption > 0 Then


                If TXT_Pressure.Enabled = True Then
                    If IsNumeric(TXT_Pressure.Text) = False Then
                        Msg = "Please enter a fluid pressure to use."
                        ' On a bad entry the message is shown, focus moves to the box, and the
                        ' form stays open.
                        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)
                        TXT_Pressure.Focus()
                        Exit Sub
                    End If
                End If

                ' CSingle reads the text by the current culture, as IsNumeric checked it; the empty
                ' text of a disabled box gives 0.
                .FluidPressure = CSingle(TXT_Pressure.Text)
                .FluidPressureUnits = CMB_PressureUnits.AFTListSelectedNameText

                If IsNumeric(TXT_Temperature.Text) = False Then
                    Msg = "Please enter a fluid temperature to use."
                    ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)
                    TXT_Temperature.Focus()
                    Exit Sub
                End If

                ' Parsed the same way as pressure.
                .FluidTemperature = CSingle(TXT_Temperature.Text)
                .FluidTemperatureUnits = CMB_TemperatureUnits.AFTListSelectedNameText

            Else
                ' With no fluid, both values are 0 and both unit names are "None".
                .FluidTemperature = 0
                .FluidTemperatureUnits = "None"

                .FluidPressure = 0
                .FluidPressureUnits = "None"

            End If

            ' Read even when SetFluidControls has disabled the box, so its last checked state is
            ' kept.
            .ModelHeatTransfer = CHK_HeatTransfer.Checked

        End With

        ' OK is the only result that signals a fast-track build.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub 'BuildModel_Click

    ''' <summary>
    ''' Only shows a message; no exit or option state changes.
    ''' </summary>
    Private Sub LLBL_CustomSetup_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LLBL_CustomSetup.LinkClicked

        Dim Msg As String

        Msg = "This option is not functional in the Beta release yet."
        ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, , MessageBoxDefaultButton.Button1)

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on the button that gains the check and on the one that loses it, so one
    ''' switch can run SetFluidControls twice.
    ''' </summary>
    Private Sub OPT_RecentFluid_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_RecentFluid.CheckedChanged

        SetFluidControls()

    End Sub

    Private Sub OPT_NoFluid_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_NoFluid.CheckedChanged

        SetFluidControls()

    End Sub

    ''' <summary>
    ''' "No fluid" disables every fluid input; any other choice enables them. The last branch also
    ''' clears the temperature. A recent fluid then has its values refilled from RecentFluidList.
    ''' </summary>
    Private Sub SetFluidControls()

        If OPT_NoFluid.Checked = True Then

            LBL_FluidTemperature.Enabled = False
            TXT_Temperature.Enabled = False
            CMB_TemperatureUnits.Enabled = False

            LBL_FluidPressure.Enabled = False
            TXT_Pressure.Enabled = False
            CMB_PressureUnits.Enabled = False

            CHK_HeatTransfer.Enabled = False

        ElseIf OPT_Water.Checked = True Then

            LBL_FluidTemperature.Enabled = True
            TXT_Temperature.Enabled = True
            CMB_TemperatureUnits.Enabled = True

            LBL_FluidPressure.Enabled = True
            TXT_Pressure.Enabled = True
            CMB_PressureUnits.Enabled = True

            CHK_HeatTransfer.Enabled = True

        Else    'Standard or recent fluid

            LBL_FluidTemperature.Enabled = True
            TXT_Temperature.Enabled = True
            CMB_TemperatureUnits.Enabled = True

            LBL_FluidPressure.Enabled = True
            TXT_Pressure.Enabled = True
            CMB_PressureUnits.Enabled = True

            CHK_HeatTransfer.Enabled = True

            ' Clears a value left from another choice; for a recent fluid the fill below puts back
            ' the stored temperature.
            TXT_Temperature.Text = ""

        End If

        'Set state of Combos based upon fluid options
        If OPT_RecentFluid.Checked = True Then
            CMB_RecentFluids.Enabled = True
            FillRecientFluidPandTInputs()
        Else
            CMB_RecentFluids.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Uses the combo's selected value, not its index, as the RecentFluidList position; a value of
    ''' 0 or less means no entry, and all three inputs are cleared.
    ''' </summary>
    Private Sub FillRecientFluidPandTInputs()

        Dim RecentFluidIndex As Integer
        Dim UnitFound As Boolean

        RecentFluidIndex = CMB_RecentFluids.AFTListSelectedValue

        'Recent fluid on main form. Set to current values in userdefinedprops
        If RecentFluidIndex > 0 Then
            With RecentFluidList(RecentFluidIndex)

                ' DB type 1 takes no pressure: the box is emptied and disabled, so the build step
                ' skips its check.
                Select Case .FluidDBType
                    Case 1
                        LBL_FluidPressure.Enabled = False
                        TXT_Pressure.Text = ""
                        TXT_Pressure.Enabled = False
                        CMB_PressureUnits.Enabled = False
                    Case Else
                        LBL_FluidPressure.Enabled = True
                        TXT_Pressure.Enabled = True
                        CMB_PressureUnits.Enabled = True

                        ' Change_ComboBox_ListIndex reports whether the stored unit is in the
                        ' list. The number is shown only when its unit was selected, so it is
                        ' never shown beside another unit.
                        UnitFound = Change_ComboBox_ListIndex(CMB_PressureUnits, RecentFluidList(RecentFluidIndex).PressureUnits)
                        If UnitFound Then
                            TXT_Pressure.Text = RecentFluidList(RecentFluidIndex).Pressure.ToString
                        Else
                            TXT_Pressure.Text = ""
                        End If
                End Select


                UnitFound = Change_ComboBox_ListIndex(CMB_TemperatureUnits, RecentFluidList(RecentFluidIndex).TemperatureUnits)
                If UnitFound Then
                    TXT_Temperature.Text = RecentFluidList(RecentFluidIndex).Temperature.ToString
                Else
                    TXT_Temperature.Text = ""
                End If

                ' Only a stored ModelHT of 2 checks heat transfer; any other value unchecks it.
                Select Case RecentFluidList(RecentFluidIndex).ModelHT
                    Case 2
                        CHK_HeatTransfer.Checked = True
                    Case Else
                        CHK_HeatTransfer.Checked = False
                End Select

            End With
        Else
            TXT_Pressure.Text = ""
            TXT_Temperature.Text = ""
            CHK_HeatTransfer.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Besides resetting the inputs, puts the cursor in the pressure box, the first value water
    ''' needs.
    ''' </summary>
    Private Sub OPT_Water_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OPT_Water.CheckedChanged

        SetFluidControls()

        TXT_Pressure.Focus()

    End Sub

    ''' <summary>
    ''' Called from the Load handler after Read_INI_UnitPref(0); 7 selects the temperature list, as
    ''' 6 does the pressure list below.
    ''' </summary>
    Private Sub FillTemperatureUnits()

        LoadUnitsInCombo(CMB_TemperatureUnits, 7)

    End Sub

    Private Sub FillPressureUnits()

        LoadUnitsInCombo(CMB_PressureUnits, 6)

    End Sub

    Private Sub StartupControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Enter runs the fast-track build; Escape closes the window, which goes to the workspace.
        If e.KeyCode = Keys.Enter Then
            Me.BTN_BuildModel.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Setup order matters: file list, unit preferences, unit combos, model preferences, recent
    ''' fluids, then summary and language. LoadFlag stays True throughout and is cleared as the
    ''' final step.
    ''' </summary>
    Private Sub StartupControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With AcceptButton set, Enter anywhere on the form clicks the build button.
        If ComponentData.GeneralPref.EnterToCloseForm = True Then
            Me.AcceptButton = Me.BTN_BuildModel
        Else
            Me.AcceptButton = Nothing
        End If

        Dim WaterOnly As Boolean
        'Finds if looking at programs to open or open model
        WaterOnly = False

        LoadFlag = True

        SetFonts(Me)


        'temp mods for student vs beta version
        ' for ARC release.....
        LBL_StudentVersion.Visible = False
        LLBL_QSVideoEnglish.Text = "(US && Metric)"
        LLBL_QSVideoSI.Visible = False

        CHK_PFA.Visible = False
        LBL_PFA.Visible = False
        ' ********************************

        PNL_Banner.BackgroundImage = My.Resources.RENVEVIA_Header_Fathom

        'Set state of fluid options
        SetFluidControls()

        If WaterOnly = True Then
            LLBL_File1.Text = "No Files Available"
            LLBL_File1.Visible = True
        Else
            LoadLastFileList()
        End If

        'Load default units info
        Read_INI_UnitPref(0)

        FillPressureUnits()
        FillTemperatureUnits()

        LoadModelPrefPanel()

        If WaterOnly = True Then
            LBL_VerAndDate.Text = GetAppVersionString(1).Trim

        Else
            LoadRecentFluids()
            LBL_VerAndDate.Text = GetAppVersionString(1).Trim & " " & GetAppVersionString(4).Trim
        End If
        Me.Icon = FORMMDI.Icon

        LoadModelPrefSummary()

        UpdateFormForLanguage()

        ' On a first run with no settings file, the configuration panel is shown instead of
        ' focusing the build button.
        If INIFileNotFound = True Then

            'First time use. No inifile found. Start on configuration panel
            ArrangeFormForConfigPanel(True)

        Else
            BTN_BuildModel.Focus() 'Set Focus
        End If

        PNL_OpenModelBanner.TextAlign = ContentAlignment.MiddleCenter
        PNL_FastTrackBanner.TextAlign = ContentAlignment.MiddleCenter
        PNL_GettingStartedBanner.TextAlign = ContentAlignment.MiddleCenter
        PNL_ModelingPrefPanelBanner.TextAlign = ContentAlignment.MiddleCenter

        ' Collapses every navigation group, then expands only the units group.
        For Each navgroup As DevExpress.XtraNavBar.NavBarGroup In NavBarControl1.Groups
            navgroup.Expanded = False
        Next
        NavBarUnits.Expanded = True

        LoadFlag = False

    End Sub

#End Region

End Class
