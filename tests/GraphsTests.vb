Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Public Class GraphsTests

    ' Job 31 from the window, twice: the static pressure profile, then the hydraulic gradeline
    ' chosen in the parameter box, one series along both pipes of the pump model. By hand (see
    ' PumpTests): 50 ft less the velocity head of 0.86 ft into pipe 1, 28.62 ft lost in each
    ' pipe, 107.24 ft added by the pump: 49.14, 20.52, 127.76 and 99.14 ft.
    <Fact>
    Public Sub ProfileOfTheChosenParameterGeneratedAgain()
        Try
            Using F As GraphData_Form = PumpTests.GraphWindowAfterRun(), Answers As New DialogAnswerer
                F.tab_Specs.SelectedTabPage = F.tab_Profile
                F.chklst_ProfilePipes.SetItemChecked(0, True) : F.chklst_ProfilePipes.SetItemChecked(1, True)
                F.mnuGenerate.PerformClick()
                Dim Box As ComboBox = F.tvw_ProfileParameters.CMB_Parameter
                Box.SelectedIndex = Box.FindStringExact("Hydraulic Gradeline")
                GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {EventArgs.Empty})
                F.mnuGenerate.PerformClick()
            End Using
            Dim Shown = FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).Where(Function(S) S.Visible).ToArray
            Assert.Equal("Hydraulic Gradeline", Assert.Single(Shown).LegendText)
            Dim Expected() As Double = {49.14, 20.52, 127.76, 99.14}
            For k As Integer = 0 To 3
                Assert.Equal(Expected(k), Shown(0).Points(k).Values(0), 0.05)
            Next
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' A profile asked for with no pipe ticked is not drawn, and the error label of the window the
    ' Window menu opens says why, the tab's rows below it.
    <Fact>
    Public Sub ProfileWithNoPipeTickedSaysSo()
        Try
            RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), PumpTests.CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
            RunTests.RunAndViewOutput()
            Dim Message As String = Nothing, ErrorBottom As Integer = -1, RowsTop As Integer
            Using Answers As New DialogAnswerer With {.Answering = Sub(Window)
                                                                       Dim F As GraphData_Form = CType(Window, GraphData_Form)
                                                                       F.tab_Specs.SelectedTabPage = F.tab_Profile
                                                                       F.mnuGenerate.PerformClick()
                                                                       Message = F.lbl_Error.Text : ErrorBottom = F.lbl_Error.Bottom : RowsTop = F.pnl_Profile.Top
                                                                       F.Close()
                                                                   End Sub}
                ClickMenu("Window", "Select Graph Data...")
            End Using
            Assert.Equal("Pipe selection required", Message)
            Assert.Equal(ErrorBottom, RowsTop)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 31 with the mouse: the pipe clicked on the workspace comes ticked in the profile list,
    ' and the profile runs along it alone, 0 to 1000 ft.
    <Fact>
    Public Sub PipeClickedOnTheWorkspaceIsProfiled()
        Try
            RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), PumpTests.CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
            JctObj(1).CenterX = 100 : JctObj(3).CenterX = 300 : JctObj(2).CenterX = 500
            RunTests.RunAndViewOutput()
            SetupWorkspaceObjects()
            For Each Press As String In {"OnMouseDown", "OnMouseUp"}
                GetType(Control).GetMethod(Press, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(FORMWorkspace.DiagramWS, {New MouseEventArgs(MouseButtons.Left, 1, 400, 0, 0)})
            Next
            Using F As New GraphData_Form
                F.Init() : F.ReInit() : F.Show(FORMMDI)
                F.tab_Specs.SelectedTabPage = F.tab_Profile
                Assert.Equal({False, True}, {F.chklst_ProfilePipes.GetItemChecked(0), F.chklst_ProfilePipes.GetItemChecked(1)})
                F.mnuGenerate.PerformClick()
            End Using
            Assert.Equal({0.0, 1000.0}, FORMGraph.GRA_Data.Series(0).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.NumericalArgument).ToArray)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' The profile list's buttons tick its pipes: All both, None neither, Invert the other one,
    ' Workspace the one selected on the workspace.
    <Fact>
    Public Sub ProfileListButtonsTickThePipes()
        Try
            Using F As GraphData_Form = PumpTests.GraphWindowAfterRun()
                F.tab_Specs.SelectedTabPage = F.tab_Profile
                Dim Ticks = Function() {F.chklst_ProfilePipes.GetItemChecked(0), F.chklst_ProfilePipes.GetItemChecked(1)}
                F.btn_ProfilePipesSelectList_All.PerformClick()
                Assert.Equal({True, True}, Ticks())
                F.btn_ProfilePipesSelectList_None.PerformClick()
                Assert.Equal({False, False}, Ticks())
                F.chklst_ProfilePipes.SetItemChecked(0, True)
                F.btn_ProfilePipesSelectList_Invert.PerformClick()
                Assert.Equal({False, True}, Ticks())
                PipeObj(1).Selected = True
                F.btn_ProfilePipesSelectList_Workspace.PerformClick()
                Assert.Equal({True, False}, Ticks())
            End Using
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 31, selected solutions: the Solutions tab lists the pipes and their parameters, and the
    ' flow through the pipe ticked of the pump model (653.9 gal/min, see PumpTests) is drawn at
    ' the first place of the x axis, labelled with the pipe's number.
    <Fact>
    Public Sub SelectedSolutionsGraphOfThePipes()
        Try
            Using F As GraphData_Form = PumpTests.GraphWindowAfterRun()
                F.tab_Specs.SelectedTabPage = F.tab_Solutions
                F.btn_SolutionsComponentsSelectListSelected_All.PerformClick()
                F.chklst_SolutionsComponents.SetItemChecked(0, False)
                Dim Flow As Integer = F.chklst_SolutionsParameters.FindStringExact("Volumetric Flow Rate")
                F.chklst_SolutionsParameters.SetItemChecked(Flow, True)
                F.chklst_SolutionsParameters.SelectedIndex = Flow
                F.mnuGenerate.PerformClick()
            End Using
            Dim Point As DevExpress.XtraCharts.SeriesPoint = Assert.Single(FORMGraph.GRA_Data.Series(0).Points)
            Assert.Equal({0.0, 653.9}, {Point.NumericalArgument, Math.Round(Point.Values(0), 1)})
            Dim Label As DevExpress.XtraCharts.CustomAxisLabel = Assert.Single(FORMGraph.GraphAxisX.CustomLabels)
            Assert.Equal({"2", "0"}, {Label.Name, Label.AxisValue.ToString})
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 33: the graph's data is saved as comma separated text (tab separated from File|Save
    ' Graph Data), data read from a tab separated file (x in the first column) becomes one new
    ' series a column, and the graph saved as a bitmap is a bitmap.
    <Fact>
    Public Sub GraphDataSavedAndImportedAndGraphSavedAsImage()
        Dim Csv As String = Path.GetTempFileName() & ".csv", Txt As String = Path.GetTempFileName() & ".txt", Bmp As String = Path.GetTempFileName() & ".bmp"
        ExportTests.OpenModel()
        Try
            Dim Curve = FORMGraph.GraphSeriesSwiftNew()
            FORMGraph.GraphSeriesAddPoint(Curve, 0, 10)
            FORMGraph.GraphSeriesAddPoint(Curve, 100, 40)
            FORMGraph.GRA_Data.Series.Add(Curve)
            Using Answers As New DialogAnswerer With {.FileName = Csv}
                SaveGraphDataDialog(",")
            End Using
            Assert.Equal({"0,10", "100,40"}, File.ReadAllLines(Csv).Where(Function(L) L.Trim(","c, vbTab(0)) <> "").ToArray)
            ' The main window's File|Save Graph Data writes it tab separated.
            Using Answers As New DialogAnswerer With {.FileName = Txt}
                ClickMenu("File", "Save Graph Data...")
            End Using
            Assert.Equal({"0" & vbTab & "10", "100" & vbTab & "40"}, File.ReadAllLines(Txt).Where(Function(L) L.Trim(","c, vbTab(0)) <> "").ToArray)

            File.WriteAllText(Txt, "0" & vbTab & "1.5" & vbTab & "2" & vbCrLf & "10" & vbTab & "3" & vbTab & "4")
            Using Answers As New DialogAnswerer With {.FileName = Txt}
                OpenGraphData()
            End Using
            Assert.Equal(3, FORMGraph.GRA_Data.Series.Count)
            Assert.Equal({1.5, 3.0}, FORMGraph.GRA_Data.Series(1).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.Values(0)).ToArray)
            Assert.Equal({2.0, 4.0}, FORMGraph.GRA_Data.Series(2).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.Values(0)).ToArray)
            ' A file with bare line-feed line endings reads the same way.
            File.WriteAllText(Txt, "0" & vbTab & "5" & vbLf & "10" & vbTab & "6" & vbLf)
            Using Answers As New DialogAnswerer With {.FileName = Txt}
                OpenGraphData()
            End Using
            Assert.Equal({5.0, 6.0}, FORMGraph.GRA_Data.Series(3).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).Select(Function(P) P.Values(0)).ToArray)

            Using Answers As New DialogAnswerer With {.FileName = Bmp}
                SaveGraphDialog()
            End Using
            Assert.Equal("BM", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Bmp), 0, 2))
        Finally
            FORMMDI.Close()
            For Each F As String In {Csv, Txt, Bmp}
                File.Delete(F)
            Next
        End Try
    End Sub
    ' Job 34 from the Visual Report Control window: each pipe labelled with its number, name and the
    ' ticked L=, and drawn in the colour of the first row of the velocity map that holds, the map in
    ' the legend. The branch of RunTests (9.71, 1.83 and 7.88 feet/sec) against "< 5" red, "< 9"
    ' yellow and ">= 9" blue. The labels stand at their objects: with the first reservoir at (10, 20)
    ' and the branch at (300, 20) drawn on the workspace, the pipe's label at the middle of its
    ' line, the branch's centred at its workspace label's place, 20 below its centre.
    <Fact>
    Public Sub VisualReportLabelsColourMapAndLegend()
        Dim Branch As New JunctionCommon With {.Number = 4, .Name = "Branch"}
        Branch.InitializeJctType(JunctionCommon.JunctionType.Branch)
        RunTests.BuildModel({RunTests.Reservoir(1, 100), RunTests.Reservoir(2, 50), RunTests.Reservoir(3, 20), Branch}, {RunTests.SteelPipe(1, 1, 4), RunTests.SteelPipe(2, 4, 2), RunTests.SteelPipe(3, 4, 3)})
        Try
            JctObj(1).CenterX = 10 : JctObj(1).CenterY = 20 : JctObj(4).CenterX = 300 : JctObj(4).CenterY = 20
            JctObj(1).UpdateJctLabel(True) : JctObj(4).UpdateJctLabel(True) : PipeObj(1).UpdateLabel(True)
            RunTests.RunAndViewOutput()
            SetupWorkspaceObjects()
            Using F As New VisualReportControl_Form
                F.Show(FORMMDI)
                F.LST_PipeParameters.SetItemChecked(F.LST_PipeParameters.FindStringExact("L="), True)
                F.CMB_ColorMapParam.AFTListSetSelectedItem(PipeOutputParameters.OUT_PIPE_V_AVG, True)
                Assert.Equal("feet/sec", F.CMB_ColorMapUnits.Text)
                For Each Row In {(0, RelationalOperators.StrictlyLessThan, "5", Color.Red), (1, RelationalOperators.StrictlyLessThan, "9", Color.Yellow), (2, RelationalOperators.GreaterThanOrEqual, "9", Color.Blue)}
                    F.MapOperators(Row.Item1).SelectedIndex = Row.Item2 : F.MapValues(Row.Item1).Text = Row.Item3 : F.MapColors(Row.Item1).BackColor = Row.Item4
                Next
                F.BTN_Show.PerformClick()
            End Using
            Assert.Equal({Color.Blue, Color.Red, Color.Yellow}.Select(Function(C) C.ToArgb), PipeObj.Skip(1).Select(Function(P) P.VRObject.ColorMapColor.ToArgb))
            Assert.Equal({"P1", "Line", "L= 1000 feet"}, FORMVisual.LBL_ObjText(PipeObj(1).VRIndex).Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
            Assert.StartsWith("J4", FORMVisual.LBL_ObjText(JctObj(4).VRIndex).Text)
            Assert.True(FORMVisual.PIC_Legend.Visible)
            Assert.Equal(New PointF(155, 20), FORMVisual.LBL_ObjText(PipeObj(1).VRIndex).Location)
            Dim Outlet As Visual_Form.ObjTextLabel = FORMVisual.LBL_ObjText(JctObj(4).VRIndex)
            Assert.Equal(New PointF(300 - Outlet.Width / 2, 40), Outlet.Location)
        Finally
            ResetVRSettings(VisualOutput)
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

End Class
