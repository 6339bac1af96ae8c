Option Strict Off

Imports System.IO

''' <summary>
''' Notes on the output tables: each belongs to a table of the output window (by its tab's name)
''' and is shown as that table's tooltip after a run. The notes are kept in the model file's
''' [OUTPUT NOTES] section.
''' </summary>
Public Class OutputNotesManager

    Friend ReadOnly Notes As New List(Of KeyValuePair(Of String, String))
    Private ReadOnly Tips As New ToolTip

    ''' <summary>Shows each table's notes as its tooltip.</summary>
    Friend Sub RefreshOutputGridNotes()
        Dim Tables As New ExportControls
        Tables.AddPrintformat(FORMOutput.PrintFormat)
        For Each Group As ExportControl In Tables
            For Each Table As ExportControl In Group.Children
                If Table.CTRL Is Nothing Then Continue For
                Dim Text As New List(Of String)
                For Each Note As KeyValuePair(Of String, String) In Notes
                    If Note.Key = Table.Name Then Text.Add(Note.Value)
                Next
                Tips.SetToolTip(Table.CTRL, String.Join(vbCrLf, Text))
            Next
        Next
    End Sub

    Friend Sub SaveAllOutputNoteData(ByVal S As StreamWriter)
        If Notes.Count = 0 Then Exit Sub
        S.WriteLine()
        S.WriteLine("[OUTPUT NOTES]")
        S.WriteLine("NumberOfOutputNotes =" & ToSTR(Notes.Count))
        For i As Integer = 1 To Notes.Count
            S.WriteLine("OutputNote " & ToSTR(i) & " =" & Notes(i - 1).Key & "|" & Notes(i - 1).Value.Replace(vbCrLf, "\n"))
        Next
    End Sub

    ''' <summary>Reads the [OUTPUT NOTES] section; ErrLocation is empty unless a line could not be read.</summary>
    Friend Sub ReadAllOutputNoteData(ByVal FileNum As Integer, ByRef ErrLocation As String)
        Dim Found As Integer = 0
        Dim InputLine As String = Nothing
        Dim Count As Integer = 0
        ErrLocation = ""
        Notes.Clear()
        GetInputLine("NumberOfOutputNotes", Found, InputLine, ErrLocation)
        If Found > 0 Then Count = CInteger(InputLine, False)
        For i As Integer = 1 To Count
            GetInputLine("OutputNote " & ToSTR(i), Found, InputLine, ErrLocation)
            If Found <= 0 Then Continue For
            Dim Bar As Integer = InputLine.IndexOf("|"c)
            If Bar < 0 Then Continue For
            Notes.Add(New KeyValuePair(Of String, String)(InputLine.Substring(0, Bar).Trim, InputLine.Substring(Bar + 1).Replace("\n", vbCrLf)))
        Next
    End Sub

End Class
