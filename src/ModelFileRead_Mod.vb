Imports System.IO
Imports System.Text

''' <summary>
''' Reads the model file that SaveBuildFile writes: a title line, then sections that start with a
''' heading line such as "[APPLICATION]" and hold "Key= value" lines or data lines. A file is read
''' whole into AFTFiles under a file number; headings are found and sections loaded by number.
''' Data lines are fields separated by commas (and by a second delimiter, SepType, when it is not
''' 0); numbers in them use a point as decimal symbol.
''' </summary>
Public Module ModelFileRead_Mod

    Public Class AFTFile
        Public FileName As String = ""
        Public Lines() As String = {}
        ''' <summary>The index in Lines of the next line to read.</summary>
        Public Position As Integer
    End Class

    ''' <summary>The open model files by file number.</summary>
    Public AFTFiles As New Dictionary(Of Integer, AFTFile)

    ''' <summary>The lines of the section that NEWLoadHeadingData loaded last.</summary>
    Private LoadedSection As New List(Of String)
    Private LoadedHeading As String = ""

    '//** Files

    Public Function newFreeFile() As Integer
        Dim FileNum As Integer = 1
        Do While AFTFiles.ContainsKey(FileNum)
            FileNum += 1
        Loop
        Return FileNum
    End Function

    ''' <summary>Reads a whole file under FileNum; returns "" or the reason it could not be read.</summary>
    Public Function NewFileOpen(ByRef FileNum As Integer, ByVal FileName As String, Optional ByVal Mode As OpenMode = OpenMode.Input,
                                Optional ByVal Access As OpenAccess = OpenAccess.Default, Optional ByVal Share As OpenShare = OpenShare.Shared,
                                Optional ByVal FileAccess As OpenAccess = OpenAccess.Read) As String
        Try
            Dim Lines As New List(Of String)
            Using Reader As New StreamReader(FileName, Encoding.Default, True)
                Do While Reader.Peek >= 0
                    Lines.Add(Reader.ReadLine)
                Loop
            End Using
            If FileNum <= 0 Then FileNum = newFreeFile()
            AFTFiles(FileNum) = New AFTFile With {.FileName = FileName, .Lines = Lines.ToArray}
            Return ""
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
            Return ex.Message
        End Try
    End Function

    Public Sub NewFileClose(ByVal FileNum As Integer)
        AFTFiles.Remove(FileNum)
    End Sub

    Public Function NewEOF(ByVal FileNum As Integer) As Boolean
        Dim F As AFTFile = Nothing
        If Not AFTFiles.TryGetValue(FileNum, F) Then Return True
        Return F.Position >= F.Lines.Length
    End Function

    ''' <summary>The next line of the file ("" at its end).</summary>
    Public Function NewLineInput(ByVal FileNum As Integer) As String
        If NewEOF(FileNum) Then Return ""
        With AFTFiles(FileNum)
            .Position += 1
            Return .Lines(.Position - 1)
        End With
    End Function

    ''' <summary>A file's first line may begin with the byte-order mark that a Unicode writer puts there.</summary>
    Private Function IsHeading(ByVal Line As String, ByVal Heading As String) As Boolean
        Return String.Equals(Line.Trim.TrimStart(ChrW(&HFEFF)), Heading.Trim, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Moves the file to the line after Heading (searched from the start, or from the current
    ''' line when FromCurrentLine). ErrFlag is 0 when found; otherwise 1 and FoundEOF is True.
    ''' </summary>
    Public Sub NEWFindHeading(ByVal FileNum As Integer, ByVal Heading As String, ByRef ErrFlag As Integer,
                              Optional ByRef FoundEOF As Boolean = False, Optional ByVal FromCurrentLine As Boolean = False)
        ErrFlag = 1
        FoundEOF = True
        Dim F As AFTFile = Nothing
        If Not AFTFiles.TryGetValue(FileNum, F) Then Exit Sub
        For i As Integer = If(FromCurrentLine, F.Position, 0) To F.Lines.Length - 1
            If IsHeading(F.Lines(i), Heading) Then
                F.Position = i + 1
                ErrFlag = 0
                FoundEOF = False
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Loads the lines of section Heading (up to the next heading) for GetInputLine.
    ''' HeadingLine is the heading's line number in the file, or 0 when the file has no such
    ''' section (nothing is loaded then). ShowErrors tells the user of a missing section.
    ''' </summary>
    Public Sub NEWLoadHeadingData(ByVal FileNum As Integer, ByVal Heading As String, ByRef HeadingLine As Integer,
                                  Optional ByVal FromCurrentLine As Boolean = False, Optional ByVal ShowErrors As Boolean = False,
                                  Optional ByVal SkipBlankLines As Boolean = True)
        Dim ErrFlag As Integer
        LoadedSection.Clear()
        LoadedHeading = Heading
        HeadingLine = 0
        NEWFindHeading(FileNum, Heading, ErrFlag, False, FromCurrentLine)
        If ErrFlag <> 0 Then
            If ShowErrors Then ShowMessage("Can't find " & Heading & " heading", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        With AFTFiles(FileNum)
            HeadingLine = .Position
            Do While .Position < .Lines.Length
                Dim Line As String = .Lines(.Position)
                If Line.TrimStart.StartsWith("[") Then Exit Do
                If Not (SkipBlankLines And Line.Trim = "") Then LoadedSection.Add(Line)
                .Position += 1
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Finds "Key= value" in the loaded section. Found is the key's line in the section (from 1),
    ''' or 0 when the section has no such key; Value is the text after the first "=".
    ''' ErrLocation names the section and key when no section is loaded.
    ''' </summary>
    Public Sub GetInputLine(ByVal Key As String, ByRef Found As Integer, ByRef Value As String, ByRef ErrLocation As String)
        Found = 0
        If LoadedHeading = "" Then
            ErrLocation = "No section loaded for " & Key
            Exit Sub
        End If
        For i As Integer = 0 To LoadedSection.Count - 1
            Dim Cut As Integer = LoadedSection(i).IndexOf("="c)
            If Cut > 0 AndAlso String.Equals(LoadedSection(i).Substring(0, Cut).Trim, Key.Trim, StringComparison.OrdinalIgnoreCase) Then
                Found = i + 1
                Value = LoadedSection(i).Substring(Cut + 1).Trim
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>Reads "Key= number" from the next line of the file. ErrCode is 0 when it is there.</summary>
    Public Sub NEWReadNumberOfItems(ByVal FileNum As Integer, ByVal Key As String, ByRef NumItems As Integer, ByRef ErrCode As Integer,
                                    Optional ByVal ShowErrors As Boolean = False)
        ErrCode = 1
        Dim Line As String = NewLineInput(FileNum)
        Dim Cut As Integer = Line.IndexOf("="c)
        If Cut > 0 AndAlso String.Equals(Line.Substring(0, Cut).Trim, Key.Trim, StringComparison.OrdinalIgnoreCase) Then
            NumItems = CInteger(Line.Substring(Cut + 1))
            ErrCode = 0
        ElseIf ShowErrors Then
            ShowMessage("Can't find " & Key, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' FindHeading for a file opened with FileOpen: reads from its start to the line after
    ''' Heading. ErrFlag is 0 when found, otherwise 1 (FoundEOF True).
    ''' </summary>
    Public Sub FindHeading(ByVal FileNum As Integer, ByVal Heading As String, ByRef ErrFlag As Integer,
                           Optional ByRef FoundEOF As Boolean = False, Optional ByVal ShowErrors As Boolean = False)
        ErrFlag = 1
        FoundEOF = True
        Seek(FileNum, 1)
        Do While Not EOF(FileNum)
            If IsHeading(LineInput(FileNum), Heading) Then
                ErrFlag = 0
                FoundEOF = False
                Exit Sub
            End If
        Loop
        If ShowErrors Then ShowMessage("Can't find " & Heading & " heading", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' NEWLoadHeadingData for a file opened with FileOpen: loads the lines of section Heading for
    ''' GetInputLine, from the line after Heading (or from the current line when FromCurrentLine)
    ''' up to the next heading. HeadingLine is 1 when the section was found, otherwise 0.
    ''' </summary>
    Public Sub LoadHeadingData(ByVal FileNum As Integer, ByVal Heading As String, ByRef HeadingLine As Integer,
                               Optional ByVal FromCurrentLine As Boolean = False, Optional ByVal ShowErrors As Boolean = False)
        Dim ErrFlag As Integer
        LoadedSection.Clear()
        LoadedHeading = Heading
        HeadingLine = 0
        If Not FromCurrentLine Then FindHeading(FileNum, Heading, ErrFlag, False, ShowErrors)
        If ErrFlag <> 0 Then Exit Sub
        HeadingLine = 1
        Do While Not EOF(FileNum)
            Dim Line As String = LineInput(FileNum)
            If Line.TrimStart.StartsWith("[") Then Exit Do
            If Line.Trim <> "" Then LoadedSection.Add(Line)
        Loop
    End Sub

    '//** Fields of a data line

    ''' <summary>
    ''' The next field of DataString from IPos (from 1); IPos moves past its delimiter. ErrFlag is
    ''' 0 for a field with data, -1 for an empty field and 1 when the string has no more fields.
    ''' A field ends at a comma or the separator; SPACE_SEP ends it at a comma only (an archived
    ''' date or version holds spaces), sepCharSpace at a space too.
    ''' </summary>
    Private Function NextField(ByVal DataString As String, ByRef IPos As Integer, ByVal SepType As Integer, ByRef ErrFlag As Integer) As String
        If DataString Is Nothing OrElse IPos < 1 OrElse IPos > DataString.Length Then
            ErrFlag = 1
            Return ""
        End If
        Dim Sep As Char = If(SepType > 0, SeparatorCharacter(CType(SepType, GlobalDeclarations.sepTypeEnum)), ","c)
        Dim Start As Integer = IPos - 1
        If Sep = " "c Then
            Do While Start < DataString.Length AndAlso DataString(Start) = " "c
                Start += 1
            Loop
        End If
        Dim Stop_ As Integer = Start
        Do While Stop_ < DataString.Length AndAlso DataString(Stop_) <> ","c AndAlso (SepType = GlobalDeclarations.sepTypeEnum.SPACE_SEP OrElse DataString(Stop_) <> Sep)
            Stop_ += 1
        Loop
        IPos = Stop_ + 2
        Dim Field As String = DataString.Substring(Start, Stop_ - Start)
        ErrFlag = If(Field.Trim = "", -1, 0)
        Return Field
    End Function

    Public Sub GetStringData(ByVal DataString As String, ByRef IPos As Integer, ByVal SepType As Integer, ByRef Value As String,
                             ByRef ErrFlag As Integer, Optional ByVal TrimText As Boolean = True)
        Dim Field As String = NextField(DataString, IPos, SepType, ErrFlag)
        Value = If(TrimText, Field.Trim, Field)
    End Sub

    ''' <summary>Numbers keep their value when the field is empty, missing or no number (ErrFlag 2).</summary>
    Public Sub GetSingleData(ByVal DataString As String, ByRef IPos As Integer, ByVal SepType As Integer, ByRef Value As Single, ByRef ErrFlag As Integer)
        Dim Number As Double
        If ReadNumber(DataString, IPos, SepType, Number, ErrFlag) Then Value = CSng(Number)
    End Sub

    Public Sub GetIntegerData(ByVal DataString As String, ByRef IPos As Integer, ByVal SepType As Integer, ByRef Value As Integer, ByRef ErrFlag As Integer)
        Dim Number As Double
        If ReadNumber(DataString, IPos, SepType, Number, ErrFlag) Then Value = CInt(Math.Round(Number))
    End Sub

    Public Sub GetBooleanData(ByVal DataString As String, ByRef IPos As Integer, ByVal SepType As Integer, ByRef Value As Boolean, ByRef ErrFlag As Integer)
        Dim Field As String = NextField(DataString, IPos, SepType, ErrFlag)
        If ErrFlag = 0 Then Value = CBoolean(Field)
    End Sub

    Private Function ReadNumber(ByVal DataString As String, ByRef IPos As Integer, ByVal SepType As Integer, ByRef Number As Double, ByRef ErrFlag As Integer) As Boolean
        Dim Field As String = NextField(DataString, IPos, SepType, ErrFlag).Trim
        If ErrFlag <> 0 Then Return False
        If Field.Equals("True", StringComparison.OrdinalIgnoreCase) Then Field = "-1"
        If Field.Equals("False", StringComparison.OrdinalIgnoreCase) Then Field = "0"
        If Not Double.TryParse(Field, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Number) Then
            ErrFlag = 2
            Return False
        End If
        Return True
    End Function

End Module
