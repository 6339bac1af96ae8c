' Part of the graph form that sets up pump-system, system and transient graph options. The graph
' selector cmb_PvSCurveType drives most of it: by the code's own comments, index 0 is a single
' pump, 1 is multiple pumps, 2 is a control valve with its downstream pump system, and 3 is a
' single tank. Its change handler rebuilds the pump lists from PumpData and enables or clears the
' curve checkboxes using the curve and efficiency checks. The other handlers reload unit lists and
' recompute the automatic flow range. Most handlers set DirtySet and end with ValidateMe.
' FindPumpFlowForGivenDP inverts a pump curve numerically: it finds the flow at which the pump
' gives a target pressure change.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Partial Friend Class GraphData_Form
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Solves PumpDP(flow) minus DPTarget equals zero by a damped Newton iteration with a numeric
    ''' slope, optionally subtracting the station piping dP first. It returns the flow found. If the
    ''' outer loop runs past MaxLoops, it logs, returns FlowGuess and sets ErrFlag. ErrFlag is also
    ''' set, without stopping the iteration, when the curve stays flat at every probe.
    ''' </summary>
    Private Function FindPumpFlowForGivenDP(ByRef JctIndex As Integer, ByRef Speed As Single, _
                 ByRef DPTarget As Single, ByRef ErrFlag As Boolean, Optional ByRef FlowGuess As Single = 0.0#, Optional ByRef ShowCorrectedCurves As Boolean = False, Optional ByRef PumpStationPipingdP As RawDataSet = Nothing) As Single
        Dim V As Double
        Dim Vold As Single
        Dim i As Integer
        Dim dP As Double
        Dim dpdv As Double
        Dim ErrLimit As Single
        Dim MaxLoops As Integer
        Dim Msg As String
        Dim SecantFactor As Single
        Dim FlowTol As Single
        Dim TraceOn As Boolean = False

        ' FlowTol is the relative change in flow that counts as converged, and ErrLimit starts far
        ' above it so the outer loop runs at least once.
        FlowTol = 0.001
        ErrLimit = 1000.0#
        MaxLoops = 5000
        SecantFactor = 0.1
        ErrFlag = False

        ' FlowGuess is ByRef, so a caller passing zero or a negative guess gets 0.01 written back.
        ' The flat-curve fallback below also tests for this 0.01 value.
        If FlowGuess <= 0 Then FlowGuess = 0.01

        V = FlowGuess

        i = 0
        ' The outer loop stops when the relative step falls under FlowTol or after MaxLoops
        ' passes; the check after the loop tells the two cases apart.
        Do Until ErrLimit < FlowTol Or i > MaxLoops
            Incr(i)
            Vold = V
            ' The inner loop looks for a flow where the curve slopes downward, doubling V while
            ' the slope is zero or positive, for at most about 100 tries.
            Dim Count As Integer = 0
            Do
                Count = Count + 1
                ' The residual is positive when the pump gives more than the target. With
                ' ShowCorrectedCurves, the residual is taken against the curve minus the piping
                ' loss read from PumpStationPipingdP at the same flow.
                dP = PumpDP(JctIndex, V, True, False, Speed, False, False) - DPTarget

                'correct for PS piping dp if needed
                If ShowCorrectedCurves = True Then
                    dP = dP - PumpStationPipingdP.GetInterpolatedValue(CSng(V), ValueType.eFlowValue, True, False, 0)
                End If

                ' The slope is a central difference over plus and minus 1% of V. For V = 100, the
                ' flows are 101 and 99 and the divisor is 2. With V = 0 the divisor is zero and
                ' the result is NaN, which the next check turns into a zero slope.
                Dim Flow1 As Double = V * 1.01
                Dim Flow2 As Double = V * 0.99
                Dim dPdVLo As Double = PumpDP(JctIndex, Flow1, True, False, Speed)
                Dim dPdVHi As Double = PumpDP(JctIndex, Flow2, True, False, Speed)
                'correct for PS piping dp if needed
                If ShowCorrectedCurves = True Then
                    dPdVLo = dPdVLo - PumpStationPipingdP.GetInterpolatedValue(Flow1, ValueType.eFlowValue, True, False, 0)
                    dPdVHi = dPdVHi - PumpStationPipingdP.GetInterpolatedValue(Flow2, ValueType.eFlowValue, True, False, 0)
                End If
                dpdv = (dPdVLo - dPdVHi) / (Flow1 - Flow2)

                'protect against an undefined dpdv value
                If Double.IsNaN(dpdv) = True Then dpdv = 0.0#

                ' For a near-zero slope, the step widens to plus and minus 10%. If it is still
                ' flat and the caller gave no usable guess, the slope is taken around the current
                ' output flow of the pump's downstream pipe, PipeIndex(2), and V moves there.
                If NearRealNumbers(dpdv, 0.0#, 0.99999) Then
                    'slope was zero or undefined, so try with a wider step
                    Flow1 = V * 1.1
                    Flow2 = V * 0.9
                    dPdVLo = PumpDP(JctIndex, Flow1, True, False, Speed)
                    dPdVHi = PumpDP(JctIndex, Flow2, True, False, Speed)
                    'correct for PS piping dp if needed
                    If ShowCorrectedCurves = True Then
                        dPdVLo = dPdVLo - PumpStationPipingdP.GetInterpolatedValue(Flow1, ValueType.eFlowValue, True, False, 0)
                        dPdVHi = dPdVHi - PumpStationPipingdP.GetInterpolatedValue(Flow2, ValueType.eFlowValue, True, False, 0)
                    End If
                    dpdv = (dPdVLo - dPdVHi) / (Flow1 - Flow2)

                    If NearRealNumbers(dpdv, 0.0#, 0.99999) And NearRealNumbers(FlowGuess, 0.01, 0.99999) Then
                        'so the curve has a horizontal line near 0 flow.  Pick the flow of the pump's
                        'downstream pipe and evaluate the slope there
                        V = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputFlowPipe
                        Flow1 = V * 1.1
                        Flow2 = V * 0.9
                        dPdVLo = PumpDP(JctIndex, Flow1, True, False, Speed)
                        dPdVHi = PumpDP(JctIndex, Flow2, True, False, Speed)
                        'correct for PS piping dp if needed
                        If ShowCorrectedCurves = True Then
                            dPdVLo = dPdVLo - PumpStationPipingdP.GetInterpolatedValue(Flow1, ValueType.eFlowValue, True, False, 0)
                            dPdVHi = dPdVHi - PumpStationPipingdP.GetInterpolatedValue(Flow2, ValueType.eFlowValue, True, False, 0)
                        End If
                        dpdv = (dPdVLo - dPdVHi) / (Flow1 - Flow2)
                    End If

                    ' A slope that stays flat after every fallback is reported to the user. The
                    ' inner loop still doubles V and carries on, so a flow is still returned
                    ' alongside ErrFlag.
                    If NearRealNumbers(dpdv, 0.0#, 0.99999) Then
                        Msg = "Error calculating composite pump curve for " & JctObj(JctIndex).NumberAndName(True, 1, True) & "."
                        Msg = Msg & " The pump head curve has a region that is flat which cannot be solved with this graphing method."
                        Msg = Msg & " If you change the pump data slghtly to make it sloped it may resolve this error."
                        MsgBoxtoErrorMsg(Msg, MsgBoxStyle.Exclamation, AFTAppName)
                        ErrFlag = True
                    End If
                End If
                'move to a higher flow while the slope is not negative
                If dpdv >= 0.0# Then
                    ' Vold takes the value before doubling, so the damped step below is measured
                    ' from that lower flow.
                    Vold = V
                    V = V * 2.0#
                End If
            Loop Until dpdv < 0 Or Count > 100 'if dpdv>=0 then estimate is triggered to jump, so find high point to start with
            'Secant method
            V = V - dP / dpdv
            ' Only SecantFactor of the Newton step is taken. For example, with Vold = 100 and a
            ' full Newton result of 150, the new V = 100 + 0.1 × 50 = 105.
            V = Vold + SecantFactor * (V - Vold)
            ' A negative flow is reset to 0.1 and damping drops to 0.01 for the rest of the solve,
            ' making later steps ten times smaller.
            If V < 0.0# Then
                V = 0.1
                SecantFactor = 0.01
            End If
            ' A NaN flow, for example from a zero slope after 100 inner tries, restarts the search
            ' at 0.01 instead of stopping it.
            If Double.IsNaN(V) = True Then V = 0.01
            ' ErrLimit is the relative change. In the example above, |105 − 100| / 105 ≈ 0.048,
            ' well above FlowTol, so iteration goes on. A flow of exactly zero uses the absolute
            ' change instead.
            If V <> 0.0# Then
                ErrLimit = CSng(Math.Abs((V - Vold) / V))
            Else
                ErrLimit = CSng(Math.Abs(V - Vold))
            End If
        Loop
        ' Running out of passes is the only path that returns the caller's FlowGuess instead of
        ' the iterated flow.
        If i > MaxLoops Then
            WriteLog()
            FindPumpFlowForGivenDP = FlowGuess
            ErrFlag = True
        Else
            FindPumpFlowForGivenDP = CSng(V)
        End If

    End Function

    ''' <summary>
    ''' Gets its result from the checked items of chklst_PvSMultiplePumps. Any checked item that is
    ''' not a traditional pump with a nonzero CurrentConfig gives False.
    ''' </summary>
    Private Function CheckEfficiencyCurvesIdentical() As Boolean
        'description:  Returns True if all of the checked pumps have the same efficiency curve.
        'if false is returned, there is no efficiency curve or the individual pump curves differ among
        'the pumps

        'assumption:  Currently only works for pump curves.

        Dim NCurves As Integer = chklst_PvSMultiplePumps.CheckedItems.Count

        Dim i As Integer
        Dim PumpCount As Integer = 0
        Dim Jct() As Integer
        Dim piped As Integer
        Dim AveEff, TotalEff As Double

        Select Case NCurves
            Case 0
                'no curves
                Return False
            ' With one checked item, only the pump type and configuration are tested; no
            ' efficiency data are compared. Jct is filled from index 0 here.
            Case 1
                'only one curve, identical by definition when it is a traditional pump with a configuration
                ReDim Jct(NCurves)
                With chklst_PvSMultiplePumps
                    For i = 0 To .Items.Count - 1
                        If .GetItemChecked(i) Then
                            Jct(PumpCount) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(i).Value))
                            If JctObj(Jct(PumpCount)).JPump.PumpType <> PumpTypes.eTraditional Or JctObj(Jct(PumpCount)).JPump.CurrentConfig = 0 Then
                                Return False
                            Else
                                PumpCount = PumpCount + 1
                            End If
                        End If
                    Next
                End With
                Return True
            Case Else
                'only check pumps
                ReDim Jct(NCurves)
                ' In this branch Jct is 1-based: PumpCount is increased before storing, so Jct(1)
                ' to Jct(NCurves) hold the checked pumps in list order.
                PumpCount = 0
                With chklst_PvSMultiplePumps
                    For i = 0 To .Items.Count - 1
                        If .GetItemChecked(i) Then
                            PumpCount = PumpCount + 1
                            Jct(PumpCount) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(i).Value))
                            ' A zero junction index for a checked tag ends the check with False
                            ' before JctObj is read.
                            If Jct(PumpCount) = 0 Then
                                Return False
                            End If
                            If JctObj(Jct(PumpCount)).JPump.PumpType <> PumpTypes.eTraditional Or JctObj(Jct(PumpCount)).JPump.CurrentConfig = 0 Then
                                'non-traditional pumps or pumps without a configuration cannot be compared here
                                Return False
                            End If
                        End If
                    Next
                End With

                'average flow through the pumps' upstream pipes, at which the efficiency data are compared
                TotalEff = 0.0#
                ' The comparison point is the mean output flow of each pump's upstream pipe,
                ' PipeIndex(1) taken as an absolute value. For example, upstream flows of 100, 200
                ' and 300 give AveEff = 200.
                For i = 1 To NCurves
                    piped = Math.Abs(JctObj(Jct(i)).PipeIndex(1))
                    TotalEff = TotalEff + PipeObj(piped).OutputFlowPipe
                Next
                AveEff = TotalEff / NCurves

                'compare the efficiency data of each pump with the previous one
                CheckEfficiencyCurvesIdentical = True
                ' Only neighbours in list order are compared, pump 2 with 1, then 3 with 2. The
                ' first mismatch returns False, and True stays only if every adjacent pair matches
                ' at AveEff.
                For i = 2 To NCurves
                    If PumpConfigurationEfficiencyDataAreSame(Jct(i), Jct(i - 1), AveEff, 12) = False Then
                        CheckEfficiencyCurvesIdentical = False
                        Exit For
                    End If
                Next
        End Select
    End Function

    ''' <summary>
    ''' Curve type indices 0, 1 and 2 are checked; for any other index no branch assigns the result,
    ''' so the function returns False.
    ''' </summary>
    Private Function PumpCurvesExist() As Boolean
        'description:  Returns 'True' if pump curves exist(user has specified which pumps to show).

		Dim NCurves As Integer
		Dim i, j As Integer
		Dim Jct() As Integer

		Select Case cmb_PvSCurveType.SelectedIndex

			Case 0
				'single pump curve is activated
				If lst_PvSSinglePumps.SelectedIndex < 0 Then
					PumpCurvesExist = False
				Else
					NCurves = 1
					ReDim Jct(NCurves)
                    ' The single list stores the junction tag as each item's value, which
                    ' JctIndexFromTag turns into a JctObj index.
                    Jct(1) = JctIndexFromTag(CInt(lst_PvSSinglePumps.Items(lst_PvSSinglePumps.SelectedIndex).Value))
					If JctObj(Jct(1)).JPump.PumpType <> PumpTypes.eTraditional Or JctObj(Jct(1)).JPump.CurrentConfig = 0 Then
						PumpCurvesExist = False
					Else
						PumpCurvesExist = True
					End If
				End If
			Case 1, 2
				'multiple pumps are activated
				NCurves = chklst_PvSMultiplePumps.CheckedItems.Count
				If NCurves = 0 Then
					PumpCurvesExist = False
					Return PumpCurvesExist
				Else
					' The result is set to True first and turned to False by the first checked
					' pump that is not traditional or has no configuration.
					PumpCurvesExist = True
					ReDim Jct(NCurves)
					j = 0
					With chklst_PvSMultiplePumps
						For i = 0 To .Items.Count - 1
							If .GetItemChecked(i) = True Then
                                j = j + 1
                                Jct(j) = JctIndexFromTag(CInt(chklst_PvSMultiplePumps.Items(i).Value))
								If (JctObj(Jct(j)).JPump.PumpType <> PumpTypes.eTraditional Or JctObj(Jct(j)).JPump.CurrentConfig = 0) Then
									PumpCurvesExist = False
									Return PumpCurvesExist
								End If
							End If
						Next i
					End With
				End If

		End Select

	End Function
    ''' <summary>
    ''' Hides tab pages 2, 3 and 9 unconditionally, shows pages 7 and 8 only when their feature
    ''' flags are on, and hides page 6 when ShowSolutionsGraph is False. Page 6 is never made
    ''' visible here.
    ''' </summary>
    Private Sub ArrangeForm()
        tab_Specs.TabPages(2).PageVisible = False
        tab_Specs.TabPages(3).PageVisible = False
        tab_Specs.TabPages(9).PageVisible = False
        If XTSEnabled = True Then
            tab_Specs.TabPages(7).PageVisible = True
        Else
            tab_Specs.TabPages(7).PageVisible = False
        End If
        If SSLEnabled = True Then
            tab_Specs.TabPages(8).PageVisible = True
        Else
            tab_Specs.TabPages(8).PageVisible = False
        End If
        If ShowSolutionsGraph = False Then tab_Specs.TabPages(6).PageVisible = False
    End Sub
    ''' <summary>
    ''' A double-click on a tree node reuses the Add Pipe button handler, passing the button as
    ''' sender, so it follows the same path as clicking the button.
    ''' </summary>
    Private Sub TVW_PipeSections_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TVW_TransientPipeSelect.NodeMouseDoubleClick
        'short cut for row double click to add that pipe into listbox
        BTN_AddPipe_Click(Me.btn_TransientPipeSelectAddPipe, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Clears the list selection so the add button's state reflects only the tree node just
    ''' selected.
    ''' </summary>
    Private Sub TVW_PipeSections_NodeClick(ByVal eventSender As Object, ByVal eventArgs As TreeViewEventArgs) Handles TVW_TransientPipeSelect.AfterSelect
        lst_TransientPipeSections.SelectedIndex = -1
        ' Node tags are read as strings of at least two characters. Tags starting with "px", and
        ' "po" tags of six characters or fewer, cannot be added, so the add button is disabled for
        ' them.
        If eventArgs.Node.Tag.Substring(0, 2) = "px" Then
            btn_TransientPipeSelectAddPipe.Enabled = False
        ElseIf eventArgs.Node.Tag.Substring(0, 2) = "po" And eventArgs.Node.Tag.Length <= 6 Then
            btn_TransientPipeSelectAddPipe.Enabled = False
        Else
            btn_TransientPipeSelectAddPipe.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Holds the original height of tl_PvS, with -1 meaning not yet captured. It lets each curve
    ''' type change set the height to base minus one instead of shrinking it again every time.
    ''' </summary>
    Private tl_PvSBaseHeight As Integer = -1

    ''' <summary>
    ''' Rebuilds the pump list for the chosen curve type and enables or clears the checkboxes that
    ''' type supports. For single pumps and tanks, it selects the first entry so a graph source
    ''' exists whenever the list is not empty.
    ''' </summary>
    Private Sub cmb_PvSCurveType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'load all of the pump/tanks of that type into the listbox
        Call UpdatePumpListBox()

        Dim i As Integer
        If cmb_PvSCurveType.SelectedIndex = 1 Then
            'Pressure vs Flow:  Multiple Pumps and tanks

            lbl_PvSGenerationMethod.Visible = True
            cmb_PvSGenerationMethod.Visible = True
            cmb_PvSGenerationMethod.Enabled = True
            lst_PvSSinglePumps.Visible = False
            btn_PvSSelectAllControlValves.Enabled = True

            ' The generation method is reset to the first entry whenever the multiple-pump type is
            ' chosen.
            cmb_PvSGenerationMethod.SelectedIndex = 0
            'see if it is appropriate to display individual pump curves
            If CheckPumpCurvesIdentical() = True Then
                Call chk_PvSShowIndividualPumpCurvesEnabled(True)
            Else
                Call chk_PvSShowIndividualPumpCurvesEnabled(False)
                chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
            End If

            ' The checked count is read before the list is rebound below. With two or fewer
            ' checked, the composite pump curve option is disabled and cleared; with more, its
            ' state is left as it was.
            If chklst_PvSMultiplePumps.CheckedItems.Count > 2 Then
                'show composite pump curve as an option.  if not, then the other rare comp curve is avail
            Else
                Call chk_PvSShowCompositePumpCurvesEnabled(False)
                chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
            End If

            'see if it is appropriate to display composite efficiency curves
            Call chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
            If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
                chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
            End If

            With chklst_PvSMultiplePumps
                .Visible = True
                Call .BindStart()
                For i = 1 To NumPumpsWithFlow
                    ' Only entries with DownstreamJctForTakeoffCalcs equal to -1 are listed for
                    ' pump graphs. Each list item shows ListString and stores the pump Number as
                    ' its value.
                    If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then
                        Call .AFTListAdd(PumpData(i).ListString, PumpData(i).Number)
                    End If
                Next
                Call .BindEnd()

                .SelectedItems.Clear()
                .SelectedIndex = -1
            End With
            DirtySet = True

        End If

        ' The control valve type uses the same pump list but disables both the individual and
        ' composite pump curve options.
        If cmb_PvSCurveType.SelectedIndex = 2 Then
            'Pressure vs Flow:  Selected Control Valve and downstream pump system 
            cmb_PvSGenerationMethod.Enabled = False
            lst_PvSSinglePumps.Visible = False
            btn_PvSSelectAllControlValves.Enabled = True

            cmb_PvSGenerationMethod.SelectedIndex = 0
            chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
            Call chk_PvSShowIndividualPumpCurvesEnabled(False)
            chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
            Call chk_PvSShowCompositePumpCurvesEnabled(False)
            'see if it is appropriate to display composite efficiency curves
            Call chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
            If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
                chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
            End If

            With chklst_PvSMultiplePumps
                .Visible = True
                Call .BindStart()
                For i = 1 To NumPumpsWithFlow
                    If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then
                        Call .AFTListAdd(PumpData(i).ListString, PumpData(i).Number)
                    End If
                Next
                Call .BindEnd()

                .SelectedItems.Clear()
                .SelectedIndex = -1
            End With
            DirtySet = True

        End If

        ' Both single-source types share these resets and differ only in which PumpData entries
        ' fill lst_PvSSinglePumps.
        If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 _
                     Then
            'single pump or tank; disable some checkboxes
            cmb_PvSGenerationMethod.Enabled = False
            chklst_PvSMultiplePumps.Visible = False
            cmb_PvSGenerationMethod.SelectedIndex = 0
            chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Unchecked
            Call chk_PvSShowIndividualPumpCurvesEnabled(False)
            'see if it is appropriate to display composite efficiency curves
            Call chk_PvSShowCompositeEfficiencyCurveEnabled(EfficiencyCurveExists())
            If chk_PvSShowCompositeEfficiencyCurve.Enabled = False Then
                chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Unchecked
            End If
            chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
            Call chk_PvSShowCompositePumpCurvesEnabled(False)

            If cmb_PvSCurveType.SelectedIndex = 0 Then
                'single pump active
                With lst_PvSSinglePumps
                    .Visible = True
                    Call .BindStart()
                    For i = 1 To NumPumpsWithFlow
                        If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then
                            Call .AFTListAdd(PumpData(i).ListString, PumpData(i).Number)

                        End If
                    Next
                    Call .BindEnd()

                    .SelectedItems.Clear()
                    .SelectedIndex = -1
                    If .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                    DirtySet = True
                End With
            Else
                'single tank active
                With lst_PvSSinglePumps
                    .Visible = True
                    Call .BindStart()
                    For i = 1 To NumPumpsWithFlow
                        ' Tank entries are PumpData rows with a positive downstream junction tag.
                        ' Each shows "pump/junction" number-and-name text but stores the pump
                        ' Number, so lookups by value go through the pump.
                        If PumpData(i).DownstreamJctForTakeoffCalcs > 0 Then
                            Dim Piped As Integer = JctIndexFromTag(PumpData(i).DownstreamJctForTakeoffCalcs)
                            Call .AFTListAdd(JctObj(JctIndexFromTag(PumpData(i).Number)).NumberAndName(True, 1, False) & "/" & JctObj(Piped).NumberAndName(True, 1, False), PumpData(i).Number)

                        End If
                    Next
                    Call .BindEnd()

                    .SelectedItems.Clear()
                    .SelectedIndex = -1
                    If .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                    DirtySet = True
                End With
            End If
        End If

        'this changes formats so that the little line is not there when the form DISABLES the NO LIST ON SCREEN
        If tl_PvSBaseHeight < 0 Then tl_PvSBaseHeight = tl_PvS.Height
        ' Setting the height from the saved base keeps repeated calls at the same height.
        tl_PvS.Height = tl_PvSBaseHeight - 1
        ' The list command panel applies only to the checked list, so it is hidden for single pump
        ' and tank types.
        If (cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3) Then
            pnl_PVSPumpsListCommands.Visible = False
        Else
            pnl_PVSPumpsListCommands.Visible = True
        End If
        Call ValidateMe()
    End Sub
    ''' <summary>
    ''' Index 0 loads volumetric flow units and index 1 loads mass flow units into the x-axis unit
    ''' list, then copies the selected unit name to the start label.
    ''' </summary>
    Private Sub cmb_PVSFlowType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cmb_PVSFlowType.SelectedIndex = 0 Then

            Call Load_VolumetricFlowRate_Units(cmb_PvSXUnits)
            lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.AFTListSelectedNameText
            ' With the automatic range on, its handler is called again so the end flow is
            ' recomputed and reformatted after the unit list reload.
            If opt_PvSFlowRangeAutomatic.Checked Then
                Call opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
            End If
            DirtySet = True
        End If
        If cmb_PVSFlowType.SelectedIndex = 1 Then

            Call Load_MassFlowRate_Units(cmb_PvSXUnits)
            lbl_PvSFlowStartUnits.Text = cmb_PvSXUnits.AFTListSelectedNameText
            If opt_PvSFlowRangeAutomatic.Checked Then
                Call opt_PvSFlowRangeAutomatic_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs())
            End If
            DirtySet = True
        End If
        Call ValidateMe()
    End Sub

    ''' <summary>
    ''' Index 0 is head, loading length units, and index 1 is pressure difference, loading
    ''' differential pressure units into the y-axis unit list.
    ''' </summary>
    Private Sub cmb_PvSPressureType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cmb_PvSPressureType.SelectedIndex = 1 Then
            Call Load_PressureDifferential_Units(cmb_PvSYUnits)
            DirtySet = True
        End If
        If cmb_PvSPressureType.SelectedIndex = 0 Then

            Call Load_Length_Units(cmb_PvSYUnits)
            DirtySet = True
        End If
        Call ValidateMe()
    End Sub
    ''' <summary>
    ''' In automatic mode the range starts at 0 and ends at a FlowEndOfCurve value chosen by the
    ''' curve type. For any type not listed, the end is 0. The flow boxes end up disabled in both
    ''' modes.
    ''' </summary>
    Private Sub opt_PvSFlowRangeAutomatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_PvSFlowRangeAutomatic.CheckedChanged

        If opt_PvSFlowRangeAutomatic.Checked = True Then
            txt_PvSFlowStart.Text = "0"
            Dim i As Integer
            Dim FlowEnd As Single
            With txt_PvSFlowEnd
                Select Case cmb_PvSCurveType.SelectedIndex

                    Case 0, 3 'single pump and tank
                        If lst_PvSSinglePumps.SelectedIndex >= 0 Then
                            ' The list value is a junction tag, mapped back to the PumpData row
                            ' whose curve end is used.
                            i = GetPumpDataIndexFromJctTag(lst_PvSSinglePumps.AFTListSelectedValue)
                            FlowEnd = PumpData(i).FlowEndOfCurve
                        Else
                            ' With no pump selected, the end is blanked and the handler exits
                            ' before ValidateMe.
                            .Text = ""
                            txt_PvSFlowStart.Enabled = False
                            txt_PvSFlowEnd.Enabled = False
                            Exit Sub
                        End If


                    Case 1  'multiple pumps are activated
                        FlowEnd = 0.0#
                        With chklst_PvSMultiplePumps
                            For i = 0 To .Items.Count - 1
                                ' Each checked item's pump tag is mapped back to its PumpData
                                ' index. The curve ends of checked pumps add up. Example: 500 and 300
                                ' give an end flow of 800.
                                If .GetItemChecked(i) = True Then
                                    FlowEnd = FlowEnd + (PumpData(GetPumpDataIndexFromJctTag(CInt(.Items(i).Value))).FlowEndOfCurve)
                                End If
                            Next
                        End With

                    Case 2
                        'this is the smart single control valve active option.  essentially assume the user wants the 
                        'ordinate to agree with the operating condition of the open branch.
                        FlowEnd = 0.0#
                        With chklst_PvSMultiplePumps
                            For i = 0 To .Items.Count - 1
                                If .GetItemChecked(i) = True Then
                                    FlowEnd = FlowEnd + (PumpData(GetPumpDataIndexFromJctTag(CInt(.Items(i).Value))).FlowEndOfCurve)
                                    'must be only one flow selected, so cant repeat this for each pump
                                    Exit For
                                End If
                            Next
                        End With

                End Select
                ' The computed end is written with FormattedNumber to three places, in whatever
                ' units the curve end holds.
                .Text = FormattedNumber(FlowEnd, FlowEnd, FlowEnd, 3)
                txt_PvSFlowStart.Enabled = False
                txt_PvSFlowEnd.Enabled = False
            End With
        Else
            ' Leaving automatic mode only disables the boxes; the user option's own handler
            ' enables them.
            txt_PvSFlowStart.Enabled = False
            txt_PvSFlowEnd.Enabled = False

        End If
        Call ValidateMe()
    End Sub
    ''' <summary>
    ''' Runs only when the user range option becomes checked. It enables both flow boxes and shows
    ''' the user range layout.
    ''' </summary>
    Private Sub OPT_FlowRangePumpSystem_User_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt_PvSFlowRangeUser.CheckedChanged
        If opt_PvSFlowRangeUser.Checked = False Then Exit Sub
        With txt_PvSFlowStart
            ' Focus is requested before the boxes are enabled here, so it is taken only if the
            ' start box was already visible and enabled.
            If .Visible = True And .Enabled = True Then .Focus()
        End With
        txt_PvSFlowStart.Enabled = True
        txt_PvSFlowEnd.Enabled = True
        tl_PvSFlowRateUser.Visible = True
        lbl_PvSFlowRateUser.Visible = True
        Call ValidateMe()
    End Sub
    ''' <summary>
    ''' Handles both system flow types: index 1 loads mass units and index 0 loads volumetric units.
    ''' Either way, the junction flow data and junction list are refreshed after the unit list
    ''' changes.
    ''' </summary>
    Private Sub OPT_FlowTypeSystem_Mass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cmb_SystemFlowType.SelectedIndex = 1 Then
            'mass flow
            Call Load_MassFlowRate_Units(cmb_SystemXUnits)
            LBL_SystemFlowUnits.Text = cmb_SystemXUnits.AFTListSelectedNameText
            Call UpdateSystemJctFlowData()
            Call Load_SystemJctsIntoList()
            DirtySet = True
        End If
        If cmb_SystemFlowType.SelectedIndex = 0 Then
            'volume flow
            Call Load_VolumetricFlowRate_Units(cmb_SystemXUnits)
            LBL_SystemFlowUnits.Text = cmb_SystemXUnits.AFTListSelectedNameText
            Call UpdateSystemJctFlowData()

            Call Load_SystemJctsIntoList()
            DirtySet = True
        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Index 0 loads length units for head and index 1 loads differential pressure units for the
    ''' system y-axis.
    ''' </summary>
    Private Sub OPT_PressureTypeSystem_Head_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If cmb_SystemPressureType.SelectedIndex = 0 Then
            Call Load_Length_Units(cmb_SystemYUnits)
            DirtySet = True
        End If

        If cmb_SystemPressureType.SelectedIndex = 1 Then
            Call Load_PressureDifferential_Units(cmb_SystemYUnits)
            DirtySet = True
        End If

        Call ValidateMe()

    End Sub
    ''' <summary>
    ''' When all times is chosen, the start and stop boxes are disabled and their label and layout
    ''' are hidden.
    ''' </summary>
    Private Sub OPT_StartStopTimePipe_AllTimes_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt_TransientPipeStartStoptimeAllTimes.CheckedChanged
        If opt_TransientPipeStartStoptimeAllTimes.Checked = False Then Exit Sub
        txt_TransientPipeStartTime.Enabled = False
        txt_TransientPipeStoptime.Enabled = False
        tl_TransientPipeTimes.Visible = False
        lbl_TransientPipeTimes.Visible = False
        Call ValidateMe()
    End Sub
    ''' <summary>
    ''' Runs only when the option becomes checked. It enables the time boxes and prefills a range
    ''' from 0 to the transient stop time.
    ''' </summary>
    Private Sub OPT_StartStopTimePipe_UserSpecified_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt_TransientPipeStartStoptimeUserSpecified.CheckedChanged
        If opt_TransientPipeStartStoptimeUserSpecified.Checked = False Then Exit Sub
        txt_TransientPipeStartTime.Enabled = True
        txt_TransientPipeStoptime.Enabled = True
        lbl_TransientPipeTimes.Visible = True
        tl_TransientPipeTimes.Visible = True
        txt_TransientPipeStartTime.Text = 0
        ' The stop time is converted only when the selected x-axis unit name is known to
        ' UnitsExist. Otherwise the stop box keeps its previous text.
        If UnitsExist(cmb_TransientPipeXUnits.AFTListSelectedNameText) = True Then
            ' StopTime is held in TransientControl.TimeUnits and scaled to the selected unit. For
            ' example, with a factor of 60, a StopTime of 2 is shown as 120.
            txt_TransientPipeStoptime.Text = ToSTR((TransientControl.StopTime * GetConversionFactor(eUnitsType.eTimeUnits, TransientControl.TimeUnits, cmb_TransientPipeXUnits.AFTListSelectedNameText)))
        End If

        Call ValidateMe()
    End Sub
    ''' <summary>
    ''' Runs only when the all-times option becomes checked. It disables the junction time boxes and
    ''' hides their label and layout.
    ''' </summary>
    Private Sub OPT_StartStopTimeJct_AllTimes_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt_TransientJunctionsTimeAllTimes.CheckedChanged
        If opt_TransientJunctionsTimeAllTimes.Checked = False Then Exit Sub
        txt_TransientJunctionsStartTime.Enabled = False
        txt_TransientJunctionsStoptime.Enabled = False
        lbl_TransientJunctionTimes.Visible = False
        tl_TransientJunctionTimes.Visible = False
        Call ValidateMe()
        ' The height grows by one each time this option becomes checked, so it adds up over
        ' repeated selections.
        tl_TransientJctTop.Height = tl_TransientJctTop.Height + 1 'needed to align borders with the other tab pages
    End Sub
 
End Class
