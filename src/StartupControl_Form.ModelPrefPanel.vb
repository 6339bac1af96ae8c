' Fills the startup form's model-preferences panel from the current parameter and workspace
' settings. It also responds to the user's unit-system, unit-filter and industry choices by
' reconfiguring the shared unit tables in Units_Mod as each choice is made. Before any control is
' set, LoadModelPrefPanel snapshots the unit families, preferred units and unit parameters, so
' that RestoreUnitConfig and RestoreSomeParamData can write them back later. The unit-system
' handlers use LoadFlag and PreviousUnitSystemOption to decide when ResetPreferredUnits re-derives
' preferred units from that snapshot. CheckForOutputControlUnitChange compares the saved unit
' system against Output Control settings in the INI file and asks the user how to proceed.
Imports System.Text

Partial Friend Class StartupControl_Form
	Inherits System.Windows.Forms.Form

	Private Sub LoadModelPrefPanel()

		' The snapshots must come first because setting Checked below fires the CheckedChanged
		' handlers, which reset and refilter the unit tables and, through ResetPreferredUnits,
		' read mvarSavePreferredUnits.
		SaveUnitConifg()
		SaveSomeParamData()

		' UnitSystem 1 checks US, 2 checks Metric, and 0 checks one of the "both" options,
		' choosing BothMetric when SIDefault is True; any other value leaves the group unchanged.
		Select Case ComponentData.ParameterData.UnitSystem
			Case 1
				OPT_UnitSystem_US.Checked = True
			Case 2
				OPT_UnitSystem_Metric.Checked = True
			Case 0
				If ComponentData.ParameterData.SIDefault = True Then
					OPT_UnitSystem_BothMetric.Checked = True
				Else
					OPT_UnitSystem_BothUS.Checked = True
				End If
		End Select

		' A Common filter with an empty industry list selects plain Common, a Common filter with
		' at least one industry selects Common-plus-industry, and every other filter selects All.
		' When OPT_UnitsAll actually changes to checked, its handler clears UnitIndustries, so the
		' checkboxes below then read an empty list.
		If ComponentData.ParameterData.UnitFilter = Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon Then
			If ComponentData.ParameterData.UnitIndustries.Count = 0 Then
				OPT_UnitsCommon.Checked = True
			Else
				OPT_UnitsCommonPlusIndustry.Checked = True
			End If
		Else
			OPT_UnitsAll.Checked = True
		End If

		' Industry codes 0 to 5 map to Petroleum, Civil, Pipeline, Ducting, Slurry and Compressed
		' Air. Setting each box fires its handler, but because the box matches the list, the
		' handler's Contains guard makes it do nothing.
		If ComponentData.ParameterData.UnitIndustries.Contains(0) = True Then
			CHK_UnitsPetroleum.Checked = True
		Else
			CHK_UnitsPetroleum.Checked = False
		End If

		If ComponentData.ParameterData.UnitIndustries.Contains(1) = True Then
			CHK_UnitsCivil.Checked = True
		Else
			CHK_UnitsCivil.Checked = False
		End If

		If ComponentData.ParameterData.UnitIndustries.Contains(2) = True Then
			CHK_UnitsPipeline.Checked = True
		Else
			CHK_UnitsPipeline.Checked = False
		End If

		If ComponentData.ParameterData.UnitIndustries.Contains(3) = True Then
			CHK_UnitsDucting.Checked = True
		Else
			CHK_UnitsDucting.Checked = False
		End If

		If ComponentData.ParameterData.UnitIndustries.Contains(4) = True Then
			CHK_UnitsSlurry.Checked = True
		Else
			CHK_UnitsSlurry.Checked = False
		End If

		If ComponentData.ParameterData.UnitIndustries.Contains(5) = True Then
			CHK_UnitCompressedAir.Checked = True
		Else
			CHK_UnitCompressedAir.Checked = False
		End If

		BTN_ShowSampleUnit.Checked = False

		Dim MenuString As String
		Dim InpString As String

		With LST_Lanquage
			' BindStart and BindEnd bracket the item additions so the list is filled as one batch;
			' English is always present with value 0.
			.BindStart()
			'add english
			.AFTListAdd(LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "English", "", "", "", "", "", ""), 0)
			' Each bundled language gets the loop index 1 to 7 as its item value, and is listed
			' only if its XML file exists at the path built by BuildFilePath.
			For indx As Integer = 1 To 7
				Select Case indx
					Case 1
						InpString = "FRENCH.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "French", "", "", "", "", "", "")
					Case 2
						InpString = "SPANISH LATIN.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Spanish (Latin American)", "", "", "", "", "", "")
					Case 3
						InpString = "GERMAN.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "German", "", "", "", "", "", "")
					Case 4
						InpString = "ITALIAN.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Italian", "", "", "", "", "", "")
					Case 5
						InpString = "PORTUGUESE.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Portuguese", "", "", "", "", "", "")
					Case 6
						InpString = "CHINESE.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Chinese", "", "", "", "", "", "")
					Case 7
						InpString = "SPANISH IBERIAN.XML"
						MenuString = LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Spanish (Iberian)", "", "", "", "", "", "")
				End Select
				InpString = CommonFiles.BuildFilePath(InpString, 1, 0)
				If CommonFiles.FileExists(InpString) Then
					.AFTListAdd(MenuString, indx)
				End If
			Next

			' A user-supplied language file is listed with the fixed value 99, only when a name is
			' set and the file exists.
			If String.IsNullOrEmpty(LanguageObj.UserFileName) = False Then
				InpString = CommonFiles.BuildFilePath(LanguageObj.UserFileName, 1, 0)
				If CommonFiles.FileExists(InpString) Then
					MenuString = LanguageObj.GetUserLanguage
					.AFTListAdd(MenuString, 99)
				End If
			End If
			.BindEnd()

		End With

		' Selection is made by OutputLanguage, which therefore has to match one of the values
		' added above (0, 1 to 7, or 99).
		LST_Lanquage.AFTListSetSelectedItem(LanguageObj.OutputLanguage, True)

		If ComponentData.WorkspacePref.PipeDrawMode = ComponentData.PipeDrawModeEnum.Isometric Then
			OPT_DrawModeIsometric.Checked = True
		Else
			OPT_DrawMode2D.Checked = True
		End If

		If ComponentData.WorkspacePref.ShowGrid Then
			CHK_ShowGrid.Checked = True
		Else
			CHK_ShowGrid.Checked = False
		End If

		'############# Modeling Preferences - Program

		With LST_DefaultMaterial
			.BindStart()
			' "(None)" is inserted first with value -1, so index 0 is the no-material default, and
			' materials keep their 1-based positions 1 to NumberOfPipeMaterials as values.
			.AFTListAdd("(" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None", "", "", "", "", "", "") & ")", -1)
			Dim LastItem As Integer = ComponentData.NumberOfPipeMaterials
			For i As Integer = 1 To LastItem
				.AFTListAdd(ComponentData.PipeMaterialList(i).Name, i)
			Next i
			.BindEnd()
		End With

		LST_DefaultMaterial.SelectedIndex = 0

		' The default "(None)" is overridden only when a material name is stored; the lookup is by
		' that name.
		If CommonStrings.EmptyString(ComponentData.ParameterData.DefaultMaterial) = False Then LST_DefaultMaterial.AFTListSetSelectedItem(ComponentData.ParameterData.DefaultMaterial, True)

		' The pressure units must be loaded before the NFPA block, because
		' Change_ComboBox_ListIndex searches this combo.
		Units_Mod.Load_PressureAbsolute_Units(CMB_AmbientPressureUnits)

		'############# Modeling Preferences - NFPA 13 Setup

		With ComponentData.GeneralPref
			' With no NFPA access the flag is set to False and the HW and ambient-pressure fields
			' are left as they were; every other mode sets it to True and fills them.
			Select Case .NFPAAccessMode
				Case NFPAmodeEnum.unitsNOACCESS
					FRM_EnableNFPA.RENVEVIACheckAndInitialize = False
				Case Else
					FRM_EnableNFPA.RENVEVIACheckAndInitialize = True

					' Zero or negative stored values fall back to 120; for example, 0.0 shows
					' "120".
					If .NFPAHWValue > 0.0F Then
						TXT_HWValue.Text = .NFPAHWValue.ToString()
					Else
						TXT_HWValue.Text = "120"
					End If

					' If the trimmed stored unit string is found in the combo, the stored pressure
					' is shown. Otherwise the pair falls back to 1 atm, so an empty unit string
					' yields "1" with "atm".
					If CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, .NFPAAmbientPressureUnits.Trim(), False, False, False) = True Then
						TXT_AmbientPressure.Text = CommonStrings.ToSTR(.NFPAAmbientPressure)
					Else
						TXT_AmbientPressure.Text = "1"
						CommonControls.Change_ComboBox_ListIndex(CMB_AmbientPressureUnits, "atm", False, False, False)
					End If
			End Select
		End With

	End Sub

	''' <summary>
	''' Saves the four unit parameters into form fields; RestoreSomeParamData writes the same four
	''' back, in mirror order.
	''' </summary>
	Private Sub SaveSomeParamData()

		SaveUnitSystem = ComponentData.ParameterData.UnitSystem
		SaveSIDefault = ComponentData.ParameterData.SIDefault
		SaveUnitFilter = ComponentData.ParameterData.UnitFilter

		' The industry list goes through CopyListToList in both directions, from the live list
		' here and back into it on restore.
		CommonControls.CopyListToList(ComponentData.ParameterData.UnitIndustries, SaveUnitIndustries)

	End Sub

	Private Sub RestoreSomeParamData()

		ComponentData.ParameterData.UnitSystem = SaveUnitSystem
		ComponentData.ParameterData.SIDefault = SaveSIDefault
		ComponentData.ParameterData.UnitFilter = SaveUnitFilter

		CommonControls.CopyListToList(SaveUnitIndustries, ComponentData.ParameterData.UnitIndustries)

	End Sub

	Private Sub SaveUnitConifg()

		' In EXE_Mode any error in the copy loop is resumed past; otherwise errors propagate to
		' the caller.
		If EXE_Mode = True Then
			On Error Resume Next
		End If

		' Both snapshot arrays are resized to the current family count on every call, so a second
		' call replaces the earlier snapshot.
		ReDim mvarSaveUnitFamily(Units_Mod.UnitFamily.GetUpperBound(0))
		ReDim mvarSavePreferredUnits(Units_Mod.UnitFamily.GetUpperBound(0))

		For i As Integer = 0 To Units_Mod.UnitFamily.GetUpperBound(0)
			' A new UnitFamily_Cls instance is filled via CopyMeFrom, so later edits to the live
			' family object do not reach the snapshot object.
			mvarSaveUnitFamily(i) = New UnitFamily_Cls
			mvarSaveUnitFamily(i).CopyMeFrom(Units_Mod.UnitFamily(i))

			mvarSavePreferredUnits(i) = ComponentData.ParameterData.PreferredUnits(i)
		Next i

	End Sub

	Private Sub RestoreUnitConfig()
		If EXE_Mode = True Then
			On Error Resume Next
		End If

		' Loops over the live family bound and indexes the saved arrays, so SaveUnitConifg must
		' have run while the family count was the same.
		For i As Integer = 0 To Units_Mod.UnitFamily.GetUpperBound(0)
			Units_Mod.UnitFamily(i).CopyMeFrom(mvarSaveUnitFamily(i))
			ComponentData.ParameterData.PreferredUnits(i) = mvarSavePreferredUnits(i)
		Next
	End Sub

