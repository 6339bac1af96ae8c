''' <summary>
''' A path of pipes and the junctions between them, in the order a profile or gradeline graph
''' draws them, with the pipe that the graph lines the paths of several groups up on.
''' </summary>
Public Class FlowPath

    Private ReadOnly PipeTags As New List(Of Integer)
    Private ReadOnly JctTags As New List(Of Integer)
    Public GroupName As String = ""
    Public Selected As Boolean
    ''' <summary>The pipe (an end pipe) that starts at distance zero when paths are drawn together.</summary>
    Public PipeTagCommon As Integer

    Public Sub AddPipe(ByVal PipeTag As Integer)
        PipeTags.Add(PipeTag)
    End Sub

    Public Sub AddJct(ByVal JctTag As Integer)
        JctTags.Add(JctTag)
    End Sub

    Public Sub Clear()
        PipeTags.Clear()
        JctTags.Clear()
        GroupName = ""
        PipeTagCommon = 0
    End Sub

    ''' <summary>Turns the path around: the last pipe and junction come first.</summary>
    Public Sub ReverseObjects()
        PipeTags.Reverse()
        JctTags.Reverse()
    End Sub

    ''' <summary>The number of the path's Index-th pipe (from 1), in drawing order.</summary>
    Default Public ReadOnly Property PipeTag(ByVal Index As Integer) As Integer
        Get
            Return PipeTags(Index - 1)
        End Get
    End Property

    ''' <summary>The number of the Index-th junction (from 1) at the ends of the pipes.</summary>
    Public ReadOnly Property JctTag(ByVal Index As Integer) As Integer
        Get
            Return JctTags(Index - 1)
        End Get
    End Property

    Public ReadOnly Property NumJcts As Integer
        Get
            Return JctTags.Count
        End Get
    End Property

    Public ReadOnly Property NumPipes As Integer
        Get
            Return PipeTags.Count
        End Get
    End Property

    Public ReadOnly Property PipeTagFirst As Integer
        Get
            Return If(PipeTags.Count > 0, PipeTags(0), 0)
        End Get
    End Property

    Public ReadOnly Property PipeTagLast As Integer
        Get
            Return If(PipeTags.Count > 0, PipeTags(PipeTags.Count - 1), 0)
        End Get
    End Property

    ''' <summary>The model index of the first pipe; 0 when the model has no pipe of that number.</summary>
    Public ReadOnly Property PipeIndexFirst As Integer
        Get
            Return PipeIndexFromTag(PipeTagFirst)
        End Get
    End Property

    Public ReadOnly Property PipeIndexLast As Integer
        Get
            Return PipeIndexFromTag(PipeTagLast)
        End Get
    End Property

    Public ReadOnly Property PipeIndexCommon As Integer
        Get
            Return PipeIndexFromTag(PipeTagCommon)
        End Get
    End Property

End Class
