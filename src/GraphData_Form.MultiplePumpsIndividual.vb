Imports System.Data.SqlTypes
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Math

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    'PvS Data variables

    Friend Function DrawMultiplePumpSystemCurveOnlyPumpsIndividual(ByVal ShowOriginalCurves As Boolean, ByVal ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean, Optional ByVal PumpSpeed As Graph.AORPORProcessor.PumpSpeedEnum = Graph.AORPORProcessor.PumpSpeedEnum.None) As List(Of DevExpress.XtraCharts.Series)
        'Summary: Draws system/pump curve data points using the class information
        'in the PumpCalcList. The class includes info on which junction number
        'to draw and if multiple pumps exist in parallel. There is only one pump
        'object and we have to alter its variable flow for each pump in the list
        'Purpose: This routine draws multiple pumps in parallel intended for Pump Up
        Dim SeriesList As New List(Of DevExpress.XtraCharts.Series)

        Dim Flow1 As Single
        Dim Flow2 As Single
        Dim FlowIncrement As Single
        Dim Ctr As Integer
        Dim i As Integer
        Dim in11 As String, in22 As String
        Dim ctr1 As Integer
        Dim Ctr2 As Integer
        Dim ctr3 As Integer
        Dim PipeIndex As Integer

        Dim Head(MaxJctIndex) As Double

        Dim PumpNumber As Integer
        Dim PumpCount As Integer = PumpCalcList.Count

        ' Returns Nothing rather than an empty list when no pumps are listed. When no pump curve
        ' exists, the empty SeriesList is returned instead.
        If PumpCount = 0 Then Return Nothing

        Dim SeriesNumber As Integer
        Dim j As Integer

        Dim SysPumpEq As Boolean
        Dim Density As Single
        Dim PumpDensity(PumpCount) As Single
        Dim CalculateCatalogWithEquipment As Boolean

        ' These arrays are 1-based by pump, and index 0 is unused. PumpCalcList is 0-based, so it
        ' is read with Ctr - 1.
        Dim Flow(PumpCount) As Single
        Dim DP(PumpCount) As Single
        Dim JctIndex(PumpCount) As Integer

        Dim Kq(PumpCount) As Single
        Dim kp(PumpCount) As Single
        Dim DP_2_Feet(PumpCount) As Single
        Dim KpHead(PumpCount) As Single
        Dim PumpSpeedNow(PumpCount) As Single

        Dim ResultsDP(PumpCount) As Single
        Dim ResultsHeadCorPump(PumpCount) As Single
        Dim PumpStationIndex(PumpCount) As Integer

        Dim ShowOriginalCurve(PumpCount) As Boolean
        Dim ShowCorrectedCurve(PumpCount) As Boolean
        Dim pKp(PumpCount) As Single
        Dim FlagFlow(PumpCount) As Boolean
        Dim pFlow(PumpCount) As Single
        Dim PreviousHeadPump(PumpCount) As Single
        Dim PreviousFlowPump(PumpCount) As Single

        Dim FirstLoop As Boolean = True
        Dim PumpListText As String = ""

        Dim CBIndex As Integer
        Dim PumpCtr As Integer
        Dim PumpSpeedCurrent As Single
        Dim NewPointCount As Integer

        ' Curve type 1 treats the flow axis as total flow for all pumps.
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            CBIndex = 1
        Else
            CBIndex = 0
        End If
        PumpCtr = 0
        'While convert from gpm to cfs order matters (at least between conversion factor and interpolation flow)
        'Order doesn't matter for pressure conversion. This all must be done before interpolation

        'Retrieve all of the required properties from the global arrays for ease of use during the
        'remainder of this procedure. We need an efficient way to access then use these local
        'variables rather than global variables
        For Each pump In PumpCalcList
            'Increment one to our counter
            PumpCtr = PumpCtr + 1
            'Store the junction number based on the Calculate list
            JctIndex(PumpCtr) = JctIndexFromTag(pump.Tag)
            'Store the pump station info index
            If EnableMisaVoFeatures And ShowCorrectedCurves Then PumpStationIndex(PumpCtr) = GetPumpStationIndex(JctIndex(PumpCtr))
            If FirstLoop Then
                If String.IsNullOrEmpty(PumpListText) Then PumpListText = "Pumps included in curve:"
                PumpListText = vbTab & JctObj(JctIndex(PumpCtr)).NumberAndName(True, 1, True)
            End If
        Next

        For i = 1 To PumpCount
            ' With constant properties every pump uses the system density in lbm/ft3. Otherwise
            ' density is taken at the pump's first connected pipe, with the sign of that pipe
            ' index dropped.
            If SystemData.VariableProperties = 0 Then
                'Store the density from the global variable
                Density = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
            Else
                PipeIndex = System.Math.Abs(JctObj(JctIndex(i)).PipeIndex(1))
                Density = GetRhoAtJct(JctIndex(i), PipeIndex)
            End If
            'Store the specific head per square inch (based on gravity) in local array for use
            kp(i) = Density * SystemData.Gravity * 0.0069444438888889
            PumpDensity(i) = Density
        Next i

        'Calculate a variety of settings and limiter values
        SysPumpEq = PumpCurveExists()
        ' When the curves are identical, pump 1 is computed once and scaled for the parallel
        ' combinations.
        CalculateCatalogWithEquipment = CheckPumpCurvesIdentical()

        in11 = cmb_PvSXUnits.AFTListSelectedNameText
        in22 = cmb_PvSYUnits.AFTListSelectedNameText

        ctr1 = cmb_PVSFlowType.SelectedIndex
        Ctr2 = cmb_PvSPressureType.SelectedIndex

        ' Number of intervals, one less than the point count. Example: 21 points over 0 to 100
        ' gives 20 intervals of 5. With one point this is 0, and the division below then uses
        ' one interval.
        SeriesNumber = CInteger(CType(cmb_PvSDataPoints, ComboBox).Text, False) - 1
        j = SeriesNumber

        'Calculate the minimum and maximum flow to display
        Select Case CBIndex
            ' Combined curve: the entered range is for all pumps together, so it is split into a
            ' per-pump range. Example: 0 to 300 with 3 pumps sweeps 0 to 100, and xFlow is
            ' multiplied back by PumpCount further down.
            Case 1
                Flow1 = CSingle(txt_PvSFlowStart.Text, False, False) / PumpCount
                Flow2 = CSingle(txt_PvSFlowEnd.Text, False, False) / PumpCount
            Case 0
                Flow1 = CSingle(txt_PvSFlowStart.Text, False, False)
                Flow2 = CSingle(txt_PvSFlowEnd.Text, False, False)
        End Select

        'Calculate the flow interval (distance between each point). Stupid when using PIV sweeps (graph blank)
        FlowIncrement = (Flow2 - Flow1) / Max(SeriesNumber, 1)

        ' Zero flow is skipped by starting one increment in. FlowIncrement is already fixed, so
        ' the last sweep point lands one increment past Flow2, and the Flow2 checks below drop it.
        If Flow1 = 0 And EnableMisaVoFeatures = False Then
            Flow1 = FlowIncrement
        End If

