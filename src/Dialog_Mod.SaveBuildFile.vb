Option Strict Off
Option Explicit On

Imports System.IO
Imports C1.C1Excel
Imports Northwoods.Go
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports DevExpress.XtraTreeList
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Menu
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.API.Native
Imports DevExpress.XtraSpreadsheet.Utils
Imports C1.Win.C1Report
Imports GenericFunctions
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraSpreadsheet.Model
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing.Drawing2D
Imports System.ServiceModel
Imports DevExpress.Docs
Imports System.Web.UI.WebControls

Imports AFT

Module Dialog_Mod

#Region "Model File Save Methods"

    ''' <summary>
    ''' Procedure to save a model
    ''' </summary>
    ''' <param name="SuperfileNum">Project index</param>
    ''' <param name="StartingScenarioIndex">Scenario index</param>
    ''' <param name="IncludeChildren"> Flag determining if scenario inheritance data should be included. </param>
    ''' <param name="ShowStatusMsgs">Flag determining if Statusbar should be updated during file save process</param>
    ''' <param name="WriteBackup">Optional flag is set false for autosave or push file to cloud saves so backups are not written</param>
    ''' <param name="tempFilePath">Optional path to where file should be saved to. If no path is provided model will save to the path where last model was saved</param>
    Friend Sub SaveBuildFile(ByVal SuperfileNum As Integer,
                             ByVal StartingScenarioIndex As Integer,
                             ByVal IncludeChildren As Boolean,
                             ByVal ShowStatusMsgs As Boolean,
                             Optional ByVal WriteBackup As Boolean = True,
                             Optional ByVal tempFilePath As String = Nothing)

        Try
            Dim TempErr As String
            Dim PathString As String
            Dim S As StreamWriter

            ' SaveProcessStart is skipped only in a silent batch run. The Finally applies the same
            ' test to SaveProcessEnd.
            If BatchMode Then
                If Not SilentBatchRun Then SaveProcessStart()
            Else
                SaveProcessStart()
            End If

            Dim s7 As String = ""

            'Check to see if it is ok to save the file
            If Not CheckDemoFileSave() Then Return

            'Make a backup copy of the file
            If ComponentData.GeneralPref.NumBackups > 0 And Not SolveMod.BatchFlagConvertFiles Then
                If WriteBackup Then
                    If ShowStatusMsgs Then FORMMDI.displayStatus("Creating Backup File")
                    ' The backup is made before the target is opened, so it exists even if the
                    ' open fails. It is skipped when NumBackups is 0, during batch file
                    ' conversion, or when WriteBackup is False.
                    BackupModelFile()
                End If
            End If

            'Determine which file is being written
            If tempFilePath <> Nothing Then
                PathString = tempFilePath
            Else
                PathString = ProjectPathName
            End If

            'Attempt to open file
            Try

                Call Common_Mod.Delay(1.0!)

                'Open the output file
                If ComponentData.GeneralPref.FilesInUnicode Then
                    ' Opening with append set to False truncates the target at once. A failure
                    ' anywhere below leaves a partial file, which CheckModelFileSave then reports.
                    S = New StreamWriter(PathString, False, System.Text.Encoding.Unicode)
                Else
                    S = New StreamWriter(PathString, False, System.Text.Encoding.Default)
                End If


            Catch ex As Exception
                Common_Mod.ShowMessage("Failed to open file (may be read-only): " & PathString,
                    ButtonsEnum.OKOnly, IconsEnum.Critical)
                ' Leaving here still runs the Finally, so SaveProcessEnd pairs with the
                ' SaveProcessStart above.
                Exit Sub
            End Try

            'Try to write the file
            Try
                'Write the XML model file
                WriteXMLModelFile()

                'Application & Version
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Header Information")
                If PulsePakMode Then
                    S.WriteLine(Version.GetAppVersionString(5).ToUpperAFT & " " & Version.GetAppVersionString(1).ToUpperAFT & " PULSEPAK EDITION INPUT FILE")
                Else
                    S.WriteLine(Version.GetAppVersionString(5).ToUpperAFT & " " & Version.GetAppVersionString(1).ToUpperAFT & " INPUT FILE")
                End If
                S.WriteLine()

                'Write Application Information
                S.WriteLine("[APPLICATION]")
                If PulsePakMode Then S.WriteLine("AppName= " & AppName & " PPE") Else S.WriteLine("AppName= " & AppName)
                S.WriteLine("Version= " & AppVersion)
                S.WriteLine("License Number= " & AppLicenseNum)
                S.WriteLine("Original Version= " & ProjectOrigAppVer)
                S.WriteLine("App Protection Type = " & CType(ProtectionMode, Integer))
                If ProtectionMode = GlobalDeclarations.protectmodeEnum.protectmodeUSBKey Then
                    S.WriteLine("App Key Type = " & CType(AppKeyType, Integer))
                End If
                If ProtectionMode = GlobalDeclarations.protectmodeEnum.protectmodeELicense AndAlso AppProtectionID.Length > 12 Then
                    ' IDs longer than 12 characters keep only the first and last 6 characters. A
                    ' 20-character ID is written as 15 characters: 6 + "***" + 6. The length test
                    ' keeps the two kept parts from overlapping.
                    Dim truncatedKey As String = AppProtectionID.Substring(0, 6) & "***" & AppProtectionID.Substring(AppProtectionID.Length - 6)
                    S.WriteLine("App Protection ID = " & truncatedKey)
                Else
                    S.WriteLine("App Protection ID = " & AppProtectionID)
                End If
                S.WriteLine("GSC Use= " & CInt(GSCEnabled))
                S.WriteLine("XTS Use= " & CInt(XTSEnabled))
                S.WriteLine("SSL Use= " & CInt(SSLEnabled))
                S.WriteLine("APS Use= " & CInt(APSEnabled))
                S.WriteLine("ANS Use= " & CInt(ANSEnabled))

                'Toolbox Preferences
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Toolbox Preferences")
                ' Each section is preceded by a line holding one space, then its header.
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(6, False))
                SaveToolboxPref(S)

                'Print Page Config
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Print Page Config")
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(23, False))
                SavePrintPageConfig(S)

                'Graph Format
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Graph Format")
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(21, False))
                SaveGraphConfig(S)

                'Workspace Preferences - Both Diagram Prefs & Symbol Layout Prefs
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Workspace Preferences")
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(5, False))
                SaveWorkspacePref(S)
                ' Diagram and symbol layout preferences share the single workspace header written
                ' above.
                SaveWorkspaceSymbPref(S)

                'Parameter Preferences
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Parameter Preferences")
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(7, False))
                SaveParamPref(S, True)

                'Unit Preferences
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Unit Preferences")
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(8, False))
                SaveUnitPref(S)

                'Model Data Preferences
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Model Data Preferences")
                S.WriteLine(" ")
                S.WriteLine(DatabaseObj.Item(1).GetDBSectionHeader(9, False))
                SaveMDPref(S)

                'Sizing Preferences
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Sizing Preferences")
                S.WriteLine(" ")
                S.WriteLine("[SIZING PREFERENCES]")
                SizingPrefs.PrintSizingPrefs(S)

                'Begin writing all annotations
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Annotations")
                ' Annotations use the same scenario scope as the scenario data written further
                ' down.
                AnnotationMgr.SaveAllAnnotations(S, StartingScenarioIndex, IncludeChildren)

                'Save all user-defined bookmarks
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Bookmarks")
                Bookmarks.SaveAllBookmarks(S)

                'Save all workspace groups including open groups
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Groups")

                ' WkspGroups is copied aside before being reset to a scenario and restored from
                ' this copy after SaveAllGroups, so the live group manager ends the save as it
                ' started. The copy must be taken before the reset and restored after the write.
                Dim OpenGroups As GroupManager = New GroupManager
                OpenGroups.CopyMeFrom(WkspGroups)
                'Open groups that are permenently associated with scenarios are thier own start of scenario group managers (confused much?)
                'Therefore write the definitons of the open groups with the scenarios and not with the project
                'since we are already writing all the scenarios anyway
                'Also want to reset the group manager to the current scenario to avoid the situation where we might be
                'saving from a stale group manager
                If StartingScenarioIndex = 0 Then
                    ' Current scenario groups are refreshed first, unless general scenario groups
                    ' are allowed.
                    If Not AllowGeneralScenarioGroups Then
                        ScenarioMgr.ActiveScenario.UpdateCurrentScenarioGroups(False)
                    End If
                    ' Index 0 saves the whole model and writes groups from scenario 1. Any other
                    ' index writes groups from the scenario the save starts at.
                    ScenarioMgr.Scenario(1).ResetGroupManagerToScenario(WkspGroups, False)
                Else
                    ScenarioMgr.Scenario(StartingScenarioIndex).ResetGroupManagerToScenario(WkspGroups, False)
                End If
                WkspGroups.SaveAllGroups(S)
                WkspGroups.CopyMeFrom(OpenGroups)

                'Save all Design Alerts
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Design Alerts")
                DesignAlertMgr.SaveAllDesignAlerts(S, True)

                'Begin writing events
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Events")
                SaveAllEvents(S)


                'Begin writing graph groups
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Graph Groups")
                CGraphGroup.SaveAllGraphGroups(S)

                'Begin writing graph list items
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Graph List Items")
                Graph_Cls.SaveAllGraphSets(S)


                'Save Graphic Scenario Comparison Data
                If GSCEnabled = True Then
                    If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - GSC Data")
                    GSCManager.SaveAllData(S)
                End If

                'Save Excel Export data
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Excel Export Data")
                ExcelExportMgr.SaveAllExcelExportData(S)

                'Save Output Notes
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Output Notes")
                OutputNotesMgr.SaveAllOutputNoteData(S)

                'Save Optimizer parameters
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Pipe Sizing Parameters")
                SavePipeOptParameters(S, (1), NumberOfProjectPipeSizeRanges, 1, PipeConstraints.NumConstraintSets)
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Control Valve Sizing Parameters")
                SaveCVOptParameters(S)
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Pump Sizing Parameters")
                SavePumpOptParameters(S)
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Junction Sizing Parameters")
                SaveJctOptParameters(S)

                'Write Scenario Data
                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Scenario Manager Parameters")
                S.WriteLine(" ")
                ' With DemoType 2 the header has two spaces between the words, otherwise one.
                If DemoType = 2 Then
                    S.WriteLine("[SCENARIO  MANAGER]")
                Else
                    S.WriteLine("[SCENARIO MANAGER]")
                End If

                ' A whole-model save refreshes the current scenario before writing the full
                ' manager. A partial save writes from StartingScenarioIndex, with children only if
                ' IncludeChildren is set.
                If StartingScenarioIndex = 0 Then
                    ScenarioMgr.UpdateCurrentScenario(True)
                    ScenarioMgr.SaveScenarioManager(S, ShowStatusMsgs)
                Else
                    ScenarioMgr.WriteScenariosStartingAt(S, StartingScenarioIndex, IncludeChildren, ShowStatusMsgs)
                End If

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - User Fittings & Losses")
                AddLossMgr.WriteUsedLosses(S)

                'Write Raw Data Sets
                RawDataManager.WriteAllRawDataSets(S)

                ' Raw data references are written with True only for a partial save from a given
                ' scenario.
                If StartingScenarioIndex = 0 Then
                    RawDataManager.WriteAllRawDataReferences(S, False)
                Else
                    RawDataManager.WriteAllRawDataReferences(S, True)
                End If

                ' ModelFileSaveSuccessful passes only when some line contains "[REFERENCE]".
                ' Moving output after this call, or removing it, changes what that check can
                ' detect.
                SaveReferences(S)
                S.Close()
                ' Only a save to the project path marks the model as saved. A save to another path
                ' (autosave, cloud push) leaves the flag unchanged.
                If tempFilePath = Nothing Then ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved

                ' The autosave state is cleared only after the stream has closed without error.
                AutoSaveObj.AutoSaveStarted = False

                If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Resetting File Lock")
                ' The file lock is reset only after the stream is closed.
                LockBuildFile(True, "")
                If ShowStatusMsgs Then FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

                'Determine if model save was successful OR offer to save again
                CheckModelFileSave(tempFilePath)
                ' Leaving here skips the error message below. That block is reached only after the
                ' inner Catch.
                Exit Sub
            Catch ex As Exception
                WriteLog(ex)
                S.Close()
                If ShowStatusMsgs Then FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

                'Determine if model save was successful OR offer to save again
                CheckModelFileSave(tempFilePath)
            End Try
            ' Err.Number set by the inner Catch selects the message. Zero gives the generic text.
            If Err.Number = 0 Then
                TempErr = "An unknown error has occurred during file save to disk."
            Else
                TempErr = "The following error has occurred during file save to disk:" & vbNewLine
                TempErr = TempErr & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
            End If
            Common_Mod.ShowMessage(TempErr,
                    ButtonsEnum.OKOnly, IconsEnum.Exclamation)
            S.Close()
            If ShowStatusMsgs Then FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))
        Catch ex As Exception
            ' Errors outside the inner blocks, including backup failures, show the full exception
            ' text.
            Dim TempErr As String = ex.ToString()
            Common_Mod.ShowMessage(TempErr,
                ButtonsEnum.OKOnly, IconsEnum.Exclamation)

        Finally
            If BatchMode Then
                If Not SilentBatchRun Then SaveProcessEnd()
            Else
                SaveProcessEnd()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Function checks if a model file save was successful
    ''' </summary>
    ''' <param name="FilePath">Optional parameter if model file path does not equal app's primary project file path. (such as offering backup save to our public save file...)</param>
    ''' <returns>Flag showing if file save was successful. Returns true if a line of the file contains [REFERENCE]</returns>
    ''' <remarks>This is a rudimentary check that can be enhanced as needed</remarks>
    Friend Function ModelFileSaveSuccessful(Optional ByVal FilePath As String = "") As Boolean
        ' A missing or empty path falls back to the project file path.
        Dim filePathToUse As String = If(String.IsNullOrEmpty(FilePath), ProjectPathName, FilePath)

        If File.Exists(filePathToUse) = False Then
            Return False
        End If


        Dim fileReader As StreamReader = New StreamReader(filePathToUse)
        Dim lastLine As String
        Do While Not fileReader.EndOfStream
            lastLine = fileReader.ReadLine()
        Loop

        fileReader.Close()

        ' The last line is checked first. If it lacks the marker, the whole file is read again and
        ' any line containing "[REFERENCE]" counts. An empty file gives Nothing here and returns
        ' False.
        If lastLine Is Nothing OrElse Not lastLine.Contains("[REFERENCE]") Then

            Dim lines As List(Of String) = New List(Of String)(System.IO.File.ReadAllLines(filePathToUse))

            For i As Integer = lines.Count - 1 To 0 Step -1
                Dim line As String = lines(i)
                If line.Contains("[REFERENCE]") Then
                    Return True
                End If
            Next
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Method that checks if a model file save was successful after the file save and if it was not offers to save the model again.
    ''' </summary>
    ''' <param name="FilePath">Optional parameter if model file path does not equal app's primary project file path. (such as offering backup save to our public save file...)</param>
    Friend Sub CheckModelFileSave(Optional ByVal FilePath As String = "")
        If ModelFileSaveSuccessful(FilePath) = False Then
            ' The save UI is released before the prompt so the message can be answered.
            ' SaveBuildFile's Finally calls SaveProcessEnd again.
            SaveProcessEnd()
            Dim Msg As MsgBoxResult = ShowMessage("It appears that the file was not saved correctly. Please try saving again to prevent data loss!" & vbNewLine & "Would you like " & AFTAppName & " to attempt saving the model again?",
                                ButtonsEnum.YesNo, IconsEnum.Critical)
            If Msg = MsgBoxResult.Yes Then
                ' Choosing Yes starts a new save from inside the current save call, before that
                ' call's Finally has run.
                FORMMDI.MNU_FileSave()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports graph data from a text file into new graph series.
    ''' </summary>
    Friend Sub OpenGraphData()

        Dim newseries As List(Of Series) = New List(Of Series)
        Dim result As DialogResult = DisplayOpenFileDialog("Import Graph Data", "Text (*.txt)|*.txt|Data (*.dat)|*.dat|All (*.*)|*.*", ".txt",
                             "*.txt", Nothing, Nothing)

        If result = Windows.Forms.DialogResult.OK Then
            Dim text As String = My.Computer.FileSystem.ReadAllText(FORMMDI.CMDialogOpen.FileName)

            Dim lines = text.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.None)

            For Each Line In lines
                Dim pts = Line.Split(vbTab)

                ' The first line fixes the number of series: one per column after the first. For
                ' example, "0<tab>1.5<tab>2.0" creates two series and adds the points (0, 1.5) and
                ' (0, 2.0).
                If newseries.Count = 0 Then
                    For i = 1 To pts.Length - 1
                        Dim s As Series = FORMGraph.GraphSeriesSwiftNew()
                        ' Numbering continues from the chart's existing series plus those created
                        ' so far. With 3 series already on the chart, the new ones are "Series 3",
                        ' "Series 4" and so on.
                        s.LegendText = "Imported" & " [Series " & (FORMGraph.GRA_Data.Series.Count + newseries.Count) & "]"
                        s.Tag = "Imported" & " [Series " & (FORMGraph.GRA_Data.Series.Count + newseries.Count) & "]"
                        newseries.Add(s)

                    Next
                End If

                ' Column 0 is the x value for every series on that line. A line without a tab adds
                ' no points.
                For i = 1 To pts.Length - 1
                    ' A value CSng cannot convert throws here before any series reaches the chart.
                    FORMGraph.GraphSeriesAddPoint(newseries.Item(i - 1), CSng(pts(0)), CSng(pts(i)), True)
                Next
            Next

            ' Series are added only after the whole file is parsed. Count - 1 is the index of the
            ' series just added.
            For Each s In newseries
                FORMGraph.GRA_Data.Series.Add(s)
                FORMGraph.FormatSeriesLine(FORMGraph.GRA_Data.Series.Count - 1, s)
            Next

        End If


    End Sub

