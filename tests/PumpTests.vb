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
        Finally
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

End Class