'-----------------------------------------START FIRST, JctObj(index).JPump---------------------------------------
'Convert whatever flow and pressure units the pump is operating on into CFS and ft. respectively
        'Convert From Given Units to Ft/CFS/Rho Atjct
        For Ctr = 1 To PumpCount
            Density = PumpDensity(Ctr)
            With JctObj(JctIndex(Ctr)).JPump
                'Check to see if the global arrays contains FLOW VALUES
                'FLOW REFERENCE
                Select Case .FlowType
                    Case 0
                        'Process GPM - convert into CFS
                        Select Case ctr1
                            Case 0 'CFS
                                'First convert any flow units to CFS
                                Flow(Ctr) = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText())
                            Case 1 'lb/s
                                ' Crossing between volume and mass flow needs the density. Density
                                ' holds this pump's value from the density loop.
                                Flow(Ctr) = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1) / Density)
                        End Select
                    'end of case 0
                    Case 1
                        'Process lb/s - convert into CFS
                        Select Case ctr1
                            Case 0 'CFS
                                Flow(Ctr) = Convert_from_lbm_s(.FlowUnits, -1) * (Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText()) * Density)
                            Case 1 'lb/s
                                Flow(Ctr) = Convert_from_lbm_s(.FlowUnits, -1) * Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
                        End Select
                End Select

                'Convert the limit values as well. Used for min and max flow you can display per pump
                Select Case ctr1
                    ' Both branches give lbm/s: volumetric chart units go through CFS and are then
                    ' multiplied by density. PumpDP and the station piping table are always called
                    ' with chart flow times Kq.
                    Case 0
                        Kq(Ctr) = Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText()) * Density
                    Case 1
                        Kq(Ctr) = Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
                End Select

                'Check to see if the global arrays contains PRESSURE VALUES
                'PRESSURE REFERENCE
                Select Case .PressureType
                    Case 0
                        Select Case Ctr2
                            Case 0
                                DP(Ctr) = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                            Case 1
                                DP(Ctr) = Convert_To_Feet(.PressureUnits) * kp(Ctr) * ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)
                        End Select
                    'end of case 0
                    Case 1
                        Select Case Ctr2
                            Case 0
                                DP(Ctr) = ConvertPressure(1, .PressureUnits, "", -1) / kp(Ctr) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                            Case 1
                                DP(Ctr) = ConvertPressure(1, .PressureUnits, cmb_PvSYUnits.AFTListSelectedNameText, -1)
                        End Select
                End Select

                'Convert the limit values as well. Used for min and max head you can display using the
                'catalog pump curve
                Select Case Ctr2
                    ' Multiplier from the pressure PumpDP returns into chart Y units. For a head
                    ' axis it first divides by kp to get feet.
                    Case 0
                        DP_2_Feet(Ctr) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / kp(Ctr)
                        KpHead(Ctr) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                    Case 1
                        DP_2_Feet(Ctr) = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)
                        KpHead(Ctr) = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1) * kp(Ctr)
                End Select
            End With
        Next

        For Ctr = 1 To PumpCount
            'Get the speed the pump is currently set to
            PumpSpeedCurrent = GetPumpSpeedLocal(JctIndex(Ctr), False)
            FlagFlow(Ctr) = False
            ShowOriginalCurve(Ctr) = False
            ShowCorrectedCurve(Ctr) = False

            Select Case PumpSpeed
                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                    PumpSpeedNow(Ctr) = 1
                    'If the pump curve says the pump is not at 100% speed and the calculate list wants
                    'the "Full" pump curve to be displayed, set show full to true
                    If PumpSpeedCurrent <> 1 And PumpCalcList(Ctr - 1).showFull = True Then ShowOriginalCurve(Ctr) = True
                    ' End of curve in chart flow units, scaled by the affinity rule that flow
                    ' follows speed. Example: an end of curve of 1000 at current speed 0.8,
                    ' redrawn at full speed, gives 1000 * 1 / 0.8 = 1250.
                    pKp(Ctr) = JctObj(JctIndex(Ctr)).JPump.GetEndOfCurveAdjusted() / Flow(Ctr) * PumpSpeedNow(Ctr) / PumpSpeedCurrent
                    'If set to Min or specific speed, Only the catalog curve is displayed
                    'If the pump curve has a min speed manually entered (and is greater than 0),
                    'the calculate list wants the min speed displayed and the min speed is less than one
                Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                    ' A min speed is used only when strictly between 0 and 1 and the list row asks
                    ' for it. Otherwise the catalog speed of 1 is drawn.
                    If JctObj(JctIndex(Ctr)).JPump.MinPumpSpeed > 0 And JctObj(JctIndex(Ctr)).JPump.MinPumpSpeed < 1 And PumpCalcList(Ctr - 1).ShowMin Then
                        PumpSpeedNow(Ctr) = JctObj(JctIndex(Ctr)).JPump.MinPumpSpeed
                        ShowOriginalCurve(Ctr) = True
                    Else
                        'If the min speed is not set, use the catalog speed instead
                        PumpSpeedNow(Ctr) = 1
                    End If
                    pKp(Ctr) = JctObj(JctIndex(Ctr)).JPump.GetEndOfCurveAdjusted() / Flow(Ctr) * PumpSpeedNow(Ctr) / PumpSpeedCurrent
                Case Else
                    'If the pump df doesn't specify a specific speed, use the current pump speed instead
                    PumpSpeedNow(Ctr) = PumpSpeedCurrent
                    'since calculate list is line by line and matches to pumpcalclist, use the ctr -1
                    If PumpCalcList(Ctr - 1).showCatalog = True Then ShowOriginalCurve(Ctr) = True
                    'Ok so if speed = none, showcorrected get set to true which starts the chain reaction
                    'Of correcting the original pump curve to reflect the user manually entered pump speed with the formula
                    'speed 1/speed 2 * flow 2 = flow 1
                    If PumpCalcList(Ctr - 1).showCorrected = True Then ShowCorrectedCurve(Ctr) = True
                    'THIS IS WHERE THE ORIGINAL END OF CURVE IS DOCUMENTED
                    pKp(Ctr) = JctObj(JctIndex(Ctr)).JPump.GetEndOfCurveAdjusted() / Flow(Ctr)
            End Select
        Next
        'Revert j to the original variable selected by the user for JPoints
        'This could have been altered by the extended curve feature in version 1 (not in 10)
        j = SeriesNumber

        'This was moved above the CFS calculation in version 1 (not in 10)
        'This extends the series to cover the max end of curve if it is higher than the
        'User input flow limits and the extended features are enabled
        'This expands the amount of points between flow1 and the end of curve.
        If EnableMisaVoFeatures = True Then
            For Ctr = 1 To PumpCount
                If pKp(Ctr) > 0 Then
                    Select Case CBIndex
                        Case 1
                            'Take the flow difference between from 0 to CFS end of curve and divide by the total flow increment for
                            'all pumps to determine how many points are needed to cover the total flow range between 0 and end of curve
                            'Add 1 to correct for an index starting at 1 vs 0
                            NewPointCount = CInt((((pKp(Ctr) - Flow1) / (FlowIncrement * PumpCount)) + 1))
                        Case 0
                            'Take the flow difference between from 0 to CFS end of curve and divide by the total flow increment for
                            'a single pump to determine how many points are needed to cover the total flow range between 0 and end of curve
                            'Add 1 to correct for an index starting at 1 vs 0
                            NewPointCount = CInt((((pKp(Ctr) - Flow1) / (FlowIncrement)) + 1))
                    End Select

                    ' j only ever grows, so the user's point count is a minimum.
                    If NewPointCount > j Then j = NewPointCount
                End If

            Next
        End If

