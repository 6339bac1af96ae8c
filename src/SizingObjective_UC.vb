''' <summary>
''' The sizing objective view of the sizing panel: whether the sizing minimizes a monetary or an
''' engineering objective, and the cost types the objective includes.
''' </summary>
Public Class SizingObjective_UC
    Inherits UserControl

    Friend WithEvents OPT_Monetary As New RadioButton With {.Text = "Monetary objective (costs)", .AutoSize = True}
    Friend WithEvents OPT_Engineering As New RadioButton With {.Text = "Engineering objective", .AutoSize = True}
    Friend LST_CostTypes As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

    Public Sub New()
        Name = "SizingObjectiveUC"
        Dim Options As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        Options.Controls.AddRange(New Control() {OPT_Monetary, OPT_Engineering})
        Controls.Add(LST_CostTypes)
        Controls.Add(Options)
        OPT_Monetary.Checked = OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary
        OPT_Engineering.Checked = Not OPT_Monetary.Checked
        For Index As Integer = 1 To OptimizationData.NumObjectiveCostTypes
            LST_CostTypes.Items.Add(Optimization_Mod.GetObjectiveCostTypeName(OptimizationData.ObjectiveCostType(Index), False))
        Next
        LockStatusChanged()
    End Sub

    Private Sub OPT_Monetary_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Monetary.CheckedChanged
        OptimizationData.ObjectiveCategory = If(OPT_Monetary.Checked, optobjCategoryEnum.optobjCatMonetary, optobjCategoryEnum.optobjCatEngineering)
    End Sub

    ''' <summary>A locked panel cannot be changed.</summary>
    Friend Sub LockStatusChanged()
        Enabled = Not OptimizationData.PanelLockStatus(SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelObjective)
    End Sub

    ''' <summary>With sizing the objective can be chosen; without sizing there is none to choose.</summary>
    Friend Sub SetupFormForSizingModeNetwork()
        OPT_Monetary.Enabled = True
        OPT_Engineering.Enabled = True
    End Sub

    Friend Sub SetupFormForSizingModeNoSizing()
        OPT_Monetary.Enabled = False
        OPT_Engineering.Enabled = False
    End Sub

End Class
