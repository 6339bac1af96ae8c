' Converts a model file written by another application or an older version into the running
' application. ConvertFileOnReadIn first asks the user to confirm and reads module flags from the
' [APPLICATION] section. It then reads the file's sections in a fixed order: raw data, then
' workspace, parameter and unit preferences, then optional annotation, bookmark, group, alert,
' event, export and sizing sections, and finally scenarios and reference data. ErrorFlag comes
' back 0 when loaded, 1 when the user cancels and -1 on failure; failures from the scenario stage
' on all end at the ReadError label. SaveFontPref and SaveMDPref append "Key= value" lines to an
' already open output, and the two save dialogs write graph data as delimited text or the graph as
' an image.
#Region "Imports"
Imports System.Text
Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports DevExpress.Spreadsheet
Imports DevExpress.Spreadsheet.Chart
Imports EGIS.ShapeFileLib
Imports EGIS.Controls
Imports Northwoods.Go

Imports MatLibFathom12V.MatBase
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraBars
Imports DevExpress.Export.Xl
Imports System.Web.UI.WebControls
#End Region 'Imports

Partial Module Dialog_Mod

    Private Sub ConvertFileOnReadIn(ByVal FileNum As Integer _
            , ByVal OrigFileAppNum As appNumbers _
            , ByVal OrigFileVer As Single _
            , ByRef ErrorFlag As Integer)

        'OrigFileAppNum is the number of the application for which the file was created
        'oriFileVer is the number of the original version of the application the existing file
        ' was created for
        'ErrorFlag set to 1 if user cancels opening this old type file
        '         set to -1 if some error occurs while trying to open the file

        Dim FileSection As String
        Dim Heading As String
        Dim Temp As String
        Dim WarnMsg1 As String
        Dim WarnMsg2 As String
        Dim ProjectNameLength As Integer
        Dim LinePosition As Integer
        Dim HeadingPosition As Integer

        ' ErrorFlag is ByRef and is cleared first, so every early exit below leaves exactly one of
        ' 0, 1 or -1 in it.
        ErrorFlag = 0
        ' StartingPosition is never changed in this method, so each preference reader below
        ' receives 0.
        Dim StartingPosition As Integer = 0

        ' The three listed application numbers get "an" and all others get "a", so the article
        ' agrees with the app name that follows.
        If OrigFileAppNum = appNumbers.appNumberArrow Or OrigFileAppNum = appNumbers.appNumberImpulse Or OrigFileAppNum = appNumbers.appNumberXStream Then
            WarnMsg1 = "You are trying to open an " & Common_Mod.GetAppNameFromNumber(OrigFileAppNum)
        Else
            WarnMsg1 = "You are trying to open a " & Common_Mod.GetAppNameFromNumber(OrigFileAppNum)
        End If
        WarnMsg2 = "Some data may not be able to be converted. Do you want to continue?"

        ' The prompt names the source app, its version formatted with one decimal (7 becomes
        ' "7.0", 10.5 stays "10.5"), and the app that is currently running.
        WarnMsg1 = WarnMsg1 _
                & " " & CStr(Format(OrigFileVer, "##.0")).Trim & " file in " _
                & Common_Mod.GetAppNameFromNumber(Common_Mod.GetAppNumber("")) _
                & ". " & WarnMsg2

        ' Button2 is the default, so pressing Enter answers No and nothing is read.
        If ShowMessage(WarnMsg1 _
                , MessageBoxButtons.YesNo _
                , MessageBoxIcon.Exclamation _
                , , , MessageBoxDefaultButton.Button2) = DialogResult.No Then
            'Don't open file
            ErrorFlag = 1

            ' This return happens before any section is read, and the file is not closed here.
            Exit Sub
        End If

        Heading = "[APPLICATION]"
        ' GetInputLine is not given a file number, so the key lookups below read from the heading
        ' data this call loads; loading another heading first would point them at a different
        ' section.
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)

        'Check if file is CST or Transient Flow Module
        Dim isCST As Boolean = False
        Dim isGSC As Boolean = False
        Dim isXTS As Boolean = False
        Dim isSSL As Boolean = False
        Dim isPFA As Boolean = False
        Dim isAPS As Boolean = False
        Dim isANS As Boolean = False

        ' Only files with this app number at version 7 or lower are checked for the CST Use key;
        ' for every other file isCST stays False.
        If OrigFileAppNum = appNumbers.appNumberFathom And OrigFileVer <= 7 Then
            Heading = "CST Use"
            Call GetInputLine(Heading, LinePosition, Temp, FileSection)
            If LinePosition > 0 Then
                isCST = CBoolean(Temp)
            Else
                'Assume Steady-state
                isCST = False
            End If
        End If

        'Determine which modules are needed for this file
        Heading = "GSC Use"
        ' Each module key follows the same rule: a positive LinePosition means the key was found
        ' and its text is converted with CBoolean, otherwise that module flag stays False.
        Call GetInputLine(Heading, LinePosition, Temp, FileSection)
        If LinePosition > 0 Then
            isGSC = CBoolean(Temp)
        Else
            'Assume not
            isGSC = False
        End If


        Heading = "XTS Use"
        Call GetInputLine(Heading, LinePosition, Temp, FileSection)
        If LinePosition > 0 Then
            isXTS = CBoolean(Temp)
        Else
            'Assume not
            isXTS = False
        End If

        Heading = "SSL Use"
        Call GetInputLine(Heading, LinePosition, Temp, FileSection)
        If LinePosition > 0 Then
            isSSL = CBoolean(Temp)
        Else
            'Assume not
            isSSL = False
        End If

        Heading = "PFA Use"
        Call GetInputLine(Heading, LinePosition, Temp, FileSection)
        If LinePosition > 0 Then
            isPFA = CBoolean(Temp)
        Else
            'Assume not
            isPFA = False
        End If

        Heading = "APS Use"
        Call GetInputLine(Heading, LinePosition, Temp, FileSection)
        If LinePosition > 0 Then
            isAPS = CBoolean(Temp)
        Else
            'Assume not
            isAPS = False
        End If

        Heading = "ANS Use"
        Call GetInputLine(Heading, LinePosition, Temp, FileSection)
        If LinePosition > 0 Then
            isANS = CBoolean(Temp)
        Else
            'Assume not
            isANS = False
        End If

        ' When the needed modules can't be set up, the model is cleared and the file is closed
        ' with NewFileClose, and the method returns -1 without going through ReadError, so no
        ' read-error message is shown from here.
        If Not SetupNeededModules(isGSC, isXTS, isSSL, isAPS, isANS, isPFA) Then
            Workspace_Mod.ClearModelObjects()
            ModelFileRead_Mod.NewFileClose(FileNum)
            ErrorFlag = -1
            Exit Sub
        End If

        FileSection = "Reading Raw Data Sets"
        ' Raw data sets are read before any preference section; their references are read only
        ' near the end, after the scenarios have loaded.
        ComponentData.RawDataManager.ReadAllRawDataSets(FileNum)

        ' The section header text comes from the first database object rather than from a literal,
        ' unlike the bracketed headings further down.
        Heading = ComponentData.DatabaseObj(1).GetDBSectionHeader(5, False)
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        ' For the sections located with NEWLoadHeadingData, a positive ProjectNameLength means the
        ' heading was found.
        If ProjectNameLength > 0 Then
            WorkspacePrefRead(StartingPosition, FileSection)
            WorkspaceFlowSymbolRead(StartingPosition, FileSection)
        Else
            FileSection = "Can't find " & CStr(Heading) & " heading"
        End If

        ' A non-empty FileSection after the read is treated as a failure message, and a missing
        ' heading also leaves it non-empty, so in both cases the error is shown and defaults are
        ' loaded instead of stopping the load.
        If Not String.IsNullOrEmpty(FileSection) Then
            'New workspace preferences not found, so initialize to default values
            DispErrMsg(FileSection)
            LoadWorkspacePrefDefaults()
        End If

        Heading = ComponentData.DatabaseObj(1).GetDBSectionHeader(7, False)
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            ParamPrefRead(StartingPosition, FileSection)
        Else
            FileSection = "Can't find " & CStr(Heading) & " heading"
        End If

        If Not String.IsNullOrEmpty(FileSection) Then
            'New parameter preferences not found, so initialize to default values
            DispErrMsg(FileSection)
            LoadParamPrefDefaults()
        End If

        Heading = ComponentData.DatabaseObj(1).GetDBSectionHeader(8, False)
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            UnitPrefRead(StartingPosition, FileSection, False)
            ' If the unit read into slot 24 is not recognized by UnitsExist, that slot falls back
            ' to "seconds" so a later lookup does not meet an unknown unit.
            If Not UnitsExist(ComponentData.ParameterData.PreferredUnits(24)) Then ComponentData.ParameterData.PreferredUnits(24) = "seconds"
        Else
            FileSection = "Can't find " & CStr(Heading) & " heading"
        End If

        If Not String.IsNullOrEmpty(FileSection) Then
            'New unit preferences not found, so initialize to default values
            DispErrMsg(FileSection)
            LoadUnitPrefDefaults()
        End If

        FileSection = "Reading Annotations"
        Heading = "[ANNOTATIONS]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        ' The optional sections from here on share one rule: if the heading is absent nothing
        ' happens, and if the reader leaves FileSection non-empty the message is shown but loading
        ' continues.
        If ProjectNameLength > 0 Then
            Call ComponentData.AnnotationMgr.ReadAllAnnotations(FileNum, FileSection, OrigFileAppNum, OrigFileVer)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
            End If
        Else
            'This section not in file, ok
        End If

        FileSection = "Reading Bookmarks"
        Heading = "[BOOKMARKS]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            ComponentData.Bookmarks.ReadAllBookmarks(FileNum, FileSection)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
            End If
        Else
            'This section not in file, ok
        End If

        FileSection = "Reading Groups"
        Heading = "[GROUPS]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            Call ComponentData.WkspGroups.ReadAllGroups(FileNum, FileSection)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
            End If
        Else
            'This section not in file, ok
        End If

        FileSection = "Reading Design Alerts"
        Heading = "[DESIGN ALERTS]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            Call ComponentData.DesignAlertMgr.ReadAllDesignAlerts(FileNum, True, FileSection)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
            End If
            ' Alert sets are adjusted for the current app whenever the section exists, even if the
            ' read above reported an error.
            Call ComponentData.DesignAlertMgr.MakeAllDASetsValidForApp()
        Else
            'This section not in file, ok
        End If

        FileSection = "Reading Events"
        ' FileSection doubles as the status-bar text, so the same string serves as the progress
        ' label and as the default error text.
        FORMMDI.displayStatus(FileSection)
        Heading = "[EVENT LISTS]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            ReadAllEvents(FileNum, FileSection)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
            End If
        Else
            'This section not in file, ok
        End If
        FileSection = "Reading Excel Export Data"
        FORMMDI.displayStatus(FileSection)
        Heading = "[EXCEL EXPORT DATA]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            ExcelExportMgr.ReadAllExcelExportData(FileNum, FileSection)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
            End If
        Else
            'This section not in file, do the next step in sequence
        End If

        'New Pipe Size optimization data ranges after version 8 files
        FileSection = "Reading Pipe Sizing Parameters"
        Heading = "[PIPE SIZE RANGES]"
        ' NEWFindHeading uses the opposite convention from NEWLoadHeadingData: a HeadingPosition
        ' of 0 means the heading was found.
        Call NEWFindHeading(FileNum, Heading, HeadingPosition, False, False)
        If HeadingPosition = 0 Then
            'Found this section
            Optimization_Mod.NumberOfProjectPipeSizeRanges = 0
            Call Optimization_Mod.ReadPipeSizeRangesFromFile(FileNum, OrigFileAppNum, OrigFileVer)
        End If
        ' HeadingPosition is set back to 0 before each search, so a value left by the previous
        ' search or read doesn't carry into the next test.
        HeadingPosition = 0
        Heading = "[PIPE CONSTRAINT SETS]"
        Call NEWFindHeading(FileNum, Heading, HeadingPosition, False, False)
        If HeadingPosition = 0 Then
            'Found this section
            With Optimization_Mod.PipeConstraints
                Call .ClearAllSets()
                ' The constraint reader reuses HeadingPosition as its result, and a value above 0
                ' means the read failed.
                Call .ReadConstraintSetsFromFile(FileNum, HeadingPosition)
                If HeadingPosition > 0 Then
                    'Error reading
                    DispErrMsg(FileSection)
                End If
            End With
        End If

        'CV Lists and Constraints
        FileSection = "Reading Control Valve Sizing Parameters"
        HeadingPosition = 0

        Heading = "[CONTROL VALVE LISTS]"
        Call NEWFindHeading(FileNum, Heading, HeadingPosition, False, False)
        ' Control valve lists are read before their constraint sets, the same order used for pipes
        ' above and junctions below.
        If HeadingPosition = 0 Then
            'Found this section
            Optimization_Mod.NumberOfProjectCVLists = 0
            Call Optimization_Mod.ReadCVListsFromFile(FileNum)
        End If
        HeadingPosition = 0

        Heading = "[CONTROL VALVE CONSTRAINT SETS]"
        Call NEWFindHeading(FileNum, Heading, HeadingPosition, False, False)
        If HeadingPosition = 0 Then
            'Found this section
            With Optimization_Mod.CVConstraints
                Call .ClearAllSets()
                Call .ReadConstraintSetsFromFile(FileNum, HeadingPosition)
                If HeadingPosition > 0 Then
                    'Error reading
                    DispErrMsg(FileSection)
                End If
            End With
        End If

        'Junction Lists and Constraints
        FileSection = "Reading Junction Sizing Parameters"
        HeadingPosition = 0

        Heading = "[JUNCTION LISTS]"

        Call NEWFindHeading(FileNum, Heading, HeadingPosition, False, False)
        If HeadingPosition = 0 Then
            'Found this section
            Optimization_Mod.NumberOfProjectJctLists = 0
            Call Optimization_Mod.ReadJctListsFromFile(FileNum)
        End If
        HeadingPosition = 0

        Heading = "[JUNCTION CONSTRAINT SETS]"
        Call NEWFindHeading(FileNum, Heading, HeadingPosition, False, False)
        If HeadingPosition = 0 Then
            'Found this section
            With Optimization_Mod.JctConstraints
                Call .ClearAllSets()
                Call .ReadConstraintSetsFromFile(FileNum, HeadingPosition)
                If HeadingPosition > 0 Then
                    'Error reading
                    DispErrMsg(FileSection)
                End If
            End With
        End If

        FileSection = "Reading Scenario Manager Parameters"
        Heading = "[SCENARIO MANAGER]"
        NEWLoadHeadingData(FileNum, Heading, ProjectNameLength)
        If ProjectNameLength > 0 Then
            ' Scenario data is read with the original app number and version so that it can be
            ' converted.
            Call ComponentData.ScenarioMgr.ScenarioManagerRead(FileNum, OrigFileAppNum, OrigFileVer, StartingPosition, FileSection)
            If Not String.IsNullOrEmpty(FileSection) Then
                DispErrMsg(FileSection)
                ' Setting -1 here skips both blocks below, so control falls through to ReadError,
                ' which shows FileSection again, clears the model and closes the file.
                ErrorFlag = -1
            Else
                'Read MD Network Scenarios
                HeadingPosition = ComponentData.ScenarioMgr.ReadAndConvertAllScenarios(FileNum, OrigFileAppNum, OrigFileVer)
                If HeadingPosition <> 0 Then
                    FileSection = "Reading Scenario Parameters"
                    ErrorFlag = -1
                Else
                    ' Duplicate output files are cleared only after every scenario has been read
                    ' and converted without error.
                    Call ComponentData.ScenarioMgr.ClearDuplicateOutFiles()
                End If
            End If
        Else
            'This section not in file, Assume not using MD
        End If

        If ErrorFlag <> -1 Then
            ' Every scenario is checked against MaxAllowedPipes. The first one over the limit
            ' goes to the error message below, which clears the model and sets ErrorFlag.
            For I As Integer = 1 To ComponentData.ScenarioMgr.NumScenarios
                If ComponentData.ScenarioMgr.Scenario(I).NumScenarioPipesTotal > MaxAllowedPipes Then
                    FileSection = "The file contains one or more scenarios which exceeds the maximum number of pipes allowed (Max = " & ToSTR(MaxAllowedPipes) & ")."
                    GoTo ReadError
                End If
            Next

            ' Raw data references are read only after every scenario passes the pipe-count limit.
            FileSection = "Reading Raw Data References"
            ComponentData.RawDataManager.ReadRawDataReferences(FileNum)

            ' The first scenario is made current, and SetScenario returns an error string, empty
            ' meaning success, before the reference data is loaded into it.
            Dim scen As String = ComponentData.ScenarioMgr.Scenario(1).FullPath
            FileSection = ComponentData.ScenarioMgr.SetScenario(scen)
            If String.IsNullOrEmpty(FileSection) Then
                FileSection = "Reference Data"
                Call LoadReference(FileNum, ErrorFlag)
            Else
                ErrorFlag = -1
            End If
        End If

        ' LoadReference may leave ErrorFlag at 0 or 1, and both count as success here; a 1 at this
        ' point can't be a user cancel, because a cancel returned at the first prompt.
        If ErrorFlag <> -1 Then
            Dim mResult As DialogResult
            Dim msg As String

            'Close file
            FileClose(FileNum)

            System.Windows.Forms.Cursor.Current = Cursors.Default
            msg = "When the file is saved it will be in " & AFTAppNameVer & " format. "
            msg = msg & "Do you want to rename the file with .FTH extension?"
            mResult = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, , , MessageBoxDefaultButton.Button2)
            If mResult = DialogResult.Yes Then
                ' The last three characters of the name are replaced, so "model.abc" becomes
                ' "model.fth"; only a Yes answer changes ProjectName and ProjectPathName and sets
                ' the saved flag.
                ProjectName = ProjectName.Substring(0, ProjectName.Length - 3) & "fth"
                ProjectPathName = ProjectPathName.Substring(0, ProjectPathName.Length - 3) & "fth"
                ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
            End If

            OutputData.JustLoaded = -1
            ' A file with no reference section (LoadReference's 1) is loaded all the same.
            ErrorFlag = 0

            Exit Sub
        End If