'-----------------------------------END FIRST, JctObj(index).JPump-------------------------------------
'1. We are now done processing the first pump. This is our master pump
'which is always visible and always sets full flow/pressure limit.
'2. We process through it and generate a series of x and y points.
'3. We will use those information later to simulate the parallel pump
'combined operation process


        Dim SeriesNew As List(Of DevExpress.XtraCharts.Series)
        Dim SeriesNewCor As List(Of DevExpress.XtraCharts.Series)

        Dim SeriesCtr As Integer
        Dim xFlow As Single
        Dim xFlow1 As Single
        Dim yFlow1 As Single
        Dim yCorrectedFlow As Single
        Dim Draw As Boolean

        'If the Pump system curve option is checked
        If SysPumpEq = True Then

            'Add a new series for every pump operating in the same system
            SeriesNew = New List(Of DevExpress.XtraCharts.Series)
            SeriesNewCor = New List(Of DevExpress.XtraCharts.Series)
            SeriesCtr = 0
            For Ctr = 1 To PumpCount
                ' One series per pump is created and the pump is registered with AORPORProc before
                ' any point is processed for it.
                SeriesNew.Add(FORMGraph.GraphSeriesSwiftNew())

                'Add the pump to the list for extraction of info later (no calculation at this point)
                AORPORProc.AddPump(JctIndex(Ctr), PumpSpeed, False, cmb_PvSXUnits.AFTListSelectedNameText(), ctr1, PumpSpeedNow(Ctr))
            Next

            'Add as many series as required for corrected curve
            If ShowCorrectedCurves = True Then
                For Ctr = 1 To PumpCount
                    SeriesNewCor.Add(FORMGraph.GraphSeriesSwiftNew())
                Next
            End If

            'compute system curve data points
            With FORMGraph

                SeriesCtr = 0
                ' Sweeps j + 1 points, so i = 1 sits at Flow1.
                For i = 1 To j + 1

                    xFlow = CSng(i - 1) * FlowIncrement + Flow1

                    Select Case CBIndex
                        Case 1
                            ' In combined mode xFlow becomes total flow from here on, including
                            ' the end-of-curve clamp.
                            xFlow = xFlow * PumpCount
                        Case 0
                    End Select

                    'If there is more than one pump, each pump generates
                    'a series and the series is killed when it reaches
                    'the pump's EOC
                    If CalculateCatalogWithEquipment = True Then
                        'work on pumps operating in parallel
                        Ctr = 1
                        ' pKp of 0 or less means no end-of-curve limit. Otherwise the flow is held
                        ' at the end of curve.
                        If xFlow > pKp(Ctr) And pKp(Ctr) > 0 Then xFlow = pKp(Ctr)

                        ResultsDP(Ctr) = PumpDP(JctIndex(Ctr), xFlow * Kq(Ctr), True, False, PumpSpeedNow(Ctr), False, False, -1) * DP_2_Feet(Ctr)

                        ' Past shutoff the pump curve can give negative head; it is drawn at zero
                        ' instead.
                        If ResultsDP(Ctr) < 0 Then
                            ResultsDP(Ctr) = 0
                        End If


                        If ShowCorrectedCurves = True Then
                            ' Corrected head is pump head minus station piping loss at the same
                            ' flow, clipped at zero. PumpStationIndex is only filled when
                            ' EnableMisaVoFeatures and ShowCorrectedCurves are both set;
                            ' otherwise it stays 0.
                            ResultsHeadCorPump(Ctr) = ResultsDP(Ctr) - PumpStationInfo(PumpStationIndex(Ctr)).PumpStationPipingdP.GetInterpolatedValue(xFlow * Kq(Ctr), 1, True, False, 0) * DP_2_Feet(Ctr)

                            If ResultsHeadCorPump(Ctr) < 0 Then
                                ResultsHeadCorPump(Ctr) = 0
                            End If
                        End If

                    Else 'the else is for when there is no need to work on pumps in parallel
                        For Ctr = 1 To PumpCount
                            If xFlow > pKp(Ctr) And pKp(Ctr) > 0 Then
                                pFlow(Ctr) = pKp(Ctr)
                                FlagFlow(Ctr) = True
                            Else
                                pFlow(Ctr) = xFlow
                            End If


                            ResultsDP(Ctr) = PumpDP(JctIndex(Ctr), pFlow(Ctr) * Kq(Ctr), True, False, PumpSpeedNow(Ctr), False, False, -1) * DP_2_Feet(Ctr)


                            If ResultsDP(Ctr) < 0 Then
                                ResultsDP(Ctr) = 0
                            End If


                            If ShowCorrectedCurves = True Then
                                ResultsHeadCorPump(Ctr) = ResultsDP(Ctr) - PumpStationInfo(PumpStationIndex(Ctr)).PumpStationPipingdP.GetInterpolatedValue(pFlow(Ctr) * Kq(Ctr), 1, True, False, 0) * DP_2_Feet(Ctr)

                                If ResultsHeadCorPump(Ctr) < 0 Then
                                    ResultsHeadCorPump(Ctr) = 0
                                End If
                            End If
                        Next
                    End If


                    'At this stage, the x and y point was already calculated and stored
                    'All that is needed now is to add the x and y point to the series
                    'array for future drawing

                    SeriesCtr = 0
                    If CalculateCatalogWithEquipment = True Then

                        ' Series Ctr - 1 holds the curve for Ctr pumps. Series 1 is always filled,
                        ' the others only when the composite box is checked. SeriesCtr advances
                        ' even for skipped series, so the index still matches Ctr. The curve for all
                        ' PumpCount pumps is the composite curve, which is drawn on its own.
                        For Ctr = 1 To PumpCount - 1
                            If Ctr = 1 Or chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked Then
                                Select Case CBIndex
                                    Case 1
                                        ' Parallel case: the flow is multiplied by the pump count
                                        ' at the same head. Points are kept only while the total
                                        ' stays within Flow2 * PumpCount.
                                        If xFlow * Ctr <= Flow2 * PumpCount Then
                                            xFlow1 = xFlow * Ctr
                                            yFlow1 = ResultsDP(1)
                                            PreviousFlowPump(Ctr) = xFlow * Ctr
                                            PreviousHeadPump(Ctr) = ResultsDP(1)

                                            FORMGraph.GraphSeriesAddPoint(SeriesNew(SeriesCtr), xFlow1, yFlow1, True)
                                            ' AORPORProc is handed the series after each added
                                            ' point, keyed by the pump's junction index.
                                            AORPORProc.ProcessPoints(JctIndex(Ctr), SeriesNew(SeriesCtr), PumpSpeed, False)

                                            If ShowCorrectedCurves = True Then
                                                yCorrectedFlow = ResultsHeadCorPump(1)
                                                FORMGraph.GraphSeriesAddPoint(SeriesNewCor(SeriesCtr), xFlow1, yCorrectedFlow, True)
                                            End If
                                        Else
                                            xFlow1 = PreviousFlowPump(Ctr)
                                            yFlow1 = PreviousHeadPump(Ctr)
                                        End If
                                    Case 0
                                        If xFlow <= Flow2 Then
                                            xFlow1 = xFlow
                                            ' Here the head, not the flow, is multiplied by Ctr at
                                            ' the same flow.
                                            yFlow1 = ResultsDP(1) * Ctr
                                            PreviousFlowPump(Ctr) = xFlow
                                            PreviousHeadPump(Ctr) = ResultsDP(1) * Ctr

                                            FORMGraph.GraphSeriesAddPoint(SeriesNew(SeriesCtr), xFlow1, yFlow1, True)
                                            AORPORProc.ProcessPoints(JctIndex(Ctr), SeriesNew(SeriesCtr), PumpSpeed, False)

                                            If ShowCorrectedCurves = True Then
                                                yCorrectedFlow = ResultsHeadCorPump(1) * Ctr
                                                FORMGraph.GraphSeriesAddPoint(SeriesNewCor(SeriesCtr), xFlow1, yCorrectedFlow, True)
                                            End If
                                        Else
                                            xFlow1 = PreviousFlowPump(Ctr)
                                            yFlow1 = PreviousHeadPump(Ctr)
                                        End If
                                End Select
                            End If
                            SeriesCtr = SeriesCtr + 1
                        Next
                    Else

                        For Ctr = 1 To PumpCount
                            If xFlow <= Flow2 * PumpCount Then
                                If pFlow(Ctr) <= pKp(Ctr) Or pKp(Ctr) <= 0 Then
                                    xFlow1 = pFlow(Ctr)
                                    yFlow1 = ResultsDP(Ctr)
                                    PreviousFlowPump(Ctr) = pFlow(Ctr)
                                    PreviousHeadPump(Ctr) = ResultsDP(Ctr)

                                    FORMGraph.GraphSeriesAddPoint(SeriesNew(Ctr - 1), xFlow1, yFlow1, True)
                                    AORPORProc.ProcessPoints(JctIndex(Ctr), SeriesNew(Ctr - 1), PumpSpeed, False)

                                    If ShowCorrectedCurves = True Then
                                        yCorrectedFlow = ResultsHeadCorPump(Ctr)
                                        FORMGraph.GraphSeriesAddPoint(SeriesNewCor(Ctr - 1), xFlow1, yCorrectedFlow, True)
                                    End If
                                Else
                                    xFlow1 = PreviousFlowPump(Ctr)
                                    yFlow1 = PreviousHeadPump(Ctr)
                                End If
                            Else
                                xFlow1 = PreviousFlowPump(Ctr)
                                yFlow1 = PreviousHeadPump(Ctr)
                            End If
                        Next
                        SeriesCtr = SeriesCtr + 1

                    End If
                Next

                'add series to graph
                SeriesNumber = 1
                If ShowOriginalCurves = True Then
                    For Each NewSeries In SeriesNew
                        If NewSeries.Points.Count > 0 And ShowOriginalCurve(SeriesNumber) = True Then
                            Select Case PumpSpeed
                                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                                    NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Uncorrected:FULL:100%"
                                    Draw = True
                                Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                                    NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Uncorrected:Min:" & JctObj(JctIndex(SeriesNumber)).JPump.MinPumpSpeed * 100 & "%"
                                    Draw = True
                                Case Else
                                    If PumpSpeedNow(SeriesNumber) <> 1 Then
                                        NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Uncorrected:A:" & PumpSpeedNow(SeriesNumber) * 100 & "%"
                                        Draw = True
                                    Else
                                        NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Uncorrected:A:100%"
                                        Draw = True
                                    End If
                            End Select

                            ' With identical curves, series beyond the first hold combinations
                            ' derived from pump 1, so only the first is kept here.
                            If EnableMisaVoFeatures Then
                                'Have to handle this different since pump 1 is calculated different from the other pumps when they are operating in parallel
                                If SeriesNumber > 1 And CalculateCatalogWithEquipment Then Draw = False
                            Else
                                If CalculateCatalogWithEquipment And PumpSpeed = Graph.AORPORProcessor.PumpSpeedEnum.None Then
                                    If PumpSpeedNow(SeriesNumber) <> 1 Then
                                        NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Uncorrected:A:" & PumpSpeedNow(SeriesNumber) * 100 & "%"
                                    Else
                                        ' Series n holds n identical pumps operating together.
                                        NewSeries.LegendText = "Pump Curve (" & SeriesNumber.ToString & " Operating)"
                                    End If
                                End If
                            End If

                            If Draw = True Then SeriesList.Add(NewSeries)
                        End If
                        SeriesNumber = SeriesNumber + 1
                    Next
                End If

                SeriesNumber = 1
                If ShowCorrectedCurves = True Then
                    For Each NewSeries In SeriesNewCor
                        If NewSeries.Points.Count > 0 And ShowCorrectedCurve(SeriesNumber) = True Then
                            Select Case PumpSpeed
                                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                                    NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Corrected:Full:100%"
                                Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                                    NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Corrected:Min:" & JctObj(JctIndex(SeriesNumber)).JPump.MinPumpSpeed * 100 & "%"
                                Case Else
                                    If PumpSpeedNow(SeriesNumber) <> 1 Then
                                        NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Corrected:A:" & PumpSpeedNow(SeriesNumber) * 100 & "%"
                                    Else
                                        NewSeries.LegendText = JctObj(JctIndex(SeriesNumber)).Number.ToString & ":Corrected:A:?"
                                    End If
                            End Select

                            SeriesList.Add(NewSeries)
                        End If
                        SeriesNumber = SeriesNumber + 1
                    Next
                End If

                'Finalize the pump curve info
                For Ctr = 1 To PumpCount
                    ' Runs only after every point has been passed to ProcessPoints for all pumps.
                    AORPORProc.FinalizePoints(JctIndex(Ctr), PumpSpeed, False)
                    If ShowCorrectedCurves Then
                    End If
                Next
            End With

        End If

        ' Drops the composite data so the next draw starts empty.
        CompositePumpCurveData = Nothing

        'update status
        Graph.FormGraphCancel.DisplayStatus("", True)
        Return SeriesList
    End Function
End Class
