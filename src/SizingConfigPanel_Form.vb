Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraBars.Docking2010
Partial Friend Class SizingConfigPanel_Form
    Inherits System.Windows.Forms.Form

#Region "Common Form Controls"

    '************************************************************************
    'NAME:                      NVB_Status
    'TYPE:                      DevExpress.XtraNavBar.NavBarControl
    'DATE CREATED:              moved from PrimaryWindow.Designer.vb
    'MODIFICATION DATES:        03/16/11 - Added as part of optimization program changes
    'DESCRIPTION:               Panel used to hold Status Panel
    '************************************************************************
    Friend WithEvents NVB_Status As DevExpress.XtraNavBar.NavBarControl

    '************************************************************************
    'NAME:                      GRP_Objective
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              12/28/12 - Created for Sizing Panel
    'MODIFICATION DATES:
    'DESCRIPTION:               Nav Bar Group 
    '************************************************************************
    Friend WithEvents GRP_Objective As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      GRP_CandSets
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              12/28/12 - Created for Sizing Panel
    'MODIFICATION DATES:
    'DESCRIPTION:               Nav Bar Group 
    '************************************************************************
    Friend WithEvents GRP_CandSets As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      GRP_CostDBs
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              12/28/12 - Created for Sizing Panel
    'MODIFICATION DATES:
    'DESCRIPTION:               Nav Bar Group 
    '************************************************************************
    Friend WithEvents GRP_CostDBs As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      GRP_DesReqs
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              12/28/12 - Created for Sizing Panel
    'MODIFICATION DATES:
    'DESCRIPTION:               Nav Bar Group 
    '************************************************************************
    Friend WithEvents GRP_DesReqs As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      NavBarItem1
    'TYPE:                      DevExpress.XtraNavBar.NavBarItem
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Nav Bar Item 
    '************************************************************************
    Friend WithEvents NavBarItem1 As DevExpress.XtraNavBar.NavBarItem

    '************************************************************************
    'NAME:                      NavBarGroupControlContainer1
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Nav Bar Group for Status Panel
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer

    '************************************************************************
    'NAME:                      NavBarGroupControlContainer2
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Nav Bar Group for Status Panel
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer2 As DevExpress.XtraNavBar.NavBarGroupControlContainer

    '************************************************************************
    'NAME:                      NavBarGroupControlContainer3
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Nav Bar Group for Status Panel
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer3 As DevExpress.XtraNavBar.NavBarGroupControlContainer

    '************************************************************************
    'NAME:                      NavBarGroupControlContainer4
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Nav Bar Group for Status Panel
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer4 As DevExpress.XtraNavBar.NavBarGroupControlContainer


    '************************************************************************
    'NAME:                      Panel9
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status of the Objective 
    '************************************************************************
    Friend WithEvents Panel9 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      Panel10
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status of the Candidate Sets
    '************************************************************************
    Friend WithEvents Panel10 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      Panel11
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status of the Databases
    '************************************************************************
    Friend WithEvents Panel11 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      Panel12
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status of Equipment Data Collection
    '************************************************************************
    Friend WithEvents Panel12 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      PIC_Close
    'TYPE:                      System.Windows.Forms.PictureBox
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Close Button on the Status Panel
    '************************************************************************
    Friend WithEvents PIC_Close As System.Windows.Forms.PictureBox

    '************************************************************************
    'NAME:                      BTN_Copy 
    'TYPE:                      System.Windows.Forms.Button
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               CopyButton 
    '************************************************************************
    Public WithEvents BTN_Copy As System.Windows.Forms.Button

    '************************************************************************
    'NAME:                      BTN_Save 
    'TYPE:                      System.Windows.Forms.Button
    'DATE CREATED:              12/28/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Save Button 
    '************************************************************************
    Public WithEvents BTN_Save As System.Windows.Forms.Button

    '************************************************************************
    'NAME:                      Panel1
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              04/07/13
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status Panel
    '************************************************************************
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      Timer1
    'TYPE:                      System.Windows.Forms.Timer
    'DATE CREATED:              04/07/13
    'MODIFICATION DATES:        
    'DESCRIPTION:               Timer
    '************************************************************************
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

