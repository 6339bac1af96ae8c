''' <summary>
''' The sizing window's own state: which view was shown before, the flags that hold its handlers
''' while it changes itself, and the strip that scrolls its view buttons.
''' </summary>
Partial Class SizingConfigPanel_Form

    Friend WithEvents SCL_SizingButtons As System.Windows.Forms.Panel

    ''' <summary>
    ''' True until the first view is shown.
    ''' </summary>
    Private FirstPanelLoad As Boolean = True
    Private PreviousButton As sizingpanelButtonsEnum
    Private RefreshingScenario As Boolean
    Private SuppressCheckEvent As Boolean

    ''' <summary>
    ''' "Sizing" when the sizing objective is an engineering one, else "Cost"; in lower case where
    ''' LowerCase.
    ''' </summary>
    Friend Function GetSizingCostString(ByVal LowerCase As Boolean) As String
        Dim Text As String = If(OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatEngineering, "Sizing", "Cost")
        Return If(LowerCase, Text.ToLower, Text)
    End Function

End Class

Partial Class SizingConfigPanel_Form

    Friend UndoRedoManager As New UndoRedoMgr

    ''' <summary>
    ''' Enables the undo and redo buttons where their lists of ListType hold changes, and fills
    ''' each menu with the changes, newest first; an item's UserData is how many steps it takes.
    ''' </summary>
    Friend Sub LoadUndoRedoMenus(ByVal UndoButton As AFTBarButtonItem, ByVal UndoMenu As DevExpress.XtraBars.PopupMenu,
                                 ByVal RedoButton As AFTBarButtonItem, ByVal RedoMenu As DevExpress.XtraBars.PopupMenu,
                                 ByVal ListType As UndoRedoMgr.actionListArchetypeEnum)
        For Each Redo As Boolean In {False, True}
            Dim List As List(Of UndoRedoMgr.UndoAction) = UndoRedoManager.Actions(ListType, Redo)
            Dim Menu As DevExpress.XtraBars.PopupMenu = If(Redo, RedoMenu, UndoMenu)
            Menu.ItemLinks.Clear()
            For i As Integer = List.Count - 1 To 0 Step -1
                Dim Item As New AFTBarButtonItem With {.Text = List(i).Description, .UserData = List.Count - i}
                If Redo Then
                    AddHandler Item.ItemClick, AddressOf MNU_Redo_SubItemClick
                Else
                    AddHandler Item.ItemClick, AddressOf MNU_Undo_SubItemClick
                End If
                Menu.ItemLinks.Add(Item)
            Next
            If Redo Then RedoButton.Enabled = List.Count > 0 Else UndoButton.Enabled = List.Count > 0
        Next
    End Sub

End Class
