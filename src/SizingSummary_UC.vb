''' <summary>The summary view of the sizing panel: the sizing setup in short.</summary>
Public Class SizingSummary_UC
    Inherits UserControl

    Friend LST_Summary As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

    Public Sub New()
        Name = "SizingSummaryUC"
        Controls.Add(LST_Summary)
        With LST_Summary.Items
            .Add("Sizing Level: " & ToSTR(OptimizationData.OptimizeLevel))
            .Add("Objective: " & If(OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatMonetary, "Monetary", "Engineering"))
            .Add("Method: " & GetOptimizationMethodText(OptimizationData.Method, False))
            .Add("Objective Cost Types: " & ToSTR(OptimizationData.NumObjectiveCostTypes))
        End With
        DiagramTreeModule.FormSizingSummary = Me
    End Sub

    ''' <summary>The summary as text, a line each (CR LF between lines), for the output files.</summary>
    Friend Function BuildTreeData() As String
        Return String.Join(vbCrLf, LST_Summary.Items.Cast(Of Object).Select(Function(Item) Item.ToString))
    End Function

End Class
