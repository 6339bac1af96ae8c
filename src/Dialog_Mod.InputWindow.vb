''' <summary>The model data window's tables, filled from the model.</summary>
Partial Module Dialog_Mod

    ''' <summary>
    ''' Fills the model data window: the general data (model, analysis, fluid and its conditions),
    ''' one row per pipe with its input (length, diameter, roughness, each with its units) and one
    ''' row per junction with its type, elevation and, for a pump, the pump's data.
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

            Dim PipeHeads() As String = {"", "Pipe", "Name", "Length", "Length Units", "Hydraulic Diameter", "Diameter Units", "Roughness", "Roughness Units"}
            .GRD_PipeData.Rows = 1
            .GRD_PipeData.Cols = PipeHeads.Length
            For c As Integer = 1 To PipeHeads.Length - 1
                .GRD_PipeData.TextMatrix(0, c) = PipeHeads(c)
            Next
            For I As Integer = 1 To MaxPipeIndex
                Dim P As Pipe_Cls = PipeObj(I)
                If P Is Nothing Then Continue For
                .GRD_PipeData.AddItem(vbTab & ToSTR(P.Number) & vbTab & P.Name & vbTab & ToSTR(P.LengthInput) & vbTab & P.LengthUnits & vbTab & ToSTR(P.IDInput) & vbTab & P.IDUnits & vbTab & ToSTR(P.Roughness) & vbTab & P.RoughnessUnits)
            Next

            ' A pump's own data follows in further columns: its model, configuration, design flow or
            ' head with units and speed as the pump fills a model data row, and its curve constants.
            Dim JctHeads As New List(Of String) From {"", "Jct", "Name", "Type", "Elevation", "Elevation Units"}
            If JctObj IsNot Nothing AndAlso JctObj.Skip(1).Take(MaxJctIndex).Any(Function(J) J IsNot Nothing AndAlso J.JctType = JunctionCommon.JunctionType.Pump) Then
                JctHeads.AddRange({"Pump Model", "Configuration", "Design Flow/Head", "Design Flow/Head Units", "Speed (%)", "Curve Constants"})
            End If
            .GRD_JunctionData.Rows = 1
            .GRD_JunctionData.Cols = JctHeads.Count
            For c As Integer = 1 To JctHeads.Count - 1
                .GRD_JunctionData.TextMatrix(0, c) = JctHeads(c)
            Next
            For I As Integer = 1 To MaxJctIndex
                Dim J As JunctionCommon = JctObj(I)
                If J Is Nothing Then Continue For
                Dim Row As New System.Text.StringBuilder(vbTab & ToSTR(J.Number) & vbTab & J.Name & vbTab & ComponentData.JunctionTypeText(J.JctType) & vbTab & ToSTR(J.Elevation) & vbTab & J.ElevationUnits)
                If J.JctType = JunctionCommon.JunctionType.Pump AndAlso J.JPump IsNot Nothing Then
                    For Each Param As Integer In {102, 103, 105, 106}
                        J.JPump.FillJctTypeMDGrid(J, Param, Row)
                    Next
                    Dim Curve As Object = J.JPump.GetMDParameterValue(J, 119)
                    Row.Append(vbTab & If(Curve Is Nothing OrElse TypeOf Curve Is String, Curve, Curve.Item1))
                End If
                .GRD_JunctionData.AddItem(Row.ToString)
            Next
            ' As the output window does once it is filled, the tables become the sections to print or save.
            .SetupPrintFormatting()
        End With
        WorkspaceChangeFlag = False
    End Sub

End Module
