Imports System.Drawing

Public Class LastTests

    ' A new English-units model of water at 70 deg. F in the main window with the given junctions
    ' and pipes, joined as a model file joins them.
    Private Shared Sub BuildModel(ByVal Jcts() As JunctionCommon, ByVal Pipes() As Pipe_Cls)
        SetupProgram()
        OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", New StartupControl_Form.FastTrackFlags With {
            .UnitType = 1, .WorkingFluidOption = 1, .WorkingFluidName = "ASME '97 Water", .WorkingFluidDB = FluidDatabaseEnum.StmH2O,
            .FluidTemperature = 70, .FluidTemperatureUnits = "deg. F", .FluidPressure = 14.7, .FluidPressureUnits = "psia"})
        JctObj = New JunctionCommon() {Nothing}.Concat(Jcts).ToArray
        PipeObj = New Pipe_Cls() {Nothing}.Concat(Pipes).ToArray
        MaxJctIndex = Jcts.Length : MaxPipeIndex = Pipes.Length
        ComponentData.AutoConnectAll(True, False)
    End Sub

    Private Shared Function Jct(ByVal Number As Integer, ByVal Type As JunctionCommon.JunctionType) As JunctionCommon
        Jct = New JunctionCommon With {.Number = Number, .Name = "J" & Number}
        Jct.InitializeJctType(Type)
    End Function

    Private Shared Function Pipe(ByVal Number As Integer, ByVal Up As Integer, ByVal Down As Integer) As Pipe_Cls
        Pipe = New Pipe_Cls With {.Number = Number, .Name = "P" & Number, .UpstreamJctLabel = Up, .DownstreamJctLabel = Down, .IDInput = 6, .IDUnits = "inches"}
        Pipe.SetLength(100, "feet")
    End Function

    ' Tank J1, pumps J2 and J3 and tank J4 in a line; each pump rises 50 psid at no flow.
    Private Shared Sub PumpLine()
        Dim Pumps() As JunctionCommon = {Jct(2, JunctionCommon.JunctionType.Pump), Jct(3, JunctionCommon.JunctionType.Pump)}
        For Each J As JunctionCommon In Pumps
            With J.JPump
                .PressureType = 1 : .PressureUnits = "psid" : .FlowUnits = "gal/min"
                .AddPumpConfig() : .CurrentConfig = 1
                .PumpConfig(1).CurveFitType = 1 : .PumpConfig(1).NumCurveFitConsts = 3
                .PumpConfig(1).CurveFitConstant(0) = 50 : .PumpConfig(1).CurveFitConstant(2) = -0.02!
            End With
        Next
        BuildModel({Jct(1, JunctionCommon.JunctionType.Tank), Pumps(0), Pumps(1), Jct(4, JunctionCommon.JunctionType.Tank)}, {Pipe(1, 1, 2), Pipe(2, 2, 3), Pipe(3, 3, 4)})
    End Sub

    ' Job 32, interstage bleed: pump J2 with its stages after the bleed in pump J3 and a design
    ' flowrate of 20 gal/min. The shutoff curve is the rise of both pumps (100 psid at no flow), the
    ' design point lies on it at 20 gal/min, and the reference system curve rises from nothing
    ' through the design point with the square of the flow, its ends the system line's.
    <Fact>
    Public Sub BleedPumpCurvesFollowBothPumpsAndTheDesignFlow()
        PumpLine()
        Try
            JctObj(2).JPump.DownstreamJctForTakeoffCalcs = 3
            JctObj(2).JPump.DesignFlowHead = 20 : JctObj(2).JPump.DesignFlowHeadUnits = "gal/min"
            For j As Integer = 2 To 3
                JctObj(j).JPump.SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady)
            Next
            Using F As New GraphData_Form
                Dim Sets() As List(Of PointF) = F.GetBleedPumpCurves(2, 0, 40, 5, FlowTypeEnum.TYPE_VOLFLOW, "gal/min", PressureTypeEnum.TYPE_PRESSURE, "psid")
                Assert.Equal({0!, 10, 20, 30, 40}, Sets(0).Select(Function(P) P.X))
                Assert.Equal(100.0, Sets(0)(0).Y, 3)
                Assert.Equal(Sets(0)(2), Sets(1).Single)
                Assert.Equal(0.0, Sets(2)(0).Y, 6)
                Assert.Equal(4 * Sets(1)(0).Y, Sets(2)(4).Y, 2)
                Assert.Equal({Sets(2)(0), Sets(2)(4)}, Sets(3))
            End Using
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Jobs 13/17, a model file of a sibling application: its linked pipes (P3 to P2 to P1) become one
    ' common size group led by P1 with the chain of links flattened, a stray link of an unsized
    ' pipe goes, its linked pumps become maximum cost groups for the pump's costs, and its range
    ' set takes the material of the pipes sized from it. The open itself of such a file stands
    ' behind the ANS module's licence check (FileOK, SetupNeededModules).
    <Fact>
    Public Sub SiblingFileSizingLinksBecomeGroups()
        PumpLine()
        Try
            ComponentData.WkspGroups.Clear()
            For p As Integer = 1 To 3
                PipeObj(p).OptimizeFlag = 4 : PipeObj(p).LinkData = p - 1 : PipeObj(p).PipeSizeRangeName = "Sch 40"
            Next
            PipeObj(1).Material = "Steel"
            ReDim Preserve PipeObj(4) : PipeObj(4) = Pipe(4, 3, 4) : PipeObj(4).LinkData = 2 : MaxPipeIndex = 4
            JctObj(2).JPump.OptimizeFlag = 4
            JctObj(3).JPump.OptimizeFlag = 4 : JctObj(3).JPump.LinkData = 2
            ReDim PipeSizeRange(1) : PipeSizeRange(1) = New PipeSizeRangeData With {.Name = "Sch 40"} : NumberOfProjectPipeSizeRanges = 1

            CreateCommonSizeGroupsFromMercuryLinks()
            CreateMaximumCostGroupsFromMercury()
            ResetLinksFromCustomSizeGroups(False, -1, -1, -1, False)
            ConvertMercuryTitanPipeMaterialsOnRangeSets()

            Dim Common As Integer = ComponentData.WkspGroups.GetGroupNameIndex("Common Size P1", Group_Cls.grouptypeEnum.grouptypeCommonSize)
            Assert.Equal({1, 2, 3}, ComponentData.WkspGroups(Common).PipeTags)
            Assert.Equal({0, 1, 1, 0}, PipeObj.Skip(1).Select(Function(P) P.LinkData))
            For Each Cost In {optobjCostTypeEnum.optobjCostTypeMaterial, optobjCostTypeEnum.optobjCostTypeInstallation, optobjCostTypeEnum.optobjCostTypeMaintenance}
                Dim Group As Integer = JctObj(3).JPump.GetMaxCostGroupIndex(Cost)
                Assert.Equal(Group, JctObj(2).JPump.GetMaxCostGroupIndex(Cost))
                Assert.Equal({2, 3}, ComponentData.WkspGroups(Group).JctTags)
            Next
            Assert.Equal("Steel", PipeSizeRange(1).Material)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 13: after a model opens, the workspace overview shows the whole diagram: objects over
    ' (100, 200) to (600, 500), 500 by 300, fill the 240 by 180 overview across at scale 0.48.
    <Fact>
    Public Sub OverviewFitsTheWholeDiagram()
        SetupProgram()
        With FORMWorkspace.DiagramWS.Document
            .Add(New Northwoods.Go.GoObject With {.Bounds = New RectangleF(100, 200, 300, 100)})
            .Add(New Northwoods.Go.GoObject With {.Bounds = New RectangleF(500, 400, 100, 100)})
            .Add(New Northwoods.Go.GoObject With {.Bounds = New RectangleF(-900, -900, 10, 10), .Visible = False})
        End With
        FormOverview.ClientSize = New Size(240, 180)
        FormOverview.ZoomToFit()
        Assert.Equal(New PointF(100, 200), FormOverview.DocPosition)
        Assert.Equal(0.48!, FormOverview.DocScale, 5)
    End Sub

End Class
