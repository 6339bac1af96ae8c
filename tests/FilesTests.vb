Imports System.Windows.Forms

''' <summary>
''' Answers the modal windows (message boxes, dialogs) that a path opens while it is in use: each
''' is closed with Answer, and its text is kept in Texts.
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

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each Window As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not Window.Modal Then Continue For
            Dim NameBox As ComboBox = FindControls(Window).OfType(Of ComboBox).FirstOrDefault(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown)
            If FileName IsNot Nothing AndAlso NameBox IsNot Nothing AndAlso Window.AcceptButton IsNot Nothing Then
                NameBox.Text = FileName
                Window.AcceptButton.PerformClick()
                Continue For
            End If
            Dim Message As Reflection.FieldInfo = Window.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Texts.Add(If(Message Is Nothing, Window.Text, CStr(Message.GetValue(Window))))
            Window.DialogResult = Answer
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
    ' becomes the project and the first recent file, its lock is taken, and the model opened again
    ' through the open dialog is the same model: its pipes, junctions, connections and data.
    <Fact>
    Public Sub SavedModelOpensAsTheSameModel()
        Dim Saved As String = SaveSmallModel()
        Try
            Dim PipeLines() As String = {PipeObj(1).BuildData, PipeObj(2).BuildData}
            Assert.True(ModelFileSaveSuccessful())
            Assert.Equal(Saved, LastFile(1))
            Assert.Contains("Small.fth", FORMMDI.Text)
            Assert.EndsWith(".102116104", ProjectPathNameLocked(Saved))
            Assert.Contains("User: ", File.ReadAllText(ProjectPathNameLocked(Saved)))
            Assert.StartsWith("AFT FATHOM VERSION", File.ReadLines(Saved).First)

            FORMMDI.MNU_FileNew()
            Assert.Equal(0, MaxPipeIndex)
            Using Answers As New DialogAnswerer With {.FileName = Saved}
                OpenProjectDialog()
                Assert.Empty(Answers.Texts)
            End Using

            Assert.Equal(Saved, ProjectPathName)
            Assert.Equal(2, MaxPipeIndex)
            Assert.Equal(3, MaxJctIndex)
            Assert.Equal(PipeLines, {PipeObj(1).BuildData, PipeObj(2).BuildData})
            For i As Integer = 1 To 3
                Assert.Equal("J" & i.ToString, JctObj(i).Name)
                Assert.Equal(10.0! * i, JctObj(i).Elevation)
            Next
            Assert.Equal(JunctionCommon.JunctionType.Valve, CType(JctObj(2).JctType, JunctionCommon.JunctionType))
            Assert.Equal(4.2!, JctObj(2).JValve.LossValue)
            Assert.Equal(2, PipeObj(2).UpstreamJctIndex)
            Assert.Equal(2, JctObj(3).PipeIndexSigned(1))
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
        End Try
    End Sub

    ' The small model saved through Save As in a new folder; returns the file's path.
    Private Shared Function SaveSmallModel() As String
        BuildSmallModel()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "FilesTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        ProjectName = "Untitled"
        Using Answers As New DialogAnswerer With {.FileName = Path.Combine(Folder, "Small.fth")}
            FORMMDI.MNU_FileSave()
        End Using
        Return ProjectPathName
    End Function

    ' Jobs 1/2: the start-up window lists the recent models that still exist and the recent
    ' fluids; a recent model's link closes it to open that model, which the start then opens.
    <Fact>
    Public Sub StartupWindowOpensARecentModel()
        Dim Saved As String = SaveSmallModel()
        Try
            LastFile(1) = Path.Combine(Path.GetDirectoryName(Saved), "Gone.fth")
            LastFile(2) = Saved
            For i As Integer = 3 To NumLastFiles : LastFile(i) = "" : Next
            INIFileNotFound = False
            FORMMDI.MNU_FileNew()
            Using Start As New StartupControl_Form
                Start.Show()
                Assert.Equal(TrimFileName(Saved, 60), Start.LLBL_File1.Text)
                Assert.False(Start.LLBL_File2.Visible)
                Assert.Equal(Fluid.ASMEWaterName, RecentFluidList(1).Name)
                Assert.Equal(NumRecentFluids, Start.CMB_RecentFluids.Items.Count)
                Assert.Contains(GetAppVersionString(1), Start.LBL_VerAndDate.Text)
                GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Start.LLBL_File1, {New LinkLabelLinkClickedEventArgs(Start.LLBL_File1.Links(0))})
                Assert.Equal(DialogResult.OK, Start.DialogResult)
                Assert.Equal(StartupControl_Form.FormExitOptions.startupOpenModel, Start.FormExitType)
                OpenMainWindow(Start.FormExitType, Start.FileToOpen, Start.FastTrackOptions)
            End Using
            Assert.Equal(2, MaxPipeIndex)
            Assert.Equal(Saved, ProjectPathName)
        Finally
            FORMMDI.Close()
            Directory.Delete(Path.GetDirectoryName(Saved), True)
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

End Class
