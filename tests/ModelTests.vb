Public Class ModelTests

    Private Shared Function MakePipe(ByVal Number As Integer, ByVal Up As Integer, ByVal Down As Integer, ByVal IDInches As Single) As Pipe_Cls
        Dim P As New Pipe_Cls With {.Number = Number, .Name = "Line, main", .UpstreamJctLabel = Up, .DownstreamJctLabel = Down,
            .IDInput = IDInches, .IDUnits = "inches", .Roughness = 0.0018, .RoughnessUnits = "inches", .Losses = 1.5}
        P.SetLength(100, "feet")
        P.SetVertex(1, 10, 20) : P.SetVertex(2, 110, 20)
        Return P
    End Function

    ' ASME '97 water against published values at 20 and 80 deg. C, 1 atm.
    <Fact>
    Public Sub WaterPropertiesAtTwoTemperatures()
        ComponentData.SystemData.Pressure = 1 : ComponentData.SystemData.PressureUnits = "atm"
        Dim W As New Fluid
        W.SetAsASMEWater()
        Assert.Equal(998.21, W.GetDensityValue(20), 1)
        Assert.Equal(971.8, W.GetDensityValue(80), 1)
        Assert.Equal(0.0010016, W.GetViscosityValue(20), 6)
        Assert.Equal(0.0003544, W.GetViscosityValue(80), 6)
        Assert.Equal(2.339, W.GetVaporPressureValue(20), 2)
        Assert.Equal(47.41, W.GetVaporPressureValue(80), 1)
        Assert.Equal(4.184, W.GetSpecificHeatValue(20), 2)
    End Sub

    ' Switching scenarios swaps the model data: each scenario keeps its own pipes, and the pipes
    ' come back connected to their junctions.
    <Fact>
    Public Sub ScenarioSwitchSwapsModelData()
        Dim Mgr As New Scenarios_Cls
        ComponentData.ScenarioMgr = Mgr
        PipeObj = {Nothing, MakePipe(1, 1, 2, 6)}
        Dim J1 As New JunctionCommon With {.Number = 1} : J1.InitializeJctType(JunctionCommon.JunctionType.Tank)
        Dim J2 As New JunctionCommon With {.Number = 2} : J2.InitializeJctType(JunctionCommon.JunctionType.AssignedPressure)
        JctObj = {Nothing, J1, J2}
        MaxPipeIndex = 1 : MaxJctIndex = 2
        Mgr.UpdateCurrentScenario(False)
        Dim Child As Integer = Mgr.AddScenario("Bigger pipe", 1)
        Assert.Equal("", Mgr.SetScenario("Base Scenario\Bigger pipe"))
        PipeObj(1).IDInput = 8
        Assert.Equal("", Mgr.SetScenario("Base Scenario"))
        Assert.Equal(6.0!, PipeObj(1).IDInput)
        Assert.Equal(1, Mgr.CurrentNumber)
        Assert.Equal(1, PipeObj(1).UpstreamJctIndex)
        Assert.Equal(-1, JctObj(1).PipeIndexSigned(1))
        Assert.Equal(1, JctObj(2).PipeIndexSigned(1))
        Assert.Equal("", Mgr.SetScenario("Base Scenario\Bigger pipe"))
        Assert.Equal(8.0!, PipeObj(1).IDInput)
        Assert.Equal(Child, Mgr.CurrentNumber)
    End Sub

    ' Pulp stock below its critical velocity (Duffy, pulp type 0): head loss per 100 of length
    ' K C^alpha V^beta D^gamma = 5.3 x 3^1.85 x 1^0.36 x 1.524^-1.34 = 23.00 at 3 % consistency
    ' and 1 m/s in a 6 inch pipe (D taken as 3.048 x its 0.5 ft), as a Darcy factor
    ' 23.00 x 2 x 32.174 x 0.5 / 3.2808^2 / 100 = 0.6875.
    <Fact>
    Public Sub PulpStockFrictionTakesConsistencyAndPipeSize()
        Dim Kept As ViscosityModelData = ComponentData.SystemData.ViscosityData
        Try
            PipeObj = {Nothing, MakePipe(1, 1, 2, 6)}
            PipeObj(1).rho = 62.3 : PipeObj(1).ViscosityData.ViscosityModelIndex = ViscosityModels.Vriend
            ComponentData.SystemData.VariableProperties = 0
            ComponentData.SystemData.ViscosityData = New ViscosityModelData
            ComponentData.SystemData.ViscosityData.SetValue(1, 3) : ComponentData.SystemData.ViscosityData.SetValue(2, 1)
            Assert.Equal(0.6875, f_factor(1, 3.28084 * PipeObj(1).Area * 62.3), 3)
        Finally
            ComponentData.SystemData.ViscosityData = Kept
        End Try
    End Sub
End Class
