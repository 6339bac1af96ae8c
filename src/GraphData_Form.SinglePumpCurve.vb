' Builds the pump-curve chart series for the single pump selected in the multi-pump tree, sampled
' across the flow range typed into the form. The one function reads the unit, flow-type and
' pressure-type combo boxes, derives fluid density and conversion factors, picks a speed factor
' from the requested PumpSpeed, then steps through evenly spaced flows, asking PumpDP for the
' pressure rise at each. Each point goes into an uncorrected series and, when requested, a
' corrected series that subtracts pump-station piping loss; both are passed to AORPORProc through
' AddPump, then ProcessPoints per point, then FinalizePoints. A narrative of every point is
' appended to CurveExplanationString, and the labelled series are returned as a list.
Option Compare Text
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports EGIS.ShapeFileLib

Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

#Region "PumpVsSpeed Functions"

    ''' <summary>
    ''' Returns an empty list when no pump curve exists, Nothing when the chosen speed case enables
    ''' neither curve, and otherwise up to two series; ShowOriginalCurves and ShowCorrectedCurves
    ''' gate what is added alongside the PumpCalcList(0) flags, and ErrorFlag is only ever set to
    ''' True here, never cleared.
    ''' </summary>
    Private Function DrawSinglePumpSystemCurveOnlyPumpComp(ShowOriginalCurves As Boolean, ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean, Optional ByVal PumpSpeed As Graph.AORPORProcessor.PumpSpeedEnum = Graph.AORPORProcessor.PumpSpeedEnum.None) As List(Of Series)
        Dim P1 As Single
        Dim Pump_Flow_Limit As Single
        Dim Speed As Single
        Dim MinPumpFlow As Single
        Dim MinPumpHead As Single
        Dim runoutFlow As Single
        Dim runoutHead As Single
        Dim correctedPumpFlow As Single
        Dim correctedPumpHead As Single


        Dim PumpHead As Single
        Dim Sys_Flow As Single
        Dim SysFlowStart As Single
        Dim SysFlowStop As Single
        Dim SysFlowStep As Single
        Dim j As Integer
        Dim k As Integer
        Dim Xunits As String
        Dim Yunits As String
        Dim FlowType As Integer
        Dim PressureType As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim JunctionPipeIndex As Integer = 0

        Dim SystemDensity As Single
        Dim PsiPerFoot As Single

        Dim graphFlowAdjust As Single
        Dim graphPressureAdjust As Single
        Dim AORPORSeriesCollection = New List(Of Series)()
        Dim SysFlow_adjusted As Double
        Dim PipeDP As Double
        Dim correctedP1 As Single

        Dim showOriginal As Boolean

        Dim showcorrected As Boolean

        Dim PumpCurveFound As Boolean
        Dim CurveExplanationWanted As Boolean = True
        Dim SpeedFactor As Single
        Dim TempHead As Single

        Dim CalcPumpSpeed As Single
        Dim AorPFound As Boolean

        Dim originalPumpSeries As Series
        Dim correctedPumpSeries As Series

        Dim showFlow As Single
        Dim showPressure As Single
        Dim showFlow2 As Single
        Dim showPressure2 As Single
        Dim AirFlow As Single
        Dim AirHead As Single

        Dim CurveExplanationStr As String



        SysFlowStart = 0.0!

        'See if PumpCurve exists, setup pump and system characteristics
        PumpCurveFound = PumpCurveExists()
        ' Only the first selected pump is used, so at least one pump must be selected for the (0)
        ' index to succeed.
        JctIndex = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)(0).index


        'get units
        Xunits = cmb_PvSXUnits.AFTListSelectedNameText()
        Yunits = cmb_PvSYUnits.AFTListSelectedNameText()
        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex

        'get system density
        If ComponentData.SystemData.VariableProperties = 0 Then
            ' With constant properties the stored density is converted to lbm/ft3, so every later
            ' density-based factor works in lbm/ft3.
            SystemDensity = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
        Else
            ' With variable properties the density at the pump is taken from its first connected
            ' pipe; Abs drops any sign carried in the stored pipe index.
            PipeIndex = System.Math.Abs(JctObj(JctIndex).PipeIndex(1))
            SystemDensity = GetRhoAtJct(JctIndex, PipeIndex)
        End If

        'get graphFlowAdjust and graphPressureAdjust
        j = CommonNumbers.CInteger(cmb_PvSDataPoints.Text, False) - 1

        ' Density times gravity scaled by about 1/144 (square feet to square inches) gives
        ' pressure per foot of head, used below to turn pressure into head units.
        PsiPerFoot = CSng(SystemDensity * ComponentData.SystemData.Gravity * 0.0069444438888889)

        SysFlowStart = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
        SysFlowStop = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)

        ' j is the data-point count minus one, the number of intervals; for 11 points from 0 to
        ' 100, j is 10 and the step is 10.
        SysFlowStep = (SysFlowStop - SysFlowStart) / j
        ' A zero start moves up by one step unless EnableMisaVoFeatures is on; continuing the
        ' example, the points then run 10, 19, 28 ... 100, because the loop spreads j intervals
        ' over the shortened range.
        If SysFlowStart = 0.0 And EnableMisaVoFeatures = False Then
            SysFlowStart = SysFlowStep
        End If

        ' runoutFlow is a conversion factor rather than a flow: it combines the pump's own flow
        ' units (pump FlowType 0 via cubic feet per second, 1 via lbm/s) with the graph's X units,
        ' using density to cross between volumetric and mass. FlowUnits "none" leaves it at 0.
        With JctObj(JctIndex).JPump

            'get the maximum runout flow of the pump
            If .FlowUnits = "none" Then
                runoutFlow = 0.0#
            Else
                Select Case .FlowType
                    Case 0
                        Select Case FlowType
                            Case 0
                                runoutFlow = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText())
                            Case 1
                                runoutFlow = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText(), -1) / SystemDensity)
                        End Select
                    Case 1
                        Select Case FlowType
                            Case 0
                                runoutFlow = Convert_from_lbm_s(.FlowUnits, -1) * (Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText()) * SystemDensity)
                            Case 1
                                runoutFlow = Convert_from_lbm_s(.FlowUnits, -1) * Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText(), -1)
                        End Select
                End Select
            End If

        End With

        ' graphFlowAdjust turns a graph-unit flow into lbm/s: volumetric units go through cubic
        ' feet per second times density, mass units straight through lbm/s, which is why the
        ' explanation text labels the product in lbm/s.
        Select Case FlowType
            Case 0
                graphFlowAdjust = Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText()) * SystemDensity
            Case 1
                graphFlowAdjust = Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText(), -1)
        End Select

        ' graphPressureAdjust turns the psid from PumpDP and the piping table into Y units; for
        ' head (index 0) the feet conversion is divided by PsiPerFoot. TempHead starts at the
        ' one-unit value and only grows through Maximum in the loop.
        Select Case PressureType
            Case 0
                graphPressureAdjust = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText()) / PsiPerFoot
                TempHead = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText())

            Case 1
                graphPressureAdjust = ConvertPressure(1, "", Yunits, -1)
                TempHead = ConvertPressure(1, "", Yunits, -1) * PsiPerFoot
        End Select

        ' Without a pump curve nothing is plotted and the empty list is returned.
        If PumpCurveFound = True Then
            showOriginal = False
            showcorrected = False

            ' Each speed case sets SpeedFactor, decides which curves may be shown, and computes
            ' runoutHead, the configuration's RunoutFlow divided by the runoutFlow factor and
            ' scaled by speed and ImpellerRatio; the loop uses it as the flow limit. Only the
            ' default case can enable the corrected curve.
            Select Case PumpSpeed
                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                    SpeedFactor = 1.0
                    JctIndex = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)(0).index
                    ' The full-speed curve is shown only when GetPumpSpeedLocal reports a speed
                    ' other than 1 and PumpCalcList(0) asks for it.
                    If GetPumpSpeedLocal(JctIndex, False) <> 1 And PumpCalcList(0).showFull Then
                        showOriginal = True
                    End If
                    runoutHead = JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).RunoutFlow / runoutFlow * SpeedFactor * JctObj(JctIndex).JPump.ImpellerRatio
                Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                    ' A minimum speed counts only strictly between 0 and 1 with ShowMin set;
                    ' otherwise SpeedFactor stays 1 and, with nothing enabled, the function exits
                    ' below.
                    If JctObj(JctIndex).JPump.MinPumpSpeed > 0.0 And JctObj(JctIndex).JPump.MinPumpSpeed < 1.0 Then
                        If PumpCalcList(0).ShowMin Then
                            SpeedFactor = JctObj(JctIndex).JPump.MinPumpSpeed
                            showOriginal = True
                        Else
                            SpeedFactor = 1.0
                        End If
                    Else
                        SpeedFactor = 1.0
                    End If
                    runoutHead = JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).RunoutFlow / runoutFlow * SpeedFactor * JctObj(JctIndex).JPump.ImpellerRatio
                Case Else
                    ' The default case plots at the pump's current speed, with the catalog and
                    ' corrected flags from PumpCalcList(0) choosing the curves.
                    SpeedFactor = GetPumpSpeedLocal(JctIndex, False)
                    If PumpCalcList(0).showCatalog Then
                        showOriginal = True
                    End If
                    If PumpCalcList(0).showCorrected Then
                        showcorrected = True
                    End If
                    ' When JPump.Speed is not 1 it scales the runout limit in place of
                    ' SpeedFactor, while PumpDP below still receives SpeedFactor.
                    If JctObj(JctIndex).JPump.Speed <> 1.0 Then

                        runoutHead = JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).RunoutFlow / runoutFlow * JctObj(JctIndex).JPump.Speed * JctObj(JctIndex).JPump.ImpellerRatio

                    Else
                        runoutHead = JctObj(JctIndex).JPump.PumpConfig(JctObj(JctIndex).JPump.CurrentConfig).RunoutFlow / runoutFlow * SpeedFactor * JctObj(JctIndex).JPump.ImpellerRatio
                    End If
            End Select

            ' Exit Function here returns Nothing, not the empty list, because the function name
            ' has not been assigned yet.
            If showOriginal = False And showcorrected = False Then
                Exit Function
            End If


            ' correctedPumpFlow serves below only as a one-shot marker that the runout clamp has
            ' already fired.
            k = 0
            correctedPumpFlow = 0
            originalPumpSeries = FORMGraph.GraphSeriesSwiftNew()
            correctedPumpSeries = FORMGraph.GraphSeriesSwiftNew()

            ' The pump is registered with AORPORProc before any points are processed; the
            ' corrected entry exists only when ShowCorrectedCurves is set, matching the corrected
            ' ProcessPoints calls in the loop.
            AORPORProc.AddPump(JctIndex, PumpSpeed, False, cmb_PvSXUnits.AFTListSelectedNameText(), FlowType, SpeedFactor)
            If ShowCorrectedCurves Then
                AORPORProc.AddPump(JctIndex, PumpSpeed, True, cmb_PvSXUnits.AFTListSelectedNameText(), FlowType, SpeedFactor)
            End If

            'Step through input Data Points and calculate Sys Flow
            If CurveExplanationWanted = True And PumpCurveFound Then
                ' CurveExplanationString is appended to and never cleared here, so repeated calls
                ' accumulate their narratives.
                CurveExplanationString = CurveExplanationString & vbCr
                CurveExplanationStr = "PLOTTING PUMP CURVE"
                CurveExplanationString = CurveExplanationString & vbCr & CurveExplanationStr & vbCr
            End If

            With FORMGraph
                ' k runs 1 to j+1, giving exactly the requested number of points, the first at
                ' SysFlowStart and the last at SysFlowStop.
                For k = 1 To j + 1
                    P1 = CSng((k - 1) / j * (SysFlowStop - SysFlowStart) + SysFlowStart)


                    ' The first point at or beyond the runout limit is pulled back onto the limit
                    ' and later points are left alone; with a limit of 80 and points 70, 85, 100,
                    ' the 85 becomes 80. A limit of 0 or less disables this.
                    If P1 >= runoutHead And runoutHead > 0.0! Then
                        If Not correctedPumpFlow > 0.0! Then
                            P1 = runoutHead
                            correctedPumpFlow = 1.0
                        End If
                    End If
                    ' P1 stays in graph units for plotting while PumpDP receives the lbm/s
                    ' equivalent.
                    SysFlow_adjusted = P1 * graphFlowAdjust

                    'changes may be needed to GraphPump.vb to accomodate speeds other than min and max HP
                    PumpHead = PumpDP(JctIndex, SysFlow_adjusted, True, False, SpeedFactor, False, False, -1) * graphPressureAdjust

                    ' A negative result from PumpDP is plotted as 0.
                    If PumpHead < 0 Then
                        PumpHead = 0
                    End If

                    If CurveExplanationWanted = True Then
                        CurveExplanationStr = "Graphed Data Point #" & CStr(k) & " Pump Flow = " & FormattedNumber(P1, P1, P1, -1) & " " & Xunits
                        CurveExplanationStr = CurveExplanationStr & ", Pump Pressure/Head = " & FormattedNumber(PumpHead, PumpHead, PumpHead, -1) & " " & Yunits
                        CurveExplanationString = CurveExplanationString & vbCr & CurveExplanationStr
                    End If

                    ' JunctionPipeIndex is always 0, so the first pump-station entry is used. If
                    ' the lookup throws, PipeDP is 0 for that point and ErrorFlag is set.
                    If EnableMisaVoFeatures And ShowCorrectedCurves Then
                        Try
                            With PumpStationInfo(JunctionPipeIndex).PumpStationPipingdP
                                PipeDP = .GetInterpolatedValue(P1 * graphFlowAdjust, 1, True, False, 0)
                            End With
                        Catch ex As Exception
                            PipeDP = 0
                            ErrorFlag = True
                        End Try

                        ' Piping loss is read in psid at the lbm/s flow and converted to Y units
                        ' before subtraction, so both terms share the graph's units.
                        correctedP1 = PumpHead - (PipeDP * graphPressureAdjust)

                        If CurveExplanationWanted = True Then
                            CurveExplanationStr = "  Pump Station Piping Loss = " & FormattedNumber(PipeDP, PipeDP, PipeDP, -1) & " psid (" & FormattedNumber(PipeDP * graphPressureAdjust, PipeDP * graphPressureAdjust, PipeDP * graphPressureAdjust, -1) & " " & Yunits & ") @ " & FormattedNumber(P1 * graphFlowAdjust, P1 * graphFlowAdjust, P1 * graphFlowAdjust, -1) & " lbm/s (" & FormattedNumber(P1, P1, P1, -1) & " " & Xunits & ")"

                            CurveExplanationString = CurveExplanationString & vbCr & CurveExplanationStr

                            CurveExplanationStr = "  Corrected Data Point #" & CStr(k) & " Pump Flow = " & FormattedNumber(P1, P1, P1, -1) & " " & Xunits
                            CurveExplanationStr = CurveExplanationStr & ", Pump Pressure/Head = " & FormattedNumber(correctedP1, correctedP1, correctedP1, -1) & " " & Yunits
                            CurveExplanationString = CurveExplanationString & vbCr & CurveExplanationStr
                        End If
                    End If

                    If CurveExplanationWanted = True Then
                        CurveExplanationString = CurveExplanationString & vbCr
                    End If
                    TempHead = Maximum(PumpHead, TempHead)

                    ' Points within the limit are plotted as computed and remembered in AirFlow
                    ' and AirHead; points past it repeat the last remembered point. Continuing the
                    ' example, the 100 point is plotted at 80 with the head found at 80, so the
                    ' curve ends flat at runout while its explanation line still reports flow 100.
                    If P1 <= runoutHead Or Not runoutHead > 0.0 Then
                        AirHead = PumpHead
                        AirFlow = P1
                        showFlow = P1
                        showPressure = PumpHead
                        ' correctedP1 keeps its last value, 0 at first, whenever the piping block
                        ' is skipped, so without EnableMisaVoFeatures the corrected series is
                        ' plotted at 0.
                        showFlow2 = correctedP1
                        showPressure2 = correctedP1
                    Else
                        showPressure = AirHead
                        showFlow = AirFlow
                        showFlow2 = showPressure2
                    End If


                    FORMGraph.GraphSeriesAddPoint(originalPumpSeries, showFlow, showPressure, True)
                    ' ProcessPoints is called after every added point and receives the whole
                    ' series built so far.
                    AORPORProc.ProcessPoints(JctIndex, originalPumpSeries, PumpSpeed, False)

                    If ShowCorrectedCurves Then
                        FORMGraph.GraphSeriesAddPoint(correctedPumpSeries, showFlow, showFlow2, True)
                        AORPORProc.ProcessPoints(JctIndex, correctedPumpSeries, PumpSpeed, True)
                    End If


                Next k
            End With

            ' FinalizePoints runs once after the loop and only for the uncorrected entry.
            AORPORProc.FinalizePoints(JctIndex, PumpSpeed, False)

            ' Legend text joins pump number, curve kind, speed case and percent; for pump 12 in
            ' the default case with SpeedFactor 0.5 it reads 12:Uncorrected:A:50%.
            If ShowOriginalCurves And showOriginal Then
                Select Case PumpSpeed
                    Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                        originalPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Uncorrected:Full:100%"
                    Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                        originalPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Uncorrected:Min:" & (JctObj(JctIndex).JPump.MinPumpSpeed * 100.0F) & "%"
                    Case Else
                        If SpeedFactor <> 1.0 Then
                            originalPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Uncorrected:A:" & (SpeedFactor * 100.0F) & "%"
                        Else
                            originalPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Uncorrected:A:100%"
                        End If
                End Select

                AORPORSeriesCollection.Add(originalPumpSeries)
            End If

            ' The corrected legend follows the same pattern with Corrected in place of
            ' Uncorrected.
            If ShowCorrectedCurves And showcorrected Then
                Select Case PumpSpeed
                    Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                        correctedPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Corrected:Full:100%"
                    Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                        correctedPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Corrected:Min:" & (JctObj(JctIndex).JPump.MinPumpSpeed * 100.0F) & "%"
                    Case Else
                        If SpeedFactor <> 1.0 Then
                            correctedPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Corrected:A:" & (SpeedFactor * 100.0F) & "%"
                        Else
                            correctedPumpSeries.LegendText = JctObj(JctIndex).Number.ToString() & ":Corrected:A:100%"
                        End If
                End Select

                AORPORSeriesCollection.Add(correctedPumpSeries)
            End If
        End If



        ' Reached when a curve exists with at least one curve enabled, or when no curve exists, in
        ' which case the list is empty.
        DrawSinglePumpSystemCurveOnlyPumpComp = AORPORSeriesCollection

    End Function

#End Region

End Class
