''' <summary>
''' Where an annotation finds the picture files it shows.
''' </summary>
Partial Class AFTView_Annotation

    ''' <summary>
    ''' The folder part of a file path, without the closing backslash ("" where there is none).
    ''' </summary>
    Private Shared Function GetFolderPathOnly(ByVal FilePath As String) As String
        Dim Last As Integer = FilePath.LastIndexOfAny({"\"c, "/"c})
        If Last < 0 Then Return ""
        Return FilePath.Substring(0, Last)
    End Function

End Class
