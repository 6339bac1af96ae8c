' Sets the visible text of the startup form's controls in the currently selected language. Each
' English phrase is used as a lookup key in LanguageObj.GetLangString, together with a language
' group; most keys come from the startup-control group, and a few come from the general and
' system-properties groups. Decorations such as uppercasing, leading spaces, ellipses, arrows,
' brackets and colons are added around the looked-up result, so the translated strings themselves
' stay plain. The only layout work repositions the fluid pressure and temperature inputs from the
' widths of their freshly set labels.
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports DevExpress.XtraNavBar


Partial Friend Class StartupControl_Form
	Inherits System.Windows.Forms.Form
#Region "Updating User Interface For Selected Language"

    ''' <summary>
    ''' Runs top to bottom with no branching, and each assignment stands alone except for the layout
    ''' block, which has to follow the label assignments it measures. When a control is assigned
    ''' more than once, the last assignment is the text that stays.
    ''' </summary>
    Private Sub UpdateFormForLanguage()
        ' ToUpperAFT is applied to the translated result rather than the key, so banner captions
        ' show in capitals in every language while the lookup keys stay in mixed case.
        PNL_OpenModelBanner.Caption = ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Open A Model"))
        ' The two leading spaces indent section header text; they sit outside the lookup so
        ' translators never see or supply them.
        LBL_MyFilesHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "My Files")
        LBL_OtherFilesHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Other Files")

        ' The ellipsis is appended after translation, so the key must not include it or the lookup
        ' would use a different key.
        BTN_BrowseToFile.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Browse to a File") & "..."
        BTN_ShowExamples.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Browse to Examples") & "..."

        PNL_FastTrackBanner.Caption = ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Start a New Model"))
        LBL_ModulesHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Activate Modules (license needed)")
        CHK_XTS.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "XTS (Time Simulation)")
        CHK_GSC.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "GSC (Goal Seek & Control)")
        ' In Windows Forms control text, a single ampersand marks the next character as an access
        ' key and is not displayed, while a doubled one shows a literal ampersand. For example,
        ' "GSC (Goal Seek & Control)" becomes "GSC (Goal Seek && Control)" and displays as
        ' written. This runs after the lookup so any ampersand in the translation is escaped too,
        ' and it is the only caption in this method escaped this way.
        CHK_GSC.Text = CHK_GSC.Text.Replace("&", "&&")
        CHK_SSL.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "SSL (Settling Slurries)")
        CHK_PFA.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "PFA (Pulsation Frequency Analysis)")
        CHK_APS.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "APS (Automated Pipeline Sizing)")
        CHK_ANS.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "ANS (Automated Network Sizing)")

        ' All six module labels receive the same bracketed text here, each paired by suffix with
        ' the checkbox of the same name above.
        LBL_XTS.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"
        LBL_GSC.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"
        LBL_SSL.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"
        LBL_PFA.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"
        LBL_APS.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"
        LBL_ANS.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"

        LBL_WorkingFluidHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Select Working Fluid")
        OPT_NoFluid.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "I Will Select Fluid Later")
        OPT_Water.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Use ASME Water")
        OPT_RecentFluid.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Select A Recently Used Fluid")

        ' The group argument selects which table the key is searched in, so Pressure is taken from
        ' the general group and Temperature from the system-properties group. Moving either key to
        ' another group means changing the matching call here.
        LBL_FluidPressure.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure") & ":"
        LBL_FluidTemperature.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature") & ":"
        CHK_HeatTransfer.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Model Heat Transfer")

        ' This block must stay after the pressure and temperature label assignments because it
        ' reads their current widths. Example: with the pressure label at Left 10 and the wider
        ' label 85 wide, the pressure box goes to 10 + 85 + 4 = 99. A 70-wide box then puts the
        ' units combo at 99 + 70 + 4 = 173. The Single result is converted back to an integer Left
        ' implicitly under Option Strict Off.
        Dim MaxLabelWidth As Single
        MaxLabelWidth = System.Math.Max(LBL_FluidPressure.Width, LBL_FluidTemperature.Width)
        TXT_Pressure.Left = LBL_FluidPressure.Left + MaxLabelWidth + 4
        CMB_PressureUnits.Left = TXT_Pressure.Left + TXT_Pressure.Width + 4
        ' The temperature row copies the pressure row's columns instead of measuring from its own
        ' label, so the two rows line up only while both labels share a left edge.
        TXT_Temperature.Left = TXT_Pressure.Left
        CMB_TemperatureUnits.Left = CMB_PressureUnits.Left

        LBL_ModelingPrefHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Modeling Preferences")
        BTN_BuildModel.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Start Building Model")

        PNL_GettingStartedBanner.Caption = ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Resources"))
        LBL_UserSetupHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "User Setup")
        LLBL_LatestRelease.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Check for Latest Release")
        LBL_CurrentlyUsing.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "You are Currently Using") & ":"
        LLBL_Subscriptions.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Subscribe to Receive Notifications")

        LBL_QuickStartHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Quick Start Guides")
        LBL_QuickStartGuide.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Open PDF Guide")
        LBL_QSVideo.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Watch Video (internet)")

        LBL_HelpFilesHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Help Files")
        LBL_OpenHelpFile.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Open Help File")
        LBL_OpenExampleHelpFile.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Open Example Help File with Descriptions")

        LBL_VideoHeader.Text = "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Video Tutorials")
        LLBL_OnlineTutorials.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Show List of Available Online Video Tutorials (internet)")

        LLBL_CustomSetup.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Setup and Customization")

        ' The same "Modeling Preferences" key feeds both the header label earlier in this method
        ' and this banner; only the banner is uppercased.
        PNL_ModelingPrefPanelBanner.Caption = ToUpperAFT(LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Modeling Preferences"))
        FRM_UnitSystem.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Unit System")
        OPT_UnitSystem_US.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "US Only")
        OPT_UnitSystem_Metric.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Metric Only")
        OPT_UnitSystem_BothUS.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Both with US Defaults")
        OPT_UnitSystem_BothMetric.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Both with Metric Defaults")
        CHK_UpdateOutputControl.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Update Output Control with Preferred Units")

        FRM_UnitSystem.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Unit System")
        OPT_UnitSystem_US.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "US Only")
        OPT_UnitSystem_BothUS.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Both with US Defaults")
        OPT_UnitSystem_Metric.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Metric Only")
        OPT_UnitSystem_BothMetric.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Both with Metric Defaults")

        FRM_UnitFilter.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Filter")
        OPT_UnitsAll.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "All Units")
        OPT_UnitsCommon.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Common Only")
        OPT_UnitsCommonPlusIndustry.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Common Plus Selected Industries")
        CHK_UnitsPetroleum.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Petroleum")
        CHK_UnitsPipeline.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Pipeline")
        CHK_UnitsCivil.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Civil")
        CHK_UnitsDucting.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Ducting")
        CHK_UnitsSlurry.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Slurry")
        CHK_UnitCompressedAir.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Compressed Air")

        ' This overwrites the text given to the same checkbox earlier in the method, using a
        ' different key, so "Update Output Control with Unit Selection" is the text that shows.
        CHK_UpdateOutputControl.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Update Output Control with Unit Selection")
        ' The caret markers wrap the translated phrase and are not part of the key.
        BTN_ShowSampleUnit.Text = "^^ " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Show Sample Units") & " ^^"

        LBL_OutputLanguage.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Language for the Output, Graph Results, Visual Report, Menus and Startup Window")
        FRM_PipeDrawingMode.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Pipe Drawing Mode")
        OPT_DrawMode2D.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "2D Freeform")
        OPT_DrawModeIsometric.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Isometric")
        CHK_ShowGrid.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Show Grid")
        LBL_DefaultMaterial.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Select the Default Pipe Material")
        LBL_PipeMatNote.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Note: The pipe materials can be selected using the Library Manager")

        ' This frame's caption is set through AFTText rather than Text, unlike the other frames
        ' here.
        FRM_EnableNFPA.AFTText = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Enable NFPA")

        FRM_Configuration.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Configuration")
        OPT_QuickEasy.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Quick and Easy")
        OPT_Exhaustive.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Exhaustive")

        FRM_InitialValues.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Initial Values")
        LBL_HWValue.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Hazen Williams Value") & ":"
        LBL_AbmientPressure.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Ambient Pressure") & ":"

        LBL_SettingsAppConfig.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Note: For complete preferences, select User Options from the Tools menu")
        BTN_RememberPreferences.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Remember My Preferences and Hide")
        BTN_Discard.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Discard and Hide")
        CHK_DontShowAgain.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Don't Show This Startup Window Again")
        BTN_GoToWorkspace.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Just Go To The Workspace")

        ' This text is assigned unconditionally; whether the label is shown is not decided in this
        ' method.
        LBL_StudentVersion.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "NOT FOR COMMERCIAL USE")

        ' The " >>" suffix is added outside the lookup, so the key is just "Modify".
        BTN_Modify.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Modify") & " >>"

        ' These set the navigation bar captions. Units comes from the general group, and the other
        ' four come from the startup-control group.
        NavBarUnits.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Units")
        NavBarLanguage.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Language")
        NavBarWorkspace.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "2D or Isometric Workspace")
        NavBarPipeMaterial.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Pipe Material")
        NavBarNFPA.Caption = LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "NFPA Settings")

    End Sub

#End Region


End Class
