''' <summary>
''' A flow path for a profile graph: pipes and junctions by number in flow order, with the
''' first, last and shared (common with another path) pipes.
''' </summary>
Public Class FlowPath
    Public GroupName As String = ""
    Public Selected As Boolean
    Public PipeTagCommon As Integer
    Private ReadOnly mvarPipeTags As New List(Of Integer)
    Private ReadOnly mvarJctTags As New List(Of Integer)

    Public Sub AddPipe(ByVal Tag As Integer)
        mvarPipeTags.Add(Tag)
    End Sub
    Public Sub AddJct(ByVal Tag As Integer)
        mvarJctTags.Add(Tag)
    End Sub
    Public ReadOnly Property NumPipes As Integer
        Get
            Return mvarPipeTags.Count
        End Get
    End Property
    Public ReadOnly Property PipeTagFirst As Integer
        Get
            Return If(mvarPipeTags.Count > 0, mvarPipeTags(0), 0)
        End Get
    End Property
    Public ReadOnly Property PipeTagLast As Integer
        Get
            Return If(mvarPipeTags.Count > 0, mvarPipeTags(mvarPipeTags.Count - 1), 0)
        End Get
    End Property
    Public ReadOnly Property PipeIndexFirst As Integer
        Get
            Return Workspace_Mod.PipeIndexFromTag(PipeTagFirst)
        End Get
    End Property
    Public ReadOnly Property PipeIndexLast As Integer
        Get
            Return Workspace_Mod.PipeIndexFromTag(PipeTagLast)
        End Get
    End Property
    Public ReadOnly Property PipeIndexCommon As Integer
        Get
            Return If(PipeTagCommon > 0, Workspace_Mod.PipeIndexFromTag(PipeTagCommon), 0)
        End Get
    End Property
    ''' <summary>Turns the path round: the last pipe and junction become the first.</summary>
    Public Sub ReverseObjects()
        mvarPipeTags.Reverse()
        mvarJctTags.Reverse()
    End Sub
End Class
