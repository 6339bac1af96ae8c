Imports System.Windows.Forms

Public Class PumpTests

    ' A pump junction with one curve: head (feet) = H0 + H2 Q^2, Q in gal/min.
    Friend Shared Function CurvePump(ByVal Number As Integer, ByVal H0 As Single, ByVal H2 As Single) As JunctionCommon
        Dim J As New JunctionCommon With {.Number = Number, .Name = "Pump"}
        J.InitializeJctType(JunctionCommon.JunctionType.Pump)
        With J.JPump
            .PressureType = 0 : .PressureUnits = "feet" : .FlowType = 0 : .FlowUnits = "gal/min"
            .AddPumpConfig()
            .CurrentConfig = 1
            With .PumpConfig(1)
                .CurveFitType = 1 : .NumCurveFitConsts = 3
                .CurveFitConstant(0) = H0 : .CurveFitConstant(2) = H2
            End With
        End With
        Return J
    End Function

    ' Jobs 18 and 41: a pump lifts water from a reservoir at 50 ft to one at 100 ft through two
    ' 1000 ft, 6 inch steel pipes; its curve is H = 150 - 0.0001 Q^2 (feet, gal/min). By hand
    ' (rho = 62.30 lbm/ft3, mu = 6.551E-4 lbm/ft-s, Colebrook) the curve meets the system
    ' 50 ft + 2 f (L/D) V^2/2g at Q = 653.9 gal/min: V = 7.420 ft/s, f = 0.01673, 28.62 ft lost
    ' in each pipe, a pump head of 107.24 ft = 46.40 psid.
    ' The junction table's pressures agree with the pipes: reservoir 1 gives 14.7 psia plus 50 ft
    ' of water (36.33 psia) to its pipe, which loses 12.38 psid; the pump takes 23.95 psia and adds
    ' 46.40 psid, 70.35 psia. The static pressures are 0.37 psi (rho V^2/2 at 7.420 ft/s) lower:
    ' 23.58 in, 69.98 out. The junction temperature (output 14, which the pump search sends) is
    ' the model's 70 deg. F at the pump and at the reservoirs.
    <Fact>
    Public Sub PumpRunsWhereItsCurveMeetsTheSystemCurve()
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
        Try
            RunTests.RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Dim Suction As Dictionary(Of String, String) = RunTests.GridRow(FORMOutput.GRD_PipeOutput, 1)
            Dim Discharge As Dictionary(Of String, String) = RunTests.GridRow(FORMOutput.GRD_PipeOutput, 2)
            Assert.Equal(653.9, CDbl(Suction("Vol. Flow Rate (gal/min)")), 0.5)
            Assert.Equal(28.62, CDbl(Suction("dH (feet)")), 0.05)
            Assert.Equal(46.4, CDbl(Discharge("P Stag. In (psia)")) - CDbl(Suction("P Stag. Out (psia)")), 0.05)

            Assert.Equal(36.33, CDbl(RunTests.GridRow(FORMOutput.GRDLST_JunctionOutput(0), 1)("P Stag. Out (psia)")), 0.01)
            Dim Pump As Dictionary(Of String, String) = RunTests.GridRow(FORMOutput.GRDLST_JunctionOutput(0), 3)
            Assert.Equal(23.58, CDbl(Pump("P Static In (psia)")), 0.05)
            Assert.Equal(23.95, CDbl(Pump("P Stag. In (psia)")), 0.05)
            Assert.Equal(69.98, CDbl(Pump("P Static Out (psia)")), 0.05)
            Assert.Equal(70.35, CDbl(Pump("P Stag. Out (psia)")), 0.05)
            Dim Temperatures(3) As Double
            GetJctOutputVars(Temperatures, 14, "deg. F", 0, True, -1, False, 3, True)
            Assert.All(Temperatures.Skip(1), Sub(T) Assert.Equal(70.0, T, 2))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' The pump summary after a run of that model with a pump whose data are given as pressure:
    ' dP = 65 - 4.33E-5 Q^2 psid, NPSH required 2.5 psid, efficiency 40 + 0.12 Q - 9.23E-5 Q^2
    ' percent (Q gal/min). It runs at 654.5 gal/min, 46.45 psid, with 23.93 psia at its suction.
    ' The row's values by their headers written on one line.
    Private Shared Function PumpSummaryAfterRun() As Dictionary(Of String, String)
        Dim J As New JunctionCommon With {.Number = 3, .Name = "Pump"}
        J.InitializeJctType(JunctionCommon.JunctionType.Pump)
        With J.JPump
            .PressureType = 1 : .PressureUnits = "psid" : .FlowType = 0 : .FlowUnits = "gal/min"
            .PowerType = 0 : .PowerUnits = "Percent"
            .AddPumpConfig()
            .CurrentConfig = 1
            With .PumpConfig(1)
                .CurveFitType = 1 : .NumCurveFitConsts = 3 : .CurveFitConstant(0) = 65 : .CurveFitConstant(2) = -0.0000433!
                .NPSHCurveFitType = 1 : .NumNPSHCurveFitConsts = 1 : .NPSHCurveFitConstant(0) = 2.5
                .EffCurveFitType = 1 : .NumEffCurveFitConsts = 3
                .EffCurveFitConstant(0) = 40 : .EffCurveFitConstant(1) = 0.12 : .EffCurveFitConstant(2) = -0.0000923!
                .UpdateCheckForDataExist()
            End With
        End With
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), J}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
        RunTests.RunAndViewOutput()
        Return RunTests.GridRow(FORMOutput.GRDLST_Summary(1), 1).ToDictionary(Function(c) String.Join(" ", c.Key.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)), Function(c) c.Value)
    End Function

    ' The three columns of that summary. NPSH available: (23.93 - 0.363) psia above the vapor
    ' pressure of water at 70 deg. F is 23.57 x 144 / 62.30 = 54.47 ft. NPSH required: 2.5 psid of
    ' water is 2.5 x 144 / 62.30 = 5.778 ft. Efficiency at 654.5 gal/min: 40 + 78.54 - 39.54 =
    ' 79.00 %. The power it takes is the hydraulic power over it, 46.45 psid x 144 x 1.4582 ft3/s
    ' = 9754 ft-lbf/s = 12.53 Btu/s, over 0.79: 15.87 Btu/s.
    <Fact>
    Public Sub PumpSummaryGivesNPSHAndEfficiency()
        Try
            Dim Row As Dictionary(Of String, String) = PumpSummaryAfterRun()
            Assert.Equal(54.47, CDbl(Row("NPSHA (feet)")), 0.05)
            Assert.Equal(5.778, CDbl(Row("NPSHR (feet)")), 0.005)
            Assert.Equal(79.0, CDbl(Row("Overall Efficiency (Percent)")), 0.05)
            Assert.Equal(15.87, CDbl(Row("Overall Power (Btu/s)")), 0.02)
            ' A constant-power pump giving that rise at that flow, 0.79 efficient, takes the same:
            ' 46.45 psid is 107.36 ft of water, at 654.5 gal/min = 90.85 lbm/s.
            With JctObj(3).JPump
                .PumpType = PumpCurveModels.ConstantHP : .PressureRiseSolver = 46.45 : .NominalEfficiencyDecimal = 0.79!
                Assert.Equal(15.87, .GetPumpPower(CSng(654.5 / 448.831 * 62.3)), 0.02)
            End With
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 22: on a first start (no INI file, new preferences) each column takes the English
    ' default of its own unit type: the power above in Btu/s, the pipes' elevations in feet.
    <Fact>
    Public Sub FirstStartShowsEachColumnInItsOwnUnits()
        Dim Kept As String = If(File.Exists(INI_FileName), File.ReadAllText(INI_FileName), Nothing)
        Try
            File.Delete(INI_FileName)
            ComponentData.LoadParamPrefDefaults()
            Assert.Equal(15.87, CDbl(PumpSummaryAfterRun()("Overall Power (Btu/s)")), 0.02)
            Assert.Contains("Elevation Inlet (feet)", RunTests.GridRow(FORMOutput.GRD_PipeOutput, 1).Keys)
        Finally
            If Kept Is Nothing Then File.Delete(INI_FileName) Else File.WriteAllText(INI_FileName, Kept)
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 41, impeller sizes: configurations of 10, 12 and 8 inches at one speed, head
    ' 150, 180 and 120 ft less 0.0001 Q^2, runout 1100, 1300 and 1000 gal/min. A 10 inch
    ' impeller runs on the 10 inch curve itself, at the operating point above (653.9 gal/min).
    ' An 11 inch one has the runout of its neighbours, 10 and 12 inch, scaled to 11 inches and
    ' averaged: (1.1 x 1100 + 11/12 x 1300) / 2 = 1200.8 gal/min.
    <Fact>
    Public Sub ImpellerSizeReadsBetweenTheNeighbouringConfigurations()
        Dim J As JunctionCommon = CurvePump(3, 150, -0.0001!)
        With J.JPump
            For Each Size In {(12, 180, 1300), (8, 120, 1000)}
                .AddPumpConfig()
                .PumpConfig(.NumConfigs).CurveFitType = 1 : .PumpConfig(.NumConfigs).NumCurveFitConsts = 3
                .PumpConfig(.NumConfigs).CurveFitConstant(0) = Size.Item2 : .PumpConfig(.NumConfigs).CurveFitConstant(2) = -0.0001!
                .PumpConfig(.NumConfigs).ImpellerDia = Size.Item1 : .PumpConfig(.NumConfigs).RunoutFlow = Size.Item3
            Next
            .PumpConfig(1).ImpellerDia = 10 : .PumpConfig(1).RunoutFlow = 1100
            For c As Integer = 1 To 3
                .PumpConfig(c).ImpellerDiaUnits = "inches" : .PumpConfig(c).RPM = 1770
            Next
            .ImpellerData = -10
        End With
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), J}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
        Try
            RunTests.RunAndViewOutput()
            Assert.Equal(SolverErrorEnum.NO_ERRORS, SolverError)
            Assert.Equal(653.9, CDbl(RunTests.GridRow(FORMOutput.GRD_PipeOutput, 1)("Vol. Flow Rate (gal/min)")), 0.5)
            JctObj(3).JPump.ImpellerSizeSolver = 11 / 12
            Assert.Equal(1200.8, JctObj(3).JPump.GetEndOfCurveAdjusted(), 0.1)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' The graph window after a run of the pump model above, as the menu opens it: the profile of
    ' the pipes selected on the workspace, or the pump against the system.
    Friend Shared Function GraphWindowAfterRun() As GraphData_Form
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
        RunTests.RunAndViewOutput()
        Dim F As New GraphData_Form
        F.Init()
        F.ReInit()
        F.Show(FORMMDI)
        Return F
    End Function

    Private Shared Function Points(ByVal Index As Integer) As Double()()
        Dim S As DevExpress.XtraCharts.Series = FORMGraph.GRA_Data.Series(Index)
        Return Enumerable.Range(0, S.Points.Count).Select(Function(k) {S.Points(k).NumericalArgument, S.Points(k).Values(0)}).ToArray
    End Function

    ' Job 32: the pump against the system, generated on the tab as it opens: the Pumps list's pump,
    ' with nothing chosen in the pump tree. The window's own flow range, seven points, runs to 1.2
    ' times the pump's flow in the run, 784.7 gal/min, where the pump gives 150 - 0.0001 Q^2 =
    ' 88.42 ft; the system curve meets it at the run's 653.9 gal/min and 107.24 ft. Then from 100
    ' to 1000 gal/min, ten points. Both curves end at the end flow. The system curve solves the
    ' model with the pump set to each flow: the head it needs is 50 ft + 2 x 17.16 ft = 84.32 ft
    ' at 500 gal/min (f = 0.01715, V = 5.674 ft/s) and 50 + 2 x 52.87 = 155.73 ft at 900; the
    ' pump, set to run at 90% of its speed, gives 0.9^2 x 150 - 0.0001 Q^2 = 96.5 ft at 500
    ' gal/min. Edit|Copy Graph Data heads the points of each curve with its legend; the
    ' full-speed curve comes before the one at the pump's own speed.
    <Fact>
    Public Sub PumpAgainstSystemCurveByRepeatedSolves()
        Try
            Using F As GraphData_Form = GraphWindowAfterRun()
                F.tab_Specs.SelectedTabPage = F.tab_PvS
                F.cmb_PvSXUnits.AFTListSetSelectedItem("gal/min", True)
                F.cmb_PvSYUnits.AFTListSetSelectedItem("feet", True)
                F.cmb_PvSDataPoints.Text = "7"
                F.mnuGenerate.PerformClick()
                Dim PumpEnd() As Double = Points(1).Last, Meeting() As Double = Points(0)(4)
                Assert.Equal(784.7, PumpEnd(0), 0.5) : Assert.Equal(88.42, PumpEnd(1), 0.05)
                Assert.Equal(653.9, Meeting(0), 0.5) : Assert.Equal(107.24, Meeting(1), 0.05)
                Assert.Equal(PumpEnd(0), Points(0).Last()(0), 0.5)
                F.opt_PvSFlowRangeUser.Checked = True
                F.txt_PvSFlowStart.Text = "100" : F.txt_PvSFlowEnd.Text = "1000" : F.cmb_PvSDataPoints.Text = "10"
                ' The flow range boxes stand beside their label, on its line.
                Assert.Equal(F.tl_PvSFlowRateUser.Top, F.txt_PvSFlowStart.Top)
                JctObj(3).JPump.Speed = 0.9!
                F.mnuGenerate.PerformClick()
            End Using
            Assert.Equal("System Curve", FORMGraph.GRA_Data.Series(0).LegendText)
            Dim System()() As Double = Points(0), Pump()() As Double = Points(2)
            Assert.Equal(500.0, System(4)(0), 3)
            Assert.Equal(84.32, System(4)(1), 0.05)
            Assert.Equal(155.73, System(8)(1), 0.05)
            Assert.Equal(1000.0, System.Last()(0), 3)
            Assert.Equal(96.5, Pump(4)(1), 2)
            ClickMenu("Window", "Graph Results")
            ClickMenu("Edit", "Copy Graph Data")
            Assert.Equal({"System Curve", "Pump (J3) at 100%", "Pump (J3) at 90%"}, Clipboard.GetText().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(L) Not L.Contains(vbTab)))
            ' The model is put back as it was: the pump runs on its curve again.
            Assert.Equal(0, JctObj(3).JPump.PumpType)
            Assert.Equal(1, JctObj(3).JPump.NumConfigs)
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
        ' Several pumps on the window's own flow range: it runs to 1.2 times the ticked pumps' flow.
        ' J4 (200 - 0.0001 Q^2) beside J3 gives 805 gal/min; J3, made a bleed pump, is not listed.
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), CurvePump(3, 150, -0.0001!), CurvePump(4, 200, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2), RunTests.SteelPipe(3, 1, 4), RunTests.SteelPipe(4, 4, 2)})
        Try
            RunTests.RunAndViewOutput()
            JctObj(3).JPump.PumpCategory = pumpcategoryEnum.BLEED
            Using F As New GraphData_Form
                F.Init() : F.ReInit() : F.Show(FORMMDI)
                F.tab_Specs.SelectedTabPage = F.tab_PvS
                F.cmb_PvSCurveType.SelectedIndex = 1
                F.chklst_PvSMultiplePumps.SetItemChecked(0, True)
                F.opt_PvSFlowRangeUser.Checked = True : F.opt_PvSFlowRangeAutomatic.Checked = True
                Assert.Equal("966", F.txt_PvSFlowEnd.Text)
            End Using
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
        ' The system curve of a reservoir open to the air, at 0 psig: raising its pressure moves
        ' the flow, so five points are drawn from 100 to 500 gal/min.
        Dim Open As JunctionCommon = RunTests.Reservoir(1, 100)
        Open.JTank.SurfacePressure = 0 : Open.JTank.PressureUnits = "psig"
        RunTests.BuildModel({Open, RunTests.Reservoir(2, 50)}, {RunTests.SteelPipe(1, 1, 2)})
        Try
            RunTests.RunAndViewOutput()
            Using F As New GraphData_Form, Answers As New DialogAnswerer
                F.Init() : F.ReInit() : F.Show(FORMMDI)
                F.tab_Specs.SelectedTabPage = F.tab_SystemCurve
                F.cmb_SystemJunctions.SelectedIndex = 0
                F.txt_SystemFlowStart.Text = "100" : F.txt_SystemFlowEnd.Text = "500" : F.cmb_SystemDataPoints.Text = "5"
                F.mnuGenerate.PerformClick()
            End Using
            Assert.Empty(FORMGraph.ErrorMessages)
            Assert.Equal({5, 100, 500}, {Points(0).Length, CInt(Points(0).First()(0)), CInt(Points(0).Last()(0))})
            ' Stepped 0.05 psi at a time (Incremental), 5000 gal/min needs some 690 psi more, past
            ' the search's 10000 tries: it gives up with its message, and no error dialog follows.
            Using F As New GraphData_Form, Answers As New DialogAnswerer
                F.Init() : F.ReInit() : F.Show(FORMMDI)
                F.tab_Specs.SelectedTabPage = F.tab_Profile : F.tab_Specs.SelectedTabPage = F.tab_SystemCurve
                F.cmb_SystemJunctions.SelectedIndex = 0 : F.cmb_SystemSearchMethod.SelectedIndex = 1
                F.txt_SystemFlowStart.Text = "100" : F.txt_SystemFlowEnd.Text = "5000" : F.cmb_SystemDataPoints.Text = "5"
                F.mnuGenerate.PerformClick()
                Assert.Empty(Answers.Texts)
            End Using
            Assert.Equal("Could not bound high flow case for system curve.", FORMGraph.ErrorMessages(0))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

    ' Job 30: with the pipe table in front and all its cells selected, Copy puts the table on the
    ' clipboard as tab-separated lines, headers first, as a spreadsheet pastes them.
    <Fact>
    Public Sub OutputTableCopiedToClipboard()
        RunTests.BuildModel({RunTests.Reservoir(1, 50), RunTests.Reservoir(2, 100), CurvePump(3, 150, -0.0001!)}, {RunTests.SteelPipe(1, 1, 3), RunTests.SteelPipe(2, 3, 2)})
        Try
            RunTests.RunAndViewOutput()
            With FORMOutput.GRD_PipeOutput
                FORMOutput.ActiveControl = FORMOutput.GRD_PipeOutput
                .Select(1, 1, .Rows - 1, .Cols - 1)
            End With
            OutputEditCopy()
            Dim Lines() As String = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(3, Lines.Length)
            Assert.StartsWith("Pipe" & vbTab & "Name" & vbTab & "Vol. Flow Rate (gal/min)", Lines(0))
            Assert.StartsWith("1" & vbTab & "Line" & vbTab & "653.9", Lines(1))
            ' The same cells selected by dragging up and to the left copy the same lines.
            FORMOutput.GRD_PipeOutput.Select(FORMOutput.GRD_PipeOutput.Rows - 1, FORMOutput.GRD_PipeOutput.Cols - 1, 1, 1)
            OutputEditCopy()
            Assert.Equal(Lines, Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
        Finally
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            FORMMDI.Close()
        End Try
    End Sub

End Class
