' Builds the composite pump curve series for a graph of several pumps, in series or in parallel,
' and appends a step-by-step text trace to CurveExplanationString. It reads the selected pumps
' from PumpCalcList and the graph settings from the form's combo boxes and text boxes. From these
' it builds per-pump arrays of density, speed, flow split and unit-conversion factors, all indexed
' from 1. The composite is then either summed point by point from each pump's curve, or
' interpolated from CompositePumpCurveData / CompositePumpCurveDataMod after
' CreateCompositePumpCurve fills them. Every failure goes to AbortComposite, which sets ErrorFlag
' and clears CompositePumpCurveData.
Partial Friend Class GraphData_Form
  Inherits System.Windows.Forms.Form

#Region "MultiPump System Curves"

  ''' <summary>
  ''' Returns the series to plot, or Nothing when there are no pumps or none has a usable curve.
  ''' Messages for failures go to FORMGraph.ErrorMessages and ErrorFlag is set.
  ''' CurveExplanationString is only appended to here, so the caller has to reset it between graphs.
  ''' </summary>
  Friend Function DrawMultiplePumpSystemCurveOnlyPumpComp(ShowOriginalCurves As Boolean, ShowCorrectedCurves As Boolean, ByRef ErrorFlag As Boolean, Optional PumpSpeed As Graph.AORPORProcessor.PumpSpeedEnum = Graph.AORPORProcessor.PumpSpeedEnum.None) As List(Of DevExpress.XtraCharts.Series)

    Dim CurveNumber As Integer
    Dim SelectedCurveCount As Integer
    Dim XincrementInDisplayUnits As Single
    Dim XvalueStart As Single
    Dim XValueEnd As Single
    Dim ZeroFlowCheck As Integer
    Dim I As Integer
    Dim Value As Double
    Dim PHd As Single
    Dim NumberOfPumps As Integer
    Dim FlowRelationship As Integer
    Dim FlowIn As Single
    Dim TotalFlowUpStream As Double
    Dim COPflow As Single
    Dim WholeCurveRho As Single
    Dim HeadFromLiquidPressure As Boolean
    Dim PipeNum As Integer
    Dim CompositeTempSeries As List(Of DevExpress.XtraCharts.Series)
    Dim PumpSpeedFraction() As Single
    Dim lConvert() As Single
    Dim aConvert() As Single
    Dim dConvert() As Single
    Dim PsiPerFoot() As Single
    Dim PumpRho() As Single
    Dim HeadConvert() As Single
    Dim PumpSpeedData() As Single
    Dim CorrectedCurve() As Single
    Dim PumpStationIndexArray() As Integer
    Dim StationIndexArray() As Integer
    Dim FlowFrac() As Single
    Dim psdp As Single
    Dim XUnitsString As String = ""
    Dim TempString1 As String
    Dim FlowType As Integer
    Dim PresType As Integer
    Dim NumberOfValues As Integer
    Dim CalculateComposite As Boolean
    Dim GenerateMyOwn As Boolean
    Dim UseEnhancedFlowSplit As Boolean
    Dim CorrectedFlow As Single
    Dim INCORRECTFlow As Single
    Dim MaxCompositeFlow As Single
    Dim AveFlowInSystem As Double

    CompositeTempSeries = New List(Of DevExpress.XtraCharts.Series)
    ' TempValues is indexed by junction index, not by pump number, so it is sized to MaxJctIndex
    ' for the GetJctOutputVars lookups below.
    Dim TempValues(0 To MaxJctIndex) As Double
    Dim JctIndex As Integer
    NumberOfPumps = PumpCalcList.Count
    If NumberOfPumps = 0 Then Return Nothing
    ' Every per-pump array runs from 0 to NumberOfPumps but is used from 1, so element 0 is never
    ' read; pump k in PumpCalcList order lands at index k.
    ReDim PumpSpeedFraction(0 To NumberOfPumps)
    ReDim lConvert(0 To NumberOfPumps)
    ReDim aConvert(0 To NumberOfPumps)
    ReDim dConvert(0 To NumberOfPumps)
    ReDim PumpStationIndexArray(0 To NumberOfPumps)
    ReDim PsiPerFoot(0 To NumberOfPumps)
    ReDim PumpRho(0 To NumberOfPumps)
    ReDim HeadConvert(0 To NumberOfPumps)
    ReDim PumpSpeedData(0 To NumberOfPumps)
    ReDim FlowFrac(0 To NumberOfPumps)
    ReDim CorrectedCurve(0 To NumberOfPumps)
    ReDim StationIndexArray(0 To NumberOfPumps)

    Dim DoExplain As Boolean = True
    Dim TempString As String = ""


    ' The same setting drives two flags. Selection 1 turns on GenerateMyOwn with the equal split;
    ' any other selection turns on the enhanced, flow-proportional split.
    If cmb_PvSGenerationMethod.SelectedIndex = 1 Then
      GenerateMyOwn = True
      UseEnhancedFlowSplit = False
    Else
      GenerateMyOwn = False
      UseEnhancedFlowSplit = True
    End If

    If DoExplain Then
      TempString = "Number of Pumps in Composite Curve = " & CStr(NumberOfPumps)
      CurveExplanationString = CurveExplanationString & vbCr & TempString
      TempString = ""
    End If

    ' FlowRelationship is only ever 0 (series) or 1 (parallel), and the later branches rely on
    ' those two values.
    If cmb_PvSCurveType.SelectedIndex = 1 Then
      FlowRelationship = 1
      If DoExplain Then TempString = "Parallel"
    Else
      FlowRelationship = 0
      If DoExplain Then TempString = "Series"
    End If
    If DoExplain Then
      TempString = "Pump Relationship: " & TempString
      CurveExplanationString = CurveExplanationString & vbCr & TempString
      TempString = ""
    End If

    'Create a list of the pumps under consideration.
    I = 0
    ' Maps each GraphMultiPump tag to its junction index, keeping list order. Station indices are
    ' looked up only when corrected curves will be needed.
    For Each thing As GraphMultiPump In PumpCalcList
      I = I + 1
      PumpStationIndexArray(I) = Workspace_Mod.JctIndexFromTag(thing.Tag)
      If (EnableMisaVoFeatures And ShowCorrectedCurves) Then StationIndexArray(I) = GetPumpStationIndex(PumpStationIndexArray(I))
      If DoExplain Then
        If String.IsNullOrEmpty(TempString) Then
          TempString = "Pumps included in curve:"
          CurveExplanationString = CurveExplanationString & vbCr & TempString
        End If
        TempString = vbTab & JctObj(PumpStationIndexArray(I)).NumberAndName(True)
        CurveExplanationString = CurveExplanationString & vbCr & TempString
      End If
    Next

    ' A pump counts only when it has a nonzero junction index, PumpType 0 and CurrentConfig above
    ' zero. Any pump that fails this makes the count differ from NumberOfPumps.
    SelectedCurveCount = 0
    For CurveNumber = 1 To NumberOfPumps
      If PumpStationIndexArray(CurveNumber) = 0 Then Continue For
      If JctObj(PumpStationIndexArray(CurveNumber)).JPump.PumpType <> 0 Then Continue For

      If JctObj(PumpStationIndexArray(CurveNumber)).JPump.CurrentConfig > 0 Then
        SelectedCurveCount = SelectedCurveCount + 1
      End If
    Next CurveNumber

    If SelectedCurveCount = 0 Then

      Return Nothing

    ElseIf SelectedCurveCount <> NumberOfPumps Then

      ' On a count mismatch no series is built; control drops past End If to AbortComposite, which
      ' sets ErrorFlag and returns Nothing.
      FORMGraph.ErrorMessages.Add("Not all selected pump have pump curves so a graph can not be generated")
      CompositeTempSeries = Nothing

    Else
      If DoExplain Then TempString = ""

      TotalFlowUpStream = 0.0#
      For CurveNumber = 1 To NumberOfPumps
        ' With constant properties every pump shares the system density converted to lbm/ft3.
        ' Otherwise the density is read at the pump junction through its first connected pipe; Abs
        ' is used because that index can be negative.
        If (ComponentData.SystemData.VariableProperties = 0) Then
          WholeCurveRho = ComponentData.SystemData.DENSITY * Convert_To_lbm_ft3(ComponentData.SystemData.DENSITYUNITS)
        Else
          PipeNum = System.Math.Abs(JctObj(PumpStationIndexArray(CurveNumber)).PipeIndex(1))
          WholeCurveRho = GetRhoAtJct(PumpStationIndexArray(CurveNumber), PipeNum)
        End If
        PumpRho(CurveNumber) = WholeCurveRho
        PsiPerFoot(CurveNumber) = WholeCurveRho * ComponentData.SystemData.GRAVITY * 0.0069444438888889
        ' Speed comes from the model unless the caller asks for FullSpeed, which forces a fraction
        ' of 1 for every pump.
        PumpSpeedData(CurveNumber) = GetPumpSpeedLocal(PumpStationIndexArray(CurveNumber), False)

        If PumpSpeed = Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed Then PumpSpeedData(CurveNumber) = 1.0!

        PipeNum = System.Math.Abs(JctObj(PumpStationIndexArray(CurveNumber)).PipeIndex(1))
        ' TotalFlowUpStream sums the output flow of each pump's first pipe. It is the denominator
        ' of the enhanced flow fractions below.
        TotalFlowUpStream = TotalFlowUpStream + PipeObj(PipeNum).OutputFlowPipe

      Next
      If DoExplain Then
        TempString = "Generation Method Flow Split: "
        If UseEnhancedFlowSplit Then
          TempString = TempString & "Enhanced (Proportional to Operating Point Flows)"
        Else
          TempString = TempString & "Traditional (Equal)"
        End If
        CurveExplanationString = CurveExplanationString & vbCr & TempString
      End If

      AveFlowInSystem = TotalFlowUpStream / NumberOfPumps

      'PErform the algorithm that determines how the injected volume flow into the multiple pumps
      'This is particularly important when the pumps have different pump curves
      For CurveNumber = 1 To NumberOfPumps
        If UseEnhancedFlowSplit And FlowRelationship = 1 And TotalFlowUpStream <> 0 Then
          PipeNum = System.Math.Abs(JctObj(PumpStationIndexArray(CurveNumber)).PipeIndex(1))
          ' Enhanced parallel split follows the operating flows. For example, pipe flows of 30
          ' and 10 give fractions 0.75 and 0.25. A zero total flow takes the equal split.
          FlowFrac(CurveNumber) = PipeObj(PipeNum).OutputFlowPipe / TotalFlowUpStream
        Else
          ' Series pumps and the traditional method always get 1/N. FlowFrac * NumberOfPumps is
          ' then 1, so each pump sees the full FlowIn.
          FlowFrac(CurveNumber) = 1.0# / NumberOfPumps
        End If
      Next

      ' CalculateComposite gates all plotting below; when it is False the function returns an
      ' empty list.
      CalculateComposite = PumpCurveExists()
      'IF the pump curve exists, then we need to create/or modify the exsisting composite pump curve to fit the window selection

      XUnitsString = cmb_PvSXUnits.AFTListSelectedNameText
      TempString1 = cmb_PvSYUnits.AFTListSelectedNameText

      FlowType = cmb_PVSFlowType.SelectedIndex
      PresType = cmb_PvSPressureType.SelectedIndex

      ' NumberOfValues counts intervals, not points: a data-points entry of 11 gives 10 intervals,
      ' and each plotting loop emits NumberOfValues + 1 points.
      NumberOfValues = CommonNumbers.CInteger(cmb_PvSDataPoints.Text) - 1
      If DoExplain Then
        TempString = "Curves shown as:"
        TempString = TempString & vbCr & vbTab & Junction_Mod.PressureParameterText(PresType) & " in " & TempString1 & " vs."
        TempString = TempString & vbCr & vbTab & Junction_Mod.FlowParameterText(FlowType) & " in " & XUnitsString
        CurveExplanationString = CurveExplanationString & vbCr & TempString
      End If

      Select Case FlowRelationship

        Case 1
          'Parallel pumps
          XvalueStart = CommonNumbers.CSingle(txt_PvSFlowStart.Text) / NumberOfPumps
          XValueEnd = CommonNumbers.CSingle(txt_PvSFlowEnd.Text) / NumberOfPumps

        Case 0
          'Series pumps
          XvalueStart = CommonNumbers.CSingle(txt_PvSFlowStart.Text)
          XValueEnd = CommonNumbers.CSingle(txt_PvSFlowEnd.Text)

      End Select

      ' The step uses the range before any zero-start shift. The point loops recompute their
      ' spacing from XvalueStart and XValueEnd instead of reusing this value.
      XincrementInDisplayUnits = (XValueEnd - XvalueStart) / NumberOfValues
      ' Unless EnableMisaVoFeatures is set, a zero start moves up by one step, so no curve is
      ' evaluated at zero flow. The step is computed first: 0 to 100 over 10 intervals starts at
      ' 10 and keeps steps of 10, so the last point is 100 + 10 * 0 = 10 + 9 * 10.
      If (XvalueStart = 0.0# And (Not EnableMisaVoFeatures)) Then XvalueStart = XincrementInDisplayUnits

      Dim index As Integer
      Dim JctPump As Pump
      ' WholeCurveRho is set to each pump's own density, so with variable properties every
      ' pump's flow conversion uses the density at that pump.
      For index = 1 To NumberOfPumps
        ' Per-pump factors are built from that pump's own FlowType, PressureType and units, so
        ' pumps whose curves are stored in different units still combine.
        JctPump = JctObj(PumpStationIndexArray(index)).JPump
        WholeCurveRho = PumpRho(index)
        '***********************Convert incoming (X-values) "flow" to lbm/s************************
        Select Case JctPump.FlowType
          Case 0
            Select Case FlowType
              Case 0
                ' flow is in Q
                PumpSpeedFraction(index) = Convert_From_CFS(JctPump.FlowUnits) * Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText)
              Case 1
                ' flow is in m
                PumpSpeedFraction(index) = Convert_From_CFS(JctPump.FlowUnits) * (Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText) / WholeCurveRho)

            End Select

          Case 1
            Select Case FlowType
              Case 0
                ' flow is in Q
                PumpSpeedFraction(index) = Convert_from_lbm_s(JctPump.FlowUnits) * (Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * WholeCurveRho)
              Case 1
                ' flow type is in m
                PumpSpeedFraction(index) = Convert_from_lbm_s(JctPump.FlowUnits) * Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText)

            End Select
        End Select
        '***********************End Convert incoming (X-values) "flow" to lbm/s********************
        Select Case FlowType
          ' lConvert turns a display-unit flow into mass flow in lbm/s at this pump's density. A
          ' volumetric unit goes through CFS times density; a mass unit converts directly. The
          ' piping-loss trace prints CorrectedFlow * lConvert as lbm/s.
          Case 0
            ' flow type is CFS
            lConvert(index) = Convert_To_CFS(cmb_PvSXUnits.AFTListSelectedNameText) * WholeCurveRho
          Case 1
            ' flow type is in m
            lConvert(index) = Convert_To_lbm_s(cmb_PvSXUnits.AFTListSelectedNameText)
        End Select
        '	*************************Convert incoming (y-values) "Pressure/Head" to length***************
        Select Case JctPump.PressureType
          Case 0
            Select Case PresType
              Case 0
                ' press type is ft
                HeadConvert(index) = Convert_To_Feet(JctPump.PressureUnits) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
              Case 1
                ' press type is psi   One not Two below since this is psig to psig
                HeadConvert(index) = Convert_To_Feet(JctPump.PressureUnits) * PsiPerFoot(index) * ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText)
            End Select
          Case 1
            Select Case PresType
              Case 0
                '  From psi to feet (Not 1 above since this is psiG TO ft)
                HeadConvert(index) = ConvertPressure(1, JctPump.PressureUnits, "") / PsiPerFoot(index) * Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
              Case 1
                '  press type is psi
                HeadConvert(index) = ConvertPressure(1, JctPump.PressureUnits, cmb_PvSYUnits.AFTListSelectedNameText)
            End Select

        End Select
        Select Case PresType
          ' dConvert scales a pressure difference in the base pressure units (the station loss is
          ' shown as psid) into the displayed Y units. For head it also divides by PsiPerFoot, so
          ' denser liquid gives fewer feet per psid.
          Case 0
            'Its is ft
            dConvert(index) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText) / PsiPerFoot(index)
            aConvert(index) = Convert_From_Feet(cmb_PvSYUnits.AFTListSelectedNameText)
          Case 1
            'its is psi
            dConvert(index) = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText)
            aConvert(index) = ConvertPressure(1, "", cmb_PvSYUnits.AFTListSelectedNameText) * PsiPerFoot(index)
        End Select

        '********************************************************************************************************

        JctPump = Nothing
      Next
      ' When CheckPumpCurvesIdentical returns True, the descent check below is skipped and the
      ' point-by-point summing branch is used, even for the enhanced parallel setting.
      HeadFromLiquidPressure = CheckPumpCurvesIdentical()
      If UseEnhancedFlowSplit = True And FlowRelationship = 1 And HeadFromLiquidPressure = False Then
        'We must check special conditions in the parallel case.
        For CurveNumber = 1 To NumberOfPumps
          ' The descent check uses each pump's largest mass flow on the range: its share of the
          ' total, FlowFrac * N, times the per-pump end flow, times lConvert.
          COPflow = FlowFrac(CurveNumber) * NumberOfPumps * XValueEnd * lConvert(CurveNumber)
          If Not (JctObj(PumpStationIndexArray(CurveNumber)).JPump.DoesPumpCurveAlwaysDecend(COPflow, PumpSpeedData(CurveNumber))) Then
            'The pump curve has an interval of ascent.  The enhanced composite curve
            'generation method fails under these conditions because the curve no
            'longer identifies a unique angle of intersection with the SC curve.
            If DoExplain Then
              TempString = "Pump " & JctObj(PumpStationIndexArray(CurveNumber)).NumberAndName(True, 1, True) & " has a pump curve that increases then decreases with increasing flow."
              CurveExplanationString = CurveExplanationString & vbCr & TempString
              TempString = "  The traditional method must be used."
              CurveExplanationString = CurveExplanationString & vbCr & TempString
            End If

            Dim MSGString As String
            MSGString = "One or more pumps have a pump curve showing increasing and then decreasing head rise with increasing flow." + vbCrLf + vbCrLf
            MSGString += "The 'Traditional' generation method must be used."
            ' A single pump with a rising segment aborts the whole composite. CompositeTempSeries
            ' is set to Nothing, so the caller receives Nothing with ErrorFlag set.
            FORMGraph.ErrorMessages.Add(MSGString)
            CompositeTempSeries = Nothing
            GoTo AbortComposite
          End If
        Next CurveNumber
      End If

      If DoExplain Then
        TempString = "Operating point for each pump:"
        JctIndex = 0
        With chklst_PvSMultiplePumps
          For CurveNumber = 0 To .Items.Count - 1
            ' The k-th checked entry in chklst_PvSMultiplePumps is matched to
            ' PumpStationIndexArray(k). This pairing holds only while the checked items appear in
            ' the same order as PumpCalcList.
            If .GetItemChecked(CurveNumber) = True Then
              JctIndex = JctIndex + 1
              If DoExplain Then
                TempString = TempString + vbCr
                TempString = TempString & vbTab & JctObj(PumpStationIndexArray(JctIndex)).NumberAndName(True, 1, True)
                Select Case FlowType
                  Case 0
                    GetJctOutputVars(TempValues, 30, XUnitsString, 0, True, -1, False, 3, True)
                  Case 1
                    GetJctOutputVars(TempValues, 29, XUnitsString, 0, True, -1, False, 3, True)
                End Select
                ' Each GetJctOutputVars call fills TempValues for every junction, with the output
                ' code chosen by the flow type. Only the entry at this pump's junction index is
                ' read.
                Value = TempValues(PumpStationIndexArray(JctIndex))
                TempString = TempString & vbTab & FormattedNumber(Value) & " " & XUnitsString
                Select Case PresType
                  Case 1
                    'Pressure
                    GetJctOutputVars(TempValues, 6, TempString1, 0, True, -1, False, 3, True)
                  Case 0
                    'Head
                    GetJctOutputVars(TempValues, 11, TempString1, 0, True, -1, False, 3, True)
                End Select
                ' The junction output value is negated before display, so the pump's rise is shown
                ' with the sign the trace expects.
                PHd = -TempValues(PumpStationIndexArray(JctIndex))
                TempString = TempString & vbTab & FormattedNumber(PHd) & " " & TempString1
                ' The flow fraction is shown as a percentage: an enhanced split of 0.75 prints as
                ' 75.
                COPflow = FlowFrac(JctIndex) * 100.0!
                TempString = TempString & vbTab & "Percent of total flow = " & FormattedNumber(COPflow)
              End If

            End If
          Next CurveNumber
          CurveExplanationString = CurveExplanationString & vbCr & TempString

        End With
        CurveExplanationString = CurveExplanationString & vbCr
      End If

      If DoExplain And CalculateComposite Then
        CurveExplanationString = CurveExplanationString & vbCr
        TempString = "PLOTTING PUMP CURVE"
        CurveExplanationString = CurveExplanationString & vbCr & TempString
        CurveExplanationString = CurveExplanationString & vbCr
      End If

      ' Summing branch: series pumps, parallel pumps with GenerateMyOwn, or curves reported
      ' identical. Every other case is parallel with the enhanced setting and goes to
      ' CreateCompositePumpCurve.
      If FlowRelationship = 0 Or (FlowRelationship = 1 And GenerateMyOwn) Or HeadFromLiquidPressure = True Then

        MaxCompositeFlow = 0.0#
        If CalculateComposite Then
          Dim COPSeries As DevExpress.XtraCharts.Series, CorrectedCOPSeries As DevExpress.XtraCharts.Series
          COPSeries = FORMGraph.GraphSeriesSwiftNew
          CorrectedCOPSeries = FORMGraph.GraphSeriesSwiftNew

          ' FlowIn runs linearly from XvalueStart to XValueEnd. With a start of 10, an end of 100
          ' and 10 intervals, point 1 is 10, point 2 is 19 and point 11 is 100.
          For ZeroFlowCheck = 1 To NumberOfValues + 1
            'There are composite curves for a multiplepump application
            'Numbers of values allows us to go to the point that we can graph
            'without exceeding the maximum flow of the main pump
            'ZeroFLowChek is a measure of how many graph the program should make

            FlowIn = (ZeroFlowCheck - 1) / NumberOfValues * (XValueEnd - XvalueStart) + XvalueStart
            'Thisi is the value for INcoming flow in the interval of ZerFlowChek
            COPflow = 0.0#
            PHd = 0.0#
            ' Each pump is evaluated at mass flow FlowFrac * N * FlowIn * lConvert. Example: two
            ' parallel pumps with the equal split and FlowIn 50 are each evaluated at 50 display
            ' units. In series each pump also sees the full FlowIn.
            For CurveNumber = 1 To NumberOfPumps
              'This computes the curve value for each pump that could be in the composite curve
              CorrectedCurve(CurveNumber) = PumpDP(PumpStationIndexArray(CurveNumber), FlowFrac(CurveNumber) * NumberOfPumps * FlowIn * lConvert(CurveNumber), True, False, PumpSpeedData(CurveNumber), False, False, -1) * dConvert(CurveNumber)

              ' A negative pump value is clamped to zero, so it adds nothing to the composite and
              ' never pulls the sum down.
              If CorrectedCurve(CurveNumber) < 0.0# Then CorrectedCurve(CurveNumber) = 0.0#
              COPflow = COPflow + CorrectedCurve(CurveNumber)
              If DoExplain Then
                CorrectedFlow = FlowFrac(CurveNumber) * NumberOfPumps * FlowIn
                TempString = "Pump " & JctObj(PumpStationIndexArray(CurveNumber)).NumberAndName(True, 1, True) & ", Flow =" & FormattedNumber(CorrectedFlow) & " " & XUnitsString
                TempString = TempString & ", Pressure/Head =" & FormattedNumber(CorrectedCurve(CurveNumber)) & " " & TempString1
                CurveExplanationString = CurveExplanationString & vbCr & TempString
              End If
              ' The corrected value subtracts the station piping loss, interpolated at the same
              ' mass flow and scaled by the same dConvert. PHd is summed only here, so it stays 0
              ' unless corrected curves are requested with EnableMisaVoFeatures.
              If (EnableMisaVoFeatures And ShowCorrectedCurves) Then
                psdp = PumpStationInfo(StationIndexArray(CurveNumber)).PumpStationPipingdP.GetInterpolatedValue(FlowFrac(CurveNumber) * NumberOfPumps * FlowIn * lConvert(CurveNumber), 1, True, False)
                CorrectedCurve(CurveNumber) = CorrectedCurve(CurveNumber) - (psdp * dConvert(CurveNumber))
                PHd = PHd + CorrectedCurve(CurveNumber)
                If DoExplain Then
                  TempString = "  Pump Station Piping Loss = " & FormattedNumber(psdp) & " psid (" & FormattedNumber(psdp * dConvert(CurveNumber)) & " " & TempString1
                  TempString = TempString & ") @ " & _
                             FormattedNumber(CorrectedFlow * lConvert(CurveNumber)) & " lbm/s (" & FormattedNumber(CorrectedFlow) & " " & XUnitsString & ")"
                  CurveExplanationString = CurveExplanationString & vbCr & TempString
                End If
              End If
            Next CurveNumber

            'If y-axis of plot is ft., and data is for a parallel pumps change to ft/n
            If FlowRelationship = 1 Then
              ' Parallel: the head sum is averaged and plotted at the total flow. Heads of 100 and
              ' 80 at 50 per pump give a point of 90 at 100. Series keeps the sum: 180 at 50.
              COPflow = COPflow / NumberOfPumps
              CorrectedFlow = FlowIn * NumberOfPumps
              PHd = PHd / NumberOfPumps
              If DoExplain Then
                Value = NumberOfPumps * FlowIn
                INCORRECTFlow = COPflow
              End If
            Else
              CorrectedFlow = FlowIn
              COPflow = COPflow
              If DoExplain Then
                Value = FlowIn
                INCORRECTFlow = COPflow
              End If
            End If
            If DoExplain = True Then
              TempString = "Graphed Data Point #" & ZeroFlowCheck & " Composite Pump Flow = " & FormattedNumber(Value)
              TempString = TempString & vbCr & "Graphed Data Point #" & ZeroFlowCheck & " Composite Pump Pressure/Head = " & FormattedNumber(INCORRECTFlow)
              CurveExplanationString = CurveExplanationString & vbCr & TempString
              If ShowCorrectedCurves Then
                TempString = "  Corrected Data Point #" & ZeroFlowCheck & " Composite Pump Flow = " & FormattedNumber(CorrectedFlow) & " " & XUnitsString
                TempString = TempString & ", Pump Pressure/Head = " & _
                             FormattedNumber(PHd) & " " & TempString1
                CurveExplanationString = CurveExplanationString & vbCr & TempString
              End If
              CurveExplanationString = CurveExplanationString & vbCr
            End If
            ' COPflow carries the composite pressure or head, not a flow, so it is the Y value
            ' here and the value MaxCompositeFlow tracks.
            FORMGraph.GraphSeriesAddPoint(COPSeries, CorrectedFlow, COPflow)
            MaxCompositeFlow = CSng(CommonNumbers.Maximum(COPflow, MaxCompositeFlow))
            ' The corrected series receives points on every pass. It is only added to the result
            ' when ShowCorrectedCurves is set.
            If ShowCorrectedCurves Then FORMGraph.GraphSeriesAddPoint(CorrectedCOPSeries, CorrectedFlow, PHd)
          Next ZeroFlowCheck

          ' The uncorrected series is returned only when corrected curves are not requested, so
          ' the two are never returned together from this branch.
          If ShowOriginalCurves = True And ShowCorrectedCurves = False Then
            Select Case PumpSpeed
              Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                COPSeries.LegendText = "Composite:Uncorrected:Full:100%"
              Case Else
                COPSeries.LegendText = "Composite:Uncorrected:A:?"
            End Select
            CompositeTempSeries.Add(COPSeries)
          End If
          If ShowCorrectedCurves Then
            Select Case PumpSpeed
              Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                CorrectedCOPSeries.LegendText = "Composite:Corrected:FULL:100%"
              Case Else
                CorrectedCOPSeries.LegendText = "Composite:Corrected:A:"
            End Select
            CompositeTempSeries.Add(CorrectedCOPSeries)
          End If
        End If
      Else 'FlowRelationship = 1  and Generate  = False
        '      PVS curves are for a multiplepump application with parallel pumps but
        '      gnerationMethod = "Traditional"
        If ShowOriginalCurves Then
          ' CreateCompositePumpCurve fills the form-level CompositePumpCurveData that the
          ' interpolation below reads. It must run first, and a raised ErrorFlag skips plotting
          ' entirely.
          CreateCompositePumpCurve(PumpStationIndexArray, NumberOfPumps, PumpSpeedData, dConvert, lConvert, ErrorFlag, 200, False)
          If ErrorFlag Then GoTo AbortComposite
          If CalculateComposite Then
            Dim COPSeries As DevExpress.XtraCharts.Series
            COPSeries = FORMGraph.GraphSeriesSwiftNew
            Dim PointFlow As Single, PointHead As Single

            ' This branch is reached only for parallel pumps, so FlowIn is always multiplied back
            ' to the total flow before the composite curve is interpolated.
            For ZeroFlowCheck = 1 To NumberOfValues + 1
              FlowIn = (ZeroFlowCheck - 1) / NumberOfValues * (XValueEnd - XvalueStart) + XvalueStart
              If FlowRelationship = 1 Then
                FlowIn *= NumberOfPumps
              End If
              PointFlow = FlowIn
              ' Each point is interpolated from the stored composite curve, not from the
              ' individual pump curves, so points between stored samples are interpolated values.
              PointHead = CompositePumpCurveData.GetInterpolatedValue(FlowIn, 1, True, False)
              FORMGraph.GraphSeriesAddPoint(COPSeries, PointFlow, PointHead)

              If DoExplain Then
                If ZeroFlowCheck = 1 Then
                  TempString = ("Composite pump pressure/head curve created for dissimilar pumps.")
                  CurveExplanationString = CurveExplanationString & vbCr & TempString
                End If
                INCORRECTFlow = PointHead
                TempString = "Graphed Data Point #" & ZeroFlowCheck & " Composite Pump Flow = " & FormattedNumber(FlowIn)
                TempString = TempString & vbCr & "Graphed Data Point #" & ZeroFlowCheck & " Composite Pump Pressure/Head = " & FormattedNumber(INCORRECTFlow)
                CurveExplanationString = CurveExplanationString & vbCr & TempString
                CurveExplanationString = CurveExplanationString & vbCr
              End If
            Next ZeroFlowCheck

            MaxCompositeFlow = CompositePumpCurveData.YValue(1, 1)
            If ShowOriginalCurves = True And ShowCorrectedCurves = False Then
              Select Case PumpSpeed
                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                  COPSeries.LegendText = "Composite:Uncorrected:FULL:100%"
                Case Else
                  COPSeries.LegendText = "Composite:Uncorrected:A?"
              End Select
              CompositeTempSeries.Add(COPSeries)
            End If

          End If
        End If
        ' The corrected composite is built into CompositePumpCurveDataMod, with PsiPerFoot passed
        ' in as well. It runs independently of ShowOriginalCurves, so the list can hold both the
        ' uncorrected and corrected series.
        If EnableMisaVoFeatures And ShowCorrectedCurves Then
          CreateCompositePumpCurve(PumpStationIndexArray, NumberOfPumps, PumpSpeedData, dConvert, lConvert, ErrorFlag, 200, ShowCorrectedCurves, PsiPerFoot)
          If ErrorFlag Then GoTo AbortComposite
          If CalculateComposite Then
            Dim COPSeries As DevExpress.XtraCharts.Series
            COPSeries = FORMGraph.GraphSeriesSwiftNew
            Dim PointFlow As Single, PointHead As Single

            For ZeroFlowCheck = 1 To NumberOfValues + 1
              FlowIn = (ZeroFlowCheck - 1) / NumberOfValues * (XValueEnd - XvalueStart) + XvalueStart
              If FlowRelationship = 1 Then
                FlowIn *= NumberOfPumps
              End If
              PointFlow = FlowIn
              ' Interpolates the corrected composite in CompositePumpCurveDataMod at the same
              ' total flows as the uncorrected curve above.
              PointHead = CompositePumpCurveDataMod.GetInterpolatedValue(FlowIn, 1, True, False)
              FORMGraph.GraphSeriesAddPoint(COPSeries, FlowIn, PointHead)

              If DoExplain Then
                If ZeroFlowCheck = 1 Then
                  TempString = ("Composite pump pressure/head curve created for dissimilar pumps.")
                  CurveExplanationString = CurveExplanationString & vbCr & TempString
                End If
                INCORRECTFlow = PointHead
                TempString = "Graphed Data Point #" & ZeroFlowCheck & " Composite Pump Flow = " & FormattedNumber(FlowIn)
                TempString = TempString & vbCr & "Graphed Data Point #" & ZeroFlowCheck & " Composite Pump Pressure/Head = " & FormattedNumber(INCORRECTFlow)
                CurveExplanationString = CurveExplanationString & vbCr & TempString
                CurveExplanationString = CurveExplanationString & vbCr
              End If
            Next ZeroFlowCheck

            MaxCompositeFlow = CompositePumpCurveData.YValue(1, 1)
            If ShowCorrectedCurves = True Then
              Select Case PumpSpeed
                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                  COPSeries.LegendText = "Composite:Corrected:FULL:100%"
                Case Else
                  COPSeries.LegendText = "Composite:Corrected:A:?"
              End Select
              CompositeTempSeries.Add(COPSeries)
            End If

          End If
        End If
      End If

      TempString = ""
      ' Clears the status display of Graph.FormGraphCancel before the series list is returned.
      Call Graph.FormGraphCancel.DisplayStatus(TempString, True)
      If CalculateComposite = False Then GoTo SkipRemainder
SkipRemainder:
      Call Graph.FormGraphCancel.DisplayStatus("", True)
      Return CompositeTempSeries
    End If

AbortComposite:
    ' CompositePumpCurveData is form-level state, so it is cleared on failure to keep later
    ' readers from using a partial curve.
    CompositePumpCurveData = Nothing
    Call Graph.FormGraphCancel.DisplayStatus("", True)
    ' Returns whatever CompositeTempSeries holds. That is Nothing after the pump-count and
    ' rising-curve failures; after a CreateCompositePumpCurve error it is the list built so far.
    ErrorFlag = True
    Return CompositeTempSeries

  End Function
#End Region
End Class
