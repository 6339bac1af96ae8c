Imports DevExpress.XtraBars

''' <summary>
''' The main window (the global FORMMDI): an MDI window that holds the primary windows
''' (workspace, model data, output, graphs, visual report, sizing) as documents of DockLayer,
''' with the menu bar, the common toolbar, the scenario tree and graph list, the status line, the
''' common dialogs and the auto-save timer. Each MNU_* routine does what its menu entry names
''' through the program's own routines.
''' </summary>
Public Class MDI_Form

    Friend Property AnalysisType As analysisTypeEnum = analysisTypeEnum.analysisTypeSteady
    Friend gscAccess As gscAccessEnum
    Friend NFPAMode As NFPAmodeEnum = NFPAmodeEnum.NFPAmodeOff
    Friend pfaAccess As pfaAccessEnum
    Friend SlurryModulesAccess As slurrymodulesAccessEnum
    Friend APS_ANS_SizingMode As aps_ans_sizingmodeEnum
    Friend costcalcMode As costcalcmodeEnum
    ''' <summary>True when the model is defined (ComponentData.AreAllObjDefined), so that it can be run.</summary>
    Friend ReadOnly Property ModelReady As Boolean
        Get
            Return ComponentData.AreAllObjDefined()
        End Get
    End Property
    Friend PrimaryWindowActive As PrimaryWindowEnum = PrimaryWindowEnum.WORKSPACE_WINDOW
    Friend ReadOnly DockLayer As New DockLayer_Cls
    Friend MDIBackColor As Color = SystemColors.AppWorkspace

    Friend Sub New()
        InitializeComponent()
        BuildMenus()
        AddToolBar(barDockControlTop, ts_Main)
        AddToolBar(barDockControlCommon, tsb_Common)
        Text = AFTAppName
        Application_Help.HelpNamespace = BuildFilePath(AFTAppName & ".chm", 1, 0)
    End Sub

    ''' <summary>Takes the primary windows of the globals in as MDI children and shows the workspace.</summary>
    Private Sub MDI_Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        DockLayer.AddWindow(PrimaryWindowEnum.WORKSPACE_WINDOW, FORMWorkspace, Me)
        DockLayer.AddWindow(PrimaryWindowEnum.MODEL_DATA_WINDOW, FORMInput, Me)
        DockLayer.AddWindow(PrimaryWindowEnum.OUTPUT_WINDOW, FORMOutput, Me)
        DockLayer.AddWindow(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW, FormGraphTabber, Me)
        DockLayer.AddWindow(PrimaryWindowEnum.VISUAL_REPORT_WINDOW, FORMVisual, Me)
        DockLayer.AddWindow(PrimaryWindowEnum.SIZING_WINDOW, GlobalDeclarations.FORMSizingPanel, Me)
        For Each Child As Control In Controls
            If TypeOf Child Is MdiClient Then MDIBackColor = Child.BackColor
        Next
        ScenarioMgrControl1.initialize()
        SetActiveForm(FORMWorkspace)
    End Sub

    ''' <summary>Shows the message on the status line at once.</summary>
    Friend Sub displayStatus(ByVal Message As String)
        LBL_Status.Text = Message
        STS_Status.Refresh()
    End Sub

    ''' <summary>Brings the primary window of this form to the front and makes it the active one.</summary>
    Friend Sub SetActiveForm(ByVal Window As Object)
        Dim Which As Integer = DockLayer.WindowOf(Window)
        If Which < 0 Then Exit Sub
        If DockLayer.Activate(CType(Which, PrimaryWindowEnum)) Then ActiveContentChanged(Window)
    End Sub

    ''' <summary>Records which primary window is in front and sets the commands that depend on it.</summary>
    Friend Sub ActiveContentChanged(ByVal Window As Object)
        Dim Which As Integer = DockLayer.WindowOf(Window)
        If Which < 0 Then Exit Sub
        PrimaryWindowActive = CType(Which, PrimaryWindowEnum)
        UpdateEditMenus()
    End Sub

    Private Sub MDI_Form_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        If ActiveMdiChild IsNot Nothing Then ActiveContentChanged(ActiveMdiChild)
    End Sub

    ''' <summary>Hides the small helper windows that float over the main window.</summary>
    Friend Sub DeactivateHelperForms(ByVal KeepVisible As Boolean)
        If KeepVisible Then Exit Sub
        For Each Helper As Form In OwnedForms
            If Not Helper.Modal Then Helper.Hide()
        Next
    End Sub

    ''' <summary>Tells on the status line whether the results hold warnings.</summary>
    Friend Sub DisplayAlerts()
        If FORMOutput.WarningLevel > 0 Then
            displayStatus("The output holds warnings. See the Warnings tab of the Output window.")
        Else
            displayStatus("")
        End If
    End Sub

    ''' <summary>Locks or frees the menus, toolbars and side panel while a file is read.</summary>
    Friend Sub SetAppEnabled(ByVal Enable As Boolean)
        AFTBarEnable(ts_Main, Enable)
        AFTBarEnable(tsb_Common, Enable)
        TAB_Side.Enabled = Enable
        UseWaitCursor = Not Enable
    End Sub

    ''' <summary>Draws the pipes of the workspace and visual report as lines or isometric.</summary>
    Friend Sub ChangePipeDrawMode(ByVal Mode As PipeDrawModeEnum)
        WorkspacePref.PipeDrawMode = Mode
        Dim Style As AFTDiagram.AFTPipeDrawStyleEnum = If(Mode = PipeDrawModeEnum.Isometric, AFTDiagram.AFTPipeDrawStyleEnum.Isometric, AFTDiagram.AFTPipeDrawStyleEnum.line)
        FORMWorkspace.DiagramWS.AFTPipeDrawStyle = Style
        FORMVisual.DiagramVR.AFTPipeDrawStyle = Style
        FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    Private Sub TIM_AutoSave_Tick(sender As Object, e As EventArgs) Handles TIM_AutoSave.Tick
        AutoSaveObj.Increment()
    End Sub

    ''' <summary>The developer API: the local control service is open while the button is down.</summary>
    Private Sub tb_DeveloperAPI_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tb_DeveloperAPI.ItemClick
        If tb_DeveloperAPI.Checked Then
            If Not AFTAPI.HostOpen() Then tb_DeveloperAPI.Checked = False
        Else
            AFTAPI.HostClose()
        End If
    End Sub

    Private Sub MDI_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not CheckSaveChanges() Then
            e.Cancel = True
            Exit Sub
        End If
        TIM_AutoSave.Enabled = False
        UnlockBuildFile()
        If tb_DeveloperAPI.Checked Then AFTAPI.HostClose()
    End Sub

    ''' <summary>Offers to save an edited model; False when the user cancels.</summary>
    Private Function CheckSaveChanges() As Boolean
        If (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput Or ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired) And Not ViewerVersion And Not DemoType = 4 Then
            Select Case ShowMessage("Save changes to '" & ProjectName & "'?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, Me, -1, MessageBoxDefaultButton.Button3, Nothing)
                Case DialogResult.Cancel
                    Return False
                Case DialogResult.Yes
                    Dim Cancelled As Boolean
                    SaveProjectDialog(Cancelled, True)
                    Return Not Cancelled
                Case DialogResult.No
                    ScenarioMgr.ActiveScenario.ScenarioDataSavedFlag = False
                    ScenarioMgr.DeleteAllUnSavedOutFiles()
            End Select
        End If
        Return True
    End Function

End Class
