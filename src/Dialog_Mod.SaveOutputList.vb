' Writes program output to a file number the caller has already opened, and checks or sets up
' program state when a model file is opened or saved. SaveOutputGrid lays out a grid as
' right-aligned text in bands of up to five columns, and the SaveOutputList overloads write list
' entries one per line. FileOK reads the open file's header line to find which application and
' version produced it. SetupNeededModules and CheckANSGSCSimultaneous turn licensed modules on,
' and the remaining helpers handle the browse dialog, status text and demo-mode save checks. Every
' write goes through Print or PrintLine on the caller's FileNum, and FileOK closes that file on
' several of its failure paths.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Module Dialog_Mod
    ''' <summary>
    ''' Row 0 holds the column headings, each split on vbCrLf into up to three lines (ColText index
    ''' 1 to 3). Column 0 is the row label and is reprinted at the left margin of every band of
    ''' columns. Each other column is right-aligned to a running right edge that is built from the
    ''' widths FindMaxColumnCharacters reports. Rows 1 to Rows - 1 are written as data under the
    ''' headings.
    ''' </summary>
    Private Sub SaveOutputGrid(ByVal FileNum As Integer, ByVal Grid1 As C1FlexGridClassic)
        Dim i, j As Integer
        Dim LastCol As Integer
        Dim RowNum, RowCounter As Integer
        Dim HeaderLines As Integer
        Dim GridWidth() As Integer
        Dim ColWidth() As Integer
        Dim ColText(,) As String
        Dim TextLen As Integer
        Dim TempStr As String

        Dim GridRef As C1FlexGridClassic = Grid1
        ReDim GridWidth(GridRef.Cols - 1)
        ReDim ColWidth(GridRef.Cols - 1)
        ReDim ColText(GridRef.Cols - 1, 3)
        RowNum = 0
        HeaderLines = GetGridNumberHeaderLines(Grid1)

        'first read in the lines of header text for the column
        For i = 0 To GridRef.Cols - 1
            TextLen = GridRef.TextMatrix(RowNum, i).IndexOf(vbCrLf)
            TempStr = GridRef.TextMatrix(RowNum, i)
            If TextLen = -1 And GridRef.ColumnCollection(i).Width > 0 Then
                ColText(i, 1) = TempStr.Trim()
                ColText(i, 2) = ""
                ColText(i, 3) = ""
            ElseIf GridRef.ColumnCollection(i).Width > 0 Then
                ColText(i, 1) = TempStr.Substring(0, TextLen).Trim()
                TempStr = CommonStrings.RightX(TempStr, TextLen + 2).Trim()
                TextLen = TempStr.IndexOf(vbCrLf)
                If TextLen = -1 Then
                    ColText(i, 2) = TempStr.Trim()
                    ColText(i, 3) = ""
                Else
                    ColText(i, 2) = TempStr.Substring(0, TextLen).Trim()
                    TempStr = CommonStrings.RightX(TempStr, TextLen + 2).Trim()
                    ColText(i, 3) = TempStr.Trim()
                End If
            Else
                ColText(i, 1) = ""
                ColText(i, 2) = ""
                ColText(i, 3) = ""
            End If
        Next

        GridRef.Row = 0

        'set up the widths of the columns 
        ColWidth(0) = 5
        ' Bands of at most five data columns are cut off in turn. With Cols = 12 the bands are
        ' 1-5, 6-10 and 11, and the loop ends when LastCol reaches 11. With Cols = 1 the loop
        ' never runs and nothing is written.
        LastCol = 0
        Do While LastCol <> GridRef.Cols - 1
            If LastCol + 5 <= GridRef.Cols - 1 Then
                j = LastCol + 1
                LastCol = LastCol + 5
            Else
                j = LastCol + 1
                LastCol = GridRef.Cols - 1
            End If
            ' The band's left edge is column 0's width plus one, so every band starts after the
            ' reprinted label column, whatever columns came before it.
            GridWidth(j - 1) = CInt(FindMaxColumnCharacters(Grid1, 0)) + 1

            ' HeaderLines comes from GetGridNumberHeaderLines and picks how many of the three
            ' split header lines are printed for the band.
            For RowCounter = 1 To HeaderLines
                'in the beginning of each set of columns recycle to the left-hand margin
                Print(FileNum, ColText(0, RowCounter))
                'for the width of each column
                For i = j To LastCol
                    ' Each column's right edge is the previous edge plus its own width plus two.
                    ' For example, if column 0 reports 8 and column 1 reports 6, then GridWidth(0)
                    ' = 9 and GridWidth(1) = 17. The heading "Flow" then goes to TAB(13) and ends
                    ' just before position 17.
                    ColWidth(i) = CInt(FindMaxColumnCharacters(Grid1, i)) + 2
                    GridWidth(i) = GridWidth(i - 1) + ColWidth(i)
                    'print each column
                    Print(FileNum, "", TAB(GridWidth(i) - ColText(i, RowCounter).Length), ColText(i, RowCounter))
                Next
                'carriage return when the header line is done
                PrintLine(FileNum, " ")
            Next RowCounter

            'second insert a carriage return to put in one line separating the header from the data
            PrintLine(FileNum, " ")

            'Do for each row of the information
            For RowNum = 1 To GridRef.Rows - 1
                ' The row label is right-aligned to GridWidth(0), using the same TAB arithmetic as
                ' the headings, so labels and data line up under their heading text.
                Print(FileNum, TAB(CInt(GridWidth(0) - GridRef.TextMatrix(RowNum, 0).Length)), GridRef.TextMatrix(RowNum, 0))
                'Do for each column in the information
                For i = j To LastCol
                    'each column of each row is printed here
                    Print(FileNum, TAB(CInt(GridWidth(i) - GridRef.TextMatrix(RowNum, i).Length)), GridRef.TextMatrix(RowNum, i))
                Next

                'when the row is done write a carriage return to begin the next line
                PrintLine(FileNum, " ")
            Next

            'insert a blank line at the bottom of the column set
            PrintLine(FileNum, "")
        Loop

        GridRef = Nothing

    End Sub
    ''' <summary>
    ''' Writes each entry of the list's AFTList on its own line, using the entry's ToString text, in
    ''' list order.
    ''' </summary>
    Friend Sub SaveOutputList(ByVal FileNum As Integer, ByVal List1 As AFTListBox)
        Dim i As Long

        With List1
            For i = 0 To .AFTList.Count - 1
                PrintLine(FileNum, .AFTList(CInt(i)).ToString)
            Next
            Print(FileNum, "")

        End With

    End Sub
    ''' <summary>
    ''' Walks the standard ListBox items in order and writes each String item on its own line with
    ''' PrintLine.
    ''' </summary>
    Friend Sub SaveOutputList(ByVal FileNum As Integer, ByVal List1 As System.Windows.Forms.ListBox)
        Dim i As Long

        With List1
            For i = 0 To .Items.Count - 1
                If TypeOf (List1.Items(CInt(i))) Is String Then
                    PrintLine(FileNum, .Items.Item(CInt(i)).ToString)
                Else
                    Stop
                End If
            Next
            Print(FileNum, "")

        End With

    End Sub
    ''' <summary>
    ''' Returns True unless one of the checks below fails. On failure it sets ErrorFlag to -1 and
    ''' returns False. The ByRef outputs start at the current application with version 0 and are
    ''' overwritten once the header is recognised. ErrorFlag keeps the caller's value unless a check
    ''' sets it.
    ''' </summary>
    Private Function FileOK _
                    (ByVal FileNum As Integer, _
                     ByRef FileFromOtherApp As Boolean, _
                     ByRef OrigFileAppNum As appNumbers, _
                     ByRef OriginalFileVersion As Single, _
                     ByRef ErrorFlag As Integer) As Boolean

        Dim VersionFmFile As Single
        Dim Msg As String
        Dim StatusMsg As String
        Dim TempStr As String
        Dim Response As System.Windows.Forms.DialogResult

        FileOK = True
        FileFromOtherApp = False
        OrigFileAppNum = appNumbers.appNumberCurrent
        OriginalFileVersion = 0.0

        ' The demo and file-existence checks run before the header is read. They return without
        ' closing FileNum.
        If DemoType = 1 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Cannot open input files with Demo Option 1." & vbCrLf & vbCrLf
            Msg = Msg & "Choose 'Change Demo Option' from the Help menu to select a different demo option."
            ShowMessage(Msg, 0, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            ErrorFlag = -1
            FileOK = False
            Exit Function
        End If

        StatusMsg = "Opening File"

        ' Existence is checked on ProjectPathName, while the header below is read from
        ' AFTFiles.Item(FileNum), so both must refer to the file being opened.
        If FileExists(ProjectPathName) = False Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "The following file does not exist:" & vbCrLf & vbCrLf
            Msg = Msg & ProjectPathName
            ShowMessage(Msg, 0, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            ErrorFlag = -1
            FileOK = False

            Exit Function
        End If

        StatusMsg = "Checking " & AppName & " Version"

        ' Only the first line is examined. It is trimmed and upper-cased before every comparison,
        ' so the prefix tests are case-insensitive.
        TempStr = CommonStrings.ToUpperAFT(AFTFiles.Item(FileNum).Lines(0).Trim)

        ' A match anywhere in the line, not only at the start, rejects the file.
        If TempStr.IndexOf("SUPERFILE") >= 0 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Input file is a Superfile."
            ShowMessage(Msg, 0, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            FileClose(FileNum)

            ErrorFlag = -1
            FileOK = False
            Exit Function
        End If

        ' This edition marker only sets ErrorFlag to 1 and does not fail the check. A later
        ' failure still overwrites the flag with -1.
        If TempStr.Contains("PULSEPAK EDITION") Then ErrorFlag = 1

        ' Each recognised prefix records the producing application. Mid is 1-based, so for an
        ' 18-character prefix Mid(TempStr, 19) keeps everything after the prefix, the version text
        ' included.
        If VB.Left(TempStr, 18) = "AFT FATHOM VERSION" Then
            TempStr = Mid(TempStr, 19)
            OrigFileAppNum = appNumbers.appNumberFathom
        ElseIf VB.Left(TempStr, 19) = "AFT MERCURY VERSION" Then
            TempStr = Mid(TempStr, 20)
            OrigFileAppNum = appNumbers.appNumberMercury
        ElseIf VB.Left(TempStr, 17) = "AFT ARROW VERSION" Then
            TempStr = Mid(TempStr, 18)
            OrigFileAppNum = appNumbers.appNumberArrow
        ElseIf VB.Left(TempStr, 17) = "AFT TITAN VERSION" Then
            TempStr = Mid(TempStr, 18)
            OrigFileAppNum = appNumbers.appNumberTitan
        ElseIf VB.Left(TempStr, 19) = "AFT IMPULSE VERSION" Then
            TempStr = Mid(TempStr, 20)
            OrigFileAppNum = appNumbers.appNumberImpulse
        ElseIf VB.Left(TempStr, 19) = "AFT XSTREAM VERSION" Then
            TempStr = Mid(TempStr, 20)
            OrigFileAppNum = appNumbers.appNumberXStream
        ElseIf VB.Left(TempStr, 12) = "PSIM VERSION" Then
            TempStr = Mid(TempStr, 13)
            OrigFileAppNum = appNumbers.appNumberPSIM
        Else
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Input file is not an " & AFTAppName & " input file."
            ShowMessage(Msg, 0, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            FileClose(FileNum)

            ErrorFlag = -1
            FileOK = False
            Exit Function
        End If

        ' Val skips leading blanks and stops at the first character that is not numeric. A
        ' remainder of " 9.0 extra" therefore gives 9.0.
        VersionFmFile = CSng(Val(TempStr))
        OriginalFileVersion = VersionFmFile

        ' For files from another application all three version checks below are skipped, and the
        ' file is accepted with FileFromOtherApp set.
        If OrigFileAppNum <> GetAppNumber("") Then
            FileFromOtherApp = True
        End If

        ' The order matters: versions below 3.0 are refused, exactly 3.0 needs conversion, and
        ' versions above the running version need the user's consent. Anything between 3.0 and the
        ' running version passes.
        If VersionFmFile < 3.0# And FileFromOtherApp = False Then
            FileClose(FileNum)
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Cannot open " & AFTAppName & " Version " & ToSTR(VersionFmFile) & " input file."
            ShowMessage(Msg, 0, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            ErrorFlag = -1
            FileOK = False
        ElseIf VersionFmFile = 3.0# And FileFromOtherApp = False Then
            FileClose(FileNum)
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = AFTAppName & " Version 3.0 input files must be converted before they can be used."
            Msg = Msg & vbCrLf & vbCrLf & "Please run the AFT File Conversion application located in the same folder as "
            Msg = Msg & AFTAppName & ". Click Help for additional infomation."
            ShowMessage(Msg, 0, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            ErrorFlag = -1
            FileOK = False
        ElseIf VersionFmFile > GetAppVersion("") And FileFromOtherApp = False Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Input file is from a later version of " & AFTAppName & " than " & Format(GetAppVersion(""), "#.0") & ", which you are currently running."
            Msg = Msg & " Thus the file format may not be consistent with " & AFTAppName & " " & Format(GetAppVersion(""), "#.0") & ". Do you want to try"
            Msg = Msg & " to open the file anyway?"
            Response = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button2, Nothing)

            If Response = DialogResult.No Then
                FileClose(FileNum)
                ErrorFlag = -1
                FileOK = False
            Else
            End If
        Else
        End If
    End Function
    ''' <summary>
    ''' Writes the optimisation settings as one comma-separated line: level, strategy, method, the
    ''' two counts, then the DOT values, then the GA values. With 2 DOT and 3 GA entries, the line
    ''' is L,S,M,2,3,d1,d2,g1,g2,g3. When EXE_Mode is set, errors in the writes are passed over.
    ''' </summary>
    Friend Sub SaveOptimizationPref(ByVal FileNum As Integer)
        Dim i As Integer
        Dim TempStr As String

        If EXE_Mode Then On Error Resume Next
        With OptimizationData
            TempStr = CDecimalWrite(ToSTR(.OptimizeLevel)) & ","
            TempStr = TempStr & CDecimalWrite(ToSTR(.GeneralStrategy)) & ","
            TempStr = TempStr & CDecimalWrite(ToSTR(.Method)) & ","
            TempStr = TempStr & CDecimalWrite(ToSTR(.NumDOTCtrlData)) & ","
            TempStr = TempStr & CDecimalWrite(ToSTR(.NumGACtrlData)) & ","

            ' The control-data arrays are read from index 1 to the stored count, so the counts
            ' written earlier tell a reader how many values follow.
            For i = 1 To .NumDOTCtrlData
                TempStr = TempStr & CDecimalWrite(ToSTR(.DOTCtrlData(i).ParamVal)) & ","
            Next
            For i = 1 To .NumGACtrlData - 1
                TempStr = TempStr & CDecimalWrite(ToSTR(.GACtrlData(i).ParamVal)) & ","
            Next
            ' The last GA value is written outside the loop so the line carries no trailing comma.
            TempStr = TempStr & CDecimalWrite(ToSTR(.GACtrlData(.NumGACtrlData).ParamVal))

            PrintLine(FileNum, TempStr)
        End With

    End Sub
    Private Function SetupNeededModules _
    (ByVal GSCNeeded As Boolean, _
     ByVal XTSNeeded As Boolean, _
     ByVal SSLNeeded As Boolean, _
     ByVal APSNeeded As Boolean, _
     ByVal ANSNeeded As Boolean, _
     ByVal PFANeeded As Boolean) _
     As Boolean

        SetupNeededModules = True

        ' ANS and GSC may not both be on; each module the file needs is turned on only with its
        ' licence found on the key, else the load is abandoned.
        If GSCNeeded And ANSNeeded Then
            ' CheckANSGSCSimultaneous clears GSCNeeded through its ByRef parameter. After it
            ' returns True, this method's local GSCNeeded is False, so GSC is neither looked up
            ' nor enabled. If the user answers No, the load stops here.
            If Not CheckANSGSCSimultaneous(GSCNeeded, XTSNeeded) Then Return False
        End If
        If GSCNeeded Then FindValidModuleProtection(ModuleEnum.ModuleGSC, True)
        If XTSNeeded Then FindValidModuleProtection(ModuleEnum.ModuleXTS, True)
        If SSLNeeded Then FindValidModuleProtection(ModuleEnum.ModuleSSL, True)
        If APSNeeded Then FindValidModuleProtection(ModuleEnum.ModuleAPS, True)
        If ANSNeeded Then FindValidModuleProtection(ModuleEnum.ModuleANS, True)
        ' This test comes before any Enabled flag is assigned, so a missing licence leaves the
        ' current module settings untouched.
        If (GSCNeeded And GSCTotkenState <> copyproStateEnum.copyproStateFound) Or (XTSNeeded And XTSTotkenState <> copyproStateEnum.copyproStateFound) Or
           (SSLNeeded And SSLTotkenState <> copyproStateEnum.copyproStateFound) Or (APSNeeded And APSTotkenState <> copyproStateEnum.copyproStateFound) Or
           (ANSNeeded And ANSTotkenState <> copyproStateEnum.copyproStateFound) Then Return False

        ' Each flag is set to exactly what the file needs, so modules the file does not use are
        ' turned off.
        GSCEnabled = GSCNeeded
        XTSEnabled = XTSNeeded
        APSEnabled = APSNeeded
        ANSEnabled = ANSNeeded
        SSLEnabled = SSLNeeded

    End Function
    Private Function CheckANSGSCSimultaneous _
    (ByRef GSCNeeded As Boolean, _
     ByRef XTSNeeded As Boolean) _
      As Boolean

        Dim Msg As String
        Dim Response As System.Windows.Forms.DialogResult

        Msg = "This model was previously saved with ANS Module and GSC Module activated. This configuration is not allowed in " & AppName & "." & vbCrLf & vbCrLf & _
        "To continue loading the model and also retain the most data, GSC will be deactivated. Would you like to continue?"
        Response = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)

        ' GSC is dropped whatever the user answers. Only a Yes lets the caller carry on.
        GSCNeeded = False
        CheckANSGSCSimultaneous = Response = DialogResult.Yes
        Exit Function

    End Function
    Friend Sub WriteXMLModelFile()


    End Sub

    ''' <summary>
    ''' On OK the full path and bare file name are copied from the shared open dialog on FORMMDI
    ''' into the ByRef arguments. Any other result returns Cancel.
    ''' </summary>
    Friend Function BrowseToFile(ByRef DlgTitle As String, ByRef FullPath As String, ByRef FileName As String) As DialogResult
        Dim ErrorMsg As String
        Dim Msg As String
        Dim Response As DialogResult

        Response = DisplayOpenFileDialog(DlgTitle, _
                                 "AFT Fathom (*.fth)|*.fth|AFT Impulse (*.imp)|*.imp|All (*.*)|*.*", _
                                 ".fth", _
                                 "*.fth", _
                                 Nothing, _
                                 Nothing)

        If Response = DialogResult.OK Then
            FullPath = FORMMDI.CMDialogOpen.FileName
            FileName = FORMMDI.CMDialogOpen.SafeFileName
            BrowseToFile = Response
            Exit Function
        End If

        ' The error text is shown only when Err carries an error and the dialog was not cancelled.
        ' A plain cancel stays silent.
        If Err.Number <> 0 And Response <> DialogResult.Cancel Then
            ErrorMsg = "The following error occurred while opening the file:" & vbCrLf & vbCrLf
            Msg = ErrorMsg & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
            ShowMessage(Msg, 0, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
        End If

        BrowseToFile = System.Windows.Forms.DialogResult.Cancel

        Exit Function
    End Function
    ''' <summary>
    ''' Gives the status text shown while a licence is searched for. Any module value not listed,
    ''' such as a general application check, gets the combined text.
    ''' </summary>
    Friend Function GetCopyProtectionText(ByVal LocalModule As ModuleEnum) As String

        Select Case LocalModule
            Case ModuleEnum.ModuleGSC
                Return "Looking for GSC module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleSSL
                Return "Looking for SSL module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModulePFA
                Return "Looking for PFA module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleXTS
                Return "Looking for XTS module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleAPS
                Return "Looking for APS module license. This may take a minute or two. Please wait."
            Case ModuleEnum.ModuleANS
                Return "Looking for ANS module license. This may take a minute or two. Please wait."
            Case Else
                Return "Looking for application and module licenses." & vbCrLf & _
                    "This may take a minute or two. Please wait."
        End Select

    End Function
    ''' <summary>
    ''' The demo and viewer restrictions are tested in order, and the first one that applies shows
    ''' its message and returns False. True means saving may go ahead.
    ''' </summary>
    Private Function CheckDemoFileSave() As Boolean
        Dim Msg As String

        If DemoType = 1 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Cannot save input files with Demo Option 1."
            ShowMessage(Msg, 0, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            CheckDemoFileSave = False
            Exit Function
        End If

        If DemoType = 3 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Cannot save over the Sample input files with Demo Option 3."
            ShowMessage(Msg, 0, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            CheckDemoFileSave = False
            Exit Function
        End If

        If DemoType = 4 Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Cannot save model files with the Demo."
            ShowMessage(Msg, 0, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            CheckDemoFileSave = False
            Exit Function
        End If

        If ViewerVersion Then
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Msg = "Cannot save input files with the Viewer."
            ShowMessage(Msg, 0, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.UseDefault, MessageBoxDefaultButton.Button1, Nothing)
            CheckDemoFileSave = False
            Exit Function
        End If

        CheckDemoFileSave = True

    End Function
End Module
