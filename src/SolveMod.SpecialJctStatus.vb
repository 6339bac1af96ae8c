Option Strict Off
Option Explicit On

Imports Fathom.fcBasicNetwork
Imports Fathom.LinkData
Imports fathom_core_automation

Partial Module SolveMod


#Region "Special Junctions"
    ''' <summary>
    ''' Runs once after each solver pass. It returns True when no junction changed state and False
    ''' when the solution has to be repeated. CurrentTimeStep keeps its default of -1 outside a
    ''' transient run. RunSolverFlag is only read here.
    ''' </summary>
    Private Function SpecialJctStatus(ByRef RunSolverFlag As runsolverEnum, Optional ByRef CurrentTimeStep As Integer = -1) As Boolean

        ' Check status of special junctions, such as control valves and relief valves
        ' Return True if no change in status
        ' Return False if any special junction status has changed

        ' The solver failure state of a control valve is different than the CV state.
        ' It is needed so we know if a failure has changed to a new state or not


        Dim JctNum As Integer, Legnum As Integer, OtherLegNum As Integer, PipeNum As Integer
        ' Stays unset until after the sizing-mode early exit. Every branch that reads or clears it
        ' has already passed that check and the assignment of True below it.
        Dim NothingChanged As Boolean
        ' DeltaPressure is declared once for the whole loop and is not reset per junction. Each
        ' relief valve message reads whatever value the ReliefValveStateChange call just before it
        ' left.
        Dim DeltaPressure As Single
        ' Holds the pipe whose OutputFlowPipe and index are given to DynPressureInPipe_Fathom when
        ' a pressure-controlling pump's setpoint is evaluated. Each pump branch assigns it before
        ' reading it, so a value left by an earlier junction is never used.
        Dim PumpPipeNum As Integer
        Dim ClosedValveNum As Integer
        ' Declared outside the loop, so between junctions it keeps the cause from the last valve
        ' checked. It is only read inside a branch entered because ControlValveStateChange
        ' returned True for the current valve. There it is compared with the stored
        ' SolverFailureState and then written back.
        Dim ControlValveChanged As GlobalDeclarations.CVFailedCause
        ' Each XTS event branch assigns the fixed wording just before passing it to
        ' Solver3.BuildEventMessage, so text from an earlier junction or branch is never reused.
        ' The regain-control events pass their text directly instead.
        Dim XTSEventDescription As String
        ' A local with no initializer, so it starts at 0 on every call. A weakest valve picked in
        ' an earlier call is not remembered here.
        Dim ControlValveNum As Integer
        ' Worked example: step 5 with DeltaTime 0.01 and StartTimeSeconds 2.0 gives 2.05. With the
        ' default step of -1 the value is StartTimeSeconds - DeltaTime, one step before the start.
        ' It is only used to stamp transient event messages.
        Dim TimeValue As Single = CurrentTimeStep * DeltaTime + ComponentData.TransientControl.StartTimeSeconds
        ' Holds the numbers of junctions whose state changed during this call, in visit order, at
        ' indices 1 to NumJctMessagesTChange. It starts unallocated, and the first ReDim Preserve
        ' creates it. Being local, its contents last only for this call.
        Dim JctMessageTChange() As Integer
        ' Serves as both the entry count and the upper bound of JctMessageTChange. It is raised by
        ' one before each ReDim, so the newest junction always lands at the index equal to the
        ' count.
        Dim NumJctMessagesTChange As Integer
        Dim ShowClosedLegPressureChangeMessage As Boolean
        ' PressureOut and PressureIn are only filled in the XTS reopening test for a pump's
        ' integral check valve. There their difference is compared with the valve's
        ' DeltaPressureSolver.
        Dim PressureOut As Single, PressureIn As Single, Speed As Single
        ' Flow and Power are only used in the variable-speed pump check, which decouples a pump
        ' when GetPumpPower returns a negative value.
        Dim Flow As Double, Power As Double

        ' Reset on every call, so the junction record covers this pass only, even when the caller
        ' runs the solution again.
        NumJctMessagesTChange = 0

        ' Skip when sizing with optimization level 4 or higher
        If (FORMMDI.APS_ANS_SizingMode > 1) And (OptimizationData.OptimizeLevel >= 4) Then
            ' Exit Function leaves without reaching Return. The Boolean result is then its
            ' default, False, and callers see that the same way as "something changed".
            Exit Function
        End If
        ' ControlValveNum is only set on a new run or on the first transient step; otherwise it
        ' stays 0. Zero means every control valve is checked, along with relief valves, check
        ' valves and pumps. A nonzero value limits the pass to that one control valve and skips
        ' the relief valve, check valve and pump branches.
        If (RunSolverFlag = runsolverEnum.runsolverNewRun) Or ((RunSolverFlag = runsolverEnum.RunSolverTransient) And CurrentTimeStep = 0) Then
            ' Worked example: a transient run calls this at step 0 but not at step 3. From step 1
            ' onward ControlValveNum is 0, so every control valve and every pump is examined
            ' again, while relief and check valves stay excluded by their own transient test.
            ControlValveNum = Solver3.WeakestControlValve()
        End If

        ' Starts True. Any branch that sets it False makes the caller repeat the solution.
        ' Branches that only update a status or log a message leave it alone.
        NothingChanged = True
        ' Only the PRV and PSV closed-leg failure paths set this flag. Closed-leg pressures are
        ' then recomputed once, after the whole loop, rather than per junction.
        ShowClosedLegPressureChangeMessage = False

        ' Junction numbering starts at 1, so index 0 is never visited.
        For JctNum = 1 To GlobalDeclarations.MaxJctIndex
            ' The loop does not stop at the first change. Every junction is examined in one pass,
            ' so several valves and pumps can switch state before the caller solves again. A
            ' SpecialCondition of 5 skips the junction entirely, leg resolution included.
            If GlobalDeclarations.JctObj(JctNum).SpecialCondition <> 5 Then ' Not an original PRV station entrance junction 
                ' Cleared per junction so that a side value left in PipeNum by an earlier valve's
                ' ControlValveStateChange call cannot carry over into this junction's branches.
                PipeNum = 0
                With GlobalDeclarations.JctObj(JctNum)
                    ' Legnum ends up as the leg flowing into the junction and OtherLegNum as the
                    ' other leg. A single-leg junction uses its own leg for both.
                    If .NumLegsAtJct = 1 Then
                        ' With only one leg attached, both names point at JctInWhichLeg. Every
                        ' later lookup through Legnum or OtherLegNum then reads the same leg.
                        Legnum = .JctInWhichLeg
                        OtherLegNum = Legnum
                    ' A positive signed entry marks the leg entering the junction. Leg 1 is tested
                    ' first, so when both signed entries are positive, leg 1 becomes Legnum and
                    ' leg 2 OtherLegNum.
                    ElseIf .LegsAtJctSigned(1) > 0 Then   ' Leg 1 enters the junction 
                        Legnum = .LegsAtJct(1)
                        OtherLegNum = .LegsAtJct(2)
                    ElseIf .LegsAtJctSigned(2) > 0 Then   ' Leg 2 enters the junction 
                        Legnum = .LegsAtJct(2)
                        OtherLegNum = .LegsAtJct(1)
                    Else
                        ' Reached when neither of the first two signed entries is positive. As in
                        ' the single-leg case, both names fall back to JctInWhichLeg.
                        Legnum = .JctInWhichLeg
                        OtherLegNum = Legnum
                    End If
                    ' Workaround for junctions whose leg numbers are all 0
                    ' (happens when a user has a pump with a tank on an output)
                    If OtherLegNum = 0 Then
                        ' The leg number comes from the junction's second pipe through its
                        ' PipeInWhichLeg. If that lookup also gives 0, both OtherLegNum and Legnum
                        ' stay 0 after the next step.
                        OtherLegNum = GlobalDeclarations.PipeObj(.PipeIndex(2)).PipeInWhichLeg
                    End If
                    If Legnum = 0 Then
                        ' This runs after OtherLegNum has had its own fallback, so Legnum picks up
                        ' the pipe-derived leg when both were 0. Swapping the two blocks would
                        ' leave Legnum at 0 in that case.
                        Legnum = OtherLegNum
                    End If
                    ClosedValveNum = Legnum
                End With

                ' relief valve or control valve?
                ' If so, determine if there is a change in status
                If GlobalDeclarations.JctObj(JctNum).JctType = 9 Then ' Control valve
                    ' Every control valve enters this block whatever ControlValveNum holds. Worked
                    ' example: with ControlValveNum 7, PRV junction 7 gets the full check, while
                    ' PRV junction 3 only reaches the regain-control test at the end of the block.
                    With GlobalDeclarations.JctObj(JctNum)
                        ' A PRV is only examined when it is the selected weakest valve or when no
                        ' valve was selected. Otherwise it drops to the regain-control check at
                        ' the end of this block.
                        If JctIsPRV(JctNum) And ((ControlValveNum = JctNum) Or (ControlValveNum = 0)) Then
                            PipeNum = 0
                            ' The valve is closed and the leg on its other side is closed as well.
                            ' In that case the valve cannot reach its setpoint, whatever the
                            ' solver found.
                            If (SolverLegObj(OtherLegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) And (.JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED) Then
                                ' In a steady run, a ModelStatus above 2 is replaced by the status
                                ' matching JctClosedBy instead of being treated as a control
                                ' failure.
                                If .ModelStatus > 2 And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    ' Only ModelStatus changes here, to the value
                                    ' GetStatusFromClosedBy returns for JctClosedBy. The junction
                                    ' state, SolverFailureState and NothingChanged are left as
                                    ' they were, and no message is written.
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    ' AlwaysControl marks the valve inadequate without a progress
                                    ' message and without clearing NothingChanged. This path alone
                                    ' does not force another pass.
                                    If .JControlValve.AlwaysControl Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoControl
                                        ' In every control-valve branch, SpecialConditionSolver 2
                                        ' goes with the inadequate state and 1 with the closed
                                        ' state. The regain-control branches put it back to 0
                                        ' along with the open state.
                                        .SpecialConditionSolver = 2

                                    ' An inlet failure action of 1 fails the valve closed and 0
                                    ' fails it open. Any other value changes no state, yet
                                    ' SolverFailureState below is still set to CVFail.
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 Then 'CVStatusClosed
                                        ' In this closed-leg case only FailureActionInletSolver is
                                        ' consulted. FailureActionOutletSolver plays no part,
                                        ' whichever side of the valve the closed leg is on.
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = wqModelStatusType.CheckValveClosed
                                        .SpecialConditionSolver = 1
                                        ' Every progress message in this function is one text line
                                        ' followed by an empty line, so the list shows each event
                                        ' as a separate block.
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' Set only here, in the fail-open twin below and in the
                                        ' matching PSV paths. Ordinary failures reported by
                                        ' ControlValveStateChange leave it False, so closed-leg
                                        ' pressures are recomputed only after a valve failed
                                        ' against an already closed leg.
                                        ShowClosedLegPressureChangeMessage = True
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ' The array grows by one per recorded junction, so entries
                                        ' start at index 1.
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    ' Failing open leaves the junction inadequate rather than
                                    ' open. Its model status becomes PRVNoFlow, while the progress
                                    ' text says the valve opened.
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoFlow
                                        .SpecialConditionSolver = 2
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ShowClosedLegPressureChangeMessage = True
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum

                                    End If
                                    ' Set after the branches, whichever branch ran, so the next
                                    ' pass knows this valve has already failed.
                                    .JControlValve.SolverFailureState = ControlValveFailureState.CVFail

                                End If
                            Else
                                ' PipeNum is cleared to 0 before this call. The branches below
                                ' read 1 as the inlet side, paired with FailureActionInletSolver,
                                ' and 2 as the outlet side, paired with FailureActionOutletSolver.
                                ' ControlValveChanged carries the failure cause out of the call.
                                If ControlValveStateChange(JctNum, PipeNum, ControlValveChanged, 0) = True Then
                                    ' With AlwaysControl the status changes but NothingChanged
                                    ' stays True. Only a transient event is logged.
                                    If .JControlValve.AlwaysControl = True Then
                                        ' Only ModelStatus changes here. The junction state and
                                        ' SpecialConditionSolver keep their previous values, so
                                        ' the solver goes on treating the valve as controlling.
                                        .ModelStatus = wqModelStatusType.PRVNoControl
                                        ' The event is only logged when the cause differs from the
                                        ' stored SolverFailureState. A failure that lasts across
                                        ' many passes or time steps is therefore reported once.
                                        ' This comparison has to stay ahead of the store that
                                        ' follows the branches.
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "failed (pressure was added to achieve control pressure)"
                                            ' BuildEventMessage and AddTransientMessage get the
                                            ' same TimeValue, so the stamped text and the stored
                                            ' event time agree.
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    ElseIf ((PipeNum = 2 And .JControlValve.FailureActionOutletSolver = 1) Or (PipeNum = 1 And .JControlValve.FailureActionInletSolver = 1)) And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        ' Reached when the side reported in PipeNum has failure
                                        ' action 1 and the valve's state is already closed. Worked
                                        ' example: PipeNum 2 with FailureActionOutletSolver 1
                                        ' closes here even if FailureActionInletSolver is 0. If
                                        ' ValveState is not closed, neither failure branch runs,
                                        ' yet the cause is still stored below.
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = wqModelStatusType.CheckValveClosed

                                        ' The same closed pairing as in the closed-leg path:
                                        ' junction state closed, model status CheckValveClosed,
                                        ' SpecialConditionSolver 1.
                                        .SpecialConditionSolver = 1
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' Unlike the closed-leg failure, this path does not set
                                        ' ShowClosedLegPressureChangeMessage, so no closed-leg
                                        ' pressure update follows from it.
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        ' The progress line and the junction record are written on
                                        ' every pass that reaches this branch. The XTS event is
                                        ' added only when the cause differs from the one stored on
                                        ' the previous failure.
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "lost control and failed closed"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    ElseIf ((PipeNum = 2 And .JControlValve.FailureActionOutletSolver = 0) Or (PipeNum = 1 And .JControlValve.FailureActionInletSolver = 0)) And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        ' The fail-open twin of the branch above. It is chosen by
                                        ' the same side-to-action pairing with action 0 and also
                                        ' requires a closed valve state.
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoFlow
                                        .SpecialConditionSolver = 2
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' Clearing the flag makes the caller solve again with the
                                        ' valve now inadequate. On that next pass
                                        ' ControlValveStateChange sees the new state.
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "lost control and failed open"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    End If
                                    ' The cause is stored after the event checks above have
                                    ' compared against the previous value. Moving this line
                                    ' earlier would suppress every transient failure event.
                                    .JControlValve.SolverFailureState = ControlValveChanged
                                ElseIf ControlValveXTSRegainControl(JctNum, TimeValue) = True Then
                                    ' Tried only when ControlValveStateChange reports no change. A
                                    ' valve that regains control goes back to open, JctIsOK and
                                    ' SpecialConditionSolver 0, which undoes every field the
                                    ' failure branches set.
                                    .PutJctState(jctstatusEnum.jctstatusOpen)
                                    .ModelStatus = wqModelStatusType.JctIsOK
                                    .SpecialConditionSolver = 0

                                    FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " regained control")
                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                    ' Regaining control counts as a change, so the caller solves
                                    ' again with the valve back in control.
                                    NothingChanged = False
                                    ' Cleared so that a later failure counts as a new cause and
                                    ' logs a fresh transient event.
                                    .JControlValve.SolverFailureState = ControlValveFailureState.CVNoFailure
                                    ' Unlike the failure events, which are gated on the XTS
                                    ' analysis type, the regain event is added whatever the
                                    ' analysis type.
                                    .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, "regained control"), TimeValue)
                                End If
                            End If
                        ElseIf JctIsPSV(JctNum) And ((ControlValveNum = JctNum) Or (ControlValveNum = 0)) Then
                            ' The PSV path repeats the PRV logic step for step. The same PipeNum,
                            ' closed-leg, failure-state and event rules apply, and its messages
                            ' also call the junction a control valve.
                            PipeNum = 0
                            ' The closed-leg test reads SolverLegObj at OtherLegNum, the leg
                            ' opposite the one flowing in, as resolved at the top of the loop.
                            If (SolverLegObj(OtherLegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) And (.JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED) Then
                                If .ModelStatus > 2 And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    ' In a steady run the status is taken from JctClosedBy, as for
                                    ' the PRV, and no failure or message follows.
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    If .JControlValve.AlwaysControl Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoControl
                                        ' AlwaysControl marks the PSV inadequate without clearing
                                        ' NothingChanged, so on its own this does not force
                                        ' another pass.
                                        .SpecialConditionSolver = 2

                                    ' As for the PRV, only the inlet failure action decides the
                                    ' outcome in the closed-leg case. Any value other than 0 or 1
                                    ' changes no state.
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 Then 'CVStatusClosed
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = wqModelStatusType.CheckValveClosed
                                        .SpecialConditionSolver = 1
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' This PSV closed-leg failure also requests the single
                                        ' closed-leg pressure update after the loop.
                                        ShowClosedLegPressureChangeMessage = True
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoFlow
                                        .SpecialConditionSolver = 2
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ShowClosedLegPressureChangeMessage = True
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum

                                    End If
                                    ' Stored whichever branch ran, including the AlwaysControl
                                    ' branch and the case where no branch matched.
                                    .JControlValve.SolverFailureState = ControlValveFailureState.CVFail

                                End If
                            Else
                                ' PipeNum is still 0 from just above when it goes into this call.
                                ' The branches below read whatever value the call leaves in it.
                                If ControlValveStateChange(JctNum, PipeNum, ControlValveChanged, 0) = True Then
                                    If .JControlValve.AlwaysControl = True Then
                                        .ModelStatus = wqModelStatusType.PRVNoControl
                                        ' The comparison with the stored SolverFailureState must
                                        ' run before the write-back after these branches, or the
                                        ' failure event would never be logged.
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "failed (pressure was added to achieve control pressure)"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    ElseIf ((PipeNum = 2 And .JControlValve.FailureActionOutletSolver = 1) Or (PipeNum = 1 And .JControlValve.FailureActionInletSolver = 1)) And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = wqModelStatusType.CheckValveClosed

                                        .SpecialConditionSolver = 1
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' The pass is marked as changed so the caller solves again
                                        ' with the PSV closed.
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "lost control and failed closed"

                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    ElseIf ((PipeNum = 2 And .JControlValve.FailureActionOutletSolver = 0) Or (PipeNum = 1 And .JControlValve.FailureActionInletSolver = 0)) And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoFlow
                                        .SpecialConditionSolver = 2
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "lost control and failed open"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    End If
                                    ' Stored after the event checks above, so the next pass
                                    ' compares against this cause and a lasting failure is
                                    ' reported only once.
                                    .JControlValve.SolverFailureState = ControlValveChanged
                                ElseIf ControlValveXTSRegainControl(JctNum, TimeValue) = True Then
                                    ' Reached only when ControlValveStateChange reports no change
                                    ' for this PSV. It restores open, JctIsOK and
                                    ' SpecialConditionSolver 0.
                                    .PutJctState(jctstatusEnum.jctstatusOpen)
                                    .ModelStatus = wqModelStatusType.JctIsOK
                                    .SpecialConditionSolver = 0

                                    FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " regained control")
                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                    NothingChanged = False
                                    ' Clearing the stored cause lets a later failure of the same
                                    ' kind count as new and log a fresh event.
                                    .JControlValve.SolverFailureState = ControlValveFailureState.CVNoFailure
                                    .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, "regained control"), TimeValue)
                                End If
                            End If
                        ElseIf JctIsFCV(JctNum) And ((ControlValveNum = JctNum) Or (ControlValveNum = 0)) Then

                            ' The flow control valve differs from the PRV and PSV. Its failure
                            ' branches test only FailureActionInletSolver, whatever side PipeNum
                            ' reports. In its closed-leg path, AlwaysControl changes only
                            ' ModelStatus, and neither failure branch sets
                            ' ShowClosedLegPressureChangeMessage.
                            PipeNum = 0
                            If (SolverLegObj(OtherLegNum).LegType = SolverLegObject.legtypeEnum.legtypeClosed) And (.JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED) Then
                                If .ModelStatus > 2 And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                                    .ModelStatus = GetStatusFromClosedBy(.JctClosedBy)
                                Else
                                    If .JControlValve.AlwaysControl Then
                                        ' Only ModelStatus changes. Unlike the PRV and PSV, the
                                        ' junction state and SpecialConditionSolver are left
                                        ' untouched here.
                                        .ModelStatus = wqModelStatusType.PRVNoControl
                                    ' The extra ValveState test always holds here, because the
                                    ' enclosing closed-leg condition already requires
                                    ' STATUS_CLOSED and nothing in between changes it.
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = wqModelStatusType.CheckValveClosed
                                        .SpecialConditionSolver = 1
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' Clearing the flag forces another pass. Closed-leg
                                        ' pressures are not recomputed for this valve type.
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoFlow
                                        .SpecialConditionSolver = 2
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    End If
                                    ' Set whichever branch ran, so the next pass treats this FCV
                                    ' as already failed.
                                    .JControlValve.SolverFailureState = ControlValveFailureState.CVFail
                                End If
                            Else
                                ' The call still fills PipeNum, but no branch below reads it. The
                                ' FCV decides from the inlet action alone.
                                If ControlValveStateChange(JctNum, PipeNum, ControlValveChanged, 0) = True Then
                                    If .JControlValve.AlwaysControl Then
                                        .ModelStatus = wqModelStatusType.PRVNoControl
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            ' Worded for flow rather than pressure, since this
                                            ' valve controls flow.
                                            XTSEventDescription = "failed (pressure was added to achieve control flow)"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    ' Here the ValveState test is not implied by an outer
                                    ' condition. If the state is not closed, neither failure
                                    ' branch runs, yet the cause is still stored below.
                                    ElseIf .JControlValve.FailureActionInletSolver = 1 And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        .PutJctState(jctstatusEnum.jctstatusClosed)
                                        .ModelStatus = wqModelStatusType.CheckValveClosed

                                        .SpecialConditionSolver = 1
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and closed")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        ' Marks the pass as changed so the caller solves again
                                        ' with the FCV closed.
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "lost control and failed closed"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    ' Fail open for the FCV: inadequate state, PRVNoFlow status,
                                    ' SpecialConditionSolver 2, with the same progress and event
                                    ' wording as the pressure valves.
                                    ElseIf .JControlValve.FailureActionInletSolver = 0 And .JControlValve.ValveState = GlobalDeclarations.wqControlStatus.STATUS_CLOSED Then
                                        .PutJctState(jctstatusEnum.jctstatusInadequate)
                                        .ModelStatus = wqModelStatusType.PRVNoFlow
                                        .SpecialConditionSolver = 2
                                        FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " could not control pressure and opened")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NothingChanged = False
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        If (.JControlValve.SolverFailureState <> ControlValveChanged) And GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                            XTSEventDescription = "lost control and failed open"
                                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                        End If
                                    End If
                                    ' Written after the event checks, as in the PRV and PSV paths,
                                    ' so the comparison above always sees the previous cause.
                                    .JControlValve.SolverFailureState = ControlValveChanged
                                ElseIf ControlValveXTSRegainControl(JctNum, TimeValue) = True Then
                                    ' Reached only when ControlValveStateChange reports no change
                                    ' for this FCV. It restores open, JctIsOK and
                                    ' SpecialConditionSolver 0.
                                    .PutJctState(jctstatusEnum.jctstatusOpen)
                                    .ModelStatus = wqModelStatusType.JctIsOK
                                    .SpecialConditionSolver = 0

                                    FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " regained control")
                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                    NothingChanged = False
                                    .JControlValve.SolverFailureState = ControlValveFailureState.CVNoFailure
                                    .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, "regained control"), TimeValue)
                                End If
                            End If
                        ElseIf ControlValveXTSRegainControl(JctNum, TimeValue) = True Then
                            ' Also reached by control valves that are not a PRV, PSV or FCV. Such
                            ' valves are never failed by this function, but they can still be
                            ' returned to open here.
                            .PutJctState(jctstatusEnum.jctstatusOpen)
                            .ModelStatus = wqModelStatusType.JctIsOK
                            .SpecialConditionSolver = 0

                            FORMSolutionProgress.LST_Message.Items.Add("Control valve " & .NumberAndName(True, 1, False) & " regained control")
                            FORMSolutionProgress.LST_Message.Items.Add("")
                            ' Any valve that regains control here makes the caller repeat the
                            ' solution, even when a weakest valve limited the rest of the pass.
                            NothingChanged = False
                            .JControlValve.SolverFailureState = ControlValveFailureState.CVNoFailure
                            .AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, "regained control"), TimeValue)
                        End If
                    End With

                ElseIf (GlobalDeclarations.JctObj(JctNum).JctType = 21) And (RunSolverFlag <> runsolverEnum.RunSolverTransient) And (ControlValveNum = 0) Then ' Relief valve
                    ' Relief valves are checked only outside transient runs and only when no
                    ' weakest control valve was chosen. In a transient run the type 21 test fails,
                    ' no later ElseIf matches type 21, and the junction is passed over.
                    With GlobalDeclarations.JctObj(JctNum).JReliefValve
                        ' A ValveType that matches none of the listed kinds is not examined at
                        ' all, and NothingChanged keeps its value.
                        Select Case .ValveType

                            ' Pressure and crack-pressure-differential valves share one path. Only
                            ' the FlowControl type below also resets the junction's outlet
                            ' stagnation pressure.
                            Case ReliefValveKind.Pressure, ReliefValveKind.CrackPressureDifferential
                                ' Nothing happens for this valve unless the call returns True. The
                                ' Select below then acts on the ValveState held at that point.
                                If ReliefValveStateChange(JctNum, DeltaPressure) = True Then

                                    Select Case .ValveState

                                        ' Opening reports NothingChanged = False and adds one line
                                        ' to SpecialValveChange. The closed case below reports
                                        ' cycling instead.
                                        Case wqControlStatus.STATUS_OPEN
                                            ' The model status shown for the junction is
                                            ' ReliefValveOpen on this path and ReliefValveClosed
                                            ' on the cycling path.
                                            GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.ReliefValveOpen
                                            .ValveState = wqControlStatus.STATUS_CLOSED
                                            ' Set initial spray guess
                                            If GlobalDeclarations.JctObj(JctNum).JReliefValve.OpeningType = ReliefValveOpeningType.GradualOpeningLinearSpray Then
                                                .RSpray = 1
                                            End If
                                            NothingChanged = False
                                            ' Recorded in the per-call junction list as well as in
                                            ' the longer-lived SpecialValveChange warnings.
                                            NumJctMessagesTChange += 1
                                            ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                            JctMessageTChange(NumJctMessagesTChange) = JctNum
                                            ' NumSpecialValveChange and SpecialValveChange are not
                                            ' reset in this function, so warnings from earlier
                                            ' passes stay in the list. The ReDim Preserve keeps
                                            ' them and adds one slot.
                                            NumSpecialValveChange = NumSpecialValveChange + 1
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)

                                            ' The first log entry is always the junction name. The
                                            ' remaining entries follow the order of the
                                            ' placeholders in the language string: xxxx is the
                                            ' junction, yyyy the pipe or pressure, zzzz the
                                            ' pressure.
                                            Dim MessageToLogFile As New List(Of String)
                                            MessageToLogFile.Add(GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True))

                                            ' An unbalanced valve opens on the pressure difference
                                            ' across it, reported in CrackPressureUnits. A
                                            ' balanced valve is reported against a remote pipe or
                                            ' against the valve itself.
                                            If .Balanced = False Then
                                                ' FormatStandard(DeltaPressure, True) and
                                                ' CrackPressureUnits form one argument, so one
                                                ' placeholder gets both number and unit. The log
                                                ' list receives the same combined string.
                                                SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure difference across valve when closed was yyyy", GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True), FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                ' The log entry is keyed by the junction Number.
                                                ' Each sensing arrangement has its own message type,
                                                ' so the log can tell them apart even though the
                                                ' progress line just says opened.
                                                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureDiffAcrossValve, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                FORMSolutionProgress.LST_Message.Items.Add("")

                                            Else
                                                ' Only balanced valves reach this test. Unbalanced
                                                ' valves are always reported by the pressure
                                                ' difference across the valve.
                                                If .UseRemoteSensing Then
                                                    ' Remote sensing on a pipe outlet and on a pipe
                                                    ' inlet produce different message types. Both report
                                                    ' in RemoteSetpointHighUnits rather than
                                                    ' CrackPressureUnits.
                                                    If .RemoteLocationType = RemoteSensingLocationType.RemoteSensingLinksPipe Then

                                                        ' RemotePipeNumber fills yyyy and is also added to
                                                        ' the log list. The log therefore carries three
                                                        ' entries here against two for the non-remote cases.
                                                        SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the outlet of Pipe yyyy was zzzz",
                                                            GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True),
                                                           .RemotePipeNumber,
                                                           FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)

                                                        MessageToLogFile.Add(.RemotePipeNumber)
                                                        MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)
                                                        ' The log entry uses the pipe-outlet message type,
                                                        ' matching the outlet wording of the screen text.
                                                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeOutlet, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    Else
                                                        ' Any RemoteLocationType other than
                                                        ' RemoteSensingLinksPipe gets the pipe-inlet message
                                                        ' and log type.
                                                        SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the inlet of Pipe yyyy was zzzz",
                                                            GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True),
                                                           .RemotePipeNumber,
                                                           FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)

                                                        MessageToLogFile.Add(.RemotePipeNumber)
                                                        MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)
                                                        ' Three log entries again: junction name, remote
                                                        ' pipe number and formatted pressure with
                                                        ' RemoteSetpointHighUnits.
                                                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeInlet, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    End If
                                                Else
                                                    ' A balanced valve without remote sensing is
                                                    ' reported by the pressure at the valve, in
                                                    ' CrackPressureUnits.
                                                    SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the valve when closed was yyyy", GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True), FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                    MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtValve, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                    FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                                End If
                                            End If
                                        ' This case only reports the valve as cycling. It neither
                                        ' clears NothingChanged nor records the junction in
                                        ' JctMessageTChange, so it never forces another pass by
                                        ' itself.
                                        Case wqControlStatus.STATUS_CLOSED
                                            ' Only the model status and the warnings change here.
                                            ' ValveState keeps its value, so the next pass sees
                                            ' the same stored state.
                                            GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.ReliefValveClosed
                                            ' Room for four lines at once. Worked example: with 2
                                            ' existing entries the count becomes 6 and the lines
                                            ' fill indices 3, 4, 5 and 6, in that order.
                                            NumSpecialValveChange = NumSpecialValveChange + 4
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                            ' The WARNING line comes first at the lowest new
                                            ' index, so the four lines read in order when the list
                                            ' is printed.
                                            SpecialValveChange(NumSpecialValveChange - 3) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Relief valve cycles.")

                                            ' Fifteen spaces indent the continuation lines beneath
                                            ' the WARNING line.
                                            SpecialValveChange(NumSpecialValveChange - 2) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "If relief valve at Junction xxxx is closed the upstream pressure is higher than cracking pressure.", GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True))

                                            ' The explanation is split over the two middle lines,
                                            ' with no junction name in the second one.
                                            SpecialValveChange(NumSpecialValveChange - 1) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "But when the valve is open, the upstream pressure is lower than cracking pressure and the valve would close.")

                                            ' The last line prints DeltaPressure in
                                            ' CrackPressureUnits whatever the sensing arrangement.
                                            SpecialValveChange(NumSpecialValveChange) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure") & " = " & FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits
                                            ' Declared separately in each Case block. Each
                                            ' variable is scoped to its own block, so the repeated
                                            ' name does not clash.
                                            Dim MessageToLogFile As New List(Of String)
                                            MessageToLogFile.Add(GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True))
                                            MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                            ' The cycling log entry carries two items, the
                                            ' junction name and the formatted pressure, under its
                                            ' own message type.
                                            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveCyclesNoUniqueSolution, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                            ' The progress line says cycles rather than opened.
                                            ' The pass is still not marked as changed.
                                            FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " cycles")
                                            FORMSolutionProgress.LST_Message.Items.Add("")

                                    End Select
                                End If
                            ' Same structure as the pressure-type case. Resetting the outlet
                            ' stagnation pressure when the valve opens is the only added step.
                            Case ReliefValveKind.FlowControl
                                If ReliefValveStateChange(JctNum, DeltaPressure) = True Then
                                    Select Case .ValveState
                                        Case wqControlStatus.STATUS_OPEN
                                            GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.ReliefValveOpen
                                            .ValveState = wqControlStatus.STATUS_CLOSED
                                            ' Unlike the pressure-type valves, a flow control
                                            ' relief valve that opens also resets the junction's
                                            ' outlet stagnation pressure to P_Exit. No spray guess
                                            ' is set here.
                                            GlobalDeclarations.JctObj(JctNum).OutputPressureStag = P_Exit(JctNum)
                                            ' As with the pressure types, opening forces another
                                            ' pass and adds the junction to the per-call record.
                                            NothingChanged = False
                                            NumJctMessagesTChange += 1
                                            ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                            JctMessageTChange(NumJctMessagesTChange) = JctNum
                                            ' One new warning line per opening, kept alongside
                                            ' those from earlier passes.
                                            NumSpecialValveChange = NumSpecialValveChange + 1
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)

                                            ' Scoped to this Case block. The first entry is the
                                            ' junction name, as in the other cases.
                                            Dim MessageToLogFile As New List(Of String)
                                            MessageToLogFile.Add(GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True))

                                            ' An unbalanced valve is reported by the pressure
                                            ' difference across it, in CrackPressureUnits.
                                            If .Balanced = False Then
                                                SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure difference across valve when closed was yyyy", GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True), FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureDiffAcrossValve, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                FORMSolutionProgress.LST_Message.Items.Add("")
                                            Else
                                                If .UseRemoteSensing Then
                                                    ' RemoteSensingLinksPipe gives the outlet wording.
                                                    ' Any other location type falls to the inlet wording
                                                    ' below.
                                                    If .RemoteLocationType = RemoteSensingLocationType.RemoteSensingLinksPipe Then
                                                        SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the outlet of Pipe yyyy was zzzz",
                                                            GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True),
                                                           .RemotePipeNumber,
                                                           FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)

                                                        ' The pipe number goes into the log as its own
                                                        ' entry, ahead of the formatted pressure.
                                                        MessageToLogFile.Add(.RemotePipeNumber)
                                                        MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)
                                                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeOutlet, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    Else
                                                        ' Inlet wording, used for every remote location type
                                                        ' other than RemoteSensingLinksPipe.
                                                        SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the inlet of Pipe yyyy was zzzz",
                                                            GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True),
                                                           .RemotePipeNumber,
                                                           FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)

                                                        MessageToLogFile.Add(.RemotePipeNumber)
                                                        MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .RemoteSetpointHighUnits)
                                                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtPipeInlet, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                        FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                                    End If
                                                Else
                                                    ' Balanced without remote sensing: pressure at the
                                                    ' valve, reported in CrackPressureUnits.
                                                    SpecialValveChange(NumSpecialValveChange) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Relief Valve at Junction xxxx opened because the pressure at the valve when closed was yyyy", GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True), FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                    MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                                    GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveOpenedPressureAtValve, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                                    FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " opened")
                                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                                End If
                                            End If
                                        ' Same cycling report as the pressure-type relief valve.
                                        ' It does not trigger another pass.
                                        Case wqControlStatus.STATUS_CLOSED
                                            GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.ReliefValveClosed
                                            ' Four new slots at once, filled from the count minus
                                            ' 3 up to the count.
                                            NumSpecialValveChange = NumSpecialValveChange + 4
                                            ReDim Preserve SpecialValveChange(NumSpecialValveChange)
                                            ' Same WARNING text as the pressure-type valves, so
                                            ' both kinds read alike in the report.
                                            SpecialValveChange(NumSpecialValveChange - 3) = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING") & "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Unique solution not possible - Relief valve cycles.")

                                            SpecialValveChange(NumSpecialValveChange - 2) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "If relief valve at Junction xxxx is closed the upstream pressure is higher than cracking pressure.", GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True))

                                            SpecialValveChange(NumSpecialValveChange - 1) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "But when the valve is open, the upstream pressure is lower than cracking pressure and the valve would close.")

                                            SpecialValveChange(NumSpecialValveChange) = "".PadLeft(15) & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure") & " = " & FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits
                                            ' Two log entries, junction name and formatted
                                            ' pressure, logged under the cycling message type.
                                            Dim MessageToLogFile As New List(Of String)
                                            MessageToLogFile.Add(GlobalDeclarations.JctObj(JctNum).NumberAndName(False, 1, True))
                                            MessageToLogFile.Add(FormatStandard(DeltaPressure, True) & " " & .CrackPressureUnits)
                                            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveCyclesNoUniqueSolution, MessageToLogFile, GlobalDeclarations.JctObj(JctNum).Number, False)

                                            ' Reports cycling without clearing NothingChanged, so
                                            ' this alone does not repeat the solution.
                                            FORMSolutionProgress.LST_Message.Items.Add("Relief valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " cycles")
                                            FORMSolutionProgress.LST_Message.Items.Add("")
                                    End Select
                                End If

                        End Select
                    End With
                    ' Check status of a check valve at the junction 
                ElseIf (GlobalDeclarations.JctObj(JctNum).JctType = 10) And (RunSolverFlag <> runsolverEnum.RunSolverTransient) And (ControlValveNum = 0) Then ' Check valve
                    ' Like relief valves, check valves are skipped in transient runs and whenever
                    ' a weakest control valve was selected.
                    With GlobalDeclarations.JctObj(JctNum).JCheckValve
                        ' The result of CheckValveStateChange is the only gate. When it is False
                        ' the junction is not recorded and nothing changes.
                        If CheckValveStateChange(JctNum) = True Then
                            ' A change reported while ValveState is not closed is still recorded
                            ' in JctMessageTChange below. It does not clear NothingChanged and
                            ' writes no progress message.
                            If .ValveState = wqControlStatus.STATUS_CLOSED Then
                                .ValveState = wqControlStatus.STATUS_OPEN

                                GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.CheckValveClosed
                                ' Only the closed-state path forces another pass and writes a
                                ' progress message.
                                NothingChanged = False
                                FORMSolutionProgress.LST_Message.Items.Add("Check valve " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " closed")
                                FORMSolutionProgress.LST_Message.Items.Add("")
                            End If
                            NumJctMessagesTChange += 1
                            ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                            JctMessageTChange(NumJctMessagesTChange) = JctNum
                        End If
                    End With
                    'Check status of a pump with integral check valve
                ElseIf (GlobalDeclarations.JctObj(JctNum).JctType = 17) And (ControlValveNum = 0) Then ' Pump
                    ' Pumps are checked in every run type, transient included, but only when no
                    ' weakest control valve was chosen.
                    With GlobalDeclarations.JctObj(JctNum).JPump
                        ' Pressure control is only considered for PumpType 0. The integral check
                        ' valve and power checks below apply to every pump type.
                        If .PumpType = 0 Then
                            ' Control only switches on here. Once IsPumpControlling is True this
                            ' function never turns it off, and a junction with a JctClosedBy value
                            ' is never switched.
                            If (.IsControlDischargePressurePump) And (.IsPumpControlling = False) And (GlobalDeclarations.JctObj(JctNum).JctClosedBy = "") Then
                                ' The dynamic pressure used for the setpoint comes from the
                                ' discharge pipe, PipeIndex(2), unless the pump is submerged. In
                                ' that case it comes from PipeIndex(1).
                                If Not .SubmergedPump Then
                                    ' The discharge pipe supplies the flow for the setpoint's
                                    ' dynamic pressure in the usual case.
                                    PumpPipeNum = GlobalDeclarations.JctObj(JctNum).PipeIndex(2)
                                Else
                                    PumpPipeNum = GlobalDeclarations.JctObj(JctNum).PipeIndex(1)
                                End If
                                ' The predicted discharge pressure is the junction's outlet
                                ' stagnation pressure plus the pump rise at the current leg flow.
                                ' Mode 1 triggers when that exceeds the control pressure; mode 2
                                ' triggers when it falls below. Worked example: 100 + 50 = 150
                                ' against a setpoint of 140 triggers mode 1 but not mode 2.
                                If .ControlIfExceeded = 1 Then
                                    ' The setpoint is PumpControlPressure applied to
                                    ' DynPressureInPipe_Fathom for the chosen pipe's flow, so it
                                    ' follows the current solution. The pump rise uses the flow in
                                    ' Legnum.
                                    If (GlobalDeclarations.JctObj(JctNum).OutputPressureStag + PumpDP(JctNum, SolverLegObj(Legnum).FlowLeg) > .PumpControlPressure(DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PumpPipeNum).OutputFlowPipe, PumpPipeNum))) Then
                                        ' Unlike the suction branches, the discharge branches
                                        ' leave OutputPressureStag unchanged when control switches
                                        ' on.
                                        .IsPumpControlling = True
                                        NothingChanged = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    End If
                                ElseIf .ControlIfExceeded = 2 Then
                                    ' Mode 2 uses the same predicted pressure with the comparison
                                    ' reversed. Any ControlIfExceeded other than 1 or 2 never
                                    ' switches control on.
                                    If (GlobalDeclarations.JctObj(JctNum).OutputPressureStag + PumpDP(JctNum, SolverLegObj(Legnum).FlowLeg) < .PumpControlPressure(DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PumpPipeNum).OutputFlowPipe, PumpPipeNum))) Then
                                        .IsPumpControlling = True
                                        NothingChanged = False
                                        ' Both modes write the same reverse PRV progress text,
                                        ' whichever comparison triggered.
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    End If
                                End If
                            ElseIf (.IsControlSuctionPressurePump) And (.IsPumpControlling = False) And (GlobalDeclarations.JctObj(JctNum).JctClosedBy = "") Then
                                ' The suction setpoint always uses PipeIndex(1), whether or not
                                ' the pump is submerged.
                                PumpPipeNum = GlobalDeclarations.JctObj(JctNum).PipeIndex(1)
                                If .ControlIfExceeded = 1 Then
                                    ' Suction control compares OutputPressureStag alone with the
                                    ' setpoint, with no pump rise added. Worked example: 120
                                    ' against a setpoint of 110 switches mode 1 on and then sets
                                    ' OutputPressureStag to 110.
                                    If (GlobalDeclarations.JctObj(JctNum).OutputPressureStag > .PumpControlPressure(DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PumpPipeNum).OutputFlowPipe, PumpPipeNum))) Then
                                        .IsPumpControlling = True
                                        NothingChanged = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                        ' Overwritten with the setpoint after the comparison, so
                                        ' the test above used the value from before control.
                                        GlobalDeclarations.JctObj(JctNum).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PumpPipeNum).OutputFlowPipe, PumpPipeNum))

                                    End If
                                ElseIf .ControlIfExceeded = 2 Then
                                    ' Mode 2 triggers when the outlet stagnation pressure is below
                                    ' the suction setpoint, and then raises it to the setpoint.
                                    If (GlobalDeclarations.JctObj(JctNum).OutputPressureStag < .PumpControlPressure(DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PumpPipeNum).OutputFlowPipe, PumpPipeNum))) Then
                                        .IsPumpControlling = True
                                        ' Assigned before the flags and messages. The order within
                                        ' this block does not affect the result.
                                        GlobalDeclarations.JctObj(JctNum).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(GlobalDeclarations.PipeObj(PumpPipeNum).OutputFlowPipe, PumpPipeNum))
                                        NothingChanged = False
                                        FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " acted like a reverse PRV")
                                        FORMSolutionProgress.LST_Message.Items.Add("")
                                        NumJctMessagesTChange += 1
                                        ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                        JctMessageTChange(NumJctMessagesTChange) = JctNum
                                    End If
                                End If

                            End If
                        End If
                        ' A closed integral check valve can only reopen in an XTS transient run,
                        ' so in other runs it stays closed for the rest of the solution. Closing
                        ' and reopening cannot both happen in the same call.
                        If .IntegralCheckValve Then
                            ' An open integral check valve is tested for closing. A closed one is
                            ' only tested for reopening, and only in an XTS run.
                            If .IntegralCheckValveClosed = False Then
                                ' Closes when the leg flow drops below CloseFlowrateSolver. This
                                ' includes reverse flow, which is negative.
                                If SolverLegObj(Legnum).FlowLeg < .CloseFlowrateSolver Then
                                    ' Closing sets the junction state closed and the
                                    ' CheckValveClosed status, the same pairing used for control
                                    ' valves that fail shut.
                                    GlobalDeclarations.JctObj(JctNum).PutJctState(jctstatusEnum.jctstatusClosed)
                                    GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.CheckValveClosed
                                    NothingChanged = False
                                    ' Stored on the pump so the next pass takes the reopening path
                                    ' instead of testing for closing again.
                                    .IntegralCheckValveClosed = True
                                    FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " combined check valve at discharge closed")
                                    FORMSolutionProgress.LST_Message.Items.Add("")
                                    NumJctMessagesTChange += 1
                                    ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                    JctMessageTChange(NumJctMessagesTChange) = JctNum
                                End If
                            ElseIf GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                ' The pressure ahead of the check valve is the submerged pressure,
                                ' or else the outlet stagnation pressure of PipeIndex(1). The pump
                                ' rise at zero flow is then added.
                                If .SubmergedPump <> 0 Then
                                    PressureOut = GlobalDeclarations.JctObj(JctNum).JPump.SubmergedPressureSolver
                                Else
                                    PressureOut = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(JctNum).PipeIndex(1)).OutputPressureStag(2)
                                End If
                                PressureOut = PressureOut + PumpDP(JctNum, 0)
                                PressureIn = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(JctNum).PipeIndex(2)).OutputPressureStag(1)
                                ' Worked example: 200 + 50 - 230 = 20 reopens the valve when
                                ' DeltaPressureSolver is 10. Reopening is never allowed on step 0
                                ' or with the default step of -1. Unlike closing, reopening does
                                ' not record the junction in JctMessageTChange.
                                If PressureOut - PressureIn > .DeltaPressureSolver And CurrentTimeStep > 0 Then
                                    ' Reopening sets the junction open with JctIsOK and forces
                                    ' another pass, which the caller solves with flow through the
                                    ' pump allowed again.
                                    GlobalDeclarations.JctObj(JctNum).PutJctState(jctstatusEnum.jctstatusOpen)
                                    GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.JctIsOK
                                    NothingChanged = False
                                    ' Cleared so later passes test for closing again.
                                    .IntegralCheckValveClosed = False
                                    FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " combined check valve at discharge opened")
                                    FORMSolutionProgress.LST_Message.Items.Add("")

                                End If
                            End If
                        End If
                        ' Once a pump is marked PumpNegativePowerDecoupled, this check excludes it
                        ' on later passes. The decoupling is therefore reported once and never
                        ' undone here.
                        If (.PumpCategory = PumpCategoryEnum.pumptypePOVariableSpeed) And (GlobalDeclarations.JctObj(JctNum).ModelStatus <> wqModelStatusType.PumpNegativePowerDecoupled) Then
                            Speed = .SpeedSolver
                            ' Power is evaluated at the flow of PipeIndex(2). Any negative value
                            ' decouples the pump.
                            Flow = GlobalDeclarations.PipeObj(GlobalDeclarations.JctObj(JctNum).PipeIndex(2)).OutputFlowPipe
                            ' GetPumpPower is evaluated at the flow of the pump's second pipe, not
                            ' at the leg flow used by the other pump checks.
                            Power = .GetPumpPower(Flow)
                            If Power < 0 Then
                                ' This status is also what excludes the pump from this check on
                                ' later passes.
                                GlobalDeclarations.JctObj(JctNum).ModelStatus = wqModelStatusType.PumpNegativePowerDecoupled
                                NothingChanged = False
                                FORMSolutionProgress.LST_Message.Items.Add("Pump " & GlobalDeclarations.JctObj(JctNum).NumberAndName(True, 1, False) & " had negative power")
                                FORMSolutionProgress.LST_Message.Items.Add("")
                                ' The decoupling event is logged only in XTS runs. The progress
                                ' message and the forced pass happen in every run type.
                                If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                    XTSEventDescription = "decoupled from generator"
                                    GlobalDeclarations.JctObj(JctNum).AddTransientMessage(Solver3.BuildEventMessage(JctNum, TimeValue, XTSEventDescription), TimeValue)
                                End If
                                ' Recorded in the per-call junction list like the other pump
                                ' changes.
                                NumJctMessagesTChange += 1
                                ReDim Preserve JctMessageTChange(NumJctMessagesTChange)
                                JctMessageTChange(NumJctMessagesTChange) = JctNum
                            End If
                        End If
                    End With
                End If
            End If
        Next
        ' Runs at most once per call, after every junction status has been settled.
        If ShowClosedLegPressureChangeMessage Then UpdateClosedLegPressures()
        ' True only when no branch above cleared the flag during this pass.
        Return NothingChanged
    End Function
#End Region

End Module
