' Opens a saved model file and loads its sections into the program's shared model state, such as
' ComponentData, ScenarioMgr, graph groups and sizing lists. OpenBuildFile opens the file for
' shared read and locks it, possibly switching to another path that the lock step supplies, then
' checks it with FileOK. Some older-format files go to ConvertFileOnReadIn as a whole. Every other
' file is read heading by heading in a fixed order, ending with scenarios, raw data references and
' reference data. Most readers report failure by leaving text in StringToSearch; depending on the
' section, that text is ignored, shown with defaults loaded, or sent to ProjData_Error, which
' resets to a new model. The caller learns the outcome through ErrorFlag, which is -1 on every
' abort path.
Imports EGIS.ShapeFileLib
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Partial Module Dialog_Mod

#Region "File Dialog"

#Region "Opening Build File"

    ''' <summary>
    ''' ErrorFlag is both an input to and an output of FileOK and the later steps. A value of 1
    ''' after FileOK turns on ExtraLogicCheck, and a value of 1 after conversion is turned into -1.
    ''' Every path that abandons the load sets -1. On a completed section read, the value is
    ''' whatever LoadReference leaves, which is known not to be -1.
    ''' </summary>
    Private Sub OpenBuildFile(ByRef ErrorFlag As Integer)

#Region "Dimensions"

        Dim Message As String
        Dim VersionNumber As String = vbNullString
        Dim StringToSearch As String
        Dim SectionHeading As String
        Dim ReturnVal As Integer
        Dim VersionNum As Long
        Dim ConcurrentUserCount As Long
        Dim FileNumber As Integer
        Dim InputLine As String
        Dim LineNum As Long
        Dim ScenarioNum As Integer
        Dim ScenIndex As Integer
        Dim ProjectSerial As String
        Dim CurrentFileName As String
        Dim PvCVersion As Boolean
        Dim Ans As DialogResult
        Dim AppNum As appNumbers
        Dim ConvFromVer As Single
        Dim CSTUsed As Boolean
        Dim GSAUsed As Boolean
        Dim XTSUsed As Boolean
        Dim PFAUsed As Boolean
        Dim APSUsed As Boolean
        Dim ANSUsed As Boolean
        Dim SSLUsed As Boolean
        Dim DemoOption2FileAndOptionAlreadySelected As Boolean
        Dim FileNum As Integer
        Dim fileOpenError As String
        Dim ExtraLogicCheck As Boolean
        Dim NewProjectFilename As String
        Dim DialogRetVal As DialogResult
#End Region
        ' This flag is only set when FileOK returns ErrorFlag 1, and its only use is to skip the
        ' PulsePak continue prompt.
        ExtraLogicCheck = False
