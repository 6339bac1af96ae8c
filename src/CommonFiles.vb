Imports System.IO

''' <summary>File names and paths, the debug file and the error log.</summary>
Public Module CommonFiles

    ''' <summary>
    ''' The full path of FileName in a folder of the program: PathKind 1 is the program's folder,
    ''' 2 the folder of the open model and 7 the folder of its output files (the model's folder,
    ''' or the current folder while no model is open). A nonzero CreateFolder creates the folder.
    ''' </summary>
    Public Function BuildFilePath(ByVal FileName As String, Optional ByVal PathKind As Integer = 1, Optional ByVal CreateFolder As Integer = 0) As String
        Dim Folder As String
        Select Case PathKind
            Case 2, 7
                Folder = If(String.IsNullOrEmpty(ProjectPathName), Environment.CurrentDirectory, Path.GetDirectoryName(Path.GetFullPath(ProjectPathName)))
            Case Else
                Folder = AppDomain.CurrentDomain.BaseDirectory
        End Select
        If CreateFolder <> 0 Then Directory.CreateDirectory(Folder)
        Return Path.Combine(Folder, If(FileName, ""))
    End Function

    ''' <summary>The folder of FileName (the current folder when it names none), ending in a separator when WithSeparator.</summary>
    Public Function GetDir(ByVal FileName As String, ByVal WithSeparator As Boolean) As String
        Dim Folder As String = If(String.IsNullOrEmpty(FileName), "", Path.GetDirectoryName(Path.GetFullPath(FileName)))
        If Folder = "" Then Folder = Environment.CurrentDirectory
        Return If(WithSeparator, Folder.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar, Folder)
    End Function

    Public Function FileExists(ByVal FileName As String) As Boolean
        Return Not String.IsNullOrEmpty(FileName) AndAlso File.Exists(FileName)
    End Function

    ''' <summary>Deletes a file; a bare name is taken from the program's folder. A missing file is no error.</summary>
    Public Sub DeleteFile(ByVal FileName As String)
        If Not Path.IsPathRooted(FileName) Then FileName = BuildFilePath(FileName, 1)
        If File.Exists(FileName) Then File.Delete(FileName)
    End Sub

    ''' <summary>The file name without folder and extension.</summary>
    Public Function FileNameWithoutExtension(ByVal FileName As String) As String
        Return Path.GetFileNameWithoutExtension(If(FileName, ""))
    End Function

    ''' <summary>
    ''' Appends Line, indented by Indent blanks, to a debug file (debug.txt when no name is given)
    ''' in the folder of PathKind; Overwrite starts the file anew.
    ''' </summary>
    Public Sub WriteDebugLineToFile(ByVal Line As String, Optional ByVal Indent As Integer = 0, Optional ByVal FileName As String = "",
                                    Optional ByVal PathKind As Integer = 1, Optional ByVal CreateFolder As Integer = 0, Optional ByVal Overwrite As Boolean = False)
        If FileName = "" Then FileName = "debug.txt"
        Try
            Using Writer As New StreamWriter(BuildFilePath(FileName, PathKind, CreateFolder), Not Overwrite)
                Writer.WriteLine(New String(" "c, Math.Max(Indent, 0)) & Line)
            End Using
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

    ''' <summary>Records an error (the exception, or else the current Err) in ErrorLog.txt beside the program.</summary>
    Public Sub WriteLog(Optional ByVal ex As Exception = Nothing)
        Dim Text As String
        If ex IsNot Nothing Then
            Text = ex.GetType.Name & ": " & ex.Message & vbCrLf & ex.StackTrace
        ElseIf Err.Number <> 0 Then
            Text = "Error " & Err.Number & ": " & Err.Description & " (" & Err.Source & ")"
        Else
            Text = "Logged at" & vbCrLf & Environment.StackTrace
        End If
        WriteDebugLineToFile(DateTime.Now.ToString("s") & " " & Text, 0, "ErrorLog.txt", 1, 0, False)
    End Sub

End Module