#Region "Unit Config Params - Options"

	''' <summary>
	''' Unit-system options are numbered 1 for US, 2 for Metric, 3 for BothUS and 4 for BothMetric
	''' in PreviousUnitSystemOption.
	''' </summary>
	Private Sub OPT_UnitSystem_US_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitSystem_US.CheckedChanged
		'************************************************************
		' Description: resets when first sys changed
		'************************************************************

		If OPT_UnitSystem_US.Checked = False Then Return

		' Returns early on the unchecking event, so only the newly checked option does work. The
		' filter and the industry unit types are then reapplied after ResetUnitSystem, in that
		' order.
		Units_Mod.ResetUnitSystem(Units_Mod.unitsystemEnum.unitsystemEnglish, False)

		Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
		Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)

		' Preferred units are re-derived on load, or when moving between the paired options BothUS
		' (3) and US. For example, Metric (2) to US leaves PreferredUnits untouched.
		If LoadFlag Or PreviousUnitSystemOption = 3 Then
			ResetPreferredUnits()
		End If
		PreviousUnitSystemOption = 1

	End Sub

	Private Sub OPT_UnitSystem_Metric_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitSystem_Metric.CheckedChanged
		'************************************************************
		' Description: resets when first sys changed
		'************************************************************

		If OPT_UnitSystem_Metric.Checked = False Then Return

		Units_Mod.ResetUnitSystem(Units_Mod.unitsystemEnum.unitsystemSI, True)

		Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
		Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)

		' Pairs Metric with BothMetric (4); other transitions keep the current preferred units.
		If LoadFlag Or PreviousUnitSystemOption = 4 Then
			ResetPreferredUnits()
		End If
		PreviousUnitSystemOption = 2

	End Sub

	Private Sub OPT_UnitSystem_BothUS_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitSystem_BothUS.CheckedChanged
		'************************************************************
		' Description: resets when first sys changed
		'************************************************************

		If OPT_UnitSystem_BothUS.Checked = False Then Return

		Units_Mod.ResetUnitSystem(Units_Mod.unitsystemEnum.unitsystemBoth, False)

		Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
		Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)

		' Pairs BothUS with US (1).
		If LoadFlag Or PreviousUnitSystemOption = 1 Then
			ResetPreferredUnits()
		End If
		PreviousUnitSystemOption = 3


	End Sub

	Private Sub OPT_UnitSystem_BothMetric_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitSystem_BothMetric.CheckedChanged
		'************************************************************
		' Description: resets when first sys changed
		'************************************************************

		If OPT_UnitSystem_BothMetric.Checked = False Then Return

		Units_Mod.ResetUnitSystem(Units_Mod.unitsystemEnum.unitsystemBoth, True)

		Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
		Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)

		' Pairs BothMetric with Metric (2).
		If LoadFlag Or PreviousUnitSystemOption = 2 Then
			ResetPreferredUnits()
		End If
		PreviousUnitSystemOption = 4

	End Sub

	Private Sub OPT_UnitsComplete_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitsAll.CheckedChanged

		If OPT_UnitsAll.Checked = False Then Return

		' The parameter is set before filtering, and the industries are then cleared, which
		' unchecks every industry box and disables their frame.
		ComponentData.ParameterData.UnitFilter = Units_Mod.unitcommonlevelEnum.unitcommonlevelComplete
		Units_Mod.FilterUnits(Units_Mod.unitcommonlevelEnum.unitcommonlevelComplete)
		ClearAllUnitIndustries()
		FRM_UnitIndustry.Enabled = False

	End Sub

	Private Sub OPT_UnitsCommon_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitsCommon.CheckedChanged

		If OPT_UnitsCommon.Checked = False Then Return

		' Same as All but with the Common level; industries are still cleared.
		ComponentData.ParameterData.UnitFilter = Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon
		Units_Mod.FilterUnits(Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon)
		ClearAllUnitIndustries()
		FRM_UnitIndustry.Enabled = False

	End Sub

	Private Sub OPT_UnitsCommonPlusIndustry_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles OPT_UnitsCommonPlusIndustry.CheckedChanged

		If OPT_UnitsCommonPlusIndustry.Checked = False Then Return

		' Unlike plain Common, the existing industry list is kept and its unit types are added
		' back on top of the Common filter.
		ComponentData.ParameterData.UnitFilter = Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon
		Units_Mod.FilterUnits(Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon)
		Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
		FRM_UnitIndustry.Enabled = True

	End Sub


	''' <summary>
	''' Checking a box adds the code once, guarded by Contains, and layers its unit types on.
	''' Unchecking removes the code and reapplies FilterUnits with the current filter rather than
	''' calling AddIndustryUnitTypes.
	''' </summary>
	Private Sub CHK_UnitsPetroleum_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_UnitsPetroleum.CheckedChanged
		'************************************************************
		' Description: adds selected industries to array
		'************************************************************

		'add industry to collection
		If CHK_UnitsPetroleum.Checked = True Then
			If ComponentData.ParameterData.UnitIndustries.Contains(0) = False Then
				ComponentData.ParameterData.UnitIndustries.Add(0)
				Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
			End If
		Else
			If ComponentData.ParameterData.UnitIndustries.Contains(0) Then
				ComponentData.ParameterData.UnitIndustries.Remove(0)
				Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
			End If
		End If
	End Sub

	''' <summary>
	''' Civil uses industry code 1, with the same add and remove rules as Petroleum.
	''' </summary>
	Private Sub CHK_UnitsCivil_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_UnitsCivil.CheckedChanged
		'************************************************************
		' Description: adds selected industries to array
		'************************************************************

		'add industry to collection
		If CHK_UnitsCivil.Checked = True Then
			If ComponentData.ParameterData.UnitIndustries.Contains(1) = False Then
				ComponentData.ParameterData.UnitIndustries.Add(1)
				Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
			End If
		Else
			If ComponentData.ParameterData.UnitIndustries.Contains(1) Then
				ComponentData.ParameterData.UnitIndustries.Remove(1)
				Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
			End If
		End If

	End Sub

	''' <summary>
	''' Compressed Air uses industry code 5.
	''' </summary>
	Private Sub CHK_UnitCompressedAir_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_UnitCompressedAir.CheckedChanged
		'************************************************************
		' Description: adds selected industries to array
		'************************************************************

		'add industry to collection
		If CHK_UnitCompressedAir.Checked = True Then
			If ComponentData.ParameterData.UnitIndustries.Contains(5) = False Then
				ComponentData.ParameterData.UnitIndustries.Add(5)
				Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
			End If
		Else
			If ComponentData.ParameterData.UnitIndustries.Contains(5) Then
				ComponentData.ParameterData.UnitIndustries.Remove(5)
				Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
			End If
		End If

	End Sub

	''' <summary>
	''' Pipeline uses industry code 2.
	''' </summary>
	Private Sub CHK_UnitsPipeline_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_UnitsPipeline.CheckedChanged
		'************************************************************
		' Description: adds selected industries to array
		'************************************************************

		'add industry to collection
		If CHK_UnitsPipeline.Checked = True Then
			If ComponentData.ParameterData.UnitIndustries.Contains(2) = False Then
				ComponentData.ParameterData.UnitIndustries.Add(2)
				Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
			End If
		Else
			If ComponentData.ParameterData.UnitIndustries.Contains(2) Then
				ComponentData.ParameterData.UnitIndustries.Remove(2)
				Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
			End If
		End If

	End Sub

	''' <summary>
	''' Ducting uses industry code 3.
	''' </summary>
	Private Sub CHK_UnitsDucting_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_UnitsDucting.CheckedChanged
		'************************************************************
		' Description: adds selected industries to array
		'************************************************************

		'add industry to collection
		If CHK_UnitsDucting.Checked = True Then
			If ComponentData.ParameterData.UnitIndustries.Contains(3) = False Then
				ComponentData.ParameterData.UnitIndustries.Add(3)
				Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
			End If
		Else
			If ComponentData.ParameterData.UnitIndustries.Contains(3) Then
				ComponentData.ParameterData.UnitIndustries.Remove(3)
				Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
			End If
		End If

	End Sub

	''' <summary>
	''' Slurry uses industry code 4.
	''' </summary>
	Private Sub CHK_UnitsSlurry_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles CHK_UnitsSlurry.CheckedChanged
		'************************************************************
		' Description: adds selected industries to array
		'************************************************************

		'add industry to collection
		If CHK_UnitsSlurry.Checked = True Then
			If ComponentData.ParameterData.UnitIndustries.Contains(4) = False Then
				ComponentData.ParameterData.UnitIndustries.Add(4)
				Units_Mod.AddIndustryUnitTypes(ComponentData.ParameterData.UnitIndustries)
			End If
		Else
			If ComponentData.ParameterData.UnitIndustries.Contains(4) Then
				ComponentData.ParameterData.UnitIndustries.Remove(4)
				Units_Mod.FilterUnits(ComponentData.ParameterData.UnitFilter)
			End If
		End If

	End Sub

	''' <summary>
	''' Unchecking each box fires its handler, which removes that code and refilters if it was
	''' present; the final Clear then empties whatever remains in the list.
	''' </summary>
	Private Sub ClearAllUnitIndustries()
		'************************************************************
		' Description: clears all industry units
		'************************************************************

		'reset all 
		CHK_UnitsPetroleum.Checked = False
		CHK_UnitsPipeline.Checked = False
		CHK_UnitsCivil.Checked = False
		CHK_UnitsDucting.Checked = False
		CHK_UnitsSlurry.Checked = False

		CHK_UnitCompressedAir.Checked = False

		ComponentData.ParameterData.UnitIndustries.Clear()

	End Sub

	''' <summary>
	''' Returns 0 when there is nothing to confirm, 1 to continue, -1 to go back or on cancel, and
	''' -2 to discard the unit changes; the result comes either from ChangeOutputControl's check or
	''' from the user's dialog choice.
	''' </summary>
	Private Function CheckForOutputControlUnitChange(OtherSettingsChanged As Integer) As Integer
		'************************************************************
		'proc: CheckForOutputControlUnitChange
		'
		'desc: check if output control has pipedata unit change
		'
		'parm:
		'	Other Settings Changed - I True/ 0 False
		'************************************************************
		Dim TempValue As StringBuilder

		Dim ReturnSize As Integer
		Dim UnitChecked As Integer
		Dim OutputControl As General_RadioButtons_Form
		Dim resp As DialogResult
		Dim instr As String

		TempValue = New StringBuilder(128)
		' Reads the INI value into a 128-character buffer; a missing or empty "Pipe Data Order"
		' entry means there is no Output Control unit setup to check.
		ReturnSize = Common_Mod.GetPrivateProfileString("OUTPUT PREFERENCES", "Pipe Data Order", "", TempValue, TempValue.Capacity, INI_FileName)
		If TempValue.Length = 0 Or ReturnSize = 0 Then
			Return 0
		End If

		' Passes the pre-edit unit system and SIDefault saved by SaveSomeParamData, and uses
		' UnitChecked as an output; a 0 or 1 there is returned directly without asking the user.
		Output_Mod.ChangeOutputControl(False, True, True, SaveUnitSystem, SaveSIDefault, UnitChecked)
		If UnitChecked = 0 Or UnitChecked = 1 Then
			Return UnitChecked
		End If

		OutputControl = New General_RadioButtons_Form
		With OutputControl
			.Text = "Confirm Unit Preference Changes"
			.ShowCancel = True
			.ShowRemember = False
			.ShowHelp = False
			.HelpID = -1
			instr = "You have previously configured units in Output Control that are no longer avaiable. If you continue, these will be reset to the default units for the unit system you selected here. What do you want to do?"
			.LBL_GeneralOptions.Text = instr

			' A nonzero OtherSettingsChanged adds the third "discard" option, since other
			' preferences would still apply.
			If OtherSettingsChanged Then
				.NumOptions = 3
				.OPT_GeneralOptions_Option1.Text = "Continue with these unit preference changes"
				.OPT_GeneralOptions_Option2.Text = "Go back and let me select again"
				.OPT_GeneralOptions_Option3.Text = "Discard my unit preference changes and use my previously configured units (other Modeling Preferences not related to units will be applied)"
				' The long third caption needs a taller control; for example, a height of 20
				' becomes 32.
				.OPT_GeneralOptions_Option3.Height = CInt(.OPT_GeneralOptions_Option3.Height * 1.6)
				.OPT_GeneralOptions_Option1.Checked = True
			Else
				.NumOptions = 2
				.OPT_GeneralOptions_Option1.Text = "Continue with these unit preference changes"
				.OPT_GeneralOptions_Option2.Text = "Go back and let me select again"
				.OPT_GeneralOptions_Option1.Checked = True

			End If

			.ArrangeForm(False)
			Cursor.Current = Cursors.Default
		End With

		resp = OutputControl.ShowDialog()
		If resp <> DialogResult.OK Then
			'cancel
			Return -1
		End If


		' OptChosen is zero-based: 0 maps to 1 (continue), 1 to -1 (go back), and 2 to -2
		' (discard).
		Select Case OutputControl.OptChosen
			Case 0
				Return 1
			Case 1
				Return -1
			Case 2
				Return -2
		End Select
	End Function

	''' <summary>
	''' Starts from the snapshot taken in SaveUnitConifg, not from the live PreferredUnits, so
	''' repeated option toggles are always measured against the values at panel load.
	''' </summary>
	Private Sub ResetPreferredUnits()
		'************************************************************
		' Description: resets preferred units when units system changes
		'************************************************************
		Dim savetext As String
		Dim valueindex As Integer

		'preferred units are reset to default for unit system
		For i As Integer = 0 To Units_Mod.UnitFamily.GetUpperBound(0)
			savetext = mvarSavePreferredUnits(i)
			' Only positive indexes are considered; for any other index the family's
			' PreferredUnits entry is not written here.
			valueindex = Units_Mod.UnitFamily(i).GetCustomIndex(savetext)

			If valueindex > 0 Then
				' A unit whose Status is not 1 jumps to the label and goes on to the next family
				' without assigning anything.
				If Units_Mod.UnitFamily(i).UnitType(valueindex).Status = 1 Then
				Else
					GoTo wrong
				End If

				' The saved unit is kept if its system equals the current one, or if the current
				' system is 0 and the unit matches the default side. For example, with UnitSystem
				' 0 and SIDefault False, a unit of system 1 is kept and one of system 2 is not
				' assigned.
				If Units_Mod.UnitFamily(i).UnitType(valueindex).UnitSystem = ComponentData.ParameterData.UnitSystem Then
					ComponentData.ParameterData.PreferredUnits(i) = savetext
				ElseIf (Units_Mod.UnitFamily(i).UnitType(valueindex).UnitSystem = 1 And ComponentData.ParameterData.UnitSystem = 0 And ComponentData.ParameterData.SIDefault = False) Then
					ComponentData.ParameterData.PreferredUnits(i) = savetext
				ElseIf (Units_Mod.UnitFamily(i).UnitType(valueindex).UnitSystem = 2 And ComponentData.ParameterData.UnitSystem = 0 And ComponentData.ParameterData.SIDefault = True) Then
					ComponentData.ParameterData.PreferredUnits(i) = savetext
				End If

			End If
wrong:
		Next
	End Sub

#End Region

	''' <summary>
	''' A value type grouping feature switches, unit defaults and working-fluid settings, so the
	''' whole set can be stored or passed as one value.
	''' </summary>
	Friend Structure FastTrackFlags
		Dim UseXTS As Boolean
		Dim UseGSC As Boolean
		Dim UseSSL As Boolean
		Dim UsePFA As Boolean
		Dim UseAPS As Boolean
		Dim UseANS As Boolean
		Dim UnitType As Integer
		Dim MetricDefaults As Boolean
		Dim SetUnitDefault As Boolean
		Dim WorkingFluidOption As Integer
		Dim WorkingFluidDB As Integer
		Dim WorkingFluidName As String
		Dim WorkingFluidIndex As Integer
		Dim FluidTemperature As Single
		Dim FluidTemperatureUnits As String
		Dim FluidPressure As Single
		Dim FluidPressureUnits As String
		Dim ModelHeatTransfer As Boolean
	End Structure
	''' <summary>
	''' The values run 0 to 5 in declared order.
	''' </summary>
	Friend Enum FormExitOptions
		startupWorkspace
		startupOpenModel
		startupFastTrackModel
		startupUserSetup
		startupLatestRelease
		startupHelpGuides
	End Enum

	''' <summary>
	''' Both showing the form and hovering over CHK_ANS rebuild the alert picture.
	''' </summary>
	Private Sub StartupControl_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		ShowToolTip()
	End Sub

	Private Sub CHK_ANS_MouseEnter(sender As Object, e As EventArgs) Handles CHK_ANS.MouseEnter
		ShowToolTip()
	End Sub

	Public Sub ShowToolTip()
		' The image is recolored from the resource on each call, so the resource itself is never
		' modified.
		picAlert.Image = JunctionImages.ReplaceColor(My.Resources.guideleftarrowyellow, Color.Green)
	End Sub

	''' <summary>
	''' Hiding the fast-track panel also hides the alert, and showing the panel again does not bring
	''' the alert back.
	''' </summary>
	Private Sub PNL_FastTrack_VisibleChanged(sender As Object, e As EventArgs) Handles PNL_FastTrack.VisibleChanged
		If PNL_FastTrack.Visible Then
		Else
			pnlAlert.Visible = False
		End If
	End Sub

	Private Sub lnkAlert_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAlert.LinkClicked

		' Opens the product page through LaunchApp; the alert panel is dismissed separately by
		' CTLClick.
		LaunchApp("https://www.vendor.example/products/automated-network-sizing", 1, False, "")

	End Sub

	''' <summary>
	''' Clicking the panel or any of its labels or its link hides the alert.
	''' </summary>
	Private Sub CTLClick(sender As Object, e As EventArgs) Handles pnlAlert.Click, lnkAlert.Click, lblAlertText.Click, lblAlertTitle.Click
		pnlAlert.Visible = False
	End Sub

	Private Sub BTN__Click(eventSender As Object, eventArgs As EventArgs) Handles BTN_LoadUnitCSV.Click
		Dim LoadNewUnitCSVFiles As String
		Dim Filter As String
		Dim DefaultExt As String
		Dim DefaultFilename As String

		LoadNewUnitCSVFiles = "Load Custom Unit Name List"
		Filter = "CSV (*.csv)|*.csv"
		DefaultExt = "csv"
		DefaultFilename = ""

		' On OK the chosen path is read from FORMMDI.CMDialogOpen, so this code relies on
		' DisplayOpenFileDialog leaving the selection there.
		If Common_Mod.DisplayOpenFileDialog(LoadNewUnitCSVFiles, Filter, DefaultExt, DefaultFilename, Nothing, Nothing) = Windows.Forms.DialogResult.OK Then
			Units_Mod.ReadCustomUnitCSV(FORMMDI.CMDialogOpen.FileName)
		End If

	End Sub

End Class
