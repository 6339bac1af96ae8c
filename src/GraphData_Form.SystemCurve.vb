Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents txt_SystemFlowStart As System.Windows.Forms.TextBox
    Public WithEvents txt_SystemFlowEnd As System.Windows.Forms.TextBox
    Public WithEvents cmb_SystemYUnits As AFTUnitComboBox
    Public WithEvents chk_SystemValveStateChanges As System.Windows.Forms.CheckBox
    Public WithEvents cmb_SystemDataPoints As AFTComboBox

    ''' <summary>
    ''' Finds the boundary pressures at the start and end flows by bracketing and secant iteration,
    ''' then steps between them to plot head against flow. Sets ErrorFlag on a validation failure, a
    ''' cancel, a solver error, a flow that will not respond to pressure or a search that gives up.
    ''' </summary>
    Private Sub DrawSystemCurve(ByRef ErrorFlag As Boolean)
        Dim dP_FlowCase As Single
        Dim dP_NoFlowCase As Single
        Dim dP_FullFlowCase As Single
        Dim PBatch_Extra As Single
        Dim PBatch_Last As Single
        Dim FlowSlopeSign As Boolean

        Dim NumPts As Integer
        Dim CycleCount As Integer
        Dim FlowStart As Single
        Dim FlowEnd As Single
        Dim FlowOfLoop As Single
        Dim StepSize As Single
        Dim CurrentFlow As Single
        Dim CurrentPressure, PressureAtVeryNearZeroFlow As Single
        Dim JctIndex As Integer
        Dim JctTag As Integer
        Dim OutputText As String
        Dim TempStr As String = ""
        Dim PipeIndex As Integer
        Dim XUnits, YUnits As String
        Dim FlowType As Integer
        Dim PressureType As Integer
        Dim PlotIndex As Integer
        Dim AllOutputVars(GlobalDeclarations.MaxJctIndex) As Double
        Dim FlowVarType As Integer
        Dim FlowVarUnits As String
        Dim dP_TotalSystem As Single
        Dim PCnvrt As Single
        Dim SensitivityFactor As Single
        Dim FlowSensitivity As Double
        Dim dZ As Single
        Dim Dp_Pipe As Single
        Dim StatusText As String
        Dim NumTries As Integer
        Dim Tolerance As Double ' Used for convergence criteria
        Dim SlopeTolerance As Single
        Dim UnboundedLowPress, UnboundedHighPress As Single
        Dim SearchMethod As Integer
        Dim MaxIterations As Integer
        Dim MinFlowAtCurveLowEnd, MaxPressAtCurveHighEnd As Single
        Dim MaxFlowAtCurveHighEnd, MinPressAtCurveLowEnd As Single
        Dim CurrentNumJcts As Integer
        Dim TempJctObj As JunctionCommon
        Dim ExtraPressure As Single
        Dim FlowSwitch_LowPressure As Single
        Dim InfiniteSlopeFlag As Boolean
        Dim Integer_JctNum As Integer
        Dim FlowRelaxSave As Single
        Dim NewSeries As DevExpress.XtraCharts.Series
        ' This caps each of the bracketing and secant loops separately. Each loop can run the
        ' solver up to 10001 times per cycle.
        Const MaxSystemIterations As Integer = 10000
        Const PFLOW_Conv_Tol As Double = 0.0001

        '------------------------------------------------------------
        ' If there is a problem defining the graph, then exit...
        '------------------------------------------------------------
        If String.IsNullOrEmpty(Me.cmb_SystemDataPoints.Text) Then
            TempStr = "Please specify number of data points."
        Else
            If String.IsNullOrEmpty(Me.txt_SystemFlowStart.Text) Then
                TempStr = "Please specify starting flow rate."
            ElseIf String.IsNullOrEmpty(Me.txt_SystemFlowEnd.Text) Then
                TempStr = "Please specify ending flow rate."
            ElseIf CSingle(Me.txt_SystemFlowStart.Text, False, False) >= CSingle(Me.txt_SystemFlowEnd.Text, False, False) Then
                TempStr = "Ending flow must be greater than starting flow."
            ElseIf Me.cmb_SystemJunctions.SelectedIndex = -1 Then
                TempStr = "No junction selected. Cannot create graph."
            End If
        End If

        If Not String.IsNullOrEmpty(TempStr) Then
            ErrorFlag = True
            MsgBoxtoErrorMsg(TempStr, MsgBoxStyle.Information, RENVEVIAAppName)
            Exit Sub
        End If

        ' Relaxation is capped at 0.05 for the graph runs. The saved value is restored on every
        ' path that reaches Cleanup_and_Exit. The validation exit above returns before anything is
        ' changed.
        FlowRelaxSave = ComponentData.SolutionData.FlowRelaxation
        If ComponentData.SolutionData.FlowRelaxation > 0.05 Then _
         ComponentData.SolutionData.FlowRelaxation = 0.05

        MaxIterations = MaxSystemIterations 'maximum number of tries at each bounding point
        SlopeTolerance = 0.001 ' Slope convergence criteria for bounding pressure
        UnboundedLowPress = -1.0E+30
        UnboundedHighPress = 1.0E+30
        Tolerance = PFLOW_Conv_Tol 'convergence criteria for bounding flow.
        NumTries = 0 ' Initialization
        SystemCurveValveStateChangesAllowed = CommonControls.IsCheckBoxChecked(Me.chk_SystemValveStateChanges)
        '---------------------------------------------------------------
        ' Get tag and index number of junction to search on.
        '---------------------------------------------------------------
        With Me.cmb_SystemJunctions
            ' The list value is the junction tag. The array index is looked up from it.
            JctTag = CInt(Me.cmb_SystemJunctions.Items(.SelectedIndex).Value)
            JctIndex = JctIndexFromTag(CInt(Me.cmb_SystemJunctions.Items(.SelectedIndex).Value))
        End With

        ' This snapshot is taken before any boundary value is changed. Cleanup copies it back with
        ' the same CopyBasic_ForGraph mode.
        TempJctObj = New JunctionCommon
        TempJctObj.InitializeJctType(GlobalDeclarations.JctObj(JctIndex).JctType)
        TempJctObj.ThisIsATempObj = True
        TempJctObj.CopyMeFrom(GlobalDeclarations.JctObj(JctIndex), JunctionCommon.CopyEnum.CopyBasic_ForGraph) 'keep the rest the same

        XUnits = Me.cmb_SystemXUnits.AFTListSelectedNameText()
        YUnits = Me.cmb_SystemYUnits.Text
        FlowType = cmb_SystemFlowType.SelectedIndex
        PressureType = cmb_SystemPressureType.SelectedIndex
        SearchMethod = cmb_SystemSearchMethod.SelectedIndex
        ' Abs drops the sign. Direction is read from PipeNumber(1) below.
        PipeIndex = Math.Abs(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1))
        '---------------------------------
        ' Flow type and water temp known?
        '---------------------------------
        If ComponentData.SystemData.VariableProperties = VariablePropertyType.PropOFF Then
            ' With fixed properties the density comes from the system data, converted to lbm/ft3.
            ' Otherwise it is evaluated at this junction and pipe.
            PCnvrt = ComponentData.SystemData.Density * Units_Mod.Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
        Else
            '-----------------------------------------------------------
            ' NOTE that right now the density does not vary with flow.
            ' However, variation with flow should be incorporated in the
            ' future.
            '-----------------------------------------------------------
            PCnvrt = GetRhoAtJct(JctIndex, PipeIndex)
        End If
        ' A negative first pipe number selects the outlet-side head and pressure terms. Otherwise
        ' the inlet-side terms are used.
        If GlobalDeclarations.JctObj(JctIndex).PipeNumber(1) < 0 Then
            FlowVarType = GetOutputVarIndexNum.jout_Po_HTotal 'select the outlet pressure terms
            Integer_JctNum = GetOutputVarIndexNum.jout_Po_PStatic
        Else
            FlowVarType = GetOutputVarIndexNum.jout_Pi_HTotal 'select the inlet pressure terms
            Integer_JctNum = GetOutputVarIndexNum.jout_Pi_PStatic
        End If

        FlowVarUnits = "feet"
        ' NumPts counts intervals, one less than the number of points. With 1 point it is 0, and
        ' the divisions by NumPts below give infinity or NaN.
        NumPts = CInteger(Me.cmb_SystemDataPoints.Text, False) - 1
        dP_FlowCase = PCnvrt * ComponentData.SystemData.Gravity * 0.0069444438888889

        FlowStart = CSingle(Me.txt_SystemFlowStart.Text, False, False)
        FlowEnd = CSingle(Me.txt_SystemFlowEnd.Text, False, False)
        StepSize = (FlowEnd - FlowStart) / NumPts ' Step size is constant this way
        Select Case PressureType
            Case PresType_Enum.Head
                ' dZ multiplies a head in feet to give the chosen Y units, either as head or as
                ' pressure through dP_FlowCase.
                dZ = Convert_To_Feet(FlowVarUnits) * Convert_From_Feet(YUnits)
            Case PresType_Enum.Pressure
                dZ = dP_FlowCase * ConvertPressure(CSng("1"), "", YUnits, -1)
        End Select

        ' This runs after StepSize is fixed. With 11 points from 0 to 100, StepSize is 10, and the
        ' plotted flows then run from 10 to 100, 9 apart.
        If FlowStart = 0 Then FlowStart = StepSize ' avoid 0/0 case

        StatusText = "Please wait. Generating system curve. " & vbCrLf
        FormGraphCancel.DisplayStatus(StatusText, True)

        '---------------------------------------------------------------
        ' Determine the current flow at the junction.
        '---------------------------------------------------------------
        Select Case FlowType
            Case FlowType_Enum.Volumetric
                PlotIndex = GetOutputVarIndexNum.jout_Qj '  volumetric flow at junction
                GetJctOutputVars(AllOutputVars, PlotIndex, XUnits, JctIndex, True, -1, False, 3, True)
                ' Despite its name, PressureAtVeryNearZeroFlow holds the junction flow from the
                ' existing solution, in XUnits. It is the reference flow for the slope test and
                ' for the starting bracket end.
                PressureAtVeryNearZeroFlow = AllOutputVars(JctIndex)

            Case FlowType_Enum.Mass
                PlotIndex = GetOutputVarIndexNum.jout_Qm_AtJct 'mass flow at junction
                GetJctOutputVars(AllOutputVars, PlotIndex, XUnits, JctIndex, True, -1, False, 3, True)
                PressureAtVeryNearZeroFlow = AllOutputVars(JctIndex)
        End Select

        '-----------------------------------------------------------------
        ' Determine current pressure at the junction; will be used later
        ' to reset. Because the graph is based on system pressure, we
        ' use the junction pressure for non tanks or flow determined
        ' junctions. A tank can either have a flow or pressure independent
        ' variable and therefore we must get the real pressure independent
        ' variable if we want the graph to return this back to its original
        ' state.
        '-----------------------------------------------------------------
        Select Case JctObj(JctIndex).JctType
            Case JctType_Enum.Flow
                GetJctOutputVars(AllOutputVars, FlowVarType, FlowVarUnits, JctIndex, True, -1, False, 3, True)
                CurrentPressure = AllOutputVars(JctIndex)
            Case JctType_Enum.Tank
                CurrentPressure = JctObj(JctIndex).JTank.SurfacePressure
            Case JctType_Enum.Pres
                CurrentPressure = JctObj(JctIndex).JPresKnown.Pressure
            Case JctType_Enum.Sprays
                CurrentPressure = JctObj(JctIndex).JSpray.ExitPressure
        End Select
        Select Case JctObj(JctIndex).JctType
            Case JctType_Enum.Flow
                With TempJctObj.JFlowKnown
                    Select Case .FlowType
                        Case FlowType_Enum.Volumetric
                            Select Case FlowType
                                Case FlowType_Enum.Volumetric
                                    FlowSwitch_LowPressure = (Convert_From_CFS(.FlowUnits) * _
                                       Convert_To_CFS(cmb_SystemXUnits.AFTListSelectedNameText()))
                                Case FlowType_Enum.Mass
                                    FlowSwitch_LowPressure = (Convert_From_CFS(.FlowUnits) * _
                                       (Convert_To_lbm_s(cmb_SystemXUnits.AFTListSelectedNameText(), -1) / PCnvrt))
                            End Select

                        Case FlowType_Enum.Mass
                            Select Case FlowType
                                Case FlowType_Enum.Volumetric
                                    FlowSwitch_LowPressure = (Convert_from_lbm_s(.FlowUnits, -1) * _
                                       (Convert_To_CFS(cmb_SystemXUnits.AFTListSelectedNameText()) * PCnvrt))
                                Case FlowType_Enum.Mass
                                    FlowSwitch_LowPressure = (Convert_from_lbm_s(.FlowUnits, -1) * _
                                       (Convert_To_lbm_s(cmb_SystemXUnits.AFTListSelectedNameText(), -1)))
                            End Select

                    End Select
                End With
        End Select

        '---------------------------------------------------
        ' Calculate starting pressure at junction.
        ' We will try this new pressure just slightly above
        ' the current pressure. This will roughly place us on
        ' the pressure vs. flow curve. A pressure of zero
        ' steps by 0.05 of its units, so the flow moves.
        '---------------------------------------------------
        dP_TotalSystem = 0.05 * Math.Abs(CurrentPressure)
        If dP_TotalSystem = 0 Then dP_TotalSystem = 0.05

        Select Case JctObj(JctIndex).JctType
            Case JctType_Enum.Tank, JctType_Enum.Pres, _
              JctType_Enum.Sprays
                '-------------------------------------------------------------
                ' Raise the pressure degree of freedom slightly, so that
                ' we can try to get pressure vs. flow slope.
                '-------------------------------------------------------------
                Select Case JctObj(JctIndex).JctType
                    Case JctType_Enum.Tank
                        JctObj(JctIndex).JTank.SurfacePressure = CurrentPressure + _
                                dP_TotalSystem

                    Case JctType_Enum.Pres
                        JctObj(JctIndex).JPresKnown.Pressure = CurrentPressure + _
                            dP_TotalSystem

                    Case JctType_Enum.Sprays
                        JctObj(JctIndex).JSpray.ExitPressure = CurrentPressure + _
                            dP_TotalSystem

                End Select

                '---------------------------------------------
                ' Get the flow rate for the pressure we just
                ' set...for tanks and pressure known junctions.
                '---------------------------------------------
                OutputText = "Determining pressure vs. flow slope..."
                FormGraphCancel.DisplayStatus(StatusText & " " & OutputText, True)
                ' DoEvents lets the cancel button be processed. Cancel is checked before each
                ' solver run, and the run jumps to cleanup with ErrorFlag set.
                System.Windows.Forms.Application.DoEvents()
                If FormGraphCancel.DisplayStatusCancel Then
                    ErrorFlag = True
                    GoTo Cleanup_and_Exit
                End If
                ' The solver overwrites the current output. A solver error skips straight to
                ' restoring the model.
                RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, OutputText)
                If ErrorFlag Then GoTo Cleanup_and_Exit

                '---------------------------------------------------------
                ' Now, we have to determine whether the flow rises or
                ' falls with the pressure we just added. The slope may be
                ' different for different tank types (i.e. orifice versus
                ' pipe connected tank).
                '---------------------------------------------------------
                Select Case JctObj(JctIndex).JctType
                    Case JctType_Enum.Tank, JctType_Enum.Pres, _
                        JctType_Enum.Sprays
                        GetJctOutputVars(AllOutputVars, PlotIndex, XUnits, JctIndex, True, -1, False, 3, True)
                        CurrentFlow = AllOutputVars(JctIndex)

                        ' An unchanged flow counts as a positive slope. The sign decides which
                        ' bracket end a new point replaces, so a wrong sign makes every update
                        ' land on the wrong side.
                        If CurrentFlow >= PressureAtVeryNearZeroFlow Then
                            FlowSlopeSign = True ' False = (-), True = (+)
                        Else
                            FlowSlopeSign = False
                        End If

                End Select

                For CycleCount = 1 To 2
                    NumTries = 0 'initialize
                    SensitivityFactor = 1.0  'Also initialize
                    ' Each cycle restarts from the original operating point, not from the low-flow
                    ' result.
                    CurrentFlow = PressureAtVeryNearZeroFlow
                    PBatch_Extra = CurrentPressure

                    ' Set the current flow rate depending on which system curve point
                    ' (low flow or high flow) we are looking at.
                    Select Case CycleCount
                        Case 1
                            FlowOfLoop = FlowStart
                        Case 2
                            FlowOfLoop = FlowEnd
                    End Select

                    '----------------------------------------------------------------------
                    ' Create low and high flow rate points that are used to generate
                    ' the Bounded Solution Interval (BSI) surrounding the graph point
                    ' of interest. The conditions (CurrentFlow>=FlowOfLoop and
                    ' FlowSlopeSign=True) or (CurrentFlow<FlowOfLoop and FlowSlopeSign=False)
                    ' will dictate that we are on the high pressure side of the system
                    ' curve flow point. BSI's are reset on every subsequent cycle of this
                    ' main loop. The idea is to create an interval on the left (Low Pressure
                    ' endpoints) and right (High Pressure endpoints) of the system curve point.
                    '---------------------------------------------------------------------------------------------------------
                    If (CurrentFlow >= FlowOfLoop And FlowSlopeSign) Or _
                        (CurrentFlow < FlowOfLoop And Not FlowSlopeSign) Then

                        ' High pressure endpoint is known,
                        ' the low pressure endpoint is not yet bounded.
                        '(in this block)
                        MaxFlowAtCurveHighEnd = PressureAtVeryNearZeroFlow
                        MaxPressAtCurveHighEnd = CurrentPressure
                        MinFlowAtCurveLowEnd = UnboundedLowPress
                        MinPressAtCurveLowEnd = UnboundedLowPress
                    Else
                        '
                        ' Low pressure endpoint is known,
                        ' the high pressure endpoint is not yet bounded.
                        ' (in this block)
                        '
                        MinFlowAtCurveLowEnd = PressureAtVeryNearZeroFlow
                        MinPressAtCurveLowEnd = CurrentPressure
                        MaxFlowAtCurveHighEnd = UnboundedHighPress
                        MaxPressAtCurveHighEnd = UnboundedHighPress
                    End If

                    '--------------------------------------------------------------
                    ' The following nested loops do the following...gradually
                    '   1) gives perturbations to the pressure until the bounding interval
                    '   has been seen to bracket the flow rate of interest (either to the left
                    '   or to the right of the system curve point of interest). Basically,
                    '   we keep changing the pressure until we get a new flow rate higher or
                    '   lower than the flow rate of interest. Then, we have an interval that
                    '   brackets the flow rate of interest.
                    '
                    '   2) Squeeze the interval that brackets the flow rate of interest by
                    '   iterating on the current pressure value. If CurrentFlow < FlowOfLoop
                    '   replace either the high or low endpoints (depending on what orientation
                    '   and slope of the pressure vs. flow curve). Keep squeezing the interval
                    '   until the flow rates converge to the tolerance limit or the number
                    '   of tries is exceeded. This algorithm insures that you always stay
                    '   on one side or the other of the system curve point.
                    '---------------------------------------------------------------------------------------------------------
                    FlowSensitivity = 1.0

                    ' VB evaluates And before Or, so the loop ends when both ends hold real
                    ' values, when the last flow is within Tolerance of the target, or when
                    ' NumTries passes MaxIterations. The 0.99999 factor lets a stored ±1.0E+30
                    ' sentinel still count as unbounded after rounding.
                    While Not (MaxPressAtCurveHighEnd < 0.99999 * UnboundedHighPress And _
                      MinPressAtCurveLowEnd > 0.99999 * UnboundedLowPress Or _
                      FlowSensitivity < Tolerance Or _
                      NumTries > MaxIterations)

                        NumTries = NumTries + 1 'increment number of beginning bounds
                        ' The first try always takes one step, because no interpolated pressure
                        ' exists yet. With search method 1 every try steps by dP_TotalSystem. In
                        ' both slope branches the step lowers the pressure while the low end is
                        ' unbounded, and raises it while only the high end is unbounded.
                        If NumTries = 1 Or SearchMethod = 1 Then 'Need this logic to allow looking for bounding pressures
                            '----------------------------------------------------------
                            ' Note: The following IF logic cannot be replaced with a
                            ' PBatch_Extra = Sign(CurrentFlow - FlowOfLoop) * -Dp_totalsystem
                            ' The reason for this is that we would lose the connection between
                            ' FlowSlopeSign and the value of the extra pressure. This would
                            ' therefore not be based on sign of slopes only. It would be based
                            ' linearly on whether we are on the left or the right of the target
                            ' system curve point. The target system curve point could be high
                            ' up on the pressure vs. flow curve. Thus, the assumption that
                            ' we are on an increasing slope curve everywhere may not be true anymore.
                            ' Since the purpose of the root search is to find a flow point
                            ' with pressure in the head (i.e. decreasing portion of the system curve),
                            ' we better use the sign of the slope.
                            '----------------------------------------------------------
                            If FlowSlopeSign Then
                                If MinPressAtCurveLowEnd < 0.99999 * UnboundedLowPress Then
                                    PBatch_Extra = PBatch_Extra - dP_TotalSystem
                                ElseIf MaxPressAtCurveHighEnd > 0.99999 * UnboundedHighPress Then
                                    PBatch_Extra = PBatch_Extra + dP_TotalSystem
                                End If
                            Else                                'Decreasing pressure's with increasing flow
                                If MinPressAtCurveLowEnd < 0.99999 * UnboundedLowPress Then
                                    PBatch_Extra = PBatch_Extra - dP_TotalSystem
                                ElseIf MaxPressAtCurveHighEnd > 0.99999 * UnboundedHighPress Then
                                    PBatch_Extra = PBatch_Extra + dP_TotalSystem
                                End If
                            End If
                        End If

                        Select Case JctObj(JctIndex).JctType
                            Case JctType_Enum.Tank
                                JctObj(JctIndex).JTank.SurfacePressure = PBatch_Extra 'add or subtract pressure from real flow run.
                            Case JctType_Enum.Pres
                                JctObj(JctIndex).JPresKnown.Pressure = PBatch_Extra 'add or subtract pressure from real flow run.
                            Case JctType_Enum.Sprays
                                JctObj(JctIndex).JSpray.ExitPressure = PBatch_Extra 'add or subtract pressure from real flow run.
                        End Select

                        Select Case CycleCount
                            Case 1
                                OutputText = "Bounding pressure at low flow point, Iteration # = " & ToSTR(NumTries)
                            Case 2
                                OutputText = "Bounding pressure at high flow point, Iteration # = " & ToSTR(NumTries)
                        End Select
                        FormGraphCancel.DisplayStatus(StatusText & " " & OutputText, True)
                        System.Windows.Forms.Application.DoEvents()
                        If FormGraphCancel.DisplayStatusCancel Then
                            ErrorFlag = True
                            GoTo Cleanup_and_Exit
                        End If
                        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, OutputText)
                        If ErrorFlag Then GoTo Cleanup_and_Exit

                        '----------------------------------------------------------------
                        ' Get the current flow rate after this partial Run. CurrentFlow
                        ' denotes the flow rate derived by the solver after we have
                        ' assigned PBatch_Extra to the junction. CurrentFlow is the
                        ' derived variable here.
                        '----------------------------------------------------------------
                        GetJctOutputVars(AllOutputVars, PlotIndex, XUnits, JctIndex, True, -1, False, 3, True)
                        CurrentFlow = AllOutputVars(JctIndex)

                        '-----------------------------------------------------------------
                        ' Calculate the new sensitivity factor.
                        '------------------------------------------------------------------
                        If CurrentFlow <> 0 Then
                            ' The flow error is relative to the flow just computed, and absolute
                            ' when that flow is 0. Example: a flow of 100 against a target of
                            ' 99.995 gives 0.00005, which is below the 0.0001 tolerance and ends
                            ' the search.
                            FlowSensitivity = Math.Abs((CurrentFlow - FlowOfLoop) / CurrentFlow)
                        Else
                            FlowSensitivity = Math.Abs(CurrentFlow - FlowOfLoop)
                        End If
                        InfiniteSlopeFlag = False 'initialize logic to off
                        ' Only one end is bounded during this search, so the interpolated pressure
                        ' is drawn between the new point and that known end. If the new flow
                        ' equals the known end's flow, the pressure change did not move the flow
                        ' and no slope exists.
                        If MinPressAtCurveLowEnd < 0.99999 * UnboundedLowPress And PBatch_Extra <> MaxPressAtCurveHighEnd Then

                            If CurrentFlow <> MaxFlowAtCurveHighEnd Then 'only do this if not an infinite slope
                                ExtraPressure = Interpolate_Y(FlowOfLoop, CurrentFlow, MaxFlowAtCurveHighEnd, PBatch_Extra, MaxPressAtCurveHighEnd)
                            Else
                                InfiniteSlopeFlag = True ' Yes, we have an infinite slope point
                            End If
                        Else
                            If MaxPressAtCurveHighEnd > 0.99999 * UnboundedHighPress And PBatch_Extra <> MinPressAtCurveLowEnd Then

                                If CurrentFlow <> MinFlowAtCurveLowEnd Then 'only do this if not an infinite slope
                                    '
                                    ' Perform linear interpolation for the target slope portion
                                    ' of the graph.
                                    '
                                    ExtraPressure = Interpolate_Y(FlowOfLoop, CurrentFlow, MinFlowAtCurveLowEnd, _
                                       PBatch_Extra, MinPressAtCurveLowEnd)
                                Else
                                    InfiniteSlopeFlag = True  'Yes, we have an infinite slope point

                                End If
                            Else
                                '------------------------------------------------------------------------------------------
                                ' The loop should never get here unless the search has gone awry.
                                '------------------------------------------------------------------------------------------
                            End If

                        End If

                        ' A flow that does not respond to pressure cannot give a system curve, so
                        ' the routine reports this and restores the model.
                        If InfiniteSlopeFlag Then
                            TempStr = "Pressure perturbation at Junction " & ToSTR(JctTag) & " did not change the flow rate. It appears that the flow rate is constrained"
                            TempStr = TempStr & " by a pump, control valve or assigned flow junction. Therefore a system curve cannot be generated."
                            TempStr = TempStr & vbCrLf & vbCrLf & "If your system is flow constrained by a pump, you can create the system curve using the Pump vs. System Curve tools."
                            ErrorFlag = True
                            MsgBoxtoErrorMsg(TempStr, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                            GoTo Cleanup_and_Exit
                        End If
                        '%%%%%%%%%%%%%%%%%%%%%%%%%%
                        ' Set up interval points...

                        If FlowSlopeSign Then
                            ' With a rising curve, a flow below the target means the pressure is
                            ' too low, so the point becomes the low end. With a falling curve, a
                            ' flow at or above the target means the same thing. This keeps
                            ' MinPress below MaxPress once both ends are set.
                            If CurrentFlow < FlowOfLoop Then
                                MinFlowAtCurveLowEnd = CurrentFlow
                                MinPressAtCurveLowEnd = PBatch_Extra
                            Else
                                MaxFlowAtCurveHighEnd = CurrentFlow
                                MaxPressAtCurveHighEnd = PBatch_Extra
                            End If
                        Else
                            If CurrentFlow >= FlowOfLoop Then
                                MinFlowAtCurveLowEnd = CurrentFlow
                                MinPressAtCurveLowEnd = PBatch_Extra
                            Else
                                MaxFlowAtCurveHighEnd = CurrentFlow
                                MaxPressAtCurveHighEnd = PBatch_Extra
                            End If
                        End If
                        '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
                        ' With search method 0 the next pressure is
                        ' the interpolated one (a false position-like
                        ' step); otherwise the pressure keeps being
                        ' perturbed until the interval is bounded.
                        '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%

                        If SearchMethod = 0 Then PBatch_Extra = ExtraPressure

                    End While

                    ' A search that gives up sets ErrorFlag, so the caller stops with the message.
                    If NumTries > MaxIterations Then
                        '---------------------------------------------
                        ' Note: if the numtries loop has crossed the threshold,
                        ' this most likely means that the pressure perturbation
                        ' was not great enough to "jump" to the opposite side of
                        ' the target flow point.
                        '---------------------------------------------
                        Select Case CycleCount
                            Case 1
                                TempStr = "Could not bound low flow case for system curve."
                            Case 2
                                TempStr = "Could not bound high flow case for system curve."
                        End Select
                        ErrorFlag = True
                        MsgBoxtoErrorMsg(TempStr, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                        GoTo Cleanup_and_Exit
                    End If
                    '
                    ' Bounding Flows should be in ascending order.
                    '
                    If FlowSensitivity < Tolerance Then
                        MaxFlowAtCurveHighEnd = CurrentFlow
                        MinFlowAtCurveLowEnd = CurrentFlow
                        MaxPressAtCurveHighEnd = PBatch_Extra
                        MinPressAtCurveLowEnd = PBatch_Extra
                    End If
                    '
                    ' NOW COMES THE ITERATION ON
                    ' THE SYSTEM CURVE POINT OF INTEREST ONLY...
                    '
                    '
                    ' Initialize iteration process by setting the exit
                    ' loop parameter, although you already assigned it
                    ' right before the outer loop
                    '
                    NumTries = 0
                    SensitivityFactor = 1.0 ' Initialize
                    '
                    '---------------------------------------------
                    '        USE a SECANT METHOD
                    '---------------------------------------------
                    '
                    While Not (SensitivityFactor < SlopeTolerance Or NumTries > MaxIterations)
                        NumTries = NumTries + 1
                        PBatch_Last = PBatch_Extra
                        ' The next pressure is interpolated at the target flow between the current
                        ' bracket ends.
                        PBatch_Extra = Interpolate_Y(FlowOfLoop, MaxFlowAtCurveHighEnd, _
                          MinFlowAtCurveLowEnd, MaxPressAtCurveHighEnd, MinPressAtCurveLowEnd)

                        ' The interpolated pressure can fall outside the bracket when the curve is
                        ' not straight. The midpoint keeps every trial inside the interval, so the
                        ' bracket always shrinks.
                        If PBatch_Extra > MaxPressAtCurveHighEnd Or _
                           PBatch_Extra < MinPressAtCurveLowEnd Then
                            'Found a pressure that is out of the interval
                            'for a pressure dependent variable.
                            '
                            ' Now, use a bisection method to establish a point safely
                            ' within the interval in which finite slope data exists.
                            PBatch_Extra = Avg_S(MaxPressAtCurveHighEnd, MinPressAtCurveLowEnd)

                        End If


                        Select Case JctObj(JctIndex).JctType
                            Case JctType_Enum.Tank
                                JctObj(JctIndex).JTank.SurfacePressure = PBatch_Extra
                            Case JctType_Enum.Pres
                                JctObj(JctIndex).JPresKnown.Pressure = PBatch_Extra
                            Case JctType_Enum.Sprays
                                JctObj(JctIndex).JSpray.ExitPressure = PBatch_Extra
                        End Select
                        Select Case CycleCount
                            Case 1
                                OutputText = "Iterating for pressure at low flow point, Iteration # = " & ToSTR(NumTries)
                            Case 2
                                OutputText = "Iterating for pressure at high flow point, Iteration # = " & ToSTR(NumTries)
                        End Select
                        FormGraphCancel.DisplayStatus(StatusText & " " & OutputText, True)
                        System.Windows.Forms.Application.DoEvents()
                        If FormGraphCancel.DisplayStatusCancel Then
                            ErrorFlag = True
                            GoTo Cleanup_and_Exit
                        End If
                        RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, OutputText)
                        If ErrorFlag Then GoTo Cleanup_and_Exit
                        GetJctOutputVars(AllOutputVars, PlotIndex, XUnits, JctIndex, True, -1, False, 3, True)
                        CurrentFlow = AllOutputVars(JctIndex)
                        '
                        '-----------------------------------------------------------------
                        ' Calculate the new SensitivityFactor
                        '------------------------------------------------------------------
                        If Math.Abs(FlowOfLoop) > SlopeTolerance Then
                            ' The error is relative to the target unless the target's magnitude is
                            ' at most SlopeTolerance, where a relative error would blow up.
                            ' Example: a target of 50 with a result of 50.04 gives 0.0008, which
                            ' is below 0.001 and stops the loop.
                            SensitivityFactor = Math.Abs((CurrentFlow - FlowOfLoop) / FlowOfLoop)
                        Else
                            SensitivityFactor = Math.Abs(CurrentFlow - FlowOfLoop)
                        End If
                        ' When the bracket pressures have closed to within SlopeTolerance of each
                        ' other, relative to the high-end pressure, that ratio replaces the flow
                        ' error so the loop stops. For example, 100.05 and 100.00 give 0.0005 <
                        ' 0.001. Skipped when the high-end pressure is 0 to avoid dividing by it.
                        If SensitivityFactor > SlopeTolerance Then 'Watch out for precision error
                            If MaxPressAtCurveHighEnd <> 0.0 Then
                                If Math.Abs((MaxPressAtCurveHighEnd - MinPressAtCurveLowEnd) / MaxPressAtCurveHighEnd) < SlopeTolerance Then _
                                    SensitivityFactor = Math.Abs((MaxPressAtCurveHighEnd - MinPressAtCurveLowEnd) / MaxPressAtCurveHighEnd)
                            End If
                        End If
                        If FlowSlopeSign Then
                            If CurrentFlow < FlowOfLoop Then
                                MinFlowAtCurveLowEnd = CurrentFlow
                                MinPressAtCurveLowEnd = PBatch_Extra
                            Else
                                MaxFlowAtCurveHighEnd = CurrentFlow
                                MaxPressAtCurveHighEnd = PBatch_Extra
                            End If
                        Else
                            If CurrentFlow >= FlowOfLoop Then
                                MinFlowAtCurveLowEnd = CurrentFlow
                                MinPressAtCurveLowEnd = PBatch_Extra
                            Else
                                MaxFlowAtCurveHighEnd = CurrentFlow
                                MaxPressAtCurveHighEnd = PBatch_Extra
                            End If
                        End If
                    End While
                    '
                    '*****************
                    If NumTries > MaxIterations Then
                        '---------------------------------------------
                        ' Note: if the numtries loop has crossed the threshold,
                        ' this most likely means that the pressure perturbation
                        ' was not great enough to "jump" to the opposite side of
                        ' the target flow point.
                        '---------------------------------------------
                        If CycleCount = 1 Then
                            TempStr = "Could not converge on low flow case for system curve."
                        Else
                            TempStr = "Could not converge on high flow case for system curve."
                        End If
                        ErrorFlag = True
                        MsgBoxtoErrorMsg(TempStr, MsgBoxStyle.Exclamation, RENVEVIAAppName)
                        GoTo Cleanup_and_Exit

                    End If

                    Select Case CycleCount
                        Case 1 'low flow point
                            '---------------------------------------------
                            '---------------------------------------------
                            dP_NoFlowCase = PBatch_Extra 'pressure at the low flow point
                            'Clean up: unarchive distributed pressure and flows from solver
                            With ComponentData.ScenarioMgr
                                ' The archived distributed output is restored before the high-flow
                                ' cycle runs.
                                .UnarchiveOutput(ScenarioOutputType.Distributed, False)
                            End With
                        Case 2
                            dP_FullFlowCase = PBatch_Extra  'save the last of the two runs. It is the high side
                    End Select


                Next
        End Select

        Select Case JctObj(JctIndex).JctType
            Case JctType_Enum.Flow 'clean up after run
                ' This sets the flow junction's flow type and units to the graph's X selection, so
                ' the flows assigned below, which are in XUnits, are read in those units.
                JctObj(JctIndex).JFlowKnown.FlowType = FlowType
                JctObj(JctIndex).JFlowKnown.FlowUnits = XUnits
        End Select

        '-----------------------------------------------------------
        ' With the pressures at both ends of the curve known,
        ' step through the plot points and run the solver
        ' for each of them.
        '-----------------------------------------------------------
        NewSeries = GlobalDeclarations.FORMGraph.GraphSeriesSwiftNew()

        For CurrentNumJcts = 1 To NumPts + 1 'Note that plot point number = CurrentNumJcts

            ' The flow and pressure for each point are interpolated linearly in step. Point 1 gets
            ' the low-flow pressure, and point NumPts+1 gets the high-flow pressure. Example: 5
            ' points between 10 and 50 give 10, 20, 30, 40, 50.
            CurrentFlow = (CurrentNumJcts - 1) / NumPts * (FlowEnd - FlowStart) + FlowStart
            PBatch_Extra = (CurrentNumJcts - 1) / NumPts * (dP_FullFlowCase - dP_NoFlowCase) + dP_NoFlowCase

            Select Case JctObj(JctIndex).JctType
                Case JctType_Enum.Flow
                    JctObj(JctIndex).JFlowKnown.Flow = CurrentFlow
                Case JctType_Enum.Tank
                    ' Set pressure at tank here for specific point on
                    ' the system curve.
                    JctObj(JctIndex).JTank.SurfacePressure = PBatch_Extra

                Case JctType_Enum.Pres
                    ' Set pressure at junction here for specific point on
                    ' the system curve.
                    JctObj(JctIndex).JPresKnown.Pressure = PBatch_Extra
                Case JctType_Enum.Sprays
                    ' Set pressure at spray here for specific point on
                    ' the system curve.
                    JctObj(JctIndex).JSpray.ExitPressure = PBatch_Extra
            End Select

            OutputText = " System Curve, Plot Point # = " & ToSTR(CurrentNumJcts)
            FormGraphCancel.DisplayStatus(StatusText & " Point " & ToSTR(CurrentNumJcts) & " of " & _
                      ToSTR(NumPts + 1) & _
                      ", Flow = " & ToSTR(CurrentFlow) & " " & _
                      Me.cmb_SystemXUnits.AFTListSelectedNameText() & " .", True)
            System.Windows.Forms.Application.DoEvents()
            If FormGraphCancel.DisplayStatusCancel Then
                ErrorFlag = True
                GoTo Cleanup_and_Exit
            End If
            RunSolver(runsolverEnum.runsolverGraph, ErrorFlag, OutputText)
            If ErrorFlag Then GoTo Cleanup_and_Exit

            ' Get values for the total head and pressure
            GetJctOutputVars(AllOutputVars, FlowVarType, FlowVarUnits, JctIndex, True, -1, False, 3, True)
            Dp_Pipe = AllOutputVars(JctIndex)	' get total head at the first pipe of the junction
            GetJctOutputVars(AllOutputVars, Integer_JctNum, FlowVarUnits, JctIndex, True, -1, False, 3, True)  ' pick up the pressure
            ' This GetJctOutputVars is going to return the pressure value of the same pipe as selected by the
            ' FlowVarType variable. In actuality then, AllOutputVars(JctIndex) is not an "all" array...abuse of its purpose
            Dp_Pipe = Dp_Pipe - AllOutputVars(JctIndex)
            ' Y is total head minus static pressure head, both in feet, converted to the Y units
            ' by dZ.
            Dp_Pipe = dZ * Dp_Pipe

            Select Case JctObj(JctIndex).JctType
                Case JctType_Enum.Tank, JctType_Enum.Pres, JctType_Enum.Sprays
                    'volumetric or mass flow at junction
                    GetJctOutputVars(AllOutputVars, PlotIndex, XUnits, JctIndex, True, -1, False, 3, True)
                    ' For pressure-driven junctions the X value is the flow the solver actually
                    ' produced, not the interpolated flow. Points may therefore sit off the even
                    ' spacing.
                    CurrentFlow = AllOutputVars(JctIndex)
            End Select

            Call FORMGraph.GraphSeriesAddPoint(NewSeries, CurrentFlow, Dp_Pipe, True) ' Add X, Y coordinate to series

        Next
        ' The series is added only after every point has solved. A cancel or an error leaves the
        ' chart unchanged.
        GlobalDeclarations.FORMGraph.GRA_Data.Series.Add(NewSeries)
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' This call sets the Legend ON or OFF depending
        ' on how many series are in the GRA_Data.
        Call SetDefaultLegend(ErrorFlag)
        '
        ' These lines of code put arrows and text lines in
        ' an XY graph plot window.
        Call SetDefaultLabels()
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++

Cleanup_and_Exit:
        StatusText = "Please wait for data to be reset. "
        Graph.FormGraphCancel.DisplayStatus("", True)
        '
        ' Reset boundary condition back to original
        ' state...This is done for tanks, pressure known junctions, and sprays
        '
        GlobalDeclarations.JctObj(JctIndex).CopyMeFrom(TempJctObj, JunctionCommon.CopyEnum.CopyBasic_ForGraph)
        TempJctObj = Nothing

        '
        ' Restore the output of the original solution and use it
        ' as the initial guess again.
        '

        SortOutputByTag()
        With ComponentData.ScenarioMgr
            .UnarchiveOutput(ScenarioOutputType.Distributed, False)
        End With
        ' This must follow the unarchive, so the original solution, not the last graph run,
        ' becomes the initial guess.
        SaveResultsAsInitialGuess(True)

        ComponentData.SolutionData.FlowRelaxation = FlowRelaxSave

    End Sub
    ''' <summary>
    ''' Text from the last " (" onward is dropped. The junction number is stored as the item value
    ''' and read back as the tag.
    ''' </summary>
    Private Sub Load_SystemJctsIntoList()
        Dim JctCount As Integer
        Dim StTxt As String

        'Loop thru junction data and fill Junctions box.
        With cmb_SystemJunctions
            .BindStart()
            For JctCount = 1 To NumSystemJcts

                If SystemJctData(JctCount).ListString.Contains(" (") Then
                    'keep the tags out of the list text
                    StTxt = SystemJctData(JctCount).ListString.Substring(0, SystemJctData(JctCount).ListString.LastIndexOf(" ("))
                Else
                    StTxt = SystemJctData(JctCount).ListString
                End If
                .AFTListAdd(StTxt, SystemJctData(JctCount).Number)
            Next
            .BindEnd()
        End With

    End Sub
    ''' <summary>
    ''' Returns True at the first row whose junction type differs from the junction at JctIndex.
    ''' With CheckForPAT and a pump base, a row with a different PumpCategory also returns True.
    ''' Rows whose tag resolves to no index are skipped, and an empty list returns False.
    ''' </summary>
    Private Function ListHasDifferentJctType(ByRef List1 As AFTListBox, ByRef JctIndex As Integer, ByRef CheckForPAT As Boolean) As Boolean
        Dim Current_Row As Integer
        Dim baseJctType As Integer
        Dim Result As Boolean
        Dim rowIndex As Integer
        Dim jTag As Integer

        Result = False

        baseJctType = GlobalDeclarations.JctObj(JctIndex).JctType

        With List1
            For Current_Row = 0 To .Items.Count - 1
                jTag = CInt(List1.Items(Current_Row).Value)
                rowIndex = JctIndexFromTag(jTag)
                If rowIndex > 0 Then
                    If GlobalDeclarations.JctObj(rowIndex).JctType <> baseJctType Then
                        Result = True
                        GoTo Exit_Function
                    End If

                    If CheckForPAT Then
                        If baseJctType = JctType_Enum.Pump Then
                            If GlobalDeclarations.JctObj(JctIndex).JPump.PumpCategory <> GlobalDeclarations.JctObj(rowIndex).JPump.PumpCategory Then
                                Result = True
                                GoTo Exit_Function
                            End If
                        End If
                    End If

                End If
            Next Current_Row
        End With

