''' <summary>Sorting of index lists (arrays used from index 1).</summary>
Public Module CommonSort

    Public Enum sortsetEnum
        sortsetAll
        sortsetSelected
    End Enum

    ''' <summary>Sorts Values(1 to Count) in ascending order.</summary>
    Public Sub Sort_Integer_Array(ByRef Values() As Integer, ByVal Count As Integer)
        If Count > 1 Then Array.Sort(Values, 1, Count)
    End Sub

    ''' <summary>Sorts Keys(1 to Count) and moves Data along with them.</summary>
    Public Sub Sort_Integer_Array_With_IntegerData(ByRef Keys() As Integer, ByRef Data() As Integer, ByVal Count As Integer, Optional ByVal Descending As Boolean = False)
        If Count < 2 Then Exit Sub
        Array.Sort(Keys, Data, 1, Count)
        If Descending Then
            Array.Reverse(Keys, 1, Count)
            Array.Reverse(Data, 1, Count)
        End If
    End Sub

    ''' <summary>
    ''' Fills Sorted(1 to Count) with the indices of the pipes or junctions (all of them, or the
    ''' selected ones) ordered by their numbers; SortByName orders them by name instead.
    ''' </summary>
    Friend Sub SortedObjects(ByVal ObjType As ComponentData.objtypesEnum, ByVal SortSet As sortsetEnum, ByVal Count As Integer,
                             ByRef Sorted() As Integer, Optional ByVal SortByName As Integer = 0)
        Dim Keys As New List(Of KeyValuePair(Of Object, Integer))
        For i As Integer = 1 To Count
            Dim Number As Integer, Name As String, Selected As Boolean
            If ObjType = ComponentData.objtypesEnum.objtypePipe Then
                Number = PipeObj(i).Number : Name = PipeObj(i).Name : Selected = PipeObj(i).Selected
            Else
                Number = JctObj(i).Number : Name = JctObj(i).Name : Selected = JctObj(i).Selected
            End If
            If SortSet = sortsetEnum.sortsetAll OrElse Selected Then
                Keys.Add(New KeyValuePair(Of Object, Integer)(If(SortByName <> 0, CObj(Name), CObj(Number)), i))
            End If
        Next i
        Keys.Sort(Function(A, B) Comparer.Default.Compare(A.Key, B.Key))
        ReDim Sorted(Math.Max(Count, 1))
        For i As Integer = 1 To Keys.Count
            Sorted(i) = Keys(i - 1).Value
        Next i
    End Sub

End Module
