''' <summary>The design requirements view of the sizing panel: a table of the requirements on pipes and junctions.</summary>
Public Class SizingDesignRequirements_UC
    Inherits UserControl

    Friend GRD_DesignRequirements As New AFTGrid With {.Dock = DockStyle.Fill}

    Public Sub New()
        Name = "SizingDesignRequirementsUC"
        Controls.Add(GRD_DesignRequirements)
        GRD_DesignRequirements.InitAFTGrid(Name, False)
        GRD_DesignRequirements.Cols = 3
        GRD_DesignRequirements.TextMatrix(0, 1) = "Object"
        GRD_DesignRequirements.TextMatrix(0, 2) = "Requirement"
        LockStatusChanged()
    End Sub

    Friend Sub LockStatusChanged()
        Enabled = Not OptimizationData.PanelLockStatus(SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelDesignRequirements)
    End Sub

End Class
