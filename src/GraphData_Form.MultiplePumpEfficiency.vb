' Builds chart series of pump efficiency against flow for a group of pumps, and refreshes the flow
' shown for each system junction. DrawMultiplePumpSystemCurveOnlyEfficiency maps each entry of
' PumpCalcList to a junction index and gathers per-pump density, speed, flow shares, unit factors
' and end-of-curve flows. It then steps flow from the entered start to the entered end, sampling
' GetPumpEfficiency into one averaged series or one series per pump. Series with points and
' efficiency data go into the returned list. UpdateSystemJctFlowData reads each SystemJctData
' entry's flow in the selected type and units, from steady results or the transient output file,
' and rebuilds its list text.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Supplies the unit name for junction flows in UpdateSystemJctFlowData when it has a
    ''' selection; with no selection, preferred units 4 (volumetric) or 5 (weight) are used instead.
    ''' </summary>
    Public WithEvents cmb_SystemXUnits As AFTUnitComboBox

    ''' <summary>
    ''' Returns an empty list when PumpCalcList is empty or the composite efficiency box is not
    ''' checked; otherwise only series that received points and whose pump has efficiency data are
    ''' returned.
    ''' </summary>
    Friend Function DrawMultiplePumpSystemCurveOnlyEfficiency(ByRef ErrorFlag As Boolean) As List(Of DevExpress.XtraCharts.Series)

        Dim PvSSeriesList As New List(Of DevExpress.XtraCharts.Series)
        Dim StartFlow, EndFlow As Single
        Dim flow, FlowStep As Single
        Dim NumberSteps, BCdatapoint, EndDataPoint As Integer
        Dim y As Integer
        Dim flowunitstemp, pressureunitstemp As String
        Dim FlowTypeTemp, PressureTypeTemp As Integer
        Dim TArrayIndex As Integer
        Dim j As Integer
        ' Every per-pump array below is indexed 1 to NumPumpsList in PumpCalcList order, so
        ' element 0 is never filled.
        Dim NumPumpsList As Integer = PumpCalcList.Count
        Dim PumpCount, PumpNum As Integer
        Dim NumPumpsCurve As Integer
        Dim AvgDensity As Single
        Dim Total As Single
        Dim AvgPrevFlow As Double
        Dim TotalFlow As Double
        Dim CurveExists As Boolean
        Dim CheckPumpOptions As Boolean
        Dim FlowAdjust, FirstGood, OkToPlot As Boolean
        Dim TempIndex As Integer
        Dim SeriesNum As Integer
        Dim JctIdx() As Integer
        Dim TagArr(), PressArrUnadj(), AvgSpecificGravity(), VolumeArr(), HeadArr(), SpeedArray(), AvgSpeedRatio() As Single
        Dim OkToGraph(), FlowExtended() As Boolean
        Dim MisaVoEndFOC(), FlowAdjusted(), EffListArr(), TempFlowArr(), FlowAdjustedMisaVo() As Single
        Dim EffSeriesList As List(Of DevExpress.XtraCharts.Series)
        Dim PlotFlow, PlotEff As Single

        ' Nothing is allocated or cleared when there are no pumps, so CompositePumpCurveData and
        ' the status display are left as they were on this path.
        If NumPumpsList = 0 Then
            Return PvSSeriesList
        End If

        'initialize arrays
        ReDim TagArr(NumPumpsList)
        ' ReDim's bound is inclusive, so each array has NumPumpsList + 1 slots to allow the
        ' 1-based indexing.
        ReDim PressArrUnadj(NumPumpsList)
        ReDim JctIdx(NumPumpsList)
        ReDim AvgSpecificGravity(NumPumpsList)
        ReDim VolumeArr(NumPumpsList)
        ReDim HeadArr(NumPumpsList)
        ReDim SpeedArray(NumPumpsList)
        ReDim AvgSpeedRatio(NumPumpsList)
        ReDim OkToGraph(NumPumpsList)
        ReDim FlowExtended(NumPumpsList)
        ReDim MisaVoEndFOC(NumPumpsList)
        ReDim FlowAdjusted(NumPumpsList)
        ReDim EffListArr(NumPumpsList)
        ReDim TempFlowArr(NumPumpsList)
        ReDim FlowAdjustedMisaVo(NumPumpsList)

        'get pump rotational speeds
        FlowAdjust = True
        ' Generation method index 1 starts OkToPlot as False, which forces the equal flow shares
        ' below; any other method allows shares based on computed pipe flows.
        If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
            FirstGood = True
            OkToPlot = False
        Else
            FirstGood = False
            OkToPlot = True
        End If
        ' Curve type index 1 (PumpCount = 1) treats the entered flows as totals split across all
        ' pumps and combines the pumps; index 0 plots the first pump alone.
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            PumpCount = 1
        Else : PumpCount = 0
        End If
        'build maps to cross reference in pumpcalclist
        PumpNum = 0
        ' PumpNum is incremented before use, so JctIdx(1) belongs to the first pump in the list,
        ' matching the later 1-based loops.
        For Each PumpObj As GraphMultiPump In PumpCalcList
            PumpNum += 1
            JctIdx(PumpNum) = JctIndexFromTag(PumpObj.Tag)
        Next

        For j = 1 To NumPumpsList
            ' With constant properties the system density is converted to lbm/ft3; otherwise
            ' density is taken at the junction using the absolute index of its first connected
            ' pipe.
            If ComponentData.SystemData.VariableProperties = 0 Then
                AvgDensity = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
            Else : TArrayIndex = Math.Abs(JctObj(JctIdx(j)).PipeIndex(1))
                AvgDensity = GetRhoAtJct(JctIdx(j), TArrayIndex)
            End If

            ' This factor converts between head and pressure further down; for example density
            ' 62.4 with gravity 1 gives about 0.433.
            AvgSpecificGravity(j) = AvgDensity * ComponentData.SystemData.Gravity * 0.0069444438888889
            SpeedArray(j) = GetPumpSpeedLocal(JctIdx(j), False)

            'get total flow
            TArrayIndex = Math.Abs(JctObj(JctIdx(j)).PipeIndex(1))
            ' AvgPrevFlow sums the output flow of each pump's first pipe, and TotalFlow is that
            ' sum divided by the pump count.
            AvgPrevFlow += PipeObj(TArrayIndex).OutputFlowPipe
        Next

        TotalFlow = AvgPrevFlow / NumPumpsList

        'get speed ratios for read values
        For j = 1 To NumPumpsList
            ' Each pump's share of the summed flow; pipe flows of 30 and 10 give 0.75 and 0.25,
            ' while the fallback gives 0.5 each for two pumps.
            If OkToPlot And PumpCount = 1 Then
                TArrayIndex = Math.Abs(JctObj(JctIdx(j)).PipeIndex(1))
                AvgSpeedRatio(j) = PipeObj(TArrayIndex).OutputFlowPipe / AvgPrevFlow
            Else
                AvgSpeedRatio(j) = 1 / NumPumpsList
            End If
        Next

        CurveExists = PumpCurveExists()

        'see if all pumps are identical
        CheckPumpOptions = CheckPumpCurvesIdentical()

        'get units first
        flowunitstemp = cmb_PvSXUnits.AFTListSelectedNameText
        pressureunitstemp = cmb_PvSYUnits.AFTListSelectedNameText
        FlowTypeTemp = cmb_PVSFlowType.SelectedIndex
        PressureTypeTemp = cmb_PvSPressureType.SelectedIndex
        ' The point count minus one is the number of intervals; 11 points over 0 to 1000 give 10
        ' steps of 100. With one point the Single division yields Infinity or NaN rather than an
        ' exception.
        NumberSteps = CInteger(cmb_PvSDataPoints.Text, False) - 1

        BCdatapoint = NumberSteps

        If PumpCount = 1 Then
            ' In composite mode the per-pump range is the entered total divided by the pump count;
            ' 0 to 1000 with two pumps becomes 0 to 500.
            StartFlow = CSingle(txt_PvSFlowStart.Text, False, False) / NumPumpsList
            EndFlow = CSingle(txt_PvSFlowEnd.Text, False, False) / NumPumpsList
        Else
            StartFlow = CSingle(txt_PvSFlowStart.Text, False, False)
            EndFlow = CSingle(txt_PvSFlowEnd.Text, False, False)
        End If

        FlowStep = (EndFlow - StartFlow) / NumberSteps

        ' Computes per-pump conversion factors. TagArr maps the pump's own flow units to the
        ' graph's units. VolumeArr turns a graph flow into the value passed to GetPumpEfficiency,
        ' as ft3/s times density or as lbm/s. The pressure and head factors cross between head and
        ' pressure using that pump's factor.
        For TempIndex = 1 To NumPumpsList

            With JctObj(JctIdx(TempIndex)).JPump
                ' The pump's enum values are compared directly with combo box indexes, so the
                ' combo items must stay in enum order.
                Select Case .FlowType
                    Case Pump.PumpFlowTypeEnum.optPumpVolFlow
                        Select Case FlowTypeTemp
                            Case Pump.PumpFlowTypeEnum.optPumpVolFlow
                                TagArr(TempIndex) = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText)
                            Case Pump.PumpFlowTypeEnum.optPumpWtFlow
                                TagArr(TempIndex) = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1) / AvgDensity)
                        End Select
                    Case Pump.PumpFlowTypeEnum.optPumpWtFlow
                        Select Case FlowTypeTemp
                            Case Pump.PumpFlowTypeEnum.optPumpVolFlow
                                TagArr(TempIndex) = Convert_from_lbm_s(.FlowUnits, -1) * (Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * AvgDensity)
                            Case Pump.PumpFlowTypeEnum.optPumpWtFlow
                                TagArr(TempIndex) = Convert_from_lbm_s(.FlowUnits, -1) * Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
                        End Select
                End Select
                Select Case FlowTypeTemp
                    Case Pump.PumpFlowTypeEnum.optPumpVolFlow
                        VolumeArr(TempIndex) = Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * AvgDensity
                    Case Pump.PumpFlowTypeEnum.optPumpWtFlow
                        VolumeArr(TempIndex) = Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
                End Select

                Select Case .PressureType
                    Case Pump.PressureTypeEnum.optPumpHead
                        Select Case PressureTypeTemp
                            Case Pump.PressureTypeEnum.optPumpHead
                                PressArrUnadj(TempIndex) = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                            Case Pump.PressureTypeEnum.optPumpPressure
                                PressArrUnadj(TempIndex) = Convert_To_Feet(.PressureUnits) * AvgSpecificGravity(TempIndex) * ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)
                        End Select
                    Case Pump.PressureTypeEnum.optPumpPressure
                        Select Case PressureTypeTemp
                            Case Pump.PressureTypeEnum.optPumpHead
                                PressArrUnadj(TempIndex) = ConvertPressure(1, .PressureUnits, "", -1) / AvgSpecificGravity(TempIndex) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                            Case Pump.PressureTypeEnum.optPumpPressure
                                PressArrUnadj(TempIndex) = ConvertPressure(1, .PressureUnits, cmb_PvSYUnits.AFTListSelectedNameText, -1)
                        End Select
                End Select

                Select Case PressureTypeTemp
                    Case Pump.PressureTypeEnum.optPumpHead
                        HeadArr(TempIndex) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / AvgSpecificGravity(TempIndex)
                    Case Pump.PressureTypeEnum.optPumpPressure
                        HeadArr(TempIndex) = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)
                End Select
            End With

        Next

        'have to do separate frm flow loop
        '  need to have all EOC values
        '  need to get highest EOC
        For TempIndex = 1 To NumPumpsList

            'get local rotational speeds
            SpeedArray(TempIndex) = GetPumpSpeedLocal(JctIdx(TempIndex), False)

            ' OkToGraph becomes True only when the composite box is checked and the pump reports
            ' efficiency data; the final series filter relies on it.
            FlowExtended(TempIndex) = False
            OkToGraph(TempIndex) = False

            If (chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked) Then
                If (JctObj(JctIdx(TempIndex)).JPump.EfficiencyDataExists(0)) Then
                    OkToGraph(TempIndex) = True
                End If
            End If

            'get end of curve from pump object
            MisaVoEndFOC(TempIndex) = JctObj(JctIdx(TempIndex)).JPump.GetEndOfCurveAdjusted / TagArr(TempIndex)
        Next

        BCdatapoint = NumberSteps

        ' End-of-curve flows are in graph units (the pump's adjusted end divided by TagArr), and
        ' zero or less means no limit. BCdatapoint only grows. For example, start 0, step 50 and
        ' end-of-curve 620 give CInt(13.4) = 13, so 14 points run up to flow 650.
        If EnableMisaVoFeatures Then
            For TempIndex = 1 To NumPumpsList
                If MisaVoEndFOC(TempIndex) > 0.0# Then
                    If PumpCount = 1 Then
                        EndDataPoint = CInt((MisaVoEndFOC(TempIndex) - StartFlow) / (FlowStep * NumPumpsList) + 1)
                    Else
                        EndDataPoint = CInt((MisaVoEndFOC(TempIndex) - StartFlow) / FlowStep + 1)
                    End If
                    If EndDataPoint > BCdatapoint Then
                        BCdatapoint = EndDataPoint
                    End If
                End If
            Next
        End If

        ' An unchecked box adds no series, so the function returns an empty list after clearing
        ' shared data.
        Select Case chk_PvSShowCompositeEfficiencyCurve.CheckState
            Case System.Windows.Forms.CheckState.Unchecked

            Case System.Windows.Forms.CheckState.Checked
                EffSeriesList = New List(Of DevExpress.XtraCharts.Series)
                ' With EnableMisaVoFeatures each pump gets its own series, reached as
                ' EffSeriesList(TempIndex - 1); otherwise a single series at index 0 holds the
                ' averaged curve.
                If EnableMisaVoFeatures Then
                    For SeriesNum = 1 To NumPumpsList
                        EffSeriesList.Add(FORMGraph.GraphSeriesSwiftNew())
                    Next
                Else
                    EffSeriesList.Add(FORMGraph.GraphSeriesSwiftNew())
                End If

                'plot values to end of curve values
                For y = 1 To BCdatapoint + 1
                    ' Flow is recomputed from y on each pass, so clamping it in the averaged
                    ' branch does not carry into the next point.
                    flow = (y - 1) * FlowStep + StartFlow
                    Select Case PumpCount
                        Case 1
                            NumPumpsCurve = NumPumpsList
                            ' Each pump's flow is held at its end-of-curve once exceeded.
                            ' Efficiency is scaled to percent and negative results are clamped to
                            ' zero.
                            If EnableMisaVoFeatures Then
                                For TempIndex = 1 To NumPumpsList
                                    If flow > MisaVoEndFOC(TempIndex) And MisaVoEndFOC(TempIndex) > 0.0# Then
                                        FlowAdjustedMisaVo(TempIndex) = MisaVoEndFOC(TempIndex)
                                        FlowExtended(TempIndex) = True
                                    Else
                                        FlowAdjustedMisaVo(TempIndex) = flow
                                    End If
                                    FlowAdjusted(TempIndex) = JctObj(JctIdx(TempIndex)).JPump.GetPumpEfficiency(FlowAdjustedMisaVo(TempIndex) * VolumeArr(TempIndex), True) * 100.0F
                                    If FlowAdjusted(TempIndex) < 0.0# Then
                                        FlowAdjusted(TempIndex) = 0.0#
                                    End If
                                Next
                                For TempIndex = 1 To NumPumpsList
                                    ' A point is added only while flow stays within the entered
                                    ' total end and the pump's end-of-curve. Beyond that the last
                                    ' stored values are kept in PlotFlow and PlotEff but nothing
                                    ' is plotted.
                                    If flow <= EndFlow * NumPumpsList Then
                                        If FlowAdjustedMisaVo(TempIndex) <= MisaVoEndFOC(TempIndex) Then
                                            PlotFlow = FlowAdjustedMisaVo(TempIndex)
                                            PlotEff = FlowAdjusted(TempIndex)
                                            TempFlowArr(TempIndex) = FlowAdjustedMisaVo(TempIndex)
                                            EffListArr(TempIndex) = FlowAdjusted(TempIndex)
                                            FORMGraph.GraphSeriesAddPoint(EffSeriesList(TempIndex - 1), PlotFlow, PlotEff, True)
                                        Else
                                            PlotFlow = TempFlowArr(TempIndex)
                                            PlotEff = EffListArr(TempIndex)
                                        End If
                                    Else
                                        PlotFlow = TempFlowArr(TempIndex)
                                        PlotEff = EffListArr(TempIndex)
                                    End If
                                Next
                            Else
                                'loop through each pump for total flow and total pump efficiency
                                Total = 0.0#
                                ' Clamping reassigns flow itself, so later pumps and PlotFlow use
                                ' the lowest end-of-curve met so far. Share times pump count
                                ' scales the flow, so an equal share leaves it unchanged and 0.75
                                ' with two pumps gives 1.5 times the flow.
                                For TempIndex = 1 To NumPumpsList
                                    'can't call get pump efficiency if beyond end of curve
                                    If flow > MisaVoEndFOC(TempIndex) And MisaVoEndFOC(TempIndex) > 0.0# Then
                                        flow = MisaVoEndFOC(TempIndex)
                                    End If
                                    FlowAdjusted(TempIndex) = JctObj(JctIdx(TempIndex)).JPump.GetPumpEfficiency(AvgSpeedRatio(TempIndex) * NumPumpsList * flow * VolumeArr(TempIndex), True) * 100.0F
                                    If FlowAdjusted(TempIndex) < 0.0# Then
                                        FlowAdjusted(TempIndex) = 0.0#
                                    End If
                                    Total += FlowAdjusted(TempIndex)
                                Next
                                ' The X value is total flow and the Y value is mean efficiency;
                                ' flow 200 per pump with efficiencies 80 and 70 on two pumps plots
                                ' (400, 75).
                                PlotFlow = flow * NumPumpsList
                                PlotEff = Total / NumPumpsCurve
                                FORMGraph.GraphSeriesAddPoint(EffSeriesList(0), PlotFlow, PlotEff, True)
                            End If
                        Case 0
                            ' Single-pump mode always uses the first pump in the list, at the
                            ' per-pump flow without scaling.
                            TempIndex = 1
                            FlowAdjusted(TempIndex) = JctObj(JctIdx(TempIndex)).JPump.GetPumpEfficiency(flow * VolumeArr(TempIndex), True) * 100.0F
                            If FlowAdjusted(TempIndex) < 0.0# Then
                                FlowAdjusted(TempIndex) = 0.0#
                            End If
                            Total = FlowAdjusted(TempIndex)
                            PlotFlow = flow
                            PlotEff = Total
                            FORMGraph.GraphSeriesAddPoint(EffSeriesList(0), PlotFlow, PlotEff, True)
                    End Select
                Next

                TempIndex = 1
                ' Series are paired with pumps by position starting at 1, so the single averaged
                ' series is checked against the first pump's flag only. The legend shows junction
                ' number and speed as a percent; a speed of 0.9 reads "A:90%".
                For Each ser As DevExpress.XtraCharts.Series In EffSeriesList
                    If (ser.Points.Count > 0) And (OkToGraph(TempIndex) = True) Then
                        'set name based on jct number to match vs time graphs
                        ser.LegendText = JctObj(JctIdx(TempIndex)).Number.ToString & ":" &
                            "Efficiency:" & "A:" & CStr(SpeedArray(TempIndex) * 100.0F) & "%"
                        OkToPlot = True
                        ' When all pump curves are identical, only the first pump's series is
                        ' kept, since the others would duplicate it.
                        If (TempIndex > 1) And (CheckPumpOptions) Then
                            OkToPlot = False
                        End If
                        If OkToPlot = True Then
                            PvSSeriesList.Add(ser)
                        End If
                    End If
                    TempIndex += 1
                Next

        End Select

        'clean CompositePumpCurveData
        CompositePumpCurveData = Nothing
        ' CompositePumpCurveData is released and the status line cleared on every path past the
        ' empty-pump check.
        Graph.FormGraphCancel.DisplayStatus("", True)

        Return PvSSeriesList

    End Function

    ''' <summary>
    ''' Refreshes the flow, units and list text of each entry in SystemJctData, reading each
    ''' junction's flow in the chosen flow type and units.
    ''' </summary>
    Private Sub UpdateSystemJctFlowData()
        Dim JctIdx As Integer
        Dim JctFlowStr As String
        Dim GetFlow As Single
        Dim j As Integer
        ' GetJctOutputVars writes into this array at the junction's index, and only that element
        ' is read back.
        Dim JctFlow(MaxJctIndex) As Double

        For j = 1 To NumSystemJcts
            'check which index to report
            JctIdx = JctIndexFromTag(CInt(SystemJctData(j).Number))
            ' Flow type index 0 reads volumetric flow and index 1 reads weight flow.
            Select Case cmb_SystemFlowType.SelectedIndex
                Case 0
                    'vol flow type
                    If cmb_SystemXUnits.SelectedIndex >= 0 Then
                        JctFlowStr = cmb_SystemXUnits.AFTListSelectedNameText
                    Else
                        JctFlowStr = ComponentData.ParameterData.PreferredUnits(4)
                    End If

                    ' Steady runs read results directly. Transient runs open the output file
                    ' before each read and close it right after, so every open is paired with a
                    ' close per junction.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        GetJctOutputVars(JctFlow, PropertyCodes.Jct_VolumeFlowInLink_Code, JctFlowStr, JctIdx, True, -1, False, 3, True)
                    Else
                        'open transient file for binary reading
                        TransOutFile.OpenFile(False, -1, False)
                        GetJctOutputVars(JctFlow, PropertyCodes.Jct_VolumeFlowInLink_Code, JctFlowStr, JctIdx, True, 0, False, 3, True)
                        TransOutFile.CloseFile(False)
                    End If
                Case 1
                    'wt flow type
                    If cmb_SystemXUnits.SelectedIndex >= 0 Then
                        JctFlowStr = cmb_SystemXUnits.AFTListSelectedNameText
                    Else
                        JctFlowStr = ComponentData.ParameterData.PreferredUnits(5)
                    End If

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        GetJctOutputVars(JctFlow, PropertyCodes.Jct_WtFlowInLink_Code, JctFlowStr, JctIdx, True, -1, False, 3, True)
                    Else
                        'open transient file for binary reading
                        TransOutFile.OpenFile(False, -1, False)
                        GetJctOutputVars(JctFlow, PropertyCodes.Jct_WtFlowInLink_Code, JctFlowStr, JctIdx, True, 0, False, 3, True)
                        TransOutFile.CloseFile(False)
                    End If
            End Select

            GetFlow = JctFlow(JctIdx)
            ' The flow is formatted to six digits and stored with its unit name; both are then
            ' joined with the junction number and name into the list box text.
            SystemJctData(j).Flow = FormattedNumber(GetFlow, GetFlow, GetFlow, 6)
            SystemJctData(j).FlowUnits = JctFlowStr
            'update listbox
            SystemJctData(j).ListString = SystemJctData(j).Number & "  " & SystemJctData(j).JctName & "  " & "(" & SystemJctData(j).Flow & " " & SystemJctData(j).FlowUnits & ")"
        Next

    End Sub

End Class
