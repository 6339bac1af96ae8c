' Builds the system-curve series for a pump-versus-system graph by solving the model again and
' again with the selected pumps forced to set design flows. It reads the form's controls for flow
' split method, series or parallel connection, units, flow range and data point count. It then
' saves copies of the pumps and of the listed control valves, changes the live junction objects,
' and steps through the flow points calling the solver. The averaged pump head rise at each point
' becomes the system curve. In the corrected mode it also fills PumpStationInfo and builds one
' correction series per pump. Both exits copy the saved junctions back, re-solve and reload
' archived output, and text is appended to CurveExplanationString along the way.
Imports DevExpress.XtraCharts

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form


#Region "Routine to change the Graph Data Series Value in Scatter Charts;  Pump vs. System Curve"


    ''' <summary>
    ''' Returns Nothing when PumpCalcList is empty. Returns an empty list when a solve fails, and in
    ''' that case ErrorFlag is True. Otherwise it returns the system series, or the corrected series
    ''' plus the per-pump correction series. The pump and control valve junctions are changed while
    ''' the method runs and are copied back from saved copies on both exits.
    ''' </summary>
    Friend Function DrawMultiplePumpSystemCurveOnlySystem(ShowOriginalCurves As Boolean, ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean) As List(Of Series)

#Region "Draw Multiple Pump System Curve;  Dim Statements"

        Dim MaxNumFlow As Integer
        Dim LoopMultiPumpIndex As Integer
        Dim LoopPumpIndex As Integer 'Pump; added for each pump of the multiple pumps
        Dim Unit1 As String
        Dim Unit2 As String
        Dim idx_Unit1 As Integer
        Dim idxUnits2 As Integer
        Dim LoopIntervalIndex As Integer
        Dim MaxIterFlow As Integer
        ' Scratch buffer indexed by junction index; each GetJctOutputVars call below overwrites
        ' it, so a value must be read before the next call.
        Dim jctOutputVList(GlobalDeclarations.MaxJctIndex) As Double

        Dim idxTemp As Integer
        Dim StartFlow As Single
        Dim StopFlow As Single
        Dim IntervalFlow As Single

        Dim GraphTitle As String
        Dim StatusText As String

        Dim SysTotalFlow As Double
        Dim GenerationMethodFlowSplitAverageFlow As Double

        'values shown in the curve explanation
        Dim pumpFlow3 As Double
        Dim pumpPress3 As Double
        Dim AvgPumpCorrection As Single
        Dim AvgPumpCorrectionFlow As Single

