''' <summary>
''' The start-up window's controls: the banner, the open-model, new-model and resources columns,
''' the modelling preferences panel (its groups on a navigation bar) and the alert strip.
''' </summary>
Partial Class StartupControl_Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        PNL_Banner = New System.Windows.Forms.Panel()
        LBL_VerAndDate = New System.Windows.Forms.Label()
        LBL_StudentVersion = New System.Windows.Forms.Label()
        PNL_Actions = New System.Windows.Forms.Panel()
        PNL_OpenModelContainer = New System.Windows.Forms.Panel()
        PNL_OpenModelBanner = New AFTPanel()
        PNL_OpenModel = New System.Windows.Forms.Panel()
        LBL_MyFilesHeader = New System.Windows.Forms.Label()
        LLBL_File1 = New System.Windows.Forms.LinkLabel()
        LLBL_File2 = New System.Windows.Forms.LinkLabel()
        LLBL_File3 = New System.Windows.Forms.LinkLabel()
        LLBL_File4 = New System.Windows.Forms.LinkLabel()
        LLBL_File5 = New System.Windows.Forms.LinkLabel()
        LBL_OtherFilesHeader = New System.Windows.Forms.Label()
        BTN_BrowseToFile = New System.Windows.Forms.Button()
        BTN_ShowExamples = New System.Windows.Forms.Button()
        PNL_FastTrackContainer = New System.Windows.Forms.Panel()
        PNL_FastTrackBanner = New AFTPanel()
        PNL_FastTrack = New System.Windows.Forms.Panel()
        LBL_ModulesHeader = New System.Windows.Forms.Label()
        CHK_XTS = New System.Windows.Forms.CheckBox()
        LBL_XTS = New System.Windows.Forms.Label()
        CHK_GSC = New System.Windows.Forms.CheckBox()
        LBL_GSC = New System.Windows.Forms.Label()
        CHK_SSL = New System.Windows.Forms.CheckBox()
        LBL_SSL = New System.Windows.Forms.Label()
        CHK_APS = New System.Windows.Forms.CheckBox()
        LBL_APS = New System.Windows.Forms.Label()
        CHK_ANS = New System.Windows.Forms.CheckBox()
        LBL_ANS = New System.Windows.Forms.Label()
        CHK_PFA = New System.Windows.Forms.CheckBox()
        LBL_PFA = New System.Windows.Forms.Label()
        LBL_WorkingFluidHeader = New System.Windows.Forms.Label()
        OPT_NoFluid = New System.Windows.Forms.RadioButton()
        OPT_Water = New System.Windows.Forms.RadioButton()
        OPT_RecentFluid = New System.Windows.Forms.RadioButton()
        CMB_RecentFluids = New AFTComboBox()
        LBL_FluidPressure = New System.Windows.Forms.Label()
        TXT_Pressure = New System.Windows.Forms.TextBox()
        CMB_PressureUnits = New AFTUnitComboBox()
        LBL_FluidTemperature = New System.Windows.Forms.Label()
        TXT_Temperature = New System.Windows.Forms.TextBox()
        CMB_TemperatureUnits = New AFTUnitComboBox()
        CHK_HeatTransfer = New System.Windows.Forms.CheckBox()
        LBL_ModelingPrefHeader = New System.Windows.Forms.Label()
        LBL_ModelPrefSummary = New DevExpress.XtraEditors.LabelControl()
        BTN_Modify = New System.Windows.Forms.Button()
        LBL_SettingsAppConfig = New System.Windows.Forms.Label()
        BTN_BuildModel = New System.Windows.Forms.Button()
        PNL_GettingStartedContainer = New System.Windows.Forms.Panel()
        PNL_GettingStartedBanner = New AFTPanel()
        PNL_GettingStarted = New System.Windows.Forms.Panel()
        LBL_QuickStartHeader = New System.Windows.Forms.Label()
        LBL_QuickStartGuide = New System.Windows.Forms.Label()
        LLBL_QuickStartEnglish = New System.Windows.Forms.LinkLabel()
        LLBL_QuickStartSI = New System.Windows.Forms.LinkLabel()
        LBL_VideoHeader = New System.Windows.Forms.Label()
        LBL_QSVideo = New System.Windows.Forms.Label()
        LLBL_QSVideoEnglish = New System.Windows.Forms.LinkLabel()
        LLBL_QSVideoSI = New System.Windows.Forms.LinkLabel()
        LLBL_OnlineTutorials = New System.Windows.Forms.LinkLabel()
        LBL_HelpFilesHeader = New System.Windows.Forms.Label()
        LBL_OpenHelpFile = New System.Windows.Forms.Label()
        LLBL_AppHelpFileEng = New System.Windows.Forms.LinkLabel()
        LBL_OpenExampleHelpFile = New System.Windows.Forms.Label()
        LLBL_ExampleHelpEnglish = New System.Windows.Forms.LinkLabel()
        LBL_ExampleHelpSI = New System.Windows.Forms.LinkLabel()
        LBL_UserSetupHeader = New System.Windows.Forms.Label()
        LLBL_CustomSetup = New System.Windows.Forms.LinkLabel()
        LLBL_LatestRelease = New System.Windows.Forms.LinkLabel()
        LLBL_Subscriptions = New System.Windows.Forms.LinkLabel()
        LBL_CurrentlyUsing = New System.Windows.Forms.Label()
        CHK_DontShowAgain = New System.Windows.Forms.CheckBox()
        BTN_GoToWorkspace = New System.Windows.Forms.Button()
        LBL_PulsePak = New System.Windows.Forms.Label()
        pnlAlert = New System.Windows.Forms.Panel()
        picAlert = New System.Windows.Forms.PictureBox()
        lblAlertTitle = New System.Windows.Forms.Label()
        lblAlertText = New System.Windows.Forms.Label()
        lnkAlert = New System.Windows.Forms.LinkLabel()
        PNL_ModelingPrefContainer = New System.Windows.Forms.Panel()
        PNL_ModelingPrefPanelBanner = New AFTPanel()
        PNL_ModelingPref = New System.Windows.Forms.Panel()
        NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        BTN_RememberPreferences = New System.Windows.Forms.Button()
        BTN_Discard = New System.Windows.Forms.Button()
        NavBarGroupUnits = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        FRM_UnitSystem = New System.Windows.Forms.GroupBox()
        OPT_UnitSystem_US = New System.Windows.Forms.RadioButton()
        OPT_UnitSystem_Metric = New System.Windows.Forms.RadioButton()
        OPT_UnitSystem_BothUS = New System.Windows.Forms.RadioButton()
        OPT_UnitSystem_BothMetric = New System.Windows.Forms.RadioButton()
        FRM_UnitFilter = New System.Windows.Forms.GroupBox()
        OPT_UnitsAll = New System.Windows.Forms.RadioButton()
        OPT_UnitsCommon = New System.Windows.Forms.RadioButton()
        OPT_UnitsCommonPlusIndustry = New System.Windows.Forms.RadioButton()
        FRM_UnitIndustry = New System.Windows.Forms.GroupBox()
        CHK_UnitsPetroleum = New System.Windows.Forms.CheckBox()
        CHK_UnitsPipeline = New System.Windows.Forms.CheckBox()
        CHK_UnitsCivil = New System.Windows.Forms.CheckBox()
        CHK_UnitsDucting = New System.Windows.Forms.CheckBox()
        CHK_UnitsSlurry = New System.Windows.Forms.CheckBox()
        CHK_UnitCompressedAir = New System.Windows.Forms.CheckBox()
        CHK_UpdateOutputControl = New System.Windows.Forms.CheckBox()
        BTN_LoadUnitCSV = New System.Windows.Forms.Button()
        BTN_ShowSampleUnit = New System.Windows.Forms.CheckBox()
        PNL_SampleUnits = New System.Windows.Forms.Panel()
        TVW_SampleUnits = New System.Windows.Forms.TreeView()
        BTN_CloseUnitTreeView = New System.Windows.Forms.Button()
        NavBarGroupLanguage = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        LBL_OutputLanguage = New System.Windows.Forms.Label()
        LST_Lanquage = New AFTListBox()
        NavBarGroupWorkspace = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        FRM_PipeDrawingMode = New System.Windows.Forms.GroupBox()
        OPT_DrawMode2D = New System.Windows.Forms.RadioButton()
        OPT_DrawModeIsometric = New System.Windows.Forms.RadioButton()
        CHK_ShowGrid = New System.Windows.Forms.CheckBox()
        NavBarGroupPipeMaterial = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        LBL_DefaultMaterial = New System.Windows.Forms.Label()
        LST_DefaultMaterial = New AFTListBox()
        LBL_PipeMatNote = New System.Windows.Forms.Label()
        NavBarGroupNFPA = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        FRM_EnableNFPA = New RENVEVIACheckedGroupBox()
        FRM_Configuration = New System.Windows.Forms.GroupBox()
        OPT_QuickEasy = New System.Windows.Forms.RadioButton()
        OPT_Exhaustive = New System.Windows.Forms.RadioButton()
        FRM_InitialValues = New System.Windows.Forms.GroupBox()
        LBL_HWValue = New System.Windows.Forms.Label()
        TXT_HWValue = New System.Windows.Forms.TextBox()
        LBL_AbmientPressure = New System.Windows.Forms.Label()
        TXT_AmbientPressure = New System.Windows.Forms.TextBox()
        CMB_AmbientPressureUnits = New AFTUnitComboBox()
        NavBarUnits = New DevExpress.XtraNavBar.NavBarGroup()
        NavBarLanguage = New DevExpress.XtraNavBar.NavBarGroup()
        NavBarWorkspace = New DevExpress.XtraNavBar.NavBarGroup()
        NavBarPipeMaterial = New DevExpress.XtraNavBar.NavBarGroup()
        NavBarNFPA = New DevExpress.XtraNavBar.NavBarGroup()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        SuspendLayout()
        PNL_Banner.Name = "PNL_Banner"
        PNL_Banner.SetBounds(0, 0, 1040, 70)
        PNL_Banner.Dock = System.Windows.Forms.DockStyle.Top
        PNL_Banner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        LBL_VerAndDate.Name = "LBL_VerAndDate"
        LBL_VerAndDate.SetBounds(700, 48, 330, 18)
        LBL_VerAndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LBL_VerAndDate.BackColor = System.Drawing.Color.Transparent
        LBL_StudentVersion.Name = "LBL_StudentVersion"
        LBL_StudentVersion.SetBounds(700, 8, 330, 18)
        LBL_StudentVersion.BackColor = System.Drawing.Color.Transparent
        PNL_Actions.Name = "PNL_Actions"
        PNL_Actions.SetBounds(0, 70, 1040, 560)
        PNL_Actions.Dock = System.Windows.Forms.DockStyle.Fill
        PNL_OpenModelContainer.Name = "PNL_OpenModelContainer"
        PNL_OpenModelContainer.SetBounds(18, 17, 285, 470)
        PNL_OpenModelBanner.Name = "PNL_OpenModelBanner"
        PNL_OpenModelBanner.SetBounds(0, 0, 285, 28)
        PNL_OpenModelBanner.Dock = System.Windows.Forms.DockStyle.Top
        PNL_OpenModel.Name = "PNL_OpenModel"
        PNL_OpenModel.SetBounds(0, 28, 285, 442)
        PNL_OpenModel.Dock = System.Windows.Forms.DockStyle.Fill
        LBL_MyFilesHeader.Name = "LBL_MyFilesHeader"
        LBL_MyFilesHeader.SetBounds(10, 10, 265, 18)
        LLBL_File1.Name = "LLBL_File1"
        LLBL_File1.SetBounds(14, 34, 261, 20)
        LLBL_File1.Text = "File 1"
        LLBL_File1.AutoSize = False
        LLBL_File1.Visible = False
        LLBL_File2.Name = "LLBL_File2"
        LLBL_File2.SetBounds(14, 58, 261, 20)
        LLBL_File2.Text = "File 2"
        LLBL_File2.AutoSize = False
        LLBL_File2.Visible = False
        LLBL_File3.Name = "LLBL_File3"
        LLBL_File3.SetBounds(14, 82, 261, 20)
        LLBL_File3.Text = "File 3"
        LLBL_File3.AutoSize = False
        LLBL_File3.Visible = False
        LLBL_File4.Name = "LLBL_File4"
        LLBL_File4.SetBounds(14, 106, 261, 20)
        LLBL_File4.Text = "File 4"
        LLBL_File4.AutoSize = False
        LLBL_File4.Visible = False
        LLBL_File5.Name = "LLBL_File5"
        LLBL_File5.SetBounds(14, 130, 261, 20)
        LLBL_File5.Text = "File 5"
        LLBL_File5.AutoSize = False
        LLBL_File5.Visible = False
        LBL_OtherFilesHeader.Name = "LBL_OtherFilesHeader"
        LBL_OtherFilesHeader.SetBounds(10, 170, 265, 18)
        BTN_BrowseToFile.Name = "BTN_BrowseToFile"
        BTN_BrowseToFile.SetBounds(14, 196, 257, 28)
        BTN_ShowExamples.Name = "BTN_ShowExamples"
        BTN_ShowExamples.SetBounds(14, 230, 257, 28)
        PNL_FastTrackContainer.Name = "PNL_FastTrackContainer"
        PNL_FastTrackContainer.SetBounds(309, 17, 400, 470)
        PNL_FastTrackBanner.Name = "PNL_FastTrackBanner"
        PNL_FastTrackBanner.SetBounds(0, 0, 400, 28)
        PNL_FastTrackBanner.Dock = System.Windows.Forms.DockStyle.Top
        PNL_FastTrack.Name = "PNL_FastTrack"
        PNL_FastTrack.SetBounds(0, 28, 400, 442)
        PNL_FastTrack.Dock = System.Windows.Forms.DockStyle.Fill
        LBL_ModulesHeader.Name = "LBL_ModulesHeader"
        LBL_ModulesHeader.SetBounds(10, 8, 368, 18)
        CHK_XTS.Name = "CHK_XTS"
        CHK_XTS.SetBounds(14, 30, 176, 20)
        CHK_XTS.AutoSize = False
        LBL_XTS.Name = "LBL_XTS"
        LBL_XTS.SetBounds(55, 32, 135, 18)
        LBL_XTS.Visible = False
        CHK_GSC.Name = "CHK_GSC"
        CHK_GSC.SetBounds(14, 52, 176, 20)
        CHK_GSC.AutoSize = False
        LBL_GSC.Name = "LBL_GSC"
        LBL_GSC.SetBounds(55, 54, 135, 18)
        LBL_GSC.Visible = False
        CHK_SSL.Name = "CHK_SSL"
        CHK_SSL.SetBounds(14, 74, 176, 20)
        CHK_SSL.AutoSize = False
        LBL_SSL.Name = "LBL_SSL"
        LBL_SSL.SetBounds(55, 76, 135, 18)
        LBL_SSL.Visible = False
        CHK_APS.Name = "CHK_APS"
        CHK_APS.SetBounds(182, 26, 134, 32)
        CHK_APS.AutoSize = False
        LBL_APS.Name = "LBL_APS"
        LBL_APS.SetBounds(198, 42, 120, 16)
        LBL_APS.Visible = False
        CHK_ANS.Name = "CHK_ANS"
        CHK_ANS.SetBounds(182, 60, 134, 32)
        CHK_ANS.AutoSize = False
        LBL_ANS.Name = "LBL_ANS"
        LBL_ANS.SetBounds(198, 76, 120, 16)
        LBL_ANS.Visible = False
        CHK_PFA.Name = "CHK_PFA"
        CHK_PFA.SetBounds(192, 74, 206, 20)
        CHK_PFA.AutoSize = False
        LBL_PFA.Name = "LBL_PFA"
        LBL_PFA.SetBounds(233, 76, 165, 18)
        LBL_PFA.Visible = False
        LBL_WorkingFluidHeader.Name = "LBL_WorkingFluidHeader"
        LBL_WorkingFluidHeader.SetBounds(10, 102, 368, 18)
        OPT_NoFluid.Name = "OPT_NoFluid"
        OPT_NoFluid.SetBounds(14, 124, 170, 20)
        OPT_NoFluid.AutoSize = False
        OPT_Water.Name = "OPT_Water"
        OPT_Water.SetBounds(190, 124, 180, 20)
        OPT_Water.AutoSize = False
        OPT_RecentFluid.Name = "OPT_RecentFluid"
        OPT_RecentFluid.SetBounds(14, 146, 170, 20)
        OPT_RecentFluid.AutoSize = False
        CMB_RecentFluids.Name = "CMB_RecentFluids"
        CMB_RecentFluids.SetBounds(32, 168, 280, 21)
        CMB_RecentFluids.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        LBL_FluidPressure.Name = "LBL_FluidPressure"
        LBL_FluidPressure.SetBounds(10, 198, 85, 18)
        TXT_Pressure.Name = "TXT_Pressure"
        TXT_Pressure.SetBounds(99, 196, 70, 20)
        CMB_PressureUnits.Name = "CMB_PressureUnits"
        CMB_PressureUnits.SetBounds(173, 196, 80, 21)
        CMB_PressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        LBL_FluidTemperature.Name = "LBL_FluidTemperature"
        LBL_FluidTemperature.SetBounds(10, 222, 85, 18)
        TXT_Temperature.Name = "TXT_Temperature"
        TXT_Temperature.SetBounds(99, 220, 70, 20)
        CMB_TemperatureUnits.Name = "CMB_TemperatureUnits"
        CMB_TemperatureUnits.SetBounds(173, 220, 80, 21)
        CMB_TemperatureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CHK_HeatTransfer.Name = "CHK_HeatTransfer"
        CHK_HeatTransfer.SetBounds(14, 246, 300, 20)
        CHK_HeatTransfer.AutoSize = False
        LBL_ModelingPrefHeader.Name = "LBL_ModelingPrefHeader"
        LBL_ModelingPrefHeader.SetBounds(10, 274, 368, 18)
        LBL_ModelingPrefHeader.Text = "Modeling Preferences"
        LBL_ModelPrefSummary.Name = "LBL_ModelPrefSummary"
        LBL_ModelPrefSummary.SetBounds(20, 294, 348, 74)
        BTN_Modify.Name = "BTN_Modify"
        BTN_Modify.SetBounds(20, 404, 110, 30)
        LBL_SettingsAppConfig.Name = "LBL_SettingsAppConfig"
        LBL_SettingsAppConfig.SetBounds(20, 368, 290, 32)
        BTN_BuildModel.Name = "BTN_BuildModel"
        BTN_BuildModel.SetBounds(140, 404, 120, 30)
        BTN_BuildModel.Text = "Build Model"
        PNL_GettingStartedContainer.Name = "PNL_GettingStartedContainer"
        PNL_GettingStartedContainer.SetBounds(715, 17, 300, 470)
        PNL_GettingStartedBanner.Name = "PNL_GettingStartedBanner"
        PNL_GettingStartedBanner.SetBounds(0, 0, 300, 28)
        PNL_GettingStartedBanner.Dock = System.Windows.Forms.DockStyle.Top
        PNL_GettingStarted.Name = "PNL_GettingStarted"
        PNL_GettingStarted.SetBounds(0, 28, 300, 442)
        PNL_GettingStarted.Dock = System.Windows.Forms.DockStyle.Fill
        LBL_QuickStartHeader.Name = "LBL_QuickStartHeader"
        LBL_QuickStartHeader.SetBounds(10, 8, 270, 18)
        LBL_QuickStartGuide.Name = "LBL_QuickStartGuide"
        LBL_QuickStartGuide.SetBounds(18, 30, 262, 18)
        LLBL_QuickStartEnglish.Name = "LLBL_QuickStartEnglish"
        LLBL_QuickStartEnglish.SetBounds(18, 52, 262, 18)
        LLBL_QuickStartEnglish.Text = "US Units"
        LLBL_QuickStartEnglish.AutoSize = False
        LLBL_QuickStartSI.Name = "LLBL_QuickStartSI"
        LLBL_QuickStartSI.SetBounds(18, 74, 262, 18)
        LLBL_QuickStartSI.Text = "Metric Units"
        LLBL_QuickStartSI.AutoSize = False
        LBL_VideoHeader.Name = "LBL_VideoHeader"
        LBL_VideoHeader.SetBounds(10, 96, 270, 18)
        LBL_QSVideo.Name = "LBL_QSVideo"
        LBL_QSVideo.SetBounds(18, 118, 262, 18)
        LLBL_QSVideoEnglish.Name = "LLBL_QSVideoEnglish"
        LLBL_QSVideoEnglish.SetBounds(18, 140, 262, 18)
        LLBL_QSVideoEnglish.Text = "US Units"
        LLBL_QSVideoEnglish.AutoSize = False
        LLBL_QSVideoSI.Name = "LLBL_QSVideoSI"
        LLBL_QSVideoSI.SetBounds(18, 162, 262, 18)
        LLBL_QSVideoSI.Text = "Metric Units"
        LLBL_QSVideoSI.AutoSize = False
        LLBL_OnlineTutorials.Name = "LLBL_OnlineTutorials"
        LLBL_OnlineTutorials.SetBounds(18, 184, 262, 18)
        LLBL_OnlineTutorials.AutoSize = False
        LBL_HelpFilesHeader.Name = "LBL_HelpFilesHeader"
        LBL_HelpFilesHeader.SetBounds(10, 206, 270, 18)
        LBL_OpenHelpFile.Name = "LBL_OpenHelpFile"
        LBL_OpenHelpFile.SetBounds(18, 228, 262, 18)
        LLBL_AppHelpFileEng.Name = "LLBL_AppHelpFileEng"
        LLBL_AppHelpFileEng.SetBounds(18, 250, 262, 18)
        LLBL_AppHelpFileEng.Text = "Help"
        LLBL_AppHelpFileEng.AutoSize = False
        LBL_OpenExampleHelpFile.Name = "LBL_OpenExampleHelpFile"
        LBL_OpenExampleHelpFile.SetBounds(18, 272, 262, 18)
        LLBL_ExampleHelpEnglish.Name = "LLBL_ExampleHelpEnglish"
        LLBL_ExampleHelpEnglish.SetBounds(18, 294, 262, 18)
        LLBL_ExampleHelpEnglish.Text = "US Units"
        LLBL_ExampleHelpEnglish.AutoSize = False
        LBL_ExampleHelpSI.Name = "LBL_ExampleHelpSI"
        LBL_ExampleHelpSI.SetBounds(18, 316, 262, 18)
        LBL_ExampleHelpSI.Text = "Metric Units"
        LBL_ExampleHelpSI.AutoSize = False
        LBL_UserSetupHeader.Name = "LBL_UserSetupHeader"
        LBL_UserSetupHeader.SetBounds(10, 338, 270, 18)
        LLBL_CustomSetup.Name = "LLBL_CustomSetup"
        LLBL_CustomSetup.SetBounds(18, 360, 262, 18)
        LLBL_CustomSetup.AutoSize = False
        LLBL_LatestRelease.Name = "LLBL_LatestRelease"
        LLBL_LatestRelease.SetBounds(18, 382, 262, 18)
        LLBL_LatestRelease.AutoSize = False
        LLBL_Subscriptions.Name = "LLBL_Subscriptions"
        LLBL_Subscriptions.SetBounds(18, 404, 262, 18)
        LLBL_Subscriptions.AutoSize = False
        LBL_CurrentlyUsing.Name = "LBL_CurrentlyUsing"
        LBL_CurrentlyUsing.SetBounds(18, 494, 500, 18)
        CHK_DontShowAgain.Name = "CHK_DontShowAgain"
        CHK_DontShowAgain.SetBounds(18, 516, 300, 20)
        CHK_DontShowAgain.AutoSize = False
        BTN_GoToWorkspace.Name = "BTN_GoToWorkspace"
        BTN_GoToWorkspace.SetBounds(855, 508, 160, 30)
        LBL_PulsePak.Name = "LBL_PulsePak"
        LBL_PulsePak.SetBounds(540, 494, 300, 18)
        pnlAlert.Name = "pnlAlert"
        pnlAlert.SetBounds(330, 494, 380, 50)
        pnlAlert.BackColor = System.Drawing.SystemColors.Info
        picAlert.Name = "picAlert"
        picAlert.SetBounds(4, 4, 24, 24)
        picAlert.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        lblAlertTitle.Name = "lblAlertTitle"
        lblAlertTitle.SetBounds(32, 2, 340, 16)
        lblAlertText.Name = "lblAlertText"
        lblAlertText.SetBounds(32, 18, 340, 16)
        lnkAlert.Name = "lnkAlert"
        lnkAlert.SetBounds(32, 34, 340, 14)
        lnkAlert.AutoSize = False
        PNL_ModelingPrefContainer.Name = "PNL_ModelingPrefContainer"
        PNL_ModelingPrefContainer.SetBounds(342, 17, 680, 470)
        PNL_ModelingPrefContainer.Visible = False
        PNL_ModelingPrefPanelBanner.Name = "PNL_ModelingPrefPanelBanner"
        PNL_ModelingPrefPanelBanner.SetBounds(0, 0, 680, 28)
        PNL_ModelingPrefPanelBanner.Dock = System.Windows.Forms.DockStyle.Top
        PNL_ModelingPref.Name = "PNL_ModelingPref"
        PNL_ModelingPref.SetBounds(0, 28, 680, 442)
        PNL_ModelingPref.Dock = System.Windows.Forms.DockStyle.Fill
        NavBarControl1.Name = "NavBarControl1"
        NavBarControl1.SetBounds(6, 6, 668, 392)
        BTN_RememberPreferences.Name = "BTN_RememberPreferences"
        BTN_RememberPreferences.SetBounds(328, 406, 216, 28)
        BTN_Discard.Name = "BTN_Discard"
        BTN_Discard.SetBounds(550, 406, 124, 28)
        NavBarGroupUnits.Name = "NavBarGroupUnits"
        NavBarGroupUnits.SetBounds(0, 0, 660, 250)
        FRM_UnitSystem.Name = "FRM_UnitSystem"
        FRM_UnitSystem.SetBounds(8, 4, 200, 110)
        OPT_UnitSystem_US.Name = "OPT_UnitSystem_US"
        OPT_UnitSystem_US.SetBounds(10, 18, 185, 20)
        OPT_UnitSystem_US.AutoSize = False
        OPT_UnitSystem_Metric.Name = "OPT_UnitSystem_Metric"
        OPT_UnitSystem_Metric.SetBounds(10, 40, 185, 20)
        OPT_UnitSystem_Metric.AutoSize = False
        OPT_UnitSystem_BothUS.Name = "OPT_UnitSystem_BothUS"
        OPT_UnitSystem_BothUS.SetBounds(10, 62, 185, 20)
        OPT_UnitSystem_BothUS.AutoSize = False
        OPT_UnitSystem_BothMetric.Name = "OPT_UnitSystem_BothMetric"
        OPT_UnitSystem_BothMetric.SetBounds(10, 84, 185, 20)
        OPT_UnitSystem_BothMetric.AutoSize = False
        FRM_UnitFilter.Name = "FRM_UnitFilter"
        FRM_UnitFilter.SetBounds(214, 4, 210, 88)
        OPT_UnitsAll.Name = "OPT_UnitsAll"
        OPT_UnitsAll.SetBounds(10, 18, 195, 20)
        OPT_UnitsAll.AutoSize = False
        OPT_UnitsCommon.Name = "OPT_UnitsCommon"
        OPT_UnitsCommon.SetBounds(10, 40, 195, 20)
        OPT_UnitsCommon.AutoSize = False
        OPT_UnitsCommonPlusIndustry.Name = "OPT_UnitsCommonPlusIndustry"
        OPT_UnitsCommonPlusIndustry.SetBounds(10, 62, 195, 20)
        OPT_UnitsCommonPlusIndustry.AutoSize = False
        FRM_UnitIndustry.Name = "FRM_UnitIndustry"
        FRM_UnitIndustry.SetBounds(430, 4, 220, 156)
        CHK_UnitsPetroleum.Name = "CHK_UnitsPetroleum"
        CHK_UnitsPetroleum.SetBounds(10, 18, 200, 20)
        CHK_UnitsPetroleum.AutoSize = False
        CHK_UnitsPipeline.Name = "CHK_UnitsPipeline"
        CHK_UnitsPipeline.SetBounds(10, 40, 200, 20)
        CHK_UnitsPipeline.AutoSize = False
        CHK_UnitsCivil.Name = "CHK_UnitsCivil"
        CHK_UnitsCivil.SetBounds(10, 62, 200, 20)
        CHK_UnitsCivil.AutoSize = False
        CHK_UnitsDucting.Name = "CHK_UnitsDucting"
        CHK_UnitsDucting.SetBounds(10, 84, 200, 20)
        CHK_UnitsDucting.AutoSize = False
        CHK_UnitsSlurry.Name = "CHK_UnitsSlurry"
        CHK_UnitsSlurry.SetBounds(10, 106, 200, 20)
        CHK_UnitsSlurry.AutoSize = False
        CHK_UnitCompressedAir.Name = "CHK_UnitCompressedAir"
        CHK_UnitCompressedAir.SetBounds(10, 128, 200, 20)
        CHK_UnitCompressedAir.AutoSize = False
        CHK_UpdateOutputControl.Name = "CHK_UpdateOutputControl"
        CHK_UpdateOutputControl.SetBounds(8, 170, 410, 20)
        CHK_UpdateOutputControl.AutoSize = False
        BTN_LoadUnitCSV.Name = "BTN_LoadUnitCSV"
        BTN_LoadUnitCSV.SetBounds(8, 196, 160, 25)
        BTN_LoadUnitCSV.Text = "Load Unit Names..."
        BTN_ShowSampleUnit.Name = "BTN_ShowSampleUnit"
        BTN_ShowSampleUnit.SetBounds(214, 196, 160, 25)
        BTN_ShowSampleUnit.Appearance = System.Windows.Forms.Appearance.Button
        BTN_ShowSampleUnit.AutoSize = False
        PNL_SampleUnits.Name = "PNL_SampleUnits"
        PNL_SampleUnits.SetBounds(8, 4, 640, 160)
        PNL_SampleUnits.Visible = False
        TVW_SampleUnits.Name = "TVW_SampleUnits"
        TVW_SampleUnits.SetBounds(0, 0, 640, 136)
        TVW_SampleUnits.Dock = System.Windows.Forms.DockStyle.Fill
        TVW_SampleUnits.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        BTN_CloseUnitTreeView.Name = "BTN_CloseUnitTreeView"
        BTN_CloseUnitTreeView.SetBounds(0, 136, 640, 24)
        BTN_CloseUnitTreeView.Text = "Close"
        BTN_CloseUnitTreeView.Dock = System.Windows.Forms.DockStyle.Bottom
        NavBarGroupLanguage.Name = "NavBarGroupLanguage"
        NavBarGroupLanguage.SetBounds(0, 0, 660, 120)
        LBL_OutputLanguage.Name = "LBL_OutputLanguage"
        LBL_OutputLanguage.SetBounds(8, 6, 300, 18)
        LST_Lanquage.Name = "LST_Lanquage"
        LST_Lanquage.SetBounds(8, 28, 300, 84)
        NavBarGroupWorkspace.Name = "NavBarGroupWorkspace"
        NavBarGroupWorkspace.SetBounds(0, 0, 660, 90)
        FRM_PipeDrawingMode.Name = "FRM_PipeDrawingMode"
        FRM_PipeDrawingMode.SetBounds(8, 4, 250, 60)
        OPT_DrawMode2D.Name = "OPT_DrawMode2D"
        OPT_DrawMode2D.SetBounds(10, 16, 110, 20)
        OPT_DrawMode2D.AutoSize = False
        OPT_DrawModeIsometric.Name = "OPT_DrawModeIsometric"
        OPT_DrawModeIsometric.SetBounds(125, 16, 120, 20)
        OPT_DrawModeIsometric.AutoSize = False
        CHK_ShowGrid.Name = "CHK_ShowGrid"
        CHK_ShowGrid.SetBounds(8, 68, 250, 20)
        CHK_ShowGrid.AutoSize = False
        NavBarGroupPipeMaterial.Name = "NavBarGroupPipeMaterial"
        NavBarGroupPipeMaterial.SetBounds(0, 0, 660, 130)
        LBL_DefaultMaterial.Name = "LBL_DefaultMaterial"
        LBL_DefaultMaterial.SetBounds(8, 6, 300, 18)
        LST_DefaultMaterial.Name = "LST_DefaultMaterial"
        LST_DefaultMaterial.SetBounds(8, 28, 300, 84)
        LBL_PipeMatNote.Name = "LBL_PipeMatNote"
        LBL_PipeMatNote.SetBounds(316, 28, 330, 84)
        NavBarGroupNFPA.Name = "NavBarGroupNFPA"
        NavBarGroupNFPA.SetBounds(0, 0, 660, 200)
        FRM_EnableNFPA.Name = "FRM_EnableNFPA"
        FRM_EnableNFPA.SetBounds(8, 4, 420, 186)
        FRM_Configuration.Name = "FRM_Configuration"
        FRM_Configuration.SetBounds(10, 22, 400, 66)
        OPT_QuickEasy.Name = "OPT_QuickEasy"
        OPT_QuickEasy.SetBounds(10, 18, 380, 20)
        OPT_QuickEasy.AutoSize = False
        OPT_Exhaustive.Name = "OPT_Exhaustive"
        OPT_Exhaustive.SetBounds(10, 40, 380, 20)
        OPT_Exhaustive.AutoSize = False
        FRM_InitialValues.Name = "FRM_InitialValues"
        FRM_InitialValues.SetBounds(10, 94, 400, 80)
        LBL_HWValue.Name = "LBL_HWValue"
        LBL_HWValue.SetBounds(10, 22, 150, 18)
        TXT_HWValue.Name = "TXT_HWValue"
        TXT_HWValue.SetBounds(164, 20, 70, 20)
        LBL_AbmientPressure.Name = "LBL_AbmientPressure"
        LBL_AbmientPressure.SetBounds(10, 48, 150, 18)
        TXT_AmbientPressure.Name = "TXT_AmbientPressure"
        TXT_AmbientPressure.SetBounds(164, 46, 70, 20)
        CMB_AmbientPressureUnits.Name = "CMB_AmbientPressureUnits"
        CMB_AmbientPressureUnits.SetBounds(238, 46, 80, 21)
        CMB_AmbientPressureUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.AddRange(New System.Windows.Forms.Control() {PNL_Actions, PNL_Banner})
        PNL_Banner.Controls.AddRange(New System.Windows.Forms.Control() {LBL_StudentVersion, LBL_VerAndDate})
        PNL_Actions.Controls.AddRange(New System.Windows.Forms.Control() {PNL_ModelingPrefContainer, pnlAlert, LBL_PulsePak, BTN_GoToWorkspace, CHK_DontShowAgain, LBL_CurrentlyUsing, PNL_GettingStartedContainer, PNL_FastTrackContainer, PNL_OpenModelContainer})
        PNL_OpenModelContainer.Controls.AddRange(New System.Windows.Forms.Control() {PNL_OpenModel, PNL_OpenModelBanner})
        PNL_OpenModel.Controls.AddRange(New System.Windows.Forms.Control() {BTN_ShowExamples, BTN_BrowseToFile, LBL_OtherFilesHeader, LLBL_File5, LLBL_File4, LLBL_File3, LLBL_File2, LLBL_File1, LBL_MyFilesHeader})
        PNL_FastTrackContainer.Controls.AddRange(New System.Windows.Forms.Control() {PNL_FastTrack, PNL_FastTrackBanner})
        PNL_FastTrack.Controls.AddRange(New System.Windows.Forms.Control() {BTN_BuildModel, LBL_SettingsAppConfig, BTN_Modify, LBL_ModelPrefSummary, LBL_ModelingPrefHeader, CHK_HeatTransfer, CMB_TemperatureUnits, TXT_Temperature, LBL_FluidTemperature, CMB_PressureUnits, TXT_Pressure, LBL_FluidPressure, CMB_RecentFluids, OPT_RecentFluid, OPT_Water, OPT_NoFluid, LBL_WorkingFluidHeader, LBL_PFA, CHK_PFA, LBL_ANS, CHK_ANS, LBL_APS, CHK_APS, LBL_SSL, CHK_SSL, LBL_GSC, CHK_GSC, LBL_XTS, CHK_XTS, LBL_ModulesHeader})
        PNL_GettingStartedContainer.Controls.AddRange(New System.Windows.Forms.Control() {PNL_GettingStarted, PNL_GettingStartedBanner})
        PNL_GettingStarted.Controls.AddRange(New System.Windows.Forms.Control() {LLBL_Subscriptions, LLBL_LatestRelease, LLBL_CustomSetup, LBL_UserSetupHeader, LBL_ExampleHelpSI, LLBL_ExampleHelpEnglish, LBL_OpenExampleHelpFile, LLBL_AppHelpFileEng, LBL_OpenHelpFile, LBL_HelpFilesHeader, LLBL_OnlineTutorials, LLBL_QSVideoSI, LLBL_QSVideoEnglish, LBL_QSVideo, LBL_VideoHeader, LLBL_QuickStartSI, LLBL_QuickStartEnglish, LBL_QuickStartGuide, LBL_QuickStartHeader})
        pnlAlert.Controls.AddRange(New System.Windows.Forms.Control() {lnkAlert, lblAlertText, lblAlertTitle, picAlert})
        PNL_ModelingPrefContainer.Controls.AddRange(New System.Windows.Forms.Control() {PNL_ModelingPref, PNL_ModelingPrefPanelBanner})
        PNL_ModelingPref.Controls.AddRange(New System.Windows.Forms.Control() {BTN_Discard, BTN_RememberPreferences, NavBarControl1})
        NavBarGroupUnits.Controls.AddRange(New System.Windows.Forms.Control() {PNL_SampleUnits, BTN_ShowSampleUnit, BTN_LoadUnitCSV, CHK_UpdateOutputControl, FRM_UnitIndustry, FRM_UnitFilter, FRM_UnitSystem})
        FRM_UnitSystem.Controls.AddRange(New System.Windows.Forms.Control() {OPT_UnitSystem_BothMetric, OPT_UnitSystem_BothUS, OPT_UnitSystem_Metric, OPT_UnitSystem_US})
        FRM_UnitFilter.Controls.AddRange(New System.Windows.Forms.Control() {OPT_UnitsCommonPlusIndustry, OPT_UnitsCommon, OPT_UnitsAll})
        FRM_UnitIndustry.Controls.AddRange(New System.Windows.Forms.Control() {CHK_UnitCompressedAir, CHK_UnitsSlurry, CHK_UnitsDucting, CHK_UnitsCivil, CHK_UnitsPipeline, CHK_UnitsPetroleum})
        PNL_SampleUnits.Controls.AddRange(New System.Windows.Forms.Control() {BTN_CloseUnitTreeView, TVW_SampleUnits})
        NavBarGroupLanguage.Controls.AddRange(New System.Windows.Forms.Control() {LST_Lanquage, LBL_OutputLanguage})
        NavBarGroupWorkspace.Controls.AddRange(New System.Windows.Forms.Control() {CHK_ShowGrid, FRM_PipeDrawingMode})
        FRM_PipeDrawingMode.Controls.AddRange(New System.Windows.Forms.Control() {OPT_DrawModeIsometric, OPT_DrawMode2D})
        NavBarGroupPipeMaterial.Controls.AddRange(New System.Windows.Forms.Control() {LBL_PipeMatNote, LST_DefaultMaterial, LBL_DefaultMaterial})
        NavBarGroupNFPA.Controls.AddRange(New System.Windows.Forms.Control() {FRM_EnableNFPA})
        FRM_EnableNFPA.Controls.AddRange(New System.Windows.Forms.Control() {FRM_InitialValues, FRM_Configuration})
        FRM_Configuration.Controls.AddRange(New System.Windows.Forms.Control() {OPT_Exhaustive, OPT_QuickEasy})
        FRM_InitialValues.Controls.AddRange(New System.Windows.Forms.Control() {CMB_AmbientPressureUnits, TXT_AmbientPressure, LBL_AbmientPressure, TXT_HWValue, LBL_HWValue})
        NavBarUnits.ControlContainer = NavBarGroupUnits
        NavBarLanguage.ControlContainer = NavBarGroupLanguage
        NavBarWorkspace.ControlContainer = NavBarGroupWorkspace
        NavBarPipeMaterial.ControlContainer = NavBarGroupPipeMaterial
        NavBarNFPA.ControlContainer = NavBarGroupNFPA
        NavBarControl1.Groups.Add(NavBarUnits)
        NavBarControl1.Groups.Add(NavBarLanguage)
        NavBarControl1.Groups.Add(NavBarWorkspace)
        NavBarControl1.Groups.Add(NavBarPipeMaterial)
        NavBarControl1.Groups.Add(NavBarNFPA)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(1040, 630)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        KeyPreview = True
        MaximizeBox = False
        MinimizeBox = False
        Name = "StartupControl_Form"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ResumeLayout(False)
    End Sub

End Class
