' Manages the model-preferences part of the startup form: it builds a marked-up summary of the
' current units, language, interface, default material and NFPA settings, and switches the form
' between that summary and a configuration panel. Modify fills the panel and then slides the
' fast-track panel aside. Remember applies and persists the edits, rebuilds the summary, stores
' the new values for later restores and slides the panel back. Discard restores the stored values
' instead. The navigation bar is kept as an accordion, with one group open at a time, and a
' sample-units tree can be shown over the panel with its own node drawing.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors.Filtering.Templates
Imports DevExpress.XtraNavBar.ViewInfo
Imports EGIS.ShapeFileLib
Imports Microsoft.VisualBasic.ApplicationServices

Partial Friend Class StartupControl_Form
	Inherits System.Windows.Forms.Form
#Region "Model Preferences Code"

    ''' <summary>
    ''' Assembles the summary as one string using &lt;b&gt; and &lt;br&gt; tags, so
    ''' LBL_ModelPrefSummary must render that markup. English keys are chosen first and translated
    ''' through GetLangString. For example, Common filter, UnitSystem 1 and two industries gives
    ''' "Units: Common US units, plus xxxx selected industries", with the count passed as the extra
    ''' argument.
    ''' </summary>
    Private Sub LoadModelPrefSummary()
        Dim Txt As String = "<b>" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Units") & ":</b>"
        Dim Txt2 As String
        If ParameterData.UnitFilter = UnitCommonLevelEnum.unitcommonlevelCommon Then
            Select Case ParameterData.UnitSystem
                Case 0
                    If ParameterData.SIDefault Then
                        Txt2 = "Common US and Metric units (Metric defaults)"
                    Else
                        Txt2 = "Common US and Metric units (US defaults)"
                    End If
                Case 1
                    Txt2 = "Common US units"
                Case 2
                    Txt2 = "Common Metric units"
            End Select
        Else
            Select Case ParameterData.UnitSystem
                Case 0
                    If ParameterData.SIDefault Then
                        Txt2 = "All US and Metric units (Metric defaults)"
                    Else
                        Txt2 = "All US and Metric units (US defaults)"
                    End If
                Case 1
                    Txt2 = "All US units"
                Case 2
                    Txt2 = "All Metric units"
            End Select
        End If
        Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, Txt2)

        ' The industry suffix is only added under the Common filter. With the All filter, or with
        ' zero industries, nothing is appended.
        If ParameterData.UnitFilter = UnitCommonLevelEnum.unitcommonlevelCommon And ParameterData.UnitIndustries.Count = 1 Then
            Txt = Txt & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "plus 1 selected industry")
        ElseIf ParameterData.UnitFilter = UnitCommonLevelEnum.unitcommonlevelCommon And ParameterData.UnitIndustries.Count > 1 Then
            Txt = Txt & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "plus xxxx selected industries",ParameterData.UnitIndustries.Count.ToString)
        End If

        Txt = Txt & "<br>"

        Txt = Txt & "<b>" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Language") & ":</b> "
        ' The cases are keyed by numeric language code and are not in numeric order. Any code
        ' without a case shows "Other".
        Select Case LanguageObj.OutputLanguage
            Case 3 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "German")
            Case 5 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Portuguese")
            Case 6 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Chinese")
            Case 0 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "English")
            Case 1 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "French")
            Case 4 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Italian")
            Case 7 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Spanish (Iberian)")
            Case 2 : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupMENUS, "Spanish (Latin American)")
            Case Else : Txt = Txt & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Other")
        End Select
        Txt = Txt & "<br>"

        Txt = Txt & "<b>" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Interface") & ":</b>"
        ' A PipeDrawMode outside the three cases adds no mode text. The grid text is still
        ' appended after a comma.
        Select Case WorkspacePref.PipeDrawMode
            Case PipeDrawModeEnum.Line : Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "2-D workspace")
            Case PipeDrawModeEnum.Isometric : Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Isometric workspace")
            Case PipeDrawModeEnum.Orthogonal : Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Orthogonal workspace")
        End Select
        If WorkspacePref.ShowGrid Then
            Txt = Txt & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "grid shown")
        Else
            Txt = Txt & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "grid not shown")
        End If
        Txt = Txt & "<br>"

        Txt = Txt & "<b>" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Default Pipe Material") & ":</b>"
        ' "(User Specified)" is the stored marker for having no default material and is shown as
        ' "None". BTN_Remember_Click writes the same marker.
        If ParameterData.DefaultMaterial = "(User Specified)" Then
            Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None") 
        Else
            Txt = Txt & " " & ParameterData.DefaultMaterial
        End If

        ' The NFPA line appears only when the mode is not Unavailable. Ignore shows "disabled" and
        ' every other mode shows "active".
        If GeneralPref.NFPAAccessMode <> NFPAmodeEnum.NFPAmodeUnavailable Then
            Txt = Txt & "<br>"
            Txt = Txt & "<b>" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "NFPA Settings") & ":</b>"
            If GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeIgnore Then
                Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "NFPA disabled") 
            Else
                Txt = Txt & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "NFPA active") 
            End If

        End If

        LBL_ModelPrefSummary.Text = Txt
    End Sub

	''' <summary>
	''' The panel is filled before any option is corrected. If Common plus Industry is selected with
	''' an empty industry list, the selection falls back to plain Common.
	''' </summary>
	Private Sub BTN_Modify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Modify.Click
		pnlAlert.Visible = False
		LoadModelPrefPanel()
		
		If ParameterData.UnitIndustries.Count = 0 And OPT_UnitsCommonPlusIndustry.Checked Then
			OPT_UnitsCommon.Checked = True
		End If

		ArrangeFormForConfigPanel(True)
	End Sub

	''' <summary>
	''' Animates by moving PNL_FastTrackContainer one pixel per step and then resizing it four
	''' pixels per step, re-centring BTN_BuildModel after each change. A For loop stops at the last
	''' value that does not pass the end. So narrowing from width 400 in steps of -4 ends at 320,
	''' and widening from 318 in steps of 4 ends at 398.
	''' </summary>
	Private Sub ArrangeFormForConfigPanel(ByVal ShowConfig As Boolean)
		Dim StartLeft, StartWidth, EndLeft, EndWidth, StepSize As Integer
		Dim LeftPos, WidthPos As Integer
		Dim GroupOpen As Boolean

        If ShowConfig = True Then
			PNL_OpenModelContainer.Visible = False
			BTN_Modify.Visible = False
			StartLeft = PNL_FastTrackContainer.Left
			StartWidth = PNL_FastTrackContainer.Width
			EndLeft = 18
			EndWidth = 318
			StepSize = -1
			TVW_SampleUnits.SuspendLayout()
			' If the panel already sits at or left of EndLeft, the loop body never runs and the
			' panel keeps its position.
			For LeftPos = StartLeft To EndLeft Step StepSize
				PNL_FastTrackContainer.SetBounds(LeftPos, PNL_FastTrackContainer.Top, StartWidth, PNL_FastTrackContainer.Height)
				BTN_BuildModel.Left = CInt(PNL_FastTrackContainer.Width / 2 - BTN_BuildModel.Width / 2)
			Next
			For WidthPos = StartWidth To EndWidth Step StepSize * 4
				PNL_FastTrackContainer.SetBounds(PNL_FastTrackContainer.Left, PNL_FastTrackContainer.Top, WidthPos, PNL_FastTrackContainer.Height)
				BTN_BuildModel.Left = CInt(PNL_FastTrackContainer.Width / 2 - BTN_BuildModel.Width / 2)
				Me.Invalidate()
			Next
			TVW_SampleUnits.ResumeLayout()

			' Expands NavBarUnits only when no group at all is open. An already open group is left
			' as the visible one.
			If Not NavBarUnits.Expanded Then
				GroupOpen = False
				For Each NavGroup As DevExpress.XtraNavBar.NavBarGroup In NavBarControl1.Groups
					If NavGroup.Expanded Then
						GroupOpen = True
						Exit For
					End If
				Next
				If Not GroupOpen Then NavBarUnits.Expanded = True
			End If

			PNL_ModelingPrefContainer.Visible = True
			' Places the preferences container 6 pixels to the right of the narrowed fast-track
			' panel, so it depends on the animation above finishing first.
			PNL_ModelingPrefContainer.Left = PNL_FastTrackContainer.Left + PNL_FastTrackContainer.Width + 6
			PNL_ModelingPrefContainer.Top = 17
            ' FRM_InitialValues moves up into the hidden FRM_Configuration's position. The NFPA
            ' frame and its nav group are then resized from that new position, so these lines must
            ' run in this order.
            FRM_Configuration.Visible = False
			FRM_InitialValues.Top = FRM_Configuration.Top
			FRM_EnableNFPA.Height = FRM_InitialValues.Top + FRM_InitialValues.Height + 10
			NavBarGroupNFPA.Height = FRM_EnableNFPA.Height + 13
		Else
			PNL_ModelingPrefContainer.Visible = False
			StartLeft = PNL_FastTrackContainer.Left
			StartWidth = PNL_FastTrackContainer.Width
			EndLeft = 309
			EndWidth = 400
			StepSize = 1
			For NewLeft As Integer = StartLeft To EndLeft Step StepSize
				PNL_FastTrackContainer.SetBounds(NewLeft, PNL_FastTrackContainer.Top, StartWidth, PNL_FastTrackContainer.Height)
				BTN_BuildModel.Left = CInt(PNL_FastTrackContainer.Width / 2 - BTN_BuildModel.Width / 2)
			Next
			For NewWidth As Integer = StartWidth To EndWidth Step StepSize * 4
				PNL_FastTrackContainer.SetBounds(PNL_FastTrackContainer.Left, PNL_FastTrackContainer.Top, NewWidth, PNL_FastTrackContainer.Height)
				BTN_BuildModel.Left = CInt(PNL_FastTrackContainer.Width / 2 - BTN_BuildModel.Width / 2)
				Me.Invalidate()
			Next

			' Resets the header widths to 368 and keeps the summary label and recent-fluids combo
			' 20 and 42 pixels narrower.
			LBL_ModulesHeader.Width = 368
			LBL_WorkingFluidHeader.Width = 368
			LBL_ModelingPrefHeader.Width = 368
			LBL_ModelPrefSummary.Width = 368 - 20
			CMB_RecentFluids.Width = 368 - 42

			BTN_Modify.Visible = True
			PNL_OpenModelContainer.Visible = True
		End If
	End Sub

	''' <summary>
	''' Unit-system handling runs only when UnitSystem or SIDefault differs from the saved values.
	''' OutputControlOK becomes -1 if any other setting also changed, and the result of
	''' CheckForOutputControlUnitChange then decides the path. -2 restores the saved units and
	''' continues, -1 abandons the whole save, and 0 or 1 apply the output-control change before
	''' continuing.
	''' </summary>
	Private Sub BTN_Remember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_RememberPreferences.Click
		Dim LangNum As languageNames
		Dim LangFlag As Boolean
		Dim PressureTest As Single
		Dim TempPressureValue As Single
		Dim OutputControlOK As Integer
		
		If (ParameterData.UnitSystem <> SaveUnitSystem) Or (ParameterData.SIDefault <> SaveSIDefault) Then
			OutputControlOK = 0
			If LanguageObj.OutputLanguage <> LST_Lanquage.AFTListSelectedValue Then OutputControlOK = -1
			' Only the line/isometric pairings are compared here. An orthogonal diagram style does
			' not set the flag.
			If FORMWorkspace.DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.line And OPT_DrawModeIsometric.Checked = True Then
				OutputControlOK = -1
			ElseIf FORMWorkspace.DiagramWS.AFTPipeDrawStyle = AFTDiagram.AFTPipeDrawStyleEnum.Isometric And OPT_DrawMode2D.Checked = True Then
				OutputControlOK = -1
			End If
			If CHK_ShowGrid.Checked <> WorkspacePref.ShowGrid Then
				OutputControlOK = -1
			End If

			' An AFTListSelectedValue of -1 stands for the user-specified material, matching the
			' "(User Specified)" marker.
			If LST_DefaultMaterial.AFTListSelectedValue = -1 Then
				If ParameterData.DefaultMaterial <> "(User Specified)" Then OutputControlOK = -1
			ElseIf LST_DefaultMaterial.AFTListSelectedNameText <> ParameterData.DefaultMaterial Then
				OutputControlOK = -1
			End If

			If FRM_EnableNFPA.AFTCheckBox.Checked = True And GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable Then
				OutputControlOK = -1
			ElseIf FRM_EnableNFPA.AFTCheckBox.Checked = False And GeneralPref.NFPAAccessMode <> NFPAmodeEnum.NFPAmodeUnavailable Then
				OutputControlOK = -1
			End If
			Select Case CheckForOutputControlUnitChange(OutputControlOK)
				' Unlike Cancel, this case does not exit. The remaining preferences are still
				' applied and saved, together with the restored unit settings.
				Case -2
					RestoreUnitConfig()
					RestoreSomeParamData()
				Case -1 ' Cancel
					Exit Sub
				Case 0 ' Continue
					ChangeOutputControl(False, False, False, 0, False)
					Call Write_INI_OutputPref()
					FillPressureUnits()
					FillTemperatureUnits()
				Case 1 ' Reset
					ChangeOutputControl(False, True, False, SaveUnitSystem, SaveSIDefault)
					Call Write_INI_OutputPref()
					FillPressureUnits()
					FillTemperatureUnits()
			End Select
		End If

		' The new language is set before UpdateLanguage and UpdateFormForLanguage run, and the
		' wait cursor covers the refresh. The message is given only after the cursor is back to
		' normal.
		LangNum = LST_Lanquage.AFTListSelectedValue
		If LanguageObj.OutputLanguage <> CInt(LangNum) Then
			LangFlag = True
			LanguageObj.OutputLanguage = CInt(LangNum)

			Cursor = System.Windows.Forms.Cursors.WaitCursor
			LanguageObj.UpdateLanguage()
			UpdateFormForLanguage()
			Cursor = System.Windows.Forms.Cursors.Default
			LanguageObj.GiveUpdateMessage()
		End If

		' Any state other than isometric checked selects Line mode, so this handler never chooses
		' Orthogonal.
		If OPT_DrawModeIsometric.Checked = True Then
			FORMMDI.ChangePipeDrawMode(PipeDrawModeEnum.Isometric)
		Else
			FORMMDI.ChangePipeDrawMode(PipeDrawModeEnum.Line)
		End If

		If CHK_ShowGrid.Checked Then
			WorkspacePref.ShowGrid = True
			Call SetShowGrid(True)
		Else
			WorkspacePref.ShowGrid = False
			Call SetShowGrid(False)
		End If

		UpdateViewSettings(WorkspacePref, FORMWorkspace.DiagramWS)

		If LST_DefaultMaterial.AFTListSelectedValue = -1 Then
			ParameterData.DefaultMaterial = "(User Specified)"
		Else
			ParameterData.DefaultMaterial = LST_DefaultMaterial.AFTListSelectedNameText()
		End If

		' Enabling NFPA always stores the Exhaustive mode. The HW value is kept only when it is
		' numeric and greater than zero, and blank or invalid text leaves the earlier value.
		' Ambient pressure is checked after conversion to psia but stored as typed, together with
		' its units.
		If FRM_EnableNFPA.AFTCheckBox.Checked Then
			GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeExhaustive
			If TXT_HWValue.Text.Trim.Length > 0 Then
				If IsNumeric(TXT_HWValue.Text.Trim) Then
					PressureTest = CSingle(TXT_HWValue.Text.Trim)
					If PressureTest > 0 Then GeneralPref.NFPAHWValue = PressureTest
				End If
			End If
			If TXT_AmbientPressure.Text.Trim.Length > 0 Then
				If IsNumeric(TXT_AmbientPressure.Text.Trim) Then
					PressureTest = CSingle(TXT_AmbientPressure.Text.Trim)
					TempPressureValue = ConvertPressure(PressureTest, CMB_AmbientPressureUnits.Text, "psia", -1)
					If TempPressureValue > 0 Then
						GeneralPref.NFPAAmbientPressure = PressureTest
						GeneralPref.NFPAAmbientPressureUnits = CMB_AmbientPressureUnits.Text
					End If
				End If
			End If
		Else
			GeneralPref.NFPAAccessMode = NFPAmodeEnum.NFPAmodeUnavailable
		End If

		' The preferences are written before the summary is rebuilt and the unit and parameter
		' values are stored again. A later Discard therefore returns to these saved values.
		Write_INI_GeneralPref()
		Write_INI_WorkspacePref()
		Write_INI_ParamPref()
		Write_INI_UnitPref()
		Write_INI_Language()

        LoadModelPrefSummary()
		SaveUnitConifg()
		SaveSomeParamData()
		ArrangeFormForConfigPanel(False)
	End Sub

	Private Sub BTN_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Discard.Click
		' Reverts to the snapshot taken at the last save, dropping unsaved edits, and shows it again.
		RestoreUnitConfig()
		RestoreSomeParamData()
		LoadModelPrefPanel()
		' Setting the panel's options resets the units; the kept ones come back.
		RestoreUnitConfig()
        ArrangeFormForConfigPanel(False)
	End Sub

