''' <summary>
''' The component selection window. The program's files name only its two nested types (the graph
''' window imports them); nothing else of it is used, so it holds just those.
''' </summary>
Friend Class ComponentSelection_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One component offered for selection.
    ''' </summary>
    Friend Class ComponentSelectionItem
    End Class

    ''' <summary>
    ''' How components are selected; no caller picks a kind.
    ''' </summary>
    Friend Enum SelectionTypeEnum
        None = 0
    End Enum

End Class
