Imports System.IO

Public Class ScaffoldTests

    ' Job: a new model (File New) starts from empty project objects; the run's message manager exists.
    <Fact>
    Public Sub NewModelStartsFromEmptyProjectObjects()
        SetupProgram()
        Try
            ModelSavedFlag = ModelSaveFlagEnum.modelIsSaved
            ComponentData.SystemData.VariableProperties = 1
            ComponentData.ScenarioMgr.AddScenario("Second", 1)
            MessageManager = Nothing
            FORMMDI.MNU_FileNew()
            Assert.Equal(0, ComponentData.SystemData.VariableProperties)
            Assert.Equal(0, ComponentData.ScenarioMgr.GetScenarioIndex("Second"))
            Assert.NotNull(MessageManager)
            Assert.Equal("Untitled", ProjectName)
        Finally
            FORMMDI.Close()
        End Try
    End Sub

    ' The toolbox section of the model file lists the tools set aside only for junction types this
    ' program has.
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

End Class
