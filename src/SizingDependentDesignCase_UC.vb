''' <summary>The dependent design cases view of the sizing panel: the junctions whose design depends on others.</summary>
Public Class SizingDependentDesignCase_UC
    Inherits UserControl

    Friend LST_Jcts As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

    Public Sub New()
        Name = "SizingDependentDesignCaseUC"
        Controls.Add(LST_Jcts)
        For JctIndex As Integer = 1 To MaxJctIndex
            If JctObj(JctIndex) IsNot Nothing Then LST_Jcts.Items.Add(New AFTListItem(JctObj(JctIndex).NumberAndName(True, 1, False), JctIndex))
        Next
    End Sub

End Class
