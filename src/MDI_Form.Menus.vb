Imports DevExpress.XtraBars

''' <summary>The menus of the main window and the MNU_* routines behind them.</summary>
Partial Class MDI_Form

    ''' <summary>Shown model data includes the extended data when True.</summary>
    Friend ViewExtended As Boolean

    ''' <summary>
    ''' Runs once from the constructor, before AddToolBar docks ts_Main and tsb_Common, so both bars
    ''' are already filled when first shown. The top-level menus are linked into ts_Main in the
    ''' order of this array.
    ''' </summary>
    Private Sub BuildMenus()
        For Each Menu As AFTBarSubItem In {ts_File, ts_Edit, ts_View, ts_Analysis, ts_Tools, ts_Options, ts_Help}
            ts_Main.ItemLinks.Add(Menu)
        Next
        ' Entries passed True also get a button on the common toolbar, in the order they are added
        ' here: New, Open, Save, Print, Output, Graph Results, Visual Report and Run Model.
        AddMenuItem(ts_File, "&New", AddressOf MNU_FileNew, True)
        AddMenuItem(ts_File, "&Open...", AddressOf OpenProjectDialog, True)
        AddMenuItem(ts_File, "&Save", AddressOf MNU_FileSave, True)
        AddMenuItem(ts_File, "Save &As...", Sub() SaveProjectAsDialog(False, True))
        AddMenuItem(ts_File, "Save Superfile...", AddressOf SaveSuperfile)
        AddMenuItem(ts_File, "Save Output...", Sub() MNU_FileSaveOutput(False)).BeginGroup = True
        AddMenuItem(ts_File, "Save Output As...", Sub() MNU_FileSaveOutput(True))
        AddMenuItem(ts_File, "Save Output As PDF...", AddressOf MNU_FileSaveOutputPDF)
        AddMenuItem(ts_File, "Export Output (CSV)...", AddressOf MNU_FileExportOutput)
        AddMenuItem(ts_File, "Save Graph Data...", Sub() SaveGraphDataDialog())
        AddMenuItem(ts_File, "Save Graph Image...", AddressOf SaveGraphDialog)
        AddMenuItem(ts_File, "Open Graph Data...", AddressOf OpenGraphData)
        AddMenuItem(ts_File, "Batch Run...", AddressOf MNU_FileBatchRun).BeginGroup = True
        AddMenuItem(ts_File, "&Print...", AddressOf MNU_FilePrint, True).BeginGroup = True
        AddMenuItem(ts_File, "Print Set&up...", AddressOf PrintSetupDialog)
        AddMenuItem(ts_File, "E&xit", AddressOf Close).BeginGroup = True
        ' Links the item that FORMMenus owns instead of creating a new one, so the Enabled state
        ' set on that item applies to this menu too.
        ts_Edit.ItemLinks.Add(FORMMenus.tb_Edit_Copy)
        ' Does nothing unless the graph window is in front and its chart holds at least one
        ' series.
        AddMenuItem(ts_Edit, "Copy Graph &Data", Sub() If PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW AndAlso FORMGraph.GRA_Data.Series.Count > 0 Then CopyGraphData(FORMGraph.GRA_Data, Me))
        AddMenuItem(ts_View, "&Workspace", Sub() SetActiveForm(FORMWorkspace))
        AddMenuItem(ts_View, "&Model Data", Sub() SetActiveForm(FORMInput))
        AddMenuItem(ts_View, "&Output", Sub() SetActiveForm(FORMOutput), True)
        AddMenuItem(ts_View, "&Graph Results", Sub() SetActiveForm(FormGraphTabber), True)
        AddMenuItem(ts_View, "&Visual Report", Sub() SetActiveForm(FORMVisual), True)
        AddMenuItem(ts_View, "&Sizing Panel", Sub() SetActiveForm(GlobalDeclarations.FORMSizingPanel))
        ' Show(Me) makes the checklist and overview owned, modeless windows, so
        ' DeactivateHelperForms hides them along with the other owned non-modal forms.
        AddMenuItem(ts_View, "Check&list", Sub() FormChecklist.Show(Me))
        AddMenuItem(ts_View, "O&verview", Sub() FormOverview.Show(Me))
        ts_View.ItemLinks.Add(FORMMenus.tb_View_SelectGraphData).BeginGroup = True
        ' Each click builds a new window, because ShowWindow disposes the one it shows.
        AddMenuItem(ts_View, "Visual Report Control...", Sub() ShowWindow(New VisualReportControl_Form))
        AddMenuItem(ts_Analysis, "Analysis &Setup...", Sub() ShowWindow(New AnalysisSetup_Form))
        AddMenuItem(ts_Analysis, "&Run Model", AddressOf MNU_AnalysisRun, True)
        AddMenuItem(ts_Tools, "&Scenario Manager...", Sub() ShowWindow(New ScenarioMgr_Form))
        AddMenuItem(ts_Tools, "&Design Alert Manager...", Sub() ShowWindow(New DesignAlertMgr_Form))
        AddMenuItem(ts_Tools, "&Annotation Manager...", Sub() ShowWindow(New AnnotationMgr_Form))
        AddMenuItem(ts_Tools, "Detailed &Tee Check...", Sub() ShowWindow(New DetailedTeeCheck_Form))
        AddMenuItem(ts_Tools, "Customize Junction &Icon...", AddressOf MNU_ToolsCustomizeIcon)
        AddMenuItem(ts_Tools, "&Valve Data...", AddressOf MNU_ToolsValve)
        AddMenuItem(ts_Tools, "&Pump Suggestions...", Sub() ShowWindow(New PumpSuggestForm))
        AddMenuItem(ts_Tools, "Sizing Assistant...", AddressOf ShowOptimizationAssistant).BeginGroup = True
        ts_Tools.ItemLinks.Add(FORMMenus.tb_Tools_SizingLockCurrent)
        ts_Tools.ItemLinks.Add(FORMMenus.tb_Optimization_ColorLinks)
        ' The developer API button belongs to this form, and tb_DeveloperAPI_ItemClick handles its
        ' clicks.
        ts_Tools.ItemLinks.Add(tb_DeveloperAPI).BeginGroup = True
        AddMenuItem(ts_Options, "&User Options...", Sub() ShowWindow(New UserOptions_Form))
        ts_Options.ItemLinks.Add(FORMMenus.tb_Options_CustomizeGraph)
        ' Each click passes the opposite of the current ViewExtended, so the entry switches
        ' between the two views.
        AddMenuItem(ts_Options, "Extended Model Data", Sub() MNU_ViewExtended(Not ViewExtended))
        AddMenuItem(ts_Help, "&Help Contents", Sub() RENVEVIAHelp(HelpEnum.Home).OpenHelpFile())
        AddMenuItem(ts_Help, "Help &Overview", AddressOf MNU_HelpOverview)
        AddMenuItem(ts_Help, "&Quick Start Guide (US Units)", Sub() MNU_HelpQuickStartGuide(unitsystemEnum.unitsystemEnglish))
        AddMenuItem(ts_Help, "Quick Start Guide (&SI Units)", Sub() MNU_HelpQuickStartGuide(unitsystemEnum.unitsystemSI))
        AddMenuItem(ts_Help, "Latest &Release on the Web", AddressOf MNU_HelpWebLatestRelease).BeginGroup = True
        AddMenuItem(ts_Help, "Subscriptions on the &Web", AddressOf MNU_HelpWebSubscriptions)
    End Sub

    ''' <summary>Adds a menu entry that runs Action; OnToolbar puts it on the common toolbar too.</summary>
    Private Function AddMenuItem(ByVal Menu As AFTBarSubItem, ByVal Caption As String, ByVal Action As Action, Optional ByVal OnToolbar As Boolean = False) As BarItemLink
        Dim Item As New AFTBarButtonItem With {.Caption = Caption}
        ' The lambda wraps Action so that any parameterless routine fits ItemClick. The sender and
        ' event arguments are dropped.
        AddHandler Item.ItemClick, Sub() Action()
        ' The toolbar link is added first and is not returned. Setting BeginGroup on the returned
        ' link therefore adds a separator to the menu only, never to the common toolbar.
        If OnToolbar Then tsb_Common.ItemLinks.Add(Item)
        Return Menu.ItemLinks.Add(Item)
    End Function

    ''' <summary>
    ''' Modal, owned by this form, and disposed once closed, so callers must pass a fresh instance
    ''' each time.
    ''' </summary>
    Private Sub ShowWindow(ByVal Window As Form)
        Window.ShowDialog(Me)
        Window.Dispose()
    End Sub

    ''' <summary>Closes the model (offering to save it) and starts an empty, untitled one.</summary>
    Friend Sub MNU_FileNew()
        ' Nothing is cleared if the user cancels. CheckSaveChanges returns True when there is
        ' nothing to save, or after No or a completed save.
        If Not CheckSaveChanges() Then Exit Sub
        ClearModelObjects()
        ClearOutputWindows(False, False, False, False, False)
        InitializeProjectObjects()
        FORMWorkspace.DiagramWS.AFTClear()
        UnlockBuildFile()
        ' The model is marked saved, and CheckSaveChanges prompts only for the two not-saved
        ' flags, so an untouched new model is not offered for saving.
        ProjectName = "Untitled"
        ProjectPathName = ""
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
        SetWindowCaptions()
        ' Resets the scenario tree, as the form's Load does, before the workspace is brought to
        ' the front.
        ScenarioMgrControl1.initialize()
        SetActiveForm(FORMWorkspace)
    End Sub

    Friend Sub MNU_FileSave()
        Dim Cancelled As Boolean
        ' The Cancelled result is not used here, unlike in CheckSaveChanges.
        SaveProjectDialog(Cancelled, True)
    End Sub

    ''' <summary>Prints the primary window that is in front.</summary>
    Private Sub MNU_FilePrint()
        ' Any other window, including the workspace and the sizing panel, prints the workspace.
        Select Case PrimaryWindowActive
            Case PrimaryWindowEnum.MODEL_DATA_WINDOW : PrintInputDialog()
            Case PrimaryWindowEnum.OUTPUT_WINDOW : PrintOutputDialog()
            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW : PrintGraphDialog()
            Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW : PrintVisualResultsDialog()
            Case Else : PrintWorkspaceDialog()
        End Select
    End Sub

    ''' <summary>Saves the output (the model data when its window is in front) as text, under the name used last unless SaveAs.</summary>
    Friend Sub MNU_FileSaveOutput(ByVal SaveAs As Boolean)
        ' With the default ModelData, the model data window in front passes even when no output
        ' exists, and that data is what gets saved.
        If Not OutputToSave() Then Exit Sub
        If SaveAs Then SaveOutputFileAsDialog() Else SaveOutputFileDialog()
    End Sub

    ''' <summary>Opens the batch run window.</summary>
    Friend Sub MNU_FileBatchRun()
        FormBatchManager = New BatchManager_Form
        ShowWindow(FormBatchManager)
    End Sub

    Private Sub MNU_FileSaveOutputPDF()
        ' With False, only real output passes, even when the model data window is in front.
        If Not OutputToSave(False) Then Exit Sub
        Dim FileName As String = AskOutputFileName("Save Output As PDF", "PDF Files (*.pdf)|*.pdf", ".pdf")
        If FileName <> "" Then SaveOutputPDFFile(FileName)
    End Sub

    Private Sub MNU_FileExportOutput()
        ' There is no check before this call. AskOutputFileName runs OutputToSave with its
        ' default, so with the model data window in front it asks for a name even without output.
        Dim FileName As String = AskOutputFileName("Export Output (CSV)", "Comma Separated Files (*.csv)|*.csv", ".csv")
        ' Chr(34) is the double-quote character.
        If FileName <> "" Then ExportOutput(FileName, ",", Chr(34))
    End Sub

    ''' <summary>True when there is output, or with ModelData when the model data is in front (it is saved in place of the output); otherwise tells the user to run the model first.</summary>
    Private Function OutputToSave(Optional ByVal ModelData As Boolean = True) As Boolean
        ' Tested first, so the no-output message never appears while the model data window is in
        ' front.
        If ModelData AndAlso PrimaryWindowActive = PrimaryWindowEnum.MODEL_DATA_WINDOW Then Return True
        If Not OutputData.IsThereOutput Then ShowMessage("There is no output to save. Run the model first.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, -1, MessageBoxDefaultButton.Button1, Nothing)
        Return OutputData.IsThereOutput
    End Function

    ''' <summary>Asks, under Title, for a file to write the output into; empty when there is no output or the user cancels.</summary>
    Private Function AskOutputFileName(ByVal Title As String, ByVal Filter As String, ByVal Extension As String) As String
        If Not OutputToSave() Then Return ""
        CMDialogSave.Title = Title
        CMDialogSave.Filter = Filter
        ' Suggests the project name with the extension replaced. For example, "Loop.dat" with
        ' ".csv" gives "Loop.csv", and a new model gives "Untitled.csv".
        CMDialogSave.FileName = IO.Path.GetFileNameWithoutExtension(ProjectName) & Extension
        ' Cancel yields "", which both callers test for before writing.
        If CMDialogSave.ShowDialog(Me) <> DialogResult.OK Then Return ""
        Return CMDialogSave.FileName
    End Function

    Friend Sub MNU_AnalysisRun()
        ' ModelReady asks ComponentData.AreAllObjDefined, so the solver starts only when every
        ' object is defined.
        If Not ModelReady Then ShowMessage("The model could not be run because it is not defined.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me) : Exit Sub
        StartSolver()
    End Sub

    ''' <summary>Shows the model data with or without the extended data.</summary>
    Friend Sub MNU_ViewExtended(ByVal Show As Boolean)
        ViewExtended = Show
        ' The model data is refilled only when its window is visible; otherwise only the flag
        ' changes.
        If FORMInput.Visible Then FormInputFillData()
    End Sub

    ''' <summary>The junction that the workspace has selected, or 0 after telling the user to select one.</summary>
    Private Function SelectedJunction(ByVal What As String) As Integer
        Dim JctIndex As Integer = FORMWorkspace.SelectedJctIndex()
        ' Any value at or below 0 counts as no selection. For example, -1 shows the message and is
        ' returned unchanged, so callers test <= 0 themselves.
        If JctIndex <= 0 Then ShowMessage("Select " & What & " on the Workspace first.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, -1, MessageBoxDefaultButton.Button1, Nothing)
        Return JctIndex
    End Function

    ''' <summary>Customizes the icon of the selected junction.</summary>
    Private Sub MNU_ToolsCustomizeIcon()
        Dim JctIndex As Integer = SelectedJunction("a junction")
        If JctIndex <= 0 Then Exit Sub
        ' Using disposes the icon window on every exit, including the Exit Sub on cancel.
        Using IconForm As New CustomizeIcon_Form
            With JctObj(JctIndex)
                IconForm.IconJctType = .JctType
                ' IconIdx holds text, so the index is converted here and converted back on
                ' assignment below.
                IconForm.IconIdx = CStr(.IconIndex)
                IconForm.IconRotation = .IconRotation
                IconForm.IconColor = .IconColor
                IconForm.LoadIcons()
                ' Cancel leaves the whole routine, so the junction, the saved flag and the diagram
                ' stay untouched.
                If IconForm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                .IconIndex = IconForm.IconIdx
                .IconRotation = IconForm.IconRotation
                .IconColor = IconForm.IconColor
                .UpdateJctLabel(True)
                ' Math.Max passes at least 1 to GetJunctionIcon. An IconIndex of 0 is drawn with
                ' icon 1 while 0 stays stored.
                .GoJunction.Icon = GetJunctionIcon(.JctType, Math.Max(.IconIndex, 1), CType(CInt(.IconRotation), RotateFlipType), .IconColor, False)
            End With
        End Using
        ' This is one of the two flags CheckSaveChanges asks about, so New or closing will offer
        ' to save. The output is kept.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    ''' <summary>Opens the valve window of the selected valve junction.</summary>
    Private Sub MNU_ToolsValve()
        Dim JctIndex As Integer = SelectedJunction("a valve")
        If JctIndex <= 0 Then Exit Sub
        ' A selected junction of any other type gets its own message instead of the selection
        ' prompt.
        If JctObj(JctIndex).JctType <> jcttypeEnum.jcttypeValve Then
            ShowMessage("The selected junction is not a valve.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me, -1, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If
        ' JctIndex is set by the initializer before ShowWindow shows the valve window.
        ShowWindow(New Valve_Form With {.JctIndex = JctIndex})
    End Sub

    Friend Sub MNU_HelpOverview()
        RENVEVIAHelp(HelpEnum.Overview_of_Help).OpenHelpFile()
    End Sub

    Friend Sub MNU_HelpQuickStartGuide(ByVal UnitsType As unitsystemEnum)
        Get_ExamplesHelp(UnitsType, 0)
    End Sub

    Friend Sub MNU_HelpWebLatestRelease()
        ' Both web entries pass the same arguments to LaunchApp and differ only in the address.
        LaunchApp("https://www.vendor.example/products/latest-release", 1, False, "")
    End Sub

    Friend Sub MNU_HelpWebSubscriptions()
        LaunchApp("https://www.vendor.example/products/subscriptions", 1, False, "")
    End Sub

End Class
