''' <summary>
''' The numbers (tags) of one kind of object, pipes or junctions, that the model holds: those of
''' the current model and of every scenario. CleanUpDeletedTags drops the numbers whose objects
''' were deleted everywhere, so only numbers in use stay registered.
''' </summary>
Friend Class TagRegister_Cls

    Private ReadOnly ObjType As ComponentData.objtypesEnum
    Private ReadOnly Tags As New HashSet(Of Integer)

    Public Sub New(ByVal ObjType As ComponentData.objtypesEnum)
        Me.ObjType = ObjType
    End Sub

    ''' <summary>True when an object of the current model has the number Tag.</summary>
    Public Function IsTagInCurrentScenario(ByVal Tag As Integer) As Boolean
        Return CurrentTags().Contains(Tag)
    End Function

    ''' <summary>
    ''' Keeps only the numbers that the current model or some scenario still holds; with
    ''' ShowMessages the numbers dropped are listed to the user.
    ''' </summary>
    Public Sub CleanUpDeletedTags(ByVal ShowMessages As Boolean)
        Dim InUse As HashSet(Of Integer) = CurrentTags()
        With ComponentData.ScenarioMgr
            For i As Integer = 1 To .NumScenarios
                Dim Lines As List(Of String) = If(ObjType = ComponentData.objtypesEnum.objtypeJct, .Scenario(i).JctData, .Scenario(i).PipeData)
                For Each Line As String In Lines
                    InUse.Add(CInt(Val(Line.Split(","c)(0))))
                Next
            Next
        End With
        Dim Dropped As List(Of Integer) = Tags.Where(Function(Tag) Not InUse.Contains(Tag)).ToList
        Tags.Clear()
        Tags.UnionWith(InUse)
        If ShowMessages AndAlso Dropped.Count > 0 Then
            MsgBox(If(ObjType = ComponentData.objtypesEnum.objtypeJct, "Junction", "Pipe") & " numbers no longer in use: " & String.Join(", ", Dropped), MsgBoxStyle.Information)
        End If
    End Sub

    Private Function CurrentTags() As HashSet(Of Integer)
        Dim Result As New HashSet(Of Integer)
        If ObjType = ComponentData.objtypesEnum.objtypeJct Then
            For i As Integer = 1 To MaxJctIndex
                If JctObj(i) IsNot Nothing Then Result.Add(JctObj(i).Number)
            Next
        Else
            For i As Integer = 1 To MaxPipeIndex
                If PipeObj(i) IsNot Nothing Then Result.Add(PipeObj(i).Number)
            Next
        End If
        Return Result
    End Function

End Class
