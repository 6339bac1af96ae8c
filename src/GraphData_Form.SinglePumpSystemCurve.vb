Imports DevExpress.XtraCharts

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Private Function DrawSinglePumpSystemCurveOnlySystem(ByVal ShowOriginalCurves As Boolean, ByVal ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean) As List(Of Series)
        'This routine keeps the pump's operating point fixed while varying the system requirements by varying flow rate (and, therefore,
        '    the pump head rise).
        'This routine uses these curves on the graph:
        '    1.  System curve pressure rise (or fall) at the various flow rates imposed on the pump
        '    2.  System curve corrected for the pump station piping (optional)
        '    3.  Pump station piping correction (optional)

        Dim s As Single, p1 As Single, p2 As Single, dp As Single
        Dim Flow As Double, PressOut As Double
        Dim SourceJunction As Integer
        Dim dE As Single
        Dim LastLoop As Integer
        Dim vj As Integer
        Dim pc As PumpConfig
        Dim JTempControlValve() As JunctionCommon
        Dim ValveIndex As Integer
        Dim JTempPump As JunctionCommon
        Dim ptr As Integer
        Dim NumberSystemCurves As Integer
        Dim FinalFlow As Single
        Dim ShowCorrection As Boolean
        Dim UnitFlow As String
        Dim UnitPressure2 As String
        Dim FlowType As Integer
        Dim PressureType As Integer
        Dim RHO As Single
        Dim Status As String
        Dim OptSpeed As Single
        Dim HeadAdd As Single
        Dim SysdH As Single
        Dim SHOWDETAIL As Boolean = True
        Dim i As Integer
        Dim a As String
        Dim ss As String
        Dim OutputList As List(Of Series) = New List(Of Series)
        Dim JctOutput(MaxJctIndex) As Double
        Dim FoundCurve As Boolean
        Dim SystemPumpCorrectionFound As Boolean
        Dim dEGLCalc As Single

        'INITIALIZE VARIABLES
        'Zero out the explaination string
        CurveExplanationString = ""

        'Fill temporary Junction objects.
        If chklst_PvSControlValves.AFTList.Count > 0 Then
            ' Sized to Count so that indices 1..Count hold the copies. Index 0 is never used,
            ' which is why the restore loops read vj + 1.
            ReDim JTempControlValve(chklst_PvSControlValves.AFTList.Count)    'Each control valve needs a temporary junction object.
        End If

        ValveIndex = 0

        'Are we plotting multiple pumps or only 1
        FoundCurve = PumpCurveExists()

        'Get the index of the selected pumping junction.
        SourceJunction = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False).Item(0).index

        ' ptr, ShowCorrection and FinalFlow are set only here. Otherwise they keep their default
        ' values of 0, False and 0.
        If (EnableMisaVoFeatures And ShowCorrectedCurves) Then
            ptr = GetPumpStationIndex(SourceJunction)
            ShowCorrection = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False).Item(0).showCorrection
            FinalFlow = PumpData(1).FlowEndOfCurve
        End If
        SystemPumpCorrectionFound = False

        If SHOWDETAIL Then
            Dim name As String = "Pump curve for pump: " & JctObj(SourceJunction).NumberAndName(True, 1, True)
            CurveExplanationString = CurveExplanationString & vbCr & name
        End If

        'Initialize a Temp object
        JTempPump = New JunctionCommon
        JTempPump.InitializeJctType(17)
        JTempPump.ThisIsATempObj = True
        ' This copy is taken before the pump's type, units and design flow are changed below. Both
        ' exit paths restore the pump from it.
        JTempPump.CopyMeFrom(JctObj(SourceJunction), 5)
        pc = New PumpConfig
        pc = JTempPump.JPump.PumpConfig(JTempPump.JPump.CurrentConfig)

        'Save a copy of each control valve for restoring it afterwards.
        For i = 1 To chklst_PvSControlValves.AFTList.Count
            ValveIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(i - 1).Value)
            JTempControlValve(i) = New JunctionCommon
            JTempControlValve(i).InitializeJctType(9)
            JTempControlValve(i).ThisIsATempObj = True
            JTempControlValve(i).CopyMeFrom(JctObj(ValveIndex), 5)
        Next i

        'GET CONDITIONS
        UnitFlow = cmb_PvSXUnits.AFTListSelectedNameText
        UnitPressure2 = cmb_PvSYUnits.AFTListSelectedNameText

        FlowType = cmb_PVSFlowType.SelectedIndex
        PressureType = cmb_PvSPressureType.SelectedIndex

        'Find density
        If SystemData.VariableProperties = 0 Then
            ' With constant properties, the density is converted to lbm/ft3. Otherwise it is taken
            ' at the pump's first connected pipe, and Abs is applied to the stored index.
            RHO = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            vj = System.Math.Abs(JctObj(SourceJunction).PipeIndex(1))
            RHO = GetRhoAtJct(SourceJunction, vj)
        End If

        'Now GET SPEED ratio
        OptSpeed = GetPumpSpeedLocal(SourceJunction, False)

        'Show the units used.
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "Curves shown as:" & vbCr & vbTab & PressureParameterText(PressureType, 0, 0, False) & " in " & UnitPressure2 & " vs." & vbCr & vbTab & FlowParameterText(FlowType, 0) & " in " & UnitFlow

        Dim NumberOutputPoints As String = cmb_PvSDataPoints.Text
        NumberSystemCurves = CommonNumbers.CInteger(NumberOutputPoints, False) - 1
        LastLoop = NumberSystemCurves

        ' Factor used to move between head and pressure: it divides the head conversion in p2 and
        ' multiplies heads stored in the correction data set.
        dE = RHO * SystemData.Gravity * 0.0069444438888889

        Dim SystemPointsRange As Single = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
        Dim JunctionControlPointsRange As Single = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)

        Dim FlowControlCurve As Single
        ' Step between solved flows. Points is one more than the number of steps. Example: 11
        ' points from 0 to 100 gives a step of 10.
        FlowControlCurve = (JunctionControlPointsRange - SystemPointsRange) / NumberSystemCurves

        ' A start of zero is replaced. Example: with end 100 and 11 points it becomes one step
        ' (10), or with the feature flag 0.01% of the end flow (0.01).
        If SystemPointsRange = 0 Then
            If Not EnableMisaVoFeatures Then
                SystemPointsRange = FlowControlCurve
            Else
                SystemPointsRange = JunctionControlPointsRange * 0.0001
            End If
        End If

        Select Case FlowType
            Case 0
                p1 = Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * RHO
            Case 1
                p1 = Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText, -1)
        End Select

        Select Case PressureType
            Case 0
                p2 = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / (dE)
                HeadAdd = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
            Case 1
                p2 = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1)
                HeadAdd = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText, -1) * dE
        End Select

        If SHOWDETAIL Then
            ss = "Pump operating point:"
            Select Case FlowType
                Case 0
                    GetJctOutputVars(JctOutput, 30, UnitFlow, 0, True, -1, False, 3, True)
                Case 1
                    GetJctOutputVars(JctOutput, 29, UnitFlow, 0, True, -1, False, 3, True)
            End Select
            Flow = JctOutput(SourceJunction)
            ss = ss & vbTab & FormattedNumber(Flow, Flow, Flow, -1) & " " & UnitFlow

            'Find pressure (head) out of pump
            Select Case PressureType
                Case 1
                    GetJctOutputVars(JctOutput, 6, UnitPressure2, 0, True, -1, False, 3, True)
                Case 0
                    GetJctOutputVars(JctOutput, 11, UnitPressure2, 0, True, -1, False, 3, True)
            End Select
            ' The sign is flipped in the same way as dp inside the loop.
            PressOut = -JctOutput(SourceJunction)
            ss = ss & vbTab & FormattedNumber(PressOut, PressOut, PressOut, -1) & " " & UnitPressure2
            CurveExplanationString = CurveExplanationString & vbCr & ss
            CurveExplanationString = CurveExplanationString & vbCr
        End If

        'Set the pump to a fixed flow
        With JctObj(SourceJunction).JPump
            ' Flow type index 0 maps to pump type 1 and index 1 maps to pump type 2, matching the
            ' units in DesignFlowHeadUnits.
            Select Case cmb_PVSFlowType.SelectedIndex + 1
                Case 1
                    .PumpType = 1
                Case 2
                    .PumpType = 2
            End Select
            .DesignFlowHeadUnits = UnitFlow
        End With

        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "PLOTTING SYSTEM CURVE"
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "Note that the pump is set to Fixed Flow at the flow rate reported below."
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "The resulting Head Rise across the pump at the Fixed Flow is also reported below."
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "The Head Rise across the pump equals the system curve Head Loss at that flowrate."
        If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr

        'Set the checked control valves fully open and not controlling, the others to never fail.
        For vj = 0 To chklst_PvSControlValves.AFTList.Count - 1
            ValveIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(vj).Value)
            With chklst_PvSControlValves
                If .GetItemChecked(vj) Then
                    With JctObj(ValveIndex)
                        .JControlValve.ClosedType = 0
                        .SpecialCondition = 2
                    End With
                    If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "Control valve " & JctObj(ValveIndex).NumberAndName(True, 1, True) & " treated as not controlling and in Full Open state."
                Else
                    With JctObj(ValveIndex)
                        .JControlValve.ClosedType = 2
                        .SpecialCondition = 0
                    End With
                    If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr & "Control valve " & JctObj(ValveIndex).NumberAndName(True, 1, True) & " treated as controlling and in Never Fail state (will add pressure if necessary)."
                End If
            End With
        Next vj

        LastLoop = NumberSystemCurves

        If EnableMisaVoFeatures And ShowCorrectedCurves Then

            ' Extends the loop past the requested points so the flow reaches FinalFlow times the
            ' parallel pump count. Example: FinalFlow 120, 2 pumps, start 10, step 10 gives (240 -
            ' 10) / 10 + 1 = 24, so LastLoop becomes 24 and 25 points are solved.
            Dim LLoop As Integer = CInt(((FinalFlow * JctObj(SourceJunction).JPump.NumberParallelPumps) - SystemPointsRange) / FlowControlCurve + 1)
            If LLoop > LastLoop Then
                LastLoop = LLoop
            End If
        End If

        Status = "Please wait. Generating pump curve vs. system curve. " & vbCr
        Graph.FormGraphCancel.DisplayStatus(Status, True)
        Dim SystemOriginal As Series
        Dim SystemCorrected As Series
        Dim SystemPumpCorrection As Series

        SystemOriginal = FORMGraph.GraphSeriesSwiftNew
        SystemCorrected = FORMGraph.GraphSeriesSwiftNew
        SystemPumpCorrection = FORMGraph.GraphSeriesSwiftNew

        If EnableMisaVoFeatures And ShowCorrectedCurves Then
            For Each pumpStation In PumpStationInfo
                Dim stations = pumpStation
                ' These arrays are indexed by the loop counter i, from 1 to LastLoop + 1. Index 0
                ' is unused.
                stations.NumFlowPoints = LastLoop + 1
                ReDim stations.FlowPoint(LastLoop + 1)
                ReDim stations.PipingdH(LastLoop + 1)
                ReDim stations.dEGL(LastLoop + 1)
                ReDim stations.PumpdH(LastLoop + 1)
                ReDim stations.SystemdH(LastLoop + 1)
                stations.PumpStationPipingdP = New RawDataSet
                ' The (0, 0) point anchors interpolation of the piping correction at zero flow.
                stations.PumpStationPipingdP.AddXYData(0, 0, 1, 0, False)
            Next
        End If

        'Loop for each plot point
        Dim step1 As Integer = LastLoop + 1
        For i = 1 To step1
            s = (i - 1) * FlowControlCurve + SystemPointsRange

            ' The total flow is shared across the parallel pumps. Example: 200 with 2 parallel
            ' pumps sets each to 100. Lines that report flow multiply it back.
            JctObj(SourceJunction).JPump.DesignFlowHead = s / JctObj(SourceJunction).JPump.NumberParallelPumps
            a = " Pump vs. System Curve, Plot Point # = " & CommonStrings.ToSTR(i) & ", Flow = " & CommonStrings.ToSTR(s) & " " & cmb_PvSXUnits.AFTListSelectedNameText
            Graph.FormGraphCancel.DisplayStatus(Status & " Point " & CommonStrings.ToSTR(i) & " of " & CommonStrings.ToSTR(LastLoop + 1) & ", Flow = " & CommonStrings.ToSTR(s) & " " & cmb_PvSXUnits.AFTListSelectedNameText, True)
            ' Lets a click on the cancel button be processed before DisplayStatusCancel is
            ' checked.
            Application.DoEvents()

            'Exit early if the cancel button has been clicked.
            If Graph.FormGraphCancel.DisplayStatusCancel Then
                ErrorFlag = True
                ' A cancel skips building the legends and series, so the returned list is empty.
                ' The model is still restored at ErrLoopEnd.
                GoTo ErrLoopEnd
            End If

            'Calculate the junction solution
            RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, a)

            'First, test for error code
            If ErrorFlag Then Exit For
            If Not ErrorFlag Then

                'Find pressure (head) into the system
                Select Case PressureType
                    Case 1
                        GetJctOutputVars(JctOutput, 6, UnitPressure2, SourceJunction, True, -1, False, 3, True)
                    Case 0
                        GetJctOutputVars(JctOutput, 11, UnitPressure2, SourceJunction, True, -1, False, 3, True)
                End Select
                dp = CSng(-JctOutput(SourceJunction))
                If SHOWDETAIL Then
                    Flow = JctObj(SourceJunction).JPump.DesignFlowHead * JctObj(SourceJunction).JPump.NumberParallelPumps
                    PressOut = dp
                    CurveExplanationString = CurveExplanationString & vbCr & "Graphed Data Point #" & i & ": Flow = " & FormattedNumber(Flow, Flow, Flow, -1) & " " & UnitFlow & ", Pressure/Head = " & FormattedNumber(PressOut, PressOut, PressOut, -1) & " " & UnitPressure2
                End If

                If EnableMisaVoFeatures And ShowCorrectedCurves Then

                    'Find STATION number and set object -- GetPumpStationIndex
                    GetJctOutputVars(JctOutput, 11, "", 0, False, -1, False, 3, True)
                    With PumpStationInfo(ptr)

                        .FlowPoint(i) = JctObj(SourceJunction).JPump.DesignFlowHead * JctObj(SourceJunction).JPump.NumberParallelPumps
                        .SystemdH(i) = CSng(-JctOutput(SourceJunction))

                        If .InletJctIndex = SourceJunction Then
                            GetJctOutputVars(JctOutput, 9, "", .InletJctIndex, False, -1, False, 3, True)
                        Else
                            GetJctOutputVars(JctOutput, 10, "", .InletJctIndex, False, -1, False, 3, True)
                        End If

                        SysdH = CSng(JctOutput(.InletJctIndex))

                        'Get extra pump dEGL
                        GetJctOutputVars(JctOutput, 9, "", .OutletJctIndex, False, -1, False, 3, True)
                        ' dEGL is the outlet value minus the inlet value. The piping correction is
                        ' whatever is left of the system rise.
                        .dEGL(i) = CSng(JctOutput(.OutletJctIndex) - SysdH)

                        'Get pump station pipe dH
                        .PipingdH(i) = (.SystemdH(i) - (.dEGL(i)))
                        ' When the station's inlet and outlet are both the pump itself, the whole
                        ' rise is counted as dEGL and the piping correction is zero.
                        If (.InletJctIndex = .OutletJctIndex) And (.InletJctIndex = SourceJunction) Then
                            .dEGL(i) = .SystemdH(i)
                            .PipingdH(i) = 0
                        End If
                        dEGLCalc = .dEGL(i) * HeadAdd 'Convert to proper units.

                        .PumpStationPipingdP.AddXYData(.FlowPoint(i) * p1, .PipingdH(i) * dE, 1, 0, False)

                        ' The correction curve is based on the total difference in dHs, not the corrected dH
                        If .FlowPoint(i) <= (FlowControlCurve * NumberSystemCurves + 0.01) And .FlowPoint(i) <= FinalFlow Then
                            FORMGraph.GraphSeriesAddPoint(SystemPumpCorrection, .FlowPoint(i), .PipingdH(i) * HeadAdd, True)
                            If s = FinalFlow Then
                                SystemPumpCorrectionFound = True
                            End If
                        Else
                            If Not SystemPumpCorrectionFound Then
                                'this is the last point on the corrected curve
                                Dim PipingdH As Single
                                ' The data set stores x as flow times p1 and y as head times dE,
                                ' so the lookup uses FinalFlow * p1, and the result is divided by
                                ' dE and scaled by HeadAdd into display units.
                                PipingdH = .PumpStationPipingdP.GetInterpolatedValue(FinalFlow * p1, 1, True, False, 0) * HeadAdd / dE
                                FORMGraph.GraphSeriesAddPoint(SystemPumpCorrection, FinalFlow, PipingdH, True)
                                SystemPumpCorrectionFound = True
                            End If
                        End If

                        If SHOWDETAIL Then
                            CurveExplanationString = CurveExplanationString & vbCr & "  Pump piping dH = " & FormattedNumber(.PipingdH(i), .PipingdH(i), .PipingdH(i), -1) & " feet"
                            CurveExplanationString = CurveExplanationString & ", System piping dH = " & FormattedNumber(.dEGL(i), .dEGL(i), .dEGL(i), -1) & " feet"
                            If ShowCorrectedCurves Then
                                CurveExplanationString = CurveExplanationString & vbCr & "  Corrected Data Point #" & i & " System Pressure/Head = " & FormattedNumber(dEGLCalc, dEGLCalc, dEGLCalc, -1) & " " & UnitPressure2
                                CurveExplanationString = CurveExplanationString & vbCr & "  (Pump correction Pressure/Head = " & FormattedNumber(.PipingdH(i), .PipingdH(i), .PipingdH(i), -1) & " " & UnitPressure2 & " at flow = " & FormattedNumber(.FlowPoint(i), .FlowPoint(i), .FlowPoint(i), -1) & " " & UnitFlow & ")"
                            End If
                        End If
                    End With
                End If

                If SHOWDETAIL Then CurveExplanationString = CurveExplanationString & vbCr

                'Graph point
                With FORMGraph
                    ' Only points up to the end flow go on these two series, so the point past it
                    ' that a zero start adds and points added through LLoop feed only the pump
                    ' station data. Half a step allows for rounding.
                    If s <= JunctionControlPointsRange + FlowControlCurve / 2 Then
                        If ShowOriginalCurves Then FORMGraph.GraphSeriesAddPoint(SystemOriginal, s, dp, True)
                        If ShowCorrectedCurves Then FORMGraph.GraphSeriesAddPoint(SystemCorrected, s, dEGLCalc, True)
                    End If
                End With
            End If
        Next i

        ' The uncorrected series is returned only when corrected curves are off.
        If ShowOriginalCurves And ShowCorrectedCurves = False Then
            SystemOriginal.LegendText = "System"
            OutputList.Add(SystemOriginal)
        End If
        If ShowCorrectedCurves Then
            SystemCorrected.LegendText = "System:Corrected"
            OutputList.Add(SystemCorrected)
            ' The pump correction series is added only when the selected pump asks for it.
            If ShowCorrection Then
                SystemPumpCorrection.LegendText = JctObj(SourceJunction).Number.ToString & ":PumpCorrection"
                OutputList.Add(SystemPumpCorrection)
            End If
        End If

        'END MAIN LOOP 
        Graph.FormGraphCancel.DisplayStatus("", True)

        'Return to using actual results rather than temporary values
        JctObj(SourceJunction).CopyMeFrom(JTempPump, 5)

        'Clean up teporary objects.
        JTempPump = Nothing
        pc = Nothing

        'Restore the control valves from the temporary copies.
        With chklst_PvSControlValves
            For vj = 0 To (.AFTList.Count - 1)
                ValveIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(vj).Value)
                ' Copies were stored from index 1, so the valve at list position vj comes from vj
                ' + 1.
                JctObj(ValveIndex).CopyMeFrom(JTempControlValve(vj + 1), 5)
                JTempControlValve(vj + 1) = Nothing
            Next vj
        End With

        'Recalcuate with original junction objects placed back into use.
        a = ""
        ' Re-solves with the restored junctions. The scenario output is then unarchived so the
        ' stored results match the scenario and not the last graph point.
        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, a)

        'To make sure that the output variables are back to the same values as the original, un-archive the results of the current scenario.
        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)

        'Return the sort order
        SortOutputByTag()

        If FoundCurve = False Then
        End If
        Return OutputList


' Reached only when the user cancels. It repeats the same restore, re-solve and unarchive steps as
' the normal path.
ErrLoopEnd:
        'Return to using actual results rather than temporary values
        Status = "Please wait for data to be reset."
        Graph.FormGraphCancel.DisplayStatus("", True)
        JctObj(SourceJunction).CopyMeFrom(JTempPump, 5)

        'Clean up teporary objects.
        JTempPump = Nothing
        pc = Nothing

        'Restore the control valves from the temporary copies.
        With chklst_PvSControlValves
            For vj = 0 To (.AFTList.Count - 1)
                ValveIndex = JctIndexFromTag(chklst_PvSControlValves.AFTList(vj).Value)
                JctObj(ValveIndex).CopyMeFrom(JTempControlValve(vj + 1), 5)
                JTempControlValve(vj + 1) = Nothing
            Next vj
        End With

        'Recalcuate with original junction objects placed back into use.
        a = ""
        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, a)

        'To make sure that the output variables are back to the same values as the original, un-archive the results of the current scenario.
        ComponentData.ScenarioMgr.UnarchiveOutput(1, False)

        'Return the sort order
        SortOutputByTag()
        Return OutputList
    End Function

End Class
