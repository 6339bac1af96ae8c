''' <summary>RawDataSetMgr: the sets by index under the name callers use, and the count line of the [RAW DATA SETS] section.</summary>
Partial Friend Class RawDataSetMgr

    Friend Function Item(ByVal Index As Integer) As RawDataSet
        Return RawDataSet(Index)
    End Function
    Friend Function DataSet(ByVal Index As Integer) As RawDataSet
        Return RawDataSet(Index)
    End Function
    Friend Function RawDataSetList(ByVal Index As Integer) As RawDataSet
        Return RawDataSet(Index)
    End Function

    ''' <summary>
    ''' Reads the next line of file FileNum, which must be "Label= N", into NumItems. HeadingCode
    ''' comes back 0 when it was, 1 otherwise.
    ''' </summary>
    Friend Sub NEWReadNumberOfItems(ByVal FileNum As Integer, ByVal Label As String, ByRef NumItems As Integer, ByRef HeadingCode As Integer, ByVal ShowErrors As Boolean)
        Dim Line As String = NewLineInput(FileNum)
        Dim Pos As Integer = If(Line, "").IndexOf("="c)
        HeadingCode = 1
        NumItems = 0
        If Pos < 0 OrElse Not Line.Substring(0, Pos).Trim.Equals(Label, StringComparison.OrdinalIgnoreCase) Then
            If ShowErrors Then MsgBox("Can't find " & Label, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        NumItems = CInt(Val(Line.Substring(Pos + 1)))
        HeadingCode = 0
    End Sub
End Class
