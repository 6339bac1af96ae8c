''' <summary>The model data window's tables, filled from the model.</summary>
Partial Module Dialog_Mod

    ''' <summary>
    ''' Fills the model data window: the general data (model, analysis, fluid and its conditions),
    ''' one row per pipe and one row per junction.
    ''' </summary>
    Friend Sub FormInputFillData()
        With FORMInput
            .LST_GeneralData.Items.Clear()
            .LST_GeneralData.Items.Add("Model: " & ProjectName)
            .LST_GeneralData.Items.Add("Analysis Type: " & If(FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady, "Steady State", "Transient"))
            If SystemData.NumberOfProjectFluids > 0 Then
                .LST_GeneralData.Items.Add("Fluid: " & SystemData.ProjectFluid(1).FluidName)
                .LST_GeneralData.Items.Add("Fluid Temperature: " & ToSTR(SystemData.Temperature) & " " & SystemData.TemperatureUnits)
                .LST_GeneralData.Items.Add("Fluid Pressure: " & ToSTR(SystemData.Pressure) & " " & SystemData.PressureUnits)
            End If
            .LST_GeneralData.Items.Add("Pipes: " & ToSTR(MaxPipeIndex) & ", Junctions: " & ToSTR(MaxJctIndex))

            .GRD_PipeData.Rows = 1
            .GRD_PipeData.Cols = 3
            .GRD_PipeData.TextMatrix(0, 1) = "Pipe"
            .GRD_PipeData.TextMatrix(0, 2) = "Name"
            For I As Integer = 1 To MaxPipeIndex
                If PipeObj(I) Is Nothing Then Continue For
                .GRD_PipeData.AddItem(vbTab & ToSTR(PipeObj(I).Number) & vbTab & PipeObj(I).Name)
            Next

            .GRD_JunctionData.Rows = 1
            .GRD_JunctionData.Cols = 3
            .GRD_JunctionData.TextMatrix(0, 1) = "Jct"
            .GRD_JunctionData.TextMatrix(0, 2) = "Name"
            For I As Integer = 1 To MaxJctIndex
                If JctObj(I) Is Nothing Then Continue For
                .GRD_JunctionData.AddItem(vbTab & ToSTR(JctObj(I).Number) & vbTab & JctObj(I).Name)
            Next
            ' As the output window does once it is filled, the tables become the sections to print or save.
            .SetupPrintFormatting()
        End With
        WorkspaceChangeFlag = False
    End Sub

End Module
