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

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each Window As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not Window.Modal Then Continue For
            Dim Message As Reflection.FieldInfo = Window.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Texts.Add(If(Message Is Nothing, Window.Text, CStr(Message.GetValue(Window))))
            Window.DialogResult = Answer
        Next
    End Sub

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

    ' Jobs 13/14: a model saved with SaveBuildFile and opened again is the same model: its pipes,
    ' junctions, connections and data, and the project's sections.
    <Fact>
    Public Sub SavedModelOpensAsTheSameModel()
        BuildSmallModel()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "FilesTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Try
            ProjectPathName = Path.Combine(Folder, "Small.fth")
            ProjectName = "Small.fth"
            Dim PipeLines() As String = {PipeObj(1).BuildData, PipeObj(2).BuildData}
            Using Answers As New DialogAnswerer
                SaveBuildFile(0, 0, True, False)
                Assert.True(ModelFileSaveSuccessful())

                FORMMDI.MNU_FileNew()
                Assert.Equal(0, MaxPipeIndex)
                ProjectPathName = Path.Combine(Folder, "Small.fth")
                ProjectName = "Small.fth"
                OpenNamedBuildFile()
                Assert.Empty(Answers.Texts)
            End Using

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
            Directory.Delete(Folder, True)
        End Try
    End Sub

End Class