#End Region

    'Procedure to open a build file using a common dialog
    Friend Sub OpenNamedBuildFile()
        FORMMDI.SetAppEnabled(False)

        ' In EXE mode errors are skipped line by line. Outside error-trap mode this is turned off
        ' before the workspace is cleared, so clearing and loading raise errors.
        If EXE_Mode Then On Error Resume Next
        Dim FileLoaded As Integer = 0

        'Set cursor back to default
        Cursor.Current = Cursors.Default

        'Set model saved flag back to true until a change to the workspace occurs
        ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved

        'Clear out workspace diagram
        If Not SolveMod.ErrorTrap Then On Error GoTo 0
        FORMWorkspace.DiagramWS.AFTClear()

        ' OpenBuildFile sets FileLoaded. 0 means a model was loaded and labels and recent-file
        ' lists are refreshed. -1 opens a blank model. Any other value only restores the UI below.
        OpenBuildFile(FileLoaded)

        'Trap GSC errors
        If EXE_Mode Then On Error Resume Next

        If FileLoaded = 0 Then
            'Re-evaluate label
            SetWindowCaptions()
            UpdateEditMenus()
            UpdateWorkspaceLabelFonts()
            UpdateWorkspaceLabels(0)
            ' Junction and pipe collections are indexed from 1 to their maximum index.
            For I = 1 To MaxJctIndex
                JctObj(I).UpdateJctLabel(True)
            Next I
            For I = 1 To MaxPipeIndex
                PipeObj(I).UpdateLabel(True)
            Next I
            'Update INI files for last files
            Update_INI_LastFiles()
            Update_LastFileOnMenus()
            Write_INI_Lastfiles()
            UpdateRecentFluidList()
            ArrangeWorkspaceToolbox()
            'Show the results the current scenario's output file holds; showing them leaves the model as saved
            Dim SavedFlag As ModelSaveFlagEnum = ModelSavedFlag
            If SetupSolverForUnarchive() = "" Then DisplayArchiveData()
            ModelSavedFlag = SavedFlag
        ElseIf FileLoaded = -1 Then
            'Open a blank build file.
            FORMMDI.MNU_FileNew()
        End If

        ' The workspace is flagged as changed after every open attempt, whichever branch ran.
        WorkspaceChangeFlag = True

        FORMMDI.SetActiveForm(FORMWorkspace)
        FormOverview.ZoomToFit()

        FORMMDI.SetAppEnabled(True)
    End Sub


    '--------------------------------------------------------------------------------------------
    ' General Procedures
    '--------------------------------------------------------------------------------------------


    ''' <summary>
    ''' Method that ends the model save process
    ''' </summary>
    ''' <remarks>This method is called regardless if the save process from the UI was canceled or successful.</remarks>
    Public Sub SaveProcessEnd(Optional ByVal SuppressCancelForm As Boolean = False)

        'End status blocker and allow mouse actions
        If formCancel IsNot Nothing Then formCancel.Cursor = System.Windows.Forms.Cursors.Default

        'Enable the MDI form again
        FORMMDIControls.Enabled = True

        'Enable MDI toolbars
        AFTBarEnable(FORMMDI.ts_Main, True)
        AFTBarEnable(FORMMDI.tsb_Common, True)

        'Allow the primary windows to be activated again
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.GRAPH_RESULTS_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.MODEL_DATA_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.OUTPUT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.VISUAL_REPORT_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.WORKSPACE_WINDOW).Properties.AllowActivate = DefaultBoolean.True
        FORMMDI.DockLayer.GetDocument(PrimaryWindowEnum.SIZING_WINDOW).Properties.AllowActivate = DefaultBoolean.True

        'Force application to wait until doevents is completed
        Application.DoEvents()

        ' SuppressCancelForm leaves the cancel form open. A form that was never created is not
        ' closed.
        If SuppressCancelForm = True Then
        Else
            If formCancel Is Nothing Then
            Else
                formCancel.Close()
            End If
        End If

    End Sub

    Private formCancel As Cancel_Form


End Module
