Option Strict Off

Imports System.IO
Imports C1.Win.C1FlexGrid.Classic

''' <summary>Writes chosen tables of the output window to one comma separated file that Excel opens.</summary>
Partial Module Output_Mod

    ''' <summary>
    ''' Writes each table of the output window whose export name ("O General", then the tab's own
    ''' name, as ExportControls names them) is in Names to FileName. Returns how many were written.
    ''' </summary>
    Friend Function ExportControlsToFile(ByVal FileName As String, ByVal Names As ICollection(Of String)) As Integer
        ' The output window's sections are set up first, as ExportOutput does: a run exports before
        ' the output window is arranged.
        FORMOutput.SetupPrintFormatting()
        Dim Tables As New ExportControls
        Tables.AddPrintformat(FORMOutput.PrintFormat)
        Tables.ReIndexControls(0)
        Dim Written As Integer = 0
        Dim FNum As Integer = FreeFile()
        FileOpen(FNum, FileName, OpenMode.Output)
        Try
            For Each Group As ExportControl In Tables
                For Each Table As ExportControl In Group.Children
                    If Not (Names.Contains(Table.Name) OrElse Names.Contains(Group.Name)) Then Continue For
                    PrintLine(FNum, """" & Table.Name & """")
                    Dim Ctl As Object = Table.CTRL
                    If TypeOf Ctl Is C1FlexGridClassic Then
                        ExportGrid(FNum, CType(Ctl, C1FlexGridClassic), ",", """")
                    ElseIf TypeOf Ctl Is ListBox Then
                        ExportList(FNum, CType(Ctl, ListBox), ",", """")
                    ElseIf TypeOf Ctl Is DevExpress.XtraTreeList.TreeList Then
                        ExportTree(FNum, CType(Ctl, DevExpress.XtraTreeList.TreeList), """")
                    End If
                    PrintLine(FNum, "")
                    Written += 1
                Next
            Next
        Finally
            FileClose(FNum)
        End Try
        Return Written
    End Function

End Module
