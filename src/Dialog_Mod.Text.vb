''' <summary>
''' Text helpers of the model file and dialog routines: fonts and lists as text, shortened scenario
''' names, a grid's header height, and the backups kept before a model file is written again.
''' </summary>
Partial Module Dialog_Mod

    ''' <summary>
    ''' The font as invariant text ("Arial, 9pt, style=Bold"), as the model file keeps it.
    ''' </summary>
    Friend Function FontToString(ByVal Font As System.Drawing.Font) As String
        If Font Is Nothing Then Return ""
        Return New System.Drawing.FontConverter().ConvertToInvariantString(Font)
    End Function

    ''' <summary>
    ''' The items joined by commas, with a space after each comma where WithSpace.
    ''' </summary>
    Friend Function ConvertListToCommaSepString(ByVal Items As IEnumerable, ByVal WithSpace As Boolean) As String
        Dim Parts As New List(Of String)
        For Each Item As Object In Items
            Parts.Add(CStr(Item))
        Next Item
        Return String.Join(If(WithSpace, ", ", ","), Parts)
    End Function

    ''' <summary>
    ''' A scenario's full path cut to MaxLength characters: the end is kept, as it names the
    ''' scenario, and "..." shows the cut.
    ''' </summary>
    Friend Function TrimScenarioName(ByVal FullPath As String, ByVal MaxLength As Integer) As String
        If FullPath Is Nothing OrElse FullPath.Length <= MaxLength Then Return FullPath
        Return "..." & FullPath.Substring(FullPath.Length - Math.Max(0, MaxLength - 3))
    End Function

    ''' <summary>
    ''' How many text lines (1 to 3) the header row of the grid holds.
    ''' </summary>
    Friend Function GetGridNumberHeaderLines(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Integer
        Dim Lines As Integer = 1
        For Col As Integer = 0 To Grid.Cols - 1
            Dim Text As String = Grid.TextMatrix(0, Col)
            If Text Is Nothing Then Continue For
            Lines = Math.Max(Lines, Text.Split({vbCrLf}, StringSplitOptions.None).Length)
        Next Col
        Return Math.Min(Lines, 3)
    End Function

    ''' <summary>
    ''' Keeps the model file as it is before it is written again: the last GeneralPref.NumBackups
    ''' versions stand beside it as "file.bak1" (the newest) to "file.bakN".
    ''' </summary>
    Friend Sub BackupModelFile()
        Dim Count As Integer = ComponentData.GeneralPref.NumBackups
        If Count <= 0 OrElse Not IO.File.Exists(ProjectPathName) Then Exit Sub
        Dim Oldest As String = ProjectPathName & ".bak" & Count
        If IO.File.Exists(Oldest) Then IO.File.Delete(Oldest)
        For i As Integer = Count - 1 To 1 Step -1
            If IO.File.Exists(ProjectPathName & ".bak" & i) Then IO.File.Move(ProjectPathName & ".bak" & i, ProjectPathName & ".bak" & (i + 1))
        Next i
        IO.File.Copy(ProjectPathName, ProjectPathName & ".bak1")
    End Sub

End Module
