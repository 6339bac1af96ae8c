''' <summary>
''' The running program's version, taken from its assembly, and the texts built from it.
''' </summary>
Module Version

    ''' <summary>This program's assembly version (also when another program, such as a test runner, loaded it).</summary>
    Private ReadOnly Property ProgramVersion As System.Version
        Get
            Return GetType(Version).Assembly.GetName.Version
        End Get
    End Property

    ''' <summary>
    ''' The version as a number such as 5.2. With no argument (or "") it is the running version.
    ''' Otherwise VersionString is a version code: the two-digit application number followed by
    ''' three version characters, for example "03052" for version 5.2 of application 3, as stored on
    ''' the key and in model files. A code that does not end in digits gives 0.
    ''' </summary>
    Friend Function GetAppVersion(Optional ByVal VersionString As String = "") As Single
        If String.IsNullOrEmpty(VersionString) Then
            With ProgramVersion
                Return CSng(.Major + .Minor / 10)
            End With
        End If
        If VersionString.Length < 3 Then Return 0
        Return CSng(Val(VersionString.Substring(VersionString.Length - 3)) / 10)
    End Function

    ''' <summary>
    ''' Version texts: 0 the full line (name, version, build and date), 1 "Version 5.2", 4 the build
    ''' date, 5 the application's full name, 6 the name with the major version, 8 the build number, 9 the
    ''' version number alone. Other indexes give "".
    ''' </summary>
    Friend Function GetAppVersionString(ByVal Index As Integer) As String
        Dim VersionText As String = GetAppVersion().ToString("0.0", Globalization.CultureInfo.InvariantCulture)
        Select Case Index
            Case 0
                Return AFTAppName & " " & GetAppVersionString(1) & " - Build " & GetAppVersionString(8) _
                    & " (" & GetAppVersionString(4) & ")"
            Case 1
                Return "Version " & VersionText
            Case 4
                Return IO.File.GetLastWriteTime(Reflection.Assembly.GetExecutingAssembly.Location).ToString("MMMM d, yyyy",
                    Globalization.CultureInfo.InvariantCulture)
            Case 5
                ' The full name that model-file headers and the open filters carry.
                Return "AFT " & AFTAppName
            Case 6
                Return AFTAppName & " " & ProgramVersion.Major
            Case 8
                Return ProgramVersion.Build.ToString
            Case 9
                Return VersionText
            Case Else
                Return ""
        End Select
    End Function

End Module