' This label is reached either by the GoTo from the pipe-limit check or by falling through when
' ErrorFlag is -1 after the scenario, SetScenario or LoadReference steps.
ReadError: 'Error encountered reading file
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Dim DispMsg As New StringBuilder

        DispMsg.Append("An Error occurred reading file into ").Append(RENVEVIAAppName).AppendLine(".")
        ' Err.Description is added only when the Err object holds a positive error number; most
        ' failures here set none, so only FileSection explains them.
        If Err.Number > 0 Then
            DispMsg.AppendLine()
            DispMsg.AppendLine(Err.Description)
        End If
        DispMsg.AppendLine()
        DispMsg.AppendLine(FileSection)

        DispMsg.AppendLine()
        ' The version and build strings are added so the message identifies the running build.
        DispMsg.AppendLine(RENVEVIAAppName & " " & GetAppVersionString(9) & " - Build " & GetAppVersionString(8))

        ShowMessage(DispMsg _
                , MessageBoxButtons.OK _
                , MessageBoxIcon.Exclamation _
                , , , MessageBoxDefaultButton.Button1)

        ' The partly loaded model is cleared before the file is closed, so no half-converted data
        ' is left in the workspace.
        Workspace_Mod.ClearModelObjects()

        'Close file
        FileClose(FileNum)

        ErrorFlag = -1
    End Sub


    Private Sub SaveFontPref(ByVal FileNum As Integer)
        'Save font preferences to currently open text file

        PrintLine(FileNum, "Font Name= " & GlobalDeclarations.PrintFontName)
        ' Each line uses the "Key= value" form that SaveMDPref also writes; only the size goes
        ' through CDecimalWrite.
        PrintLine(FileNum, "Font Size= " & CDecimalWrite(ToSTR(GlobalDeclarations.PrintFontSize)))
        PrintLine(FileNum, "Font Bold= " & ToSTR(GlobalDeclarations.PrintFontBold))
        PrintLine(FileNum, "Font Italic= " & ToSTR(GlobalDeclarations.PrintFontItalic))

    End Sub

    Friend Sub SaveGraphDataDialog(Optional Separator As String = vbTab)
        'display the dialog box for selecting file name to save graph data in

        Dim Title As String
        Dim FileFilter As String
        Dim DefaultExt As String
        Dim FileSpec As String
        Dim dlgResult As DialogResult
        Dim DispMsg As String
        Dim StrWriter As StreamWriter

        Title = "Save Graph Data As"
        ' Only a comma separator offers csv as the first filter; a tab, the default, or any other
        ' separator gets text and dat filters with .txt as the default.
        If Separator = "," Then
            FileFilter = "csv (*.csv)|*.csv|Data (*.dat)|*.dat|Text (*.txt)|*.txt"
            DefaultExt = ".csv"
            FileSpec = "*.csv"
        Else
            FileFilter = "Text (*.txt)|*.txt|Data (*.dat)|*.dat"
            DefaultExt = ".txt"
            FileSpec = "*.txt"
        End If

        dlgResult = DisplaySaveFileDialog(Title, FileFilter, DefaultExt, FileSpec)
        If dlgResult = DialogResult.OK Then

            Try
                ' The file name is read from FORMMDI.CMDialogSave once DisplaySaveFileDialog has
                ' returned OK, and the whole graph text is built by CopyGraphDataToStr before it
                ' is written.
                StrWriter = New StreamWriter(FORMMDI.CMDialogSave.FileName)
                DispMsg = CopyGraphDataToStr(Separator:=Separator)
                StrWriter.Write(DispMsg)
                StrWriter.Close()
            Catch Except As Exception
                ' Any exception from creating the file, building the text or writing it is shown
                ' to the user instead of being passed to the caller.
                ShowMessage(Except)
            End Try
        End If
    End Sub

    Friend Sub SaveGraphDialog()
        'display the dialog box for selecting file name to save graph in

        Dim Title As String
        Dim FileFilter As String
        Dim DefaultExt As String
        Dim FileSpec As String
        Dim DlgResult As DialogResult


        Title = "Save Graph As"
        FileFilter = "Bitmap (*.bmp)|*.bmp|GIF (*.gif)|*.gif|JPEG (*.jpg)|*.jpg|MetaFile (*.wmf)|*.wmf"
        DefaultExt = ".jpg"
        FileSpec = "*.jpg"

        DlgResult = DisplaySaveFileDialog(Title, FileFilter, DefaultExt, FileSpec)
        If DlgResult = DialogResult.OK Then
            Dim ImgFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg
            ' The extension is lower-cased before matching, so "plot.GIF" is saved as GIF, while
            ' .jpg and any extension not listed keep the JPEG default.
            Select Case LCase(System.IO.Path.GetExtension(FORMMDI.CMDialogSave.FileName))
                Case ".bmp" : ImgFormat = System.Drawing.Imaging.ImageFormat.Bmp
                Case ".gif" : ImgFormat = System.Drawing.Imaging.ImageFormat.Gif
                Case ".wmf" : ImgFormat = System.Drawing.Imaging.ImageFormat.Wmf
            End Select
            FORMGraph.GRA_Data.ExportToImage(
                    FORMMDI.CMDialogSave.FileName _
                    , ImgFormat)
        End If

    End Sub

    Friend Sub SaveMDPref(ByVal StreamWriter As StreamWriter)
        'Save master database preferences to existing file
        Dim Junctiontype As Integer
        Dim HeadingText As String
        Dim I As Integer

        StreamWriter.WriteLine("Pipe Parameters= " & GeneralPipeDataObj.BuildMDParams())

        ' The 29 junction types are all checked, but only those valid for the current app are
        ' written, each as a line such as "Junction Parameters(3)= ...".
        For Junctiontype = 1 To 29 '.dim of .jcttype and .jctdata arrays 
            If IsJctTypeValidForApp(Junctiontype) Then
                HeadingText = "Junction Parameters(" & ToSTR(Junctiontype) & ")"
                StreamWriter.WriteLine(HeadingText & "= " & AllJctTypeObj.BuildMDParams(Junctiontype))
            End If
        Next

        StreamWriter.WriteLine("MDDisplayType= " & ToSTR(ComponentData.MDPref.MDDisplayType))

        ' The colour count is written first and is followed by each colour as an OLE colour
        ' integer, so two colours give "MDScenario Colors= 2,c1,c2".
        HeadingText = "MDScenario Colors= " & ToSTR(ComponentData.MDPref.NumScenarioColors)
        For I = 1 To ComponentData.MDPref.NumScenarioColors
            HeadingText = HeadingText & "," & ToSTR(ColorTranslator.ToOle(ComponentData.MDPref.ScenarioColors(I)))
        Next
        StreamWriter.WriteLine(HeadingText)

        ' Grid and change colours are also written as OLE colour integers through
        ' ColorTranslator.ToOle, not as colour names.
        HeadingText = "GridHeaderColor= " & ToSTR(ColorTranslator.ToOle(ComponentData.MDPref.HeaderColor))
        StreamWriter.WriteLine(HeadingText)
        HeadingText = "GridFixedColumnColor= " & ToSTR(ColorTranslator.ToOle(ComponentData.MDPref.FixedColColor))
        StreamWriter.WriteLine(HeadingText)
        ' ShowGridsBW goes through CBooleanWrite, while the other flags below are written with
        ' ToSTR alone.
        HeadingText = "ShowGridsBW= " & CBooleanWrite(ToSTR(ComponentData.MDPref.ShowGridsBW))
        StreamWriter.WriteLine(HeadingText)

        StreamWriter.WriteLine("MDChangeType= " & ToSTR(ComponentData.MDPref.DataChangeType))
        StreamWriter.WriteLine("MDChangeColor= " & ToSTR(ColorTranslator.ToOle(ComponentData.MDPref.DataChangeColor)))

        StreamWriter.WriteLine("PipeElevStyle= " & ToSTR(ComponentData.MDPref.PipeElevStyle))

        StreamWriter.WriteLine("ShowJctCurveData= " & ToSTR(ComponentData.MDPref.ShowJctRawData))
        StreamWriter.WriteLine("ShowDesignAlerts= " & ToSTR(ComponentData.MDPref.ShowDesignAlerts))

        StreamWriter.WriteLine("IncludeBillOfMaterials= " & ToSTR(ComponentData.MDPref.IncludeBillOfMaterials))

        StreamWriter.WriteLine("Show Jct Connectors= " & ToSTR(ComponentData.MDPref.ShowJctConnectors))
    End Sub

End Module
