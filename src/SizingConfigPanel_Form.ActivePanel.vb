' Keeps the sizing configuration panel's page buttons and layout in step with workspace changes
' and window resizing. ReloadActiveSizingPanel is the entry point for change notifications. It
' switches the whole panel between a no-sizing state and the network-sizing state. In network mode
' it re-selects the checked page button whenever the change touches data that page shows, which
' makes that page's checked handling run again. Changes that arrive while the form is not the
' selected document are remembered in PendingChanges and replayed on a got-focus notification,
' while CheckChecked and CheckNext move the checked state among the buttons and the resize
' handlers keep splitter, colours and panel buttons matched to the form size.
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraBars.Docking2010.Views.BaseRegistrator
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraBars.Docking2010.Views

Partial Class SizingConfigPanel_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents PNL_SizingButtonControl As CodeBase.AFTPanel
    ''' <summary>
    ''' Buttons are addressed by position throughout; indices 0 to 8 are used here,
    ''' ReloadActiveSizingPanel only ever refreshes 0, 1, 2, 3, 4 and 6, and CheckNext never lands
    ''' on 7.
    ''' </summary>
    Friend WithEvents PNL_SizingButtonPanel As DevExpress.XtraBars.Docking2010.WindowsUIButtonPanel
    Friend WithEvents BTN_ButtonPanelLeft As System.Windows.Forms.Button
    Friend WithEvents BTN_ButtonPanelRight As System.Windows.Forms.Button
    Friend WithEvents BTN_Lock As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_LockAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_UnlockAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_ShowPanel As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Height of the lower split pane captured when a resize begins, so Resize can keep that pane
    ''' the same height; it is 0 until ResizeBegin first runs.
    ''' </summary>
    Dim DescriptionHeight As Integer
    ''' <summary>
    ''' Object type each page last showed, compared against pipes and junctions by
    ''' ReloadActiveSizingPanel to decide whether a pipe or junction change affects the checked
    ''' page.
    ''' </summary>
    Friend mostRecentCostAssignObjectType As sizingpanelObjectTypes
    Friend mostRecentDRObjectType As sizingpanelObjectTypes
    Friend mostRecentCostDBObjectType As sizingpanelObjectTypes
    Friend mostRecentDDCObjectType As sizingpanelObjectTypes

    ''' <summary>
    ''' Used both as an enum value and as a button index through Buttons.Item(CurrentButton); forced
    ''' to the objective button whenever the mode is not network sizing.
    ''' </summary>
    Private CurrentButton As sizingpanelButtonsEnum
    ''' <summary>
    ''' True while ReloadActiveSizingPanel forces a page button to re-check, and cleared again on
    ''' every later exit of its network branch.
    ''' </summary>
    Dim RefreshingPanel As Boolean
    Dim PendingSummaryChange As Boolean

    ''' <summary>
    ''' Records that a change arrived while the form was not on screen, so the next
    ''' workspaceSizingGotFocus reload re-selects the checked page.
    ''' </summary>
    Dim PendingChanges As Boolean

    ''' <summary>
    ''' changeType names what changed in the workspace; workspaceSizingGotFocus is the notification
    ''' that replays refreshes held back while the form was not showing.
    ''' </summary>
    Sub ReloadActiveSizingPanel(changeType As WorkspaceSizingChangeEnum)

        ' Any mode other than network sizing forces the objective page and disables every page and
        ' lock button, then returns before any of the refresh logic below.
        If FORMMenus.APS_ANS_SizingMode <> aps_ans_sizingmodeEnum.aps_ans_sizingmodeNetwork Then
            CurrentButton = sizingpanelButtonsEnum.sizingpanelObjective
            ' Unchecking then re-checking makes the checked state actually change, so the handling
            ' tied to checking this button runs even when it was already checked; the same pair is
            ' used throughout this method.
            PNL_SizingButtonPanel.Buttons.Item(CurrentButton).Properties.Checked = False
            PNL_SizingButtonPanel.Buttons.Item(CurrentButton).Properties.Checked = True
            ' Find searches every nested control of the upper pane by name; when no
            ' SizingObjectiveUC is found the setup call is skipped.
            Dim oforms = Me.SplitContainerControl1.Panel1.Controls.Find("SizingObjectiveUC", True)
            If oforms.Length > 0 Then
