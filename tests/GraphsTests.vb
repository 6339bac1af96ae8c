Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Public Class GraphsTests

    ' Job 33: the graph's data is saved as comma separated text, data read from a tab separated
    ' file (x in the first column) becomes one new series a column, and the graph saved as a
    ' bitmap is a bitmap.
    <Fact>
    Public Sub GraphDataSavedAndImportedAndGraphSavedAsImage()
        Dim Csv As String = Path.GetTempFileName() & ".csv", Txt As String = Path.GetTempFileName() & ".txt", Bmp As String = Path.GetTempFileName() & ".bmp"
        ExportTests.OpenModel()
        Try
            Dim Curve = FORMGraph.GraphSeriesSwiftNew()
            FORMGraph.GraphSeriesAddPoint(Curve, 0, 10)
            FORMGraph.GraphSeriesAddPoint(Curve, 100, 40)
            FORMGraph.GRA_Data.Series.Add(Curve)
            ExportTests.AnswerFileDialog(Csv)
            SaveGraphDataDialog(",")
            Assert.Equal({"0,10", "100,40"}, File.ReadAllLines(Csv).Where(Function(L) L.Trim(","c, vbTab(0)) <> "").ToArray)

            File.WriteAllText(Txt, "0" & vbTab & "1.5" & vbTab & "2" & vbCrLf & "10" & vbTab & "3" & vbTab & "4")
            ExportTests.AnswerFileDialog(Txt)
            OpenGraphData()
            Assert.Equal(3, FORMGraph.GRA_Data.Series.Count)
            Assert.Equal({1.5, 3.0}, FORMGraph.GRA_Data.Series(1).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.Values(0)).ToArray)
            Assert.Equal({2.0, 4.0}, FORMGraph.GRA_Data.Series(2).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.Values(0)).ToArray)

            ExportTests.AnswerFileDialog(Bmp)
            SaveGraphDialog()
            Assert.Equal("BM", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Bmp), 0, 2))
        Finally
            FORMMDI.Close()
            For Each F As String In {Csv, Txt, Bmp}
                File.Delete(F)
            Next
        End Try
    End Sub
    ' Job 34: the visual report labels each pipe with its number, name and chosen results, colours
    ' the label by the colour map (length 1000 feet is in the ">= 500" entry) and shows the legend.
    <Fact>
    Public Sub VisualReportLabelsColourMapAndLegend()
        ExportTests.OpenModel()
        Try
            ResetVRSettings(VisualOutput)
            With VisualOutput
                .CurrentVRImage = 0
                .NumPipeParams(0) = 1 : .PipeParameters(0, 1) = PipeOutputParameters.OUT_PIPE_L : .PipeUnits(0, 1) = "feet"
                ReDim .VRColorMapValue(2, 2) : ReDim .VRColorMapOper(2, 2) : ReDim .VRColorMapColor(2, 2)
                .VRColorMaps(0) = 2 : .VRColorMapParam(0) = PipeOutputParameters.OUT_PIPE_L : .VRColorMapUnits(0) = "feet"
                .VRColorMapValue(0, 1) = 500 : .VRColorMapOper(0, 1) = RelationalOperators.StrictlyLessThan : .VRColorMapColor(0, 1) = ColorTranslator.ToOle(Color.Red)
                .VRColorMapValue(0, 2) = 500 : .VRColorMapOper(0, 2) = RelationalOperators.GreaterThanOrEqual : .VRColorMapColor(0, 2) = ColorTranslator.ToOle(Color.Blue)
                .VRColorMapOptions = 2 + 4 + 8
            End With
            DisplayVisualReport(True, -1, False)
            Assert.Equal(3, FORMVisual.LBL_ObjText.Count)
            Assert.Equal({"P1", "Main", "L= 1000 feet"}, FORMVisual.LBL_ObjText(PipeObj(1).VRIndex).Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
            Assert.Equal(Color.Blue.ToArgb, FORMVisual.LBL_ObjText(PipeObj(1).VRIndex).TextColor.ToArgb)
            Assert.StartsWith("J2", FORMVisual.LBL_ObjText(JctObj(2).VRIndex).Text)
            Assert.True(FORMVisual.PIC_Legend.Visible)
        Finally
            ResetVRSettings(VisualOutput)
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

End Class