Exit_Function:

        ListHasDifferentJctType = Result
    End Function
    ''' <summary>
    ''' Collects junctions with exactly one pipe, of type tank, flow, assigned pressure or spray,
    ''' that are not closed. They are sorted by number into entries 1 to NumSystemJcts.
    ''' </summary>
    Private Sub SetupSystemJctData()
        ReDim SystemJctData(GlobalDeclarations.MaxJctIndex)
        Dim JctNum As Integer
        Dim JctNum2 As Integer
        Dim Json As Integer
        Dim JctArray(MaxJctIndex) As Integer

        NumSystemJcts = 0 'initialize

        For JctNum = 1 To MaxJctIndex
            With JctObj(JctNum)
                If .NumberOfPipes <> 1 Then Continue For

                Select Case .JctType
                    Case JctType_Enum.Tank, JctType_Enum.Flow, JctType_Enum.Pres, _
                        JctType_Enum.Sprays
                        If String.IsNullOrEmpty(.JctClosedBy) Then
                            NumSystemJcts = NumSystemJcts + 1
                            JctArray(NumSystemJcts) = .Number
                        End If
                    Case Else
                        Continue For
                End Select
            End With
        Next JctNum
        ' With no candidates the data stays empty and the flow data update is not called.
        If NumSystemJcts = 0 Then Exit Sub

        ' Sort Integer Array Here
        ReDim Preserve JctArray(NumSystemJcts)
        Sort_Integer_Array(JctArray, NumSystemJcts)
        '
        ' Load the Array here
        For Json = 1 To NumSystemJcts
            JctNum2 = JctIndexFromTag(JctArray(Json))

            With JctObj(JctNum2)
                SystemJctData(Json).Number = ToSTR(JctArray(Json))
                SystemJctData(Json).JctName = .Name
            End With
        Next Json

        Try
            Call UpdateSystemJctFlowData()
        Catch ex As Exception

        End Try

    End Sub

End Class