#Disable Warning BC42016 ' Conversion from 'Control' to 'SizingObjective_UC' is not valid.
                Dim OptObjectiveForm As SizingObjective_UC = oforms(0)
#Enable Warning BC42016 ' Conversion from 'Control' to 'SizingObjective_UC' is not valid.
                OptObjectiveForm.SetupFormForSizingModeNoSizing()
            End If
            EnableOrDisableAllButtons(False)
            BTN_Lock.Enabled = False
            BTN_UnlockAll.Enabled = False
            BTN_LockAll.Enabled = False
            BTN_ShowPanel.Enabled = False
            Exit Sub
        Else

            ' Only when the objective page is current does entering network mode re-enable the
            ' buttons and recompute the optimisation level and objective type here.
            If CurrentButton = sizingpanelButtonsEnum.sizingpanelObjective Then
                Dim oforms = Me.SplitContainerControl1.Panel1.Controls.Find("SizingObjectiveUC", True)
                If oforms.Length > 0 Then
#Disable Warning BC42016 ' Conversion from 'Control' to 'SizingObjective_UC' is not valid.
                    Dim OptObjectiveForm As SizingObjective_UC = oforms(0)
#Enable Warning BC42016 ' Conversion from 'Control' to 'SizingObjective_UC' is not valid.
                    OptObjectiveForm.SetupFormForSizingModeNetwork()
                End If

                EnableOrDisableAllButtons(True)
                BTN_Lock.Enabled = True
                BTN_UnlockAll.Enabled = True
                BTN_LockAll.Enabled = True
                BTN_ShowPanel.Enabled = True

                OptLevelChanged()
                ObjectiveTypeChanged(OptimizationData.ObjectiveCategory)

            End If
            ' Junction edits, combined junction and pipe edits and renumbering rebuild the
            ' dependent design junction data before OptLevelChanged runs, so the level is worked
            ' out from the rebuilt data.
            If changeType = WorkspaceSizingChangeEnum.workspaceJctChanged Or
            changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Or
            changeType = WorkspaceSizingChangeEnum.workpaceRenumber Then OptimizationData.DependentDesignJctMgr.ReconstructOnLoad()
            OptLevelChanged()
            PendingSummaryChange = True

            ' For any change other than gaining focus, decide whether the form is on screen by
            ' control name; the docked test looks two levels into a group's selected document, the
            ' floating test three levels into each float panel's document.
            If changeType <> WorkspaceSizingChangeEnum.workspaceSizingGotFocus Then
                Dim isActive As Boolean = False

                'if our form selcted tab is active....don't do anything now---wait until we get focus
                Dim docGroup = FORMMDI.DockLayer.TabbedView1
                For Each grp As DocumentGroup In docGroup.DocumentGroups

                    If grp.SelectedDocument.Control.Controls(0).Controls(0).Name = "SizingConfigPanelForm" Then
                        isActive = True
                    End If

                Next
                Dim view As BaseView = docGroup

                For Each wnd As Document In view.FloatPanels

                    If wnd.Control.Controls(0).Controls(0).Controls(0).Name = "SizingConfigPanelForm" Then
                        isActive = True
                    End If

                Next

                ' Form on screen: refresh now. The blocks below test the checked page in the order
                ' 0, 1, 2, 3, 4, 6; pages 1 to 4 return once handled, while page 0 falls through
                ' to the page 6 test.
                If isActive Then
                    Dim CheckWasClicked As Boolean = False
                    RefreshingPanel = True

                    ' A preferences change reapplies the split orientation and also sets
                    ' CheckWasClicked, which forces a checked page 1, 2, 3, 4 or 6 to refresh.
                    If changeType = WorkspaceSizingChangeEnum.workspaceSizingPrefsChanged Then

                        If sizingPrefs.SNPOrientation = sizingPreferences.SNPOrientationEnum.SNPOrientBottom Then
                            Button1_Click(Nothing, Nothing)
                        ElseIf sizingPrefs.SNPOrientation = sizingPreferences.SNPOrientationEnum.SNPOrientTop Then
                            Button2_Click(Nothing, Nothing)
                        End If
                        CheckWasClicked = True

                    End If
                    ' Renumbering re-selects the current button regardless of which page it is.
                    If changeType = WorkspaceSizingChangeEnum.workpaceRenumber Then
                        PNL_SizingButtonPanel.Buttons.Item(CurrentButton).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(CurrentButton).Properties.Checked = True

                    End If

                    If PNL_SizingButtonPanel.Buttons.Item(0).IsChecked = True Then
                        If changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Or changeType = WorkspaceSizingChangeEnum.workspaceJctChanged Or changeType = WorkspaceSizingChangeEnum.workspacePipeChanged Then
                            PNL_SizingButtonPanel.Buttons.Item(0).Properties.Checked = False
                            PNL_SizingButtonPanel.Buttons.Item(0).Properties.Checked = True
                        End If
                    End If

                    ' Pipe, CSG and size-assignment changes refresh page 1 only when it last
                    ' showed pipes or MaxPipeIndex is below 1; a junction change refreshes it when
                    ' it last showed anything but junctions; a combined change always does.
                    ' Example: workspaceJctChanged with mostRecentCostAssignObjectType set to
                    ' pipes refreshes, because pipes is not junctions.
                    If PNL_SizingButtonPanel.Buttons.Item(1).IsChecked = True Then
                        If changeType = WorkspaceSizingChangeEnum.workspacePipeChanged Or changeType = WorkspaceSizingChangeEnum.workspaceCSGsChanged Or changeType = WorkspaceSizingChangeEnum.workspaceSizeAssignmentsChanged Then
                            If mostRecentCostAssignObjectType = sizingpanelObjectTypes.sizingpanelPipes Or MaxPipeIndex < 1 Then
                                CheckWasClicked = True
                            End If
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspaceJctChanged Then
                            If mostRecentCostAssignObjectType <> sizingpanelObjectTypes.sizingpanelJcts Then
                                CheckWasClicked = True
                            End If
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Then
                            CheckWasClicked = True
                        End If

                        If MaxPipeIndex < 1 And mostRecentCostAssignObjectType = sizingpanelObjectTypes.sizingpanelPipes Then
                            CheckWasClicked = True
                        End If
                        If CheckWasClicked Then
                            PNL_SizingButtonPanel.Buttons.Item(1).Properties.Checked = False
                            PNL_SizingButtonPanel.Buttons.Item(1).Properties.Checked = True
                        End If
                        RefreshingPanel = False
                        PendingChanges = False
                        Exit Sub
                    End If

                    ' Page 2 ignores object type: any CSG, pipe, size-assignment or combined
                    ' change refreshes it, but a junction-only change does not.
                    If PNL_SizingButtonPanel.Buttons.Item(2).IsChecked = True Then
                        If changeType = WorkspaceSizingChangeEnum.workspaceCSGsChanged Or changeType = WorkspaceSizingChangeEnum.workspacePipeChanged Or changeType = WorkspaceSizingChangeEnum.workspaceSizeAssignmentsChanged Or changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Then
                            CheckWasClicked = True
                        End If
                        If CheckWasClicked Then
                            PNL_SizingButtonPanel.Buttons.Item(2).Properties.Checked = False
                            PNL_SizingButtonPanel.Buttons.Item(2).Properties.Checked = True
                        End If
                        RefreshingPanel = False
                        PendingChanges = False
                        Exit Sub

                    End If

                    ' Page 3 follows the page 1 pattern using mostRecentDRObjectType, with
                    ' design-requirement changes in the pipe-type group and the MaxPipeIndex case
                    ' only applying when it last showed pipes.
                    If PNL_SizingButtonPanel.Buttons.Item(3).IsChecked = True Then
                        If changeType = WorkspaceSizingChangeEnum.workspaceDesReqChanged Or changeType = WorkspaceSizingChangeEnum.workspacePipeChanged Or changeType = WorkspaceSizingChangeEnum.workspaceCSGsChanged Then
                            If mostRecentDRObjectType = sizingpanelObjectTypes.sizingpanelPipes Then
                                CheckWasClicked = True
                            End If
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspaceJctChanged Then
                            If mostRecentDRObjectType <> sizingpanelObjectTypes.sizingpanelJcts Then
                                CheckWasClicked = True
                            End If
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Then
                            CheckWasClicked = True
                        End If
                        If MaxPipeIndex < 1 And mostRecentDRObjectType = sizingpanelObjectTypes.sizingpanelPipes Then
                            CheckWasClicked = True
                        End If

                        If CheckWasClicked Then
                            PNL_SizingButtonPanel.Buttons.Item(3).Properties.Checked = False
                            PNL_SizingButtonPanel.Buttons.Item(3).Properties.Checked = True
                        End If
                        RefreshingPanel = False
                        PendingChanges = False
                        Exit Sub

                    End If

                    ' Page 4 always refreshes on a cost database change and otherwise follows the
                    ' page 3 pattern using mostRecentCostDBObjectType.
                    If PNL_SizingButtonPanel.Buttons.Item(4).IsChecked = True Then
                        If changeType = WorkspaceSizingChangeEnum.workspaceCostDBsChanged Then
                            CheckWasClicked = True
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspacePipeChanged Or changeType = WorkspaceSizingChangeEnum.workspaceCSGsChanged Then
                            If mostRecentCostDBObjectType = sizingpanelObjectTypes.sizingpanelPipes Then
                                CheckWasClicked = True
                            End If
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspaceJctChanged Then
                            If mostRecentCostDBObjectType <> sizingpanelObjectTypes.sizingpanelJcts Then
                                CheckWasClicked = True
                            End If
                        ElseIf changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Then
                            CheckWasClicked = True
                        End If
                        If MaxPipeIndex < 1 And mostRecentCostDBObjectType = sizingpanelObjectTypes.sizingpanelPipes Then
                            CheckWasClicked = True
                        End If
                        If CheckWasClicked Then
                            PNL_SizingButtonPanel.Buttons.Item(4).Properties.Checked = False
                            PNL_SizingButtonPanel.Buttons.Item(4).Properties.Checked = True
                        End If
                        RefreshingPanel = False
                        PendingChanges = False
                        Exit Sub
                    End If

                    ' A combined junction and pipe change can match either branch, so page 6
                    ' refreshes for it unless the page last showed junctions, unlike pages 1, 3
                    ' and 4 where a combined change always refreshes.
                    If PNL_SizingButtonPanel.Buttons.Item(6).IsChecked = True Then
                        If ((changeType = WorkspaceSizingChangeEnum.workspacePipeChanged Or changeType = WorkspaceSizingChangeEnum.workspaceSizeAssignmentsChanged Or
                        changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged Or
                        changeType = WorkspaceSizingChangeEnum.workspaceDesReqChanged Or
                        changeType = WorkspaceSizingChangeEnum.workspaceCSGsChanged) And
                        mostRecentDDCObjectType = sizingpanelObjectTypes.sizingpanelPipes) Then
                            CheckWasClicked = True
                        ElseIf (changeType = WorkspaceSizingChangeEnum.workspaceJctChanged Or
                              changeType = WorkspaceSizingChangeEnum.workspaceJctAndPipeChanged) And
                        mostRecentDDCObjectType <> sizingpanelObjectTypes.sizingpanelJcts Then
                            CheckWasClicked = True
                        End If
                        If CheckWasClicked Then
                            PNL_SizingButtonPanel.Buttons.Item(6).Properties.Checked = False
                            PNL_SizingButtonPanel.Buttons.Item(6).Properties.Checked = True
                        End If
                    End If
                    ' Only the page 0 and page 6 paths get here; RefreshingPanel is then cleared
                    ' at the end of the method.
                    PendingChanges = False
                Else
                    ' Form not on screen: nothing is redrawn, only a refresh is owed, and only
                    ' when page 0, 1, 2, 3, 4 or 6 is checked.
                    If PNL_SizingButtonPanel.Buttons.Item(1).IsChecked = True Or
            PNL_SizingButtonPanel.Buttons.Item(2).IsChecked = True Or PNL_SizingButtonPanel.Buttons.Item(3).IsChecked = True Or
            PNL_SizingButtonPanel.Buttons.Item(4).IsChecked = True Or PNL_SizingButtonPanel.Buttons.Item(6).IsChecked = True Or
            PNL_SizingButtonPanel.Buttons.Item(0).IsChecked = True Then PendingChanges = True
                End If
            ElseIf changeType = WorkspaceSizingChangeEnum.workspaceSizingGotFocus Then
                ' On focus, replay one owed refresh by re-selecting the first checked page found
                ' in the order 1, 2, 3, 4, 6, 0; with nothing pending, focus only gets the level
                ' and summary work above.
                If PendingChanges Then
                    RefreshingPanel = True
                    If PNL_SizingButtonPanel.Buttons.Item(1).IsChecked = True Then
                        PNL_SizingButtonPanel.Buttons.Item(1).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(1).Properties.Checked = True
                    ElseIf PNL_SizingButtonPanel.Buttons.Item(2).IsChecked = True Then
                        PNL_SizingButtonPanel.Buttons.Item(2).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(2).Properties.Checked = True
                    ElseIf PNL_SizingButtonPanel.Buttons.Item(3).IsChecked = True Then
                        PNL_SizingButtonPanel.Buttons.Item(3).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(3).Properties.Checked = True
                    ElseIf PNL_SizingButtonPanel.Buttons.Item(4).IsChecked = True Then
                        PNL_SizingButtonPanel.Buttons.Item(4).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(4).Properties.Checked = True
                    ElseIf PNL_SizingButtonPanel.Buttons.Item(6).IsChecked = True Then
                        PNL_SizingButtonPanel.Buttons.Item(6).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(6).Properties.Checked = True
                    ElseIf PNL_SizingButtonPanel.Buttons.Item(0).IsChecked = True Then
                        PNL_SizingButtonPanel.Buttons.Item(0).Properties.Checked = False
                        PNL_SizingButtonPanel.Buttons.Item(0).Properties.Checked = True
                    End If

                    RefreshingPanel = False
                    PendingChanges = False
                    Exit Sub
                End If
            End If

            RefreshingPanel = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the saved split orientation by calling Button1_Click for bottom and Button2_Click
    ''' for top with no sender or event arguments; any other orientation value leaves the layout as
    ''' it is.
    ''' </summary>
    Friend Sub SetSNPOrientation()

        If sizingPrefs.SNPOrientation = sizingPreferences.SNPOrientationEnum.SNPOrientBottom Then
            Button1_Click(Nothing, Nothing)
        ElseIf sizingPrefs.SNPOrientation = sizingPreferences.SNPOrientationEnum.SNPOrientTop Then
            Button2_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' If none of buttons 0 to 6 or 8 is checked and the form is visible, button 0 is checked;
    ''' button 7 is not examined, and a hidden form is left with nothing checked.
    ''' </summary>
    Public Sub CheckChecked()

        If PNL_SizingButtonPanel.Buttons.Item(0).IsChecked Then
            Exit Sub
        Else
            If PNL_SizingButtonPanel.Buttons.Item(1).IsChecked Then
                Exit Sub
            Else

                If PNL_SizingButtonPanel.Buttons.Item(2).IsChecked Then
                    Exit Sub
                Else
                    If PNL_SizingButtonPanel.Buttons.Item(3).IsChecked Then
                        Exit Sub
                    Else
                        If PNL_SizingButtonPanel.Buttons.Item(4).IsChecked Then
                            Exit Sub
                        Else
                            If PNL_SizingButtonPanel.Buttons.Item(5).IsChecked Then
                                Exit Sub
                            Else
                                If PNL_SizingButtonPanel.Buttons.Item(6).IsChecked Then
                                    Exit Sub
                                Else

                                    If PNL_SizingButtonPanel.Buttons.Item(8).IsChecked Then
                                        Exit Sub
                                    Else
                                        If Me.Visible Then
                                            PNL_SizingButtonPanel.Buttons.Item(0).Properties.Checked = True
                                        End If

                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Checks and returns the index of the next usable button, or returns -1 when none qualifies; i
    ''' stops at the first checked button, or at Buttons.Count when none is checked.
    ''' </summary>
    Public Function CheckNext(Prev As Boolean) As Integer
        ' Move focus to the next/previous pressed object (first pressed if no current focus)
        Dim i As Integer
        Dim NewIndex As Integer

        For i = 0 To PNL_SizingButtonPanel.Buttons.Count - 1
            If PNL_SizingButtonPanel.Buttons.Item(i).IsChecked Then Exit For
        Next

        ' At either end of the range 0 to 8 the current index is returned and nothing is changed.
        If i = 0 And Prev Then Return 0
        If i = 8 And Not Prev Then Return 8


        NewIndex = -1
        ' Scans from the neighbour of i toward 0 or 8, skipping index 7 and any disabled or hidden
        ' button. Example: with 6 checked and moving forward, 7 is skipped and 8 is chosen if
        ' usable, otherwise -1. With nothing checked and nine buttons, i is 9, so a backward move
        ' starts at 8 and a forward move has an empty range and returns -1.
        For j As Integer = (i + If(Prev, -1, +1)) To (If(Prev, 0, 8)) Step If(Prev, -1, +1)
            If Not (j = 7) Then
                If (PNL_SizingButtonPanel.Buttons.Item(j).Properties.Enabled And PNL_SizingButtonPanel.Buttons.Item(j).Properties.Visible) Then
                    NewIndex = j
                    Exit For
                End If
            End If
        Next
        If NewIndex > -1 Then PNL_SizingButtonPanel.Buttons.Item(NewIndex).Properties.Checked = True
        Return NewIndex

    End Function

    ''' <summary>
    ''' Captures the lower pane's height, the total height minus the splitter position, before the
    ''' resize starts.
    ''' </summary>
    Private Sub SizingConfigPanelForm_ResizeBegin(sender As Object, e As System.EventArgs)
        DescriptionHeight = Me.SplitContainerControl1.Height - SplitContainerControl1.SplitterPosition

    End Sub
    Private Sub SizingConfigPanelForm_Resize(sender As Object, e As System.EventArgs)
        ' Keeps the lower pane at its captured height while the container is more than 1.5 times
        ' that tall, otherwise puts the splitter at 67% of the height. Example: with
        ' DescriptionHeight 150, height 600 gives 450, while height 200 fails 200 > 225 and gives
        ' 134.
        If Me.SplitContainerControl1.Height > DescriptionHeight * 1.5 Then
            SplitContainerControl1.SplitterPosition = Me.SplitContainerControl1.Height - DescriptionHeight
        Else
            SplitContainerControl1.SplitterPosition = Me.SplitContainerControl1.Height * 0.67
        End If
        ' Button gradients and the form background follow the MDI background, with
        ' ControlPaint.Dark for the darker end; skipped when FORMMDI is Nothing.
        If FORMMDI IsNot Nothing Then
            PNL_SizingButtonControl.GradientButtonHoverLight = FORMMDI.MDIBackColor
            PNL_SizingButtonControl.GradientButtonNormalLight = FORMMDI.MDIBackColor
            PNL_SizingButtonControl.GradientButtonHoverDark = ControlPaint.Dark(FORMMDI.MDIBackColor)
            PNL_SizingButtonControl.GradientButtonNormalDark = ControlPaint.Dark(FORMMDI.MDIBackColor)

            Me.BackColor = FORMMDI.MDIBackColor
        End If

        ' The left and right panel buttons appear only when the form is narrower than 600 pixels,
        ' or 670 when DependentDesignCase is non-zero.
        If Me.Width < If(OptimizationData.DependentDesignCase <> 0, 670, 600) Then
            BTN_ButtonPanelLeft.Visible = True
            BTN_ButtonPanelRight.Visible = True
        Else
            BTN_ButtonPanelLeft.Visible = False
            BTN_ButtonPanelRight.Visible = False
        End If


    End Sub

End Class
