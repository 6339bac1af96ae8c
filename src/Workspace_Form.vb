Imports Northwoods.Go

''' <summary>
''' The workspace window (the global FORMWorkspace): the diagram of the model's pipes and
''' junctions, with the list of objects whose data is not yet complete. It keeps the last view of
''' the diagram and reports how many objects are selected.
''' </summary>
Public Class Workspace_Form

    Friend Enum ShowLockStateEnum
        None
        All
        Selected
    End Enum

    ''' <summary>Which annotations show the lock image when locked.</summary>
    Friend ShowLockState As ShowLockStateEnum = ShowLockStateEnum.All
    Friend LockImage As Image = My.Resources.Sizing_16x16_Locked
    ''' <summary>Printing the workspace: in black and white, with the background picture, with the grid.</summary>
    Friend AllBW As Boolean
    Friend printbackgroundpicture As Boolean = True
    Friend PrintGrid As Boolean
    Friend ToolTipPropertiesShown As Boolean
    Friend UndoFlag As editEnum = editEnum.EditNone
    ''' <summary>The pipe and junction last worked on.</summary>
    Friend WorkspacePipeIndex As Integer
    Friend WorkspaceJctIndex As Integer
    Friend Zoom As Single = 1.0!
    Private LastView As Point = Point.Empty
    Private LastZoom As Single = 1.0!

    ''' <summary>Keeps the position and zoom of the diagram so the view can come back to it.</summary>
    Friend Sub SaveLastWorkspaceView(ByVal KeepZoom As Boolean)
        LastView = DiagramWS.AutoScrollOffset
        If KeepZoom Then LastZoom = Zoom
    End Sub

    Friend Sub ClearLastView()
        LastView = Point.Empty
        LastZoom = 1.0!
    End Sub

    ''' <summary>Counts the selected pipes and junctions and shows the count on the status line.</summary>
    Friend Sub UpdateSelectionCount(ByVal ShowStatus As Boolean, ByVal KeepIndexes As Boolean)
        Dim NumPipes, NumJcts As Integer
        For Each Item As GoObject In DiagramWS.Selection.CopyArray
            If TypeOf Item Is AFTView_Pipe Then
                NumPipes += 1
            ElseIf TypeOf Item Is AFTView_Junction Then
                NumJcts += 1
                If Not KeepIndexes Then WorkspaceJctIndex = CType(Item, AFTView_Junction).AFTJunction.JctIndex
            End If
        Next
        If ShowStatus AndAlso FORMMDI IsNot Nothing Then
            If NumPipes + NumJcts = 0 Then
                FORMMDI.displayStatus("")
            Else
                FORMMDI.displayStatus(NumPipes & " pipe(s) and " & NumJcts & " junction(s) selected")
            End If
        End If
    End Sub

    ''' <summary>The index of the first selected junction, or 0 when none is selected.</summary>
    Friend Function SelectedJctIndex() As Integer
        For Each Item As GoObject In DiagramWS.Selection.CopyArray
            If TypeOf Item Is AFTView_Junction Then Return CType(Item, AFTView_Junction).AFTJunction.JctIndex
        Next
        Return 0
    End Function

    Private Sub DiagramWS_SelectionChanged(sender As Object, e As EventArgs) Handles DiagramWS.SelectionChanged
        UpdateSelectionCount(True, False)
    End Sub

    ''' <summary>A selection made with the mouse is the one that the selection commands work on.</summary>
    Private Sub DiagramWS_MouseUp(sender As Object, e As MouseEventArgs) Handles DiagramWS.MouseUp
        SelectedObjs.SetFrom(DiagramWS.Selection)
    End Sub

    ''' <summary>Coming back to the workspace shows the view that was kept.</summary>
    Private Sub Workspace_Form_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Zoom = LastZoom
        DiagramWS.AutoScrollOffset = LastView
    End Sub

    Private Sub TimerRightMouseDown_Tick(sender As Object, e As EventArgs) Handles TimerRightMouseDown.Tick
        TimerRightMouseDown.Stop()
    End Sub

    ''' <summary>The window only hides when closed; the main window owns it.</summary>
    Private Sub Workspace_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
