Imports System.Windows.Forms

Public Class RunTests

    ' A reservoir with its liquid surface Level feet above the pipe, 14.7 psia on top.
    Friend Shared Function Reservoir(ByVal Number As Integer, ByVal Level As Single) As JunctionCommon
        Dim J As New JunctionCommon With {.Number = Number, .Name = "Reservoir " & Number}
        J.InitializeJctType(JunctionCommon.JunctionType.Tank)
        J.JTank.LiquidElevation = Level
        J.JTank.SurfacePressure = 14.7!
        Return J
    End Function

    ' 1000 ft of 6 inch commercial steel (0.0018 inch roughness).
    Friend Shared Function SteelPipe(ByVal Number As Integer, ByVal Up As Integer, ByVal Down As Integer) As Pipe_Cls
        Dim P As New Pipe_Cls With {.Number = Number, .Name = "Line", .UpstreamJctLabel = Up, .DownstreamJctLabel = Down,
            .IDInput = 6, .IDUnits = "inches", .Roughness = 0.0018, .RoughnessUnits = "inches"}
        P.SetLength(1000, "feet")
        Return P
    End Function

    ' A new English-units model of ASME '97 water at 70 deg. F in the main window, with the given
    ' junctions and pipes joined as a model file joins them, saved under a name so that a run
    ' asks for none.
    Friend Shared Sub BuildModel(ByVal Jcts() As JunctionCommon, ByVal Pipes() As Pipe_Cls, Optional ByVal HeatTransfer As Boolean = False)
        SetupProgram()
        OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", New StartupControl_Form.FastTrackFlags With {
            .UnitType = 1, .WorkingFluidOption = 1, .WorkingFluidName = "ASME '97 Water", .WorkingFluidDB = FluidDatabaseEnum.StmH2O,
            .FluidTemperature = 70, .FluidTemperatureUnits = "deg. F", .FluidPressure = 14.7, .FluidPressureUnits = "psia", .ModelHeatTransfer = HeatTransfer})
        JctObj = New JunctionCommon() {Nothing}.Concat(Jcts).ToArray
        PipeObj = New Pipe_Cls() {Nothing}.Concat(Pipes).ToArray
        MaxJctIndex = Jcts.Length : MaxPipeIndex = Pipes.Length
        ComponentData.AutoConnectAll(True, False)
        ProjectName = "RunTests.fth" : ProjectPathName = Path.Combine(Path.GetTempPath(), ProjectName)
    End Sub

    ' The main window's Run Model; OK where it first asks to clear the model's results, then, once
    ' the run window offers the output, its Output button (or with Cancel its Cancel button).
    Friend Shared Sub RunAndViewOutput(Optional ByVal Cancel As Boolean = False)
        Using Clicker As New Timer With {.Interval = 100}
            AddHandler Clicker.Tick, Sub()
                                         Dim Prompt As General_RadioButtons_Form = Application.OpenForms.OfType(Of General_RadioButtons_Form).FirstOrDefault(Function(F) F.Modal AndAlso F.DialogResult = DialogResult.None)
                                         If Prompt IsNot Nothing Then
                                             Prompt.BTN_OK.PerformClick()
                                         ElseIf FORMSolutionProgress IsNot Nothing AndAlso FORMSolutionProgress.Visible AndAlso FORMSolutionProgress.BTN_ViewOutput.Enabled Then
                                             ' One click, as a user gives: the window closes only once the click's handler has returned.
                                             Clicker.Stop()
                                             If Cancel Then FORMSolutionProgress.BTN_Cancel.PerformClick() Else FORMSolutionProgress.BTN_ViewOutput.PerformClick()
                                         End If
                                     End Sub
            Clicker.Start()
            FORMMDI.MNU_AnalysisRun()
        End Using
    End Sub

    Friend Shared Function GridRow(ByVal Grid As AFTGrid, ByVal Row As Integer) As Dictionary(Of String, String)
        Dim Cells As New Dictionary(Of String, String)
        For c As Integer = 0 To Grid.Cols - 1
            Cells(Grid.TextMatrix(0, c)) = Grid.TextMatrix(Row, c)
        Next
        Return Cells
    End Function

    ' Jobs 18 and 21: two reservoirs, surfaces 100 and 50 ft above a 1000 ft, 6 inch steel pipe.
    ' By hand: water at 70 deg. F, rho = 62.30 lbm/ft3, mu = 6.551E-4 lbm/ft-s; the 50 ft head
    ' drives the flow, 50 ft = f (L/D) V^2/2g. Colebrook at eps/D = 0.0003 and Re = rho V D/mu
    ' = 4.72E5 gives f = 0.01634, so V = 9.921 ft/s, Q = V A = 874.4 gal/min, and the
    ' stagnation pressure drop f (L/D) rho V^2/2 = rho g 50 ft = 21.63 psid.
    <Fact>
    Public Sub SteadyRunMatchesDarcyWeisbach()
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)})
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.True(ComponentData.OutputData.IsThereOutput)
            ' With results to view, the graph commands work again (PrimaryWindowTools.ChangeMenus).
            Assert.True(FORMMenus.tb_Options_CustomizeGraph.Enabled)

            Dim Row As Dictionary(Of String, String) = GridRow(FORMOutput.GRD_PipeOutput, 1)
            Assert.Equal("1", Row("Pipe"))
            Assert.Equal("Line", Row("Name"))
            Assert.Equal(874.4, CDbl(Row("Vol. Flow Rate (gal/min)")), 0.5)
            Assert.Equal(9.921, CDbl(Row("Velocity (feet/sec)")), 0.005)
            Assert.Equal(21.63, CDbl(Row("dP Stag. Total (psid)")), 2)
            Assert.Equal(50.0, CDbl(Row("dH (feet)")), 2)
            ' Inlet stagnation pressure: 14.7 psia plus 100 ft of water.
            Assert.Equal(57.96, CDbl(Row("P Stag. In (psia)")), 2)
            ' The general output names the library of ASME '97 water and its limits at 14.7 psia, from
            ' freezing to boiling (32 to 212 deg. F).
            Dim Lines As String = String.Join(vbLf, FORMOutput.LST_GeneralOutput.Items.Cast(Of Object))
            Assert.Contains("Fluid Library: ASME Steam/Water Tables" & vbLf & "Fluid: ASME '97 Water", Lines)
            Assert.Contains("Max Fluid Temperature Data= 211.9", Lines)
            ' Its list fills its page once the output is laid out.
            Assert.Equal(FORMOutput.LST_GeneralOutput.Parent.Size, FORMOutput.LST_GeneralOutput.Size)
            ' The Reservoir Summary tab shows each reservoir's own level and surface pressure, and
            ' the mass flow leaving the upper one.
            Assert.Contains("Reservoir_Summary", FORMOutput.TAB_GeneralOutput.TabPages.Cast(Of TabPage).Select(Function(T) T.Name))
            Dim Tank As Dictionary(Of String, String) = GridRow(FORMOutput.GRDLST_Summary(7), 1)
            Assert.Equal({"100.0", "14.70"}, {Tank("Liq. Elevation (feet)"), Tank("Surface Pressure (psia)")})
            Assert.Equal(-121.4, CDbl(Tank("Net Mass Flow (lbm/sec)")), 1)
            Assert.Equal("50.0", GridRow(FORMOutput.GRDLST_Summary(7), 2)("Liq. Elevation (feet)"))

            ' The flow the solver found meets Darcy-Weisbach with the pipe's own friction factor.
            Dim V As Double = 874.4 / 448.831 / (Math.PI / 4 * 0.5 ^ 2)
            Dim F As Double = f_factor(1, PipeObj(1).OutputFlowPipe, -1.0#, False, -1.0F, True, -1.0F)
            Assert.Equal(0.01634, F, 4)
            Assert.Equal(21.63, F * 1000 / 0.5 * 62.3 * V ^ 2 / 2 / 32.174 / 144, 1)
            ' A pipe of two length segments whose solution aborted has only flag values: no minimum
            ' static pressure is reported for it.
            PipeObj(1).NumLengthSegments = 2 : PipeObj(1).SolutionStatus = SolverStatusEnum.statusAbort3
            FORMOutput.LST_GeneralOutput.Items.Clear()
            GetType(SolveMod).GetMethod("DispGenPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
            Assert.DoesNotContain("Minimum Static Pressure", String.Join(vbLf, FORMOutput.LST_GeneralOutput.Items.Cast(Of Object)))

            ' Allowed just the flow iterations it needs, the run converges on the last of them.
            Dim Needed As Integer = TotalFlowIterations
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
            BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)})
            ComponentData.SolutionData.MaxIterations = Needed
            Using New DialogAnswerer With {.Answering = Sub(W As Form) If W IsNot FORMSolutionProgress Then W.DialogResult = DialogResult.OK}
                RunAndViewOutput()
            End Using
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.Equal(Needed, TotalFlowIterations)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 18 with Model Heat Transfer (and constant density): reservoirs with no temperature of their
    ' own take the system's 70 deg. F, ASME '97 water takes its viscosity from the steam tables there,
    ' the 6.551E-4 lbm/ft-s of the run above (IAPWS 2008), so the flow is the one above, 874.4 gal/min,
    ' and the adiabatic pipe keeps the temperature (529.67 deg. R). The energy inflow is 121.4 lbm/s
    ' of 37.96 Btu/lbm, 4608 Btu/s. With variable density the pipe's density is that run's too, the
    ' 62.30 lbm/ft3 of IF97.
    <Fact>
    Public Sub HeatTransferRunOfWaterKeepsItsTemperature()
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)}, True)
        ComponentData.SystemData.ConstantDensity = True
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.Equal(874.4, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 0.5)
            Assert.Equal(529.67, PipeObj(1).OutputTemperatureStag(2), 2)
            Dim Lines As String = String.Join(vbLf, FORMOutput.LST_GeneralOutput.Items.Cast(Of Object))
            Assert.Contains("Total Energy Inflow= 4608 Btu/s", Lines)
            Assert.Contains("Maximum Static Temperature is 70.00 deg. F at Junction 1", Lines)
            Assert.Equal(0.0006551, PipeObj(1).mu, 7)
            ComponentData.SystemData.ConstantDensity = False
            ComponentData.GeneralPref.ConfirmClearOutput = False
            RunAndViewOutput()
            Assert.Equal(62.3, PipeObj(1).rho, 2)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 18, the Newton iteration: reservoirs at 100, 50 and 20 ft joined by three such pipes at a
    ' branch. By hand the branch head h balances the three Darcy-Weisbach flows: h = 52.07 ft
    ' (37.23 psia), Q = 855.3 gal/min in from the first, 161.4 and 694.0 gal/min out to the others.
    <Fact>
    Public Sub BranchPressureBalancesThreeReservoirs()
        Dim Branch As New JunctionCommon With {.Number = 4, .Name = "Branch"}
        Branch.InitializeJctType(JunctionCommon.JunctionType.Branch)
        BuildModel({Reservoir(1, 100), Reservoir(2, 50), Reservoir(3, 20), Branch}, {SteelPipe(1, 1, 4), SteelPipe(2, 4, 2), SteelPipe(3, 4, 3)})
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.Equal(37.23, JctObj(4).OutputPressureStag, 2)
            For Each Expected In {(1, 855.3), (2, 161.4), (3, 694.0)}
                Assert.Equal(Expected.Item2, CDbl(GridRow(FORMOutput.GRD_PipeOutput, Expected.Item1)("Vol. Flow Rate (gal/min)")), 1.0)
            Next
            ' The junction table names each junction in its Name column.
            Dim Names As IEnumerable(Of String) = Enumerable.Range(1, 4).Select(Function(r) GridRow(FORMOutput.GRDLST_JunctionOutput(0), r)("Name"))
            Assert.Equal({"Reservoir 1", "Reservoir 2", "Reservoir 3", "Branch"}, Names)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 18 with tees: reservoirs at 100, 80, 50 and 20 ft joined through two tees converge, the
    ' flows balancing at each tee, and a tee's loss factor, not one number (special flag 2), reads
    ' N/A in the junction table as the other values that do not apply.
    <Fact>
    Public Sub TeesJoinFourReservoirs()
        Dim Tees() As JunctionCommon = {New JunctionCommon With {.Number = 5, .Name = "Tee A"}, New JunctionCommon With {.Number = 6, .Name = "Tee B"}}
        For Each T In Tees : T.InitializeJctType(JunctionCommon.JunctionType.TeeWye) : Next
        BuildModel({Reservoir(1, 100), Reservoir(2, 80), Reservoir(3, 50), Reservoir(4, 20), Tees(0), Tees(1)},
                   {SteelPipe(1, 1, 5), SteelPipe(2, 5, 6), SteelPipe(3, 6, 4), SteelPipe(4, 5, 2), SteelPipe(5, 6, 3)})
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Dim Q() As Double = Enumerable.Range(0, 6).Select(Function(r) If(r = 0, 0, CDbl(GridRow(FORMOutput.GRD_PipeOutput, r)("Vol. Flow Rate (gal/min)")))).ToArray
            Assert.Equal(Q(2), Q(1) - Q(4), 0.2)
            Assert.Equal(Q(3), Q(2) - Q(5), 0.2)
            Assert.Equal({"N/A", "N/A"}, {GridRow(FORMOutput.GRDLST_JunctionOutput(0), 5)("Loss Factor (K)"), GridRow(FORMOutput.GRDLST_JunctionOutput(0), 6)("Loss Factor (K)")})
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' A branch of two pipes is one pipe chain: reservoirs at 90 and 35 ft, 700 ft of 4 inch and
    ' 450 ft of 5 inch steel. By hand (Colebrook, rho = 62.30 lbm/ft3, mu = 6.551E-4 lbm/ft-s)
    ' the two losses add to the 55 ft at Q = 344.5 gal/min: 45.50 ft (V = 8.795 ft/s, f = 0.01802)
    ' and 9.50 ft (V = 5.629 ft/s, f = 0.01786).
    <Fact>
    Public Sub BranchOfTwoPipesRunsAsOnePipeChain()
        Dim Branch As New JunctionCommon With {.Number = 3, .Name = "Branch"}
        Branch.InitializeJctType(JunctionCommon.JunctionType.Branch)
        Dim P1 As Pipe_Cls = SteelPipe(1, 1, 3), P2 As Pipe_Cls = SteelPipe(2, 3, 2)
        P1.IDInput = 4 : P1.SetLength(700, "feet") : P2.IDInput = 5 : P2.SetLength(450, "feet")
        BuildModel({Reservoir(1, 90), Reservoir(2, 35), Branch}, {P1, P2})
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.Equal(344.5, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 0.2)
            Assert.Equal(45.5, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 1)("dH (feet)")), 0.05)
            Assert.Equal(9.5, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 2)("dH (feet)")), 0.05)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 18 with boundaries of one pipe. An assigned pressure of 60 psig (74.70 psia) drives water
    ' through 900 ft of 4 inch steel into a reservoir at 30 ft with 0 psig (14.70 psia) on top: by
    ' hand Q = 475.0 gal/min (V = 12.13 ft/s, f = 0.01761), and the assigned pressure's row shows
    ' 74.70 psia stagnation and 73.71 static (less rho V^2/2) on both sides. An assigned flow of
    ' 300 gal/min taken through 700 ft of it from a reservoir at 80 ft (49.31 psia) leaves 34.21
    ' psia stagnation (V = 7.659 ft/s, f = 0.01823) in its row.
    <Fact>
    Public Sub OnePipeBoundariesShowTheirRows()
        Dim Press As New JunctionCommon With {.Number = 1, .Name = "Supply"}
        Press.InitializeJctType(JunctionCommon.JunctionType.AssignedPressure)
        Press.JPresKnown.Pressure = 60 : Press.JPresKnown.PressureUnits = "psig"
        Dim Tank As JunctionCommon = Reservoir(2, 30)
        Tank.JTank.SurfacePressure = 0 : Tank.JTank.PressureUnits = "psig"
        Dim Flow As New JunctionCommon With {.Number = 2, .Name = "Demand"}
        Flow.InitializeJctType(JunctionCommon.JunctionType.AssignedFlow)
        Flow.JFlowKnown.Flow = 300 : Flow.JFlowKnown.FlowUnits = "gal/min" : Flow.JFlowKnown.Position = 1
        For Each Model In {(Up:=Press, Down:=Tank, Length:=900, Q:=475.0, Row:=1, Stag:=74.7, Stat:=73.71),
                           (Up:=Reservoir(1, 80), Down:=Flow, Length:=700, Q:=300.0, Row:=2, Stag:=34.21, Stat:=33.81)}
            Dim P As Pipe_Cls = SteelPipe(1, 1, 2)
            P.IDInput = 4 : P.SetLength(Model.Length, "feet")
            BuildModel({Model.Up, Model.Down}, {P})
            Try
                ' Saved and opened again, as a model comes to its run.
                FORMMDI.MNU_FileSave()
                Using Answers As New DialogAnswerer(DialogResult.No)
                    OpenNamedBuildFile()
                End Using
                RunAndViewOutput()
                Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
                Assert.Equal(Model.Q, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 0.3)
                Dim Row As Dictionary(Of String, String) = GridRow(FORMOutput.GRDLST_JunctionOutput(0), Model.Row)
                Assert.Equal(Model.Stag, CDbl(Row("P Stag. In (psia)")), 0.02)
                Assert.Equal(Model.Stat, CDbl(Row("P Static In (psia)")), 0.02)
                Assert.Equal({Row("P Stag. In (psia)"), Row("P Static In (psia)")}, {Row("P Stag. Out (psia)"), Row("P Static Out (psia)")})
            Finally
                ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
                FORMMDI.Close()
            End Try
        Next
    End Sub

    ' A pump with no curve and a reservoir joined to no pipe are listed in the Undefined Objects
    ' window, and the model is not ready to run.
    <Fact>
    Public Sub PumpWithNoCurveLeavesTheModelUndefined()
        Dim J As New JunctionCommon With {.Number = 3, .Name = "Pump"}
        J.InitializeJctType(JunctionCommon.JunctionType.Pump)
        BuildModel({Reservoir(1, 50), Reservoir(2, 100), J, Reservoir(4, 20)}, {SteelPipe(1, 1, 3), SteelPipe(2, 3, 2)})
        Try
            FORMWorkspace.UndefinedObjectsForm1.LoadListBoxes()
            Assert.Equal({"J3", "J4"}, FORMWorkspace.UndefinedObjectsForm1.LST_UndefinedJcts.Items.Cast(Of Object).Select(Function(I) I.ToString))
            Assert.False(FORMMDI.ModelReady)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 18 with a valve: the same reservoirs joined by two such pipes through a valve of K = 10.
    ' By hand 50 ft = (f 2L/D + K) V^2/2g: f = 0.01694, V = 6.432 ft/s, Q = 566.8 gal/min, and the
    ' valve takes K rho V^2/2 = 2.78 psid of it. Its loss given as the valve window's options give
    ' it: K 10, Cv 339.7 (K = 891 d^4/Cv^2, d = 6 inches) or Kv 293.8 (0.865 Cv) are one loss.
    <Fact>
    Public Sub ValveTakesItsLossOfTheHead()
        Dim Losses As New List(Of (Integer, Single))
        Using Window As New Valve_Form
            Losses.Add((CInt(Window.OPT_Loss_KConstant.Tag), 10))
            Losses.Add((CInt(Window.OPT_Loss_CvConstant.Tag), 339.7!))
            Losses.Add((CInt(Window.OPT_Loss_KvConstant.Tag), 293.8!))
        End Using
        For Each Loss In Losses
            Dim Valve As New JunctionCommon With {.Number = 2, .Name = "Valve"}
            Valve.InitializeJctType(JunctionCommon.JunctionType.Valve)
            Valve.JValve.LossType = Loss.Item1 : Valve.JValve.LossValue = Loss.Item2
            TakesTheLossOfKEqualTen(Valve)
        Next
    End Sub

    ' The valve's run with another junction of K = 10 in its place: an orifice, a bend, a screen, a
    ' venturi, a heat exchanger, a general component or a check valve takes the same loss.
    <Fact>
    Public Sub SimpleLossJunctionsTakeTheirK()
        For Each Kind In {JunctionCommon.JunctionType.Orifice, JunctionCommon.JunctionType.Bend, JunctionCommon.JunctionType.Screen, JunctionCommon.JunctionType.Venturi,
                          JunctionCommon.JunctionType.HeatExchanger, JunctionCommon.JunctionType.GeneralComponent, JunctionCommon.JunctionType.CheckValve}
            Dim J As New JunctionCommon With {.Number = 2, .Name = Kind.ToString}
            J.InitializeJctType(Kind)
            With CType(J.SpecificJunctionType, JctTypeBase)
                .LossType = LossTypeENUM.lossK : .LossValue = 10
            End With
            TakesTheLossOfKEqualTen(J)
        Next
    End Sub

    Private Shared Sub TakesTheLossOfKEqualTen(ByVal J As JunctionCommon)
        BuildModel({Reservoir(1, 100), J, Reservoir(3, 50)}, {SteelPipe(1, 1, 2), SteelPipe(2, 2, 3)})
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.Equal(566.8, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 1.0)
            Assert.Equal(2.78, DP_Jct(2), 2)
            If J.JHeatExch IsNot Nothing Then
                ' Its Heat Exchanger Summary tab shows the exchanger's own flow and loss.
                Assert.Contains("Heat_Exchanger_Summary", FORMOutput.TAB_GeneralOutput.TabPages.Cast(Of TabPage).Select(Function(T) T.Name))
                Dim Hex As Dictionary(Of String, String) = GridRow(FORMOutput.GRDLST_Summary(5), 1)
                Assert.Equal({"2", "566.9", "2.782"}, {Hex("Jct"), Hex("Vol. Flow (gal/min)"), Hex("dP Stag. (psid)")})
                ' A balanced counter-flow exchanger, 500 to 550 deg. R against 600 to 550, has equal end
                ' differences of 50 deg. R, which are its log mean temperature difference.
                PipeObj(1).OutputTemperatureStag(2) = 500 : PipeObj(2).OutputTemperatureStag(1) = 550
                With J.JHeatExch
                    .HexType = HeatExchanger.HeatExchangerType.BasedOnCounterFlow
                    .SecondInletTempSolver = 600 : .HeatRateSolver = 1000 : .HexCSecond = 20
                End With
                Assert.Equal(50.0!, GetType(SolveMod).GetMethod("GetLMTDHex", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {2}))
            End If
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Jobs 21 and 37: design alerts on the valve model above (6.43 ft/s; the valve's inlet at
    ' 48.26 psia, the reservoirs' at 14.70): a velocity limit of 5 ft/s on pipe 1 and a static
    ' inlet pressure limit of 40 psia on every junction colour pipe 1's velocity and the valve's
    ' inlet pressure, and no other cell of those columns.
    <Fact>
    Public Sub DesignAlertsColourTheCellsTheyFlag()
        Dim Valve As New JunctionCommon With {.Number = 2, .Name = "Valve"}
        Valve.InitializeJctType(JunctionCommon.JunctionType.Valve)
        Valve.JValve.LossType = LossTypeENUM.lossK : Valve.JValve.LossValue = 10
        BuildModel({Reservoir(1, 100), Valve, Reservoir(3, 50)}, {SteelPipe(1, 1, 2), SteelPipe(2, 2, 3)})
        Dim Alerts As DesignAlertMgr_Cls = ComponentData.DesignAlertMgr
        With Alerts.DesignAlertSet(Alerts.CreateNewDASet("Fast", ComponentData.objtypesEnum.objtypePipe, 0))
            .AddDAParameter(7, MaxMinEnum.MaxFlag, 5, "feet/sec") : .AddObjectIndex(1)
        End With
        With Alerts.DesignAlertSet(Alerts.CreateNewDASet("High", ComponentData.objtypesEnum.objtypeJct, 0))
            .AddDAParameter(1, MaxMinEnum.MaxFlag, 40, "psia") : .AddObjectIndex(1) : .AddObjectIndex(2) : .AddObjectIndex(3)
        End With
        Alerts.ReMapAllObjectsAndSets()
        Try
            RunAndViewOutput()
            Assert.Equal({1}, AlertRows(FORMOutput.GRD_PipeOutput, "Velocity (feet/sec)"))
            Assert.Equal({2}, AlertRows(FORMOutput.GRDLST_JunctionOutput(0), "P Static In (psia)"))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' The rows of Grid whose cell under the heading Column shows the design alert colour.
    Private Shared Function AlertRows(ByVal Grid As AFTGrid, ByVal Column As String) As Integer()
        Grid.Col = Enumerable.Range(0, Grid.Cols).First(Function(c) Grid.TextMatrix(0, c) = Column)
        Return Enumerable.Range(1, Grid.Rows - 1).Where(Function(r)
                                                            Grid.Row = r
                                                            Return Grid.CellBackColor = ComponentData.OutputData.DesignAlertBackColor
                                                        End Function).ToArray
    End Function

    ' Job 19: cancelling on the run window throws the run's results away and leaves the model as input.
    <Fact>
    Public Sub CancelledRunLeavesNoOutput()
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)})
        Try
            RunAndViewOutput(Cancel:=True)
            Assert.True(SolverCancelFlag)
            Assert.False(ComponentData.OutputData.IsThereOutput)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' A fluid with no property data (the model's water taken as a standard library fluid, which
    ' that library does not hold) gives no converged run; its output shows N/A for the flow and the
    ' critical warning.
    <Fact>
    Public Sub RunThatDoesNotConvergeShowsItsWarnings()
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)})
        ComponentData.SystemData.ProjectFluid(1).FluidType = FluidDatabaseEnum.Incompressible
        Try
            RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR, SolverError)
            Assert.Equal("N/A", GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)"))
            Assert.Contains("*** CRITICAL WARNING*** Flow rate did not converge.", String.Join(vbLf, FORMOutput.LST_GeneralOutput.Items.Cast(Of Object)))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 22: the output parameter catalogue. A new model shows the catalogue's default columns in
    ' their order (Name, then volumetric flow rate, velocity ...), each in its preferred units, and
    ' the list of shown pipe parameters leaves the text-only Name out.
    <Fact>
    Public Sub NewModelShowsTheCataloguesDefaultColumns()
        SetupProgram()
        Try
            Dim Flow As Integer = Output_Mod.CompResultType.cVFRate
            Assert.Equal(2, GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, Flow))
            Assert.Equal(ComponentData.ParameterData.PreferredUnits(ComponentData.PipeOutputParams(Flow).UnitType),
                         GetOutputUnitsForType(ComponentData.objtypesEnum.objtypePipe, Flow))
            Using List As New AFTListBox
                LoadOutputParametersIntoList(List, ComponentData.objtypesEnum.objtypePipe)
                Assert.Equal(14, List.Items.Count)
                Assert.Equal("Volumetric Flow Rate", List.Items(0).ToString)
            End Using
        Finally
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 20: the batch run window runs the model files listed in it one after another: each is
    ' opened and run, its output report written beside it (<model>_....dat), and the status
    ' messages tell how each run went; a listed file that no longer exists is listed as failed.
    <Fact>
    Public Sub BatchRunWindowRunsEachModelFile()
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)})
        Dim Folder As String = Path.GetDirectoryName(ProjectPathName)
        Dim Models() As String = {Path.Combine(Folder, "RunTestsA.fth"), Path.Combine(Folder, "RunTestsGone.fth"), Path.Combine(Folder, "RunTestsB.fth")}
        Dim Status As New List(Of String)
        Using Answers As New DialogAnswerer With {.Answering = Sub(F)
                                                                   If TypeOf F Is General_Info_Form Then
                                                                       Status.AddRange(CType(F, General_Info_Form).LST_Info.Items.Cast(Of Object).Select(Function(o) o.ToString))
                                                                       F.Close()
                                                                   ElseIf TypeOf F Is BatchManager_Form Then
                                                                       Dim Batch As BatchManager_Form = CType(F, BatchManager_Form)
                                                                       Batch.LST_Files.Items.AddRange(Models)
                                                                       Batch.CHK_File.Checked = True
                                                                       Batch.BTN_Run.PerformClick()
                                                                       Batch.BTN_Close.PerformClick()
                                                                   End If
                                                               End Sub}
            Try
                For Each Model As String In Models
                    For Each Report As String In Directory.GetFiles(Folder, Path.GetFileNameWithoutExtension(Model) & "_*.dat")
                        File.Delete(Report)
                    Next
                    ProjectPathName = Model : ProjectName = Path.GetFileName(Model)
                    SaveBuildFile(0, 0, True, False, False, Nothing)
                Next
                File.Delete(Models(1))
                ClearModelObjects() ' only the files hold the models now
                FORMMDI.MNU_FileBatchRun()
                Assert.Equal(2, Status.Where(Function(Line) Line = "  - Run Completed Successfully").Count)
                Assert.Equal("  - The model file does not exist.", Status(Status.IndexOf(Models(1)) + 1))
                Assert.Equal("Errors encountered during batch runs...", Status.Last)
                For Each Model As String In {Models(0), Models(2)}
                    Dim Report As String = File.ReadAllText(Directory.GetFiles(Folder, Path.GetFileNameWithoutExtension(Model) & "_*.dat").Single)
                    Assert.Contains("*** Pipe Output Table ***", Report)
                    Assert.Matches("(?m)^\s+1\s+Line\s+874\.\d", Report)
                Next
            Finally
                ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
                FORMMDI.Close()
            End Try
        End Using
    End Sub

    ' Job 23: each scenario keeps the results of its run. A child scenario without results shows
    ' none; back in the base scenario its archived results are shown again.
    <Fact>
    Public Sub ArchivedResultsComeBackWithTheirScenario()
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {SteelPipe(1, 1, 2)})
        Try
            RunAndViewOutput()
            Dim Mgr As Scenarios_Cls = ComponentData.ScenarioMgr
            Mgr.AddScenario("Child", 1)
            FORMMDI.ScenarioMgrControl1.LoadScenarioTreeView(True)
            FORMMDI.ScenarioMgrControl1.FindScenarioNode("Base Scenario\Child", True)
            FORMMDI.ScenarioMgrControl1.LoadSelectedScenario()
            Assert.False(ComponentData.OutputData.IsThereOutput)

            FORMMDI.ScenarioMgrControl1.FindScenarioNode("Base Scenario", True)
            FORMMDI.ScenarioMgrControl1.LoadSelectedScenario()
            Assert.True(ComponentData.OutputData.IsThereOutput)
            Assert.Equal(874.4, CDbl(GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 0.5)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 24: the sizing assistant belongs to the automated sizing module. Without its licence a
    ' pipe marked for sizing is not sized, and the assistant opens no window.
    <Fact>
    Public Sub SizingAssistantNeedsItsLicence()
        Dim Line As Pipe_Cls = SteelPipe(1, 1, 2)
        Line.OptimizeFlag = optlevelEnum.optlevelDiscrete
        BuildModel({Reservoir(1, 100), Reservoir(2, 50)}, {Line})
        Using Answers As New DialogAnswerer
            Try
                Assert.False(AnsEnabled)
                Assert.False(IsAutomatedSizingUsedAny())
                ShowOptimizationAssistant()
                Assert.Empty(Answers.Texts)
            Finally
                ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
                FORMMDI.Close()
            End Try
        End Using
    End Sub

End Class
