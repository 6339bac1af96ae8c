''' <summary>The curves of the interstage bleed graph.</summary>
Partial Class GraphData_Form

    ''' <summary>
    ''' The point sets of the interstage bleed graph of pump PumpTag, whose stages after the bleed
    ''' are the pump DownstreamJctForTakeoffCalcs, at NumPoints flows from FlowStart to FlowEnd
    ''' (XType in XUnits), with heads or pressure rises in YType and YUnits: 0 the shutoff curve,
    ''' the rise of both pumps with the bleed shut off so that the whole flow goes through both;
    ''' 1 the design flow point, the pump's design flowrate on that curve; 2 the reference system
    ''' curve through no flow and the design point, rising with the square of the flow; 3 that
    ''' curve's points at the two ends of the flow range, where the system line starts and ends.
    ''' </summary>
    Friend Function GetBleedPumpCurves(ByVal PumpTag As Integer, ByVal FlowStart As Single, ByVal FlowEnd As Single, ByVal NumPoints As Integer,
                                       ByVal XType As FlowTypeEnum, ByVal XUnits As String, ByVal YType As PressureTypeEnum, ByVal YUnits As String) As List(Of PointF)()
        Dim Suction As Integer = JctIndexFromTag(PumpTag)
        Dim Discharge As Integer = JctIndexFromTag(JctObj(Suction).JPump.DownstreamJctForTakeoffCalcs)
        Dim Density As Double
        If ComponentData.SystemData.VariableProperties = 0 Then
            Density = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
        Else
            Density = GetRhoAtJct(Suction, Math.Abs(JctObj(Suction).PipeIndex(1)))
        End If
        ' Graph flows to lbm/s for PumpDP, and its pressure rises in psi to the graph's units; each
        ' pump runs at the speed its own curve is graphed at.
        Dim ToMassFlow As Double = Convert_To_lbm_s(XUnits, Density)
        Dim FromPsi As Double
        If YType = PressureTypeEnum.TYPE_HGL Then
            FromPsi = Convert_From_Feet(YUnits) * 144 / (Density * ComponentData.SystemData.Gravity)
        Else
            FromPsi = ConvertPressure(1, "", YUnits, -1)
        End If
        Dim ShutoffRise = Function(Flow As Double) As Single
                              Dim Rise As Double = PumpDP(Suction, Flow * ToMassFlow, True, False, GetPumpSpeedLocal(Suction))
                              If Discharge > 0 Then Rise += PumpDP(Discharge, Flow * ToMassFlow, True, False, GetPumpSpeedLocal(Discharge))
                              Return CSng(Rise * FromPsi)
                          End Function

        Dim Sets() As List(Of PointF) = {New List(Of PointF), New List(Of PointF), New List(Of PointF), New List(Of PointF)}
        For k As Integer = 0 To NumPoints - 1
            Dim Flow As Single = FlowStart + k * (FlowEnd - FlowStart) / Math.Max(1, NumPoints - 1)
            Sets(0).Add(New PointF(Flow, ShutoffRise(Flow)))
        Next
        Dim DesignFlow As Single = 0
        With JctObj(Suction).JPump
            If UnitsExist(.DesignFlowHeadUnits) Then DesignFlow = CSng(.DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits, Density) / ToMassFlow)
        End With
        Dim DesignPoint As New PointF(DesignFlow, ShutoffRise(DesignFlow))
        Sets(1).Add(DesignPoint)
        Dim SystemFactor As Double = If(DesignFlow > 0, DesignPoint.Y / DesignFlow ^ 2, 0)
        For Each Point As PointF In Sets(0)
            Sets(2).Add(New PointF(Point.X, CSng(SystemFactor * Point.X ^ 2)))
        Next
        Sets(3).Add(Sets(2).First)
        Sets(3).Add(Sets(2).Last)
        Return Sets
    End Function

End Class
