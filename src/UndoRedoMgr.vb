''' <summary>
''' The undo and redo lists of the workspace and the sizing window. Each list holds the actions
''' done in it, newest last; Undo takes actions back off the list and puts them on the redo list.
''' </summary>
Public Class UndoRedoMgr
    Public Enum actionListArchetypeEnum
        listArchetypeWorkspace = 0
        listArchetypeSizing = 1
    End Enum
    Public Enum ActionSetTypeEnum
        actionSetUndefined = 0
    End Enum

    ''' <summary>One change that can be taken back (UndoStep) and done again (RedoStep).</summary>
    Public Class UndoAction
        Public Description As String = ""
        Public UndoStep As Action
        Public RedoStep As Action
    End Class

    Private ReadOnly UndoLists As New Dictionary(Of actionListArchetypeEnum, List(Of UndoAction))
    Private ReadOnly RedoLists As New Dictionary(Of actionListArchetypeEnum, List(Of UndoAction))

    ''' <summary>The list of ListType, newest last (created empty on first use).</summary>
    Public Function Actions(ByVal ListType As actionListArchetypeEnum, ByVal Redo As Boolean) As List(Of UndoAction)
        Dim Lists As Dictionary(Of actionListArchetypeEnum, List(Of UndoAction)) = If(Redo, RedoLists, UndoLists)
        If Not Lists.ContainsKey(ListType) Then Lists(ListType) = New List(Of UndoAction)
        Return Lists(ListType)
    End Function

    ''' <summary>Records a change just made; a new change empties the redo list.</summary>
    Public Sub AddAction(ByVal ListType As actionListArchetypeEnum, ByVal Done As UndoAction)
        Actions(ListType, False).Add(Done)
        Actions(ListType, True).Clear()
    End Sub

    Public Sub ClearUndoList(ByVal ListType As actionListArchetypeEnum)
        Actions(ListType, False).Clear()
        Actions(ListType, True).Clear()
    End Sub

    ''' <summary>Takes back the newest Steps changes of the sizing list.</summary>
    Public Sub Undo(ByVal Steps As Integer, Optional ByVal ListType As actionListArchetypeEnum = actionListArchetypeEnum.listArchetypeSizing)
        MoveSteps(Actions(ListType, False), Actions(ListType, True), Steps, False)
    End Sub

    ''' <summary>Does again the newest Steps changes taken back from the sizing list.</summary>
    Public Sub Redo(ByVal Steps As Integer, Optional ByVal ListType As actionListArchetypeEnum = actionListArchetypeEnum.listArchetypeSizing)
        MoveSteps(Actions(ListType, True), Actions(ListType, False), Steps, True)
    End Sub

    Private Sub MoveSteps(ByVal FromList As List(Of UndoAction), ByVal ToList As List(Of UndoAction), ByVal Steps As Integer, ByVal Redo As Boolean)
        For i As Integer = 1 To Math.Min(Steps, FromList.Count)
            Dim Done As UndoAction = FromList(FromList.Count - 1)
            FromList.RemoveAt(FromList.Count - 1)
            Dim StepToRun As Action = If(Redo, Done.RedoStep, Done.UndoStep)
            If StepToRun IsNot Nothing Then StepToRun()
            ToList.Add(Done)
        Next
    End Sub
End Class
