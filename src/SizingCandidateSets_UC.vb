''' <summary>The candidate sets view of the sizing panel: the pipes whose sizes the sizing may pick from.</summary>
Public Class SizingCandidateSets_UC
    Inherits UserControl

    Friend LST_Pipes As New CheckedListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

    Public Sub New()
        Name = "SizingCandidateSetsUC"
        Controls.Add(LST_Pipes)
        For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipeObj(PipeIndex) IsNot Nothing Then LST_Pipes.Items.Add(New AFTListItem("P" & ToSTR(PipeObj(PipeIndex).Number) & " " & PipeObj(PipeIndex).Name, PipeIndex))
        Next
        LockStatusChanged()
    End Sub

    Friend Sub LockStatusChanged()
        Enabled = Not OptimizationData.PanelLockStatus(SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelCandidateSets)
    End Sub

End Class
