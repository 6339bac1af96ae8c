''' <summary>
''' A design alert set: a name, the kind of object it applies to (DASetObjType), whether any or
''' all of its limits must be broken (ActionType), its limits (DesignAlertParam 1..n) and the
''' numbers of the objects it applies to.
''' </summary>
Public Class DesignAlertGroup
    Public Enum actiontypeEnum
        actiontypeAny_OR = 0
        actiontypeAll_AND = 1
    End Enum

    Public DASetName As String = ""
    Public DASetObjType As Integer
    Public ActionType As Integer = actiontypeEnum.actiontypeAny_OR
    Public SetID As Integer
    Public HitStatus As Boolean
    Friend Params As New List(Of DesignAlert)
    Friend ObjectTags As New List(Of Integer)

    Public ReadOnly Property NumDesignAlertParams As Integer
        Get
            Return Params.Count
        End Get
    End Property
    Public Function DesignAlertParam(ByVal Index As Integer) As DesignAlert
        If Index < 1 OrElse Index > Params.Count Then Return Nothing
        Return Params(Index - 1)
    End Function

    ''' <summary>Adds a limit and returns its index; a limit already there (same parameter and min/max) gives minus its index.</summary>
    Public Function AddDAParameter(ByVal Parameter As Integer, ByVal MinMax As Integer, ByVal Value As Single, ByVal Units As String) As Integer
        Dim Existing As Integer = Params.FindIndex(Function(p) p.Parameter = Parameter AndAlso p.MinMax = MinMax)
        If Existing >= 0 Then Return -(Existing + 1)
        Params.Add(New DesignAlert With {.Parameter = Parameter, .MinMax = MinMax, .Value = Value, .Units = Units, .ObjType = DASetObjType})
        Return Params.Count
    End Function
    Public Sub RemoveDAParameter(ByVal Index As Integer)
        If Index >= 1 AndAlso Index <= Params.Count Then Params.RemoveAt(Index - 1)
    End Sub
    Public Sub ClearAllDAParameters()
        Params.Clear()
    End Sub

    ''' <summary>Adds the object with index ObjIndex (a pipe or a junction, by DASetObjType) by its number.</summary>
    Public Sub AddObjectIndex(ByVal ObjIndex As Integer)
        Dim Tag As Integer = ObjectNumber(ObjIndex)
        If Tag <> 0 AndAlso Not ObjectTags.Contains(Tag) Then ObjectTags.Add(Tag)
    End Sub
    Public Sub RemoveObjectTag(ByVal Tag As Integer)
        ObjectTags.Remove(Tag)
    End Sub
    Public Sub ClearAllObjects()
        ObjectTags.Clear()
    End Sub
    Public Function IsObjectIndexUsed(ByVal ObjIndex As Integer) As Boolean
        Return ObjectTags.Contains(ObjectNumber(ObjIndex))
    End Function
    Private Function ObjectNumber(ByVal ObjIndex As Integer) As Integer
        If DASetObjType = ComponentData.objtypesEnum.objtypePipe Then
            If ObjIndex < 1 OrElse ObjIndex > MaxPipeIndex Then Return 0
            Return PipeObj(ObjIndex).Number
        End If
        If ObjIndex < 1 OrElse ObjIndex > MaxJctIndex Then Return 0
        Return JctObj(ObjIndex).Number
    End Function

    ''' <summary>
    ''' Copies Source's limits and objects; with DataOnly the name, object type and action stay
    ''' (the alert window sets them from its controls), with CopyID the set ID is copied too.
    ''' </summary>
    Public Sub CopyMeFrom(ByVal Source As DesignAlertGroup, ByVal DataOnly As Boolean, ByVal CopyID As Boolean)
        If Not DataOnly Then DASetName = Source.DASetName : DASetObjType = Source.DASetObjType : ActionType = Source.ActionType
        Params = Source.Params.Select(Function(p) New DesignAlert With {.Parameter = p.Parameter, .MinMax = p.MinMax, .Value = p.Value, .Units = p.Units, .ObjType = p.ObjType}).ToList
        ObjectTags = New List(Of Integer)(Source.ObjectTags)
        If CopyID Then SetID = Source.SetID
    End Sub

    ''' <summary>Lists the set's limits in List (a list box); Selected is the index to select.</summary>
    Public Sub FillDAParamListBox(ByVal List As Object, ByVal Selected As Integer)
        List.BindStart()
        For i As Integer = 1 To Params.Count
            List.AFTListAdd(Params(i - 1).GetDisplayString, i)
        Next
        List.BindEnd()
        If Selected > 0 AndAlso Selected <= Params.Count Then List.SelectedIndex = Selected - 1
    End Sub

    ''' <summary>"name|object type|action|set ID|param:minmax:value:units;...|object numbers".</summary>
    Friend Function BuildData() As String
        Return String.Join("|", {DASetName, DASetObjType.ToString, ActionType.ToString, SetID.ToString,
            String.Join(";", Params.Select(Function(p) p.Parameter.ToString & ":" & p.MinMax.ToString & ":" & p.Value.ToString("R", Globalization.CultureInfo.InvariantCulture) & ":" & p.Units)),
            String.Join(" ", ObjectTags)})
    End Function
    Friend Sub ParseData(ByVal Line As String)
        Dim F() As String = Line.Split("|"c)
        If F.Length < 6 Then Exit Sub
        DASetName = F(0) : DASetObjType = CInt(Val(F(1))) : ActionType = CInt(Val(F(2))) : SetID = CInt(Val(F(3)))
        Params.Clear()
        For Each P As String In F(4).Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim Q() As String = P.Split(":"c)
            If Q.Length >= 4 Then Params.Add(New DesignAlert With {.Parameter = CInt(Val(Q(0))), .MinMax = CInt(Val(Q(1))), .Value = Val(Q(2)), .Units = Q(3), .ObjType = DASetObjType})
        Next
        ObjectTags = F(5).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CInt(Val(x))).ToList
    End Sub
End Class
