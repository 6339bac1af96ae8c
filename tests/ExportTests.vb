Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Public Class ExportTests

    ''' <summary>
    ''' The program started behind its licence check with a new model of water, a tank and an
    ''' assigned pressure joined by pipe 1 "Main", its model data window filled.
    ''' </summary>
    Friend Shared Sub OpenModel()
        SetupProgram()
        OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", New StartupControl_Form.FastTrackFlags With {
            .UnitType = 1, .WorkingFluidOption = 1, .FluidTemperature = 70, .FluidTemperatureUnits = "deg. F", .FluidPressure = 1, .FluidPressureUnits = "atm"})
        Dim P As New Pipe_Cls With {.Number = 1, .Name = "Main", .UpstreamJctLabel = 1, .DownstreamJctLabel = 2, .IDInput = 6, .IDUnits = "inches"}
        P.SetLength(1000, "feet") : P.SetVertex(1, 10, 20) : P.SetVertex(2, 300, 20)
        Dim J1 As New JunctionCommon With {.Number = 1, .Name = "Supply"} : J1.InitializeJctType(JunctionCommon.JunctionType.Tank)
        Dim J2 As New JunctionCommon With {.Number = 2, .Name = "Outlet"} : J2.InitializeJctType(JunctionCommon.JunctionType.AssignedPressure)
        PipeObj = {Nothing, P} : JctObj = {Nothing, J1, J2}
        MaxPipeIndex = 1 : MaxJctIndex = 2
        ComponentData.AutoConnectAll(True, False)
        FormInputFillData()
    End Sub

    Private Shared Function TempFile(ByVal Extension As String) As String
        Return Path.Combine(Path.GetTempPath(), "ExportTests_" & Guid.NewGuid.ToString("N") & Extension)
    End Function

    ' Job 26: with the model data window in front, Save As writes each of its tables as text
    ' under its heading, the pipe table (length, diameter ...) as the pipe input table, every list
    ' item on its own line.
    <Fact>
    Public Sub ModelDataSavedAsText()
        Dim FileName As String = TempFile(".inp")
        OpenModel()
        Try
            FORMMDI.SetActiveForm(FORMInput)
            Using Answers As New DialogAnswerer With {.FileName = FileName}
                SaveOutputFileAsDialog()
            End Using
            Dim Text As String = File.ReadAllText(FileName)
            Assert.Contains("*** Pipe Input Table ***", Text)
            Assert.Matches("(?m)^\s+1\s+Main\s+1000\s+feet\s+6\s*$", Text)
            Assert.Matches("(?m)^Pipes: 1, Junctions: 2\r?$", Text)
        Finally
            FORMMDI.Close()
            File.Delete(FileName)
        End Try
    End Sub

    ' Job 26: with no output yet, File|Save Output tells the user to run the model first and
    ' writes nothing, not even to the file the output was saved to last; with the model data in
    ' front, Save Output As saves it all the same.
    <Fact>
    Public Sub SaveOutputWithNoOutputAsksForARun()
        Dim FileName As String = TempFile(".dat")
        OpenModel()
        Try
            OutputFilePathName = FileName
            Using Answers As New DialogAnswerer
                FORMMDI.MNU_FileSaveOutput(False)
                Assert.Equal({"There is no output to save. Run the model first."}, Answers.Texts)
            End Using
            Assert.False(File.Exists(FileName))

            FORMMDI.SetActiveForm(FORMInput)
            Using Answers As New DialogAnswerer With {.FileName = Path.ChangeExtension(FileName, ".inp")}
                FORMMDI.MNU_FileSaveOutput(True)
            End Using
            Assert.Contains("*** Pipe Input Table ***", File.ReadAllText(Path.ChangeExtension(FileName, ".inp")))
        Finally
            OutputFilePathName = ""
            FORMMDI.Close()
            File.Delete(Path.ChangeExtension(FileName, ".inp"))
        End Try
    End Sub

    ' Job 27: the export writes the tables of the window in front as delimited text, texts quoted.
    <Fact>
    Public Sub ModelDataExportedAsDelimitedText()
        Dim FileName As String = TempFile(".csv")
        OpenModel()
        Try
            FORMMDI.SetActiveForm(FORMInput)
            ExportOutput(FileName, ",", """")
            Dim Lines() As String = File.ReadAllLines(FileName)
            Assert.Contains("""Pipes: 1, Junctions: 2""", Lines)
            Assert.Contains(",1,""Main"",1000,""feet"",6,""inches"",0,""feet""", Lines)
            Assert.Contains(",2,""Outlet"",""Assigned Pressure"",0,""feet""", Lines)
        Finally
            FORMMDI.Close()
            File.Delete(FileName)
        End Try
    End Sub

    ' Job 28: after a run the output is saved as a PDF of letter pages, each section on a new page:
    ' general, warnings, design alerts, reservoir summary, pipes and junctions. A page is a picture
    ' of its section, the fifth of the pipe table: its heading, then four column groups of a header
    ' line and the pipe's line, nine lines of text.
    <Fact>
    Public Sub OutputSavedAsPdfPages()
        Dim FileName As String = TempFile(".pdf")
        RunTests.BuildModel({RunTests.Reservoir(1, 100), RunTests.Reservoir(2, 50)}, {RunTests.SteelPipe(1, 1, 2)})
        Try
            RunTests.RunAndViewOutput()
            FORMOutput.PrintFormat.PrintSectionNewPage = True
            SaveOutputPDFFile(FileName)
            Dim Pdf As String = File.ReadAllText(FileName, System.Text.Encoding.GetEncoding(28591))
            Assert.StartsWith("%PDF", Pdf)
            Assert.Equal(6, System.Text.RegularExpressions.Regex.Matches(Pdf, "/Type\s*/Page\b").Count)
            Assert.Matches("/MediaBox\s*\[0 0 612 792\]", Pdf)
            Dim Pictures = System.Text.RegularExpressions.Regex.Matches(Pdf, "/DCTDecode.*?stream\r?\n(.*?)endstream", System.Text.RegularExpressions.RegexOptions.Singleline)
            Assert.Equal(9, TextLines(Pictures(4).Groups(1).Value))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            File.Delete(FileName)
        End Try
    End Sub

    ' The lines of dark text on a page's picture (JPEG bytes as Latin-1 text).
    Private Shared Function TextLines(ByVal Jpeg As String) As Integer
        Dim Lines As Integer, Inked As Boolean
        Using Picture As New Bitmap(New MemoryStream(System.Text.Encoding.GetEncoding(28591).GetBytes(Jpeg)))
            For y As Integer = 0 To Picture.Height - 1
                Dim Row As Integer = y
                Dim Dark As Boolean = Enumerable.Range(0, Picture.Width \ 2).Any(Function(x) Picture.GetPixel(2 * x, Row).GetBrightness < 0.5)
                If Dark And Not Inked Then Lines += 1
                Inked = Dark
            Next
        End Using
        Return Lines
    End Function

    ' Job 29: with the output window in front after a run, File|Print opens the print window for
    ' the output, its diagram options off; two page columns chosen in its pages dialog double the
    ' print scale, and Print, with no printer installed here, says so and prints nothing.
    <Fact>
    Public Sub OutputPrintSpreadsOverTheChosenPages()
        RunTests.BuildModel({RunTests.Reservoir(1, 100), RunTests.Reservoir(2, 50)}, {RunTests.SteelPipe(1, 1, 2)})
        Try
            RunTests.RunAndViewOutput()
            Assert.Equal(PrimaryWindowEnum.OUTPUT_WINDOW, FORMMDI.PrimaryWindowActive)
            PrintPageConfigsInitialize(True)
            Dim DiagramOptions As Boolean = True
            Using Answers As New DialogAnswerer With {.Answering = Sub(Window)
                                                                       If TypeOf Window Is Print_Form Then
                                                                           DiagramOptions = CType(Window, Print_Form).GRP_Diagram.Enabled
                                                                           CType(Window, Print_Form).BTN_Pages.PerformClick()
                                                                           CType(Window, Print_Form).BTN_Print.PerformClick()
                                                                       ElseIf TypeOf Window Is PrintPageColRow_Form Then
                                                                           CType(Window, PrintPageColRow_Form).ComboBox1.SelectedIndex = 1
                                                                           CType(Window, PrintPageColRow_Form).Button1.PerformClick()
                                                                       Else
                                                                           Window.DialogResult = DialogResult.OK
                                                                       End If
                                                                   End Sub}
                ClickMenu("File", "Print...")
                Assert.Equal({"Print", "Select Page Columns/Rows", "No printer is installed, so nothing can be printed. Install a printer, or save the output as a PDF file."}, Answers.Texts)
            End Using
            Assert.False(DiagramOptions)
            Assert.Equal(200.0!, PrintPageConfigs(Printer_Mod.ExportEnum.none).Scaling)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 30: copy puts the graph on the clipboard as a picture, and its data as lines of x and y.
    <Fact>
    Public Sub GraphAndItsDataCopiedToTheClipboard()
        OpenModel()
        Try
            Dim Curve = FORMGraph.GraphSeriesSwiftNew()
            FORMGraph.GraphSeriesAddPoint(Curve, 0, 10)
            FORMGraph.GraphSeriesAddPoint(Curve, 100, 40)
            FORMGraph.GRA_Data.Series.Add(Curve)
            CopyGraph(FORMGraph.GRA_Data)
            Assert.True(Clipboard.ContainsImage())
            CopyGraphData(FORMGraph.GRA_Data)
            Assert.Equal({"0" & vbTab & "10", "100" & vbTab & "40"}, Clipboard.GetText().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(L) L.Contains(vbTab)).ToArray)
        Finally
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 35: the output control gives the pipe columns of the unit types chosen in the Apply
    ' Units window the preferred units; the check of the output units resets a unit that is not
    ' of its column's kind.
    <Fact>
    Public Sub PreferredUnitsAppliedToTheChosenOutputColumns()
        OpenModel()
        With ComponentData.ParameterData
            Try
                .PreferredUnits(UnitTypeEnum.utPressure) = "bar"
                .PreferredUnits(UnitTypeEnum.utVelocity) = "meters/sec"
                ComponentData.OutputData.DisplayOrderPipe = {Nothing,
                    New OutputDisplayStruct With {.ParamID = PipeOutputParameters.OUT_PIPE_P_IN, .OutputDisplayUnits = "psia"},
                    New OutputDisplayStruct With {.ParamID = PipeOutputParameters.OUT_PIPE_V_AVG, .OutputDisplayUnits = "feet/sec"}}
                ComponentData.OutputData.NumPipeParamsUsed = 2
                Using Answers As New DialogAnswerer With {.Answering = Sub(Window)
                                                                           Dim Apply As ApplyUnits_Form = CType(Window, ApplyUnits_Form)
                                                                           Apply.BTN_None.PerformClick()
                                                                           Apply.LST_Units.SetItemChecked(UnitTypeEnum.utPressure, True)
                                                                           Apply.BTN_OK.PerformClick()
                                                                       End Sub}
                    Assert.True(ChangeOutputControl())
                End Using
                Assert.Equal({"bar", "feet/sec"}, ComponentData.OutputData.DisplayOrderPipe.Skip(1).Select(Function(D) D.OutputDisplayUnits).ToArray)

                ComponentData.OutputData.DisplayOrderPipe(2).OutputDisplayUnits = "psia"
                CheckOutputUnits()
                Assert.Equal("meters/sec", ComponentData.OutputData.DisplayOrderPipe(2).OutputDisplayUnits)
            Finally
                .PreferredUnits(UnitTypeEnum.utPressure) = "psia"
                .PreferredUnits(UnitTypeEnum.utVelocity) = "feet/sec"
                ComponentData.OutputData.NumPipeParamsUsed = 0
                FORMMDI.Close()
            End Try
        End With
    End Sub

    ' Job 35: the output columns and units chosen are kept in the INI file, so the next start shows
    ' them again.
    <Fact>
    Public Sub ChosenOutputColumnsKeptForTheNextStart()
        Dim Kept As String = If(File.Exists(INI_FileName), File.ReadAllText(INI_FileName), Nothing)
        OpenModel()
        Try
            ComponentData.OutputData.DisplayOrderPipe = {Nothing,
                New OutputDisplayStruct With {.ParamID = PipeOutputParameters.OUT_PIPE_P_IN, .OutputDisplayUnits = "bar"},
                New OutputDisplayStruct With {.ParamID = PipeOutputParameters.OUT_PIPE_V_AVG, .OutputDisplayUnits = "meters/sec"}}
            ComponentData.OutputData.NumPipeParamsUsed = 2
            Write_INI_OutputPref()
            FORMMDI.Close()
            SetupProgram()
            Assert.Equal(2, ComponentData.OutputData.NumPipeParamsUsed)
            Assert.Equal(2, GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, PipeOutputParameters.OUT_PIPE_V_AVG))
            Assert.Equal("meters/sec", GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, PipeOutputParameters.OUT_PIPE_V_AVG))
            Assert.Equal("bar", GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, PipeOutputParameters.OUT_PIPE_P_IN))
        Finally
            If Kept Is Nothing Then File.Delete(INI_FileName) Else File.WriteAllText(INI_FileName, Kept)
            FORMMDI.Dispose()
        End Try
    End Sub

    ' Job 36: an Excel export defined in the model file writes the tables it names after a run
    ' started from the output window: here the pipe table, with the run's flow (874.4 gal/min, as
    ' RunTests.SteadyRunMatchesDarcyWeisbach works it out). A model opened next without exports
    ' writes nothing to it.
    <Fact>
    Public Sub ExcelExportOfTheModelFileWritesItsTablesAfterARun()
        Dim FileName As String = TempFile(".csv")
        RunTests.BuildModel({RunTests.Reservoir(1, 100), RunTests.Reservoir(2, 50)}, {RunTests.SteelPipe(1, 1, 2)})
        Try
            SaveBuildFile(0, 0, True, False, False, Nothing)
            File.Copy(ProjectPathName, Path.ChangeExtension(FileName, ".fth"))
            File.WriteAllText(ProjectPathName, File.ReadAllText(ProjectPathName).Replace("[REFERENCE]",
                "[EXCEL EXPORT DATA]" & vbCrLf & "NumberOfExcelExports =1" & vbCrLf & "ExcelExport 1 =" & FileName & "|O Pipes" & vbCrLf & vbCrLf & "[REFERENCE]"))
            ClearModelObjects()
            OpenNamedBuildFile()
            FORMMDI.SetActiveForm(FORMOutput)
            RunTests.RunAndViewOutput()
            Dim Row As String = File.ReadAllLines(FileName).Single(Function(Line) Line.StartsWith("1,"))
            Assert.StartsWith("1,""Line"",874.", Row)

            File.Delete(FileName)
            Using Answers As New DialogAnswerer(DialogResult.No) With {.FileName = Path.ChangeExtension(FileName, ".fth")}
                OpenProjectDialog()
            End Using
            RunTests.RunAndViewOutput()
            Assert.True(ComponentData.OutputData.IsThereOutput)
            Assert.False(File.Exists(FileName))
        Finally
            ExcelExportMgr.Exports.Clear()
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            File.Delete(FileName)
            File.Delete(Path.ChangeExtension(FileName, ".fth"))
        End Try
    End Sub

End Class
