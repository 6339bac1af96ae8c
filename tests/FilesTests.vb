Imports System.Windows.Forms

''' <summary>
''' Answers the modal windows (message boxes, dialogs) that a path opens while it is in use: each
''' is closed with Answer, or handed once to Answering where that is set, and its text is kept in
''' Texts.
''' </summary>
Friend NotInheritable Class DialogAnswerer
    Implements IDisposable
    Private WithEvents Tick As New Timer With {.Interval = 50}
    Private ReadOnly Answer As DialogResult
    Friend ReadOnly Texts As New List(Of String)

    Friend Sub New(Optional ByVal Answer As DialogResult = DialogResult.OK)
        Me.Answer = Answer
        Tick.Start()
    End Sub

    ''' <summary>A file dialog gets this name typed in and is accepted.</summary>
    Friend FileName As String

    ''' <summary>Answers a window itself, in that window's message loop, so that a window it opens is answered too.</summary>
    Friend Answering As Action(Of Form)
    Private ReadOnly Answered As New HashSet(Of Form)

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each Window As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not Window.Modal OrElse Answered.Contains(Window) Then Continue For
            Dim NameBox As ComboBox = FindControls(Window).OfType(Of ComboBox).FirstOrDefault(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown)
            If FileName IsNot Nothing AndAlso NameBox IsNot Nothing AndAlso Window.AcceptButton IsNot Nothing Then
                NameBox.Text = FileName
                Window.AcceptButton.PerformClick()
                Continue For
            End If
            Dim Message As Reflection.FieldInfo = Window.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Texts.Add(If(Message Is Nothing, Window.Text, CStr(Message.GetValue(Window))))
            If Answering Is Nothing Then
                Window.DialogResult = Answer
            Else
                Answered.Add(Window)
                Window.BeginInvoke(Answering, Window)
            End If
        Next
    End Sub

    Private Shared Iterator Function FindControls(ByVal Parent As Control) As IEnumerable(Of Control)
        For Each Child As Control In Parent.Controls
            Yield Child
            For Each Inner As Control In FindControls(Child)
                Yield Inner
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class

''' <summary>The main window's menus, as a user opens them.</summary>
Friend Module MainMenu
    ''' <summary>Clicks Entry of the main window's Menu (both read without their "&amp;").</summary>
    Friend Sub ClickMenu(ByVal Menu As String, ByVal Entry As String)
        Dim Top = CType(FORMMDI.ts_Main.GetBarControl, ToolStrip).Items.OfType(Of ToolStripDropDownItem).First(Function(Item) Item.Text.Replace("&", "") = Menu)
        Top.DropDownItems.Cast(Of ToolStripItem).First(Function(Item) Item.Text.Replace("&", "") = Entry).PerformClick()
    End Sub
End Module

Public Class FilesTests

    ' A small model in a new fast-track project: a tank, a valve and an assigned pressure joined by
    ' two pipes, numbered and connected the way the workspace and the scenario loader do it.
    Private Shared Sub BuildSmallModel()
        SetupProgram()
        Dim Options As New StartupControl_Form.FastTrackFlags With {.UnitType = 0, .WorkingFluidOption = 1, .WorkingFluidDB = 4,
            .WorkingFluidName = "ASME '97 Water", .FluidTemperature = 70, .FluidTemperatureUnits = "deg. F",
            .FluidPressure = 1, .FluidPressureUnits = "atm"}
        OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", Options)
        Dim Types() As Integer = {0, JunctionCommon.JunctionType.Tank, JunctionCommon.JunctionType.Valve, JunctionCommon.JunctionType.AssignedPressure}
        ReDim JctObj(3)
        For i As Integer = 1 To 3
            JctObj(i) = New JunctionCommon With {.Number = i, .JctIndex = i, .Elevation = 10.0! * i, .ElevationUnits = "feet"}
            JctObj(i).InitializeJctType(Types(i))
            JctObj(i).Name = "J" & i.ToString
        Next
        JctObj(2).JValve.LossValue = 4.2!
        ReDim PipeObj(2)
        For i As Integer = 1 To 2
            PipeObj(i) = New Pipe_Cls With {.Number = i, .Name = "Line, " & i.ToString, .UpstreamJctLabel = i, .DownstreamJctLabel = i + 1,
                .IDInput = 4.0! + i, .IDUnits = "inches", .Roughness = 0.0018, .RoughnessUnits = "inches"}
            PipeObj(i).SetLength(100 * i, "feet")
        Next
        MaxJctIndex = 3 : MaxPipeIndex = 2
        ComponentData.AutoConnectAll(True, False)
    End Sub

    ' Jobs 13/14/15: an untitled model saved through Save As (its name typed in the save dialog)
    ' becomes the project and the first recent file, its lock is taken; File New starts from empty
    ' project objects (no heat transfer, no scenario but the base, an empty workspace, a message
    ' manager for the run), and the model opened again through the open dialog is the same model:
    ' its pipes (a name with a comma, length, diameter, bends), junctions (a valve's open percent
    ' data), connections and data, and its fluid and conditions.
    <Fact>
    Public Sub SavedModelOpensAsTheSameModel()
        Dim Saved As String = SaveSmallModel(Sub()
                                                 BuildSmallModel()
                                                 PipeObj(1).SetVertex(1, 10, 20) : PipeObj(1).SetVertex(2, 110, 20)
                                                 JctObj(2).JValve.OpenPctInfo.AddXYData(50, 20, 1, 0, False)
                                                 JctObj(2).JValve.OpenPctInfo.AddXYData(100, 90, 1, 0, False)
                                             End Sub)
        Try
            Dim PipeLines() As String = {PipeObj(1).BuildData, PipeObj(2).BuildData}
            Dim JctLines() As String = {JctObj(1).BuildData, JctObj(2).BuildData, JctObj(3).BuildData}
            Assert.True(ModelFileSaveSuccessful())
            Assert.Equal(Saved, LastFile(1))
            Assert.StartsWith(AFTAppName & " - Small.fth", FORMMDI.Text)
            Assert.EndsWith(".102116104", ProjectPathNameLocked(Saved))
            Assert.Contains("User: " & Environment.UserName, File.ReadAllText(ProjectPathNameLocked(Saved)))
            Assert.StartsWith("AFT FATHOM VERSION", File.ReadLines(Saved).First)

            ComponentData.SystemData.VariableProperties = 1
            ComponentData.ScenarioMgr.AddScenario("Second", 1)
            MessageManager = Nothing
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.MNU_FileNew()
            Assert.Equal(0, MaxPipeIndex)
            Assert.Equal(0, ComponentData.SystemData.VariableProperties)
            Assert.Equal(0, ComponentData.ScenarioMgr.GetScenarioIndex("Second"))
            Assert.Empty(FORMWorkspace.DiagramWS.Document)
            Assert.NotNull(MessageManager)
            Assert.Equal("Untitled", ProjectName)
            Using Answers As New DialogAnswerer With {.FileName = Saved}
                OpenProjectDialog()
                Assert.Empty(Answers.Texts)
            End Using

            Assert.Equal(Saved, ProjectPathName)
            Assert.Equal(2, MaxPipeIndex)
            Assert.Equal(3, MaxJctIndex)
            Assert.Equal(PipeLines, {PipeObj(1).BuildData, PipeObj(2).BuildData})
            Assert.Equal(JctLines, {JctObj(1).BuildData, JctObj(2).BuildData, JctObj(3).BuildData})
            Assert.Equal("Line, 1", PipeObj(1).Name)
            Assert.Equal(100.0, PipeObj(1).LengthTotalFeet, 6)
            Assert.Equal(5 / 12, PipeObj(1).IDFeet(diaChangeEnum.diaInput), 6)
            Assert.Equal(110.0!, PipeObj(1).Xwksp(2))
            Assert.Equal(75.0, JctObj(2).JValve.GetOpenPctFromCV(55), 6)
            For i As Integer = 1 To 3
                Assert.Equal("J" & i.ToString, JctObj(i).Name)
                Assert.Equal(10.0! * i, JctObj(i).Elevation)
            Next
            Assert.Equal(JunctionCommon.JunctionType.Valve, CType(JctObj(2).JctType, JunctionCommon.JunctionType))
            Assert.Equal(4.2!, JctObj(2).JValve.LossValue)
            Assert.Equal(2, PipeObj(2).UpstreamJctIndex)
            Assert.Equal(2, JctObj(3).PipeIndexSigned(1))
            Assert.Equal(Fluid.ASMEWaterName, ComponentData.SystemData.ProjectFluid(1).FluidName)
            Assert.Equal(70.0!, ComponentData.SystemData.Temperature)
            Assert.Equal("deg. F", ComponentData.SystemData.TemperatureUnits)
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Jobs 13/41: a model with a pump opens through the open dialog whole, its pump's data checked
    ' for the list of undefined junctions, and unchanged: closing it asks nothing.
    <Fact>
    Public Sub AModelWithAPumpOpensUnchanged()
        Dim Saved As String = SaveSmallModel(Sub() RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), PumpTests.CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)}))
        Try
            FORMMDI.MNU_FileNew()
            Using Answers As New DialogAnswerer With {.FileName = Saved}
                OpenProjectDialog()
                Assert.Empty(Answers.Texts)
            End Using
            Assert.Equal(JunctionCommon.JunctionType.Pump, CType(JctObj(3).JctType, JunctionCommon.JunctionType))
            Assert.Equal(ModelSaveFlagEnum.modelIsSaved, ModelSavedFlag)
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Job 14: the toolbox section of the model file lists the tools set aside only for junction
    ' types this program has.
    <Fact>
    Public Sub ToolboxSectionSkipsJunctionTypesTheProgramLacks()
        ReDim ToolboxData(29)
        ToolboxData(1).Position = 1
        ToolboxData(17).Position = 2
        ToolboxData(8).Position = -1
        ToolboxData(20).Position = -2 ' no junction type 20 in this program
        Dim Text As String
        Using S As New StreamWriter(New MemoryStream)
            SaveToolboxPref(S)
            S.Flush()
            S.BaseStream.Position = 0
            Text = New StreamReader(S.BaseStream).ReadToEnd
        End Using
        Assert.Contains("ToolsUsed=1,17", Text)
        Assert.Contains("NumberOfToolsNotUsed=1", Text)
        Assert.Contains("ToolsNotUsed=8", Text)
    End Sub

    ' Jobs 13/14/23: a run's results go to the scenario's output file beside the model. Declined
    ' on File|New, the run leaves no file; saved with the model, they are shown again when the
    ' model (the pump model of PumpTests) is opened, without a new run: flows, the pump summary
    ' and the General section's run records.
    <Fact>
    Public Sub ReopenedModelShowsItsSavedResults()
        Dim Saved As String = SaveSmallModel(Sub() RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), PumpTests.CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)}))
        Dim OutFile As String = Path.ChangeExtension(Saved, Nothing) & "_1.out"
        Try
            RunTests.RunAndViewOutput()
            Assert.True(File.Exists(OutFile))
            Using Answers As New DialogAnswerer(DialogResult.No)
                FORMMDI.MNU_FileNew()
            End Using
            Assert.False(File.Exists(OutFile))

            OpenModel(Saved)
            RunTests.RunAndViewOutput()
            ' Shown again, as after Window|Workspace and Window|Output, the Output window fills the
            ' main window as on the first run, its junction table from the first column.
            Dim Area As MdiClient = FORMMDI.Controls.OfType(Of MdiClient).First
            Assert.Equal(Area.ClientSize, FORMOutput.ClientSize)
            Assert.Equal(0, FORMOutput.GRDLST_JunctionOutput(0).HorizontalScrollingOffset)
            ClickMenu("Window", "Workspace")
            ClickMenu("Window", "Output")
            Assert.Equal(Area.ClientSize, FORMOutput.ClientSize)
            Dim RunOn As String = StartDateAndTime, Flows As Integer = TotalFlowIterations
            FORMMDI.MNU_FileSave()
            FORMMDI.MNU_FileNew()
            ' As on a fresh start, the solver holds no run's records.
            StartDateAndTime = "" : TotalFlowIterations = 0
            OpenModel(Saved)
            Assert.True(ComponentData.OutputData.IsThereOutput)
            Assert.Equal(653.9, CDbl(RunTests.GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 0.5)
            Assert.Equal("107.2", RunTests.GridRow(FORMOutput.GRDLST_Summary(1), 1).First(Function(C) C.Key.StartsWith("dH")).Value)
            Assert.Equal({"Analysis run on: " & RunOn, "Application version: " & GetAppVersionString(0)}, FORMOutput.LST_GeneralOutput.Items.Cast(Of String).Skip(1).Take(2))
            Assert.Contains("Total Number Of Flow Iterations= " & Flows, FORMOutput.LST_GeneralOutput.Items.Cast(Of String))
            Assert.Equal(ModelSaveFlagEnum.modelIsSaved, ModelSavedFlag)
            ' Saved under a new name, the model keeps its results in an output file of its own.
            Using Answers As New DialogAnswerer With {.FileName = Path.Combine(Path.GetDirectoryName(Saved), "Copy.fth")}
                SaveProjectAsDialog(False)
            End Using
            Assert.Equal(File.ReadAllLines(OutFile), File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Saved), "Copy_1.out")))
            ' Its run writes an output file of its own, which the General section names.
            RunTests.RunAndViewOutput()
            Dim CopyRunFile As String = Path.Combine(Path.GetDirectoryName(Saved), "Copy_F1.OUT")
            Assert.True(File.Exists(CopyRunFile))
            Assert.Contains("Output File: " & CopyRunFile, FORMOutput.LST_GeneralOutput.Items.Cast(Of String))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' The small model (or the one Build makes) saved through Save As in a new folder; returns the
    ' file's path.
    Private Shared Function SaveSmallModel(Optional ByVal Build As Action = Nothing) As String
        If Build Is Nothing Then BuildSmallModel() Else Build()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "FilesTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        ProjectName = "Untitled"
        Using Answers As New DialogAnswerer With {.FileName = Path.Combine(Folder, "Small.fth")}
            FORMMDI.MNU_FileSave()
        End Using
        Return ProjectPathName
    End Function

    ' Jobs 1/2: the start-up window, and the File menu from the start, list the recent models that
    ' still exist; the start-up window lists the recent fluids; a recent model's link closes it to
    ' open that model, which the start then opens.
    ' Opened so, or from the File menu's recent entry, a model leaves the workspace as File|Open
    ' does: its reservoir joined to no pipe is listed as undefined.
    <Fact>
    Public Sub StartupWindowOpensARecentModel()
        Dim Saved As String = SaveSmallModel(Sub() RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), RunTests.Reservoir(3, 20)}, {RunTests.SteelPipe(1, 1, 2)}))
        Dim Other As String = SaveSmallModel(Sub() RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), RunTests.Reservoir(3, 20)}, {RunTests.SteelPipe(1, 1, 3)}))
        Try
            LastFile(1) = Path.Combine(Path.GetDirectoryName(Saved), "Gone.fth")
            LastFile(2) = Saved
            LastFile(3) = Other
            For i As Integer = 4 To NumLastFiles : LastFile(i) = "" : Next
            Write_INI_Lastfiles()
            SetupProgram()
            OpenMainWindow(StartupControl_Form.FormExitOptions.startupWorkspace, "", Nothing)
            Assert.Equal({"1 " & TrimFileName(Saved, 60), "2 " & TrimFileName(Other, 60)}, FORMMDI.ts_File.ItemLinks.Select(Function(L) L.Item.Caption.Replace("&", "")).Where(Function(C) C.Contains(".fth")))
            Using Start As New StartupControl_Form
                Start.Show()
                Assert.Equal(TrimFileName(Saved, 60), Start.LLBL_File1.Text)
                Assert.Equal(TrimFileName(Other, 60), Start.LLBL_File2.Text)
                Assert.False(Start.LLBL_File3.Visible)
                Assert.Equal(Fluid.ASMEWaterName, RecentFluidList(1).Name)
                Assert.Equal(NumRecentFluids, Start.CMB_RecentFluids.Items.Count)
                Assert.Contains(GetAppVersionString(1), Start.LBL_VerAndDate.Text)
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Start.LLBL_File1, {New LinkLabelLinkClickedEventArgs(Start.LLBL_File1.Links(0))})
                Assert.Equal(DialogResult.OK, Start.DialogResult)
                Assert.Equal(StartupControl_Form.FormExitOptions.startupOpenModel, Start.FormExitType)
                OpenMainWindow(Start.FormExitType, Start.FileToOpen, Start.FastTrackOptions)
            End Using
            Assert.Equal(1, MaxPipeIndex)
            Assert.Equal(Saved, ProjectPathName)
            Assert.Equal({"J3"}, FORMWorkspace.UndefinedObjectsForm1.LST_UndefinedJcts.Items.Cast(Of Object).Select(Function(I) I.ToString))
            FORMMDI.MNU_FileNew()
            ClickMenu("File", "2 " & TrimFileName(Other, 60))
            Assert.Equal(Other, ProjectPathName)
            Assert.Equal({"J2"}, FORMWorkspace.UndefinedObjectsForm1.LST_UndefinedJcts.Items.Cast(Of Object).Select(Function(I) I.ToString))
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
            Directory.Delete(Path.GetDirectoryName(Other), True)
        End Try
    End Sub

    ' Job 3: browsing from the start-up window takes the model chosen in the open dialog.
    <Fact>
    Public Sub StartupWindowBrowsesToAModel()
        Dim Saved As String = SaveSmallModel()
        Try
            Using Start As New StartupControl_Form, Answers As New DialogAnswerer With {.FileName = Saved}
                Start.Show()
                Start.BTN_BrowseToFile.PerformClick()
                Assert.Equal(Saved, Start.FileToOpen)
                Assert.Equal(StartupControl_Form.FormExitOptions.startupOpenModel, Start.FormExitType)
            End Using
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Opens FileName the way the start opens a model it was given.
    Private Shared Function OpenModel(ByVal FileName As String) As List(Of String)
        Using Answers As New DialogAnswerer(DialogResult.No)
            ProjectPathName = FileName
            ProjectName = Path.GetFileName(FileName)
            OpenNamedBuildFile()
            Return Answers.Texts
        End Using
    End Function

    ' Jobs 5/13/16: the open refuses a file that needs a module with no licence (the module stays
    ' off and nothing is loaded), a file saved in Demo Option 2, and a superfile, which Save
    ' Superfile writes as its one header line.
    <Fact>
    Public Sub OpenRefusesWhatItMayNotLoad()
        Dim Saved As String = SaveSmallModel()
        Dim Text As String = File.ReadAllText(Saved)
        Try
            File.WriteAllText(Saved, Text.Replace("XTS Use= 0", "XTS Use= -1"))
            Assert.Contains("No license is available for the XTS module.", OpenModel(Saved))
            Assert.False(XTSEnabled)
            Assert.Equal(0, MaxPipeIndex)

            File.WriteAllText(Saved, Text.Replace("[SCENARIO MANAGER]", "[SCENARIO  MANAGER]"))
            Assert.Contains(OpenModel(Saved), Function(Message) Message.Contains("Cannot open file created in the Fathom Demo."))
            Assert.Equal(0, MaxPipeIndex)

            Dim Superfile As String = Path.ChangeExtension(Saved, ".fsf")
            Using Answers As New DialogAnswerer With {.FileName = Superfile}
                SaveSuperfile()
            End Using
            Assert.Equal("FATHOM " & GetAppVersion().ToString("0") & " SUPERFILE", File.ReadAllText(Superfile).Trim)
            Assert.Contains("Input file is a Superfile.", OpenModel(Superfile))
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Job 17: a file of another application is converted on opening once the user agrees; declined,
    ' it leaves an empty untitled model, whose save asks for a new name and leaves that file as it
    ' was; one with more pipes than allowed is refused with a message. In PulsePak mode a file not
    ' marked for it asks first, and No leaves the model empty.
    <Fact>
    Public Sub OtherFilesAreConvertedOrRefusedOnOpening()
        Dim Saved As String = SaveSmallModel()
        Dim Text As String = File.ReadAllText(Saved)
        Try
            File.WriteAllText(Saved, Text.Replace("AFT FATHOM VERSION", "AFT ARROW VERSION"))
            Dim Texts As List(Of String)
            Using Answers As New DialogAnswerer(DialogResult.Yes)
                ProjectPathName = Saved
                OpenNamedBuildFile()
                Texts = Answers.Texts
            End Using
            Assert.Contains(Texts, Function(Message) Message.StartsWith("You are trying to open an Arrow 13.0 file in Fathom."))
            Assert.Equal(2, MaxPipeIndex)
            MaxAllowedPipes = 1
            Using Answers As New DialogAnswerer(DialogResult.Yes)
                ProjectPathName = Saved
                OpenNamedBuildFile()
                MaxAllowedPipes = Integer.MaxValue
                Assert.Contains(Answers.Texts, Function(Message) Message.Contains("maximum number of pipes allowed (Max = 1)"))
            End Using
            Assert.Equal(0, MaxPipeIndex)

            Assert.Contains(OpenModel(Saved), Function(Message) Message.StartsWith("You are trying to open"))
            Assert.Equal(0, MaxPipeIndex)
            Assert.Equal("Untitled", ProjectName)
            Using Answers As New DialogAnswerer With {.FileName = Path.ChangeExtension(Saved, ".new.fth")}
                FORMMDI.MNU_FileSave()
            End Using
            Assert.Equal(Text.Replace("AFT FATHOM VERSION", "AFT ARROW VERSION"), File.ReadAllText(Saved))

            File.WriteAllText(Saved, Text)
            PulsePakMode = True
            Try
                Assert.Contains(OpenModel(Saved), Function(Message) Message.StartsWith("You are opening a file into PulsePak"))
            Finally
                PulsePakMode = False
            End Try
            Assert.Equal(0, MaxPipeIndex)
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Job 15: a model locked by another user is not opened while the user keeps the lock (the
    ' default choice); the lock's details, with the user who holds it, go to the clipboard.
    <Fact>
    Public Sub ALockedModelIsNotOpened()
        Dim Saved As String = SaveSmallModel()
        Try
            FORMMDI.MNU_FileNew()
            ProjectPathNamePrev = ""
            File.WriteAllText(ProjectPathNameLocked(Saved), "     Date: 1/1/2020" & vbCrLf & "     User: someone" & vbCrLf)
            Dim Texts As List(Of String)
            Using Answers As New DialogAnswerer
                ProjectPathName = Saved
                OpenNamedBuildFile()
                Texts = Answers.Texts
            End Using
            Assert.Contains("Model File Locked By Another User", Texts)
            Assert.Equal(0, MaxPipeIndex)
            Assert.Equal("Untitled", ProjectName)
            Assert.Contains("Changes made by someone will be lost", Clipboard.GetText())
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Job 12: auto-save saves the model once the set number of minutes has passed, not before; the
    ' caption's change mark comes with the change and goes with the save.
    <Fact>
    Public Sub AutoSaveSavesAtTheInterval()
        Dim Saved As String = SaveSmallModel()
        Try
            File.Delete(Saved)
            ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
            Assert.Contains(" *", FORMMDI.Text)
            AutoSaveObj.NumMinuesToAutoSave = 2
            AutoSaveObj.StartAutoSave()
            Assert.True(FORMMDI.TIM_AutoSave.Enabled)
            AutoSaveObj.Increment()
            Assert.False(File.Exists(Saved))
            AutoSaveObj.Increment()
            Assert.True(ModelFileSaveSuccessful(Saved))
            Assert.DoesNotContain(" *", FORMMDI.Text)
            Assert.False(AutoSaveObj.AutoSaveStarted)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' Jobs 6/7: the preferences panel of the start-up window shows the unit industries in use,
    ' applies and remembers its settings in the INI file; a custom unit-name list read from a CSV
    ' file renames its units.
    <Fact>
    Public Sub StartupPreferencesAreRemembered()
        SetupProgram()
        Dim Names As String = Path.GetTempFileName
        Try
            File.WriteAllText(Names, "4,gal/min,gpm" & vbCrLf)
            Using Start As New StartupControl_Form, Answers As New DialogAnswerer With {.FileName = Names}
                Start.Show()
                ' Industries as a model file sets them: the panel shows the compressed-air one.
                ComponentData.ParameterData.UnitFilter = Units_Mod.unitcommonlevelEnum.unitcommonlevelCommon
                ComponentData.ParameterData.UnitIndustries.Add(5)
                Start.BTN_Modify.PerformClick()
                Assert.True(Start.CHK_UnitCompressedAir.Checked)
                Start.OPT_UnitsAll.Checked = True
                Start.CHK_ShowGrid.Checked = Not ComponentData.WorkspacePref.ShowGrid
                Dim ShowGrid As Boolean = Start.CHK_ShowGrid.Checked
                Start.BTN_LoadUnitCSV.PerformClick()
                Start.BTN_RememberPreferences.PerformClick()
                Assert.Equal(ShowGrid, ComponentData.WorkspacePref.ShowGrid)
                Assert.Equal(If(ShowGrid, Northwoods.Go.GoViewGridStyle.Line, Northwoods.Go.GoViewGridStyle.None), FORMWorkspace.DiagramWS.GridStyle)
                Assert.Contains("ShowGrid=" & ShowGrid.ToString, File.ReadAllText(INI_FileName))
            End Using
            Assert.Equal("gpm", GetCustomDisplayUnit(4, "gal/min"))
        Finally
            UnitFamily(4).UnitType(UnitFamily(4).GetCustomIndex("gal/min")).CustomName = ""
            File.Delete(Names)
            FORMMDI.Dispose()
        End Try
    End Sub

    ' Job 8: a resource link of the start-up window opens its web page through the system's
    ' opener (here one that only records the address it is given).
    <Fact>
    Public Sub StartupLinksOpenTheirPages()
        SetupProgram()
        Try
            Using Start As New StartupControl_Form
                Start.Show()
                Assert.Equal("https://www.vendor.example/learning-center/video-tutorials", FormsTests.LinkOpenedBy(
                    Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Start.LLBL_OnlineTutorials, {New LinkLabelLinkClickedEventArgs(Start.LLBL_OnlineTutorials.Links(0))})))
            End Using
        Finally
            FORMMDI.Dispose()
        End Try
    End Sub

    ' Jobs 4/5: asking for a module on the start-up window checks its licence, and with no key the
    ' box clears; Build Model asks again for a temperature that is no number, then hands the fluid,
    ' its pressure and temperature to the start, which builds the new model with them and without
    ' the module. The unit boxes start on the preferred units, so the model holds psia and deg. F,
    ' and its water is taken at 50 deg. F: 62.41 lbm/ft3.
    <Fact>
    Public Sub StartupWindowBuildsAFastTrackModel()
        SetupProgram()
        Try
            XTSTotkenState = copyproStateEnum.copyproStateUnknown
            Using Start As New StartupControl_Form
                Start.Show()
                Start.CHK_XTS.Checked = True
                Assert.False(Start.CHK_XTS.Checked)
                Assert.Contains("No license available", Start.LBL_XTS.Text)
                Start.OPT_Water.Checked = True
                Start.TXT_Pressure.Text = "2"
                Start.TXT_Temperature.Text = "fifty"
                Using Answers As New DialogAnswerer
                    Start.BTN_BuildModel.PerformClick()
                    Assert.Equal({"Please enter a fluid temperature to use."}, Answers.Texts)
                End Using
                Assert.NotEqual(DialogResult.OK, Start.DialogResult)
                Start.TXT_Temperature.Text = "50"
                Start.BTN_BuildModel.PerformClick()
                Assert.Equal(DialogResult.OK, Start.DialogResult)
                Assert.Equal(StartupControl_Form.FormExitOptions.startupFastTrackModel, Start.FormExitType)
                OpenMainWindow(Start.FormExitType, Start.FileToOpen, Start.FastTrackOptions)
            End Using
            Assert.False(XTSEnabled)
            Assert.Equal(Fluid.ASMEWaterName, ComponentData.SystemData.ProjectFluid(1).FluidName)
            Assert.Equal(2.0!, ComponentData.SystemData.Pressure)
            Assert.Equal(50.0!, ComponentData.SystemData.Temperature)
            Assert.Equal("psia", ComponentData.SystemData.PressureUnits)
            Assert.Equal("deg. F", ComponentData.SystemData.TemperatureUnits)
            Assert.Equal(62.41, ComponentData.SystemData.ProjectFluid(1).DensityPureFluid * 0.06242796548856326, 2)
        Finally
            FORMMDI.Close()
        End Try
    End Sub

End Class
