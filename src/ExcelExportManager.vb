Option Strict Off

Imports System.IO

''' <summary>
''' The model's Excel exports: each names a file and the output tables written to it after a run
''' (ExecuteExcelExport) or in a batch run (ExportBatchRun). The list is kept in the model file's
''' [EXCEL EXPORT DATA] section; a new model has none, so nothing is exported until one is set up.
''' </summary>
Public Class ExcelExportManager

    Friend Class ExcelExport
        Public FileName As String = ""
        Public Tables As New List(Of String)
    End Class

    Friend ReadOnly Exports As New List(Of ExcelExport)

    ''' <summary>Writes every export of the list; Quiet leaves the messages out. Returns how many files were written.</summary>
    Friend Function ExecuteExcelExport(ByVal Owner As Object, ByVal AfterRun As Boolean, ByVal Quiet As Boolean) As Integer
        Dim Done As Integer = 0
        For Each E As ExcelExport In Exports
            If EmptyString(E.FileName) OrElse E.Tables.Count = 0 Then Continue For
            Try
                If Output_Mod.ExportControlsToFile(E.FileName, E.Tables) > 0 Then Done += 1
            Catch ex As IOException
                If Not Quiet Then MessageBox.Show(TryCast(Owner, IWin32Window), "Excel export to " & E.FileName & " failed: " & ex.Message, "Excel Export", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        Next
        Return Done
    End Function

    ''' <summary>The exports of a batch run, without messages.</summary>
    Friend Sub ExportBatchRun()
        ExecuteExcelExport(Nothing, True, True)
    End Sub

    Friend Sub SaveAllExcelExportData(ByVal S As StreamWriter)
        If Exports.Count = 0 Then Exit Sub
        S.WriteLine()
        S.WriteLine("[EXCEL EXPORT DATA]")
        S.WriteLine("NumberOfExcelExports =" & ToSTR(Exports.Count))
        For i As Integer = 1 To Exports.Count
            S.WriteLine("ExcelExport " & ToSTR(i) & " =" & Exports(i - 1).FileName & "|" & String.Join(";", Exports(i - 1).Tables))
        Next
    End Sub

    ''' <summary>Reads the [EXCEL EXPORT DATA] section; ErrLocation is empty unless a line could not be read.</summary>
    Friend Sub ReadAllExcelExportData(ByVal FileNum As Integer, ByRef ErrLocation As String)
        Dim Found As Integer = 0
        Dim InputLine As String = Nothing
        Dim Count As Integer = 0
        ErrLocation = ""
        Exports.Clear()
        GetInputLine("NumberOfExcelExports", Found, InputLine, ErrLocation)
        If Found > 0 Then Count = CInteger(InputLine, False)
        For i As Integer = 1 To Count
            GetInputLine("ExcelExport " & ToSTR(i), Found, InputLine, ErrLocation)
            If Found <= 0 Then Continue For
            Dim Parts() As String = InputLine.Split("|"c)
            Dim E As New ExcelExport With {.FileName = Parts(0).Trim}
            If Parts.Length > 1 Then
                For Each Name As String In Parts(1).Split(";"c)
                    If Name.Trim <> "" Then E.Tables.Add(Name.Trim)
                Next
            End If
            Exports.Add(E)
        Next
    End Sub

End Class