#End Region
    '************************************************************************
    'NAME:                      NavBarGroupControlContainer5
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              03/01/16
    'MODIFICATION DATES:        
    'DESCRIPTION:               Nav Bar Group for Cost Allocation Status Panel
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer5 As DevExpress.XtraNavBar.NavBarGroupControlContainer

    '************************************************************************
    'NAME:                      Panel2
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              03/01/16
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status Panel for Cost Assignments notification
    '************************************************************************
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      RTB_CostAssignments
    'TYPE:                      System.Windows.Forms.RichTextBox
    'DATE CREATED:              10/01/14
    'MODIFICATION DATES:        06/19/19 - Added default start (previously off at 4/26/17)
    'DESCRIPTION:               RichTextBox to display cost allocation status
    '************************************************************************
    Friend WithEvents RTB_CostAssignments As System.Windows.Forms.RichTextBox

    '************************************************************************
    'NAME:                      NavBarGroupControlContainer6
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Container for Method Status
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer6 As DevExpress.XtraNavBar.NavBarGroupControlContainer

    '************************************************************************
    'NAME:                      Panel3
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status Panel Method Status
    '************************************************************************
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      RTB_Method
    'TYPE:                      System.Windows.Forms.RichTextBox
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Status Panel message in Method Status
    '************************************************************************
    Friend WithEvents RTB_Method As System.Windows.Forms.RichTextBox

    '************************************************************************
    'NAME:                      NavBarGroupControlContainer7
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroupControlContainer
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Container for DDCs
    '************************************************************************
    Friend WithEvents NavBarGroupControlContainer7 As DevExpress.XtraNavBar.NavBarGroupControlContainer

    '************************************************************************
    'NAME:                      Panel4
    'TYPE:                      System.Windows.Forms.Panel
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               Panel for the DDCs
    '************************************************************************
    Friend WithEvents Panel4 As System.Windows.Forms.Panel

    '************************************************************************
    'NAME:                      RTB_DDCs
    'TYPE:                      System.Windows.Forms.RichTextBox
    'DATE CREATED:              10/18/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               RichTextBox in it that holds the status of the DDCs sizing.
    '************************************************************************
    Friend WithEvents RTB_DDCs As System.Windows.Forms.RichTextBox

    '************************************************************************
    'NAME:                      GRP_CostAssign
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              10/17/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               NavGroup for the Cost Assignment Status
    '************************************************************************
    Friend WithEvents GRP_CostAssign As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      GRP_Method
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              10/17/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               NavGroup for the Method Status
    '************************************************************************
    Friend WithEvents GRP_Method As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      GRP_DDCs
    'TYPE:                      DevExpress.XtraNavBar.NavBarGroup
    'DATE CREATED:              10/17/12
    'MODIFICATION DATES:        
    'DESCRIPTION:               NavGroup for the DDCs status
    '************************************************************************
    Friend WithEvents GRP_DDCs As DevExpress.XtraNavBar.NavBarGroup

    '************************************************************************
    'NAME:                      BTN_Redo
    'TYPE:                      AFTBarButtonItem
    'DATE CREATED:              11/05/16
    'MODIFICATION DATES:        
    'DESCRIPTION:               Redo Button
    '************************************************************************
    Friend WithEvents BTN_Redo As AFTBarButtonItem

    '************************************************************************
    'NAME:                      MNU_Undo
    'TYPE:                      DevExpress.XtraBars.PopupMenu
    'DATE CREATED:              11/05/16
    'MODIFICATION DATES:        
    'DESCRIPTION:               Menu for Undo Button
    '************************************************************************
    Friend WithEvents MNU_Undo As DevExpress.XtraBars.PopupMenu

    '************************************************************************
    'NAME:                      MNU_Redo
    'TYPE:                      DevExpress.XtraBars.PopupMenu
    'DATE CREATED:              11/05/16
    'MODIFICATION DATES:        
    'DESCRIPTION:               Menu for Redo Button
    '************************************************************************
    Friend WithEvents MNU_Redo As DevExpress.XtraBars.PopupMenu

    '************************************************************************
    'NAME:                      BarButtonItem1
    'TYPE:                      DevExpress.XtraBars.BarButtonItem
    'DATE CREATED:              04/06/17
    'MODIFICATION DATES:        
    'DESCRIPTION:               Button to clear undo/redo stack for candidate sets
    '************************************************************************
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem

