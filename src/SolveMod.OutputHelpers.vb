Option Explicit On

''' <summary>
''' Lists, searches, formatting and selection helpers the solver's output routines use.
''' Object lists follow the output row order (PipeIndexFromRow, JctIndexFromRow) when it is set.
''' </summary>
Partial Module SolveMod

#Region "Object lists in output order"
    Private Function RowToJct(ByVal Row As Integer) As Integer
        If JctIndexFromRow IsNot Nothing AndAlso Row <= JctIndexFromRow.GetUpperBound(0) AndAlso JctIndexFromRow(Row) > 0 Then Return JctIndexFromRow(Row)
        Return Row
    End Function

    Private Function RowToPipe(ByVal Row As Integer) As Integer
        If PipeIndexFromRow IsNot Nothing AndAlso Row <= PipeIndexFromRow.GetUpperBound(0) AndAlso PipeIndexFromRow(Row) > 0 Then Return PipeIndexFromRow(Row)
        Return Row
    End Function

    ''' <summary>
    ''' Junction indexes from 1 to Count in output row order (or index order); with JctType 0 or
    ''' more, only junctions of that type. Selection other than all keeps the selected junctions.
    ''' </summary>
    Friend Sub FillJctArray(ByVal Selection As ObjSelectEnum, ByRef Indexes() As Integer, ByRef Count As Integer,
                            Optional ByVal OutputOrder As Boolean = True, Optional ByVal Scenario As Integer = -1, Optional ByVal JctType As Integer = -1)
        Dim found As New List(Of Integer)
        For row As Integer = 1 To MaxJctIndex
            Dim j As Integer = If(OutputOrder, RowToJct(row), row)
            If j <= 0 OrElse JctObj(j) Is Nothing Then Continue For
            If JctType >= 0 AndAlso JctObj(j).JctType <> JctType Then Continue For
            If Selection <> ObjSelectEnum.ObjSelectAll AndAlso Not JctObj(j).Selected Then Continue For
            found.Add(j)
        Next
        Count = found.Count
        ReDim Indexes(Math.Max(Count, 1))
        For i As Integer = 1 To Count
            Indexes(i) = found(i - 1)
        Next
    End Sub

    Friend Sub FillPipeArray(ByVal Selection As ObjSelectEnum, ByRef Indexes() As Integer, ByRef Count As Integer,
                             Optional ByVal SelectedOnly As Boolean = False, Optional ByVal Scenario As Integer = -1)
        Dim found As New List(Of Integer)
        For row As Integer = 1 To MaxPipeIndex
            Dim p As Integer = RowToPipe(row)
            If p <= 0 OrElse PipeObj(p) Is Nothing Then Continue For
            If (SelectedOnly OrElse Selection <> ObjSelectEnum.ObjSelectAll) AndAlso Not PipeObj(p).Selected Then Continue For
            found.Add(p)
        Next
        Count = found.Count
        ReDim Indexes(Math.Max(Count, 1))
        For i As Integer = 1 To Count
            Indexes(i) = found(i - 1)
        Next
    End Sub

    ''' <summary>The junction types present in the model: Count, their names and type codes (from 1), sorted by name.</summary>
    Friend Sub FillJctTypeArray(ByRef Count As Integer, ByRef Names() As String, ByRef Types() As Integer,
                                ByVal AppendTransValues As Boolean, ByVal SortToEnd As Boolean, ByVal BinMultiSegs As Boolean)
        Dim present As New SortedSet(Of Integer)
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j) IsNot Nothing Then present.Add(JctObj(j).JctType)
        Next
        Count = present.Count
        ReDim Names(Math.Max(Count, 1))
        ReDim Types(Math.Max(Count, 1))
        Dim i As Integer = 0
        For Each t As Integer In present
            i += 1
            Types(i) = t
            Names(i) = JunctionTypeText(t)
        Next
        Sort_String_Array_With_LongData(Names, Types, Count)
    End Sub

    ''' <summary>Sorts Names(1 to Count) alphabetically and moves the paired integers with them.</summary>
    Friend Sub Sort_String_Array_With_LongData(ByRef Names() As String, ByRef Data() As Integer, ByVal Count As Integer)
        For i As Integer = 2 To Count
            Dim n As String = Names(i), d As Integer = Data(i), k As Integer = i - 1
            Do While k >= 1 AndAlso String.Compare(Names(k), n, StringComparison.CurrentCultureIgnoreCase) > 0
                Names(k + 1) = Names(k) : Data(k + 1) = Data(k) : k -= 1
            Loop
            Names(k + 1) = n : Data(k + 1) = d
        Next
    End Sub

    ''' <summary>Rows of a multi-scenario output grid: each object of the grid's kind, for each shown scenario.</summary>
    Friend Sub ResetOutputGridInformation(ByVal Grid As MultiScenarioOutput)
        Grid.ClearAll()
        Dim scenarios As Integer = Math.Max(1, MSOutputNumScenarios)
        For s As Integer = 1 To scenarios
            Dim scenIndex As Integer = If(MSOutputNumScenarios > 0, MSOutputScenarioIndex(s), ComponentData.ScenarioMgr.CurrentNumber)
            If Grid.GridType = objtypesEnum.objtypePipe Then
                For row As Integer = 1 To MaxPipeIndex
                    Dim p As Integer = RowToPipe(row)
                    Grid.AddGridItem(p, p, PipeObj(p).Number, scenIndex, s, PipeObj(p).Number.ToString, 0)
                    If scenIndex = ComponentData.ScenarioMgr.CurrentNumber Then PipeObj(p).OutputGridRow = Grid.NumItems
                Next
            Else
                Dim kind As Integer = -1
                Select Case Grid.GridType
                    Case objtypesEnum.objtypePumpSummary : kind = 17
                    Case objtypesEnum.objtypeHexSummary : kind = 15
                    Case objtypesEnum.objtypeTankSummary : kind = 2
                End Select
                For row As Integer = 1 To MaxJctIndex
                    Dim j As Integer = RowToJct(row)
                    Dim t As Integer = JctObj(j).JctType
                    If Grid.GridType = objtypesEnum.objtypeValveSummary Then
                        If t <> 8 AndAlso t <> 9 AndAlso t <> 10 AndAlso t <> 21 Then Continue For
                    ElseIf kind >= 0 AndAlso t <> kind Then
                        Continue For
                    End If
                    Grid.AddGridItem(j, j, JctObj(j).Number, scenIndex, s, JctObj(j).Number.ToString, t)
                    If Grid.GridType = objtypesEnum.objtypeJct And scenIndex = ComponentData.ScenarioMgr.CurrentNumber Then JctObj(j).OutputGridRow = Grid.NumItems
                Next
            End If
        Next
    End Sub
#End Region

#Region "Searches"
    ''' <summary>First index (1 to Count) whose value passes X: the first larger value, or with Descending the first smaller.</summary>
    Friend Function FindIndexJustAfterInteger(ByVal X As Double, ByVal Values() As Integer, ByVal Count As Integer, ByVal Descending As Boolean) As Integer
        For i As Integer = 1 To Count
            If (Not Descending AndAlso Values(i) > X) OrElse (Descending AndAlso Values(i) < X) Then Return i
        Next
        Return Count
    End Function

    Friend Function FindIndexJustAfterSingle(ByVal X As Double, ByVal Values() As Single, ByVal Count As Integer, ByVal Descending As Boolean) As Integer
        For i As Integer = 1 To Count
            If (Not Descending AndAlso Values(i) > X) OrElse (Descending AndAlso Values(i) < X) Then Return i
        Next
        Return Count
    End Function

    ''' <summary>
    ''' Minimum (or maximum, with Mode MaxFlag/FindMax) of Values(Offset + 1 to Offset + Count)
    ''' and its index, with the time of that time step as text in TimeText. With CheckLimit, only
    ''' values past Limit count (below it for a minimum, above it for a maximum); none found
    ''' leaves Result unchanged and IndexFound 0.
    ''' </summary>
    Friend Sub FindMaxMinLimitInArrayD(ByVal Values() As Double, ByVal Count As Integer, ByVal Offset As Integer, ByVal Mode As Integer,
                                       ByRef Result As Double, ByRef IndexFound As Integer, ByVal FirstIndex As Integer, ByRef TimeText As String,
                                       ByVal CheckLimit As Boolean, ByVal Limit As Double)
        Dim findMax As Boolean = (Mode = MaxMinEnum.MaxFlag OrElse Mode = MaxMinEnum.FindMax)
        Dim found As Boolean = False
        IndexFound = 0
        TimeText = ""
        If Values Is Nothing Then Exit Sub
        For i As Integer = Math.Max(FirstIndex, 0) + Offset To Math.Min(Offset + Count, Values.GetUpperBound(0))
            Dim v As Double = Values(i)
            If v <= GetSpecialOutputFlags(0, True) Then Continue For
            If CheckLimit AndAlso ((Not findMax AndAlso v >= Limit) OrElse (findMax AndAlso v <= Limit)) Then Continue For
            If Not found OrElse (Not findMax AndAlso v < Result) OrElse (findMax AndAlso v > Result) Then
                Result = v
                IndexFound = i
                found = True
            End If
        Next
        If found Then TimeText = ToSTR((IndexFound - Offset) * TransientControl.TimeStepSeconds * Units_Mod.Convert_From_seconds(TransientControl.TimeUnits)) & " " & TransientControl.TimeUnits
    End Sub

    ''' <summary>True when Values(1 to Count) are all equal to Value.</summary>
    Friend Function IsBoolArrayAll(ByVal Value As Boolean, ByVal Values() As Boolean, ByVal Count As Integer) As Boolean
        For i As Integer = 1 To Count
            If Values(i) <> Value Then Return False
        Next
        Return True
    End Function

    ''' <summary>True when a form of that name is open.</summary>
    Friend Function IsFormLoaded(ByVal FormName As String) As Boolean
        For Each f As Form In Application.OpenForms
            If String.Equals(f.Name, FormName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
#End Region

#Region "Texts and times"
    ''' <summary>An integer padded with zeros to the width of the largest value it is listed with.</summary>
    Friend Function FormatIntValue(ByVal Value As Integer, ByVal MinWidth As Integer, ByVal MaxValue As Integer) As String
        Dim width As Integer = Math.Max(MinWidth, MaxValue.ToString().Length)
        Return Value.ToString().PadLeft(width, "0"c)
    End Function

    ''' <summary>Drops trailing zeros of a number's decimals (and the point with them when DropPoint).</summary>
    Friend Function RemoveDecimalZeroes(ByVal Text As String, ByVal DropPoint As Boolean) As String
        Dim sep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If Not Text.Contains(sep) OrElse Text.ToUpperInvariant().Contains("E") Then Return Text
        Text = Text.TrimEnd("0"c)
        If DropPoint AndAlso Text.EndsWith(sep) Then Text = Text.Substring(0, Text.Length - sep.Length)
        Return Text
    End Function

    ''' <summary>
    ''' Seconds as hh:mm:ss (or d:hh:mm:ss with ShowDays) with Decimals decimals on the seconds
    ''' (a negative value keeps up to that many); the hour field is as wide as StopTime needs.
    ''' </summary>
    Friend Function TimeDisplay(ByVal Seconds As Double, Optional ByVal ShowDays As Boolean = False, Optional ByVal ShowSign As Boolean = False,
                                Optional ByVal Decimals As Integer = 0, Optional ByVal StopTime As Double = -1) As String
        Dim neg As Boolean = Seconds < 0
        Dim t As Double = Math.Abs(Seconds)
        Dim days As Long = If(ShowDays, CLng(Math.Floor(t / 86400)), 0)
        t -= days * 86400
        Dim hours As Long = CLng(Math.Floor(t / 3600))
        t -= hours * 3600
        Dim minutes As Long = CLng(Math.Floor(t / 60))
        t -= minutes * 60
        Dim secText As String
        If Decimals < 0 Then
            secText = RemoveDecimalZeroes(t.ToString("00." & New String("0"c, -Decimals)), True)
        ElseIf Decimals > 0 Then
            secText = t.ToString("00." & New String("0"c, Decimals))
        Else
            secText = CLng(Math.Floor(t)).ToString("00")
        End If
        Dim hourWidth As Integer = If(StopTime > 0, Math.Max(2, CLng(Math.Floor(StopTime / 3600)).ToString().Length), 2)
        Dim text As String = hours.ToString().PadLeft(hourWidth, "0"c) & ":" & minutes.ToString("00") & ":" & secText
        If ShowDays Then text = days.ToString() & ":" & text
        If neg Then text = "-" & text Else If ShowSign Then text = "+" & text
        Return text
    End Function

    ''' <summary>Elapsed run time as h:mm:ss.</summary>
    Friend Function TimeElapsedDisplay(ByVal Seconds As Double) As String
        Return TimeDisplay(Seconds, False, False, 0, -1)
    End Function

    ''' <summary>Seconds measured by a run timer.</summary>
    Friend Function GetElapsedRunTimeSeconds(ByVal Watch As Stopwatch) As Double
        If Watch Is Nothing Then Return 0
        Return Watch.Elapsed.TotalSeconds
    End Function

    ''' <summary>Adds an empty line to a list unless it is empty or already ends with one.</summary>
    Friend Sub AddBlankLineIfNeeded(ByVal List As ListBox)
        If List.Items.Count > 0 AndAlso CStr(List.Items(List.Items.Count - 1)) <> "" Then List.Items.Add("")
    End Sub

    ''' <summary>The pipes connected to a junction, as "P1, P2, ..." (the pipe count in PipeCount).</summary>
    Friend Function ConnectPipeText(ByVal JctIndex As Integer, ByRef PipeCount As Integer) As String
        Dim parts As New List(Of String)
        With JctObj(JctIndex)
            For i As Integer = 1 To .NumberOfPipes
                Dim p As Integer = .PipeIndex(i)
                If p > 0 Then parts.Add("P" & ToSTR(PipeObj(p).Number))
            Next
        End With
        PipeCount = parts.Count
        Return String.Join(", ", parts)
    End Function
#End Region

#Region "Closed objects and selection"
    ''' <summary>True when an object is closed by its own special condition ("P" or "J" and its number).</summary>
    Friend Function IsObjClosedByItself(ByVal ObjType As ComponentData.objtypesEnum, ByVal Number As Integer, ByVal ClosedBy As String) As Boolean
        If String.IsNullOrEmpty(ClosedBy) Then Return False
        Dim own As String = If(ObjType = ComponentData.objtypesEnum.objtypePipe, "P", "J") & ToSTR(Number)
        Return String.Equals(ClosedBy.Trim(), own, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Clears every pipe's and junction's closed-by tag before the model status is set again.</summary>
    Friend Sub ClearClosedByFlags()
        For p As Integer = 1 To MaxPipeIndex
            PipeObj(p).PipeClosedBy = ""
        Next
        For j As Integer = 1 To MaxJctIndex
            JctObj(j).JctClosedBy = ""
        Next
    End Sub

    Friend SelectedPipeIndexes As New List(Of Integer)
    Friend SelectedJctIndexes As New List(Of Integer)

    ''' <summary>Collects the pipes and junctions whose Selected flag is set.</summary>
    Friend Sub SetSelectedArrays()
        SelectedPipeIndexes.Clear()
        SelectedJctIndexes.Clear()
        For p As Integer = 1 To MaxPipeIndex
            If PipeObj(p).Selected Then SelectedPipeIndexes.Add(p)
        Next
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).Selected Then SelectedJctIndexes.Add(j)
        Next
    End Sub

    ''' <summary>Shows the collected selection on the workspace diagram.</summary>
    Friend Sub SetSelectedArraysForDiagram()
        For Each p As Integer In SelectedPipeIndexes
            If PipeObj(p).GoPipe IsNot Nothing Then FORMWorkspace.DiagramWS.Selection.Add(PipeObj(p).GoPipe)
        Next
    End Sub
#End Region

End Module
