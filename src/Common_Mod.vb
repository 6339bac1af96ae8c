Imports System.Text

''' <summary>
''' Messages, file dialogs, the application numbers, INI reading, other programs, and the special
''' values that the output arrays hold in place of a result.
''' </summary>
Public Module Common_Mod

    '//** Special output values. A flag is a large negative number: every real result lies
    '//** above GetSpecialOutputFlags(0), and flag n lies further below as n grows.
    Private Const SpecialFlagBase As Single = -1.0E+30!
    Private Const SpecialFlagStep As Single = 0.001!
    Private ReadOnly SpecialFlagText() As String = {"N/A", "N/A", "N/A", "N/A", "Missing", "Closed", "Closed/Open", "Merge", "Failed", "Not Defined"}

    ''' <summary>The value that stands for special output FlagIndex (0 is the highest flag).</summary>
    Public Function GetSpecialOutputFlags(Optional ByVal FlagIndex As Integer = 0, Optional ByVal Missing As Boolean = True) As Single
        Return SpecialFlagBase * (1.0! + SpecialFlagStep * FlagIndex)
    End Function

    ''' <summary>The text shown for a special output value.</summary>
    Public Function GetSpecialOutputText(ByVal FlagValue As Double) As String
        Dim FlagIndex As Double = Math.Round((FlagValue / SpecialFlagBase - 1.0#) / SpecialFlagStep)
        If Not (FlagIndex >= 0 And FlagIndex <= SpecialFlagText.GetUpperBound(0)) Then Return GetSpecialOutputTextNA()
        Return SpecialFlagText(CInt(FlagIndex))
    End Function

    Public Function GetSpecialOutputTextNA() As String
        Return SpecialFlagText(0)
    End Function

    '//** Messages

    ''' <summary>Shows a message box over Owner (or the active window) and returns the answer.</summary>
    Friend Function ShowMessage(ByVal Message As Object,
                                Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK,
                                Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.None,
                                Optional ByVal Owner As IWin32Window = Nothing,
                                Optional ByVal HelpTopic As HelpSource.HelpEnum = HelpSource.HelpEnum.UseDefault,
                                Optional ByVal Defaultbutton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                                Optional ByVal Caption As String = Nothing) As DialogResult
        If Caption Is Nothing Then Caption = AFTAppName
        If Owner Is Nothing Then Owner = Form.ActiveForm
        Return MessageBox.Show(Owner, Message.ToString, Caption, Buttons, Icon, Defaultbutton)
    End Function

    Friend Function ShowMessage(ByVal Message As String, ByVal Buttons As ButtonsEnum, ByVal Icon As IconsEnum) As DialogResult
        Return ShowMessage(Message, CType(Buttons, MessageBoxButtons), CType(Icon, MessageBoxIcon))
    End Function

    ''' <summary>Reports an exception, with the place where it was raised.</summary>
    Friend Function ShowMessage(ByVal ex As Exception, ByVal Owner As IWin32Window, ByVal Caption As String) As DialogResult
        Dim Msg As String = ex.Message & vbCrLf & vbCrLf & ex.StackTrace
        Return ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Error, Owner, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, If(Caption = "", Nothing, Caption))
    End Function

    ''' <summary>Waits Seconds while the window keeps answering.</summary>
    Public Sub Delay(ByVal Seconds As Single)
        Dim Timer As Stopwatch = Stopwatch.StartNew
        Do While Timer.Elapsed.TotalSeconds < Seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    '//** File dialogs of the main window; the chosen file stays in FORMMDI.CMDialogOpen / CMDialogSave

    Public Function DisplayOpenFileDialog(ByVal Title As String, ByVal Filter As String, ByVal DefaultExt As String, ByVal FileName As String,
                                          Optional ByVal Owner As IWin32Window = Nothing, Optional ByVal InitialDirectory As String = Nothing) As DialogResult
        Dim Dlg As OpenFileDialog = FORMMDI.CMDialogOpen
        SetUpFileDialog(Dlg, Title, Filter, DefaultExt, FileName, InitialDirectory)
        Dlg.CheckFileExists = True
        Return Dlg.ShowDialog(Owner)
    End Function

    Public Function DisplaySaveFileDialog(ByVal Title As String, ByVal Filter As String, ByVal DefaultExt As String, ByVal FileName As String,
                                          Optional ByVal Owner As IWin32Window = Nothing, Optional ByVal InitialDirectory As String = Nothing,
                                          Optional ByVal OverwritePrompt As Boolean = True) As DialogResult
        Dim Dlg As SaveFileDialog = FORMMDI.CMDialogSave
        SetUpFileDialog(Dlg, Title, Filter, DefaultExt, FileName, InitialDirectory)
        Dlg.OverwritePrompt = OverwritePrompt
        Return Dlg.ShowDialog(Owner)
    End Function

    Private Sub SetUpFileDialog(ByVal Dlg As FileDialog, ByVal Title As String, ByVal Filter As String, ByVal DefaultExt As String,
                                ByVal FileName As String, ByVal InitialDirectory As String)
        Dlg.Title = Title
        Dlg.Filter = Filter
        Dlg.DefaultExt = DefaultExt.TrimStart("."c)
        Dlg.AddExtension = True
        ' A pattern such as "*.dat" only chooses the filter; it is no file name.
        Dlg.FileName = If(FileName Is Nothing OrElse FileName.Contains("*"), "", FileName)
        ' With no folder given the dialog opens in the current folder.
        Dlg.InitialDirectory = If(String.IsNullOrEmpty(InitialDirectory), Environment.CurrentDirectory, InitialDirectory)
    End Sub

    ''' <summary>The text of an error raised while a file dialog was open.</summary>
    Public Function CMDialogErrorCheck(ByVal ErrNumber As Integer) As String
        If ErrNumber = 0 Then Return ""
        Return "Error " & ErrNumber & ": " & ErrorToString(ErrNumber)
    End Function

    '//** Applications

    ''' <summary>
    ''' With an empty AppName, the number of the running application, whose name AppName then
    ''' receives. Otherwise the number of the application named in AppName (a name or a version
    ''' text such as a model file's "Version=" line); 0 when it names none.
    ''' </summary>
    Public Function GetAppNumber(Optional ByRef AppName As String = "") As Integer
        If String.IsNullOrEmpty(AppName) Then
            AppName = GetAppNameFromNumber(appNumbers.appNumberCurrent)
            Return appNumbers.appNumberCurrent
        End If
        For Each Name As String In [Enum].GetNames(GetType(appNumbers))
            If Name <> "appNumberCurrent" AndAlso AppName.IndexOf(Name.Substring(9), StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return CInt([Enum].Parse(GetType(appNumbers), Name))
            End If
        Next
        Return 0
    End Function

    ''' <summary>The name of an application from its number, taken from the appNumbers names.</summary>
    Public Function GetAppNameFromNumber(ByVal AppNumber As Integer) As String
        For Each Name As String In [Enum].GetNames(GetType(appNumbers))
            If Name <> "appNumberCurrent" AndAlso CInt([Enum].Parse(GetType(appNumbers), Name)) = AppNumber Then Return Name.Substring(9)
        Next
        Return ""
    End Function

    ''' <summary>True when another copy of this program is already running.</summary>
    Public Function IsPrevAppRunning() As Boolean
        Dim Current As Process = Process.GetCurrentProcess
        Return Process.GetProcessesByName(Current.ProcessName).Length > 1
    End Function

    ''' <summary>
    ''' Applies a change of the Change command or the API to Current: set it equal to NewValue, add
    ''' NewValue, or change it by NewValue percent.
    ''' </summary>
    Friend Sub ChangeSingleValue(ByVal ChangeCode As ChangeCodeEnum, ByVal NewValue As Single, ByRef Current As Single, ByRef ErrorCode As ChangeObjErrorEnum)
        Select Case ChangeCode
            Case ChangeCodeEnum.chngSetEqualTo
                Current = NewValue
            Case ChangeCodeEnum.chngAddValue
                Current += NewValue
            Case ChangeCodeEnum.chngChangeByPercent
                Current *= 1 + NewValue / 100
            Case Else
                ErrorCode = ChangeObjErrorEnum.chngerrParamValueInvalid
        End Select
    End Sub

    Friend Sub ChangeIntegerValue(ByVal ChangeCode As ChangeCodeEnum, ByVal NewValue As Integer, ByRef Current As Integer, ByRef ErrorCode As ChangeObjErrorEnum)
        Dim s As Single = Current
        ChangeSingleValue(ChangeCode, NewValue, s, ErrorCode)
        Current = CInt(s)
    End Sub

    ''' <summary>Opens a program, document or web address. False when it cannot be started.</summary>
    Public Function LaunchApp(ByVal Path As String, ByVal WindowStyle As Integer, ByVal WaitForExit As Boolean, ByVal Arguments As String) As Boolean
        Try
            Dim Info As New ProcessStartInfo(Path, Arguments)
            Info.UseShellExecute = True
            ' On Linux a link goes to the desktop's opener, which Mono's shell execute does not reach.
            If Path.Contains("://") AndAlso Environment.OSVersion.Platform = PlatformID.Unix Then Info = New ProcessStartInfo("xdg-open", """" & Path & """") With {.UseShellExecute = False}
            Info.WindowStyle = CType(WindowStyle, ProcessWindowStyle)
            Dim Proc As Process
            Try
                Proc = Process.Start(Info)
            Catch ex As System.ComponentModel.Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix
                ' Here the desktop's opener opens web addresses and documents.
                Proc = Process.Start(New ProcessStartInfo("xdg-open", """" & Path & """") With {.UseShellExecute = False})
            End Try
            If WaitForExit AndAlso Proc IsNot Nothing Then Proc.WaitForExit()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads Key of [Section] from an INI file into ReturnedString (at most Size - 1 characters);
    ''' Default when the file, section or key is missing. Returns the number of characters.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String,
                                            ByVal ReturnedString As StringBuilder, ByVal Size As Integer, ByVal FileName As String) As Integer
        Dim Value As String = DefaultValue
        Dim Keys As Dictionary(Of String, String) = Nothing
        Dim Found As String = Nothing
        If INI_Mod.ReadINIFile(FileName).TryGetValue(Section, Keys) AndAlso Keys.TryGetValue(Key, Found) Then Value = Found
        If Value.Length > Size - 1 Then Value = Value.Substring(0, Math.Max(Size - 1, 0))
        ReturnedString.Clear().Append(Value)
        Return Value.Length
    End Function

    '//** Lists and tables

    ''' <summary>The integers of List in their order, each once.</summary>
    Public Function GetIntegerListDupesRemoved(ByVal List As List(Of Integer)) As List(Of Integer)
        Return List.Distinct().ToList()
    End Function

    ''' <summary>
    ''' An HTML table of Rows, one TR a row and one TD a cell, with the border, the table's own
    ''' attributes and each cell's attributes.
    ''' </summary>
    Public Function ToHTMLTable(ByVal Rows As List(Of String()), ByVal Border As String, ByVal TableAttributes As String, ByVal CellAttributes As String) As String
        Dim Html As New System.Text.StringBuilder("<TABLE border=""" & Border & """" & TableAttributes & ">")
        For Each Row As String() In Rows
            Html.Append("<TR>")
            For Each Cell As String In Row
                Html.Append("<TD" & CellAttributes & ">" & Cell & "</TD>")
            Next
            Html.Append("</TR>")
        Next
        Return Html.Append("</TABLE>").ToString()
    End Function

End Module

Public Enum ButtonsEnum
    OKOnly = MessageBoxButtons.OK
    YesNo = MessageBoxButtons.YesNo
End Enum

Public Enum IconsEnum
    Critical = MessageBoxIcon.Error
    Exclamation = MessageBoxIcon.Exclamation
    Information = MessageBoxIcon.Information
End Enum