#Region "Common Form Declarations"
    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' &H2000000 is the Win32 WS_EX_COMPOSITED extended style. It makes the window and its
            ' child controls paint as one double-buffered surface, which cuts flicker when views
            ' are swapped. The value is ORed in so the base class styles are kept.
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property
#End Region
#Region "Sizing Configuration Panel Code"

    '********************************************************************************************
    'PROCEDURE:     BTN_ButtonPanelRight_Click
    'DESCRIPTION:   Gets handled by SizingUI.vb
    'MODIFICATIONS: 05/13/13 - Created Based on BasePanel
    '               Date          Reason
    '               2/15/16       Complete re-work
    '********************************************************************************************
    Private Sub BTN_ButtonPanelRight_Click(sender As System.Object, e As System.EventArgs)
        Dim ScrollTo As Integer
        ' CheckNext returns a step count, and each step scrolls 60 pixels. For example, step 3
        ' gives 180. Step 8 maps to 100 instead.
        ScrollTo = CheckNext(False)
        If ScrollTo = 8 Then
            ' HorizontalScroll.Value must lie between the scroll Minimum and Maximum, or setting
            ' it throws.
            Me.SCL_SizingButtons.HorizontalScroll.Value = 100
        Else
            Me.SCL_SizingButtons.HorizontalScroll.Value = 60 * ScrollTo
        End If
    End Sub

    '********************************************************************************************
    'PROCEDURE:     BTN_ButtonPanelLeft_Click
    'DESCRIPTION:   Gets handled by SizingUI.vb
    'MODIFICATIONS: 05/13/13 - Created Based on BasePanel
    '               Date          Reason
    '               2/15/16       Complete re-work
    '********************************************************************************************
    Private Sub BTN_ButtonPanelLeft_Click(sender As System.Object, e As System.EventArgs)
        Dim ScrollTo As Integer
        ' Scrolling left uses the same 60 pixels per step, and step 0 goes back to the start. For
        ' example, step 2 gives 120.
        ScrollTo = CheckNext(True)
        If ScrollTo = 0 Then
            Me.SCL_SizingButtons.HorizontalScroll.Value = 0
        Else
            Me.SCL_SizingButtons.HorizontalScroll.Value = 60 * ScrollTo
        End If
    End Sub

    Private Sub BTN_ButtonPanelLeft_VisibleChanged(sender As Object, e As EventArgs)
        ' Whenever the left button is hidden, the button strip returns to its leftmost position.
        If Not BTN_ButtonPanelLeft.Visible Then Me.SCL_SizingButtons.HorizontalScroll.Value = 0
    End Sub
    '********************************************************************************************
    'PROCEDURE:     ResetSizingPanelOnLoad()
    'DESCRIPTION:   Gets called from the XAFM form - following a load or unlock
    'MODIFICATIONS: 01/08/13 - Created
    '********************************************************************************************
    Friend Sub ResetSizingPanelOnLoad()
        ' RefreshingScenario stays True for the whole forced reselect and is cleared only after
        ' the DDC button and status group have been updated.
        RefreshingScenario = True
        ' Button 0 is set unchecked and then checked, so it always goes through a change to
        ' checked, even when it was already checked. That change raises ButtonChecked, which
        ' rebuilds the first view.
        PNL_SizingButtonPanel.Buttons(0).Properties.Checked = False
        PNL_SizingButtonPanel.Buttons(0).Properties.Checked = True
        ShowOrHideDDCButton()
        RefreshingScenario = False
    End Sub

    '********************************************************************************************
    'PROCEDURE:     ShowOrHideDDCButton()
    'DESCRIPTION:   Handles the Configuration panel DDC 
    'MODIFICATIONS: 01/08/13 - Created
    '********************************************************************************************
    Friend Sub ShowOrHideDDCButton()
        ' Button 6 and status group 6 are both tied to DependentDesignCase being non-zero. Their
        ' indexes must stay matched to the layout of the button panel and the nav bar.
        PNL_SizingButtonPanel.Buttons(6).Properties.Visible = (Not (OptimizationData.DependentDesignCase = 0))
        NVB_Status.Groups.Item(6).Visible = (Not (OptimizationData.DependentDesignCase = 0))
        ' Group heights are recalculated after the visibility change, because a hidden group
        ' changes the space the others get.
        SetStatusGroupHeights()
    End Sub

    '********************************************************************************************
    'PROCEDURE:     GetCurrentSizingPanel
    'DESCRIPTION:   Gets handled by OverridesForms.vb
    'MODIFICATIONS: 02/13/13 - Created
    '               Date          Reason
    '********************************************************************************************
    Friend Function GetCurrentSizingPanel() As sizingpanelButtonsEnum
        Return CurrentButton
    End Function


    '********************************************************************************************
    'PROCEDURE:     SetPanel
    'DESCRIPTION:   Creates the configuration panel for a given panel
    'MODIFICATIONS: 05/13/13 - Created Based on BasePanel
    '               Date          Reason
    '********************************************************************************************
    Friend Sub SetPanel(panel As sizingpanelButtonsEnum)
        ' The enum's integer value is used directly as the button index, so the enum order must
        ' match the button order. Checking the button raises ButtonChecked, which builds the view.
        PNL_SizingButtonPanel.Buttons(CType(panel, Integer)).Properties.Checked = True
    End Sub

    '********************************************************************************************
    'PROCEDURE:     PNL_SizingButtonPanel_ButtonChecked
    'DESCRIPTION:   Handles population of main window with proper tabs when a View Button is selected
    'MODIFICATIONS: 01/08/13 - Created Based on BasePanel
    '               Date          Reason
    '********************************************************************************************
    Private Sub PNL_SizingButtonPanel_ButtonChecked(sender As System.Object, e As ButtonEventArgs)
        Dim i As System.Int32

        ' While SuppressCheckEvent is set, nothing changes, including CurrentButton and
        ' PreviousButton.
        If SuppressCheckEvent Then Exit Sub
        SplitContainerControl1.Visible = False
        PreviousButton = CurrentButton
        ' The clicked button's Tag must hold a sizingpanelButtonsEnum value, because the view, the
        ' lock state and the undo handling are all keyed on it.
        CurrentButton = CType(CType(e.Button, IBaseButton).Properties.Tag, sizingpanelButtonsEnum)
        ' The sizing undo list is cleared on every view change unless the Summary view is the
        ' target or the source. For example, Objective to CandidateSets clears it, while Objective
        ' to Summary and Summary to Objective both keep it. PreviousButton must be assigned before
        ' CurrentButton is overwritten, or this test compares the wrong pair.
        If (CurrentButton <> sizingpanelButtonsEnum.sizingpanelSummary) And (PreviousButton <> sizingpanelButtonsEnum.sizingpanelSummary) Then _
            UndoRedoManager.ClearUndoList(UndoRedoMgr.actionListArchetypeEnum.listArchetypeSizing)
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSummary Then
            BTN_Lock.Down = False
            BTN_Lock.Caption = "Lock Panel"
            BTN_Lock.ImageOptions.Image = My.Resources.Sizing_16x16_Unlocked
        End If
        BTN_Lock.Enabled = (CurrentButton <> sizingpanelButtonsEnum.sizingpanelSummary)
        ' This makes the buttons act as one exclusive group by unchecking every checked button
        ' except the one clicked. It expects at least nine buttons; with fewer, Buttons(i) is out
        ' of range. Index 7 is left untouched.
        For i = 0 To 8
            If i = 7 Then
            Else
                If PNL_SizingButtonPanel.Buttons(i) Is e.Button Then Continue For
                If PNL_SizingButtonPanel.Buttons(i).IsChecked Then PNL_SizingButtonPanel.Buttons(i).Properties.Checked = False
            End If
        Next i

        ' The previous view is removed before the new one is added, so Panel1 holds only the
        ' current view at index 0. FinalizeDesignRequirements relies on this.
        Dim oldViews(SplitContainerControl1.Panel1.Controls.Count - 1) As Control
        SplitContainerControl1.Panel1.Controls.CopyTo(oldViews, 0)
        SplitContainerControl1.Panel1.Controls.Clear()
        For Each oldView As Control In oldViews
            oldView.Dispose()
        Next
        SplitContainerControl1.Panel1.ShowCaption = False
        Select Case CType(e.Button, IBaseButton).Properties.Tag
            Case sizingpanelButtonsEnum.sizingpanelObjective
                Dim UC As New SizingObjective_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelObjective)
            Case sizingpanelButtonsEnum.sizingpanelSizeCostAssignments
                Dim UC As New SizingCostAssignments_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelSizeCostAssignments)
                ' ControlRefresh runs after the control has been docked into Panel1, not before.
                UC.ControlRefresh()
            Case sizingpanelButtonsEnum.sizingpanelCandidateSets
                Dim UC As New SizingCandidateSets_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelCandidateSets)
            Case sizingpanelButtonsEnum.sizingpanelDesignRequirements
                Dim UC As New SizingDesignRequirements_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelDesignRequirements)
            Case sizingpanelButtonsEnum.sizingpanelSizingMethod
                Dim UC As New SizingMethod_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelSizingMethod)
            Case sizingpanelButtonsEnum.sizingpanelCostDB 'databases
                Dim UC As New SizingCostDatabase_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelCostDB)
                ' pnlClickFlag is set only while SPL.SplitPosition is changed and is reset
                ' straight afterwards. The position is 28 when noObjsFlag is set and 665
                ' otherwise.
                If UC.MinimizeModifyGrid Then
                    UC.pnlClickFlag = True
                    UC.SPL.SplitPosition = If(UC.noObjsFlag, 28, 665)
                    UC.pnlClickFlag = False
                    UC.PNL_ModifyDB.Visible = True
                End If
                ' The CostDB view is shown only after its split and modify panel are adjusted,
                ' because PlaceUCIntoPanelControl does not show the container for CostDB.
                SplitContainerControl1.Visible = True
            Case sizingpanelButtonsEnum.sizingpanelDependentDesignCases 'dependent design cases
                Dim UC As New SizingDependentDesignCase_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelDependentDesignCases)
            Case sizingpanelButtonsEnum.sizingpanelSummary
                Dim UC As New SizingSummary_UC
                PlaceUCIntoPanelControl(UC, sizingpanelButtonsEnum.sizingpanelSummary)
            Case Else
                SplitContainerControl1.Visible = True
        End Select
        ' The splitter is moved to the full container height only on the first view load. Later
        ' switches keep whatever position the user left.
        If FirstPanelLoad Then
            FirstPanelLoad = False
            SplitContainerControl1.SplitterPosition = SplitContainerControl1.Height
        End If
        ' AutoScroll is turned on before the position is reset to the top-left, so every newly
        ' shown view opens scrolled to its start.
        Panel1.AutoScroll = True
        Panel1.AutoScrollPosition = New Point(0, 0)
        ' The lock state for the view comes from PanelLockStatus, indexed by the enum's integer
        ' value, so that array has to follow the same order as the enum.
        If Not (CType(e.Button, IBaseButton).Properties.Tag = sizingpanelButtonsEnum.sizingpanelSummary) Then BTN_Lock.Down = OptimizationData.PanelLockStatus(CType(CType(e.Button, IBaseButton).Properties.Tag, Integer))
        If BTN_Lock.Down Then
            BTN_Lock.ImageOptions.Image = My.Resources.Sizing_16x16_Locked
        Else
            BTN_Lock.ImageOptions.Image = My.Resources.Sizing_16x16_Unlocked
        End If
        ' Undo and Redo are shown only on the cost assignments view and hidden on every other
        ' view.
        If CurrentButton = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments Then
            BTN_Undo.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            BTN_Redo.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Else
            BTN_Undo.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            BTN_Redo.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If
        ' Status and menus are updated last, after the view, the lock and undo/redo visibility
        ' have been set.
        SetOptControlStatus()
        PrimaryWindowTools.ChangeMenus(6)
    End Sub

    ''' <summary>
    ''' Each view fills the panel. The description is reset for the new view with empty extra text.
    ''' The container is made visible here for every view except CostDB, whose caller shows it after
    ''' adjusting its own layout.
    ''' </summary>
    Private Sub PlaceUCIntoPanelControl(UC As UserControl, button As sizingpanelButtonsEnum)
        UC.Dock = DockStyle.Fill
        SplitContainerControl1.Panel1.Controls.Add(UC)
        FillDescriptionText(button, "")
        If (button <> sizingpanelButtonsEnum.sizingpanelCostDB) Then SplitContainerControl1.Visible = True
    End Sub
    '********************************************************************************************
    'PROCEDURE:     FinalizeDesignRequirements
    'DESCRIPTION:   Handles clicking on tabs, closing, closing to main window, new sizing case, etc
    'MODIFICATIONS: 01/08/13 - Created
    '
    '********************************************************************************************
    Friend Sub FinalizeDesignRequirements()
        ' This acts only when the design requirements view is current. It then commits any cell
        ' edit still open in the grid, so the value is not lost when the view is closed or
        ' changed.
        If (GetCurrentSizingPanel() = sizingpanelButtonsEnum.sizingpanelDesignRequirements) Then
            If Not (SplitContainerControl1.Panel1.Controls.Item(0) Is Nothing) Then
                ' The check uses the control's Name string, so that Name must stay
                ' "SizingDesignRequirementsUC" for the DirectCast below to be reached with the
                ' right type.
                If SplitContainerControl1.Panel1.Controls.Item(0).Name = "SizingDesignRequirementsUC" Then
                    Dim UC = DirectCast(SplitContainerControl1.Panel1.Controls.Item(0), SizingDesignRequirements_UC)
                    UC.GRD_DesignRequirements.FinishEditing()
                End If
            End If
        End If
    End Sub

#End Region

End Class
