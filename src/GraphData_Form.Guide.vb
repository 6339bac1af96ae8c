''' <summary>The graph guide of the window: tips shown beside its controls, closed when the tab changes.</summary>
Partial Friend Class GraphData_Form

    Friend FormGraphGuide As GraphGuide

    Friend Class GraphGuide
        Friend ReadOnly Tips As New List(Of RENVEVIATooltipHTML2)

        Friend Sub HideTooltips()
            For Each Tip As RENVEVIATooltipHTML2 In Tips
                Tip.HideToolTipHTML()
            Next
        End Sub
    End Class

End Class
