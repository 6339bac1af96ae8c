''' <summary>
''' The size/cost assignments view of the sizing panel: the pipes that can be sized. Its changes
''' are undone and redone through the sizing panel's undo history.
''' </summary>
Public Class SizingCostAssignments_UC
    Inherits UserControl

    Friend LST_Pipes As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

    Public Sub New()
        Name = "SizingCostAssignmentsUC"
        Controls.Add(LST_Pipes)
        LockStatusChanged()
    End Sub

    ''' <summary>Lists the model's pipes again.</summary>
    Friend Sub ControlRefresh()
        LST_Pipes.Items.Clear()
        For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipeObj(PipeIndex) IsNot Nothing Then LST_Pipes.Items.Add(New AFTListItem("P" & ToSTR(PipeObj(PipeIndex).Number) & " " & PipeObj(PipeIndex).Name, PipeIndex))
        Next
    End Sub

    Friend Sub LockStatusChanged()
        Enabled = Not OptimizationData.PanelLockStatus(SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelSizeCostAssignments)
    End Sub

    ''' <summary>Undoes the last Steps changes, then shows the assignments again.</summary>
    Friend Sub Undo(ByVal Steps As Integer)
        GlobalDeclarations.FORMSizingPanel.UndoRedoManager.Undo(Steps)
        ControlRefresh()
        GlobalDeclarations.FORMSizingPanel.CheckForEnableUndo()
    End Sub

    Friend Sub Redo(ByVal Steps As Integer)
        GlobalDeclarations.FORMSizingPanel.UndoRedoManager.Redo(Steps)
        ControlRefresh()
        GlobalDeclarations.FORMSizingPanel.CheckForEnableUndo()
    End Sub

End Class
