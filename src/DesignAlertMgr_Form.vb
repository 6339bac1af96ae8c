' Drives a dialog that lists the model's design alert sets in a tree and lets the user create,
' edit, delete, rename, reorder, save and load them. Edits are made on FormDesignAlertSet, a
' working copy of one set, and reach the shared DesignAlertMgr only when BTN_UpdateAddDA_Click
' copies the copy back and UpdateDAObjectTags records which pipes or junctions belong to it. The
' whole manager is copied during Load so that Cancel can put it back. LoadFlag is raised around
' every fill of a list or combo done by code, so the change handlers do not write half-loaded
' state into the sets. ShowDAFromOutputWindow turns the same form into a compact one-parameter
' creator, after which OK goes through AddNewDAFromOutput instead of the normal commit.
Option Compare Text
Option Strict Off
Option Explicit On


Imports System.IO
Imports System
Imports System.Text

''' <summary>
''' Holds one edit session at a time: CurrentDASetIndex says which set is shown or edited,
''' FormDesignAlertSet holds its editable copy, and the tree, the edit frame and the object
''' checklist are kept in step by the handlers below.
''' </summary>
Friend Class DesignAlertMgr_Form
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Chooses how OK behaves: normal mode commits the manager and keeps results, while the
	''' output-window mode creates a single new set from the compact panel.
	''' </summary>
	Private Enum DAFormUsageEnum

		formusageNormal = 0
        formusageFromOutputWindow = 1
    End Enum

	''' <summary>
	''' 0 means a new set or nothing selected; a positive value is the set's index in DesignAlertMgr
	''' and also builds the tree key, so index 3 is found through "da3".
	''' </summary>
	Private CurrentDASetIndex As Integer
	''' <summary>
	''' Working copy edited by the controls; it is Nothing outside an edit, which
	''' UpdateObjTotalLabel checks before reading it.
	''' </summary>
	Private FormDesignAlertSet As DesignAlertGroup
	''' <summary>
	''' Raised only while the object type combo is being set back to its old value, so the change
	''' handler ignores that reselection.
	''' </summary>
	Private ObjTypeChangeCancel As Boolean

	Friend HideObjectList As Boolean ' set to TRUE if the Class has asked and received permission to use the data (Controls) on the form instead of the form's list

	''' <summary>
	''' True while lists and combos are filled by code; the selection and check handlers,
	''' UpdateDAObjectTags and the DirtyFlag update all skip their work while it is set.
	''' </summary>
	Private LoadFlag As Boolean
	''' <summary>
	''' Set when a set is committed or object checks change; Cancel asks for confirmation only when
	''' it is True.
	''' </summary>
	Private DirtyFlag As Boolean
	''' <summary>
	''' Object type of the rows currently in LST_ShowPipesJcts, read by the view and selection
	''' buttons; ClearObjList sets it to -1 so none of their cases match.
	''' </summary>
	Private ListObjType As objtypesEnum
	''' <summary>
	''' Filled by SaveRestoreDAManager(1) during Load and copied back into DesignAlertMgr by
	''' SaveRestoreDAManager(2) when the user cancels.
	''' </summary>
	Private SaveDAManager As DesignAlertMgr_Cls ' To allow a restore/cancel


    ''' <summary>
    ''' Switched to the output-window mode only at the end of ShowDAFromOutputWindow, and never
    ''' switched back by this form.
    ''' </summary>
    Private FormUsage As DAFormUsageEnum = DAFormUsageEnum.formusageNormal


	''' <summary>
	''' Commits the dialog. In output-window mode it creates the set and closes; otherwise it offers
	''' to finish a pending edit and then closes unless ClearOutputWindows reports a cancel.
	''' </summary>
	Private Sub BTN_OK_Click(sender As System.Object, e As System.EventArgs) Handles BTN_OK.Click
		Dim ReturnValue As DialogResult
        Dim CancelActionFlag As Boolean


        If FormUsage = DAFormUsageEnum.formusageFromOutputWindow Then
            ' AddNewDAFromOutput returns True when validation failed on a blank or duplicate name,
            ' so the form stays open for the user to correct it.
            CancelActionFlag = AddNewDAFromOutput()
            If CancelActionFlag Then
                'Dialog was open to create a new design alert from quick View. The user decided not to create the DA
                Exit Sub
            Else
                ' A new set was created from results, so the model is marked unsaved together with
                ' a request to erase the current output.
                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Else
            ' The edit frame is enabled only between Create/Edit and Update/Cancel Edit, so an
            ' enabled frame means the working copy holds changes not yet committed.
            If FRM_EditDA.Enabled Then ' Add the parameters to the TreeView
                ReturnValue = ShowMessage("The Design Alert you are editing has not been updated yet. Changes will be lost if it is not updated. Do you want to update the Design Alert now?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button2)
                If ReturnValue = Windows.Forms.DialogResult.Yes Then
                    ' Runs the same code as the Update button; choosing No leaves the working copy
                    ' uncommitted, and it is dropped when the form closes.
                    BTN_UpdateAddDA_Click(BTN_UpdateAddDA, New System.EventArgs)
                End If
            End If


            ' CancelActionFlag is tested right after this call; when it comes back True the dialog
            ' is left open and nothing else happens.
            ClearOutputWindows(False, True, True, CancelActionFlag, True)

            If CancelActionFlag Then
                Exit Sub
            Else
                ' Unlike the output-window path, the model is marked unsaved while keeping the
                ' existing output.
                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        End If


    End Sub

	''' <summary>
	''' Closes without keeping changes: after an optional confirmation, the manager is restored from
	''' the copy taken in Load, undoing every commit, delete, rename and move made in this session.
	''' </summary>
	Private Sub BTN_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Cancel.Click
		Dim ReturnValue As DialogResult


		If DirtyFlag Then
            ReturnValue = ShowMessage("You have made changes to the design alerts. If you cancel these changes will be lost. Do you want to cancel?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button2)
            If ReturnValue = Windows.Forms.DialogResult.No Then
                ' Resetting DialogResult to None keeps the form open when the user declines to
                ' discard the changes.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If

		' Copies the saved manager back and then calls RestoreObjectsToWhatIsInManager so model
		' objects match the restored sets.
		SaveRestoreDAManager(2) ' Restore

		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()


	End Sub

	''' <summary>
	''' Starts a new set: CurrentDASetIndex 0 marks it as new, a fresh DesignAlertGroup becomes the
	''' working copy, and the tree and commit buttons are locked so only Update or Cancel Edit can
	''' end the edit.
	''' </summary>
	Private Sub BTN_CreateDesignAlert_Click(sender As System.Object, e As System.EventArgs) Handles BTN_CreateDesignAlert.Click


		' Enables the controls inside the edit frame for data entry; Load and ClearEditArea call
		' the same routine to disable them.
		EnableControlsInContainer(Me, FRM_EditDA, True, False, True)

		CurrentDASetIndex = 0
		FormDesignAlertSet = New DesignAlertGroup
		TVW_ExistingDAs.Enabled = False
		BTN_DeleteDesignAlert.Enabled = False
		BTN_OtherActions.Enabled = False
		BTN_OK.Enabled = False
		BTN_Cancel.Enabled = False
		CHK_ShowMore.Checked = True '/* force the form larger so that all of the controls are visible for data entry
		' CheckedChanged only fires when the value actually changes, so the handler is called
		' directly to make sure the form height and frame visibility match.
		CHK_ShowMore_CheckedChanged(CHK_ShowMore, New System.EventArgs)
		CHK_ShowMore.Enabled = False

		' With index 0, FillDAEditArea loads defaults: Pipes as object type, any-parameter logic,
		' an empty parameter list and an unchecked object list.
		FillDAEditArea(CurrentDASetIndex)


		TXT_DAName.Focus()

	End Sub

	''' <summary>
	''' Prepares the dialog: applies the Enter-key preference and styles, rebuilds the tree from the
	''' manager, and copies the manager for Cancel. LoadFlag covers the whole setup so no handler
	''' writes back during it.
	''' </summary>
	Private Sub DesignAlertMgr_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


		' With the preference on, pressing Enter triggers BTN_OK; otherwise Enter does not close
		' the form.
		If GeneralPref.EnterToCloseForm Then
			Me.AcceptButton = BTN_OK
		Else
			Me.AcceptButton = Nothing
		End If

		LoadFlag = True

		SetFonts(Me)
		SetFormStyles(Me, 0)

		EnableControlsInContainer(Me, FRM_EditDA, False, False, True)

		DesignAlertMgr.ReMapAllObjectsAndSets()
		DesignAlertMgr.FillDesignAlertTreeView(TVW_ExistingDAs, -1)

		' Taken after ReMapAllObjectsAndSets, so a later Cancel restores the remapped state rather
		' than an older one.
		SaveRestoreDAManager(1) ' Save the Current Manager in Case of Cancel

		' The dialog opens in its compact size with the edit frame hidden.
		CHK_ShowMore.Checked = False '/* force the form to the original smaller size
		CHK_ShowMore_CheckedChanged(CHK_ShowMore, New System.EventArgs)

		LoadFlag = False
	End Sub

	''' <summary>
	''' Abandons the edit: drops the working copy, unlocks the tree and buttons, collapses the
	''' details and empties the object list. Nothing in the manager is changed.
	''' </summary>
	Private Sub BTN_CancelEdit_Click(sender As System.Object, e As System.EventArgs) Handles BTN_CancelEdit.Click

		TVW_ExistingDAs.Enabled = True
		BTN_DeleteDesignAlert.Enabled = True
		BTN_OtherActions.Enabled = True
		BTN_OK.Enabled = True
		BTN_Cancel.Enabled = True

		ClearEditArea()
		' UpdateObjTotalLabel tests for Nothing and then leaves the count label alone.
		FormDesignAlertSet = Nothing


		CHK_ShowMore.Checked = False '/* force the form to the original smaller size
		CHK_ShowMore_CheckedChanged(CHK_ShowMore, New System.EventArgs)
		CHK_ShowMore.Enabled = True
		CurrentDASetIndex = 0
		' Also resets ListObjType to -1, so the view and selection buttons have no object type to
		' act on until a new edit starts.
		ClearObjList()

	End Sub

	''' <summary>
	''' Edits the set selected in the tree. The set is copied into a fresh DesignAlertGroup so
	''' changes stay local until Update copies them back into the manager.
	''' </summary>
	Private Sub BTN_EditDA_Click(sender As System.Object, e As System.EventArgs) Handles BTN_EditDA.Click

		CurrentDASetIndex = GetCurrentDAIndex()
		' GetCurrentDAIndex returns 0 when no node is selected, so the button does nothing then.
		If CurrentDASetIndex <= 0 Then Exit Sub

		EnableControlsInContainer(Me, FRM_EditDA, True, False, True)
		FormDesignAlertSet = New DesignAlertGroup

        FormDesignAlertSet.CopyMeFrom(DesignAlertMgr.DesignAlertSet(CurrentDASetIndex), False, False)


        FillDAEditArea(CurrentDASetIndex)

		' The form is expanded and the tree and commit buttons locked, the same state
		' BTN_CreateDesignAlert_Click sets up for a new set.
		CHK_ShowMore.Checked = True '/* force the form larger so that all of the controls are visible for data entry
		CHK_ShowMore_CheckedChanged(CHK_ShowMore, New System.EventArgs)
		CHK_ShowMore.Enabled = False

		TVW_ExistingDAs.Enabled = False
		BTN_DeleteDesignAlert.Enabled = False
		BTN_OtherActions.Enabled = False
		BTN_OK.Enabled = False
		BTN_Cancel.Enabled = False
	End Sub

	''' <summary>
	''' Fills the edit frame from FormDesignAlertSet. Index 0 gives defaults for a new set; a
	''' positive index loads the name, object type, AND/OR logic, parameters and the checked objects
	''' of the copy.
	''' </summary>
	Private Sub FillDAEditArea(ByVal LocalDASetIndex As Integer)

		TXT_DAName.Text = ""


		' The type combo is rebuilt under LoadFlag so its change handler does not run against a
		' half-built item list.
		LoadFlag = True

		With CMB_DAObjectType
			.BindStart()
			.AFTListAdd("Pipes", objtypesEnum.objtypePipe)
			.AFTListAdd("General Junctions", objtypesEnum.objtypeJct)
			.AFTListAdd("Pumps", objtypesEnum.objtypePumpSummary)
			.AFTListAdd("Valves", objtypesEnum.objtypeValveSummary)
            .AFTListAdd("Heat Exchangers", objtypesEnum.objtypeHexSummary)
            .AFTListAdd("Reservoirs", objtypesEnum.objtypeTankSummary)
			.BindEnd()


		End With 'CMB_DAObjectType
		' LoadFlag is lowered before the type is chosen and the handler is also called directly,
		' so the available-parameter combo and the object list are rebuilt for that type.
		LoadFlag = False
		If (LocalDASetIndex = 0) Then
			CMB_DAObjectType.AFTListSetSelectedItem(objtypesEnum.objtypePipe, True)
			CMB_DAObjectType_SelectedIndexChanged(CMB_DAObjectType, New System.EventArgs)
			' New sets default to Any (OR) logic.
			OPT_AnyParam.Checked = True
		Else
			TXT_DAName.Text = FormDesignAlertSet.DASetName
			CMB_DAObjectType.AFTListSetSelectedItem(FormDesignAlertSet.DASetObjType, True)
			CMB_DAObjectType_SelectedIndexChanged(CMB_DAObjectType, New System.EventArgs)
			' Only the AND action selects All; any other stored action is shown as Any.
			If FormDesignAlertSet.ActionType = DesignAlertGroup.actiontypeEnum.actiontypeAll_AND Then
				OPT_AllParams.Checked = True
			Else
				OPT_AnyParam.Checked = True
			End If


		End If

		' Selecting the first entry raises CMB_AvailableDA_SelectedIndexChanged, which loads or
		' disables the units combo for that parameter.
		If CMB_AvailableDA.Items.Count > 0 Then CMB_AvailableDA.SelectedIndex = 0
		OPT_MinMaxDA_Maximum.Checked = True
		' A new set shows an empty parameter list; an existing one lists the parameters stored in
		' its working copy.
		If LocalDASetIndex = 0 Then
			LST_DefinedDA.BindStart()
			LST_DefinedDA.BindEnd()
		Else
			FormDesignAlertSet.FillDAParamListBox(LST_DefinedDA, 0)
		End If


		' The checklist receives every object of the set's type; the Select Case below then checks
		' the rows whose Value, an object index, the set already uses.
		FillObjList(FormDesignAlertSet.DASetObjType)
		Dim localobjecttype As Integer
		' Each case runs the same loop over all rows, and only for existing sets, so a new set
		' starts with every row unchecked.
		Select Case FormDesignAlertSet.DASetObjType
			Case objtypesEnum.objtypePipe
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If
			Case objtypesEnum.objtypeJct
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If
			Case objtypesEnum.objtypePumpSummary
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If
			Case objtypesEnum.objtypeValveSummary
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If
			Case objtypesEnum.objtypeHexSummary
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If
			Case objtypesEnum.objtypeTankSummary
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If

			Case objtypesEnum.objtypeForceSet
				If LocalDASetIndex > 0 Then
					For LoopIndex As Integer = 0 To LST_ShowPipesJcts.Items.Count - 1
						localobjecttype = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value
						If FormDesignAlertSet.IsObjectIndexUsed(localobjecttype) Then
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, True)
						Else
							LST_ShowPipesJcts.SetItemChecked(LoopIndex, False)
						End If
					Next LoopIndex
				End If
		End Select

		' Refreshes the "Selected:" count now that the checks reflect the set.
		UpdateObjTotalLabel()

		' If this changes the radio button, OPT_DisplayPipes_All_CheckedChanged reloads the full
		' list for the type while keeping the checks just set.
		OPT_DisplayPipes_All.Checked = True

	End Sub

	''' <summary>
	''' Sets up the units combo for the chosen parameter. The combo's value is an index into the
	''' output table of the current object type; that entry's UsesUnits decides whether units of its
	''' UnitType are loaded or the combo is emptied and disabled.
	''' </summary>
	Private Sub CMB_AvailableDA_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CMB_AvailableDA.SelectedIndexChanged
		' In EXE_Mode errors inside this handler are skipped instead of raised.
		If EXE_Mode Then On Error Resume Next
		Dim LocalObjectType As objtypesEnum
		Dim localindex As Integer
		Dim localUsesUnits As Boolean

		LocalObjectType = CMB_DAObjectType.AFTListSelectedValue


		'---- Have to add all the individual case loops so that every object type will have its units enabled correctly
		With CMB_AvailableDA
			' With no entry selected there is no parameter to look up, so the units combo keeps
			' its state.
			If .SelectedIndex >= 0 Then
				localindex = CType(CMB_AvailableDA.AFTListSelectedValue, Integer)
			Else
				Exit Sub
			End If
		End With 'CMB_AvailableDA

		' Max/Min options are shown for every type here, while the momentum and friction boxes are
		' hidden.
		OPT_MinMaxDA_Maximum.Visible = True
		OPT_MinMaxDA_Minimum.Visible = True
		CHK_IncMomentum.Visible = False
		CHK_IncFriction.Visible = False

		' Pipes fall through the Select to the code after it, because pipe values may be negative
		' for slurry entries; every other type returns inside its own case.
		Select Case LocalObjectType
			Case objtypesEnum.objtypePipe
				' Do nothing, see lower CASE loop
			Case objtypesEnum.objtypeJct
				' Junction values are always table indexes; a negative one is treated as unitless.
				If localindex >= 0 Then
					localUsesUnits = JctOutputParams(localindex).UsesUnits
				Else
					localUsesUnits = False
				End If
				If localUsesUnits Then
					CMB_DAUnits.Enabled = True
					Call LoadUnitsInCombo(CMB_DAUnits, JctOutputParams(localindex).UnitType)
				Else
					CMB_DAUnits.BindStart()
					CMB_DAUnits.BindEnd()
					CMB_DAUnits.Enabled = False
				End If
				Exit Sub
			Case objtypesEnum.objtypePumpSummary
				If localindex >= 0 Then
					localUsesUnits = PumpSumOutputParams(localindex).UsesUnits
				Else
					localUsesUnits = False
				End If
				If localUsesUnits Then
					CMB_DAUnits.Enabled = True
					Call LoadUnitsInCombo(CMB_DAUnits, PumpSumOutputParams(localindex).UnitType)
				Else
					CMB_DAUnits.BindStart()
					CMB_DAUnits.BindEnd()
					CMB_DAUnits.Enabled = False
				End If
				Exit Sub
			Case objtypesEnum.objtypeValveSummary
				If localindex >= 0 Then
					localUsesUnits = ValveSumOutputParams(localindex).UsesUnits
				Else
					localUsesUnits = False
				End If
				If localUsesUnits Then
					CMB_DAUnits.Enabled = True
					Call LoadUnitsInCombo(CMB_DAUnits, ValveSumOutputParams(localindex).UnitType)
				Else
					CMB_DAUnits.BindStart()
					CMB_DAUnits.BindEnd()
					CMB_DAUnits.Enabled = False
				End If
				Exit Sub

			Case objtypesEnum.objtypeHexSummary
				If localindex >= 0 Then
					localUsesUnits = HexSumOutputParams(localindex).UsesUnits
				Else
					localUsesUnits = False
				End If
				If localUsesUnits Then
					CMB_DAUnits.Enabled = True
					Call LoadUnitsInCombo(CMB_DAUnits, HexSumOutputParams(localindex).UnitType)
				Else
					CMB_DAUnits.BindStart()
					CMB_DAUnits.BindEnd()
					CMB_DAUnits.Enabled = False
				End If
				Exit Sub

			Case objtypesEnum.objtypeTankSummary
				If localindex >= 0 Then
					localUsesUnits = TankSumOutputParams(localindex).UsesUnits
				Else
					localUsesUnits = False
				End If
				If localUsesUnits Then
					CMB_DAUnits.Enabled = True
					Call LoadUnitsInCombo(CMB_DAUnits, TankSumOutputParams(localindex).UnitType)
				Else
					CMB_DAUnits.BindStart()
					CMB_DAUnits.BindEnd()
					CMB_DAUnits.Enabled = False
				End If
				Exit Sub
			Case objtypesEnum.objtypeForceSet
				Exit Sub
			Case Else
				Exit Sub
		End Select

		' A negative value marks a slurry parameter: -38 reads SlurryOutputParams(38), while 7
		' reads PipeOutputParams(7).
		If localindex >= 0 Then
			localUsesUnits = PipeOutputParams(localindex).UsesUnits
		Else
			localUsesUnits = SlurryOutputParams(System.Math.Abs(localindex)).UsesUnits
		End If
		If localUsesUnits Then
			CMB_DAUnits.Enabled = True
			If localindex >= 0 Then
				Call LoadUnitsInCombo(CMB_DAUnits, PipeOutputParams(localindex).UnitType)
			Else
				Call LoadUnitsInCombo(CMB_DAUnits, SlurryOutputParams(System.Math.Abs(localindex)).UnitType)
			End If
		Else
			CMB_DAUnits.BindStart()
			CMB_DAUnits.BindEnd()
			CMB_DAUnits.Enabled = False


		End If

	End Sub

	''' <summary>
	''' Rebuilds the available-parameter combo and the object list for the newly chosen object type,
	''' first confirming and clearing any defined parameters, because they belong to the old type.
	''' </summary>
	Private Sub CMB_DAObjectType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CMB_DAObjectType.SelectedIndexChanged
		Dim ReturnValue As DialogResult
		Dim NewObjectType As objtypesEnum


		' Skipped while code fills the combo, and while the old type is being put back after the
		' user declined the change.
		If (LoadFlag) Then Exit Sub
		If (ObjTypeChangeCancel) Then Exit Sub
		NewObjectType = CType(CMB_DAObjectType.AFTListSelectedValue, Integer)

		If FormDesignAlertSet.NumDesignAlertParams > 0 Then
			' Only a switch between two different non-negative types prompts; reselecting the same
			' type keeps the parameters.
			If FormDesignAlertSet.DASetObjType <> NewObjectType And FormDesignAlertSet.DASetObjType >= 0 And NewObjectType >= 0 Then
				ReturnValue = ShowMessage("You are changing the object type which will delete all defined parameters. Do you want to continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button2)
				If ReturnValue = Windows.Forms.DialogResult.No Then
					'/* restore the old object type and exit if they decide not to change objects */
					ObjTypeChangeCancel = True
					CMB_DAObjectType.AFTListSetSelectedItem(FormDesignAlertSet.DASetObjType, True)
					ObjTypeChangeCancel = False
					Exit Sub
				End If

				'/* remove all parameters since they are going to change object types */
				FormDesignAlertSet.ClearAllDAParameters()
				' Refreshes the parameter list so it shows the now-empty set.
				FormDesignAlertSet.FillDAParamListBox(LST_DefinedDA, 0)
			End If
		End If

		' Stored even when there were no parameters, so later steps read the new type from the
		' working copy.
		FormDesignAlertSet.DASetObjType = NewObjectType

		Select Case NewObjectType
			Case objtypesEnum.objtypePipe
				' Each entry's text is the output table name passed through StripAvg, and its
				' value is the table index, later read back by
				' CMB_AvailableDA_SelectedIndexChanged and BTN_AddDA_Click.
				With CMB_AvailableDA
					.BindStart()

					.AFTListAdd(StripAvg(PipeOutputParams(3).OutputCtrlName), 3)	 ' Velocity

					.AFTListAdd(StripAvg(PipeOutputParams(4).OutputCtrlName), 4)	 ' Sf

					.AFTListAdd(StripAvg(PipeOutputParams(7).OutputCtrlName), 7)	 ' P1

					.AFTListAdd(StripAvg(PipeOutputParams(10).OutputCtrlName), 10)	 ' P2

					.AFTListAdd(StripAvg(PipeOutputParams(13).OutputCtrlName), 13)	 ' Suction Pr

					.AFTListAdd(StripAvg(PipeOutputParams(23).OutputCtrlName), 23)	 ' R1

					.AFTListAdd(StripAvg(PipeOutputParams(37).OutputCtrlName), 37)	 ' rhom
					.AFTListAdd(StripAvg(PipeOutputParams(150).OutputCtrlName), 150)	 ' Vol Fr Water
					.AFTListAdd(StripAvg(PipeOutputParams(151).OutputCtrlName), 151)	 ' Vol Fr Mat
					.AFTListAdd(StripMaxMinWords(PipeOutputParams(164).OutputCtrlName), 164)	 ' Vol Fr Air

					' In settling slurry mode one slurry parameter is added with its index
					' negated, -38, so the handlers can tell it apart from a pipe table index.
					If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then .AFTListAdd(SlurryOutputParams(38).OutputCtrlName, -38)	 ' set Velocity for slurry Mode

					.BindEnd()

				End With 'CMB_AvailableDA

			Case objtypesEnum.objtypeJct
				With CMB_AvailableDA
					.BindStart()
					' Junction parameters are listed in table order 1 to 10.
					.AFTListAdd(StripAvg(JctOutputParams(1).OutputCtrlName), 1) 'P
					.AFTListAdd(StripAvg(JctOutputParams(2).OutputCtrlName), 2)   'E1
					.AFTListAdd(StripAvg(JctOutputParams(3).OutputCtrlName), 3)   ' E
					.AFTListAdd(StripAvg(JctOutputParams(4).OutputCtrlName), 4)   '/* TotEl */
					.AFTListAdd(StripAvg(JctOutputParams(5).OutputCtrlName), 5)   ' hgl
					.AFTListAdd(StripAvg(JctOutputParams(6).OutputCtrlName), 6)   'egl
					.AFTListAdd(StripAvg(JctOutputParams(7).OutputCtrlName), 7)
					.AFTListAdd(StripAvg(JctOutputParams(8).OutputCtrlName), 8)   ' flow rate
					.AFTListAdd(StripAvg(JctOutputParams(9).OutputCtrlName), 9)   ' head + velocity
					.AFTListAdd(StripAvg(JctOutputParams(10).OutputCtrlName), 10)   ' surge
					.BindEnd()
				End With 'CMB_AvailableDA


			Case objtypesEnum.objtypePumpSummary
				With CMB_AvailableDA
					.BindStart()
					' Pump entries appear in the order they are added, not sorted by table index.
					.AFTListAdd(StripAvg(PumpSumOutputParams(4).OutputCtrlName), 4)  'PPipeHead t
					.AFTListAdd(StripAvg(PumpSumOutputParams(3).OutputCtrlName), 3)  'Pumphead
					.AFTListAdd(StripAvg(PumpSumOutputParams(1).OutputCtrlName), 1)  'Pumphead - TDH

					.AFTListAdd(StripAvg(PumpSumOutputParams(2).OutputCtrlName), 2)  'speed
					.AFTListAdd(StripAvg(PumpSumOutputParams(10).OutputCtrlName), 10)  'Flowrate t
					.AFTListAdd(StripAvg(PumpSumOutputParams(28).OutputCtrlName), 28)  'Total shaft power (BHP)
					.AFTListAdd(StripAvg(PumpSumOutputParams(9).OutputCtrlName), 9)
					.AFTListAdd(StripAvg(PumpSumOutputParams(7).OutputCtrlName), 7)
					.AFTListAdd(StripAvg(PumpSumOutputParams(6).OutputCtrlName), 6)
					.AFTListAdd(StripAvg(PumpSumOutputParams(42).OutputCtrlName), 42)
					.AFTListAdd(StripAvg(PumpSumOutputParams(43).OutputCtrlName), 43)
					.AFTListAdd(StripAvg(PumpSumOutputParams(44).OutputCtrlName), 44)
					.AFTListAdd(StripAvg(PumpSumOutputParams(45).OutputCtrlName), 45)
					.BindEnd()
				End With 'CMB_AvailableDA

			Case objtypesEnum.objtypeValveSummary
				With CMB_AvailableDA
					.BindStart()
					.AFTListAdd(StripAvg(ValveSumOutputParams(4).OutputCtrlName), 4)  'pr drop
					.AFTListAdd(StripAvg(ValveSumOutputParams(5).OutputCtrlName), 5)  'pr drop
					.AFTListAdd(StripAvg(ValveSumOutputParams(7).OutputCtrlName), 7)  'flow rate t
					.AFTListAdd(StripAvg(ValveSumOutputParams(8).OutputCtrlName), 8)  'flow rate m3
					.AFTListAdd(StripAvg(ValveSumOutputParams(23).OutputCtrlName), 23)  'Velocity
					.AFTListAdd(StripAvg(ValveSumOutputParams(9).OutputCtrlName), 9)  'Flow area
					.AFTListAdd(StripAvg(ValveSumOutputParams(10).OutputCtrlName), 10)  'Hydraulic radius
					.AFTListAdd(StripAvg(ValveSumOutputParams(2).OutputCtrlName), 2)  'Valve loss coeff
					.AFTListAdd(StripAvg(ValveSumOutputParams(3).OutputCtrlName), 3)  'equiv length
					.AFTListAdd(StripAvg(ValveSumOutputParams(6).OutputCtrlName), 6)  'density
					.AFTListAdd(StripAvg(ValveSumOutputParams(17).OutputCtrlName), 17)  'surge P max
					.BindEnd()
				End With 'CMB_AvailableDA

			Case objtypesEnum.objtypeHexSummary
				With CMB_AvailableDA
					.BindStart()
					.AFTListAdd(StripAvg(HexSumOutputParams(7).OutputCtrlName), 7)  'calc phase

					.AFTListAdd(StripAvg(HexSumOutputParams(17).OutputCtrlName), 17)  'flowrate t

					.AFTListAdd(StripAvg(HexSumOutputParams(14).OutputCtrlName), 14)  'velocity

					.AFTListAdd(StripAvg(HexSumOutputParams(6).OutputCtrlName), 6)  'hydthdia

					.AFTListAdd(StripAvg(HexSumOutputParams(1).OutputCtrlName), 1)  'vol heat transf

					.AFTListAdd(StripAvg(HexSumOutputParams(2).OutputCtrlName), 2)  'wetted surf

					.AFTListAdd(StripAvg(HexSumOutputParams(4).OutputCtrlName), 4)  'heat transf rate rssIn

					.AFTListAdd(StripAvg(HexSumOutputParams(3).OutputCtrlName), 3)  'temp suc

					.BindEnd()
				End With 'CMB_AvailableDA
			Case objtypesEnum.objtypeTankSummary
				With CMB_AvailableDA
					.BindStart()
					.AFTListAdd(StripAvg(TankSumOutputParams(3).OutputCtrlName), 3) 'H
					.AFTListAdd(StripAvg(TankSumOutputParams(4).OutputCtrlName), 4) 'E
					.AFTListAdd(StripAvg(TankSumOutputParams(7).OutputCtrlName), 7) 'Fail mode
					.AFTListAdd(StripAvg(TankSumOutputParams(8).OutputCtrlName), 8) 'Mat type
					.BindEnd()
				End With 'CMB_AvailableDA

			' Force sets get an empty parameter combo.
			Case objtypesEnum.objtypeForceSet
				' No Object or Summary Parameters are computed for monitors
				With CMB_AvailableDA
					.BindStart()
					.BindEnd()
				End With 'CMB_AvailableDA
		End Select

		' Reloads the checklist with the objects of the new type and records it in ListObjType.
		FillObjList(NewObjectType)

	End Sub

	''' <summary>
	''' Adds the parameter in the edit area to the working copy. An empty or non-numeric value is
	''' ignored without a message, and a blank units box is stored as "None".
	''' </summary>
	Private Sub BTN_AddDA_Click(sender As System.Object, e As System.EventArgs) Handles BTN_AddDA.Click
		If EXE_Mode Then On Error Resume Next
		Dim localindex As Integer
		Dim localMinMax As MaxMinEnum
		Dim localValue As Single
		Dim localUnits As String
		Dim ReturnIndex As Integer
		Dim ReturnValue As DialogResult
		Dim ErrorMessage As StringBuilder


		With CMB_AvailableDA
			If .SelectedIndex >= 0 Then
				' The combo value is the output table index, negative for the slurry entry.
				localindex = CType(CMB_AvailableDA.AFTListSelectedValue, Integer)
			Else
				Exit Sub
			End If
		End With 'CMB_AvailableDA

		If String.IsNullOrEmpty(TXT_DAValue.Text.Trim) Then Exit Sub     ' There is nothing in the box
		If Not IsNumeric(TXT_DAValue.Text) Then
			Exit Sub    ' Input is not numeric in box
		End If
        localValue = CSingle(TXT_DAValue.Text, False, False)

        localUnits = CStr(CMB_DAUnits.Text.Trim)
		If (localUnits.Length = 0) Then localUnits = "None"

		' For force sets MinMax holds a negative code built from the two boxes: momentum sets 2,
		' friction adds 1, and the sum is negated, so both checked gives -3 and momentum alone
		' gives -2; friction alone adds 1 to MinFlag before negation.
		If FormDesignAlertSet.DASetObjType = objtypesEnum.objtypeForceSet Then
			localMinMax = MaxMinEnum.MinFlag
			If CHK_IncMomentum.Checked Then localMinMax = 2
			If CHK_IncFriction.Checked Then localMinMax += 1
			localMinMax = -localMinMax
        Else
			' Other types store a plain Min or Max flag from the radio buttons.
			If OPT_MinMaxDA_Minimum.Checked Then
				localMinMax = MaxMinEnum.MinFlag
			Else
				localMinMax = MaxMinEnum.MaxFlag
            End If

        End If

        ' AddDAParameter returns a positive index for a new parameter and zero or less when that
        ' parameter is already in the set.
        ReturnIndex = FormDesignAlertSet.AddDAParameter(localindex, localMinMax, localValue, localUnits)

        If ReturnIndex <= 0 Then
            ErrorMessage = New StringBuilder
            ErrorMessage.Append("That design alert is already in the list. Would you like to update the value to ")
            ErrorMessage.Append(localValue.ToString)
            ErrorMessage.Append(" ")
            ErrorMessage.Append(localUnits)
            ErrorMessage.AppendLine("?")
            ReturnValue = ShowMessage(ErrorMessage.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
            If ReturnValue = Windows.Forms.DialogResult.Yes Then
                ' The negated return names the existing entry, e.g. -2 becomes 2, whose value and
                ' units are then overwritten.
                ReturnIndex = System.Math.Abs(ReturnIndex)
                FormDesignAlertSet.DesignAlertParam(ReturnIndex).Value = localValue
                FormDesignAlertSet.DesignAlertParam(ReturnIndex).Units = localUnits
                FormDesignAlertSet.FillDAParamListBox(LST_DefinedDA, 0)
            End If

        Else
            ' After a successful add the value box is cleared and Maximum reselected, ready for
            ' the next entry.
            FormDesignAlertSet.FillDAParamListBox(LST_DefinedDA, 0)
            OPT_MinMaxDA_Maximum.Checked = True
            TXT_DAValue.Text = ""
        End If


    End Sub

	''' <summary>
	''' Removes the selected parameter; the list value is the parameter's index in the set, and 0 or
	''' less is ignored.
	''' </summary>
	Private Sub BTN_RemoveDA_Click(sender As System.Object, e As System.EventArgs) Handles BTN_RemoveDA.Click

		Dim ObjTypeIndex As Integer

		Try
			If LST_DefinedDA.SelectedItems.Count = 0 Then Exit Sub
			ObjTypeIndex = LST_DefinedDA.AFTListSelectedValue
			If ObjTypeIndex <= 0 Then Exit Sub
			FormDesignAlertSet.RemoveDAParameter(ObjTypeIndex)
			FormDesignAlertSet.FillDAParamListBox(LST_DefinedDA, 0)

		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Clears every parameter of the working copy and refreshes the parameter list.
	''' </summary>
	Private Sub BTN_ClearAllDA_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ClearAllDA.Click

		Try
			FormDesignAlertSet.ClearAllDAParameters()
			FormDesignAlertSet.FillDAParamListBox(LST_DefinedDA, 0)
		Catch ex As Exception

		End Try

	End Sub

	''' <summary>
	''' Empties the name, value and parameter list under LoadFlag and disables the edit frame, which
	''' BTN_OK_Click then reads as no pending edit.
	''' </summary>
	Private Sub ClearEditArea()

		LoadFlag = True

		TXT_DAName.Text = ""
		TXT_DAValue.Text = ""

		LST_DefinedDA.BindStart()
		LST_DefinedDA.BindEnd()

		EnableControlsInContainer(Me, FRM_EditDA, False, False, True)

		LoadFlag = False
	End Sub

	''' <summary>
	''' Commits the working copy to the manager: a new set is created under a unique name, an
	''' existing one is overwritten; object tags are written, the tree is rebuilt with the set
	''' highlighted, and the edit area is closed.
	''' </summary>
	Private Sub BTN_UpdateAddDA_Click(sender As System.Object, e As System.EventArgs) Handles BTN_UpdateAddDA.Click
		Dim name As String
		Dim actiontype As DesignAlertGroup.actiontypeEnum
		Dim ExistingIndex As Integer
		Dim ReturnValue As DialogResult

		' A blank or whitespace-only name stops the commit and returns focus to the name box.
		If String.IsNullOrWhiteSpace(TXT_DAName.Text) Then
			ReturnValue = ShowMessage("Please enter a name for the Design Alert.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
			TXT_DAName.Focus()
			Exit Sub
		End If

		If FormDesignAlertSet.NumDesignAlertParams = 0 Then
			'/* this code is only run if trying to add an object without any parameters in the listbox. When
			'* they push Delete, this will be triggered. If there are no parameters in the edit area when they
			'* click ADD, then getDAValue will exit before this code is reached. Otherwise, this will make sure
			'* that they want to add the parameter that was in the edit area before actually adding.
			If Not String.IsNullOrEmpty(TXT_DAValue.Text.Trim) Then
				ReturnValue = ShowMessage("There are no parameters in the list but there is a value in the edit area. Do you want to add that parameter to the list now?", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
				If ReturnValue = Windows.Forms.DialogResult.Yes Then
					' Runs the Add button's code, which applies the same numeric checks before
					' adding.
					BTN_AddDA_Click(BTN_AddDA, New System.EventArgs)
				End If
			Else
				' With no parameters and no typed value, committing is treated exactly as Cancel
				' Edit.
				BTN_CancelEdit_Click(BTN_CancelEdit, New System.EventArgs)
				Exit Sub
			End If
		End If


		' The name is trimmed, so " Pump A " and "Pump A" are the same name for the uniqueness
		' check.
		name = TXT_DAName.Text.Trim
		If OPT_AllParams.Checked Then
			actiontype = DesignAlertGroup.actiontypeEnum.actiontypeAll_AND
		Else
			actiontype = DesignAlertGroup.actiontypeEnum.actiontypeAny_OR
		End If

		'/* if this is a new DA that is being added (does not have a tag in the TVW) and the
		'* Name that is used is not unique then ask the user to enter a new name
		If CurrentDASetIndex = 0 Then ' This is a new design alert object
			' GetDAIndexFromName returns a positive index when the name is taken; this check is
			' made only for new sets.
			ExistingIndex = ComponentData.DesignAlertMgr.GetDAIndexFromName(name)
			If ExistingIndex > 0 Then
                ReturnValue = ShowMessage("That name is already used for a Design Alert. Please enter a new name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
                TXT_DAName.Focus()
                Exit Sub
            End If

            ' CreateNewDASet returns the new set's index, which becomes CurrentDASetIndex so the
            ' tag update and the tree highlight below use it.
            CurrentDASetIndex = DesignAlertMgr.CreateNewDASet(name, FormDesignAlertSet.DASetObjType, actiontype)
            ' Load Data from the Form into the DAManager
            DesignAlertMgr.DesignAlertSet(CurrentDASetIndex).CopyMeFrom(FormDesignAlertSet, True, False)
            ' With CurrentDASetIndex now positive, UpdateDAObjectTags writes the checks into the
            ' manager's set and the model objects.
            UpdateDAObjectTags() ' will run through every object of specified type and add/remove the tag index

		Else '   this is an exising Design Alert
			With ComponentData.DesignAlertMgr.DesignAlertSet(CurrentDASetIndex)
				' Name, type and action are set first and then copied over again from the working
				' copy.
				.DASetName = name
				.DASetObjType = CMB_DAObjectType.SelectedValue
				.ActionType = actiontype
				'/* in FormDesignAlert, update all of the objects that are selected. This will update
				'* in the DAmanager automatically due to the links created in control.AdditionalInfo.
				'* This is done by UpdateDAObjtags() after this block.
				ComponentData.DesignAlertMgr.DesignAlertSet(CurrentDASetIndex).CopyMeFrom(FormDesignAlertSet, True, False)
            End With 'theDesignAlertMgr.DesignAlertSet(CurrentDASetIndex)

        End If

        ' Runs for both branches: a full pass over the checklist that clears the set's objects and
        ' adds back each checked row.
        UpdateDAObjectTags()

		TVW_ExistingDAs.Enabled = True
		BTN_DeleteDesignAlert.Enabled = True
		BTN_OtherActions.Enabled = True
		BTN_OK.Enabled = True
		BTN_Cancel.Enabled = True

		' The tree is rebuilt from the manager so a new or renamed set appears.
		DesignAlertMgr.FillDesignAlertTreeView(TVW_ExistingDAs, -1)

		' Tree node keys are "da" plus the set index, e.g. set 4 is highlighted through "da4".
		Dim localString As String = "da" & (CurrentDASetIndex).ToString
		HighlightCurrentNode(TVW_ExistingDAs, localString)

		ClearEditArea()
		CHK_ShowMore.Checked = False
		CHK_ShowMore_CheckedChanged(CHK_ShowMore, New System.EventArgs)
		CHK_ShowMore.Enabled = True
		' Marks the session as changed so Cancel asks before discarding.
		DirtyFlag = True

	End Sub

	''' <summary>
	''' Enables Delete and Other Actions only while a node is selected.
	''' </summary>
	Private Sub TVW_ExistingDAs_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TVW_ExistingDAs.AfterSelect
		If Not TVW_ExistingDAs.SelectedNode Is Nothing Then
			TVW_ExistingDAs.Enabled = True
			BTN_DeleteDesignAlert.Enabled = True
			BTN_OtherActions.Enabled = True
		Else
			TVW_ExistingDAs.Enabled = False
			BTN_DeleteDesignAlert.Enabled = False
			BTN_OtherActions.Enabled = False
		End If
	End Sub

	Private Sub TVW_ExistingDAs_LostFocus(sender As Object, e As System.EventArgs) Handles TVW_ExistingDAs.LostFocus

	End Sub

	''' <summary>
	''' Shows the context menu directly below the button, offset by its height.
	''' </summary>
	Private Sub BTN_OtherActions_Click(sender As Object, e As System.EventArgs) Handles BTN_OtherActions.Click
		With cmData
            .Show(sender, 0, CType(sender, Button).Height)
        End With 'cmData
	End Sub

	''' <summary>
	''' Reads a key such as "da12-5": the first two characters are dropped and anything from the
	''' dash on is removed, leaving 12. Without a key it uses the selected node's Tag, and returns 0
	''' when no node is selected.
	''' </summary>
	Private Function GetCurrentDAIndex(Optional NodeKey As String = "") As Integer

		' -1 = Error
		'  0 = Not selected
		' >0 = DA Set Index

		Dim TestString As String
		If NodeKey.Length > 0 Then
			TestString = NodeKey
		Else
			Dim node As TreeNode = TVW_ExistingDAs.SelectedNode
			If Not node Is Nothing Then
				TestString = CType(node.Tag, String)
			Else
				Exit Function
			End If
        End If

        TestString = TestString.Substring(2)
        Dim PosSep As Integer = TestString.IndexOf("-")
        If PosSep > 0 Then TestString = TestString.Remove(PosSep)

        GetCurrentDAIndex = CInt(TestString)

    End Function

    ''' <summary>
    ''' Asks for confirmation with a summary of the selected set, then deletes it from the manager
    ''' and rebuilds the tree.
    ''' </summary>
    Private Sub BTN_DeleteDesignAlert_Click(sender As System.Object, e As System.EventArgs) Handles BTN_DeleteDesignAlert.Click
        Dim ReturnValue As DialogResult
        Dim ErrMsgString As New StringBuilder
        Dim DAValue As DesignAlertGroup


        CurrentDASetIndex = GetCurrentDAIndex()
        If CurrentDASetIndex <= 0 Then Exit Sub

        ' Check with user if they want to delete. and then delete from Treeview by
        ' finding out which object was delete and then rebuilding that array
        DAValue = ComponentData.DesignAlertMgr.DesignAlertSet(CurrentDASetIndex)


        With DAValue
            ErrMsgString.AppendLine("Are you sure you want to delete ")
            ErrMsgString.AppendLine()
            ErrMsgString.AppendLine(.DASetName)
            ' One parameter is shown in full; otherwise a count is shown, such as "(3 pipe
            ' parameters)".
            If DAValue.NumDesignAlertParams = 1 Then
                ErrMsgString.Append(DAValue.DesignAlertParam(1).GetDisplayString)
            Else
                ErrMsgString.Append("(")
                ErrMsgString.Append(DAValue.NumDesignAlertParams.ToString)
                Select Case .DASetObjType
                    Case objtypesEnum.objtypePipe
                        ErrMsgString.Append(" pipe parameters)")
                    Case objtypesEnum.objtypeJct
                        ErrMsgString.Append(" junction parameters)")
                    Case objtypesEnum.objtypePumpSummary
                        ErrMsgString.Append(" pump parameters)")
                    Case objtypesEnum.objtypeValveSummary
                        ErrMsgString.Append(" valve parameters)")
                    Case objtypesEnum.objtypeHexSummary
                        ErrMsgString.Append(" heat exchanger parameters)")
                    Case objtypesEnum.objtypeTankSummary
                        ErrMsgString.Append(" reservoir parameters)")
                    Case objtypesEnum.objtypeForceSet
                        ErrMsgString.Append(" force sets)")
                End Select

            End If

            ErrMsgString.AppendLine("?")
        End With

        ' No is the default button, so pressing Enter does not delete.
        ReturnValue = ShowMessage(ErrMsgString.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button2)
        If ReturnValue = Windows.Forms.DialogResult.Yes Then
            ComponentData.DesignAlertMgr.DeleteDesignAlert(CurrentDASetIndex)

            DesignAlertMgr.FillDesignAlertTreeView(TVW_ExistingDAs, -1)
            ' The deleted index no longer names a set, so the current index is reset.
            CurrentDASetIndex = 0 'Now nothing is selected in the Object list
        End If

    End Sub

	''' <summary>
	''' Expands the whole tree; in EXE_Mode errors are skipped.
	''' </summary>
	Private Sub BTN_ExpandTree_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ExpandTree.Click
		If EXE_Mode Then On Error Resume Next
		ExpandEntireTree(True, TVW_ExistingDAs)
	End Sub

	''' <summary>
	''' Expands only the current node; in EXE_Mode errors are skipped.
	''' </summary>
	Private Sub BTN_ExpandNode_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ExpandNode.Click
		If EXE_Mode Then On Error Resume Next
		ExpandTreeView(True, TVW_ExistingDAs)
	End Sub

	Private Sub BTN_CollapseTree_Click(sender As System.Object, e As System.EventArgs) Handles BTN_CollapseTree.Click
		If EXE_Mode Then On Error Resume Next
		ExpandEntireTree(False, TVW_ExistingDAs)
	End Sub

	''' <summary>
	''' Handles both view radio buttons; both fire when the choice changes, so only the one that
	''' became checked acts. The Selected view removes unchecked rows, and the All view reloads
	''' every object of ListObjType while keeping the checks.
	''' </summary>
	Private Sub OPT_DisplayPipes_All_CheckedChanged(sender As Object, e As System.EventArgs) Handles OPT_DisplayPipes_All.CheckedChanged, OPT_DisplayPipes_Selected.CheckedChanged
		If CType(sender, RadioButton).Checked() Then
			LoadFlag = True
			If EXE_Mode Then On Error Resume Next

			Select Case ListObjType

				Case objtypesEnum.objtypePipe

					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						LoadPipesIntoListAndSelect()
					End If

				Case objtypesEnum.objtypeJct
					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						LoadJctsIntoListAndSelect(0)
					End If

				Case objtypesEnum.objtypePumpSummary
					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						LoadJctsIntoListAndSelect(LoadJctsPumpPnts_j)
					End If

				Case objtypesEnum.objtypeValveSummary
					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						' The valve view loads valve results and then load types 10, 21, 9 and 27
						' into the same list, as FillObjList does for valves.
						LoadJctsIntoListAndSelect(LoadJctsValveResults_j)
						LoadJctsIntoListAndSelect(10)
						LoadJctsIntoListAndSelect(21)
						LoadJctsIntoListAndSelect(9)
						LoadJctsIntoListAndSelect(27)
					End If

				Case objtypesEnum.objtypeHexSummary
					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						LoadJctsIntoListAndSelect(LoadJctsHeatExch_j)
					End If

				Case objtypesEnum.objtypeTankSummary
					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						LoadJctsIntoListAndSelect(LoadJctsTank)
					End If
				Case objtypesEnum.objtypeForceSet
					'/* action flage is changing, reload data with NEW Action Checks */
					If OPT_DisplayPipes_Selected.Checked Then
						RemoveListBoxUnselectedItems(LST_ShowPipesJcts)
					Else
						LoadForceSetsIntoListAndSelect()
					End If

			End Select

			' Clears the highlighted row so no row looks selected after the reload.
			LST_ShowPipesJcts.SelectedIndex = -1
			UpdateObjTotalLabel()
			LoadFlag = False
		End If

	End Sub

	''' <summary>
	''' Reloads every pipe while keeping the current checks: checked items are saved before the
	''' reload and re-checked after it.
	''' </summary>
	Private Sub LoadPipesIntoListAndSelect()
		If EXE_Mode Then On Error Resume Next
		Dim localitemcount As Integer
		Dim savelist As List(Of AFTListItem)


		LoadFlag = True

		localitemcount = LST_ShowPipesJcts.AFTList.Count

		savelist = SaveCheckedItemsInList(LST_ShowPipesJcts)

		'When filling the list the control checks if an item is checked and fills it back in as checked.
		LoadPipesIntoList(LST_ShowPipesJcts, False, False, False, pipeListLoadType.All)


        ' Re-checks the saved items; the highlight is then cleared and the count refreshed.
        SelectItemsInListfromListOfAFTITems(LST_ShowPipesJcts, savelist)
		LST_ShowPipesJcts.SelectedIndex = -1

		UpdateObjTotalLabel()

		LoadFlag = False
	End Sub

	''' <summary>
	''' Same save, reload and re-check sequence for junctions of load type JType; nothing is done
	''' when the model has no junctions.
	''' </summary>
	Private Sub LoadJctsIntoListAndSelect(ByVal JType As Integer)

		LoadFlag = True

		If EXE_Mode Then On Error Resume Next

		If MaxJctIndex = 0 Then Exit Sub

		Dim localitemcount As Integer
		Dim savelist As List(Of AFTListItem)


		localitemcount = LST_ShowPipesJcts.AFTList.Count
		savelist = SaveCheckedItemsInList(LST_ShowPipesJcts)

        LoadJctsIntoList(LST_ShowPipesJcts, JType, False, 0, False, False, True, False)


		SelectItemsInListfromListOfAFTITems(LST_ShowPipesJcts, savelist)
		LST_ShowPipesJcts.SelectedIndex = -1

		UpdateObjTotalLabel()

		LoadFlag = False
	End Sub

	Private Sub LoadForceSetsIntoListAndSelect()

	End Sub

	''' <summary>
	''' Clicking a node shows that set without editing: the edit frame is disabled and a fresh copy
	''' of the set fills it. The clicked node's Tag is read, not SelectedNode.
	''' </summary>
	Private Sub TVW_ExistingDAs_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVW_ExistingDAs.NodeMouseClick
		LoadFlag = True

		CurrentDASetIndex = GetCurrentDAIndex(e.Node.Tag)
        If CurrentDASetIndex <= 0 Then Exit Sub

        EnableControlsInContainer(Me, FRM_EditDA, False, False, True)

		FormDesignAlertSet = New DesignAlertGroup
        ' The copy is taken so later display changes do not touch the manager's set.
        FormDesignAlertSet.CopyMeFrom(DesignAlertMgr.DesignAlertSet(CurrentDASetIndex), False, False)

        FillDAEditArea(CurrentDASetIndex)

        LoadFlag = False
	End Sub

	''' <summary>
	''' Action 1 takes a copy of DesignAlertMgr and action 2 copies it back, so 2 relies on the copy
	''' made by 1 in Load.
	''' </summary>
	Private Sub SaveRestoreDAManager(ByVal Action As Integer)
		'This routine allows saving the manager in case the user hits a cancel and needs to restore to the pre-edit format

		Select Case Action
			Case 1 'Save
				SaveDAManager = New DesignAlertMgr_Cls
                SaveDAManager.CopyMeFrom(DesignAlertMgr)
			Case 2 'Restore
                DesignAlertMgr.CopyMeFrom(SaveDAManager)
                DesignAlertMgr.RestoreObjectsToWhatIsInManager()
        End Select

	End Sub

	''' <summary>
	''' Toggles between the compact height of 345 and the expanded height of 672, showing the edit
	''' frame only when expanded.
	''' </summary>
	Private Sub CHK_ShowMore_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_ShowMore.CheckedChanged

		If CHK_ShowMore.Checked Then
			Me.Height = 672

			CHK_ShowMore.Text = "Hide Details"
			CHK_ShowMore.Image = My.Resources.aft16_Details_Hide
			FRM_EditDA.Visible = True
		Else
			Me.Height = 345

			CHK_ShowMore.Text = "Show Details"
			CHK_ShowMore.Image = My.Resources.aft16_Details_Show
			FRM_EditDA.Visible = False
		End If

	End Sub

	''' <summary>
	''' Checks every row. The list is hidden and LoadFlag raised during the loop so the per-row
	''' handlers do nothing; one UpdateControlsOnSelection call at the end then does a full pass.
	''' </summary>
	Private Sub BTN_SelectPipes_All_Click(sender As Object, e As System.EventArgs) Handles BTN_SelectPipes_All.Click

		Dim checkflag As Boolean
		Dim checkbox As AFTCheckedListBox = LST_ShowPipesJcts
		Dim pointer As Integer

		If checkbox.Items.Count = 0 Then Exit Sub
		LoadFlag = True

		checkbox.Visible = False

		checkflag = True
		For pointer = 0 To checkbox.AFTList.Count - 1
			' Only rows whose state differs are changed, so rows already checked raise no events.
			If checkflag <> checkbox.GetItemChecked(pointer) Then checkbox.SetItemChecked(pointer, checkflag)
		Next pointer

		If checkbox.AFTList.Count > 0 Then
			' Scrolls back to the first row once the list is shown again.
			checkbox.TopIndex = 0

		End If
		checkbox.Visible = True

		LoadFlag = False
		UpdateControlsOnSelection()
	End Sub

	''' <summary>
	''' Flips each row's check, then performs the same single full update as Select All.
	''' </summary>
	Private Sub BTN_SelectPipes_Invert_Click(sender As Object, e As System.EventArgs) Handles BTN_SelectPipes_Invert.Click

		Dim checkbox As AFTCheckedListBox = LST_ShowPipesJcts
		Dim pointer As Integer


		If checkbox.Items.Count = 0 Then Exit Sub
		LoadFlag = True

		checkbox.Visible = False
		For pointer = 0 To checkbox.AFTList.Count - 1
			checkbox.SetItemChecked(pointer, Not (checkbox.GetItemChecked(pointer)))
		Next pointer
		If checkbox.AFTList.Count > 0 Then
			checkbox.TopIndex = 0
		End If
		checkbox.Visible = True

		LoadFlag = False
		UpdateControlsOnSelection()
	End Sub

	''' <summary>
	''' Unchecks every row, touching only those currently checked.
	''' </summary>
	Private Sub BTN_SelectPipes_None_Click(sender As Object, e As System.EventArgs) Handles BTN_SelectPipes_None.Click
		Dim checkbox As AFTCheckedListBox = LST_ShowPipesJcts
		Dim pointer As Integer
		Dim checkflag As Boolean

		If checkbox.Items.Count = 0 Then Exit Sub
		LoadFlag = True

		checkbox.Visible = False

		checkflag = False
		For pointer = 0 To checkbox.AFTList.Count - 1
			If checkflag <> checkbox.GetItemChecked(pointer) Then checkbox.SetItemChecked(pointer, checkflag)
		Next pointer
		If checkbox.AFTList.Count > 0 Then
			checkbox.TopIndex = 0
		End If
		checkbox.Visible = True
		LoadFlag = False
		UpdateControlsOnSelection()
	End Sub

	''' <summary>
	''' Checks exactly the rows whose model object is selected in the workspace; the row Value
	''' indexes PipeObj for pipes and JctObj for every junction-based type.
	''' </summary>
	Private Sub BTN_SelectPipes_Workspace_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SelectPipes_Workspace.Click

		Dim checkbox As AFTCheckedListBox = LST_ShowPipesJcts
		Dim pointer As Integer

		Dim checkflag As Boolean
		If checkbox.Items.Count = 0 Then Exit Sub
		LoadFlag = True

		checkbox.Visible = False

		For pointer = 0 To checkbox.AFTList.Count - 1
			checkflag = False

			Select Case ListObjType

				Case objtypesEnum.objtypePipe
					If PipeObj(LST_ShowPipesJcts.AFTList.Item(pointer).Value).Selected Then
						checkflag = True
					End If
				Case objtypesEnum.objtypeJct, objtypesEnum.objtypePumpSummary, objtypesEnum.objtypeHexSummary, objtypesEnum.objtypeValveSummary, objtypesEnum.objtypeTankSummary
					If JctObj(LST_ShowPipesJcts.AFTList.Item(pointer).Value).Selected Then
						checkflag = True
					End If
				Case objtypesEnum.objtypeForceSet
					Exit Sub
			End Select
			If checkflag <> checkbox.GetItemChecked(pointer) Then checkbox.SetItemChecked(pointer, checkflag)
		Next pointer
		If checkbox.AFTList.Count > 0 Then
			checkbox.TopIndex = 0
		End If
		checkbox.Visible = True

		LoadFlag = False
		UpdateControlsOnSelection()
	End Sub

	''' <summary>
	''' Opens the Select Special dialog for pipes or junctions only; summary types and force sets
	''' leave without showing it. Checks are copied into the dialog and, unless it is cancelled,
	''' copied back.
	''' </summary>
	Private Sub BTN_SelectSpecialPipes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_SelectSpecialPipes.Click

		If LST_ShowPipesJcts.Items.Count = 0 Then Exit Sub

		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		Dim ObjTag As Integer
		Dim ObjIndex As Integer
		Dim LoopIndex As Integer

		' The dialog keeps separate pipe and junction lists; the one matching ListObjType is used
		' below.
		Dim inputForm As New SelectSpecial_Form(False)

		With inputForm
			Dim checkbox As AFTCheckedListBox
			Select Case ListObjType

				Case objtypesEnum.objtypePipe
					.AllowOnlyObjType = objtypesEnum.objtypePipe
					checkbox = inputForm.LST_ShowPipes
				Case objtypesEnum.objtypeJct
					.AllowOnlyObjType = objtypesEnum.objtypeJct
					checkbox = inputForm.LST_ShowJcts
				Case objtypesEnum.objtypePumpSummary, objtypesEnum.objtypeHexSummary, objtypesEnum.objtypeValveSummary, objtypesEnum.objtypeTankSummary
					Exit Sub
				Case objtypesEnum.objtypeForceSet
                    Exit Sub
            End Select

            '/* empty out all Selected Items info so that it is ready to fill with only relevent data */
            For LoopIndex = 0 To checkbox.AFTList.Count - 1
                ' Seeds the dialog: each dialog row is checked only when the same object is
                ' present and checked here; rows absent from this list, where ObjIndex is -1,
                ' start unchecked.
                ObjTag = checkbox.AFTList(LoopIndex).Value
                ObjIndex = LST_ShowPipesJcts.AFTListGetIndex(ObjTag)
                If ObjIndex >= 0 AndAlso LST_ShowPipesJcts.GetItemChecked(ObjIndex) Then
                    checkbox.SetItemChecked(LoopIndex, True)
                Else
                    checkbox.SetItemChecked(LoopIndex, False)
                End If
            Next LoopIndex

            Cursor.Current = System.Windows.Forms.Cursors.Default
            .ShowDialog() 'Based on the modal property, will halt the code here until the form is closed
            '/* retrieve the updated information from the form and load it in this form
            If FormWasCancelled(CType(inputForm, Form)) Then Exit Sub
            ' LoadFlag stays up until every row is set, so one UpdateControlsOnSelection call
            ' handles them all together.
            LoadFlag = True

            LST_ShowPipesJcts.Visible = False

            ' Rows are matched through their Value tag with AFTListGetIndex rather than by
            ' position, since the dialog's list and this one can hold items in a different order. A
            ' row that this list does not show (the Selected view) is skipped.
            For LoopIndex = 0 To checkbox.AFTList.Count - 1
                ObjTag = checkbox.AFTList(LoopIndex).Value
                ObjIndex = LST_ShowPipesJcts.AFTListGetIndex(ObjTag)
                If ObjIndex < 0 Then Continue For
                If checkbox.GetItemChecked(LoopIndex) Then
                    LST_ShowPipesJcts.SetItemChecked(ObjIndex, True)
                Else
                    LST_ShowPipesJcts.SetItemChecked(ObjIndex, False)
                End If

            Next LoopIndex 'LoopIndex  
            LST_ShowPipesJcts.ClearSelected()
            LST_ShowPipesJcts.Visible = True
        End With 'inputForm

        LoadFlag = False
        UpdateControlsOnSelection()

    End Sub

	''' <summary>
	''' Writes the checklist into a set. CheckListIndex -1 first clears all objects of the set and
	''' then walks every row; a row number updates just that row. The target is the working copy for
	''' a new set and the manager's set for an existing one.
	''' </summary>
	Private Sub UpdateDAObjectTags(Optional ByVal CheckListIndex As Integer = -1)
		Dim ObjIndex As Integer
		Dim Isselected As Boolean
		Dim LoopIndex, LoopEnd As Integer
		Dim LocalSet As New DesignAlertGroup

		' Does nothing while lists are being filled, since the checks are then set by code rather
		' than the user.
		If (LoadFlag) Then Exit Sub

		'/* if checkindex is -1 then the entire list should be looped through, otherwise the item
		'* at LST_Arr(CheckListIndex) is to be used
		If (CheckListIndex < 0) Then
			If CurrentDASetIndex = 0 Then
				FormDesignAlertSet.ClearAllObjects()
			Else
				ComponentData.DesignAlertMgr.DesignAlertSet(CurrentDASetIndex).ClearAllObjects()
			End If

			LoopIndex = 0
			LoopEnd = LST_ShowPipesJcts.Items.Count - 1
		Else
			LoopIndex = CheckListIndex
			LoopEnd = CheckListIndex
        End If 'CheckListIndex < 0

        For LoopIndex = LoopIndex To LoopEnd
            If LST_ShowPipesJcts.GetItemChecked(LoopIndex) Then Isselected = True Else Isselected = False
            ' The row Value is the object's index in PipeObj or JctObj.
            ObjIndex = CType(LST_ShowPipesJcts.Items(LoopIndex), AFTListItem).Value

            If CurrentDASetIndex = 0 Then
                '/* In the case of a new design alert, in the approprate list add/remove the object return
                'based on the checked flag. The Control automatically updates the controls CASE loop will find out what object list type this it
                'and add/remove the index tag to that list's selected item 
                LocalSet = FormDesignAlertSet
            Else
                LocalSet = ComponentData.DesignAlertMgr.DesignAlertSet(CurrentDASetIndex)
            End If

            ' Checked rows are added by object index, while unchecked rows are removed by the
            ' object's Number.
            Select Case LocalSet.DASetObjType
                Case objtypesEnum.objtypePipe
                    If Isselected Then
                        LocalSet.AddObjectIndex(ObjIndex)
                    Else
                        LocalSet.RemoveObjectTag(PipeObj(ObjIndex).Number)
                    End If
                    ' Only existing sets are recorded on the objects themselves; a new set has no
                    ' manager index yet.
                    If CurrentDASetIndex > 0 Then
                        PipeObj(ObjIndex).UpdateDesignAlertUsage(CurrentDASetIndex, Isselected)
                    End If
                Case objtypesEnum.objtypeJct, objtypesEnum.objtypePumpSummary, objtypesEnum.objtypeValveSummary, objtypesEnum.objtypeHexSummary, objtypesEnum.objtypeTankSummary
                    If Isselected Then
                        LocalSet.AddObjectIndex(ObjIndex)
                    Else
                        LocalSet.RemoveObjectTag(JctObj(ObjIndex).Number)
                    End If
                    If CurrentDASetIndex > 0 Then
                        JctObj(ObjIndex).UpdateDesignAlertUsage(CurrentDASetIndex, Isselected)
                    End If
                Case objtypesEnum.objtypeForceSet
            End Select
        Next LoopIndex
    End Sub

	Private Sub LST_ShowPipes_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles LST_ShowPipesJcts.ItemCheck
		If e.Index < 0 Then Exit Sub

	End Sub

	''' <summary>
	''' A click on a row of an existing set passes that row so only it is written back; otherwise -1
	''' is passed.
	''' </summary>
	Private Sub LST_ShowPipes_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LST_ShowPipesJcts.SelectedIndexChanged
		Dim localindex As Integer = -1

		If Not LoadFlag And CurrentDASetIndex > 0 Then localindex = CType(sender, AFTCheckedListBox).SelectedIndex

		If Not LoadFlag Then UpdateControlsOnSelection(localindex)
	End Sub

	''' <summary>
	''' Empties the checklist and its count label and marks no object type as listed.
	''' </summary>
	Private Sub ClearObjList()
		LoadFlag = True
		LST_ShowPipesJcts.BindStart()
		LST_ShowPipesJcts.BindEnd()
		LoadFlag = False

		LBL_PipeCount.Text = ""
		ListObjType = CType(-1, objtypesEnum)

	End Sub

	''' <summary>
	''' Writes the "Selected:" count against the total for the working copy's object type, e.g.
	''' pipes against MaxPipeIndex and pumps against NumberOfComponentTypes for the pump load type;
	''' an empty list clears the label.
	''' </summary>
	Private Sub UpdateObjTotalLabel()

		If LST_ShowPipesJcts.Items.Count = 0 Then
			LBL_PipeCount.Text = ""
		Else
            If Not FormDesignAlertSet Is Nothing Then
				With FormDesignAlertSet
					Select Case .DASetObjType
						Case objtypesEnum.objtypePipe
							LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, MaxPipeIndex, "Selected:")
						Case objtypesEnum.objtypeJct
							LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, MaxJctIndex, "Selected:")
						Case objtypesEnum.objtypePumpSummary
							LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsPumpPnts_j), "Selected:")
						Case objtypesEnum.objtypeValveSummary
							LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsValveResults_j), "Selected:")
						Case objtypesEnum.objtypeHexSummary
                            LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsHeatExch_j), "Selected:")
                        Case objtypesEnum.objtypeTankSummary
                            LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsTank), "Selected:")
                        Case objtypesEnum.objtypeCostReport
                        Case Else
                    End Select
                End With
            End If
        End If
    End Sub

	''' <summary>
	''' Loads every object of the given type into the checklist, records it in ListObjType and sets
	''' the matching picture and frame title. Types without a case, such as force sets, leave the
	''' list as it was.
	''' </summary>
	Private Sub FillObjList(ByVal LocalObjType As objtypesEnum)
		LoadFlag = True

		Select Case LocalObjType
			Case objtypesEnum.objtypePipe
				ListObjType = objtypesEnum.objtypePipe

				LoadPipesIntoList(LST_ShowPipesJcts, False, False, False, pipeListLoadType.All)
				PIC_ObjType.Image = My.Resources.toolboxDrawpipe
				FRA_ShowPipes.Text = "Pipes in Design Alert"


			Case objtypesEnum.objtypeJct
				ListObjType = objtypesEnum.objtypeJct
				'LoadJctsIntoList(ByRef theListBox, ByVal LoadType As Integer, ByVal LoadWithSelectedIndex As Boolean, Optional ByVal SelectedTag As Integer = 0, Optional ByVal LoadFirstInList As Boolean = False, Optional ByVal LoadAlphabetically As Boolean = True, Optional ByVal AddBlankLine As Boolean = False, Optional ByVal loadwithnames As Boolean = False) 'Fills the passed junction listbox depending on what kind of junctions passed
				LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsAll_j, False, 0, False, False, True, False)
				PIC_ObjType.Image = My.Resources.OptSumry_Junction_2
				FRA_ShowPipes.Text = "Junctions in Design Alert"


			Case objtypesEnum.objtypePumpSummary
				ListObjType = objtypesEnum.objtypePumpSummary
				LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsPumpPnts_j, False, 0, False, False, True, False)
				PIC_ObjType.Image = My.Resources.ocPumps32
				FRA_ShowPipes.Text = "Pumps in Design Alert"

			Case objtypesEnum.objtypeValveSummary	 'va
				ListObjType = objtypesEnum.objtypeValveSummary
				' Need to Laod all the different kind of headers
				LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsValveResults_j, False, 0, False, False, True, True) 'true for LoadWithNames
				' Only the first valve call adds the blank line; the later calls add load types 9,
				' 10, 21 and 27 with names.
				LoadJctsIntoList(LST_ShowPipesJcts, 9, False, 0, False, False, False, True) 'true for LoadWithNames
                LoadJctsIntoList(LST_ShowPipesJcts, 10, False, 0, False, False, False, True) 'true for LoadWithNames
                LoadJctsIntoList(LST_ShowPipesJcts, 21, False, 0, False, False, False, True) 'true for LoadWithNames
                LoadJctsIntoList(LST_ShowPipesJcts, 27, False, 0, False, False, False, True) 'true for LoadWithNames

                PIC_ObjType.Image = My.Resources.ocValve32
                FRA_ShowPipes.Text = "Valves in Design Alert"

            Case objtypesEnum.objtypeHexSummary
                ListObjType = objtypesEnum.objtypeHexSummary
                LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsHeatExch_j, False, 0, False, False, True, False)
                PIC_ObjType.Image = My.Resources.ocHEX32
                FRA_ShowPipes.Text = "Heat Exchangers in Design Alert"

            Case objtypesEnum.objtypeTankSummary
                ListObjType = objtypesEnum.objtypeTankSummary
                LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsTank, False, 0, False, False, True, False)
                PIC_ObjType.Image = My.Resources.ocRes32
                FRA_ShowPipes.Text = "Reservoirs in Design Alert"

            Case objtypesEnum.objtypeCostReport


        End Select

        LoadFlag = False
    End Sub

    ''' <summary>
    ''' Context menu actions on the current set. Rename loops until the new name is unused; Move Up
    ''' and Move Down shift the set and CurrentDASetIndex with it; afterwards the tree is rebuilt
    ''' and the set's node highlighted.
    ''' </summary>
    Private Sub cmData_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmData.ItemClicked
        Dim Name As String


        If CurrentDASetIndex <= 0 Then Exit Sub

        Select Case e.ClickedItem.Name
            Case mRename.Name
                Dim tempForm As New General_Textbox_Form
                Dim oldName As String
                Dim newName As String
                Dim Response As DialogResult
                Dim ReturnIndex As Integer

                ' The name dialog is shown again after each clash; any result other than OK leaves
                ' without a change.
                Do
                    With tempForm
                        .Text = "New Design Alert Name"
                        .LBL_Header.Text = "Name:"
                        Response = .ShowDialog(Me)
                    End With
                    If Response <> Windows.Forms.DialogResult.OK Then Exit Sub

                    oldName = DesignAlertMgr.DesignAlertSet(CurrentDASetIndex).DASetName
                    newName = tempForm.TXT_Name.Text

                    ' With Option Compare Text this comparison ignores case, so renaming "Pump A"
                    ' to "pump a" is treated as no change.
                    If oldName = newName Then Exit Sub

                    ReturnIndex = DesignAlertMgr.GetDAIndexFromName(newName)

                    If ReturnIndex > 0 Then
                        Name = "That name is already used for a Design Alert. Please enter a new name."
                        ShowMessage(Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
                    End If
                Loop Until ReturnIndex = 0

                ' An empty name is not applied.
                If Not String.IsNullOrEmpty(newName) Then

                    ComponentData.DesignAlertMgr.RenameDesignAlertSet(CurrentDASetIndex, oldName, newName)
                End If

            Case mMoveUp.Name
                Dim retbool As Boolean
                ' MoveDesignAlertSet returns True when it moved the set; the index follows, e.g.
                ' set 3 moved up becomes 2, so the highlight lands on it.
                retbool = ComponentData.DesignAlertMgr.MoveDesignAlertSet(CurrentDASetIndex, -1)
                If retbool Then CurrentDASetIndex -= 1

            Case mMoveDown.Name
                Dim retbool As Boolean
                retbool = ComponentData.DesignAlertMgr.MoveDesignAlertSet(CurrentDASetIndex, 1)
                If retbool Then CurrentDASetIndex += 1
        End Select

        DesignAlertMgr.FillDesignAlertTreeView(TVW_ExistingDAs, -1)
        Dim localString As String = "da" & (CurrentDASetIndex).ToString
        HighlightCurrentNode(TVW_ExistingDAs, localString)

    End Sub

	''' <summary>
	''' Called after check changes. For an existing set it writes the checks, one row or all, into
	''' the manager and refreshes the tree; it then updates the count label and marks the session
	''' dirty unless loading.
	''' </summary>
	Private Sub UpdateControlsOnSelection(Optional ByVal ListIndex As Integer = -1)

		If Not LoadFlag And CurrentDASetIndex > 0 Then

			UpdateDAObjectTags(ListIndex)
			ComponentData.DesignAlertMgr.FillDesignAlertTreeView(TVW_ExistingDAs, CurrentDASetIndex)

		End If

		' Existing sets and the output-window mode count against the working copy's type; a new
		' set in normal mode reads the type from the combo instead.
		If CurrentDASetIndex > 0 Then
			UpdateObjTotalLabel()
		ElseIf FormUsage = DAFormUsageEnum.formusageFromOutputWindow Then
			UpdateObjTotalLabel()
		Else
			Select Case CMB_DAObjectType.AFTListSelectedValue
				Case objtypesEnum.objtypePipe
					LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, MaxPipeIndex, "Selected:")
				Case objtypesEnum.objtypeJct
					LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, MaxJctIndex, "Selected:")
				Case objtypesEnum.objtypePumpSummary
					LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsPumpPnts_j), "Selected:")
				Case objtypesEnum.objtypeValveSummary
					LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsValveResults_j), "Selected:")
				Case objtypesEnum.objtypeHexSummary
                    LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsHeatExch_j), "Selected:")
                Case objtypesEnum.objtypeTankSummary
                    LBL_PipeCount.Text = BuildSelectedItemCountDescription(LST_ShowPipesJcts, NumberOfComponentTypes(LoadJctsTank), "Selected:")
                Case objtypesEnum.objtypeCostReport
                Case Else
            End Select
        End If

        ' A change made by code while loading does not count as a user edit.
        If Not LoadFlag Then DirtyFlag = True
    End Sub

    ''' <summary>
    ''' Reconfigures the dialog to create one set from a result value: hides the manager controls,
    ''' places the new-alert panel where the available-parameter frame is, lists objects of
    ''' LocalObjType with those in ObjList checked, and puts the single parameter into a fresh
    ''' working copy.
    ''' </summary>
    Friend Sub ShowDAFromOutputWindow(ByVal LocalObjType As Integer, _
            ByVal DAParamID As Integer, ByVal DisplayText As String, _
            ByVal ParamValue As Single, ParamUnits As String, ParamUnitFamily As Integer, _
            ByVal ObjList() As Integer, ByVal NumObjs As Integer)

        FRM_NewDesignAlert.Visible = True
        LBL_OutputParamName.Text = "Parameter: " & DisplayText

        OPT_OutputMax.Checked = True
        TXT_OutputValue.Text = ParamValue.ToString
        ' A unit family of -1 or below means the value has no units, so the units combo is hidden.
        If ParamUnitFamily > -1 Then
            Call LoadUnitsInCombo(CMB_OutputUnits, ParamUnitFamily)
            Call Change_ComboBox_ListIndex(CMB_OutputUnits, ParamUnits, False, False, False)
        Else
            CMB_OutputUnits.Visible = False
        End If

        ' Hide Design Alert Manager Controls
        FRM_ExistingDAs.Visible = False
        BTN_CreateDesignAlert.Visible = False
        BTN_EditDA.Visible = False
        BTN_DeleteDesignAlert.Visible = False
        BTN_OtherActions.Visible = False
        PIC_ObjType.Visible = False
        'Show New Design Alert Section
        'Top and Left match Available Design Alert Section
        FRM_NewDesignAlert.Top = FRM_AvailableDA.Top
        FRM_NewDesignAlert.Left = FRM_AvailableDA.Left
        ' The object frame is placed 10 pixels to the right of the panel and the form widened to
        ' end 30 pixels after it.
        FRA_ShowPipes.Left = FRM_NewDesignAlert.Left + FRM_NewDesignAlert.Width + 10
        Me.Width = FRA_ShowPipes.Left + FRA_ShowPipes.Width + 30

        ' LoadFlag covers the list fill and the checks so no handler writes them into a set.
        LoadFlag = True
        CurrentDASetIndex = 0
        FormDesignAlertSet = New DesignAlertGroup

        Select Case LocalObjType
            Case objtypesEnum.objtypePipe
                Call LoadPipesIntoList(LST_ShowPipesJcts, False, False, False, pipeListLoadType.All)
                FRA_ShowPipes.Text = "Pipes in Design Alert"
            Case objtypesEnum.objtypeJct
                Call LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsAll_j, False, 0, False, False, True, False)
                FRA_ShowPipes.Text = "Junctions in Design Alert"
            Case objtypesEnum.objtypePumpSummary
                Call LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsPumpPnts_j, False, 0, False, False, True, False)
                FRA_ShowPipes.Text = "Pumps in Design Alert"
            Case objtypesEnum.objtypeValveSummary 'va
                ' Need to Laod all the different kind of headers
                Call LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsValveResults_j, False, 0, False, False, True, True) 'true for LoadWithNames
                Call LoadJctsIntoList(LST_ShowPipesJcts, 9, False, 0, False, False, False, True) 'true for LoadWithNames
                Call LoadJctsIntoList(LST_ShowPipesJcts, 10, False, 0, False, False, False, True) 'true for LoadWithNames
                Call LoadJctsIntoList(LST_ShowPipesJcts, 21, False, 0, False, False, False, True) 'true for LoadWithNames
                Call LoadJctsIntoList(LST_ShowPipesJcts, 27, False, 0, False, False, False, True) 'true for LoadWithNames
                FRA_ShowPipes.Text = "Valves in Design Alert"
            Case objtypesEnum.objtypeHexSummary
                Call LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsHeatExch_j, False, 0, False, False, True, False)
                FRA_ShowPipes.Text = "Heat Exchangers in Design Alert"
            Case objtypesEnum.objtypeTankSummary
                Call LoadJctsIntoList(LST_ShowPipesJcts, LoadJctsTank, False, 0, False, False, True, False)
                FRA_ShowPipes.Text = "Reservoirs in Design Alert"
            Case objtypesEnum.objtypeCostReport

        End Select

        FormDesignAlertSet.DASetObjType = CType(LocalObjType, objtypesEnum)
        ' The parameter is added as the set's first entry; AddNewDAFromOutput later overwrites its
        ' MinMax, value and units from the panel.
        Call FormDesignAlertSet.AddDAParameter(DAParamID, 1, ParamValue, ParamUnits)
        ' Checks the rows named by ObjList and NumObjs.
        Call SelectItemsInListFromArray(LST_ShowPipesJcts, ObjList, NumObjs, False)

        UpdateObjTotalLabel()

        LoadFlag = False
        ' Switched only after loading, so OK now goes through AddNewDAFromOutput.
        FormUsage = DAFormUsageEnum.formusageFromOutputWindow
        TXT_OutputDAName.Focus()

    End Sub

    ''' <summary>
    ''' Creates a set from the output panel. Returns True when the name is blank or already used so
    ''' the caller keeps the form open; otherwise it ends with the default False after creating the
    ''' set with AND logic and tagging its objects.
    ''' </summary>
    Private Function AddNewDAFromOutput() As Boolean
        Dim ReturnValue As DialogResult
        Dim name As String
        Dim actiontype As DesignAlertGroup.actiontypeEnum
        Dim ExistingIndex As Integer
        Dim localmaxmin As MaxMinEnum
        Dim localValue As Single
        Dim localUnits As String

        If String.IsNullOrWhiteSpace(TXT_OutputDAName.Text) Then
            ReturnValue = ShowMessage("Please enter a name for the Design Alert.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
            TXT_OutputDAName.Focus()
            Return True
        End If


        name = TXT_OutputDAName.Text.Trim
        actiontype = DesignAlertGroup.actiontypeEnum.actiontypeAll_AND
        'check for a unique ID
        ExistingIndex = ComponentData.DesignAlertMgr.GetDAIndexFromName(name)
        If ExistingIndex > 0 Then
            ReturnValue = ShowMessage("That name is already used for a Design Alert. Please enter a new name.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)
            TXT_OutputDAName.Focus()
            Return True
        End If

        'Move value and units from controls to the FormDesignAlert before creating a DA
        'In the ShowDAFromOutputWindow value and units were set for params(1)
        localValue = CSingle(TXT_OutputValue.Text, False, False)
        localUnits = CMB_OutputUnits.Text.Trim
        If (localUnits.Length = 0) Then localUnits = "None"
        If OPT_OutputMin.Checked Then
            localmaxmin = MaxMinEnum.MinFlag
        Else
            localmaxmin = MaxMinEnum.MaxFlag
        End If
        With FormDesignAlertSet.DesignAlertParam(1)
            .MinMax = localmaxmin
            .Value = localValue
            .Units = localUnits
        End With

        'create a New DA from the value in the edit area and then store all of the form's data into the manager 

        CurrentDASetIndex = ComponentData.DesignAlertMgr.CreateNewDASet(name, FormDesignAlertSet.DASetObjType, actiontype)
        ComponentData.DesignAlertMgr.DesignAlertSet(CurrentDASetIndex).CopyMeFrom(FormDesignAlertSet, True, False)
        ' CurrentDASetIndex is positive now, so the checked objects are written into the manager's
        ' set and tagged on the model objects.
        UpdateDAObjectTags()
    End Function


    ''' <summary>
    ''' Opens the help topic for design alerts.
    ''' </summary>
    Private Sub BTN_Help_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Help.Click

        RENVEVIAHelp(HelpEnum.Design_Alerts).OpenHelpFile()

    End Sub

	''' <summary>
	''' Writes every set to a file the user picks, overwriting it with the system default encoding.
	''' A problem picking or opening the file shows a message and stops before anything is written.
	''' </summary>
	Private Sub MSave_Click(sender As Object, e As System.EventArgs) Handles mSave.Click
		Dim returnvalue As DialogResult
		Dim LocalMsg As String
		Dim filename As String
		Dim outputfile As StreamWriter = Nothing
		Try
			returnvalue = DisplaySaveFileDialog("Save Design Alerts As", "Data (*.dat)|*.dat|Text (*.txt)|*.txt|All Files (*.*)|*.*", ".dat", "*.dat", Nothing, Nothing, True)
			If returnvalue = Windows.Forms.DialogResult.Cancel Then Exit Sub
			' Check to make sure nothing goes wrong
			If Err.Number <> 0 Then
				LocalMsg = "The following error occured while opening the file:" & vbCrLf & vbCrLf
				LocalMsg = LocalMsg & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
			End If


			' The chosen path is read from the shared save dialog on FORMMDI.
			filename = FORMMDI.CMDialogSave.FileName
			outputfile = New StreamWriter(filename, False, System.Text.Encoding.Default)
		Catch ex As Exception

			ShowMessage(ex, Nothing, "There was a problem saving the file.")
			If outputfile IsNot Nothing Then outputfile.Close()
			Exit Sub
		End Try

        ' Writing and closing happen outside the Try, so only the open step is covered by its
        ' message.
        ComponentData.DesignAlertMgr.SaveAllDesignAlerts(outputfile, False)


        outputfile.Close()
    End Sub

	''' <summary>
	''' Reads sets from a chosen file using VB file numbers: it finds the "[DESIGN ALERTS]" heading,
	''' reads the heading data and the sets, closes the file and rebuilds the tree.
	''' </summary>
	Private Sub MLoad_Click(sender As Object, e As System.EventArgs) Handles mLoad.Click
		Dim returnvalue As DialogResult
		Dim localmsg As String
		Dim filename As String
		Dim filenum As Integer
		Dim header As String = Nothing
		Dim FindError As Integer = 0

		Try
			returnvalue = DisplayOpenFileDialog("Load Design Alerts", "Data (*.dat)|*.dat|Text (*.txt)|*.txt|All Files (*.*)|*.*", ".dat", "*.dat", Me, Nothing)
			If returnvalue = Windows.Forms.DialogResult.Cancel Then Exit Sub
			' Check to make sure nothing goes wrong
			If Err.Number <> 0 Then
				localmsg = "The following error occured while opening txt file:" & vbCrLf & vbCrLf
				localmsg = localmsg & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
			End If
			filename = FORMMDI.CMDialogOpen.FileName

			'/* open file */
			filenum = FreeFile()

			' The file is opened for sequential input so the heading search and readers below
			' share its position.
			FileOpen(filenum, filename, OpenMode.Input)

		Catch ex As Exception
			ShowMessage(ex, Nothing, "There was a problem loading the file.")
			FileClose(filenum)
			Exit Sub
		End Try

		'/* make sure to find beginning of data */
		FindHeading(filenum, "[DESIGN ALERTS]", FindError, False, False)
		' A nonzero FindError means the heading was not found; the file is closed and nothing is
		' loaded.
		If FindError <> 0 Then
			localmsg = "Design Alert heading not found. No design alerts loaded."
			ShowMessage(localmsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, Defaultbutton:=Windows.Forms.MessageBoxDefaultButton.Button1)

			FileClose(filenum)

			Exit Sub
        Else
            LoadHeadingData(filenum, "[DESIGN ALERTS]", 0, False, False)
            ComponentData.DesignAlertMgr.ReadAllDesignAlerts(filenum, False, header)
            FileClose(filenum)
        End If

        ' The tree is rebuilt from the manager so the loaded sets appear.
        DesignAlertMgr.FillDesignAlertTreeView(TVW_ExistingDAs, -1)

    End Sub

End Class
