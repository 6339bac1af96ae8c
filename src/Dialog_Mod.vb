' Provides dialog, help and model-file routines for the main application: opening video and help
' pages, picking fonts, exporting output to PDF, warning about pipe materials whose library data
' changed, copying database sections between files, and locking model files. Model-file locking
' works as a pair: LockBuildFile records the locked path in ProjectPathNamePrev and writes a
' hidden lock file whose name comes from ProjectPathNameLocked, and UnlockBuildFile later deletes
' that same file and clears ProjectPathNamePrev. Font routines share the single FontDialog held by
' FORMMDI, so limits set by one call stay on that dialog for the next. File readers depend on a
' heading search having positioned the open file first.
Option Strict Off
Option Explicit On

Imports System.Text
Imports C1.Win.C1FlexGrid.Classic

Partial Module Dialog_Mod

    ''' <summary>
    ''' Launches the web videos.
    ''' </summary>
    ''' <param name="UnitsType">Type of the units.</param>
    ''' <returns><c>true</c> if successful, <c>false</c> otherwise.</returns>
    Friend Function LaunchWebVideos(UnitsType As Units_Mod.unitsystemEnum) As Boolean

        ' The address is chosen only by the unit system: English and SI each get their own
        ' quick-start page, and Both gets the general tutorial list.
        Dim ExamplesFileName As String
        Select Case UnitsType
            Case Units_Mod.unitsystemEnum.unitsystemEnglish
                ExamplesFileName = "https://www.vendor.example/quickstart-1?utm_source=f12&utm_medium=full&utm_campaign=hlp_menuclick"
            Case Units_Mod.unitsystemEnum.unitsystemSI
                ExamplesFileName = "https://www.vendor.example/quickstart-1-si?utm_source=f12&utm_medium=full&utm_campaign=hlp_menuclick"
            Case Units_Mod.unitsystemEnum.unitsystemBoth
                ExamplesFileName = "https://www.vendor.example/products/video-tutorials"
        End Select

        ' The chosen address is passed to LaunchApp, and its Boolean result becomes this
        ' function's result.
        Return LaunchApp(ExamplesFileName, 1, False, "")

    End Function
    ''' <summary>
    ''' Saves the output to a PDF file.
    ''' </summary>
    ''' <param name="FileName">FileName to save to</param>
    Friend Sub SaveOutputPDFFile(FileName As String)

        ' Output sections, and optionally input sections, are laid out as content on a new diagram
        ' that is printed with its export target set to PDF.
        Dim PrintForm As New Print_Form
        Dim aftdiagram As New AFTDiagram
        ' Output formatting decides both the section-new-page flag and whether the input sections
        ' print first; the font of the output format is used for every section, input ones
        ' included.
        Dim LocalFormat As PrintFormatProps = FORMOutput.PrintFormat
        Dim YHeader As Single = 10
        Dim LocalFormatIn As PrintFormatProps
        'Setup printing font for Output
        FORMOutput.SetupPrintFormatting()

        aftdiagram.AFTCustomPagePrinting = True
        aftdiagram.AFTCustomPrintSectionNewPage = LocalFormat.PrintSectionNewPage
        ' The diagram works on a clone of the saved PDF page settings, so the filename and export
        ' type set below do not touch the stored configuration until it is written back after
        ' printing.
        aftdiagram.AFTPageConfiguration = PrintPageConfigs(ExportEnum.pdf).Clone()

        ' When extra model data is requested, the input General, Pipe and Junction sections are
        ' laid out before the output ones, each SetContent call receiving the same YHeader
        ' variable.
        If LocalFormat.PrintModelDataExtra Then  ' Extra Printing
            LocalFormatIn = FORMInput.PrintFormat
            'Setup printing font for Pipe/Junction
            FORMInput.SetupPrintFormatting()

            SetContent(LocalFormatIn.General, aftdiagram, YHeader, LocalFormat.Font)
            SetContent(LocalFormatIn.Pipe, aftdiagram, YHeader, LocalFormat.Font)
            SetContent(LocalFormatIn.Junction, aftdiagram, YHeader, LocalFormat.Font)
        End If
        ' The output sections follow in the same General, Pipe, Junction order as the input
        ' sections.
        SetContent(LocalFormat.General, aftdiagram, YHeader, LocalFormat.Font)
        SetContent(LocalFormat.Pipe, aftdiagram, YHeader, LocalFormat.Font)
        SetContent(LocalFormat.Junction, aftdiagram, YHeader, LocalFormat.Font)

        ' An empty GoText is added to the diagram document after all the content, just before the
        ' page settings are finalised and printing starts.
        aftdiagram.Document.Add(New Northwoods.Go.GoText)
        'Print the current page
        aftdiagram.AFTPageConfiguration.Filename = FileName
        aftdiagram.AFTPageConfiguration.ExportAs = ExportEnum.pdf
        aftdiagram.Print()
        ' The page configuration, now carrying this file name, is cloned back into
        ' PrintPageConfigs so the next PDF export starts from these settings.
        PrintPageConfigs(ExportEnum.pdf) = aftdiagram.AFTPageConfiguration.Clone()

    End Sub

    Friend Sub FontSelectDialogGeneral(ByRef LocalFont As System.Drawing.Font, ByRef CancelOp As Boolean)

        ' Each flag starts as Regular, which is the zero value of FontStyle, so a flag that stays
        ' unset adds nothing when the four are combined with Or.
        Dim fontstyle0 As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
        Dim fontstyle1 As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
        Dim fontstyle2 As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
        Dim fontstyle3 As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular

        CancelOp = False

        Try

            Dim CMDialogFont As System.Windows.Forms.FontDialog

            ' The dialog belongs to the main form and is shared with FontSelectDialog, so the size
            ' limits set here also remain on it for later calls.
            CMDialogFont = FORMMDI.CMDialogFont

            CMDialogFont.FontMustExist = True
            CMDialogFont.MinSize = 6
            CMDialogFont.MaxSize = 42

            If LocalFont.Bold Then
                fontstyle0 = System.Drawing.FontStyle.Bold
            End If
            If LocalFont.Italic Then
                fontstyle1 = System.Drawing.FontStyle.Italic
            End If
            If LocalFont.Underline Then
                fontstyle2 = System.Drawing.FontStyle.Underline
            End If
            If LocalFont.Strikeout Then
                fontstyle3 = System.Drawing.FontStyle.Strikeout
            End If
            ' The incoming font's style is rebuilt from its four properties; for example a bold,
            ' underlined font yields Bold Or Underline, and the dialog opens showing that face and
            ' size.
            CMDialogFont.Font = New System.Drawing.Font(LocalFont.Name, LocalFont.Size, fontstyle0 Or fontstyle1 Or fontstyle2 Or fontstyle3)
            ' LocalFont is replaced only on OK; on cancel, or if any exception is raised, the
            ' caller's font is left as it was, and CancelOp remains False on every path.
            If CMDialogFont.ShowDialog() = Windows.Forms.DialogResult.OK Then
                LocalFont = CMDialogFont.Font
            End If
            ' Only the local reference is cleared; the dialog object itself stays on FORMMDI.
            CMDialogFont = Nothing

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Check to see if pipeline pipes are using Copper Tubing
    ''' and warn the user if they are. Copper tubing diameters
    ''' were corrected.
    ''' </summary>
    Private Sub CheckCooperTubing()
        'Check for copper tubing pipes in all scenarios
        Dim CompData As String
        Dim ScenarioIndex As Integer
        Dim PipeNum As Integer
        Dim LocalScenario As Scenario
        Dim UsingCopperTubing As Boolean
        Dim PromptMsg As String
        Dim Icon As Integer
        Dim Buttons As Integer
        UsingCopperTubing = False
        ' Scenarios are numbered from 1 while their pipes are indexed from 0, and both loops stop
        ' at the first pipe found so the warning is shown at most once.
        For ScenarioIndex = 1 To ScenarioMgr.NumScenarios
            LocalScenario = ScenarioMgr.Scenario(ScenarioIndex)
            ' Check each pipe for Copper Tubing
            For PipeNum = 0 To LocalScenario.NumScenarioPipes - 1
                CompData = LocalScenario.ScenarioPipeListData(PipeNum, False)
                ' The match is a case-sensitive substring test on the pipe's list-data text, so
                ' the material name anywhere in that text counts.
                If (CompData.IndexOf("Copper Tubing") >= 0) Then
                    UsingCopperTubing = True
                    Exit For
                End If
            Next
            LocalScenario = Nothing
            If UsingCopperTubing Then
                Exit For
            End If
        Next
        If UsingCopperTubing Then
            ' With more than one scenario the message also asks the user to start checking from
            ' the Base Scenario.
            If ScenarioMgr.NumScenarios > 1 Then
                PromptMsg = "This model is using Copper Tubing in one or more scenarios. The library has been updated to correct the inner diameter" &
                    " of Copper Tubing. Please open each pipe and verify the data (press F5 to jump from pipe to pipe)." &
                    " This should be done starting in the Base Scenario."
            Else
                PromptMsg = "This model is using Copper Tubing. The library has been updated to correct the inner diameter" &
                " of Copper Tubing. Please open each pipe and verify the data (press F5 to jump from pipe to pipe)."
            End If
            ' A zero cast to MessageBoxButtons gives the OK button alone.
            Buttons = 0
            Icon = MessageBoxIcon.Warning 'Exclamation Mark
            ShowMessage(PromptMsg, CType(Buttons, MessageBoxButtons), CType(Icon, MessageBoxIcon))
        End If
    End Sub
    ''' <summary>
    ''' Check to see if pipeline pipes are using Stainless Steel
    ''' and warn the user if they are. Stainless Steel roughness
    ''' values were corrected.
    ''' </summary>
    Private Sub CheckStainlessSteel()
        'Check for stainless steel pipes in all scenarios
        Dim CompData As String
        Dim ScenarioIndex As Integer
        Dim PipeNum As Integer
        Dim LocalScenario As Scenario
        Dim UsingStainlessSteel As Boolean
        Dim PromptMsg As String
        Dim Icon As Integer
        Dim Buttons As Integer
        UsingStainlessSteel = False
        ' Same scan as CheckCooperTubing, stopping at the first pipe whose list data contains the
        ' stainless steel material name.
        For ScenarioIndex = 1 To ScenarioMgr.NumScenarios
            LocalScenario = ScenarioMgr.Scenario(ScenarioIndex)
            ' Check each pipe for Stainless Steel
            For PipeNum = 0 To LocalScenario.NumScenarioPipes - 1
                CompData = LocalScenario.ScenarioPipeListData(PipeNum, False)
                If (CompData.IndexOf("Stainless Steel") >= 0) Then
                    UsingStainlessSteel = True
                    Exit For
                End If
            Next
            LocalScenario = Nothing
            If UsingStainlessSteel Then
                Exit For
            End If
        Next
        If UsingStainlessSteel Then
            If ScenarioMgr.NumScenarios > 1 Then
                PromptMsg = "This model is using Stainless Steel in one or more scenarios. The library has been updated to correct the roughness" &
                    " of Stainless Steel. Please open each pipe and verify the data (press F5 to jump from pipe to pipe)." &
                    " This should be done starting in the Base Scenario."
            Else
                PromptMsg = "This model is using Stainless Steel. The library has been updated to correct the roughness" &
                " of Stainless Steel. Please open each pipe and verify the data (press F5 to jump from pipe to pipe)."
            End If
            Buttons = 0
            Icon = MessageBoxIcon.Warning 'Exclamation Mark
            ShowMessage(PromptMsg, CType(Buttons, MessageBoxButtons), CType(Icon, MessageBoxIcon))
        End If
    End Sub
    Friend Function CheckForDemo2File(FileNum As Integer) As Integer
        ' Runtime errors are suppressed only in EXE mode; when run from the IDE they are raised as
        ' usual.
        If EXE_Mode Then On Error Resume Next

        Const ScenarioHeading As String = "[SCENARIO  MANAGER]"
        Dim FoundEOF As Boolean
        Dim ErrFlag As Integer
        Dim CheckDemo2 As Integer = 0
        'Determine if Demo Version 2 being used
        FoundEOF = False
        ErrFlag = 0
        ' The scenario-manager heading is searched for in the open file; if it is not found,
        ' ErrFlag is non-zero and the result stays 0.
        NEWFindHeading(FileNum, ScenarioHeading, ErrFlag, FoundEOF, False)
        ' Once the heading is found, the result depends only on how the program is running: IDE, a
        ' DemoType of 2, or any other DemoType.
        If ErrFlag = 0 Then
            If EXE_Mode = False Then 'Launch from IDE in Demo Mode
                CheckDemo2 = ExeSourceState.idesourcestate
            Else ' Check DemoType variable
                If DemoType = 2 Then 'File opened in Fathom Demo
                    CheckDemo2 = ExeSourceState.fathomdemosourcestate
                Else 'File opened from Fathom full program
                    CheckDemo2 = ExeSourceState.Notdemosourcestate
                End If
            End If
        End If
        CheckForDemo2File = CheckDemo2
    End Function

    Private Sub CopyDBField(FieldID As Integer, FromFileNum As Integer, ToFileNum As Integer)

        ' Errors are ignored in EXE mode, so a failed header search or read simply lets the copy
        ' move on.
        If EXE_Mode Then On Error Resume Next

        Dim ErrFlag As Integer
        Dim CustomResetProcess As Integer
        Dim SearchHeader As String
        Dim FromData As String

        ErrFlag = 0 ' Make sure error flag is zero
        CustomResetProcess = 0

        ' For custom junction types the loop runs once per custom header, with CustomResetProcess
        ' going 1, 2 ... 29 before being reset to 0; any other FieldID leaves it at 0, so the body
        ' runs exactly once.
        Do

            ' Read .FTH file until appropiate DB header is found
            Select Case FieldID
                ' Each pass asks AllJctTypeObj for the header of the next custom slot, numbered
                ' from 1.
                Case DatabaseObject.CustomJctType
                    CustomResetProcess = CustomResetProcess + 1
                    SearchHeader = AllJctTypeObj.GetCustomHeader(CustomResetProcess)
                Case Else
                    SearchHeader = ComponentData.DatabaseObj(DBJUNCTIONSTATE).GetDBSectionHeader(FieldID, False)
            End Select
            ' The source file is searched for the section header; a non-zero ErrFlag skips the
            ' copy for this header.
            Call FindHeading(FromFileNum, SearchHeader, ErrFlag, False, False)

            If ErrFlag = 0 Then
                ' A spacer and the header are written to the target before the section's data
                ' lines are copied.
                Print(ToFileNum, " ")
                Print(ToFileNum, SearchHeader)
                Do While Not EOF(FromFileNum)
                    FromData = LineInput(FromFileNum)
                    ' A blank or whitespace-only line marks the end of a section, so it stops the
                    ' copy and is not written; reaching end of file also stops it.
                    If String.IsNullOrWhiteSpace(FromData) Then Exit Do
                    Print(ToFileNum, FromData)
                Loop
            End If
            ' After the 29th custom header the counter returns to 0, which satisfies the Loop
            ' Until test and ends the loop.
            If CustomResetProcess = 29 Then CustomResetProcess = 0
        Loop Until CustomResetProcess = 0

    End Sub

    Friend Sub DispErrMsg(ErrLocation As String)
        Dim Message As String
        Dim Buttons As Integer
        Dim Icon As Integer
        'Display message that an error occurred reading
        Message = "An error occurred reading file into " & AFTAppName & "."
        ' The message is built from four lines: the read failure, the caller's location text, a
        ' note that defaults are in use, and the application version and build.
        Message = Message & vbCrLf & ErrLocation & "."
        Message = Message & vbCrLf & "Using " & AppName & " defaults."
        Message = Message & vbCrLf & AFTAppName & " " & Version.GetAppVersionString(9) & " - Build " & Version.GetAppVersionString(8)
        Buttons = 0
        Icon = MessageBoxIcon.Warning 'Exclamation Mark
        ShowMessage(Message, CType(Buttons, MessageBoxButtons), CType(Icon, MessageBoxIcon))
    End Sub

    ''' <summary>
    ''' Subroutine called to set printer properties that update the printer form
    ''' to regognize the color, grid, workspace background picture, and highlighted
    ''' object settings.
    ''' </summary>
    ''' <param name="PrimaryWindow">ID for the Form being outputed to the printer</param>
    Friend Sub SetBasicPrinterProperties(Optional PrimaryWindow As Integer = 0)
        Dim ptrform As Print_Form
        ' Print_Form is used through its default instance, so the settings made here persist on
        ' that shared form.
        ptrform = Print_Form
        ' Report, animation, component and output windows print in colour with no grid, background
        ' picture, hidden or selected objects, while the workspace and visual windows take their
        ' colour, grid and background settings from their own forms; a value matching none of the
        ' cases leaves the properties as they were.
        Select Case PrimaryWindow
            Case ComponentEnum.Report_Comp, ComponentEnum.Animation_Comp, ComponentEnum.Comps_Comp, ComponentEnum.Output_Comp
                ptrform.Monochrome = False
                ptrform.PrintSelectedObjects = False
                ptrform.PrintHiddenObjects = False
                ptrform.PrintBackgroundPicture = False
                ptrform.PrintGrid = False
            Case ComponentEnum.Workspace_Comp
                ptrform.Monochrome = FORMWorkspace.AllBW
                ptrform.PrintSelectedObjects = False
                ptrform.PrintHiddenObjects = False
                ptrform.PrintBackgroundPicture = FORMWorkspace.printbackgroundpicture
                ptrform.PrintGrid = FORMWorkspace.PrintGrid
            Case ComponentEnum.Visual_Comp
                ptrform.Monochrome = FORMVisual.AllBW
                ptrform.PrintSelectedObjects = False
                ptrform.PrintHiddenObjects = False
                ptrform.PrintBackgroundPicture = FORMVisual.PrintBackgroundPicture
                ptrform.PrintGrid = FORMVisual.PrintGrid
        End Select
        ptrform = Nothing
    End Sub

    Private Function FindMaxColumnCharacters(GridControl As C1FlexGridClassic, Column As Integer)
        ' With no declared return type the function returns an Object holding a Long, and in EXE
        ' mode errors are ignored.
        If EXE_Mode Then On Error Resume Next
        ' This code should be performed before entring the LoadColumnGrid Sub.
        ' The longest text string for the proposed column is found so that
        ' the column width is adequate for leter display.
        Dim row As Long
        Dim maxlength As Long
        Dim FirstRow As String
        Dim CurrentRow As String
        Dim CurrentPos As Integer
        maxlength = 0
        CurrentPos = -1
        ' The header cell in row 0 may hold several lines separated by vbCrLf, and each line is
        ' measured separately, so a header of "Flow" and "Rate (kg/s)" counts as 11 and not as its
        ' full length.
        FirstRow = GridControl.TextMatrix(0, Column).Trim
        Do
            If CurrentPos >= 0 Then
                ' RightX is called with CurrentPos + 2, the length of the segment just measured
                ' plus the two characters of vbCrLf, to move past that break.
                FirstRow = CommonStrings.RightX(FirstRow, CurrentPos + 2).Trim
            End If
            ' A result of -1 means this is the last segment, which is measured whole and then ends
            ' the loop.
            CurrentPos = FirstRow.IndexOf(vbCrLf)
            If CurrentPos >= 0 Then
                CurrentRow = FirstRow.Substring(0, CurrentPos)
            Else
                CurrentRow = FirstRow.Trim
            End If
            If (CurrentRow.Length) > maxlength Then maxlength = CurrentRow.Length
        Loop Until CurrentPos = -1
        ' Each data row's text is trimmed and written back into the grid, so this call changes the
        ' cell contents as well as measuring them.
        For row = 1 To (GridControl.Rows - 1)
            GridControl.TextMatrix(row, Column) = GridControl.TextMatrix(row, Column).Trim
            If GridControl.TextMatrix(row, Column).Length > maxlength Then maxlength = GridControl.TextMatrix(row, Column).Length
        Next
        ' The result is a character count, not a pixel width; an empty column with an empty header
        ' returns 0.
        Return (maxlength)
    End Function

    Friend Sub FontSelectDialog()
        Dim result As System.Windows.Forms.DialogResult
        Dim FontBoldStyle As System.Drawing.FontStyle
        Dim FontItalicStyle As System.Drawing.FontStyle
        Dim CMDialogFont As System.Windows.Forms.FontDialog

        ' The shared FontDialog from the main form is reused, and the same 6 to 42 size limits are
        ' set as in FontSelectDialogGeneral.
        CMDialogFont = FORMMDI.CMDialogFont

        CMDialogFont.FontMustExist = True
        CMDialogFont.MinSize = 6
        CMDialogFont.MaxSize = 42

        ' Styles that are not set stay at the zero value, Regular, so for example a font that is
        ' only italic becomes Italic alone.
        If PrintFontBold Then
            FontBoldStyle = System.Drawing.FontStyle.Bold
        End If
        If PrintFontItalic Then
            FontItalicStyle = System.Drawing.FontStyle.Italic
        End If

        CMDialogFont.Font = New System.Drawing.Font(PrintFontName, PrintFontSize, FontBoldStyle Or FontItalicStyle)

        result = CMDialogFont.ShowDialog

        ' Cancelling leaves the global print-font settings unchanged.
        If result = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' A non-zero Err.Number shows the text from CMDialogErrorCheck, indented six spaces, and
        ' leaves the stored font as it was.
        If Err.Number Then
            Dim strMsg As New StringBuilder()
            strMsg.AppendLine("The following error occurred while selecting fonts:")
            strMsg.AppendLine()
            strMsg.Append(" "c, 6).AppendLine(CMDialogErrorCheck(Err.Number))
            ShowMessage(strMsg)

        Else

            ' On success the global print font takes the dialog's name, size, bold and italic
            ' values; underline and strikeout are not stored.
            PrintFontName = CMDialogFont.Font.Name
            PrintFontSize = CMDialogFont.Font.Size
            PrintFontBold = CMDialogFont.Font.Bold
            PrintFontItalic = CMDialogFont.Font.Italic
            CMDialogFont = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Called to open fathom help file
    ''' </summary>
    Private Sub OnFileOPen_HelpClick(sender As System.Object, e As System.EventArgs)
        HelpSource.RENVEVIAHelp(HelpSource.HelpEnum.Open_Menu).OpenHelpFile()
    End Sub


    Friend Sub Get_Help(HelpTopic As Integer)
        ' Displays requested Help topic
        If UseURLHelpLinks Then

        Else
            ' Uses the compiled help file linked to the main form, opening the given topic number
            ' passed as a string ID; when UseURLHelpLinks is set, this routine does nothing.
            Help.ShowHelp(FORMMDI, FORMMDI.Application_Help.HelpNamespace, HelpNavigator.TopicId, CStr(HelpTopic))

        End If

    End Sub
    Friend Sub Get_ExamplesHelp(UnitsType As Units_Mod.unitsystemEnum, HelpTopic As Integer)
        ' Only English and SI open an examples page; any other unit system, Both included, opens
        ' nothing.
        Select Case UnitsType
            Case Units_Mod.unitsystemEnum.unitsystemEnglish
                HelpSource.RENVEVIAHelp(HelpSource.HelpEnum.Examples_Overview).OpenHelpFile()
            Case Units_Mod.unitsystemEnum.unitsystemSI
                HelpSource.RENVEVIAHelp(HelpSource.HelpEnum.Examples_Overview_Metric).OpenHelpFile()
        End Select
    End Sub
    Private Sub LoadReference(FileNum As Integer, ByRef ErrFlag As Integer)

        ' Load the output reference text from the model file and store it in the
        ' first scenario and the output data.

        Const ReferenceHeading As String = "[Reference]"
        Dim LineData As String
        Dim ReferenceText As String

        ' A missing heading leaves ErrFlag above zero and returns at once, so nothing is stored.
        Call NEWFindHeading(FileNum, ReferenceHeading, ErrFlag, False, False)
        If ErrFlag > 0 Then Exit Sub

        ' Get the output reference string from file - updated to allow multiline for comments
        If Not NewEOF(FileNum) Then
            ' The first line after the heading starts the reference text; each later line is
            ' trimmed and appended after a vbCrLf.
            LineData = NewLineInput(FileNum)
            ReferenceText = LineData.Trim
            Do While Not NewEOF(FileNum)
                LineData = NewLineInput(FileNum)
                ' Reading stops at the next line starting with "[", which is the next section
                ' heading; the IsNullOrEmpty test keeps Substring from running on an empty line,
                ' and such empty lines are kept as blank lines in the text.
                If Not String.IsNullOrEmpty(LineData) AndAlso LineData.Substring(0, 1) = "[" Then Exit Do ' make sure not to load any heading
                ReferenceText &= vbCrLf & LineData.Trim
            Loop
            ' For example the lines "Run A", "  notes " and "[Next]" produce "Run A" + vbCrLf +
            ' "notes", stored both on scenario 1 and in the output data.
            If Not String.IsNullOrEmpty(ReferenceText) Then

                ComponentData.ScenarioMgr.Scenario(1).ResetOutputReference(ReferenceText)
                ComponentData.OutputData.OutputReference = ReferenceText

            End If
        End If
        ' After the heading has been found, ErrFlag is cleared even when no text was stored.
        ErrFlag = 0
    End Sub

    ''' <summary>
    ''' This function creates a file path name for the project's
    ''' locking/unlocking file by replacing the original projects
    ''' extension with the ascii numbers of each char in the original
    ''' projects extension. For instance a fth project extension would
    ''' be converted to the number 102116104 preceeded by a period.
    ''' </summary>
    ''' <param name="filename">Path of the project file</param>
    ''' <returns>File Path Name for Lock File</returns>
    Friend Function ProjectPathNameLocked(filename As String) As String

        Dim ExtNumStr As String
        Dim NewFileName As String
        Dim schar As Integer
        Dim FileEnd As String

        Try

            ' Empty names and any casing of "UNTITLED" have no lock file, so an empty string is
            ' returned for them.
            If filename <> "" And (CommonStrings.ToUpperAFT(filename) <> "UNTITLED") Then
                ' The split is made at the last dot, so only the final extension is converted; a
                ' name with no dot makes Substring throw, and that case returns an empty string
                ' through the Catch.
                NewFileName = filename.Substring(0, filename.LastIndexOf("."))
                ExtNumStr = filename.Substring(filename.LastIndexOf(".") + 1)
                FileEnd = ""
                For schar = 0 To ExtNumStr.Length - 1
                    ' Each extension character's AFTtoAsc value is converted to text and the
                    ' pieces are joined with no separator.
                    FileEnd = FileEnd + AFTtoAsc(ExtNumStr(schar)).ToString
                Next
                Return NewFileName + "." + FileEnd
            Else
                Return ""
            End If
        Catch ex As Exception
            ' Any failure gives an empty path, and File.Exists returns False for that, so callers
            ' then see no lock.
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Routine called to save, open and check for existence of the lck file of the project.
    ''' </summary>
    ''' <param name="override">True to remove an existing lock without asking</param>
    ''' <returns>False if the operation was cancelled or the model was copied to a new file</returns>
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1801")>
    Friend Function LockBuildFile(ByVal override As Boolean, Optional ByRef newfilename As String = "") As Boolean

        Try

            Dim currentprojectfilepath As String

            ' Nothing is locked when the same model is reopened, when it is untitled, or when its
            ' path has no extension.
            If ProjectPathNamePrev = ProjectPathName Or ToUpperAFT(ProjectPathName) = "UNTITLED" Or Not ProjectPathName.Contains(".") Then
                Return True
            Else
                ' The lock this session wrote for the previous model is removed first; it is
                ' created Hidden, so its attributes are reset to Normal before Kill.
                currentprojectfilepath = ProjectPathNameLocked(ProjectPathNamePrev)
                If System.IO.File.Exists(currentprojectfilepath) Then
                    System.IO.File.SetAttributes(currentprojectfilepath, IO.FileAttributes.Normal)
                    Kill(currentprojectfilepath)
                End If
                ' From here currentprojectfilepath is the new model's lock path, which the code
                ' below checks and then writes.
                currentprojectfilepath = ProjectPathNameLocked(ProjectPathName)
                If System.IO.File.Exists(currentprojectfilepath) Then
                    ' The override flag removes another user's lock without asking; the new lock
                    ' is then written below.
                    If override Then
                        System.IO.File.SetAttributes(currentprojectfilepath, IO.FileAttributes.Normal)
                        Kill(currentprojectfilepath)
                    Else

                        Dim myFileReader As System.IO.TextReader
                        Dim LockText As String
                        Dim User As String
                        Dim lockform As General_RadioButtons_Form
                        Dim message As String
                        Dim result As System.Windows.Forms.DialogResult
                        Dim savefiledialog As SaveFileDialog

                        ' The lock file is read back so its details can be shown; its format is
                        ' the one written at the end of this function.
                        myFileReader = My.Computer.FileSystem.OpenTextFileReader(currentprojectfilepath)

                        LockText = myFileReader.ReadToEnd()
                        myFileReader.Close()

                        lockform = New General_RadioButtons_Form
                        ' The user name is taken from the text after the last "User: ", where 6 is
                        ' the length of that marker, and a domain part before a backslash is
                        ' dropped, so "User: CORP\someone" gives "someone".
                        User = LockText.Substring(LockText.LastIndexOf("User: ") + 6)
                        If User.Contains("\") Then
                            User = User.Substring(User.LastIndexOf("\") + 1)
                        End If
                        User = User.Trim

                        message = ""
                        message = message & "The model file you are attempting to open is locked by another user." & vbCrLf & vbCrLf
                        message = message & "File Path:" & vbCrLf & vbCrLf
                        message = message & "     " & ProjectPathName & vbCrLf & vbCrLf
                        message = message & "Lock Details: " & vbCrLf & vbCrLf
                        message = message & LockText
                        message = message & vbCrLf
                        message = message & "WARNING:" & vbCrLf
                        message = message & "Changes made by " & User & " will be lost if you choose to remove the lock"
                        message = message & " and save the model in its current location." & vbCrLf

                        lockform.Text = "Model File Locked By Another User"
                        lockform.LBL_GeneralOptions.Text = message
                        lockform.NumOptions = 3
                        lockform.OPT_GeneralOptions_Option1.Text = "Remove the lock and open the model file"
                        lockform.OPT_GeneralOptions_Option2.Text = "Copy model file to new name and open this new file"
                        lockform.OPT_GeneralOptions_Option3.Text = "Cancel the operation (and copy info to clipboard)"
                        ' The pre-selected choice differs by run mode: removing the lock in the
                        ' IDE, cancelling in EXE mode.
                        If Not EXE_Mode Then
                            lockform.OPT_GeneralOptions_Option1.Checked = True 'remove lock
                        Else
                            lockform.OPT_GeneralOptions_Option3.Checked = True 'cancel operation
                        End If
                        lockform.ArrangeForm(False)
                        lockform.HelpID = -1
                        result = lockform.ShowDialog()
                        ' Closing the dialog without OK cancels; with OK, removing the lock falls
                        ' through so a new lock is written for this session.
                        If result = System.Windows.Forms.DialogResult.OK Then
                            If lockform.OPT_GeneralOptions_Option1.Checked Then
                                System.IO.File.SetAttributes(currentprojectfilepath, IO.FileAttributes.Normal)
                                Kill(currentprojectfilepath)
                            End If
                            ' The copy option never returns True: the model is copied under a new
                            ' name, its path is handed back in newfilename, and the caller must
                            ' open that file itself.
                            If lockform.OPT_GeneralOptions_Option2.Checked Then
                                savefiledialog = GetFileSaveAsDialog()
                                With savefiledialog
                                    Dim FileNameFound As Boolean = False
                                    .InitialDirectory = ProjectDir
                                    .FileName = ProjectPathName
                                    .Title = "Choose a New Name for the Model File"
                                    ' The Save As dialog is shown again until a valid name is
                                    ' chosen or the user cancels, for instance after picking the
                                    ' original name or declining to overwrite.
                                    Do While Not FileNameFound
                                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                            ' Comparison is an exact string match, so the same
                                            ' path typed with different casing is treated as a
                                            ' different file.
                                            If ProjectPathName = .FileName Then
                                                message = "Please choose a file name that is different from the original file name."
                                                ShowMessage(message)
                                            Else
                                                If System.IO.File.Exists(.FileName) Then
                                                    message = "Do you want to overwrite '" & .FileName & "'?"
                                                    ' The overwrite question defaults to No; answering
                                                    ' No leaves FileNameFound False, so the dialog
                                                    ' reappears.
                                                    If ShowMessage(message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, , , MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                                                        My.Computer.FileSystem.CopyFile(ProjectPathName, .FileName, True)
                                                        newfilename = .FileName
                                                        FileNameFound = True
                                                        Return False
                                                    End If
                                                Else
                                                    My.Computer.FileSystem.CopyFile(ProjectPathName, .FileName, True)
                                                    newfilename = .FileName
                                                    FileNameFound = True
                                                    Return False
                                                End If
                                            End If
                                        Else
                                            ' Cancelling the Save As dialog cancels the whole
                                            ' operation.
                                            FileNameFound = True
                                            Return False
                                        End If
                                    Loop
                                End With
                            End If
                            ' Cancelling copies the lock message shown in the dialog to the
                            ' clipboard and leaves the model unopened.
                            If lockform.OPT_GeneralOptions_Option3.Checked Then
                                System.Windows.Forms.Clipboard.SetText(message)
                                Return False
                            End If
                        Else
                            ' Any dialog result other than OK is treated as cancel.
                            Return False
                        End If
                    End If
                End If

                ' Recording the new path lets UnlockBuildFile, or the next LockBuildFile call,
                ' find and delete the lock this session is about to write.
                ProjectPathNamePrev = ProjectPathName
                Dim myFileWriter As System.IO.TextWriter
                ' Create new lock file containing time and date stamp and user and computer name
                ' Changed to using mycomputer so that information is logged when user name
                ' and computer name are not visible (i.e. Compatibilty Mode or Run As Another User)
                myFileWriter = My.Computer.FileSystem.OpenTextFileWriter(currentprojectfilepath, False)

                ' Each detail is written on its own line, and the "User: " line is the one the
                ' locked-file branch parses back.
                myFileWriter.WriteLine("     Date: " & Now.ToShortDateString)
                myFileWriter.WriteLine("     Time: " & Now.ToShortTimeString)
                myFileWriter.WriteLine("     Computer: " & My.Computer.Name)
                myFileWriter.WriteLine("     User: " & Environment.UserName) ' The login name the system gives
                myFileWriter.Close()
                ' The lock is hidden after writing, which is why every deletion path resets it to
                ' Normal first.
                System.IO.File.SetAttributes(currentprojectfilepath, IO.FileAttributes.Hidden)

            End If
            Return True
        Catch ex As Exception
            ' Any exception during locking returns True, so a locking failure does not stop the
            ' model from opening.
            Return True
        End Try

    End Function
    ''' <summary>Releases the lock this session holds on its model file (LockBuildFile), as the model is closed.</summary>
    Friend Sub UnlockBuildFile()
        ' The lock path is derived from the path recorded when the lock was written, not from the
        ' current project path.
        Dim LockFile As String = ProjectPathNameLocked(ProjectPathNamePrev)
        If System.IO.File.Exists(LockFile) Then
            System.IO.File.SetAttributes(LockFile, IO.FileAttributes.Normal)
            Kill(LockFile)
        End If
        ' Clearing the recorded path makes ProjectPathNameLocked return an empty string for it, so
        ' a repeated call finds no file, and the next LockBuildFile will lock whatever path is
        ' current.
        ProjectPathNamePrev = ""
    End Sub
    ''' <summary>
    ''' Get a Save As Dialog with default parameters set
    ''' </summary>
    Public Function GetFileSaveAsDialog() As SaveFileDialog
        Dim savefiledialog As SaveFileDialog
        savefiledialog = New SaveFileDialog
        With savefiledialog
            ' The overwrite prompt is turned off because LockBuildFile asks its own overwrite
            ' question, which defaults to No.
            .OverwritePrompt = False
            .CheckPathExists = True
            .Title = "Save As"
            ' A single filter entry with FilterIndex 1 (the index is 1-based) selects it, and
            ' DefaultExt adds "fth" when the user types a name with no extension.
            .Filter = "AFT Fathom (*.fth)|*.fth"
            .FilterIndex = 1
            .DefaultExt = "fth"
        End With
        Return savefiledialog
    End Function
End Module
