''' <summary>
''' How the annotation window shows an annotation's text in one grid row.
''' </summary>
Partial Class AnnotationMgr_Form

    ''' <summary>
    ''' The text on one line: line breaks and tabs become spaces.
    ''' </summary>
    Private Function Clean_String(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Return Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ").Trim
    End Function

End Class