#End Region

        ' Series are only added after the flow loop finishes, so the failure path returns this
        ' list still empty.
        Dim newSeries As New List(Of Series)
        Dim seriesPumpForSystemCurve As Series
        Dim seriesPumpForSystemCurveCor As Series
        Dim seriesPumpForSystemCurveBC As List(Of Series)
        Dim MaxFlow_Renamed As Single
        Dim idxPump() As Integer
        Dim idxPumpStation() As Integer
        ' Pump count from the grid rows; every per-pump array below is sized NumPumps and used
        ' from index 1, leaving index 0 unused.
        Dim NumPumps As Integer = PumpCalcList.Count

        ' No pumps means nothing to solve; the caller gets Nothing rather than an empty list, and
        ' no junction has been changed yet.
        If NumPumps = 0 Then Return Nothing

        ReDim idxPump(NumPumps)
        ReDim idxPumpStation(NumPumps)
        Dim PumpFlowSplit(NumPumps) As Single
        Dim FlowRateEndOfCurve(NumPumps) As Single
        Dim PumpRunning(NumPumps) As Boolean

        Dim DensityAtPump(NumPumps) As Single
        Dim GravityAtPump(NumPumps) As Single
        Dim SpeedAtPump(NumPumps) As Single
        Dim IsInstalledInPumpingStation(NumPumps) As Boolean
        Dim JctObjTemp(NumPumps) As JunctionCommon
        Dim PumpConfigsSaved(NumPumps) As PumpConfig
        Dim LiftStationControlValvesTemp() As JunctionCommon
        Dim _FlowPerPumpXUnits(NumPumps) As Single
        Dim _PressPerPumpYUnits(NumPumps) As Single
        Dim _HeadPerPumpYUnits(NumPumps) As Single
        Dim _SystemCurveXUnits(NumPumps) As Single
        Dim _SystemCurveYUnits(NumPumps) As Single
        ' Written in the parallel branch for every pump at every flow point.
        Dim Plotted(NumPumps) As Boolean
        ' Always True here, so every explanation block guarded by ShowSing runs.
        Dim ShowSing As Boolean = True
        Dim CurveLabel As String = ""
        Dim GenerationFlowSplitMethodEnhanced As Boolean
        Dim GenerationFlowSplitMethodTraditional As Boolean

        ' Only index 1 selects the equal (traditional) split; any other index, including no
        ' selection (-1), selects the enhanced split.
        If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
            GenerationFlowSplitMethodEnhanced = False
            GenerationFlowSplitMethodTraditional = True
        Else
            GenerationFlowSplitMethodEnhanced = True
            GenerationFlowSplitMethodTraditional = False
        End If

        If ShowSing Then
            CurveLabel = "Number of Pumps in Composite Curve = " & NumPumps
            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveLabel = ""
        End If

        ' Slots 1..Count are used to match the 1-based loops below; when the list is empty the
        ' array stays unallocated and no loop touches it.
        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ReDim LiftStationControlValvesTemp(chklst_PvSControlValves.AFTList.Count)
        End If

        Dim CompositePumpCurveConnection As Integer
        ' Index 1 means parallel; any other index, including -1, falls through to series (0),
        ' which later drives only the first pump.
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            CompositePumpCurveConnection = 1
            If ShowSing Then CurveLabel = "Parallel"
        Else
            CompositePumpCurveConnection = 0
            If ShowSing Then CurveLabel = "Series"
        End If

        If ShowSing Then
            CurveLabel = "Pump Relationship: " & CurveLabel
            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveLabel = ""
        End If


        'Test
        ShowOriginalCurves = True
        ' Whatever the caller passed is replaced here; only the EnableMisaVoFeatures check below
        ' can switch to the corrected curves.
        ShowCorrectedCurves = False
        'end Test


        If EnableMisaVoFeatures Then
            ' A single row, or the composite item, asking for the corrected view is enough to
            ' switch the whole graph to corrected mode.
            For Each row In PumpCalcList
                If row.showCorrected Then
                    ShowOriginalCurves = False
                    ShowCorrectedCurves = True
                End If
            Next row
            If CompositeItem.showCorrected Then
                ShowOriginalCurves = False
                ShowCorrectedCurves = True
            End If
        End If


        LoopPumpIndex = 0
        For Each row In PumpCalcList
            LoopPumpIndex += 1
            ' Positions in idxPump follow the row order of PumpCalcList, starting at 1, and map
            ' each row's tag to its index in JctObj.
            idxPump(LoopPumpIndex) = JctIndexFromTag(row.Tag)


            If EnableMisaVoFeatures And ShowCorrectedCurves Then
                ' Station indexes are only filled in corrected mode; the PumpStationInfo lookups
                ' in the flow loop are guarded by the same condition, so they never read an
                ' unfilled slot.
                idxPumpStation(LoopPumpIndex) = _
                   GetPumpStationIndex(idxPump(LoopPumpIndex))
                IsInstalledInPumpingStation(LoopPumpIndex) = row.showCorrection
            End If


            ' PumpData is read by list position, so its order must match PumpCalcList. A value of
            ' zero or less later turns off the correction series for that pump.
            FlowRateEndOfCurve(LoopPumpIndex) = PumpData(LoopPumpIndex).FlowEndOfCurve
            ' Used as a per-pump done flag for the correction series: once True, no further
            ' end-of-curve point is added for that pump.
            PumpRunning(LoopPumpIndex) = False
            If ShowSing Then
                If String.IsNullOrEmpty(CurveLabel) Then
                    CurveLabel = "Pumps included in curve:"
                    CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                End If
                CurveLabel = vbTab & JctObj(idxPump(LoopPumpIndex)).NumberAndName(True, 1, True)

                CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            End If
        Next row
        ' Clears the label so the next IsNullOrEmpty-style checks and appends start fresh.
        If ShowSing Then CurveLabel = ""

        Dim rho As Single
        Dim idx_PipeInJctIndex As Integer


        'Compute density, gravity factor and speed at each pump
        '=============================================================
        SysTotalFlow = 0
        ' rho is overwritten for each pump, so after this loop it holds the last pump's density,
        ' and the unit-factor loop below uses that value for every pump.
        For LoopMultiPumpIndex = 1 To NumPumps


            If ComponentData.SystemData.VariableProperties = 0 Then ' Constant density
                rho = ComponentData.SystemData.Density * Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
            Else
                ' Math.Abs strips the sign stored with the pipe index; the first connected pipe is
                ' taken as the pump's pipe for density and flow.
                idx_PipeInJctIndex = Math.Abs(JctObj(idxPump(LoopMultiPumpIndex)).PipeIndex(1))
                rho = GetRhoAtJct(idxPump(LoopMultiPumpIndex), idx_PipeInJctIndex)
            End If
            GravityAtPump(LoopMultiPumpIndex) = CSng(rho * ComponentData.SystemData.Gravity * 0.0069444438888889)
            SpeedAtPump(LoopMultiPumpIndex) = GetPumpSpeedLocal(idxPump(LoopMultiPumpIndex), False)
            idx_PipeInJctIndex = Math.Abs(JctObj(idxPump(LoopMultiPumpIndex)).PipeIndex(1))
            ' Sums the current solved flows of each pump's first pipe before any design flow is
            ' changed; this total feeds the proportional split below.
            SysTotalFlow += PipeObj(idx_PipeInJctIndex).OutputFlowPipe
        Next

        If ShowSing Then
            CurveLabel = "Generation Method Flow Split: "
            If GenerationFlowSplitMethodEnhanced Then CurveLabel = CurveLabel & "Enhanced (Proportional to Operating Point Flows)" Else CurveLabel = CurveLabel & "Traditional (Equal)"
            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
        End If


        GenerationMethodFlowSplitAverageFlow = SysTotalFlow / NumPumps
        For LoopMultiPumpIndex = 1 To NumPumps

            ' The proportional split applies only to parallel pumps; series always uses
            ' 1/NumPumps. Example: pipe flows 30 and 10 give a total of 40 and splits of 0.75
            ' and 0.25, while the equal split with two pumps gives 0.5 each. When SysTotalFlow
            ' is zero, the equal split is used instead.
            If GenerationFlowSplitMethodEnhanced And CompositePumpCurveConnection = 1 And SysTotalFlow <> 0 Then
                idx_PipeInJctIndex = Math.Abs(JctObj(idxPump(LoopMultiPumpIndex)).PipeIndex(1))
                PumpFlowSplit(LoopMultiPumpIndex) = CSng((PipeObj(idx_PipeInJctIndex).OutputFlowPipe) / SysTotalFlow)
            Else
                PumpFlowSplit(LoopMultiPumpIndex) = CSng(1 / NumPumps)
            End If
        Next

        'Determine How Many Pump Curves Can Actually Exist
        '=================================================
        Dim PumpCurveExistFlag As Boolean = PumpCurveExists()

        'Save existing pump info state for later reset
        '=============================================
        Dim PumpCurveConstant As Boolean
        ' Evaluated before any junction is changed.
        PumpCurveConstant = CheckPumpCurvesIdentical()

        For LoopMultiPumpIndex = 1 To NumPumps


            ' Each pump gets a temporary junction marked as such and filled from the live pump.
            ' The loop below edits the live JctObj entries, and both exits copy these back to undo
            ' the edits.
            JctObjTemp(LoopMultiPumpIndex) = New JunctionCommon
            JctObjTemp(LoopMultiPumpIndex).InitializeJctType(JunctionCommon.JunctionType.Pump)
            With JctObjTemp(LoopMultiPumpIndex)
                .ThisIsATempObj = True
                .CopyMeFrom(JctObj(idxPump(LoopMultiPumpIndex)), JunctionCommon.ObjectType.Jct)
            End With


            PumpConfigsSaved(LoopMultiPumpIndex) = New PumpConfig()
            ' Keeps the current pump configuration next to the temporary copy; both exits set this
            ' entry back to Nothing during the restore.
            PumpConfigsSaved(LoopMultiPumpIndex) = JctObjTemp(LoopMultiPumpIndex).JPump.PumpConfig(JctObjTemp(LoopMultiPumpIndex).JPump.CurrentConfig)
        Next


        ' Control valves are saved the same way as pumps, because the valve settings below change
        ' their live ClosedType and SpecialCondition.
        For LoopIntervalIndex = 1 To chklst_PvSControlValves.AFTList.Count
            idxTemp = JctIndexFromTag(chklst_PvSControlValves.AFTList(LoopIntervalIndex - 1).Value)
            LiftStationControlValvesTemp(LoopIntervalIndex) = New JunctionCommon
            LiftStationControlValvesTemp(LoopIntervalIndex).InitializeJctType(JunctionCommon.JunctionType.ControlValve)
            LiftStationControlValvesTemp(LoopIntervalIndex).ThisIsATempObj = True
            LiftStationControlValvesTemp(LoopIntervalIndex).CopyMeFrom(JctObj(idxTemp), JunctionCommon.ObjectType.Jct)
        Next


        'Save output units selected on Graph Form
        '========================================
        Unit1 = cmb_PvSXUnits.AFTListSelectedNameText 'Flow
        Unit2 = cmb_PvSYUnits.AFTListSelectedNameText 'Pressure or head

        'Set output type for solving on Graph Form
        '=========================================
        idx_Unit1 = cmb_PVSFlowType.SelectedIndex 'Flow
        idxUnits2 = cmb_PvSPressureType.SelectedIndex 'Pressure or head

        'define data generation point parameters
        '=======================================
        MaxIterFlow = CommonNumbers.CInteger(DirectCast(cmb_PvSDataPoints, ComboBox).Text, False) - 1 'first data point is zero flow?
        ' MaxNumFlow can grow later to reach each pump's end-of-curve flow, while MaxIterFlow
        ' stays the count of requested intervals.
        MaxNumFlow = MaxIterFlow
        If ShowSing Then
            CurveLabel = "Curves shown as:"
            CurveLabel = CurveLabel & vbCr & vbTab & Junction_Mod.PressureParameterText(idxUnits2, 0, 0, False) & " in " & Unit2 & " vs."
            CurveLabel = CurveLabel & vbCr & vbTab & Junction_Mod.FlowParameterText(idx_Unit1, 0) & " in " & Unit1
            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
        End If

        Select Case CompositePumpCurveConnection
            Case 1 'parallel
                ' In parallel the range is stored per pump and scaled back up when written.
                ' Example: 30 to 330 with 3 pumps gives 10 to 110 per pump; the written flows are
                ' again 30 to 330.
                StartFlow = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False) / NumPumps
                StopFlow = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False) / NumPumps

            Case 0 'series
                StartFlow = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
                StopFlow = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)

        End Select

        ' Continuing the example, (110 - 10) / 10 gives an interval of 10, so the points are 10,
        ' 20, ... 110 per pump.
        IntervalFlow = (StopFlow - StartFlow) / MaxIterFlow
        If StartFlow = 0 Then
            If Not EnableMisaVoFeatures Then
                ' A zero start is moved up one interval, so the first solve is never at zero flow;
                ' with the example interval of 10 the first point becomes 10.
                StartFlow = IntervalFlow
            Else
                'For small total flow changes the interval flow above can become so small that
                'pump flow changes and significant head changes are not visible in graphed results
                StartFlow = StopFlow * 0.0001
            End If
        End If


        'set pump unit conversions
        '================
        For LoopMultiPumpIndex = 1 To NumPumps
            ' The factors built here use the temporary copy's FlowType, PressureType and units,
            ' which are the pump's settings before the loop changes them.
            With JctObjTemp(LoopMultiPumpIndex).JPump
                Select Case .FlowType

                    Case 0

                        Select Case idx_Unit1

                            Case 0
                                ' Index 0 of the flow type goes through CFS conversions and index
                                ' 1 through lbm/s; a mix of the two uses rho to move between them.
                                _FlowPerPumpXUnits(LoopMultiPumpIndex) = Convert_From_CFS(.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText)
                            Case 1
                                _FlowPerPumpXUnits(LoopMultiPumpIndex) = Convert_From_CFS(.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1) / rho)
                        End Select
                    Case 1

                        Select Case idx_Unit1


                            Case 0

                                _FlowPerPumpXUnits(LoopMultiPumpIndex) = Convert_from_lbm_s(.FlowUnits, -1) * (Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * rho)
                            Case 1
                                _FlowPerPumpXUnits(LoopMultiPumpIndex) = Convert_from_lbm_s(.FlowUnits, -1) * (Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1))

                        End Select

                End Select


                'map flow units such that the curve used in code base is converted to parameter units requested by user 
                Select Case idx_Unit1

                    Case 0
                        ' These factors scale station flows into the units used for the
                        ' PumpStationPipingdP data set and for its interpolation.
                        _SystemCurveXUnits(LoopMultiPumpIndex) = Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * rho
                    Case 1
                        _SystemCurveXUnits(LoopMultiPumpIndex) = Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
                End Select


                Select Case .PressureType

                    Case PressureDischargeType.HGL_difference

                        'define model pump's Pressure value
                        '-----------------------------------------------------------------------                     
                        Select Case idxUnits2


                            Case 0

                                _PressPerPumpYUnits(LoopMultiPumpIndex) = Convert_To_Feet(.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                            Case 1

                                ' Head from the pump's units is turned into pressure by
                                ' multiplying by GravityAtPump; the Differential branch below
                                ' divides by it to go the other way.
                                _PressPerPumpYUnits(LoopMultiPumpIndex) = Convert_To_Feet(.PressureUnits) * GravityAtPump(LoopMultiPumpIndex) * ConvertPressure(1.0, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)

                        End Select

                    Case PressureDischargeType.Differential

                        'define model pump's Pressure value
                        '-----------------------------------------------------------------------
                        Select Case idxUnits2

                            Case 0
                                _PressPerPumpYUnits(LoopMultiPumpIndex) = ConvertPressure(1.0, .PressureUnits, "", -1) / GravityAtPump(LoopMultiPumpIndex) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                            Case 1
                                _PressPerPumpYUnits(LoopMultiPumpIndex) = ConvertPressure(1.0, .PressureUnits, cmb_PvSYUnits.AFTListSelectedNameText, -1)
                        End Select

                End Select

                'map sys curve yunits 
                Select Case idxUnits2

                    Case 0
                        ' Both factors are per pump because GravityAtPump can differ when
                        ' properties vary; _SystemCurveYUnits later turns station dEGL and
                        ' PipingdH values into graph units.
                        _HeadPerPumpYUnits(LoopMultiPumpIndex) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / GravityAtPump(LoopMultiPumpIndex)
                        _SystemCurveYUnits(LoopMultiPumpIndex) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
                    Case 1
                        _SystemCurveYUnits(LoopMultiPumpIndex) = ConvertPressure(1.0, "", cmb_PvSYUnits.AFTListSelectedNameText, -1) * GravityAtPump(LoopMultiPumpIndex)
                        _HeadPerPumpYUnits(LoopMultiPumpIndex) = ConvertPressure(1.0, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)
                End Select
            End With
        Next


        If ShowSing Then
            CurveLabel = "Operating point for each pump:"
            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
        End If


        ' The operating point is read from the current results, before any design flow is forced,
        ' so it describes the model as last solved.
        If ShowSing Then
            LoopPumpIndex = 0
            'Get data for plot
            '------------------
            For Each row In PumpCalcList
                LoopPumpIndex += 1

                CurveLabel = vbTab & JctObj(idxPump(LoopPumpIndex)).NumberAndName(True, 1, True)
                Select Case idx_Unit1
                    Case 0
                        ' The output variable code is picked from the selected flow type so the
                        ' value comes back in Unit1.
                        GetJctOutputVars(jctOutputVList, 30, Unit1, 0, True, -1, False, 3, True)
                    Case 1
                        GetJctOutputVars(jctOutputVList, 29, Unit1, 0, True, -1, False, 3, True)
                End Select
                pumpFlow3 = jctOutputVList(idxPump(LoopPumpIndex))
                CurveLabel = CurveLabel & vbTab & CommonNumbers.FormattedNumber(pumpFlow3, pumpFlow3, pumpFlow3, -1) & " " & Unit1

                Select Case idxUnits2
                    Case 1
                        GetJctOutputVars(jctOutputVList, 6, Unit2, 0, True, -1, False, 3, True)
                    Case 0
                        GetJctOutputVars(jctOutputVList, 11, Unit2, 0, True, -1, False, 3, True)
                End Select
                ' The pump's value is negated so the head or pressure rise is reported as
                ' positive; the flow loop uses the same sign.
                pumpPress3 = -jctOutputVList(idxPump(LoopPumpIndex))
                CurveLabel = CurveLabel & vbTab & CommonNumbers.FormattedNumber(pumpPress3, pumpPress3, pumpPress3, -1) & " " & Unit2

                ' A split of 0.75 is reported as 75 percent of total flow.
                Dim pumpInOperatingPointPercent As Double = PumpFlowSplit(LoopPumpIndex) * 100
                CurveLabel = CurveLabel & vbTab & "Percent of total flow = " & CommonNumbers.FormattedNumber(pumpInOperatingPointPercent, pumpInOperatingPointPercent, pumpInOperatingPointPercent, -1)

                CurveExplanationString = CurveExplanationString & vbCr & CurveLabel

            Next
            CurveExplanationString = CurveExplanationString & vbCr

        End If


        Dim LoopPump As Pump

        ' In parallel every pump is switched to the graph's flow type and flow units, so the
        ' DesignFlowHead values written in the flow loop are in Unit1.
        If CompositePumpCurveConnection = 1 Then

            'Set flow type and flow units for each pump to menu settings
            '-----------------------------------------------------------------------------
            For LoopMultiPumpIndex = 1 To NumPumps
                LoopPump = JctObj(idxPump(LoopMultiPumpIndex)).JPump

                Select Case cmb_PVSFlowType.SelectedIndex

                    Case 0

                        LoopPump.PumpType = 1


                    Case 1

                        LoopPump.PumpType = 2
                End Select

                LoopPump.DesignFlowHeadUnits = Unit1
                ' Only the local reference is cleared; the changes stay on JctObj and are undone
                ' by the restore at the end.
                LoopPump = Nothing

            Next
        Else

            'first pump that shows its individual curve
            '---------------------------------------------
            LoopMultiPumpIndex = 1
            ' In series only the first pump takes the forced flow and is set to SpecialCondition
            ' 0; the others get 2 below.
            With JctObj(idxPump(LoopMultiPumpIndex)).JPump


                Select Case cmb_PVSFlowType.SelectedIndex

                    Case 0

                        .PumpType = 1

                    Case 1


                        .PumpType = 2

                End Select

                .DesignFlowHeadUnits = Unit1

                JctObj(idxPump(LoopMultiPumpIndex)).SpecialCondition = 0

                'all other pumps
                '----------------
            End With

            For LoopMultiPumpIndex = 2 To NumPumps
                ' Every pump after the first gets SpecialCondition 2, the same value given below
                ' to control valves treated as not controlling.
                JctObj(idxPump(LoopMultiPumpIndex)).SpecialCondition = 2

            Next

        End If


        If ShowSing Then
            CurveExplanationString = CurveExplanationString & vbCr
            CurveLabel = "PLOTTING SYSTEM CURVE"

            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveExplanationString = CurveExplanationString & vbCr
            CurveLabel = "Note that all pumps below are set to Fixed Flows at the flow rates reported below."

            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveLabel = "The resulting Head Rise across each pump at the Fixed Flow is also reported below."

            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveLabel = "The Head Rise across each pump equals the system curve Head Loss at that flowrate through that pump."

            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveLabel = "The Head Loss values are averaged together to obtain the system curve "

            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
            CurveExplanationString = CurveExplanationString & vbCr
        End If


        For LoopIntervalIndex = 1 To chklst_PvSControlValves.AFTList.Count
            idxTemp = JctIndexFromTag(chklst_PvSControlValves.AFTList(LoopIntervalIndex - 1).Value)
            With chklst_PvSControlValves
                ' These changes go onto the live JctObj; the valve copies saved earlier undo them
                ' on both exits.
                If .GetItemChecked(LoopIntervalIndex - 1) Then 'not controlling
                    'Code base assumes a lone control valve in a system will adjust its state to control a setting
                    'In a pump system curve, each control valve must be explicitily coded to control, or not control
                    'Code system to consider a valve not controlling when checked;  valve will be full open
                    With JctObj(idxTemp)
                        .JControlValve.ClosedType = ClosedType_EnumList.FullOpen
                        .SpecialCondition = 2
                    End With
                    If ShowSing Then
                        CurveLabel = "Control valve "
                        CurveLabel = CurveLabel & JctObj(idxTemp).NumberAndName(True, 1, True)
                        CurveLabel = CurveLabel & " treated as not controlling and in Full Open state."
                        CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                    End If


                Else   'controlling
                    ' An unchecked valve only has its ClosedType changed; its SpecialCondition
                    ' keeps its current value.
                    JctObj(idxTemp).JControlValve.ClosedType = ClosedType_EnumList.NeverFail

                    If ShowSing Then
                        CurveLabel = "Control valve "
                        CurveLabel = CurveLabel & JctObj(idxTemp).NumberAndName(True, 1, True)
                        CurveLabel = CurveLabel & " treated as controlling and in Never Fail state (will add pressure if necessary)."
                        CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                    End If
                End If
            End With
        Next


        'Loop through pump curve flow points/parameters (for Each pump if multiple pumps)
        '================================================================================
        Dim FlowMaxBC As Single
        MaxNumFlow = MaxIterFlow
        FlowMaxBC = 0

        Dim flowLoopOrig As Single
        Dim FlowToWrite As Single
        Dim SystemPressToWrite As Single
        Dim SystemCorPressToWrite As Single
        Dim NumFlowPointsBC As Integer

        ' In corrected mode the loop may need to run past the requested range so that each pump's
        ' end-of-curve flow is reached.
        If EnableMisaVoFeatures And ShowCorrectedCurves Then
            For LoopMultiPumpIndex = 1 To NumPumps
                If FlowRateEndOfCurve(LoopMultiPumpIndex) > 0 Then
                    ' Finds the vertex that reaches the end-of-curve flow. Example: end of curve
                    ' 120, one parallel pump, split 0.5, 2 pumps, start 10, interval 10 gives (120
                    ' - 10) / 10 + 1 = 12, which raises MaxNumFlow from 10 to 12.
                    NumFlowPointsBC = CInt((FlowRateEndOfCurve(LoopMultiPumpIndex) * JctObj(idxPump(LoopMultiPumpIndex)).JPump.NumberParallelPumps / (PumpFlowSplit(LoopMultiPumpIndex) * NumPumps) - StartFlow) / IntervalFlow + 1)
                    If NumFlowPointsBC > MaxNumFlow Then
                        MaxNumFlow = NumFlowPointsBC
                    End If
                    ' FlowMaxBC keeps the largest end-of-curve flow of the pumps with a positive
                    ' value.
                    If FlowMaxBC < FlowRateEndOfCurve(LoopMultiPumpIndex) Then
                        FlowMaxBC = FlowRateEndOfCurve(LoopMultiPumpIndex)
                    End If
                End If
            Next
        End If

        StatusText = "Please wait. Generating pump curve vs. system curve. " & vbCr
        Graph.FormGraphCancel.DisplayStatus(StatusText, True)
        seriesPumpForSystemCurve = FORMGraph.GraphSeriesSwiftNew()
        seriesPumpForSystemCurveCor = FORMGraph.GraphSeriesSwiftNew()
        seriesPumpForSystemCurveBC = New List(Of Series)
        ' One correction series per pump, addressed by pump index minus 1, created even for pumps
        ' whose series is never shown.
        For LoopSeriesIndex As Integer = 1 To NumPumps
            seriesPumpForSystemCurveBC.Add(FORMGraph.GraphSeriesSwiftNew())
        Next

        If EnableMisaVoFeatures And ShowCorrectedCurves Then

            For Each pumpStationItem As PumpStationClass In PumpStationInfo

                With pumpStationItem
                    ' Arrays are sized MaxNumFlow + 1 so that vertex indexes 1..MaxNumFlow + 1
                    ' fit; slot 0 is unused.
                    .NumFlowPoints = MaxNumFlow + 1
                    ReDim .FlowPoint(MaxNumFlow + 1)
                    ReDim .PipingdH(MaxNumFlow + 1)
                    ReDim .dEGL(MaxNumFlow + 1)
                    ReDim .PumpdH(MaxNumFlow + 1)
                    ReDim .SystemdH(MaxNumFlow + 1)

                    .PumpStationPipingdP = New RawDataSet
                    ' Seeds each station's piping data with a zero-flow, zero-loss point before
                    ' any solved points are appended, which gives the interpolation below a lower
                    ' anchor.
                    .PumpStationPipingdP.AddXYData(0, 0, 1, 0, False)
                End With

            Next
        End If


        ' Runs MaxNumFlow + 1 solves; only the first MaxIterFlow + 1 go into the main curves, and
        ' any extra ones feed only the correction series.
        For LoopVertIndex As Integer = 1 To MaxNumFlow + 1
            flowLoopOrig = Convert.ToSingle(LoopVertIndex - 1) * IntervalFlow + StartFlow

            Select Case CompositePumpCurveConnection

                Case 1 'parallel
                    ' Holds the pump count and is used below as the divisor that averages the
                    ' summed head rise.
                    MaxFlow_Renamed = NumPumps

                    For LoopMultiPumpIndex = 1 To NumPumps
                        Plotted(LoopMultiPumpIndex) = True
                    Next

                    For LoopMultiPumpIndex = 1 To NumPumps

                        ' Splits the per-pump flow by share and by the number of parallel pumps in
                        ' the junction. Example: flow 20, 2 pumps, split 0.75 and one parallel
                        ' pump gives 30; split 0.25 gives 10. Because the splits add to 1, the
                        ' pumps always total 40.
                        JctObj(idxPump(LoopMultiPumpIndex)).JPump.DesignFlowHead = PumpFlowSplit(LoopMultiPumpIndex) * NumPumps * flowLoopOrig / JctObj(idxPump(LoopMultiPumpIndex)).JPump.NumberParallelPumps


                    Next

                Case 0 'series

                    ' In series the whole flow goes through the first pump; a junction holding
                    ' several pumps gets the flow divided among them.
                    If JctObj(idxPump(1)).JPump.NumPumps > 1 Then
                        JctObj(idxPump(1)).JPump.DesignFlowHead = flowLoopOrig / JctObj(idxPump(1)).JPump.NumPumps
                    Else
                        JctObj(idxPump(1)).JPump.DesignFlowHead = flowLoopOrig
                    End If
            End Select


            ' The title is passed to the solver along with the status line showing progress
            ' through MaxNumFlow + 1 points.
            GraphTitle = " Pump vs. System Curve, Plot Point # = " & ToSTR(LoopVertIndex) & ", Flow = " & ToSTR(flowLoopOrig) & " " & cmb_PvSXUnits.AFTListSelectedNameText
            Graph.FormGraphCancel.DisplayStatus(StatusText & " Point " & ToSTR(LoopVertIndex) & " of " & ToSTR(MaxNumFlow + 1) & ", Flow = " & ToSTR(flowLoopOrig) & " " & cmb_PvSXUnits.AFTListSelectedNameText & " .", True)

            ' Solve system
            Application.DoEvents()
            SolveMod.RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, GraphTitle)

            ' A failed solve jumps to the cleanup label, so the If that follows always finds
            ' ErrorFlag False.
            If ErrorFlag Then
                GoTo CancelGraph
            End If

            If Not ErrorFlag Then


                ' Both totals restart at zero for each flow point and collect one term per pump in
                ' parallel, or one term from the first pump in series.
                Dim pumpDeltaPress As Single = 0
                Dim pumpDeltaHead As Single = 0
                Select Case CompositePumpCurveConnection
                    Case 1

                        For LoopMultiPumpIndex = 1 To NumPumps
                            Select Case idxUnits2
                                Case 1

                                    GetJctOutputVars(jctOutputVList, 6, Unit2, 0, True, -1, False, 3, True)
                                Case 0

                                    GetJctOutputVars(jctOutputVList, 11, Unit2, 0, True, -1, False, 3, True)
                            End Select


                            ' Adds the negated output of each pump, so the total is the sum of
                            ' head or pressure rises. Example: outputs -50 and -54 give 104,
                            ' averaged later to 52.
                            pumpDeltaPress = CSng(pumpDeltaPress - jctOutputVList(idxPump(LoopMultiPumpIndex)))
                            If ShowSing Then
                                ' Multiplying back by the parallel pump count gives the junction's
                                ' total flow, which equals split times NumPumps times the vertex
                                ' flow.
                                Dim flowPump1 As Single = JctObj(idxPump(LoopMultiPumpIndex)).JPump.DesignFlowHead * JctObj(idxPump(LoopMultiPumpIndex)).JPump.NumberParallelPumps
                                Dim pressPump1 = -jctOutputVList(idxPump(LoopMultiPumpIndex))

                                CurveLabel = "Pump " & JctObj(idxPump(LoopMultiPumpIndex)).NumberAndName(True, 1, True) & ", Flow = " & CommonNumbers.FormattedNumber(flowPump1, flowPump1, flowPump1, -1) & " " & Unit1
                                CurveLabel = CurveLabel & ", Pressure/Head = " & CommonNumbers.FormattedNumber(pressPump1, pressPump1, pressPump1, -1) & " " & Unit2
                                CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                            End If


                            If EnableMisaVoFeatures And ShowCorrectedCurves Then
                                ' Values are fetched with an empty unit string; the report below
                                ' labels the resulting differences in feet.
                                GetJctOutputVars(jctOutputVList, 11, "", 0, False, -1, False, 3, True)
                                Dim pumpStation As PumpStationClass = PumpStationInfo(idxPumpStation(LoopMultiPumpIndex))

                                pumpStation.FlowPoint(LoopVertIndex) = JctObj(idxPump(LoopMultiPumpIndex)).JPump.DesignFlowHead * JctObj(idxPump(LoopMultiPumpIndex)).JPump.NumberParallelPumps

                                pumpStation.SystemdH(LoopVertIndex) = CSng(-jctOutputVList(idxPump(LoopMultiPumpIndex)))

                                ' The variable code used for the inlet depends on whether the
                                ' station inlet is the pump junction itself.
                                If pumpStation.InletJctIndex = idxPump(LoopMultiPumpIndex) Then
                                    GetJctOutputVars(jctOutputVList, 9, "", pumpStation.InletJctIndex, False, -1, False, 3, True)
                                Else
                                    GetJctOutputVars(jctOutputVList, 10, "", pumpStation.InletJctIndex, False, -1, False, 3, True)
                                End If
                                Dim pumpInletPressHGL As Single = CSng(jctOutputVList(pumpStation.InletJctIndex))
                                GetJctOutputVars(jctOutputVList, 9, "", pumpStation.OutletJctIndex, False, -1, False, 3, True)
                                ' dEGL is the outlet value minus the inlet value and PipingdH is
                                ' what is left of the pump's rise. Example: rise 60, outlet 150,
                                ' inlet 100 gives dEGL 50 and PipingdH 10.
                                pumpStation.dEGL(LoopVertIndex) = CSng(jctOutputVList(pumpStation.OutletJctIndex) - pumpInletPressHGL)
                                pumpStation.PipingdH(LoopVertIndex) = pumpStation.SystemdH(LoopVertIndex) - pumpStation.dEGL(LoopVertIndex)
                                ' When the station is the pump alone there is no station piping,
                                ' so all of the rise is counted as system rise and the piping loss
                                ' is zero.
                                If pumpStation.InletJctIndex = pumpStation.OutletJctIndex And pumpStation.InletJctIndex = idxPump(LoopMultiPumpIndex) Then
                                    pumpStation.dEGL(LoopVertIndex) = pumpStation.SystemdH(LoopVertIndex)
                                    pumpStation.PipingdH(LoopVertIndex) = 0.0
                                End If

                                pumpDeltaHead = pumpDeltaHead + pumpStation.dEGL(LoopVertIndex) * _SystemCurveYUnits(LoopMultiPumpIndex)


                                ' Points are stored with flow in _SystemCurveXUnits and loss
                                ' multiplied by gravity; the interpolation below divides gravity
                                ' back out.
                                pumpStation.PumpStationPipingdP.AddXYData(pumpStation.FlowPoint(LoopVertIndex) * _SystemCurveXUnits(LoopMultiPumpIndex),
                                                                         pumpStation.PipingdH(LoopVertIndex) * GravityAtPump(LoopMultiPumpIndex), 1, 0, False)

                                If FlowRateEndOfCurve(LoopMultiPumpIndex) > 0 Then
                                    ' A solved point is plotted only inside the requested total
                                    ' range (with 0.01 slack) and at or below the end-of-curve
                                    ' flow. Example: interval 10, 10 intervals and 2 pumps give a
                                    ' limit of 200.01.
                                    If pumpStation.FlowPoint(LoopVertIndex) <= IntervalFlow * MaxIterFlow * NumPumps + 0.01 And
                                       pumpStation.FlowPoint(LoopVertIndex) <=
                                       FlowRateEndOfCurve(LoopMultiPumpIndex) Then

                                        FORMGraph.GraphSeriesAddPoint(seriesPumpForSystemCurveBC(LoopMultiPumpIndex - 1), pumpStation.FlowPoint(LoopVertIndex),
                                                                      pumpStation.PipingdH(LoopVertIndex) * _SystemCurveYUnits(LoopMultiPumpIndex), True)

                                        ' When the station flow reaches the end-of-curve flow
                                        ' within 0.01, the pump is marked done and no
                                        ' interpolated point is added.
                                        If pumpStation.FlowPoint(LoopVertIndex) >= FlowRateEndOfCurve(LoopMultiPumpIndex) - 0.01 Then PumpRunning(LoopMultiPumpIndex) = True
                                    Else
                                        ' The first point past the end-of-curve flow instead adds
                                        ' one interpolated point at exactly that flow, then sets
                                        ' the done flag so no more points are added for this pump.
                                        If Not PumpRunning(LoopMultiPumpIndex) Then

                                            ' Interpolates the stored piping loss at the
                                            ' end-of-curve flow. Dividing by gravity undoes the
                                            ' factor applied when storing, so this point matches
                                            ' the scale of the directly plotted PipingdH values.
                                            Dim BCAdjustedPressure As Double = pumpStation.PumpStationPipingdP.GetInterpolatedValue(
                                               FlowRateEndOfCurve(LoopMultiPumpIndex) * _SystemCurveXUnits(LoopMultiPumpIndex), 1, True, False, 0) *
                                               _SystemCurveYUnits(LoopMultiPumpIndex) / GravityAtPump(LoopMultiPumpIndex)


                                            FORMGraph.GraphSeriesAddPoint(seriesPumpForSystemCurveBC(LoopMultiPumpIndex - 1), FlowRateEndOfCurve(LoopMultiPumpIndex), CSng(BCAdjustedPressure), True)
                                            PumpRunning(LoopMultiPumpIndex) = True
                                        End If
                                    End If
                                End If
                                If ShowSing Then
                                    CurveLabel = "  Pump piping dH = " & CommonNumbers.FormattedNumber(pumpStation.PipingdH(LoopVertIndex), pumpStation.PipingdH(LoopVertIndex), pumpStation.PipingdH(LoopVertIndex), -1) & " feet"
                                    CurveLabel = CurveLabel & ", System piping dH = " & CommonNumbers.FormattedNumber(pumpStation.dEGL(LoopVertIndex), pumpStation.dEGL(LoopVertIndex), pumpStation.dEGL(LoopVertIndex), -1) & " feet"
                                    Dim pumpCorPressDH As Double = pumpStation.dEGL(LoopVertIndex) * _SystemCurveYUnits(LoopMultiPumpIndex)
                                    CurveLabel = CurveLabel & ", " & " Corrected Pressure/Head = " & CommonNumbers.FormattedNumber(pumpCorPressDH, pumpCorPressDH, pumpCorPressDH, -1) & " " & Unit2
                                    CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                                End If
                            End If
                        Next
                    ' Series reads only the first pump, the one given the forced flow, so no
                    ' averaging is needed.
                    Case 0
                        Select Case idxUnits2

                            Case 1

                                GetJctOutputVars(jctOutputVList, 6, Unit2, 0, True, -1, False, 3, True)


                            Case 0

                                GetJctOutputVars(jctOutputVList, 11, Unit2, 0, True, -1, False, 3, True)


                        End Select
                        pumpDeltaPress = CSng(pumpDeltaPress - jctOutputVList(idxPump(1)))

                        If EnableMisaVoFeatures And ShowCorrectedCurves Then
                            GetJctOutputVars(jctOutputVList, 11, "", 0, False, -1, False, 3, True)
                            Dim pumpStation As PumpStationClass = PumpStationInfo(idxPumpStation(1))

                            pumpStation.FlowPoint(LoopVertIndex) = JctObj(idxPump(1)).JPump.DesignFlowHead * JctObj(idxPump(1)).JPump.NumberParallelPumps

                            pumpStation.SystemdH(LoopVertIndex) = CSng(-jctOutputVList(idxPump(1)))

                            If pumpStation.InletJctIndex = idxPump(1) Then
                                GetJctOutputVars(jctOutputVList, 9, "", pumpStation.InletJctIndex, False, -1, False, 3, True)
                            Else
                                GetJctOutputVars(jctOutputVList, 10, "", pumpStation.InletJctIndex, False, -1, False, 3, True)
                            End If
                            Dim pumpInletPressHGL As Single = CSng(jctOutputVList(pumpStation.InletJctIndex))
                            GetJctOutputVars(jctOutputVList, 9, "", pumpStation.OutletJctIndex, False, -1, False, 3, True)
                            pumpStation.dEGL(LoopVertIndex) = CSng(jctOutputVList(pumpStation.OutletJctIndex) - pumpInletPressHGL)
                            pumpStation.PipingdH(LoopVertIndex) = pumpStation.SystemdH(LoopVertIndex) - pumpStation.dEGL(LoopVertIndex)
                            If pumpStation.InletJctIndex = pumpStation.OutletJctIndex And pumpStation.InletJctIndex = idxPump(1) Then
                                pumpStation.dEGL(LoopVertIndex) = pumpStation.SystemdH(LoopVertIndex)
                                pumpStation.PipingdH(LoopVertIndex) = 0.0
                            End If
                            pumpDeltaHead = pumpDeltaHead + pumpStation.dEGL(LoopVertIndex) * _SystemCurveYUnits(1)

                            pumpStation.PumpStationPipingdP.AddXYData(pumpStation.FlowPoint(LoopVertIndex) * _SystemCurveXUnits(1),
                                                                        pumpStation.PipingdH(LoopVertIndex) * GravityAtPump(1), 1, 0, False)

                            If FlowRateEndOfCurve(1) > 0 Then
                                ' Unlike the parallel test, the range limit here is not multiplied
                                ' by the pump count.
                                If pumpStation.FlowPoint(LoopVertIndex) <= IntervalFlow * MaxIterFlow + 0.01 And
                                   pumpStation.FlowPoint(LoopVertIndex) <=
                                   FlowRateEndOfCurve(1) Then
                                    FORMGraph.GraphSeriesAddPoint(seriesPumpForSystemCurveBC(0), pumpStation.FlowPoint(LoopVertIndex), pumpStation.PipingdH(LoopVertIndex) * _SystemCurveYUnits(1), True)


                                    ' Here the done flag needs exact equality between the vertex
                                    ' flow and the end-of-curve flow; otherwise the interpolated
                                    ' end point is added at the first vertex past it.
                                    If flowLoopOrig = FlowRateEndOfCurve(1) Then PumpRunning(1) = True
                                Else
                                    If Not PumpRunning(1) Then


                                        Dim BCAdjustedPressure As Double = pumpStation.PumpStationPipingdP.GetInterpolatedValue(
                                            FlowRateEndOfCurve(1) * _SystemCurveXUnits(1), 1, True, False, 0) *
                                            _SystemCurveYUnits(1) / GravityAtPump(1)

                                        FORMGraph.GraphSeriesAddPoint(seriesPumpForSystemCurveBC(0), FlowRateEndOfCurve(1), CSng(BCAdjustedPressure), True)
                                        PumpRunning(1) = True
                                    End If

                                End If
                            End If
                            If ShowSing Then
                                CurveLabel = "  Pump piping dH = " & CommonNumbers.FormattedNumber(pumpStation.PipingdH(LoopVertIndex), pumpStation.PipingdH(LoopVertIndex), pumpStation.PipingdH(LoopVertIndex), -1) & " feet"
                                CurveLabel = CurveLabel & ", System piping dH = " & CommonNumbers.FormattedNumber(pumpStation.dEGL(LoopVertIndex), pumpStation.dEGL(LoopVertIndex), pumpStation.dEGL(LoopVertIndex), -1) & " feet"
                                Dim pumpCorPressDH As Double = pumpStation.dEGL(LoopVertIndex) * _SystemCurveYUnits(1)
                                CurveLabel = CurveLabel & ", " & " Corrected Pressure/Head = " & CommonNumbers.FormattedNumber(pumpCorPressDH, pumpCorPressDH, pumpCorPressDH, -1) & " " & Unit2
                                CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                            End If
                        End If
                End Select

                Select Case CompositePumpCurveConnection
                    Case 1
                        ' The parallel result is the average rise over the pumps, matching the
                        ' explanation text; the written flow is the per-pump flow times the pump
                        ' count.
                        SystemPressToWrite = pumpDeltaPress / MaxFlow_Renamed
                        If ShowCorrectedCurves Then
                            SystemCorPressToWrite = pumpDeltaHead / MaxFlow_Renamed
                        End If
                        FlowToWrite = flowLoopOrig * NumPumps
                        If ShowSing Then
                            pumpFlow3 = flowLoopOrig * NumPumps
                            pumpPress3 = pumpDeltaPress / MaxFlow_Renamed
                        End If
                    Case 0
                        ' Series writes the first pump's rise and the vertex flow unchanged.
                        SystemPressToWrite = pumpDeltaPress
                        If ShowCorrectedCurves Then
                            SystemCorPressToWrite = pumpDeltaHead
                        End If
                        FlowToWrite = flowLoopOrig
                        If ShowSing Then
                            pumpFlow3 = flowLoopOrig
                            pumpPress3 = pumpDeltaPress
                        End If
                End Select

                'Save x,y data for plot
                '------------------------
                If LoopVertIndex <= MaxIterFlow + 1 Then
                    FORMGraph.GraphSeriesAddPoint(seriesPumpForSystemCurve, FlowToWrite, SystemPressToWrite, True)
                    If ShowCorrectedCurves Then
                        FORMGraph.GraphSeriesAddPoint(seriesPumpForSystemCurveCor, FlowToWrite, SystemCorPressToWrite, True)
                    End If
                    If ShowSing Then
                        CurveLabel = "Graphed Data Point #" & LoopVertIndex & " Composite System Flow = " & CommonNumbers.FormattedNumber(pumpFlow3, pumpFlow3, pumpFlow3, -1)
                        CurveLabel = CurveLabel & vbCr & "Graphed Data Point #" & LoopVertIndex & " Composite System Pressure/Head = " & CommonNumbers.FormattedNumber(pumpPress3, pumpPress3, pumpPress3, -1) & " " & Unit2
                        CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                        If ShowCorrectedCurves Then
                            CurveLabel = "  Corrected Data Point #" & LoopVertIndex & " Composite System Pressure/Head = " & CommonNumbers.FormattedNumber(SystemCorPressToWrite, SystemCorPressToWrite, SystemCorPressToWrite, -1) & " " & Unit2
                            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                            CurveLabel = "  (Avg pump correction Pressure/Head = " & CommonNumbers.FormattedNumber(AvgPumpCorrection, AvgPumpCorrection, AvgPumpCorrection, -1) & " " & Unit2
                            CurveLabel = CurveLabel & " at flow = " & CommonNumbers.FormattedNumber(AvgPumpCorrectionFlow, AvgPumpCorrectionFlow, AvgPumpCorrectionFlow, -1) & " " & Unit1 & ")"
                            CurveExplanationString = CurveExplanationString & vbCr & CurveLabel
                        End If
                        CurveExplanationString = CurveExplanationString & vbCr
                    End If

                End If
            End If
        Next
        ' The plain system series is only returned when the corrected view is off; the corrected
        ' view replaces it.
        If ShowOriginalCurves And Not ShowCorrectedCurves Then
            seriesPumpForSystemCurve.LegendText = "System"
            newSeries.Add(seriesPumpForSystemCurve)
        End If

        If ShowCorrectedCurves Then
            seriesPumpForSystemCurveCor.LegendText = "System:Corrected"
            newSeries.Add(seriesPumpForSystemCurveCor)
            For j As Integer = 1 To NumPumps
                ' A pump's correction series is only returned when its row's showCorrection value
                ' was recorded for it; that flag is only set in corrected mode.
                If IsInstalledInPumpingStation(j) Then
                    seriesPumpForSystemCurveBC(j - 1).LegendText = JctObj(idxPump(j)).Number.ToString & ":PumpCorrection"
                    newSeries.Add(seriesPumpForSystemCurveBC(j - 1))
                End If
            Next
        End If


        StatusText = ""
        Graph.FormGraphCancel.DisplayStatus(StatusText, True)

        ' Copies each saved pump back into the live junction, undoing the flow type, units, design
        ' flow and SpecialCondition changes made above.
        For LoopPumpIndex = 1 To NumPumps

            With JctObj(idxPump(LoopPumpIndex))
                .CopyMeFrom(JctObjTemp(LoopPumpIndex), JunctionCommon.ObjectType.Jct)

                JctObjTemp(LoopPumpIndex) = Nothing

                PumpConfigsSaved(LoopPumpIndex) = Nothing
            End With
        Next


        'Take out temp control valve 
        For LoopMultiPumpIndex = 0 To chklst_PvSControlValves.AFTList.Count - 1
            idxTemp = JctIndexFromTag(chklst_PvSControlValves.AFTList(LoopMultiPumpIndex).Value)

            JctObj(idxTemp).CopyMeFrom(LiftStationControlValvesTemp(LoopMultiPumpIndex + 1), JunctionCommon.ObjectType.Jct)
            LiftStationControlValvesTemp(LoopMultiPumpIndex + 1) = Nothing

        Next


        'Set results back to original
        '=============================
        SetupBasicInternalJctArrays()

        GraphTitle = ""
        SolveMod.RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, GraphTitle)
        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)
        SortOutputByTag()

        Graph.FormGraphCancel.DisplayStatus("", True)

        ' ErrorFlag here holds the outcome of the restoring solve.
        Return newSeries

