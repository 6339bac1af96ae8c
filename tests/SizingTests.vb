Imports System.Windows.Forms

Public Class SizingTests

    ' Job 25: the main window's Window menu brings the sizing window forward on its Objective view;
    ' each view button hosts its own view; the status panel lists what a new model leaves undefined;
    ' Show Panel brings the window forward through the checklist with that panel open, and Save
    ' writes the undefined items to a text file.
    <Fact>
    Public Sub SizingWindowShowsItsViewsAndUndefinedItems()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), "SizingTests_" & Guid.NewGuid.ToString("N") & ".txt")
        ExportTests.OpenModel()
        Try
            ClickMenu("Window", "Sizing Panel")
            Dim Sizing As SizingConfigPanel_Form = FORMSizingPanel
            Assert.Equal(PrimaryWindowEnum.SIZING_WINDOW, FORMMDI.PrimaryWindowActive)
            Assert.IsType(Of SizingObjective_UC)(Sizing.SplitContainerControl1.Panel1.Controls(0))

            Dim Views() As Type = {GetType(SizingObjective_UC), GetType(SizingCostAssignments_UC), GetType(SizingCandidateSets_UC),
                GetType(SizingDesignRequirements_UC), GetType(SizingCostDatabase_UC), GetType(SizingMethod_UC),
                GetType(SizingDependentDesignCase_UC), Nothing, GetType(SizingSummary_UC)}
            For Each View As SizingConfigPanel_Form.sizingpanelButtonsEnum In {8, 1, 2, 3, 4, 5, 6, 0}
                Sizing.SetPanel(View)
                Assert.Equal(View, Sizing.GetCurrentSizingPanel)
                Assert.IsType(Views(View), Sizing.SplitContainerControl1.Panel1.Controls.Cast(Of Control).Single)
                Assert.Equal({CInt(View)}, Enumerable.Range(0, 9).Where(Function(i) Sizing.PNL_SizingButtonPanel.Buttons(i).IsChecked))
            Next
            Assert.Contains("No goal has been set for the sizing.", Sizing.RTB_ObjectiveItems.Text)
            Assert.Contains("No pipe is set to be sized.", Sizing.RTB_CostAssignments.Text)
            Assert.Contains("No design requirement set is defined.", Sizing.RTB_DesignReqItems.Text)

            FORMMDI.SetActiveForm(FORMWorkspace)
            Dim Commands As ToolStrip = Sizing.Controls.OfType(Of DevExpress.XtraBars.StandaloneBarDockControl).Single.Controls.OfType(Of ToolStrip).Single
            Commands.Items.Cast(Of ToolStripItem).First(Function(Item) Item.Text = "Show Panel").PerformClick()
            Assert.Equal(PrimaryWindowEnum.SIZING_WINDOW, FORMMDI.PrimaryWindowActive)
            Assert.True(Sizing.PNL_UndefinedItems.Visible)
            Assert.True(Sizing.GRP_Objective.Expanded)

            Using Answers As New DialogAnswerer With {.FileName = FileName}
                Sizing.BTN_Save.PerformClick()
            End Using
            Dim Text As String = File.ReadAllText(FileName)
            Assert.Contains("Undefined Sizing Items for: ", Text)
            Assert.Matches("Sizing Objective:\r?\n(.*\r?\n)*No goal has been set for the sizing\.", Text)
        Finally
            FORMMDI.Close()
            File.Delete(FileName)
        End Try
    End Sub

End Class