#Region "Locking"

    ' The file is opened before locking is decided, but its open error is not checked until after
    ' the lock step, because a redirected path replaces both the handle and the error text.
    FileNum = newFreeFile()

        ' NewFileOpen reports failure as error text rather than by raising an error; a blank
        ' result means the open succeeded.
        fileOpenError = NewFileOpen(FileNum, ProjectPathName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, OpenAccess.Read)
        ' In batch mode the lock result is ignored, so loading always continues with the original
        ' path.
        If (BatchMode = True) Then
            LockBuildFile(True)
        Else
            NewProjectFilename = ""
            ' LockBuildFile(False, ...) returning False means the lock was refused. An empty
            ' NewProjectFilename then abandons the open, while a non-empty one, for example
            ' "C:\Models\copy.fth", becomes the file that is actually read.
            If Not LockBuildFile(False, NewProjectFilename) Then
                ' The project is reset to an untitled, path-less state so nothing still refers to
                ' the file that could not be locked.
                If Len(NewProjectFilename) = 0 Then
                    NewFileClose(FileNum)
                    ProjectPathName = ""
                    ProjectName = "Untitled"
                    ErrorFlag = -1
                    Exit Sub
                Else
                    NewFileClose(FileNum)
                    ProjectPathName = NewProjectFilename
                    ' ProjectName is the text after the last backslash or slash, e.g. "C:\Models\a.fth"
                    ' gives "a.fth". With neither, LastIndexOfAny returns -1 and the whole
                    ' string is kept.
                    ProjectName = NewProjectFilename.Substring(NewProjectFilename.LastIndexOfAny({"\"c, "/"c}) + 1)
                    ' The first handle is already closed, so a fresh handle number is taken for
                    ' the replacement path, and fileOpenError is overwritten with that open's
                    ' result before the check below.
                    FileNum = newFreeFile()
                    fileOpenError = NewFileOpen(FileNum, ProjectPathName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared, OpenAccess.Read)
                    Call LockBuildFile(True)
                End If
            End If
        End If
        ' Trim makes whitespace-only error text count as success. This check covers the open that
        ' ran last, whether for the original path or the redirected one.
        If (Trim(fileOpenError) <> "") Then
            Dim errorText As String
            errorText = "There was an error opening the model file:" & vbCrLf & fileOpenError
            ShowMessage(errorText, MessageBoxButtons.OK, MessageBoxIcon.Error)
            NewFileClose(FileNum)
            ErrorFlag = -1
            Exit Sub
        End If

#End Region
        ' FileOK fills PvCVersion, AppNum and ConvFromVer, which steer every later branch, and it
        ' may set ErrorFlag. A False result rejects the file outright.
        If (Not FileOK(FileNum, PvCVersion, AppNum, ConvFromVer, ErrorFlag)) Then
            NewFileClose(FileNum)
            ErrorFlag = -1
        Else
            If (ErrorFlag = 1) Then
                ExtraLogicCheck = True
            End If
            ' Older-format files from any app number other than the three listed are converted
            ' wholesale. Older-format files from those three still fall through to the section
            ' reader below and are offered the .fth rename at the end.
            If (PvCVersion) And (AppNum <> appNumbers.appNumberFathom) And (AppNum <> appNumbers.appNumberMercury) And (AppNum <> appNumbers.appNumberPSIM) Then
                ' The conversion routine consumes the handle itself, so the handle is closed right
                ' after it and the scenario tree is rebuilt, whatever ErrorFlag the conversion
                ' returned.
                ConvertFileOnReadIn(FileNum, AppNum, ConvFromVer, ErrorFlag)
                NewFileClose(FileNum)
                FORMMDI.ScenarioMgrControl1.LoadScenarioTreeView(True)
                ' A declined conversion (1) leaves an empty untitled model, as a refused file does.
                If ErrorFlag = 1 Then ErrorFlag = -1
                ' Workspace objects are only built when the conversion reported 0, so a failed
                ' conversion leaves ErrorFlag nonzero and no workspace setup.
                If ErrorFlag = 0 Then SetupWorkspaceObjects()
            Else
                ReadIn:
                FileNumber = 0

#Region "Heading Data"

                DemoOption2FileAndOptionAlreadySelected = False
                ' A positive result refuses the file through ProjData_Error. A negative result
                ' marks the file as demo option 2, which later selects a scenario heading spelled
                ' with two spaces. Only -2 in a non-EXE session with DemoType 0 shows the notice
                ' that the file will be saved as a full version.
                ReturnVal = CheckForDemo2File(FileNum)
                If ReturnVal > 0 Then
                    StringToSearch = "Cannot open file created in the " & AFTAppName & " Demo."
                    GoTo ProjData_Error
                ElseIf ReturnVal < 0 Then
                    DemoOption2FileAndOptionAlreadySelected = True
                    If ReturnVal = -2 And EXE_Mode = False And DemoType = 0 Then
                        Message = "You are opening a Demo Option 2 file. It will be saved as a full version file."
                        ShowMessage(Message)
                    End If
                End If

                ' Reset here so a later fallback, such as FluidUpdateInBaseScenario, is the only
                ' status left from this load.
                ModelLoadError = ModelLoadErrorEnum.NoErrors
                SectionHeading = "[APPLICATION]"
                ' NEWLoadHeadingData loads the named section and reports a count; the code treats
                ' a count above 0 as "heading found". GetInputLine then looks up keyed lines in
                ' that section and returns LineNum > 0 when the key exists.
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    Call GetInputLine("Version", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        ' Only the last three characters of the Version value are passed to CLong,
                        ' so the value must be at least three characters long. PrevAppVersion
                        ' keeps the whole line.
                        VersionNumber = InputLine.Substring(InputLine.Length - 3)
                        VersionNum = CLong(VersionNumber, False)
                        PrevAppVersion = InputLine
                    Else
                        VersionNum = 0
                        PrevAppVersion = "None"
                    End If
                    Call GetInputLine("Serial", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        ProjectSerial = InputLine
                    Else
                        ProjectSerial = ""
                    End If

                    Call GetInputLine("Original Version", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        ProjectOrigAppVer = InputLine
                    Else
                        ProjectOrigAppVer = "Unknown"
                    End If

                    'Fathom v8.0 or later (Can convert from as early as v5.0)
                    If (AppNum = appNumbers.appNumberFathom) And (ConvFromVer <= 7) Then
                        Call GetInputLine("CST Use", LineNum, InputLine, StringToSearch)
                        If (LineNum > 0) Then
                            CSTUsed = CBoolean(InputLine)
                        Else
                            CSTUsed = False
                        End If
                    End If
                    ' For each module flag, a missing key means False, so files that lack these
                    ' keys load with no optional modules requested.
                    Call GetInputLine("GSC Use", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        GSAUsed = CBoolean(InputLine)
                    Else
                        GSAUsed = False
                    End If
                    Call GetInputLine("XTS Use", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        XTSUsed = CBoolean(InputLine)
                    Else
                        XTSUsed = False
                    End If
                    Call GetInputLine("SSL Use", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        SSLUsed = CBoolean(InputLine)
                    Else
                        SSLUsed = False
                    End If
                    Call GetInputLine("PFA Use", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        PFAUsed = CBoolean(InputLine)
                    Else
                        PFAUsed = False
                    End If
                    Call GetInputLine("APS Use", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        APSUsed = CBoolean(InputLine)
                    Else
                        APSUsed = False
                    End If
                    Call GetInputLine("ANS Use", LineNum, InputLine, StringToSearch)
                    If (LineNum > 0) Then
                        ANSUsed = CBoolean(InputLine)
                    Else
                        ANSUsed = False
                    End If

                    'Mercury v7.0 or later  (Can convert from as early as v4.0)
                    If (AppNum = appNumbers.appNumberMercury) And (ConvFromVer <= 7) Then
                        ANSUsed = True
                    ElseIf (AppNum = appNumbers.appNumberTitan) And (ConvFromVer <= 4) Then
                        ANSUsed = True
                    End If

                    ' In PulsePak mode no modules are set up. The user is only asked to confirm
                    ' when FileOK did not flag the file and it does not use PFA, and the default
                    ' button is No. Declining clears the model and returns -1.
                    If (PulsePakMode = True) Then
                        If (ExtraLogicCheck = False) And PFAUsed = False Then
                            Message = "You are opening a file into PulsePak that was saved by another AFT application. Some objects may go undefined" & _
                                 " and some functionality may be limited." & vbCrLf & vbCrLf & _
                                  "Do you want to continue opening this file?"

                            Ans = ShowMessage(Message, MessageBoxButtons.YesNo, MessageBoxIcon.Question, , , MessageBoxDefaultButton.Button2, "Open File Into PulsePak")
                            If (Ans = DialogResult.No) Then
                                ClearModelObjects()
                                Call NewFileClose(FileNum)
                                ErrorFlag = -1
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Otherwise the module flags read above decide which modules are set up;
                        ' if that fails, the partly read model is cleared and the load is
                        ' abandoned.
                        If (SetupNeededModules(GSAUsed, XTSUsed, SSLUsed, APSUsed, ANSUsed, PFAUsed) = False) Then
                            ClearModelObjects()
                            Call NewFileClose(FileNum)
                            ErrorFlag = -1
                            Exit Sub
                        End If
                    End If
                Else
                    ' This message is overwritten at the next section without being shown, so a
                    ' file lacking [APPLICATION] still loads with version 0 and every module flag
                    ' False.
                    StringToSearch = "Can't find " & SectionHeading & " heading"
                    VersionNum = 0
                End If

#End Region
#Region "Raw Data Sets"

                StringToSearch = "Reading Raw Data Sets"
                FORMMDI.displayStatus(StringToSearch)

                ' Raw data sets are read without any heading check or error text, so their reader
                ' alone decides what happens when the section is absent.
                ComponentData.RawDataManager.ReadAllRawDataSets(FileNum)
#End Region
#Region "Toolbox Preferences"

                ' Toolbox and print page preferences are skipped for older-format files and for
                ' conversions from appNumberArrow version 3 or earlier or appNumberFathom version
                ' 5 or earlier. For example, a Fathom file with ConvFromVer 5 skips them and one
                ' with 6 reads them.
                If Not PvCVersion Then
                    If Not ((AppNum = appNumbers.appNumberArrow And ConvFromVer <= 3) OrElse (AppNum = appNumbers.appNumberFathom And ConvFromVer <= 5)) Then

                        StringToSearch = "Reading Toolbox Preferences"
                        FORMMDI.displayStatus("Reading Toolbox Preferences")

                        ' The heading text comes from DatabaseObj(1) by section index rather than
                        ' being written here, so it matches what the database defines for that
                        ' section.
                        SectionHeading = DatabaseObj(1).GetDBSectionHeader(6, False)
                        NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                        If ConcurrentUserCount > 0 Then
                            ToolboxPrefRead(FileNumber, StringToSearch)
                        Else
                            'Not found (Early file)
                            StringToSearch = "Can't find " & SectionHeading & " heading"
                        End If

                        ' Any text left in StringToSearch counts as an error. appNumberPSIM files
                        ' discard it silently; others show it and keep going, and no toolbox
                        ' defaults are loaded here.
                        If Not String.IsNullOrEmpty(StringToSearch) Then
                            If AppNum = appNumbers.appNumberPSIM Then
                                StringToSearch = ""
                            Else
                                DispErrMsg(StringToSearch)
                            End If
                        End If
                    End If
                End If

#End Region
#Region "Print Page Preferences"

                If Not PvCVersion Then
                    If Not ((AppNum = appNumbers.appNumberArrow And ConvFromVer <= 3) OrElse (AppNum = appNumbers.appNumberFathom And ConvFromVer <= 5)) Then

                        StringToSearch = "Reading Print Page Config"
                        FORMMDI.displayStatus("Reading Print Page Config")

                        SectionHeading = DatabaseObj(1).GetDBSectionHeader(23, False)
                        NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                        ' Print page configs are reset before the found check, so a file without
                        ' this section ends with freshly initialised configs, and the missing
                        ' heading is not treated as an error.
                        PrintPageConfigsInitialize(True)
                        If ConcurrentUserCount > 0 Then
                            PrintPageConfigRead(StringToSearch)
                        Else
                            StringToSearch = ""
                        End If

                        If Not String.IsNullOrEmpty(StringToSearch) Then
                            If AppNum = appNumbers.appNumberPSIM Then
                                StringToSearch = ""
                            Else
                                DispErrMsg(StringToSearch)
                            End If
                        End If

                    End If
                End If

#End Region
#Region "Workspace Preferences"

                FORMMDI.displayStatus("Reading Workspace Preferences")

                SectionHeading = DatabaseObj(1).GetDBSectionHeader(5, False)
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ' Workspace preferences and flow symbols are read from the same section. On
                    ' any error the message is shown, even for appNumberPSIM files, and the
                    ' workspace defaults replace whatever was read.
                    WorkspacePrefRead(FileNumber, StringToSearch)
                    WorkspaceFlowSymbolRead(FileNumber, StringToSearch)
                Else
                    StringToSearch = "Can't find " & SectionHeading & " heading"
                End If

                If Not String.IsNullOrEmpty(StringToSearch) Then
                    DispErrMsg(StringToSearch)
                    ComponentData.LoadWorkspacePrefDefaults()
                End If
#End Region
#Region "Parameter Preferences"

                FORMMDI.displayStatus("Reading Parameter Preferences")

                SectionHeading = DatabaseObj(1).GetDBSectionHeader(7, False)
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ParamPrefRead(FileNumber, StringToSearch)
                Else
                    StringToSearch = "Can't find " & SectionHeading & " heading"
                End If

                ' For parameter preferences, appNumberPSIM files only suppress the message; the
                ' defaults are loaded in both cases.
                If Not String.IsNullOrEmpty(StringToSearch) Then
                    If (AppNum = appNumbers.appNumberPSIM) Then
                        StringToSearch = ""
                    Else
                        DispErrMsg(StringToSearch)
                    End If
                    ComponentData.LoadParamPrefDefaults()
                End If

#End Region
#Region "Unit Preferences"

                FORMMDI.displayStatus("Reading Unit Preferences")

                SectionHeading = DatabaseObj(1).GetDBSectionHeader(8, False)
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    UnitPrefRead(FileNumber, StringToSearch, False)
                Else
                    StringToSearch = "Can't find " & SectionHeading & " heading"
                End If

                If Not String.IsNullOrEmpty(StringToSearch) Then
                    DispErrMsg(StringToSearch)
                    ComponentData.LoadUnitPrefDefaults()
                End If

                ' This runs after units are either read or defaulted, so every preferred unit is
                ' made available in both cases.
                Call MakeAllPreferredUnitsAvailable()

#End Region
#Region "Model Data Preferences"

                FORMMDI.displayStatus("Reading Model Data Preferences")

                SectionHeading = DatabaseObj(1).GetDBSectionHeader(9, False)
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    MDPrefRead(FileNumber, StringToSearch, AppNum, ConvFromVer)
                Else
                    StringToSearch = "Can't find " & SectionHeading & " heading"
                End If

                ' appNumberPSIM files clear the message without showing it; every file that
                ' reaches this block ends with the model data defaults loaded.
                If Not String.IsNullOrEmpty(StringToSearch) Then
                    If AppNum = appNumbers.appNumberPSIM Then
                        StringToSearch = ""
                    Else
                        DispErrMsg(StringToSearch)
                        ComponentData.LoadMDDefaults()
                    End If
                    ComponentData.LoadMDDefaults()
                End If

#End Region
#Region "Sizing Preferences"
                FORMMDI.displayStatus("Reading Sizing Preferences")

                SectionHeading = "[SIZING PREFERENCES]"
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ComponentData.SizingPrefs.ReadSizingPrefs(StringToSearch)
                Else
                    StringToSearch = "Can't find " & SectionHeading & " heading"
                End If

                ' A missing or unreadable sizing section is never reported; the message is cleared
                ' and sizing defaults are loaded.
                If Not String.IsNullOrEmpty(StringToSearch) Then
                    StringToSearch = ""
                    ComponentData.SizingPrefs.LoadDefaults()
                End If
#End Region
#Region "Annotations"

                ' Clearing Err here means ProjData_Error only adds an error description raised
                ' after this point.
                Err.Clear()
                StringToSearch = "Reading Annotations"
                FORMMDI.displayStatus(StringToSearch)

                ' This section is optional, as are those that follow up to output notes: a missing
                ' heading means nothing is read and no message is shown, and a reader error is
                ' shown but the load continues.
                NEWLoadHeadingData(FileNum, "[ANNOTATIONS]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ComponentData.AnnotationMgr.ReadAllAnnotations(FileNum, StringToSearch, AppNum, ConvFromVer)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Bookmarks"
                StringToSearch = "Reading Bookmarks"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[BOOKMARKS]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ComponentData.Bookmarks.ReadAllBookmarks(FileNum, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Groups"
                StringToSearch = "Reading Groups"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[GROUPS]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ComponentData.WkspGroups.ReadAllGroups(FileNum, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Design Alerts"

                StringToSearch = "Reading Design Alerts"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[DESIGN ALERTS]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ComponentData.DesignAlertMgr.ReadAllDesignAlerts(FileNum, True, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Events"

                StringToSearch = "Reading Events"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[EVENT LISTS]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    FileIO_Mod.ReadAllEvents(FileNum, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Graph Groups"
                StringToSearch = "Reading Graph Groups"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[GRAPH GROUPS]", ConcurrentUserCount, False, False, True)
                ' Graph groups are cleared before reading. A file without the section gets one
                ' default group with an empty key, displayed as "My Graphs".
                CurrentGraphGroups.Clear()
                If ConcurrentUserCount > 0 Then
                    CGraphGroup.ReadAllGraphGroups(FileNum, StringToSearch, AppNum, ConvFromVer)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                    Dim tmp As CGraphGroup = New CGraphGroup("")
                    tmp.DisplayName = "My Graphs"
                    CurrentGraphGroups.Add("", tmp)
                End If
#End Region
#Region "Graph Lists"

                StringToSearch = "Reading Graph List Items"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[GRAPH SETS]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    Graph_Cls.ReadAllGraphSets(FileNum, StringToSearch, AppNum, ConvFromVer)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "GSC Data"

                ' GSC data is read only when GSC is enabled or DemoType is 4; otherwise the
                ' section is left unread even if present.
                If GSCEnabled = True Or DemoType = 4 Then

                    StringToSearch = "Reading GSC Data"
                    FORMMDI.displayStatus(StringToSearch)

                    NEWLoadHeadingData(FileNum, "[GSC DATA]", ConcurrentUserCount, False, False, True)
                    If ConcurrentUserCount > 0 Then
                        GSCManager.ReadAllData(FileNum, StringToSearch)
                        If Not String.IsNullOrEmpty(StringToSearch) Then
                            DispErrMsg(StringToSearch)
                        End If
                    Else
                    End If

                End If
#End Region
#Region "Excel Export"

                StringToSearch = "Reading Excel Export Data"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[EXCEL EXPORT DATA]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    ExcelExportMgr.ReadAllExcelExportData(FileNum, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Output Notes"

                StringToSearch = "Reading Output Notes"
                FORMMDI.displayStatus(StringToSearch)

                NEWLoadHeadingData(FileNum, "[OUTPUT NOTES]", ConcurrentUserCount, False, False, True)
                If ConcurrentUserCount > 0 Then
                    OutputNotesMgr.ReadAllOutputNoteData(FileNum, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                    End If
                Else
                End If

#End Region
#Region "Pipe Range Sets (And Constraint Sets)"

                ' Sizing lists and constraint sets are read only when APS or ANS is enabled.
                ' Unlike NEWLoadHeadingData, NEWFindHeading is treated as successful when
                ' ReturnVal stays 0.
                If APSEnabled = True Or AnsEnabled = True Then

                    StringToSearch = "Reading Pipe Sizing Parameters"
                    FORMMDI.displayStatus(StringToSearch)
                    ReturnVal = 0
                    ' ReturnVal is zeroed before each lookup and then reused as the constraint
                    ' reader's error result, which is checked for a value above 0.
                    NEWFindHeading(FileNum, "[PIPE SIZE RANGES]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        ' The project count is reset before reading, so the list reader starts
                        ' from an empty set instead of appending to the previous model's lists.
                        NumberOfProjectPipeSizeRanges = 0
                        ReadPipeSizeRangesFromFile(FileNum, AppNum, ConvFromVer)
                    End If

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[PIPE CONSTRAINT SETS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        With PipeConstraints
                            ' Existing sets are cleared first so only the file's sets remain. On
                            ' error, the stage text in StringToSearch is shown and loading
                            ' continues.
                            .ClearAllSets()
                            .ReadConstraintSetsFromFile(FileNum, ReturnVal)
                            If ReturnVal > 0 Then
                                DispErrMsg(StringToSearch)
                            End If
                        End With
                    End If

#End Region
#Region "Valve Main Vessel Sizes"

                    ' Control valve, pump and junction data follow the same pattern as pipes:
                    ' reset the count and read the lists, then clear and read the constraint sets.
                    StringToSearch = "Reading Control Valve Sizing Parameters"
                    FORMMDI.displayStatus(StringToSearch)

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[CONTROL VALVE LISTS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        NumberOfProjectCVLists = 0
                        ReadCVListsFromFile(FileNum)
                    End If

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[CONTROL VALVE CONSTRAINT SETS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        With CVConstraints
                            .ClearAllSets()
                            .ReadConstraintSetsFromFile(FileNum, ReturnVal)
                            If ReturnVal > 0 Then
                                DispErrMsg(StringToSearch)
                            End If
                        End With
                    End If

#End Region
#Region "Pumps"

                    StringToSearch = "Reading Pump Sizing Parameters"
                    FORMMDI.displayStatus(StringToSearch)

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[PUMP LISTS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        NumberOfProjectPumpLists = 0
                        ReadPumpListsFromFile(FileNum)
                    End If

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[PUMP CONSTRAINT SETS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        With PumpConstraints
                            .ClearAllSets()
                            .ReadConstraintSetsFromFile(FileNum, ReturnVal)
                            If ReturnVal > 0 Then
                                DispErrMsg(StringToSearch)
                            End If
                        End With
                    End If

#End Region
#Region "Junctions"

                    StringToSearch = "Reading Junction Sizing Parameters"
                    FORMMDI.displayStatus(StringToSearch)

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[JUNCTION LISTS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        NumberOfProjectJctLists = 0
                        ReadJctListsFromFile(FileNum)
                    End If

                    ReturnVal = 0
                    NEWFindHeading(FileNum, "[JUNCTION CONSTRAINT SETS]", ReturnVal, False, False)
                    If ReturnVal = 0 Then
                        With JctConstraints
                            .ClearAllSets()
                            .ReadConstraintSetsFromFile(FileNum, ReturnVal)
                            If ReturnVal > 0 Then
                                DispErrMsg(StringToSearch)
                            End If
                        End With
                    End If
#End Region
                End If


#Region "Scenario Manager"

                StringToSearch = "Reading Scenario Manager Parameters"
                FORMMDI.displayStatus(StringToSearch)
                ' Files flagged as demo option 2 store this heading with two spaces between the
                ' words, so the lookup must use that spelling.
                If DemoOption2FileAndOptionAlreadySelected = True Then
                    SectionHeading = "[SCENARIO  MANAGER]"
                Else
                    SectionHeading = "[SCENARIO MANAGER]"
                End If
                NEWLoadHeadingData(FileNum, SectionHeading, ConcurrentUserCount, False, False, True)

                If ConcurrentUserCount > 0 Then
                    ' Unlike the preference sections, a scenario manager read error is fatal.
                    ' ReadAllScenarios returning -2 goes to CantLoadModel without a message here,
                    ' and any other nonzero result reports "Reading Scenario Parameters".
                    ScenarioMgr.ScenarioManagerRead(FileNum, AppNum, ConvFromVer, FileNumber, StringToSearch)
                    If Not String.IsNullOrEmpty(StringToSearch) Then
                        DispErrMsg(StringToSearch)
                        GoTo ProjData_Error
                    End If
                    ReturnVal = ScenarioMgr.ReadAllScenarios(FileNum, AppNum, ConvFromVer)
                    If ReturnVal = -2 Then
                        GoTo CantLoadModel
                    ElseIf ReturnVal <> 0 Then
                        StringToSearch = "Reading Scenario Parameters"
                        GoTo ProjData_Error
                    End If

                    Call ScenarioMgr.ClearDuplicateOutFiles()
                    ' Older appNumberFathom files convert each scenario's cost settings using the
                    ' CST flag read from [APPLICATION].
                    If AppNum = appNumbers.appNumberFathom And ConvFromVer <= 7 Then
                        For ScenIndex = 1 To ScenarioMgr.NumScenarios
                            ScenarioMgr.Scenario(ScenIndex).ConvertCostSettings(CSTUsed)
                        Next
                    End If
                End If
                ' This check runs even when the scenario heading was missing. Any single scenario
                ' whose pipe total is above MaxAllowedPipes aborts the whole load.
                For ScenIndex = 1 To ScenarioMgr.NumScenarios
                    If (ScenarioMgr.Scenario(ScenIndex).NumScenarioPipesTotal > MaxAllowedPipes) Then
                        StringToSearch = "The file contains one or more scenarios which exceeds the maximum number of pipes allowed (Max = " & ToSTR(MaxAllowedPipes) & ")."
                        GoTo ProjData_Error
                    End If
                Next ScenIndex

#End Region
#Region "Added Losses Read"

                StringToSearch = "Reading User Fittings & Losses"
                FORMMDI.displayStatus(StringToSearch)

                ' User fittings and losses, then raw data references, are read unconditionally
                ' after scenarios, which lets the references point at raw data sets read earlier.
                ComponentData.AddLossMgr.ReadUsedLosses(FileNum)

#End Region
#Region "Raw Data References"

                StringToSearch = "Reading Raw Data References"
                FORMMDI.displayStatus(StringToSearch)

                ComponentData.RawDataManager.ReadRawDataReferences(FileNum)

#End Region

#Region "Finish Setup"

StartupSetup:
                FORMMDI.displayStatus("Loading Scenario")

                ' The startup scenario is the saved InitialScenarioNum only when SaveLastScenario
                ' is set. ComplexityLevel 100 or more forces the base scenario and discards all
                ' others, and an out-of-range number falls back to 1; for example, 4 with three
                ' scenarios becomes 1. appNumberMercury and appNumberTitan files always start on
                ' scenario 1.
                If ComponentData.GeneralPref.SaveLastScenario <> 0 Then
                    ScenarioNum = ScenarioMgr.InitialScenarioNum
                Else
                    ScenarioNum = 1
                End If
                If ComplexityLevel < 100 Then
                Else
                    ScenarioNum = 1
                    ComponentData.ScenarioMgr.ClearAllButBaseScenario()
                End If
                If ScenarioNum < 1 Or ScenarioNum > ScenarioMgr.NumScenarios Then ScenarioNum = 1
                If (AppNum = appNumbers.appNumberMercury) Or (AppNum = appNumbers.appNumberTitan) Then
                    ScenarioNum = 1
                    ScenarioMgr.InitialScenarioNum = 1
                End If
                ' The choice is only offered when a non-base scenario would load, prompting is on,
                ' and the session is not in batch mode.
                If ScenarioNum > 1 And ComponentData.GeneralPref.PromptWhenOpening And Not BatchMode Then
                    Dim DLG_General_RadioButtons As General_RadioButtons_Form
                    DLG_General_RadioButtons = New General_RadioButtons_Form
                    With DLG_General_RadioButtons
                        .Text = "Startup Scenario"
                        .ShowCancel = False
                        .ShowRemember = True
                        .HelpID = 56
                        Message = "The active scenario when the model was saved was:" & vbCrLf & vbCrLf & Convert.ToChar(34) & TrimScenarioName(ComponentData.ScenarioMgr.Scenario(ScenarioNum).FullPath, 100) & Convert.ToChar(34)
                        Message = Message & vbCrLf & vbCrLf & "Which scenario would you like to load?"
                        .LBL_GeneralOptions.Text = Message
                        .NumOptions = 3
                        .OPT_GeneralOptions_Option1.Text = "Most Recent Active Scenario"
                        .OPT_GeneralOptions_Option2.Text = "The Base Scenario"
                        .OPT_GeneralOptions_Option3.Text = "Open Scenario Manager"
                        .OPT_GeneralOptions_Option1.Checked = True
                        .ArrangeForm(False)
                        .SetTimer()
                        ' The default cursor is shown while the dialog is up, and the wait cursor
                        ' is restored for the rest of the load.
                        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        DialogRetVal = .ShowDialog(FORMMDI)
                        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                        ' OptChosen counts from 0 as the code reads it: 0 keeps the saved
                        ' scenario, 1 or a non-OK close picks the base scenario, and 2 opens the
                        ' scenario manager.
                        If DialogRetVal <> DialogResult.OK Or .OptChosen = 1 Then
                            ScenarioNum = 1
                        ElseIf .OptChosen = 2 Then
                            Dim CurrMgr As ScenarioMgr_Form = New ScenarioMgr_Form
                            ' Opening the scenario manager sets ScenarioNum to 0, so no scenario
                            ' is set below; only the tree control is initialised.
                            ScenarioMgr.InitialScenarioNum = ScenarioNum
                            CurrMgr.FormUsage = 1
                            DialogRetVal = CurrMgr.ShowDialog()
                            ScenarioNum = 0
                        End If
                        ' Remembering the choice turns the prompt off and saves SaveLastScenario
                        ' as True only for option 0, then writes the general preferences to the
                        ' INI file.
                        If .CHK_RememberSelection.Checked Then
                            ComponentData.GeneralPref.PromptWhenOpening = False
                            If .OptChosen = 0 Then
                                ComponentData.GeneralPref.SaveLastScenario = True
                            Else
                                ComponentData.GeneralPref.SaveLastScenario = False
                            End If
                            Write_INI_GeneralPref()
                        End If
                    End With

                End If

                If (ScenarioNum > 0) Then
                    CurrentFileName = ScenarioMgr.Scenario(ScenarioNum).FullPath
                    If Not SolveMod.ErrorTrap Then On Error GoTo 0 'Not sure why this is necessary, but somewhere along the way an error handler is turned on
                    ' SetScenario returns an error text. "Update Base Scenario Fluid" is handled
                    ' here by recording the status and loading the base scenario; any other
                    ' non-empty text goes to ProjData_Error after the tree control has been
                    ' initialised.
                    StringToSearch = ScenarioMgr.SetScenario(CurrentFileName)
                    If (StringToSearch = "Update Base Scenario Fluid") Then
                        ModelLoadError = ModelLoadErrorEnum.FluidUpdateInBaseScenario
                        StringToSearch = ""
                        ScenarioNum = 1
                        CurrentFileName = ScenarioMgr.Scenario(ScenarioNum).FullPath
                        ScenarioMgr.LoadNewScenario(CurrentFileName, False, False)
                    End If
                    FORMMDI.ScenarioMgrControl1.initialize()
                    FORMMDI.ScenarioMgrControl1.FindScenarioNode(CurrentFileName, True)
                    If (String.IsNullOrEmpty(StringToSearch) = False) Then
                        GoTo ProjData_Error
                    Else
                    End If
                Else
                    FORMMDI.ScenarioMgrControl1.initialize()
                End If
                'End of load----------------------------------------------------------
                StringToSearch = "Reference Data"
                ' Reference data is read from the still-open file, so the handle can only be
                ' closed after this call succeeds.
                LoadReference(FileNum, ErrorFlag)
                If (ErrorFlag = -1) Then GoTo ProjData_Error
                NewFileClose(FileNum)
                ' Scenario 1 is always current for appNumberMercury and appNumberTitan files,
                ' since the startup logic forces it. Size groups and cost groups are built before
                ' links are reset from the custom size groups, and pipe materials on range sets
                ' are converted last.
                If (AppNum = appNumbers.appNumberMercury) Or (AppNum = appNumbers.appNumberTitan) Then
                    If (ScenarioMgr.CurrentNumber = 1) Then
                        CreateCommonSizeGroupsFromMercuryLinks()
                        CreateMaximumCostGroupsFromMercury()
                        ResetLinksFromCustomSizeGroups(False, -1, -1, -1, False)
                        ConvertMercuryTitanPipeMaterialsOnRangeSets()
                    End If
                End If
                FORMMDI.displayStatus("Setting Up Workspace Objects")
                SetupWorkspaceObjects()
                ' An accepted rename replaces the last three characters of both name and path, for
                ' example "model.pvc" becomes "model.fth". The model is then flagged as not saved,
                ' so the new name is written on the next save.
                If (PvCVersion = True) Then
                    'File is an older format so give option to save in new .fth format
                    Dim FileNumList As String
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    FileNumList = "When the file is saved it will be in " & AFTAppNameVer & " format. " & _
                        "Do you want to rename the file with .FTH extension?"
                    Ans = ShowMessage(FileNumList, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If (Ans = DialogResult.Yes) Then
                        ProjectName = ProjectName.Substring(0, ProjectName.Length - 3) & "fth"
                        ProjectPathName = ProjectPathName.Substring(0, ProjectPathName.Length - 3) & "fth"
                        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
                    End If
                End If
                ' The status bar ends showing the loaded scenario's name, replacing the
                ' per-section progress text.
                FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: "))

#End Region
                Exit Sub
' StringToSearch holds the stage being read when the failure happened, so the message tells which
' section failed, followed by the version and build. The file is closed, a new empty model
' replaces the partial one, and ErrorFlag is set to -1.
ProjData_Error: 'ERROR------------------------------------------------------------

                Message = "An error occurred reading file into " & AFTAppName & "."
                FORMMDI.displayStatus(Message)
                If (Err.Number > 0) Then Message = Message & vbCrLf & vbCrLf & Err.Description & vbCrLf
                Message = Message & vbCrLf & StringToSearch
                Message = Message & vbCrLf & AFTAppName & " " & GetAppVersionString(9) & " - Build " & GetAppVersionString(8)
                ShowMessage(Message)
                NewFileClose(FileNum)
                FORMMDI.MNU_FileNew()
                ErrorFlag = -1
                Exit Sub

' Reached when ReadAllScenarios returns -2; no message is shown from here, and the file is closed
' and ErrorFlag set to -1 without resetting to a new model.
CantLoadModel: 'Version Not Supported-------------------------------------------
                FileClose(FileNum)
                ErrorFlag = -1
                Exit Sub

            End If
        End If

    End Sub

#End Region


#End Region

End Module
