Imports System.Drawing
Imports System.Windows.Forms
Imports Northwoods.Go

Public Class WorkspaceTests

    ' A reservoir at (X, Y) on the workspace, its surface Level feet above the pipe.
    Private Shared Function Reservoir(ByVal Number As Integer, ByVal Level As Single, ByVal X As Single, ByVal Y As Single) As JunctionCommon
        ' The centre given here is where the test later expects the drawn node's centre, Left plus
        ' half its Width and Top plus half its Height.
        Dim J As New JunctionCommon With {.Number = Number, .Name = "Reservoir " & Number, .CenterX = X, .CenterY = Y}
        J.InitializeJctType(JunctionCommon.JunctionType.Tank)
        J.JTank.LiquidElevation = Level
        ' 14.7 matches the 14.7 psia fluid pressure chosen in the fast-track flags of the test
        ' below.
        J.JTank.SurfacePressure = 14.7!
        Return J
    End Function

    ' Open and the visual report: a model of two reservoirs and a pipe with one bend, saved and
    ' opened again through the program's own save and open, shows a node per junction centred at
    ' its stored location and a link per pipe from its upstream to its downstream junction through
    ' its bend; after a run the visual report holds copies of both.
    <Fact>
    Public Sub OpenedModelIsDrawnOnTheWorkspaceAndTheVisualReport()
        SetupProgram()
        OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", New StartupControl_Form.FastTrackFlags With {
            .UnitType = 1, .WorkingFluidOption = 1, .WorkingFluidName = "ASME '97 Water", .WorkingFluidDB = FluidDatabaseEnum.StmH2O,
            .FluidTemperature = 70, .FluidTemperatureUnits = "deg. F", .FluidPressure = 14.7, .FluidPressureUnits = "psia"})
        ' A fresh folder per run keeps saved files apart; the Finally block deletes it with
        ' everything in it.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "WorkspaceTests" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Try
            ' Upstream is junction 2 and downstream junction 1, so the link's points must run from
            ' Reservoir 2 at (300, 100) to Reservoir 1 at (100, 250).
            Dim Pipe As New Pipe_Cls With {.Number = 1, .Name = "Line", .UpstreamJctLabel = 2, .DownstreamJctLabel = 1,
                .IDInput = 6, .IDUnits = "inches", .Roughness = 0.0018, .RoughnessUnits = "inches"}
            Pipe.SetLength(1000, "feet")
            ' Vertices 1 and 3 sit on the two reservoir centres; vertex 2 at (300, 250) is the
            ' single bend.
            Pipe.SetVertex(1, 300, 100) : Pipe.SetVertex(2, 300, 250) : Pipe.SetVertex(3, 100, 250)
            ' Slot 0 is left empty because junctions and pipes are indexed from 1, up to
            ' MaxJctIndex and MaxPipeIndex.
            JctObj = {Nothing, Reservoir(1, 50, 100, 250), Reservoir(2, 100, 300, 100)}
            PipeObj = {Nothing, Pipe}
            MaxJctIndex = 2 : MaxPipeIndex = 1
            ComponentData.AutoConnectAll(True, False)
            ProjectName = "Untitled"
            Using Answers As New DialogAnswerer With {.FileName = Path.Combine(Folder, "Drawn.fth")}
                FORMMDI.MNU_FileSave()
            End Using
            ' Clearing the model here means the drawing checked below can only come from the saved
            ' file.
            FORMMDI.MNU_FileNew()

            Using Answers As New DialogAnswerer(DialogResult.No)
                ProjectPathName = Path.Combine(Folder, "Drawn.fth") : ProjectName = "Drawn.fth"
                OpenNamedBuildFile()
            End Using
            Dim Nodes = FORMWorkspace.DiagramWS.Document.OfType(Of AFTView_Junction).ToList
            Dim Links = FORMWorkspace.DiagramWS.Document.OfType(Of AFTView_Pipe).ToList
            Assert.Equal(2, Nodes.Count)
            For J As Integer = 1 To 2
                ' After the open, JctObj holds the reopened junctions, and Single fails unless
                ' exactly one node refers to each.
                Dim Node As AFTView_Junction = Nodes.Single(Function(N) N.AFTJunction Is JctObj(J))
                Assert.Same(JctObj(J).GoJunction, Node)
                Assert.Equal(New PointF(JctObj(J).CenterX, JctObj(J).CenterY), New PointF(Node.Left + Node.Width / 2, Node.Top + Node.Height / 2))
                Assert.Equal("J" & J & " (Reservoir " & J & ")", Node.Text)
            Next
            ' Reservoir 2's stored centre came through the save and the open unchanged.
            Assert.Equal(New PointF(300, 100), New PointF(JctObj(2).CenterX, JctObj(2).CenterY))
            Assert.Single(Links)
            Assert.Same(PipeObj(1), Links(0).AFTPipe)
            ' The point order proves the link was drawn from upstream to downstream through the
            ' bend.
            Assert.Equal({New PointF(300, 100), New PointF(300, 250), New PointF(100, 250)},
                         Enumerable.Range(0, Links(0).PointsCount).Select(Function(i) Links(0).GetPoint(i)).ToArray)

            RunTests.RunAndViewOutput()
            Assert.True(ComponentData.OutputData.IsThereOutput)
            Dim Report As GoDocument = FORMVisual.DiagramVR.Document
            Assert.Equal(2, Report.OfType(Of AFTView_Junction).Count)
            Assert.Same(JctObj(2).VRObject, Report.OfType(Of AFTView_Junction).Single(Function(N) N.AFTJunction.JctIndex = 2))
            ' Equal bounds show the report's node copies the workspace node's placement.
            Assert.Equal(JctObj(2).GoJunction.Bounds, JctObj(2).VRObject.Bounds)
            Assert.Same(PipeObj(1).VRObject, Report.OfType(Of AFTView_Pipe).Single)
            Assert.Equal(3, PipeObj(1).VRObject.PointsCount)
        Finally
            ' Marking the model saved lets Close end without asking about unsaved changes.
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            Directory.Delete(Folder, True)
        End Try
    End Sub

End Class
