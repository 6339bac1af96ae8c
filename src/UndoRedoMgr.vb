''' <summary>The kinds of undo lists and of undoable action sets.</summary>
Public Class UndoRedoMgr
    Public Enum actionListArchetypeEnum
        listArchetypeWorkspace = 0
        listArchetypeSizing = 1
    End Enum
    Public Enum ActionSetTypeEnum
        actionSetUndefined = 0
    End Enum
End Class