' Reached only through the GoTo after a failed solve, since the success path returns above.
CancelGraph: 'we exit here because a solve failed

        ' Also clears CompositePumpCurveData.
        CompositePumpCurveData = Nothing

        Graph.FormGraphCancel.DisplayStatus("", True)


        ' Same restore as the success path, so a failed point still leaves the pumps and valves as
        ' they were before the method ran.
        For LoopMultiPumpIndex = 1 To NumPumps

            With JctObj(idxPump(LoopMultiPumpIndex))
                .CopyMeFrom(JctObjTemp(LoopMultiPumpIndex), JunctionCommon.ObjectType.Jct)

                JctObjTemp(LoopMultiPumpIndex) = Nothing

                PumpConfigsSaved(LoopMultiPumpIndex) = Nothing
            End With
        Next


        'Take out temp control valve 
        For LoopMultiPumpIndex = 0 To chklst_PvSControlValves.AFTList.Count - 1
            idxTemp = JctIndexFromTag(chklst_PvSControlValves.AFTList(LoopMultiPumpIndex).Value)

            JctObj(idxTemp).CopyMeFrom(LiftStationControlValvesTemp(LoopMultiPumpIndex + 1), JunctionCommon.ObjectType.Jct)
            LiftStationControlValvesTemp(LoopMultiPumpIndex + 1) = Nothing

        Next


        SetupBasicInternalJctArrays()

        GraphTitle = ""
        SolveMod.RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, GraphTitle)
        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)
        SortOutputByTag()

        ' Set after the restoring solve, so the caller always sees a failure here whatever that
        ' solve returned; the returned list is empty.
        ErrorFlag = True
        Return newSeries


    End Function


#End Region


End Class
