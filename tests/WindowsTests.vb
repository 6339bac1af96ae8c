Imports System.Windows.Forms

Public Class WindowsTests

    ' Jobs 26-29: the print and export sections follow the output tabs; a section keeps the user's
    ' choice when the tabs are rebuilt, and a tab that went drops its section.
    <Fact>
    Public Sub PrintSectionsFollowTheOutputTabs()
        Dim Sections As New Dictionary(Of String, PrintInfo)
        Using Tabs As New AFTTab
            Tabs.TabPages.Add(New DevExpress.XtraTab.XtraTabPage With {.Name = "General", .Text = "General"})
            Tabs.TabPages.Add(New DevExpress.XtraTab.XtraTabPage With {.Name = "Warnings", .Text = "Warnings"})
            Output_Form.FillPrintSections(Sections, Tabs)
            Sections("Warnings").Selected = False
            Tabs.TabPages.RemoveAt(0)
            Output_Form.FillPrintSections(Sections, Tabs)
        End Using
        Assert.Equal({"Warnings"}, Sections.Keys.ToArray)
        Assert.False(Sections("Warnings").Selected)
    End Sub

End Class
