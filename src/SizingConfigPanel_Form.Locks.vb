' Keeps the sizing configuration panel's controls in step with the sizing data: the sizing-level
' button, per-panel lock state, undo/redo routing, the status nav bar's group heights, and export
' of the undefined-items text. Lock state lives in OptimizationData.PanelLockStatus, indexed by
' panel enum. BTN_Lock_ItemClick turns a BTN_Lock toggle into that stored state and then tells the
' current panel's user control through LockStatusChanged. Lock-all and unlock-all first write
' every status, then call BTN_Lock_ItemClick with LockingAllFlag set, so only the notification
' part runs. Child user controls are found by name under SplitContainerControl1.Panel1, and
' nothing happens when the one sought is not loaded.
Option Strict On
Option Explicit On

Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Partial Friend Class SizingConfigPanel_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only for the BTN_Lock_ItemClick call made by LockAllSizingControls and
    ''' UnlockAllSizingControls. While it is set, the handler skips reading BTN_Lock.Down and
    ''' writing the current panel's status, which would otherwise overwrite the value the loop just
    ''' stored with the button's old state.
    ''' </summary>
    Private LockingAllFlag As Boolean   'Indicates BTN_Lock_ItemClick was called by lock/unlock all.  Stops circular calls back

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BTN_SizingLevel As System.Windows.Forms.Button
    Friend WithEvents BTN_Undo As AFTBarButtonItem

    ''' <summary>
    ''' Sets BTN_SizingLevel's colour, image and tooltip from OptimizationData.OptimizeLevel, and
    ''' enables or disables PNL_SizingButtonPanel buttons by position (1, 2, 4, 5, 6). Only levels
    ''' 0, 2, 4 and 5 are handled; any other level leaves the button and panel untouched, and only
    ''' the assignments caption at the end is updated.
    ''' </summary>
    Friend Sub OptLevelChanged()
        ' objString feeds the level-2 tooltip and the caption choice at the end; for example
        ' "Cost" gives "Size/Cost Assignments", and any other text gives "Sizing Assignments".
        Dim objString As String = GetSizingCostString(False)
        Select Case OptimizationData.OptimizeLevel
            Case 0
                ' LightLight lightens the configured sizing colour so the button's icon and text
                ' stay readable on it.
                BTN_SizingLevel.BackColor = ControlPaint.LightLight(SizingPrefs.SizingColors(sizingColorsEnum.sizingColorNotSized))
                BTN_SizingLevel.Image = My.Resources.Sizing_NoSizing_Config
                ToolTip1.SetToolTip(BTN_SizingLevel, "Sizing Level: Do Not Size")
                ' At level 0, all five position-indexed buttons this method manages are disabled.
                PNL_SizingButtonPanel.Buttons.Item(5).Properties.Enabled = False
                PNL_SizingButtonPanel.Buttons.Item(2).Properties.Enabled = False
                PNL_SizingButtonPanel.Buttons.Item(1).Properties.Enabled = False
                PNL_SizingButtonPanel.Buttons.Item(4).Properties.Enabled = False
                PNL_SizingButtonPanel.Buttons.Item(6).Properties.Enabled = False
            Case 2
                BTN_SizingLevel.BackColor = ControlPaint.LightLight(SizingPrefs.SizingColors(sizingColorsEnum.sizingColorCostOnly))
                ' The level-2 image depends on the objective category: monetary and any unlisted
                ' category use the plain cost-only image, and engineering picks an image by cost
                ' type.
                Select Case OptimizationData.ObjectiveCategory
                    Case optobjCategoryEnum.optobjCatMonetary
                        BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config
                    Case optobjCategoryEnum.optobjCatEngineering
                        ' Only the first objective cost type (index 1) chooses the image. A cost
                        ' type not listed below leaves whatever image the button already had.
                        If (OptimizationData.NumObjectiveCostTypes > 0) Then
                            Select Case (OptimizationData.ObjectiveCostType(1))
                                Case optobjCostTypeEnum.optobjCostTypePipeWeight
                                    BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_PipeWeight
                                Case optobjCostTypeEnum.optobjCostTypePipeFluidWeight
                                    BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_PipeFluidWeight
                                Case optobjCostTypeEnum.optobjCostTypeFlowVolume
                                    BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_Volume
                                Case optobjCostTypeEnum.optobjCostTypeInnerSurface
                                    BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_SArea
                            End Select
                        Else ' should never actually happen but just in case
                            ' Fallback order when no objective cost types exist: pipe weight, then
                            ' pipe fluid weight, then flow volume, then inner surface, taken from
                            ' the info-only list. If none of these is present, the image is left
                            ' unchanged.
                            If (OptimizationData.InfoOnlyCostTypes.Contains(optobjCostTypeEnum.optobjCostTypePipeWeight)) Then
                                BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_PipeWeight
                            ElseIf (OptimizationData.InfoOnlyCostTypes.Contains(optobjCostTypeEnum.optobjCostTypePipeFluidWeight)) Then
                                BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_PipeFluidWeight
                            ElseIf (OptimizationData.InfoOnlyCostTypes.Contains(optobjCostTypeEnum.optobjCostTypeFlowVolume)) Then
                                BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_Volume
                            ElseIf (OptimizationData.InfoOnlyCostTypes.Contains(optobjCostTypeEnum.optobjCostTypeInnerSurface)) Then
                                BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config_SArea
                            End If
                        End If
                    Case Else
                        BTN_SizingLevel.Image = My.Resources.Sizing_CostOnly_Config
                End Select
                ToolTip1.SetToolTip(BTN_SizingLevel, "Sizing Level: Calculate " & objString & ", Do Not Size")
                PNL_SizingButtonPanel.Buttons.Item(5).Properties.Enabled = False
                PNL_SizingButtonPanel.Buttons.Item(2).Properties.Enabled = False
                PNL_SizingButtonPanel.Buttons.Item(1).Properties.Enabled = True
                ' Button 4 is only ever enabled here, for a monetary objective. For an engineering
                ' objective it keeps its previous state, which level 0 or ObjectiveTypeChanged may
                ' have set to disabled.
                If (OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary) Then
                    PNL_SizingButtonPanel.Buttons.Item(4).Properties.Enabled = True
                End If
                PNL_SizingButtonPanel.Buttons.Item(6).Properties.Enabled = False
            ' Levels 5 and 4 set identical colours, images and buttons and differ only in the
            ' tooltip (discrete vs continuous sizing).
            Case 5
                BTN_SizingLevel.BackColor = ControlPaint.LightLight(SizingPrefs.SizingColors(sizingColorsEnum.sizingColorSized))
                BTN_SizingLevel.Image = My.Resources.Sizing_SizingOn_Config
                ToolTip1.SetToolTip(BTN_SizingLevel, "Sizing Level: Perform Sizing (Discrete)")
                PNL_SizingButtonPanel.Buttons.Item(5).Properties.Enabled = True
                PNL_SizingButtonPanel.Buttons.Item(2).Properties.Enabled = True
                PNL_SizingButtonPanel.Buttons.Item(1).Properties.Enabled = True
                If (OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary) Then
                    PNL_SizingButtonPanel.Buttons.Item(4).Properties.Enabled = True
                End If
                PNL_SizingButtonPanel.Buttons.Item(6).Properties.Enabled = True
            Case 4
                BTN_SizingLevel.BackColor = ControlPaint.LightLight(SizingPrefs.SizingColors(sizingColorsEnum.sizingColorSized))
                BTN_SizingLevel.Image = My.Resources.Sizing_SizingOn_Config
                ToolTip1.SetToolTip(BTN_SizingLevel, "Sizing Level: Perform Sizing (Continuous)")
                PNL_SizingButtonPanel.Buttons.Item(5).Properties.Enabled = True
                PNL_SizingButtonPanel.Buttons.Item(2).Properties.Enabled = True
                PNL_SizingButtonPanel.Buttons.Item(1).Properties.Enabled = True
                If (OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary) Then
                    PNL_SizingButtonPanel.Buttons.Item(4).Properties.Enabled = True
                End If
                PNL_SizingButtonPanel.Buttons.Item(6).Properties.Enabled = True
        End Select

        If (objString = "Cost") Then
            PNL_SizingButtonPanel.Buttons.Item(1).Properties.Caption = "Size/Cost" & vbCrLf & "Assignments"
        Else
            PNL_SizingButtonPanel.Buttons.Item(1).Properties.Caption = "Sizing" & vbCrLf & "Assignments"
        End If
    End Sub

    ''' <summary>
    ''' Keeps button 4 and the GRP_CostAssign caption in step with the objective category;
    ''' categories other than monetary and engineering change neither. OptimizeLevel is not
    ''' consulted here.
    ''' </summary>
    Friend Sub ObjectiveTypeChanged(ByVal type As optobjCategoryEnum)
        If (type = optobjCategoryEnum.optobjCatMonetary) Then
            PNL_SizingButtonPanel.Buttons.Item(4).Properties.Enabled = True
            GRP_CostAssign.Caption = "Cost Assignments"
        ElseIf (type = optobjCategoryEnum.optobjCatEngineering) Then
            PNL_SizingButtonPanel.Buttons.Item(4).Properties.Enabled = False
            GRP_CostAssign.Caption = "Sizing Assignments"
        End If
    End Sub

    ''' <summary>
    ''' Checks the Objective entry of PNL_SizingButtonPanel, selecting that panel.
    ''' </summary>
    Private Sub BTN_SizingLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PNL_SizingButtonPanel.Buttons.Item(sizingpanelButtonsEnum.sizingpanelObjective).Properties.Checked = True
    End Sub

    ''' <summary>
    ''' Only records the state in OptimizationData.PanelLockStatus and touches no UI, so callers
    ''' follow it with BTN_Lock_ItemClick and RefreshSizingIconsStatus to show the change. The
    ''' Integer parameter also accepts sizingpanelButtonsEnum values, because enum-to-Integer
    ''' widening is allowed under Option Strict.
    ''' </summary>
    Friend Sub SetLockStatus(ByVal button As Integer, ByVal state As Boolean)   'called when lock panel button is pushed
        OptimizationData.PanelLockStatus(button) = state
    End Sub

    ''' <summary>
    ''' The order matters: every stored status is set first, and then BTN_Lock_ItemClick runs with
    ''' LockingAllFlag set, so the current panel's control reads the new status in
    ''' LockStatusChanged. BTN_Lock.Down and its image are not set here; BTN_LockAll_ItemClick sets
    ''' Down afterwards.
    ''' </summary>
    Friend Sub LockAllSizingControls()
        Dim i As sizingpanelButtonsEnum
        ' Covers every enum value numerically from Objective through DependentDesignCases
        ' inclusive, so it relies on the declared order of sizingpanelButtonsEnum.
        For i = sizingpanelButtonsEnum.sizingpanelObjective To sizingpanelButtonsEnum.sizingpanelDependentDesignCases
            SetLockStatus(i, True)
        Next

        ' The flag is reset right after the call so that later user clicks on BTN_Lock take the
        ' full path again.
        LockingAllFlag = True
        BTN_Lock_ItemClick(Nothing, Nothing)
        LockingAllFlag = False

        ' The Summary panel gets no lock caption, matching the early exit in BTN_Lock_ItemClick.
        If CurrentButton <> sizingpanelButtonsEnum.sizingpanelSummary Then
            BTN_Lock.Caption = "Unlock Panel"
            BTN_Lock.SuperTip.Items.Clear()
            BTN_Lock.SuperTip.Items.Add("Unlock controls on this panel")
        End If
        RefreshSizingIconsStatus(undefinedItems, IsDefined)
    End Sub

    ''' <summary>
    ''' Mirror of LockAllSizingControls, except that the caption and supertip are reset even when
    ''' the Summary panel is current.
    ''' </summary>
    Friend Sub UnlockAllSizingControls()
        Dim i As sizingpanelButtonsEnum
        For i = sizingpanelButtonsEnum.sizingpanelObjective To sizingpanelButtonsEnum.sizingpanelDependentDesignCases
            SetLockStatus(i, False)
        Next

        LockingAllFlag = True
        BTN_Lock_ItemClick(Nothing, Nothing)
        LockingAllFlag = False

        BTN_Lock.Caption = "Lock Panel"
        BTN_Lock.SuperTip.Items.Clear()
        BTN_Lock.SuperTip.Items.Add("Lock controls on this panel")
        RefreshSizingIconsStatus(undefinedItems, IsDefined)
    End Sub

    ''' <summary>
    ''' On a user click (flag clear), BTN_Lock.Down is taken as the new lock state: the caption,
    ''' image, menu text, stored status and status icons are updated. In both modes, the current
    ''' panel's user control is then asked to re-read its lock status. On the Summary panel nothing
    ''' happens.
    ''' </summary>
    Friend Sub BTN_Lock_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSummary Then Exit Sub
        ' Lock the current panel
        If Not LockingAllFlag Then
            If BTN_Lock.Down Then
                BTN_Lock.ImageOptions.Image = My.Resources.Sizing_16x16_Locked
                BTN_Lock.Caption = "Unlock Panel"
                BTN_Lock.SuperTip.Items.Clear()
                BTN_Lock.SuperTip.Items.Add("Unlock controls on this panel")
            Else
                BTN_Lock.ImageOptions.Image = My.Resources.Sizing_16x16_Unlocked
                BTN_Lock.Caption = "Lock Panel"
                BTN_Lock.SuperTip.Items.Clear()
                BTN_Lock.SuperTip.Items.Add("Lock controls on this panel")
            End If
            RefreshMenuLockText()

            ' The status is stored before the Select below, so LockStatusChanged sees the new
            ' value.
            SetLockStatus(CurrentButton, BTN_Lock.Down)
            RefreshSizingIconsStatus(undefinedItems, IsDefined)
        End If

        Select Case CurrentButton
            Case sizingpanelButtonsEnum.sizingpanelObjective
                Dim myArray() As Control
                ' With searchAllChildren True, Find searches nested containers too. An empty
                ' result means the control is not loaded, and it is skipped.
                myArray = SplitContainerControl1.Panel1.Controls.Find("SizingObjectiveUC", True)
                If myArray.Length > 0 Then
                    Dim mainControl As SizingObjective_UC = CType(myArray(0), SizingObjective_UC)
                    mainControl.LockStatusChanged()
                End If
            Case sizingpanelButtonsEnum.sizingpanelSizeCostAssignments
                Dim myArray() As Control
                myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCostAssignmentsUC", True)
                If myArray.Length > 0 Then
                    Dim mainControl As SizingCostAssignments_UC = CType(myArray(0), SizingCostAssignments_UC)
                    mainControl.LockStatusChanged()
                    ' While this panel is locked, undo and redo are forced off. When it is
                    ' unlocked, their enabled state is rebuilt from the undo manager through
                    ' CheckForEnableUndo rather than simply switched on.
                    If OptimizationData.PanelLockStatus(sizingpanelButtonsEnum.sizingpanelSizeCostAssignments) = True Then
                        BTN_Undo.Enabled = False
                        BTN_Redo.Enabled = False
                    Else
                        CheckForEnableUndo()
                    End If
                End If
            Case sizingpanelButtonsEnum.sizingpanelCandidateSets
                Dim myArray() As Control
                myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCandidateSetsUC", True)
                If myArray.Length > 0 Then
                    Dim mainControl As SizingCandidateSets_UC = CType(myArray(0), SizingCandidateSets_UC)
                    mainControl.LockStatusChanged()
                End If
            Case sizingpanelButtonsEnum.sizingpanelDesignRequirements
                Dim myArray() As Control
                myArray = SplitContainerControl1.Panel1.Controls.Find("SizingDesignRequirementsUC", True)
                If myArray.Length > 0 Then
                    Dim mainControl As SizingDesignRequirements_UC = CType(myArray(0), SizingDesignRequirements_UC)
                    mainControl.LockStatusChanged()
                End If
            Case sizingpanelButtonsEnum.sizingpanelCostDB
                Dim myArray() As Control
                myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCostDatabaseUC", True)
                If myArray.Length > 0 Then
                    Dim mainControl As SizingCostDatabase_UC = CType(myArray(0), SizingCostDatabase_UC)
                    mainControl.LockStatusChanged()
                End If
            Case sizingpanelButtonsEnum.sizingpanelSizingMethod
                Dim myArray() As Control
                myArray = SplitContainerControl1.Panel1.Controls.Find("SizingMethodUC", True)
                If myArray.Length > 0 Then
                    Dim mainControl As SizingMethod_UC = CType(myArray(0), SizingMethod_UC)
                    mainControl.LockStatusChanged()
                End If
            ' The DependentDesignCases panel has no user control to notify.
            Case sizingpanelButtonsEnum.sizingpanelDependentDesignCases
        End Select
    End Sub

    ''' <summary>
    ''' Reads BTN_Lock through GlobalDeclarations.FORMSizingPanel rather than Me, so the menu
    ''' reflects that registered instance. It must run after Down has been changed.
    ''' </summary>
    Friend Sub RefreshMenuLockText()
        'sets the text of the Tools_SizingLockCurrent menu button 
        If GlobalDeclarations.FORMSizingPanel.BTN_Lock.Down = True Then
            GlobalDeclarations.FORMMenus.tb_Tools_SizingLockCurrent.Image = My.Resources.Sizing_16x16_Locked
            GlobalDeclarations.FORMMenus.tb_Tools_SizingLockCurrent.Text = "Unlock Panel"
        Else
            GlobalDeclarations.FORMMenus.tb_Tools_SizingLockCurrent.Image = My.Resources.Sizing_16x16_Unlocked
            GlobalDeclarations.FORMMenus.tb_Tools_SizingLockCurrent.Text = "Lock Panel"
        End If
    End Sub

    ''' <summary>
    ''' Changes only the caption. Image and supertip stay as they are, and True (locked) offers
    ''' "Unlock Panel".
    ''' </summary>
    Friend Sub SetNavBarLockText(ByVal state As Boolean)
        If state = True Then
            BTN_Lock.Caption = "Unlock Panel"
        Else
            BTN_Lock.Caption = "Lock Panel"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the Undo/Redo buttons and their drop-down menus from the sizing action list of the
    ''' undo manager.
    ''' </summary>
    Friend Sub CheckForEnableUndo()    'Only Sizing Cost Assignments has Undo/Redo
        LoadUndoRedoMenus(BTN_Undo, MNU_Undo, BTN_Redo, MNU_Redo, UndoRedoMgr.actionListArchetypeEnum.listArchetypeSizing)
    End Sub

    ''' <summary>
    ''' The clicked sub-item's UserData is converted to Integer and passed to Undo. The plain
    ''' toolbar button below passes 1, and the click is ignored unless Cost Assignments is the
    ''' current panel.
    ''' </summary>
    Friend Sub MNU_Undo_SubItemClick(ByVal o As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim Btn As AFTBarButtonItem = CType(e.Item, AFTBarButtonItem)
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then
            Dim myArray() As Control
            myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCostAssignmentsUC", True)
            If myArray.Length > 0 Then
                Dim mainControl As SizingCostAssignments_UC = CType(myArray(0), SizingCostAssignments_UC)
                mainControl.Undo(CInt(Btn.UserData))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redo counterpart of MNU_Undo_SubItemClick, passing the sub-item's UserData to Redo.
    ''' </summary>
    Friend Sub MNU_Redo_SubItemClick(ByVal o As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim Btn As AFTBarButtonItem = CType(e.Item, AFTBarButtonItem)
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then
            Dim myArray() As Control
            myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCostAssignmentsUC", True)
            If myArray.Length > 0 Then
                Dim mainControl As SizingCostAssignments_UC = CType(myArray(0), SizingCostAssignments_UC)
                mainControl.Redo(CInt(Btn.UserData))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps back one action on the Cost Assignments control, and only when that panel is current
    ''' and loaded.
    ''' </summary>
    Friend Sub BTN_Undo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then
            Dim myArray() As Control
            myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCostAssignmentsUC", True)
            If myArray.Length > 0 Then
                Dim mainControl As SizingCostAssignments_UC = CType(myArray(0), SizingCostAssignments_UC)
                mainControl.Undo(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps forward one action, under the same panel conditions as BTN_Undo_ItemClick.
    ''' </summary>
    Friend Sub BTN_Redo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BTN_Redo.ItemClick
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then
            Dim myArray() As Control
            myArray = SplitContainerControl1.Panel1.Controls.Find("SizingCostAssignmentsUC", True)
            If myArray.Length > 0 Then
                Dim mainControl As SizingCostAssignments_UC = CType(myArray(0), SizingCostAssignments_UC)
                mainControl.Redo(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' BTN_Lock.Down is set after LockAllSizingControls so the button shows as pressed.
    ''' RefreshMenuLockText runs last because it reads Down.
    ''' </summary>
    Friend Sub BTN_LockAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        LockAllSizingControls()
        If CurrentButton <> sizingpanelButtonsEnum.sizingpanelSummary Then BTN_Lock.Down = True
        ' Undo and redo are switched off directly when Cost Assignments is current.
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then
            BTN_Undo.Enabled = False
            BTN_Redo.Enabled = False
        End If
        RefreshMenuLockText()
    End Sub

    ''' <summary>
    ''' Down is cleared even on the Summary panel. Undo availability is recomputed only when Cost
    ''' Assignments is current.
    ''' </summary>
    Friend Sub BTN_UnlockAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        UnlockAllSizingControls()
        BTN_Lock.Down = False
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then CheckForEnableUndo()
        RefreshMenuLockText()
    End Sub

    Friend Sub BTN_ShowPanel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        FormChecklist.CheckListUC_OnForm.LBL_Check_OptControl_DoubleClick(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Splits the nav bar's height equally among expanded, visible groups. Example: Height 400 with
    ''' 4 groups and DependentDesignCase 0 counts 3 captions: 400 - 20*3 - 45 = 295. With 2 groups
    ''' expanded, CInt(147.5) rounds half to even, giving 148 each.
    ''' </summary>
    Private Sub SetStatusGroupHeights()
        ' Skipped while ContractingOrExpandingAll is set, leaving the caller to size groups once
        ' at the end.
        If ContractingOrExpandingAll Then Exit Sub
        ' SuppressNavGroupResize stops the GroupExpanded/GroupCollapsed handlers from re-entering
        ' this method while heights change. BeginUpdate batches repainting.
        SuppressNavGroupResize = True
        NVB_Status.BeginUpdate()
        Dim TotalClientHeight As Integer = NVB_Status.Height - 20 * If(OptimizationData.DependentDesignCase = 0,
                                                            NVB_Status.Groups.Count - 1, NVB_Status.Groups.Count) - 45
        Dim numExpandedVisGroups As Integer = 0
        For Each Group As NavBarGroup In NVB_Status.Groups
            If Group.Expanded And Group.Visible Then numExpandedVisGroups += 1
        Next
        ' With nothing expanded there is nothing to size. Dividing by zero would give Infinity,
        ' and CInt would then throw. The early exit still clears the flag and calls EndUpdate to
        ' pair with BeginUpdate.
        If numExpandedVisGroups = 0 Then
            SuppressNavGroupResize = False
            NVB_Status.EndUpdate()
            Exit Sub
        End If
        TotalClientHeight = CInt(TotalClientHeight / numExpandedVisGroups)
        For Each Group As NavBarGroup In NVB_Status.Groups
            If Group.Expanded And Group.Visible Then Group.GroupClientHeight = TotalClientHeight
        Next
        SuppressNavGroupResize = False
        NVB_Status.EndUpdate()
    End Sub

    Private Sub NavBarControl1_ActiveGroupChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarGroupEventArgs) Handles NVB_Status.ActiveGroupChanged
        ' Toggles the newly active group's expanded state.
        e.Group.Expanded = Not e.Group.Expanded
    End Sub

    Private Sub NavBarControl1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NVB_Status.MouseDown
        Dim hi As NavBarHitInfo = NVB_Status.CalcHitInfo(e.Location)
        ' Clicking a group caption toggles that group, and this fires GroupExpanded or
        ' GroupCollapsed, which resize the groups.
        If hi.HitTest = NavBarHitTest.GroupCaption Then hi.Group.Expanded = Not hi.Group.Expanded
    End Sub

    Private Sub NavBarControl1_GroupCollapsed(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarGroupEventArgs) Handles NVB_Status.GroupCollapsed
        ' Re-splits the heights unless SetStatusGroupHeights itself caused the event.
        If Not SuppressNavGroupResize Then SetStatusGroupHeights()
    End Sub

    Private Sub NavBarControl1_GroupExpanded(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarGroupEventArgs) Handles NVB_Status.GroupExpanded
        ' Same resize as on collapse, so the remaining expanded groups share the space again.
        If Not SuppressNavGroupResize Then SetStatusGroupHeights()
    End Sub

    ''' <summary>
    ''' Asks for a file name, then writes the undefined-items report, with header lines, to the path
    ''' held by FORMMDI.CMDialogSave.FileName. That path must therefore be filled in by
    ''' DisplaySaveFileDialog.
    ''' </summary>
    Private Sub BTN_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Save.Click

        Dim DialogResult As DialogResult = DisplaySaveFileDialog("Save Undefined Sizing Items As", "Text (*.txt)|*.txt", ".txt", "Undefined Sizing Items.txt",
                                                                     Nothing, Nothing, True)
        If DialogResult = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' A nonzero Err.Number shows an error message whose text comes from CMDialogErrorCheck,
        ' indented six spaces, and nothing is written.
        If Err.Number <> 0 Then
            Dim sMsg As New System.Text.StringBuilder
            sMsg.AppendLine("The following error occurred while saving to file:")
            sMsg.AppendLine()
            sMsg.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Error, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
        Else

            ' FreeFile returns an unused file number, and FileClose releases it. Write encloses
            ' the whole text in quotation marks in the file.
            Dim fileNum As Integer = FreeFile()
            FileOpen(fileNum, FORMMDI.CMDialogSave.FileName, OpenMode.Output)
            Dim UndefinedText As String = GetUndefinedTextAsOneString(True)
            Write(fileNum, UndefinedText)
            FileClose(fileNum)

        End If
    End Sub

    Private Sub BTN_Copy_Click(sender As Object, e As EventArgs) Handles BTN_Copy.Click
        ' Uses the same report text as the saved file, but without the project and scenario header
        ' lines.
        Dim clipText As String = GetUndefinedTextAsOneString(False)
        With My.Computer.Clipboard
            .Clear()
            If Not clipText Is Nothing Then .SetText(clipText)
        End With
    End Sub

    ''' <summary>
    ''' Builds the report with a heading per panel, in fixed order, then each undefined item on its
    ''' own line and a blank line after each section. A panel with an empty list gets only its
    ''' heading. ForFile adds project and scenario lines at the top.
    ''' </summary>
    Private Function GetUndefinedTextAsOneString(ForFile As Boolean) As String
        Dim j As Integer
        Dim sbText As New Text.StringBuilder
        If ForFile Then
            sbText.AppendLine("Undefined Sizing Items for: " & ProjectPathName)
            sbText.AppendLine("Scenario: " & ScenarioMgr.CurrentPathName)
            sbText.AppendLine("")
        End If
        sbText.AppendLine("Sizing Objective:")
        For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelObjective).Count - 1
            sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelObjective).Item(j))
        Next
        sbText.AppendLine("")
        ' The assignments heading reads "Sizing" for an engineering objective and "Cost"
        ' otherwise, matching the GRP_CostAssign caption.
        sbText.AppendLine(If(OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatEngineering, "Sizing", "Cost") &
                          " Assignments:")
        For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelSizeCostAssignments).Count - 1
            sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelSizeCostAssignments).Item(j))
        Next
        sbText.AppendLine("")
        sbText.AppendLine("Candidate Sets:")
        For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelCandidateSets).Count - 1
            sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelCandidateSets).Item(j))
        Next
        sbText.AppendLine("")
        sbText.AppendLine("Design Requirements:")
        For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelDesignRequirements).Count - 1
            sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelDesignRequirements).Item(j))
        Next
        sbText.AppendLine("")
        sbText.AppendLine("Cost Libraries:")
        For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelCostDB).Count - 1
            sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelCostDB).Item(j))
        Next
        sbText.AppendLine("")
        sbText.AppendLine("Sizing Method:")
        For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelSizingMethod).Count - 1
            sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelSizingMethod).Item(j))
        Next
        sbText.AppendLine("")
        ' Dependent design case items are added only when DependentDesignCase is nonzero. They
        ' follow an extra blank line and have no heading of their own.
        If (OptimizationData.DependentDesignCase <> 0) Then
            sbText.AppendLine("")
            For j = 0 To undefinedItems(sizingpanelButtonsEnum.sizingpanelDependentDesignCases).Count - 1
                sbText.AppendLine(undefinedItems(sizingpanelButtonsEnum.sizingpanelDependentDesignCases).Item(j))
            Next
        End If
        Return sbText.ToString
    End Function

End Class
