''' <summary>The sizing method view of the sizing panel: the search method the sizing uses.</summary>
Public Class SizingMethod_UC
    Inherits UserControl

    Friend LBL_Method As New Label With {.Dock = DockStyle.Top, .AutoSize = True}

    Public Sub New()
        Name = "SizingMethodUC"
        Controls.Add(LBL_Method)
        LBL_Method.Text = "Sizing Method: " & GetOptimizationMethodText(OptimizationData.Method, False)
        LockStatusChanged()
    End Sub

    Friend Sub LockStatusChanged()
        Enabled = Not OptimizationData.PanelLockStatus(SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelSizingMethod)
    End Sub

End Class
