''' <summary>
''' A workspace group: a named set of pipes and junctions (by number), with the groups it
''' contains, and for fluid groups the fluid and temperature its pipes use. PipeIndex and
''' JctIndex give the objects' indexes once SetObjectIndices has run.
''' </summary>
Public Class Group_Cls
    Public Enum grouptypeEnum
        grouptypeGeneral = 0
        grouptypeMaxCostPumpMaterial = 1
        grouptypeMaxCostPumpInstall = 2
        grouptypeMaxCostPumpMaint = 3
        ''' <summary>Sized pipes that take one common size: the first leads, the others are linked to it.</summary>
        grouptypeCommonSize = 4
    End Enum

    Public GroupName As String = ""
    Public GroupType As Integer = grouptypeEnum.grouptypeGeneral
    Public Selected As Boolean
    Public Apply As Boolean
    Public FluidType As Integer
    Public Fluidname As String = ""
    Public Temperature As Single
    Public TemperatureUnits As String = ""
    Public ReadOnly PipeTags As New List(Of Integer)
    Public ReadOnly JctTags As New List(Of Integer)
    Public ReadOnly SubGroupNames As New List(Of String)
    Private mvarPipeIndex As New List(Of Integer)
    Private mvarJctIndex As New List(Of Integer)

    Public ReadOnly Property NumPipes As Integer
        Get
            Return PipeTags.Count
        End Get
    End Property
    Public ReadOnly Property NumJcts As Integer
        Get
            Return JctTags.Count
        End Get
    End Property
    Public ReadOnly Property NumSubGroups As Integer
        Get
            Return SubGroupNames.Count
        End Get
    End Property

    ''' <summary>The number of pipe I (1..NumPipes).</summary>
    Public Function PipeTag(ByVal I As Integer) As Integer
        If I < 1 OrElse I > PipeTags.Count Then Return 0
        Return PipeTags(I - 1)
    End Function
    ''' <summary>The index of pipe I (0 when it is not in the model).</summary>
    Public Function PipeIndex(ByVal I As Integer) As Integer
        If mvarPipeIndex.Count <> PipeTags.Count Then SetObjectIndices()
        If I < 1 OrElse I > mvarPipeIndex.Count Then Return 0
        Return mvarPipeIndex(I - 1)
    End Function
    Public Function JctIndex(ByVal I As Integer) As Integer
        If mvarJctIndex.Count <> JctTags.Count Then SetObjectIndices()
        If I < 1 OrElse I > mvarJctIndex.Count Then Return 0
        Return mvarJctIndex(I - 1)
    End Function
    Public Function IsPipeInGroup(ByVal PipeNumber As Integer) As Boolean
        Return PipeTags.Contains(PipeNumber)
    End Function
    Public Function IsJctInGroup(ByVal JctNumber As Integer) As Boolean
        Return JctTags.Contains(JctNumber)
    End Function

    ''' <summary>Finds the present index of each pipe and junction of the group from its number.</summary>
    Public Sub SetObjectIndices()
        mvarPipeIndex = PipeTags.Select(Function(T) IndexOfNumber(T, True)).ToList
        mvarJctIndex = JctTags.Select(Function(T) IndexOfNumber(T, False)).ToList
    End Sub
    Private Shared Function IndexOfNumber(ByVal Number As Integer, ByVal IsPipe As Boolean) As Integer
        For i As Integer = 1 To If(IsPipe, MaxPipeIndex, MaxJctIndex)
            If IsPipe AndAlso PipeObj(i).Number = Number Then Return i
            If Not IsPipe AndAlso JctObj(i).Number = Number Then Return i
        Next
        Return 0
    End Function

    ''' <summary>"name|type|apply|fluid type|fluid|temperature|units|pipe numbers|junction numbers|subgroups".</summary>
    Public Function BuildData() As String
        Return String.Join("|", {GroupName, GroupType.ToString, If(Apply, "1", "0"), FluidType.ToString, Fluidname,
            CDecimalWrite(ToSTR(Temperature)), TemperatureUnits, String.Join(" ", PipeTags), String.Join(" ", JctTags), String.Join(";", SubGroupNames)})
    End Function
    Public Sub ParseData(ByVal Line As String)
        Dim F() As String = Line.Split("|"c)
        If F.Length < 10 Then Exit Sub
        GroupName = F(0) : GroupType = CInt(Val(F(1))) : Apply = (Val(F(2)) <> 0) : FluidType = CInt(Val(F(3))) : Fluidname = F(4)
        Temperature = CSng(Val(F(5))) : TemperatureUnits = F(6)
        PipeTags.Clear() : PipeTags.AddRange(F(7).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CInt(Val(x))))
        JctTags.Clear() : JctTags.AddRange(F(8).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CInt(Val(x))))
        SubGroupNames.Clear() : SubGroupNames.AddRange(F(9).Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
        mvarPipeIndex.Clear() : mvarJctIndex.Clear()
    End Sub
End Class
