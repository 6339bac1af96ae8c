' Builds a slurry system-curve graph by sweeping flows along the slurry path. Each flow is imposed
' through a flow-control junction, or through the last path junction when there is none, and the
' solver is run for each point. The head difference across the path becomes the chosen Y
' parameter. Before the sweep, pumps and sink/source junctions on the path are copied to temporary
' objects so they can be restored afterwards. An optional pump curve can be drawn first, and an
' optional water curve comes from a second pass that uses pure-fluid pipe properties backed up and
' restored by the pair of helpers at the end. Option Compare Text makes the string tests on list
' selections case-insensitive.
Option Compare Text

#Region " Imports "
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraCharts
#End Region

Partial Friend Class GraphData_Form
  Inherits System.Windows.Forms.Form

#Region " Slurry Members "

#End Region

#Region " Controls "
  ''' <summary>
  ''' When checked, a second sweep using pure-fluid pipe properties adds a water curve after the
  ''' slurry curve.
  ''' </summary>
  Public WithEvents chk_SlurryShowWaterCurve As System.Windows.Forms.CheckBox
  ''' <summary>
  ''' Units of the X axis; used to build flowvar, the factor that turns one X unit into lbm/s of
  ''' mass flow.
  ''' </summary>
  Public WithEvents cmb_SlurryXUnits As CodeBase.AFTUnitComboBox
  Public WithEvents cmb_SlurryYUnits As CodeBase.AFTUnitComboBox
  ''' <summary>
  ''' Selected text picks which quantity the X axis shows; only the four names tested below give a
  ''' nonzero flowvar.
  ''' </summary>
  Public WithEvents cmb_SlurryFlowParameter As CodeBase.AFTComboBox
  ''' <summary>
  ''' Selected text picks how a head difference is turned into the plotted Y value.
  ''' </summary>
  Public WithEvents cmb_SlurryPressureParameter As CodeBase.AFTComboBox
  Public WithEvents txt_SlurryStart As System.Windows.Forms.TextBox
  Public WithEvents txt_SlurryEnd As System.Windows.Forms.TextBox
  ''' <summary>
  ''' Number of plotted points; the code uses this count minus one as the number of intervals
  ''' between the start and end flows.
  ''' </summary>
  Public WithEvents cmb_SlurryDataPoints As CodeBase.AFTComboBox
  ''' <summary>
  ''' Only takes effect when SlurryPumpsExistAllHaveCurves is True; draws the summed pump curve,
  ''' capped at the first pump's runout.
  ''' </summary>
  Public WithEvents chk_SlurryShowPumpCurve As System.Windows.Forms.CheckBox
#End Region

#Region " Datagrid View "

#Region " Slurry "

#Region " Private Sub DrawSlurrySystemCurve "
  ''' <summary>
  ''' Sets ErrorFlag True on setup failure, path failure, cancel or solver failure. Every exit after
  ''' the junctions have been changed goes through a restore block first.
  ''' </summary>
  Private Sub DrawSlurrySystemCurve(ByRef ErrorFlag As Boolean)

    Dim head As Single
    Dim dp As Single
    Dim FlowMin As Single, FlowMax As Single, FlowStep As Single, Flow As Single
    Dim TotalHead As Single
    Dim GraphSeries As Series
    Dim PipeObjIndex() As Integer
    Dim JctObjIndex() As Integer
    Dim NumPipes As Integer
    Dim ErrMsg As String
    Dim Answer(MaxJctIndex) As Double
    Dim Index As Integer
    Dim item As Integer
    Dim NumPoints As Integer
    Dim i As Integer
    Dim ABCVariables As Single
    Dim JctIndex As Integer
    Dim JctHead As Single
    Dim maxdp As Single
    Dim ShowCurve As Boolean
    Dim Spd As Single
    Dim savedflow As Single
    Dim Message As String
    Dim PumpFlow As Integer
    Dim StartHead As Single
    Dim EndHead As Single
    Dim SuctionJctIndex As Integer
    Dim DischargeJctIndex As Integer
    Dim Startdp As Single
    Dim Enddp As Single
    Dim TotalLength As Single
    Dim StartPump As Single
    Dim EndPump As Single
    Dim ColorNumber As Integer
    Dim IndexCol As Integer
    Dim GraphSeriesWater As Series
    Dim gotgoodset As Boolean
    Dim WaterFlowMax As Single

    ' Exits before any junction or pipe is touched, so nothing needs restoring on this path.
    If SetupSlurryInfo() = False Then
      MsgBoxtoErrorMsg("There was an issue setting up Slurry Info.  Slurry graphs may not be available for this scenario.", MsgBoxStyle.Exclamation, RENVEVIAAppName)
      ErrorFlag = True
      Exit Sub
    End If

    Dim PumpSpds() As Single
    Dim PumpJctIndex() As Integer
    Dim JctObjKnownFlow() As JunctionCommon
    Dim PumpConfigs() As PumpConfig
    Dim PipeIndex As Integer
    Dim SavedFlowKnown As Single
    Dim found As Boolean
    Dim pumpflow1 As Single
    Dim Flowtype As Integer

    Dim WaterGraphFlag As Integer

    Dim JctObjSurge() As JunctionCommon
    Dim flowvar As Single
    Dim pumprunoutflowunits As String
    Dim SysFlowMultiplier As Single
    Dim WorkPumpFlowMult As Single
    Dim PumpPumps As Integer
    Dim PumpPipes As Integer
    Dim DiffPipeFromHead As Single
    Dim TotalDiffPipeFromHead As Single
#Region " Initialize and Set "

    Dim j As Integer
    Dim PipeTags As New Generic.List(Of Integer)
    Dim JctTags As New Generic.List(Of Integer)

    Dim TotalPipes As Integer

    Dim Dia As Single
    Dim rho As Single
    Dim mu As Single
    Dim Amax As Single
    Dim Grav As Single


#End Region

    Dim tempflt As Single

    NumPipes = 0

    ' Fills PipeTags and JctTags. A failure exits before any model object has been changed.
    If SetupSlurryPath(PipeTags, JctTags) = False Then
      ErrMsg = "Error setting up slurry flow path. Cannot produce graph."
      MsgBoxtoErrorMsg(ErrMsg, MsgBoxStyle.Exclamation, RENVEVIAAppName)
      ErrorFlag = True
      Exit Sub
    End If

#Region " Pipe and Junction Tag/Index Transfer "

    ' Entries 1 through Count-1 of PipeTags and 1 through Count of JctTags are read. Slot 0 is
    ' unused, so JctTags must hold at least PipeTags.Count + 1 items, and the path has Count
    ' junctions joined by Count-1 pipes.
    Dim JctTagIndex(PipeTags.Count) As Integer
    Dim PipeTagIndex(PipeTags.Count - 1) As Integer
    For j = 1 To PipeTags.Count

      'Because Junctions are always one node away from pipe this will work 
      If j <= PipeTags.Count - 1 Then
        PipeTagIndex(j) = PipeIndexFromTag(PipeTags(j))
      End If

      JctTagIndex(j) = JctIndexFromTag(JctTags(j))
    Next
#End Region

#Region " Inital Node set up "
    ' Read from the current solution before any flow is imposed. Output 36 at the first junction
    ' and output 51 at the last are later added for "Head Total" and "Pressure Total".
    Call GetJctOutputVars(Answer, 36, "", JctTagIndex(1), False, -1, False, 3, True)
    StartPump = CSng(Answer(JctTagIndex(1)))

    Call GetJctOutputVars(Answer, 51, "", JctTagIndex(PipeTags.Count), False, -1, False, 3, True)
    EndPump = CSng(Answer(JctTagIndex(PipeTags.Count)))
#End Region

#Region " Count pumps and pipes along slurry flow path "

    ' index2 counts pump junctions and index3 counts sink/source junctions on the path. These
    ' counts size the work arrays below, with element 0 unused.
    Dim index3 As Integer
    Dim index2 As Integer

    index2 = 0
    index3 = 0
    For j = 1 To PipeTags.Count()
      With JctObj(JctTagIndex(j))
        If .JctType = JctDataType.jctMultiConsPump Then
          index2 = index2 + 1
        ElseIf .JctType = JctDataType.jctSinkorSource Then
          index3 = index3 + 1
        End If
      End With

    Next

    ' With no pumps these arrays stay Nothing, and the loops running 1 To index2 do not execute.
    If index2 > 0 Then
      ReDim JctObjKnownFlow(index2)
      ReDim PumpConfigs(index2)
      ReDim PumpJctIndex(index2)
      ReDim PumpSpds(index2)
    End If

    If index3 > 0 Then
      ' Sized by path length, which always covers the index3 sink/source junctions stored in it.
      ReDim JctObjSurge(PipeTags.Count)
    End If

#End Region

#Region " Flow and Jobs for main loop path "
    'this loop sets the pumps, flow , and junction initial condition required

    index2 = 0
    ' Records the pump junction indices in path order, together with the speed of each pump, for
    ' the pump-curve and PumpDP calls.
    For j = 1 To PipeTags.Count()
      With JctObj(JctTagIndex(j))

        If .JctType = JctDataType.jctMultiConsPump Then
          index2 = index2 + 1
          PumpJctIndex(index2) = JctTagIndex(j)
          PumpSpds(index2) = GetPumpSpeedLocal(PumpJctIndex(index2), False)
        End If
      End With
    Next

    ' PumpFlow holds a junction index, not a flow. It ends as the last flow-control junction on
    ' the path, or 0 if there is none, and that junction's known flow is saved so it can be
    ' restored.
    PumpFlow = 0
    For j = 1 To PipeTags.Count
      With JctObj(JctTagIndex(j))
        If .JctType = JctDataType.jctFlowControl Then
          PumpFlow = JctTagIndex(j)
          SavedFlowKnown = .JFlowKnown.Flow
        End If
      End With
    Next

    ' With no flow-control junction, flow can only be imposed when both ends are pressure-type
    ' boundaries. The last junction is then marked fixed-flow through the last path pipe, and the
    ' sweep sets its SystemCurveMdot.
    If PumpFlow = 0 Then
      If IsJctAPressTypeBoundary(JctTagIndex(1)) = True And IsJctAPressTypeBoundary(JctTagIndex(PipeTags.Count)) = True Then
        JctObj(JctTagIndex(PipeTags.Count)).SystemCurveIsFixedFlow = True
        JctObj(JctTagIndex(PipeTags.Count)).SystemCurvePipeIndexWithFlow = PipeTagIndex(PipeTags.Count - 1)
      End If

    End If

#End Region

#Region " Setting up the JctObjSurge and JctObjKnownFlow "

    '03/24/07 setting up the JctObjSurge and JctObjKnown Flow
    For j = 1 To index2
      ' Each pump is copied to a temporary object so it can be put back after the sweep. Its
      ' current configuration is kept for the runout check.
      JctObjKnownFlow(j) = New JunctionCommon
      JctObjKnownFlow(j).InitializeJctType(JctDataType.jctMultiConsPump)
      JctObjKnownFlow(j).ThisIsATempObj = True
      JctObjKnownFlow(j).CopyMeFrom(JctObj(PumpJctIndex(j)), CopyJunctionCallType.copySystemCurve)
      PumpConfigs(j) = New PumpConfig
      PumpConfigs(j) = JctObjKnownFlow(j).JPump.PumpConfig(JctObjKnownFlow(j).JPump.CurrentConfig)
    Next

    ' Copies are made in path order, matching the restore loops so that each index3 pairs with the
    ' same junction. Each original is then flagged with the system-curve special condition.
    index3 = 0
    For j = 1 To PipeTags.Count
      With JctObj(JctTagIndex(j))

        If .JctType = JctDataType.jctSinkorSource Then
          index3 = index3 + 1
          JctIndex = JctTagIndex(j)
          JctObjSurge(index3) = New JunctionCommon
          JctObjSurge(index3).InitializeJctType(JctDataType.jctSinkorSource)
          JctObjSurge(index3).ThisIsATempObj = True
          JctObjSurge(index3).CopyMeFrom(JctObj(JctIndex), CopyJunctionCallType.copySystemCurve)

          .SpecialCondition = spTypeConditionNumber.spTypeCond_SystemCurve
        End If
      End With
    Next
#End Region

#Region " Set up for main loop"

    Dim d1 As String
    Dim d2 As String

    ' For example, choosing 11 points gives NumPoints = 10, so the range is split into 10
    ' intervals.
    d1 = Me.cmb_SlurryDataPoints.AFTListSelectedNameText()
    NumPoints = CInteger(d1, False) - 1

    ' flowvar is the number of lbm/s in one X unit. Velocity is scaled by SlurryMdot/SlurryV,
    ' volumetric flow by SlurryRho, and 8V/D by SlurryMdot*SlurryID/SlurryV. An unmatched name
    ' leaves flowvar at 0.
    d1 = Me.cmb_SlurryFlowParameter.AFTListSelectedNameText

    If d1 = "Mass Flowrate" Then
      flowvar = Convert_To_lbm_s(Me.cmb_SlurryXUnits.AFTListSelectedNameText, -1)
    ElseIf d1 = "Velocity" Then
      flowvar = Convert_to_FPS(Me.cmb_SlurryXUnits.AFTListSelectedNameText) * SlurryMdot / SlurryV
    ElseIf d1 = "Volumetric Flowrate" Then
      flowvar = Convert_To_CFS(Me.cmb_SlurryXUnits.AFTListSelectedNameText) * SlurryRho
    ElseIf d1 = "8V/D" Then
      flowvar = (1 / (Convert_To_seconds(Me.cmb_SlurryXUnits.AFTListSelectedNameText)) * SlurryMdot * SlurryID) / SlurryV
    End If

    ' Pump pressure rises are divided by Grav to give head in feet before the Y-unit conversion.
    Grav = SlurryRho * SystemData.Gravity * 0.0069444438888889

    d1 = Me.txt_SlurryStart.Text
    ' FlowMin and FlowMax are now mass flows in lbm/s.
    FlowMin = CSingle(d1, False, False) * flowvar

    d2 = Me.txt_SlurryEnd.Text
    FlowMax = CSingle(d2, False, False) * flowvar

    FlowStep = (FlowMax - FlowMin) / NumPoints

    ' FlowStep is computed before this replacement. With start 0, end 100 and NumPoints 10,
    ' FlowMin becomes 10 and the points run 10, 19, 28, ..., 100.
    If FlowMin = 0 Then FlowMin = FlowStep

    TotalLength = 0
    ' Total path length in feet, used as the divisor for the Im, Jm, SEC and Tau gradients.
    For j = 1 To PipeTags.Count - 1
      TotalLength = TotalLength + PipeObj(PipeTagIndex(j)).LengthTotalFeet
    Next

    ErrMsg = "Generating slurry system curve:" & vbNewLine
    Graph.FormGraphCancel.DisplayStatus(ErrMsg, True)

#End Region

#Region " Slurry Main Loop "
    'Beginning of main loop
    '04/23/07 Adding option to show water curve
    WaterGraphFlag = 0

Loop1:

    '03/15/07 Adding option to show pump curve

    '05/12/09 Make Show Pump Curve work like RunoutHead

    If SlurryPumpsExistAllHaveCurves = True And Me.chk_SlurryShowPumpCurve.CheckState = CheckState.Checked Then

      'checking for runout

      pumpflow1 = -1

      'Messing with this
      If PumpConfigs(1).RunoutFlow > 0 Then
        ' The runout flow is converted to lbm/s. Density-normalized curves are taken as volumetric
        ' and multiplied by SlurryRho; other curves are taken as mass flow. Only the first pump's
        ' runout is checked.
        If JctObjKnownFlow(1).JPump.FlowType = HeadCapacityFlowType.headflow_rho_normalized Then
          pumpflow1 = PumpConfigs(1).RunoutFlow * Convert_To_CFS(JctObjKnownFlow(1).JPump.FlowUnits) * SlurryRho
        Else
          pumpflow1 = PumpConfigs(1).RunoutFlow * Convert_To_lbm_s(JctObjKnownFlow(1).JPump.FlowUnits, -1)
        End If
      End If

      If pumpflow1 > 0 Then
        ' A stored speed other than 1 is used directly; otherwise the speed from GetPumpSpeedLocal
        ' is used. Both are multiplied by the impeller ratio.
        If JctObj(PumpJctIndex(1)).JPump.Speed <> 1 Then
          pumpflow1 = pumpflow1 * JctObj(PumpJctIndex(1)).JPump.Speed * JctObj(PumpJctIndex(1)).JPump.ImpellerRatio
        Else
          pumpflow1 = pumpflow1 * PumpSpds(1) * JctObj(PumpJctIndex(1)).JPump.ImpellerRatio
        End If
      End If
      '---------------------------------------------------

      Dim AddPoint As Boolean
      Dim PumpNoFlowPress As Single
      Dim logflow As Single
      Dim logpress As Single

      AddPoint = False
      PumpNoFlowPress = 0
      'plot pump curve over desired range
      GraphSeries = FORMGraph.GraphSeriesSwiftNew()
      ' At each flow, the pressure rises of all path pumps are summed, with negatives clamped to
      ' zero. The sum is then converted to the selected Y parameter in the same way as the
      ' system-curve points.
      For i = 1 To NumPoints + 1
        Flow = CSng((i - 1) / NumPoints * (FlowMax - FlowMin) + FlowMin)
        TotalHead = 0
        For j = 1 To index2

          dp = CSng(PumpDP(PumpJctIndex(j), CDbl(Flow), True, False, PumpSpds(j), False, False, -1))
          'FlowShutoff is Pump FLow
          'Need to know if PumpFlow > Runout
          'when pumps are in parallel the runout flow is for the total runout.
          'so Runout flow for each pump is equal to the runoutflow / NumPumps

          If dp < 0 Then dp = 0     '10/12/07 Making sure that the dp is not negative..
          TotalHead = TotalHead + dp
        Next
        Select Case cmb_SlurryPressureParameter.AFTListSelectedNameText
          Case "Head Frictional", "Head Total"
            TotalHead = (TotalHead) / Grav * GetConversionFactor(0, "Feet", cmb_SlurryYUnits.AFTListSelectedNameText)
          Case "Im"
            TotalHead = (TotalHead) / Grav / TotalLength * PipeObj(PipeTagIndex(1)).SLROutput_Sm * Convert_From_FtPerFt(cmb_SlurryYUnits.AFTListSelectedNameText)
          Case "Jm"
            TotalHead = (TotalHead) / Grav / TotalLength * Convert_From_FtPerFt(cmb_SlurryYUnits.AFTListSelectedNameText)
          Case "Pressure Frictional", "Pressure Total"
            TotalHead = TotalHead * Convert_From_psid(cmb_SlurryYUnits.AFTListSelectedNameText)
          Case "SEC"
            WriteLog()
            TotalHead = (TotalHead) / Grav / TotalLength * PipeObj(PipeTagIndex(1)).SLROutput_Sm / SlurrySs / SlurryCvd * Convert_From_DecimalSEC(cmb_SlurryYUnits.AFTListSelectedNameText)
          Case "Tau"
            TotalHead = TotalHead / Grav / TotalLength * SlurryID * SlurryRho * 0.0069444438888889 / 4 * ConvertPressure(1, "", Me.cmb_SlurryYUnits.AFTListSelectedNameText, -1)
        End Select

        ' Past runout, the last in-range point is repeated. With runout 50 and flows 40, 50, 60,
        ' the third point is plotted again at flow 50 with the head found at 50. A runout of zero
        ' or less plots every point.
        If Flow <= pumpflow1 Or pumpflow1 <= 0 Then
          'If pumpflow is positive then we have gone past Runout
          logflow = Flow / flowvar
          logpress = TotalHead
          savedflow = Flow / flowvar
          maxdp = TotalHead
        Else
          logpress = maxdp    '05/05/09 replacing TotalHead with maxdp
          logflow = savedflow
        End If


        FORMGraph.GraphSeriesAddPoint(GraphSeries, logflow, logpress, True)

        PumpNoFlowPress = CSng(Maximum(TotalHead, PumpNoFlowPress))
      Next
      FORMGraph.GRA_Data.Series.Add(GraphSeries)

    End If
    'Save the pump curves and then run the Graph
    GraphSeries = FORMGraph.GraphSeriesSwiftNew()

    ' Pumps are flagged for the system-curve condition only after their temporary copies exist.
    For j = 1 To index2
      JctObj(PumpJctIndex(j)).SpecialCondition = spTypeConditionNumber.spTypeCond_SystemCurve
    Next

    ' The sweep bounds are converted from lbm/s into the flow-control junction's own type and
    ' units, so each Flow can be written straight into JFlowKnown.Flow. They are converted back
    ' after each solve.
    If PumpFlow > 0 Then
      Select Case JctObj(PumpFlow).JFlowKnown.FlowType
        Case RENVEVIAFlowType.flow_lbm_s
          FlowMin = FlowMin * Convert_from_lbm_s(JctObj(PumpFlow).JFlowKnown.FlowUnits, -1)
          FlowMax = FlowMax * Convert_from_lbm_s(JctObj(PumpFlow).JFlowKnown.FlowUnits, -1)
        Case RENVEVIAFlowType.flow_cfs
          FlowMin = FlowMin / SlurryRho * Convert_From_CFS(JctObj(PumpFlow).JFlowKnown.FlowUnits)
          FlowMax = FlowMax / SlurryRho * Convert_From_CFS(JctObj(PumpFlow).JFlowKnown.FlowUnits)
      End Select
    End If

    ' Step and zero replacement are redone in the new units.
    FlowStep = (FlowMax - FlowMin) / NumPoints

    If FlowMin = 0 Then FlowMin = FlowStep

' Reached first for the slurry pass and again through GoTo from the water-curve block, with
' WaterGraphFlag = 1.
Loop2:

    '04/12/07 Changing the loop. Passing in the total number of points required.
    '04/23/07 need only 2 graph series data points.
    For i = 1 To NumPoints + 1
      gotgoodset = False
      Flow = CSng((i - 1) / NumPoints * (FlowMax - FlowMin) + FlowMin)
      Message = " System Curve, Plot Point # = " & ToSTR(i) & ", Flow = " & ToSTR(Flow) & " " & cmb_SlurryXUnits.AFTListSelectedNameText
      ' On the slurry pass the imposed flow is divided by SlurryFlowMultiplier; on the water pass
      ' the raw flow is used. Without a flow-control junction, the lbm/s value goes to the last
      ' junction's SystemCurveMdot.
      If PumpFlow > 0 Then
        If WaterGraphFlag = 0 Then
          JctObj(PumpFlow).JFlowKnown.Flow = (Flow / JctObj(PumpFlow).JFlowKnown.SlurryFlowMultiplier)
        Else
          JctObj(PumpFlow).JFlowKnown.Flow = Flow
        End If
      Else
        JctObj(JctTagIndex(PipeTags.Count)).SystemCurveMdot = Flow
      End If

      Graph.FormGraphCancel.DisplayStatus(ErrMsg & " Point " & ToSTR(i) & " of " & ToSTR(NumPoints + 1) & ", Flow = " & ToSTR(Flow) & " " & cmb_SlurryXUnits.AFTListSelectedNameText & " .", True)
      ' DoEvents lets the cancel button be seen. Cancelling jumps to Loop4, which restores every
      ' changed object.
      System.Windows.Forms.Application.DoEvents()

      If Graph.FormGraphCancel.DisplayStatusCancel = True Then
        ErrorFlag = True
        GoTo Loop4
      End If

      ' A solver failure ends the sweep. The series still gets the points solved so far, and the
      ' normal restore path still runs.
      Call RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, Message)
      If ErrorFlag = True Then Exit For

      If ErrorFlag = False Then
        ' Output 9 at the first junction minus output 10 at the last gives the frictional head
        ' across the path, in feet.
        Call GetJctOutputVars(Answer, 9, "", JctTagIndex(1), False, -1, False, 3, True)
        StartHead = CSng(Answer(JctTagIndex(1)))
        Call GetJctOutputVars(Answer, 10, "", JctTagIndex(PipeTags.Count), False, -1, False, 3, True)
        EndHead = CSng(Answer(JctTagIndex(PipeTags.Count)))

        Select Case cmb_SlurryPressureParameter.AFTListSelectedNameText
          Case "Head Frictional"
            TotalHead = (StartHead - EndHead) * GetConversionFactor(0, "Feet", cmb_SlurryYUnits.AFTListSelectedNameText())

          Case "Head Total"
            TotalHead = (StartHead - EndHead + EndPump - StartPump) * GetConversionFactor(0, "Feet", cmb_SlurryYUnits.AFTListSelectedNameText())

          Case "Im"
            ' The first path pipe supplies SLROutput_Sm on the slurry pass and SLROutput_Sf on the
            ' water pass.
            If WaterGraphFlag = 0 Then
              TotalHead = (StartHead - EndHead) / TotalLength * PipeObj(PipeTagIndex(1)).SLROutput_Sm * Convert_From_FtPerFt(cmb_SlurryYUnits.AFTListSelectedNameText())
            Else
              TotalHead = (StartHead - EndHead) / TotalLength * PipeObj(PipeTagIndex(1)).SLROutput_Sf * Convert_From_FtPerFt(cmb_SlurryYUnits.AFTListSelectedNameText())
            End If
          Case "Jm"
            TotalHead = (StartHead - EndHead) / TotalLength * Convert_From_FtPerFt(cmb_SlurryYUnits.AFTListSelectedNameText())

          Case "Pressure Frictional"
            ' The pressure cases use the same density-gravity factor as Grav, but multiply by it
            ' because they start from head.
            TotalHead = (StartHead - EndHead) * SlurryRho * SystemData.Gravity * 0.0069444438888889 * Convert_From_psid(cmb_SlurryYUnits.AFTListSelectedNameText())

          Case "Pressure Total"
            TotalHead = (StartHead - EndHead + EndPump - StartPump) * SlurryRho * SystemData.Gravity * 0.0069444438888889 * Convert_From_psid(cmb_SlurryYUnits.AFTListSelectedNameText())
          Case "SEC"
            'SEC = (DELTA-P/(ft))*(1/Ss)*(1/Cvd)
            TotalHead = (StartHead - EndHead) / TotalLength * PipeObj(PipeTagIndex(1)).SLROutput_Sm      ' Im  -  Which SEC
            TotalHead = TotalHead / SlurrySs / SlurryCvd * Convert_From_DecimalSEC(cmb_SlurryYUnits.AFTListSelectedNameText)
          Case "Tau"
            TotalHead = (StartHead - EndHead) / TotalLength * SlurryID * SlurryRho * 0.0069444438888889 / 4 * ConvertPressure(1, "", Me.cmb_SlurryYUnits.AFTListSelectedNameText, -1)
        End Select
        ' Undoes the unit change made before the sweep so the point is plotted in X units. For
        ' example, with a cfs flow-control junction, the value becomes lbm/s through SlurryRho and
        ' is then divided by flowvar.
        If PumpFlow > 0 Then
          Select Case JctObj(PumpFlow).JFlowKnown.FlowType
            Case RENVEVIAFlowType.flow_lbm_s
              Flow = Flow * Convert_To_lbm_s(JctObj(PumpFlow).JFlowKnown.FlowUnits, -1) / flowvar
            Case RENVEVIAFlowType.flow_cfs
              Flow = Flow * Convert_To_CFS(JctObj(PumpFlow).JFlowKnown.FlowUnits) * SlurryRho / flowvar
          End Select
        Else
          Flow = Flow / flowvar
        End If

        FORMGraph.GraphSeriesAddPoint(GraphSeries, Flow, TotalHead, True)

      End If

    Next

    ' Adds the curve for the pass just finished, whether slurry or water.
    FORMGraph.GRA_Data.Series.Add(GraphSeries)
    If Me.chk_SlurryShowWaterCurve.CheckState = CheckState.Checked Then

      ' Runs only once. The flag becomes 1, and pipe rho and mu are backed up and replaced with
      ' pure-fluid values. The slurry values and the flow bounds are rebuilt from them before
      ' sweeping again. On the next arrival the flag is 1, so control falls through to the restore
      ' below.
      If WaterGraphFlag = 0 Then
        WaterGraphFlag = WaterGraphFlag + 1
        'set the fluid properties back to the original state.in both disabling and enabling the module
        GraphSeries = FORMGraph.GraphSeriesSwiftNew()
        FORMMDI.SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesDisable

#Region "disabling the slurry module"
        'disabling the slurry module
        'saving the pipe properties
        BackupPipePhysicalProperties()
        For j = 1 To MaxPipeIndex
          ' With variable properties, each pipe takes its own fluid's values; otherwise every pipe
          ' takes fluid 1's values.
          If SystemData.VariableProperties = 1 Then
            PipeObj(j).rho = SystemData.ProjectFluid(PipeObj(j).FluidIndex).DensityPureFluid * 0.06242796548856326
            PipeObj(j).mu = SystemData.ProjectFluid(PipeObj(j).FluidIndex).ViscosityPureFluid * 0.6719690688969898   'Viscosity in lbm per ft per sec
          Else
            PipeObj(j).rho = SystemData.ProjectFluid(1).DensityPureFluid * 0.06242796548856326
            PipeObj(j).mu = SystemData.ProjectFluid(1).ViscosityPureFluid * 0.6719690688969898                       'Viscosity in lbm per ft per sec
          End If
        Next

        ' These values are rebuilt from PipeObj(1). They feed flowvar, Grav, and the SEC and
        ' pressure conversions on the water pass.
        SlurryRho = PipeObj(1).rho
        SlurryMdot = Math.Abs(PipeObj(1).OutputFlowPipe)
        SlurryQ = SlurryMdot / SlurryRho
        SlurryV = SlurryQ / PipeObj(1).Area(diaChangeEnum.diaSolverReduced)
        SlurrySs = PipeObj(1).SLROutput_Ss
        SlurryCvd = PipeObj(1).SLROutput_Cvd


        d1 = Me.cmb_SlurryFlowParameter.AFTListSelectedNameText

        If d1 = "Mass Flowrate" Then
          flowvar = Convert_To_lbm_s(cmb_SlurryXUnits.AFTListSelectedNameText, -1)
        ElseIf d1 = "Velocity" Then
          flowvar = Convert_to_FPS(cmb_SlurryXUnits.AFTListSelectedNameText) * SlurryMdot / SlurryV
        ElseIf d1 = "Volumetric Flowrate" Then
          flowvar = Convert_To_CFS(cmb_SlurryXUnits.AFTListSelectedNameText) * SlurryRho
        ElseIf d1 = "8V/D" Then
          flowvar = (1 / (Convert_To_seconds(cmb_SlurryXUnits.AFTListSelectedNameText)) * SlurryMdot * SlurryID) / SlurryV
        End If

        Grav = SlurryRho * SystemData.Gravity * 0.0069444438888889

        d1 = Me.txt_SlurryStart.Text
        FlowMin = CSingle(d1, False, False) * flowvar

        d2 = Me.txt_SlurryEnd.Text
        FlowMax = CSingle(d2, False, False) * flowvar


        If PumpFlow > 0 Then
          Select Case JctObj(PumpFlow).JFlowKnown.FlowType
            Case RENVEVIAFlowType.flow_lbm_s
              FlowMin = FlowMin * Convert_from_lbm_s(JctObj(PumpFlow).JFlowKnown.FlowUnits, -1)
              FlowMax = FlowMax * Convert_from_lbm_s(JctObj(PumpFlow).JFlowKnown.FlowUnits, -1)
            Case RENVEVIAFlowType.flow_cfs
              FlowMin = FlowMin / SlurryRho * Convert_From_CFS(JctObj(PumpFlow).JFlowKnown.FlowUnits)
              FlowMax = FlowMax / SlurryRho * Convert_From_CFS(JctObj(PumpFlow).JFlowKnown.FlowUnits)
          End Select
        End If

        FlowStep = (FlowMax - FlowMin) / NumPoints

        If FlowMin = 0 Then FlowMin = FlowStep

        GoTo Loop2

#End Region
      End If

      ' Reached after the water pass. It resets module access and puts back the backed-up pipe
      ' properties.
      FORMMDI.SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling
      RestorePipePhysicalProperties()
    End If

    ' Puts each pump back from its temporary copy and releases the copies. This also removes the
    ' system-curve condition set before the sweep.
    For j = 1 To index2
      Call JctObj(PumpJctIndex(j)).CopyMeFrom(JctObjKnownFlow(j), CopyJunctionCallType.copySystemCurve)
      JctObjKnownFlow(j) = Nothing
      PumpConfigs(j) = Nothing
    Next

    ErrMsg = "Curve data has been generated. Please wait for data to be displayed. "
    Graph.FormGraphCancel.DisplayStatus(ErrMsg, True)

    'The loop below sets the flow back to the original value
    If PumpFlow > 0 Then
      ' Restores the flow-control junction's own known flow, which the sweep overwrote at every
      ' point.
      JctObj(PumpFlow).JFlowKnown.Flow = SavedFlowKnown
    End If

    ' Cleared unconditionally; harmless when it was never set.
    JctObj(JctTagIndex(PipeTags.Count)).SystemCurveIsFixedFlow = False

    index3 = 0
    ' Restores each sink/source junction from its copy, in the same path order used when copying.
    For j = 1 To PipeTags.Count
      With JctObj(JctTagIndex(j))
        If .JctType = JctDataType.jctSinkorSource Then
          index3 = index3 + 1
          JctIndex = JctTagIndex(j)
          JctObj(JctIndex).CopyMeFrom(JctObjSurge(index3), CopyJunctionCallType.copySystemCurve)
          JctObjSurge(index3) = Nothing

        End If
      End With
    Next


#End Region

#Region " Generate Output "

    ErrMsg = ""
    ' A final solve with the restored model, so the displayed output matches the model's own
    ' conditions rather than the last swept point.
    Call RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, ErrMsg)

    Call ScenarioMgr.UnarchiveOutput(AccessType.aReadOnly, False)

    Call SortOutputByTag()

#End Region

    SetDefaultLegend(ErrorFlag)

    SetDefaultLabels()

    Graph.FormGraphCancel.DisplayStatus("", True)

    ' Keeps the normal path out of the cancel block below.
    Exit Sub

' Cancel path. It repeats the normal restoration. If cancel came during the water pass, pipe
' properties and module access are also put back, and SetupSlurryInfo rebuilds the slurry values.
Loop4:
    ErrMsg = "Please wait for data to be reset." & vbNewLine & vbNewLine
    Graph.FormGraphCancel.DisplayStatus(ErrMsg, True)

    If Me.chk_SlurryShowWaterCurve.CheckState = CheckState.Checked And WaterGraphFlag = 1 Then
      RestorePipePhysicalProperties()
      FORMMDI.SlurryModulesAccess = slurrymodulesAccessEnum.slurrymodulesSettling
      SetupSlurryInfo()
    End If

    If PumpFlow > 0 Then
      JctObj(PumpFlow).JFlowKnown.Flow = SavedFlowKnown
    End If

    JctObj(JctTagIndex(PipeTags.Count)).SystemCurveIsFixedFlow = False

    For j = 1 To index2
      Call JctObj(PumpJctIndex(j)).CopyMeFrom(JctObjKnownFlow(j), CopyJunctionCallType.copySystemCurve)
      JctObjKnownFlow(j) = Nothing
      PumpConfigs(j) = Nothing
    Next

    index3 = 0
    For j = 1 To PipeTags.Count
      With JctObj(JctTagIndex(j))
        If .JctType = JctDataType.jctSinkorSource Then
          index3 = index3 + 1
          JctIndex = JctTagIndex(j)
          JctObj(JctIndex).CopyMeFrom(JctObjSurge(index3), CopyJunctionCallType.copySystemCurve)
          JctObjSurge(index3) = Nothing
        End If
      End With
    Next

    ErrMsg = ""
    Call RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, ErrMsg)
    Call ScenarioMgr.UnarchiveOutput(AccessType.aReadOnly, False)

    ' Rebuilds the slurry values again after the final solve when a water pass may have changed
    ' them.
    If chk_SlurryShowWaterCurve.Checked Then SetupSlurryInfo()

    Call SortOutputByTag()
    SetDefaultLegend(ErrorFlag)
    SetDefaultLabels()
    Graph.FormGraphCancel.DisplayStatus("", True)

  End Sub
#End Region

#End Region

#End Region

#Region " Backup and Restore Pipe Physical Properties "
  ''' <summary>
  ''' Saves rho and mu for pipes 1 through MaxPipeIndex and sets PropertySavedFlag so that a
  ''' matching restore will act.
  ''' </summary>
  Private Sub BackupPipePhysicalProperties()
    PropertySavedFlag = True
    ReDim TempPipeDensity(MaxPipeIndex)
    ReDim TempPipeViscosity(MaxPipeIndex)
    For i As Integer = 1 To MaxPipeIndex
      TempPipeDensity(i) = PipeObj(i).rho
      TempPipeViscosity(i) = PipeObj(i).mu
    Next
  End Sub

  ''' <summary>
  ''' Acts only after a backup and then clears the flag, so a second call cannot reapply stale
  ''' arrays.
  ''' </summary>
  Private Sub RestorePipePhysicalProperties()
    If PropertySavedFlag Then
      For i As Integer = 1 To MaxPipeIndex
        PipeObj(i).rho = TempPipeDensity(i)
        PipeObj(i).mu = TempPipeViscosity(i)
      Next
      PropertySavedFlag = False
    End If
  End Sub

#End Region

End Class