#End Region

    Private Sub NavBarControl1_CustomDrawBackground(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.ViewInfo.CustomDrawObjectEventArgs) Handles NavBarControl1.CustomDrawBackground

    End Sub

    Private Sub NavBarControl1_CustomDrawGroupClientBackground(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.ViewInfo.CustomDrawObjectEventArgs) Handles NavBarControl1.CustomDrawGroupClientBackground

    End Sub

    ''' <summary>
    ''' Makes the nav bar group background follow the panel colour. The UseBackColor option has to
    ''' be set, or the appearance BackColor is ignored.
    ''' </summary>
    Private Sub PNL_AppConfig_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PNL_ModelingPref.BackColorChanged
        NavBarControl1.Appearance.GroupBackground.BackColor = PNL_ModelingPref.BackColor
        NavBarControl1.Appearance.GroupBackground.Options.UseBackColor = True
        NavBarControl1.Invalidate()
    End Sub

    ''' <summary>
    ''' Expanding any group collapses every other group. The collapsing flag makes a nested call
    ''' return at once while this loop is changing Expanded states, including the expansion done
    ''' from ArrangeFormForConfigPanel.
    ''' </summary>
    Private Sub NavBarControl1_GroupExpanded(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarGroupEventArgs) Handles NavBarControl1.GroupExpanded
        Dim NavGroup As DevExpress.XtraNavBar.NavBarGroup

        If collapsing Then Return
        collapsing = True

        For Each NavGroup In NavBarControl1.Groups
            If NavGroup Is e.Group Then
                ' do nothing if we're passed the group just expanded
            Else
                NavGroup.Expanded = False
            End If
        Next

        collapsing = False
    End Sub

    ''' <summary>
    ''' The tree is rebuilt from scratch each time it is shown, loading six unit types in a fixed
    ''' order while the tree is hidden. ExpandAll followed by CollapseAll leaves every node
    ''' collapsed. The panel spans from FRM_UnitSystem's top to 7 pixels above the button, and the
    ''' filter and output-control options stay disabled while it is shown.
    ''' </summary>
    Private Sub BTN_ShowSampleUnit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowSampleUnit.CheckedChanged
        If BTN_ShowSampleUnit.Checked = True Then
            PNL_SampleUnits.Visible = True
            BTN_ShowSampleUnit.Text = "vv " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Hide Sample Units") & " vv"

            PNL_SampleUnits.BringToFront()
            TVW_SampleUnits.Visible = False
            TVW_SampleUnits.Nodes.Clear()
            LoadUnitTypeIntoTreeview(TVW_SampleUnits, Nothing, 6, True)
            LoadUnitTypeIntoTreeview(TVW_SampleUnits, Nothing, 5, True)
            LoadUnitTypeIntoTreeview(TVW_SampleUnits, Nothing, 4, True)
            LoadUnitTypeIntoTreeview(TVW_SampleUnits, Nothing, 0, True)
            LoadUnitTypeIntoTreeview(TVW_SampleUnits, Nothing, 10, True)
            LoadUnitTypeIntoTreeview(TVW_SampleUnits, Nothing, 8, True)
            TVW_SampleUnits.ExpandAll()
            TVW_SampleUnits.CollapseAll()
            PNL_SampleUnits.Top = FRM_UnitSystem.Top
            PNL_SampleUnits.Height = BTN_ShowSampleUnit.Top - PNL_SampleUnits.Top - 7
            TVW_SampleUnits.Visible = True
            FRM_UnitFilter.Enabled = False
            FRM_UnitFilter.Enabled = False
            CHK_UpdateOutputControl.Enabled = False
            TVW_SampleUnits.Focus()
        Else
            PNL_SampleUnits.Visible = False
            FRM_UnitFilter.Enabled = True
            FRM_UnitFilter.Enabled = True
            CHK_UpdateOutputControl.Enabled = True
            BTN_ShowSampleUnit.Text = "^^ " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Show Sample Units") & " ^^"
        End If

    End Sub

    ''' <summary>
    ''' Clearing Checked raises CheckedChanged, which hides the panel and re-enables the options.
    ''' </summary>
    Private Sub BTN_CloseUnitTreeView_Click(sender As Object, e As EventArgs) Handles BTN_CloseUnitTreeView.Click
        BTN_ShowSampleUnit.Checked = False
    End Sub

    ''' <summary>
    ''' Owner-draws each node on white. Top-level nodes are drawn in bold at their own bounds. Child
    ''' nodes are drawn at x = Indent × Level + 22, for example 19 × 1 + 22 = 41 for a first-level
    ''' child with Indent 19. The bold font is created for every node and disposed at the end.
    ''' </summary>
    Private Sub TVW_Units_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles TVW_SampleUnits.DrawNode
        Dim ItemTitleBoldedFont As New Font(TVW_SampleUnits.Font.FontFamily.Name, TVW_SampleUnits.Font.Size, FontStyle.Bold)
        Dim ItemText As String
        e.Graphics.FillRectangle(Brushes.White, e.Bounds)
        If e.Node.Level = 0 Then
            ItemText = e.Node.Text
            e.Graphics.DrawString(ItemText, ItemTitleBoldedFont, Brushes.Black, e.Node.Bounds.Left, e.Node.Bounds.Top + 1)
        Else
            Dim Indent As Integer = (TVW_SampleUnits.Indent * e.Node.Level) + 22
            e.Graphics.DrawString(e.Node.Text, TVW_SampleUnits.Font, Brushes.Black, Indent, e.Node.Bounds.Top + 1)
        End If
        ItemTitleBoldedFont.Dispose()
    End Sub

End Class
