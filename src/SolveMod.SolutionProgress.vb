' These helpers run around the network solver's iterations. They check how the solution is
' converging, save and restore iteration output, and turn the final valve and pressure states into
' user messages or a dialog. CheckFlowSolutionProgress and ChkRelax compare the module-level
' relaxation factors (FlowRelax, PressureRelax) with the relative tolerances, and
' CheckFlowSolutionProgress steps FlowRelax down a fixed ladder when the flow change stalls.
' SaveRecentOutputToTempVars and LoadRecentOutputFromTempVars work as a pair: a load only restores
' what an earlier save stored, and it also rebuilds every solver leg's flow from the restored pipe
' flows. ChkSysPress marks solver legs that have a known pressure reference, spreads that mark leg
' to leg until nothing changes, and lists the junctions next to unmarked legs in a modal dialog.
' Option Compare Text makes every `=` string comparison in the module case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports DevExpress.XtraGrid.Views.Grid

Partial Module SolveMod

    ''' <summary>
    ''' Returns a Boolean boxed as Object. It only looks at the first pipe connected to the junction
    ''' (variable-property solution) or at project fluid 1 (constant-property solution). Fluid type
    ''' 4 counts as water whatever its name. Types 1, 2 and 6 need a name match, and any other type
    ''' gives False. Because of Option Compare Text, the differently cased literals "water" and
    ''' "Water" match the same names.
    ''' </summary>
    Private Function IsWater(ByVal JctIndex As Object) As Object
        'Purpose:       Returns True if specified junction is connected to a water pipe.  Returns false otherwise

        Dim FirstPipeIndex As Integer

        ' Read in both branches, so the junction must have a valid first pipe even when the
        ' constant-property branch never uses it.
        FirstPipeIndex = JctObj(JctIndex).PipeIndex(1)

        ' Default result for any fluid type not listed below and for names that don't match.
        IsWater = False

        ' Variable properties means each pipe can carry its own fluid, so the junction's own pipe
        ' is checked. Otherwise the single project fluid decides for every junction.
        If SystemData.VariableProperties Then
            '       Variable property solution 
            Select Case PipeObj(FirstPipeIndex).FluidType
                Case 1
                    If PipeObj(FirstPipeIndex).FluidName = "Water (liquid)" Then IsWater = True
                Case 2
                    If PipeObj(FirstPipeIndex).FluidName = "water" Then IsWater = True
                Case 6
                    If PipeObj(FirstPipeIndex).FluidName = "Water" Then IsWater = True
                Case 4
                    IsWater = True
            End Select
        Else
            '       constant property solution - check project fluid
            Select Case SystemData.ProjectFluid(1).FluidType
                Case 1
                    If SystemData.ProjectFluid(1).FluidName = "Water (liquid)" Then IsWater = True
                Case 2
                    If SystemData.ProjectFluid(1).FluidName = "water" Then IsWater = True
                Case 6
                    If SystemData.ProjectFluid(1).FluidName = "Water" Then IsWater = True
                Case 4
                    IsWater = True
            End Select
        End If

    End Function 'END IsWater

    ''' <summary>
    ''' Only reports; it changes neither relaxation nor tolerance. The test is `&lt;=`, so equal
    ''' values also warn. For example, FlowRelax 0.001 with RelFlowTolerance 0.001 gives the
    ''' lower-flow-tolerance message. A PressureType or FlowType of 0 skips that variable's check.
    ''' </summary>
    Private Sub ChkRelax()
        'Purpose:       Checks if first change fractions (i.e. relaxation amounts) are less than
        '               tolerances in same variable.  If so, necessary to decrease tolerance in a subsequent
        '               iteration in order for iterate subroutine to successufully bracket the root

        If SolutionData.PressureType <> 0 Then
            ' Message index -1 and False are passed for both relaxation messages, since no
            ' junction is tied to them.
            If PressureRelax <= RelPressureTolerance Then _
                MessageManager.addMessage(MessageMgr.messageTypeEnum.RelaxationLowerPressureTolerance, New List(Of String), -1, False)
        End If
        If SolutionData.FlowType <> 0 Then
            ' FlowType 0 is also the setting for which CheckFlowSolutionProgress ignores the
            ' relative flow change, so no relative-tolerance comparison is made here either.
            If FlowRelax <= RelFlowTolerance Then _
                MessageManager.addMessage(MessageMgr.messageTypeEnum.RelaxationLowerFlowTolerance, New List(Of String), -1, False)
        End If

    End Sub 'END ChkRelax


    ''' <summary>
    ''' Walks junctions in row order, so messages come out in grid row order. Type-10 junctions give
    ''' a closed message. Type-9 control valves give a "couldn't control" message if ValveFailed is
    ''' set. Otherwise, if ValveAddedPressure is set, they give a pressure-added message, which in
    ''' steady analysis with positive inlet flow can include the full-open pressure-drop figures.
    ''' </summary>
    Private Sub CheckSpecialValveState()

        Dim RowIndex As Integer
        Dim JctIndex As Integer
        Dim VSignStart As Single
        Dim FullOpenDp As Double
        Dim ValveDp As Double
        Dim FullOpenAdd As Double
        Dim KCorrect As Single
        Dim PipeIndex As Integer

        'Look for any PRVs or PSVs that had their specific solver conditions imposed
        For RowIndex = 1 To MaxJctIndex
            ' JctIndexFromRow turns the display row into the JctObj index; JctObj itself is not
            ' indexed by row.
            JctIndex = JctIndexFromRow(RowIndex)
            If JctObj(JctIndex).JctType = 10 Then
                ' SpecialCondition 1 suppresses the closed message. `And` does not short-circuit,
                ' so GetJctState is called for every type-10 junction.
                If JctObj(JctIndex).GetJctState() = jctstatusEnum.jctstatusClosed And JctObj(JctIndex).SpecialCondition <> 1 Then
                    Dim ClosedMessageText As New List(Of String)
                    ClosedMessageText.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.ChkValveClosed, ClosedMessageText, JctObj(JctIndex).Number, False)
                End If

            ElseIf JctObj(JctIndex).JctType = 9 Then
                'Control valve
                If JctObj(JctIndex).JControlValve.ValveFailed Then

                    'Write user a message if any ctrl valve failed
                    With JctObj(JctIndex).JControlValve

                        'Write message if default actions used
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            ' Only in XTS transient analysis, and only when the user chose
                            ' explicit failure actions, does a mismatch between the requested
                            ' inlet or outlet action and the solver's action produce a
                            ' default-actions-used message.
                            If .UseDefaultFailureAction = False Then
                                If .FailureActionInlet <> .FailureActionInletSolver Or _
                                    .FailureActionOutlet <> .FailureActionOutletSolver Then
                                    Dim DefaultActionText As New List(Of String)
                                    DefaultActionText.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                                    MessageManager.addMessage(MessageMgr.messageTypeEnum.JctDefaultActionsUsed, DefaultActionText, JctObj(JctIndex).Number, False)
                                End If
                            End If
                        End If

                    End With

                    ' ShowTimeVal tells MessageManager to show the event time. It is set only in
                    ' the transient branch below.
                    Dim ShowTimeVal As Boolean = False  'Show transient time of event? True if Dynamic
                    Dim MessageText As New List(Of String)
                    Dim MessageType As MessageMgr.messageTypeEnum
                    MessageText.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                    ' ValveType 0, 1 and 2 select the PRV, PSV and FCV forms of the failure
                    ' message.
                    Select Case JctObj(JctIndex).JControlValve.ValveType
                        Case 0
                            MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressure
                        Case 1
                            MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressure
                        Case 2
                            MessageType = MessageMgr.messageTypeEnum.FCVCouldntControlFlow
                    End Select


                    ' The failure time is snapped to the nearest stored time step before
                    ' formatting, so the text matches an output time. It is added as the last
                    ' message argument.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        Dim TimeText As String = FORMOutput.CurrentTimeText(GetNearestTimeStep(JctObj(JctIndex).JControlValve.ValveFailureTime, True), True)
                        ShowTimeVal = True
                        MessageText.Add(TimeText)
                    End If

                    MessageManager.addMessage(MessageType, MessageText, JctObj(JctIndex).Number, ShowTimeVal)
                ElseIf JctObj(JctIndex).JControlValve.ValveAddedPressure Then

                    'special solver condtion of closed, in reverse flow, etc. Check if pressure was added to system

                    'check if full open pressure drop was exceeded
                    PipeIndex = JctObj(JctIndex).PipeIndex(1)

                    ' Inlet pipe flow is stored as a Single. Only its sign and value decide
                    ' whether full-open figures are computed, and it is converted back with CDbl
                    ' for GetFullOpenDP.
                    VSignStart = PipeObj(PipeIndex).OutputFlowPipe

                    ' Left at zero unless computed. A zero later selects the plain PressureAdded
                    ' message rather than the FullOpenDp variant.
                    FullOpenDp = 0.0#
                    If VSignStart > 0! And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then

                        'Get dp
                        Dim FailureOutVals(1) As Double
                        ' Asks for the valve's pressure drop in psid for this junction; the value
                        ' lands in element 1 of FailureOutVals.
                        GetValveSumOutputVars(1, {0, JctIndex}, FailureOutVals, 4, "psid", 1, True, -1, False)
                        ValveDp = FailureOutVals(1)

                        'Write dp above full open dp
                        KCorrect = GetKCorrectForNonnewtonian(JctIndex, JctObj(JctIndex).PipeIndex(1), 0, -1, -1.2201901E+20F, False)
                        ' Both drops are still in psid here, so the difference is taken in one
                        ' unit. For example, a full-open drop of 12 psid with a valve drop of 5
                        ' psid gives FullOpenAdd 7 psid.
                        FullOpenDp = JctObj(JctIndex).JControlValve.GetFullOpenDP(CDbl(VSignStart), KCorrect)
                        FullOpenAdd = FullOpenDp - ValveDp

                        ' All three values are converted to the same preferred pressure unit
                        ' (index 11) after the subtraction, so the message's numbers and unit
                        ' label agree.
                        ValveDp = ConvertPressure(ValveDp, "psid", ParameterData.PreferredUnits(11), -1)
                        FullOpenDp = ConvertPressure(FullOpenDp, "psid", ParameterData.PreferredUnits(11), -1)
                        FullOpenAdd = ConvertPressure(FullOpenAdd, "psid", ParameterData.PreferredUnits(11), -1)


                    End If

                    Dim ShowTimeVal As Boolean = False  'Show transient time of event? True if Dynamic
                    Dim ValveNumber As Integer = JctObj(JctIndex).Number
                    Dim MessageText As New List(Of String)
                    Dim MessageType As MessageMgr.messageTypeEnum

                    ' Message argument order: name, then (for FullOpenDp variants) the number/name
                    ' again, the added amount with its unit, the full-open drop, the valve drop,
                    ' and finally the time text in transients.
                    MessageText.Add(JctObj(JctIndex).NumberAndName(False, 1, True))
                    Select Case JctObj(JctIndex).JControlValve.ValveType
                        Case 0
                            ' For a PRV, SolverFailureState 1, 5, 6 and 7 each select a message.
                            ' Only state 1 can switch to the full-open variant.
                            Select Case JctObj(JctIndex).JControlValve.SolverFailureState
                                Case 1
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressurePressureAdded
                                    ' Positive only when the steady, positive-flow branch above
                                    ' ran and GetFullOpenDP returned more than zero.
                                    If FullOpenDp > 0.0# Then
                                        MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressurePressureAddedFullOpenDp
                                        MessageText.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                                        MessageText.Add(FormattedNumber(FullOpenAdd, FullOpenAdd, FullOpenAdd, OutputData.Digits) & _
                                            " " & ParameterData.PreferredUnits(11))
                                        MessageText.Add(FormattedNumber(FullOpenDp, FullOpenDp, FullOpenDp, OutputData.Digits))
                                        MessageText.Add(FormattedNumber(ValveDp, ValveDp, ValveDp, OutputData.Digits))
                                    End If
                                Case 5
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressureReverseFlow
                                Case 6
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressureReverseFlowPressureAdded
                                Case 7
                                    MessageType = MessageMgr.messageTypeEnum.PRVCouldntControlPressureFlowChoked
                            End Select
                        Case 1
                            ' For a PSV the states are 4, 2, 3 and 7. Only state 4 can take the
                            ' full-open variant.
                            Select Case JctObj(JctIndex).JControlValve.SolverFailureState
                                Case 4
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressurePressureAdded
                                    If FullOpenDp > 0.0# Then
                                        MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressurePressureAddedFullOpenDp
                                        MessageText.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                                        MessageText.Add(FormattedNumber(FullOpenAdd, FullOpenAdd, FullOpenAdd, OutputData.Digits) & _
                                            " " & ParameterData.PreferredUnits(11))
                                        MessageText.Add(FormattedNumber(FullOpenDp, FullOpenDp, FullOpenDp, OutputData.Digits))
                                        MessageText.Add(FormattedNumber(ValveDp, ValveDp, ValveDp, OutputData.Digits))
                                    End If
                                Case 2
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressureReverseFlow
                                Case 3
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressureReverseFlowPressureAdded
                                Case 7
                                    MessageType = MessageMgr.messageTypeEnum.PSVCouldntControlPressureFlowChoked
                            End Select
                        Case 2
                            ' An FCV uses one message whatever its SolverFailureState. It takes
                            ' the full-open variant whenever FullOpenDp is positive.
                            MessageType = MessageMgr.messageTypeEnum.FCVCouldntControlFlowPressureAdded
                            If FullOpenDp > 0.0# Then
                                MessageType = MessageMgr.messageTypeEnum.FCVCouldntControlFlowPressureAddedFullOpenDp
                                MessageText.Add(JctObj(JctIndex).NumberAndName(True, 1, False))
                                MessageText.Add(FormattedNumber(FullOpenAdd, FullOpenAdd, FullOpenAdd, OutputData.Digits) & _
                                    " " & ParameterData.PreferredUnits(11))
                                MessageText.Add(FormattedNumber(FullOpenDp, FullOpenDp, FullOpenDp, OutputData.Digits))
                                MessageText.Add(FormattedNumber(ValveDp, ValveDp, ValveDp, OutputData.Digits))
                            End If
                    End Select

                    ' Same time handling as the failed-valve branch: the nearest time step is
                    ' formatted and appended last.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        Dim TimeText As String = FORMOutput.CurrentTimeText(GetNearestTimeStep(JctObj(JctIndex).JControlValve.ValveFailureTime, True), True)
                        ShowTimeVal = True
                        MessageText.Add(TimeText)
                    End If

                    ' The junction number was captured in ValveNumber before the message was
                    ' built; it is passed as the message's junction reference.
                    MessageManager.addMessage(MessageType, MessageText, ValveNumber, ShowTimeVal)
                End If    'valveaddedpressure
            End If    'end if contrvljct
        Next RowIndex

    End Sub 'END CheckSpecialValveState

    ''' <summary>
    ''' Called once per iteration. It increments NumIterationsSinceFlowChangeLowered and resets it
    ''' whenever a new lowest flow change is seen. Absolute change is tracked unless FlowType is 1,
    ''' and relative change unless FlowType is 0. When the counter passes
    ''' MaxIterBetweenFlowChangeLowering and relaxation may be changed, FlowRelax drops one rung and
    ''' the relative flow tolerance is held at or below FlowRelax/100. For example, with a limit of
    ''' 20, the 21st call without a new low triggers a step.
    ''' </summary>
    Private Sub CheckFlowSolutionProgress(ByRef MaxAbsFlowrateChange As Single, ByRef MaxRelFlowrateChange As Single, ByRef ShowFormIterateMessages As Boolean)
        'Purpose:   This subroutine checks if the solver has made progress across MaxIterBetweenFlowChangeLowering iterations.  If the solver has not made progress, relaxation for the flow change is lowered
        '           (if the method can handle it and if Automated relaxation is used)

        NumIterationsSinceFlowChangeLowered += 1
        'reset number of iterations/flow change trackers if current max flow rate change is lower than the lowest seen.
        If MaxAbsFlowrateChange < LowestAbsFlowChange And SolutionData.FlowType <> 1 Then
            'current flow change is lowest yet.
            NumIterationsSinceFlowChangeLowered = 0
            ' LowestAbsFlowChange and LowestRelFlowChange persist across calls; the starting
            ' values are set outside this routine.
            LowestAbsFlowChange = MaxAbsFlowrateChange
        End If
        If MaxRelFlowrateChange < LowestRelFlowChange And SolutionData.FlowType <> 0 Then
            'current flow change is lowest yet.
            NumIterationsSinceFlowChangeLowered = 0
            LowestRelFlowChange = MaxRelFlowrateChange
        End If
        ' ScreenMessage stays Nothing when no rung is taken, which later skips the relaxation
        ' label update.
        Dim ScreenMessage As String     'Message to show on the screen
        'Has the flow change not lowered in the past N iterations
        If NumIterationsSinceFlowChangeLowered > SolutionData.MaxIterBetweenFlowChangeLowering Then
            ' Reset before acting, so the next step needs another full run of stalled iterations.
            NumIterationsSinceFlowChangeLowered = 0
            ' A RelaxationType of 0 or UseAutoRelaxWhenFixed allows changes to FlowRelax.
            If SolutionData.RelaxationType = 0 Or SolutionData.UseAutoRelaxWhenFixed Then
                'The method can handle relaxation changes, lower relaxation amounts
                If FlowRelax > 0.10001 Then
                    FlowRelax = 0.1
                    ScreenMessage = "Flow rate relaxation lowered to 0.1"
                    ' FlowRelaxLoweredVal records each new rung value for use elsewhere.
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf FlowRelax > 0.05001 Then
                    FlowRelax = 0.05
                    ScreenMessage = "Flow rate relaxation lowered to 0.05"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf FlowRelax > 0.01001 Then
                    FlowRelax = 0.01
                    ScreenMessage = "Flow rate relaxation lowered to 0.01"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf FlowRelax > 0.00501 Then
                    FlowRelax = 0.005
                    ScreenMessage = "Flow rate relaxation lowered to 0.005"
                    FlowRelaxLoweredVal = FlowRelax
                ElseIf FlowRelax > 0.00101 Then
                    FlowRelax = 0.001
                    ScreenMessage = "Flow rate relaxation lowered to 0.001"
                    FlowRelaxLoweredVal = FlowRelax
                Else
                    ' At the bottom rung relaxation can't drop further. Only when automated sizing
                    ' is in use, the GA method (method 5 or a continuous GA) is selected, and
                    ' CurrentOptimizationStatus is 2 is GAFailed set, so the optimization ends.
                    If IsAutomatedSizingUsedAny() Then
                        If (Optimization_Mod.OptimizationData.Method = 5 Or Optimization_Mod.IsGAContinuousTypeMethod()) And CurrentOptimizationStatus = 2 Then
                            'If the GA or GA-CON fails, terminate the optimization
                            'If the GA or GA-CON is not running but SearchForSolution is being run by itself (no optimization), do not set GAFailed to True
                            GAFailed = True
                        End If

                    End If
                End If
                If ShowFormIterateMessages And Not String.IsNullOrEmpty(ScreenMessage) Then
                    'Display a message on the screen indicating the new relaxation if ShowFormIterateMessages is true
                    FORMSolutionProgress.LBL_Relaxation.Text = "Automatic: " & ScreenMessage
                    ' Lets the form repaint the new label text during the solve loop.
                    Application.DoEvents()
                End If

                Dim FlowChangeUnits As String   'Units string for the absolute tolerances
                Dim FlowTypeStr As String       'what sort of flow is being used (mass or volumetric)
                Dim TolTypeMessage As String    'flow and/oor the tolerachnce type
                With SolutionData

                    'Check If flow tolerance changed by relaxation, set new value
                    If .FlowType <> 0 Then
                        ' Keeps the relative tolerance at or below one hundredth of the
                        ' relaxation, with a 0.00001 margin. For example, FlowRelax 0.01 gives a
                        ' limit of 0.0001, so a tolerance of 0.001 is cut to 0.0001. This runs on
                        ' every stall step, including at the bottom rung.
                        If RelFlowTolerance > (FlowRelax / 100.0! + 0.00001) Then
                            RelFlowTolerance = (FlowRelax / CSingle(100, False, False))

                            'Describe the relative tolerance and absolute tolerance consistently
                            If ShowFormIterateMessages Then
                                ScreenMessage = "Relative flow tolerance lowered to " & Format(RelFlowTolerance, "0.0#####E+00") & _
                                " because relaxation was reduced automatically."
                                AddMessageToIterateForm(ScreenMessage)
                                ' FlowTolLoweredVal is recorded only when iterate messages are
                                ' shown.
                                FlowTolLoweredVal = RelFlowTolerance
                            End If

                            ' Fifteen spaces indent the second label line so it sits under the
                            ' tolerance text on the first line.
                            TolTypeMessage = "".PadLeft(15)
                            ' ParameterData.FlowType chooses volumetric or mass units for the
                            ' label. It is separate from SolutionData.FlowType, which chooses the
                            ' tolerance mode.
                            If ParameterData.FlowType = 0 Then
                                FlowTypeStr = "Vol. Flow Rate: "
                                FlowChangeUnits = ParameterData.PreferredUnits(4)
                            Else
                                FlowTypeStr = "Mass Flow Rate: "
                                FlowChangeUnits = ParameterData.PreferredUnits(5)
                            End If

                            If ShowFormIterateMessages Then
                                With FORMSolutionProgress.LBL_Flow
                                    ' Tolerance mode 1 is relative only. Mode 2 is absolute OR
                                    ' relative, and mode 3 is absolute AND relative; both show the
                                    ' absolute value first.
                                    Select Case SolutionData.FlowType
                                        Case 1
                                            .Text = FlowTypeStr & Format(RelFlowTolerance, "0.0#####E+00") & _
                                            " Relative Change"
                                            .Text &= ControlChars.NewLine & TolTypeMessage & "Not used (Absolute Change " & FlowChangeUnits & ")"
                                        Case 2
                                            .Text = FlowTypeStr & Format(SolutionData.AbsFlow, "0.0#####E+00") & _
                                            " " & SolutionData.FlowUnits & " Absolute Change"
                                            .Text &= ControlChars.NewLine & TolTypeMessage & "OR " & Format(RelFlowTolerance, "0.0#####E+00") & _
                                            " Relative Change"
                                        Case 3
                                            .Text = FlowTypeStr & Format(SolutionData.AbsFlow, "0.0#####E+00") & _
                                            " " & SolutionData.FlowUnits & " Absolute Change"
                                            .Text &= ControlChars.NewLine & TolTypeMessage & "AND " & Format(RelFlowTolerance, "0.0#####E+00") & _
                                            " Relative Change"
                                    End Select
                                End With
                            End If
                        End If
                    End If
                End With
            End If ' Automatic relaxation used or can change relaxation and no relaxation
        End If 'number of iterations since flow change was lowered > SolutionData.MaxIterBetweenFlowChangeLowering
    End Sub

    ''' <summary>
    ''' Restores every junction's and every pipe's output from their temp copies, then rebuilds each
    ''' solver leg's FlowLeg. Pipes must be restored before the leg loop, because leg flow is read
    ''' from the restored first pipe of each leg.
    ''' </summary>
    Private Sub LoadRecentOutputFromTempVars()
        'FUNCTIONAL DESCRIPTION:
        'The following procedure resets the flows and heads in all pipes and all nodes to the
        'values saved in the temp vars

        Dim SolverIteration1 As Integer
        Dim PipeIndex1 As Integer

        'Load temp values for junction outputs
        For SolverIteration1 = 1 To MaxJctIndex
            ' Junction indices run 1 to MaxJctIndex. Each object restores its own saved fields.
            JctObj(SolverIteration1).LoadRecentOutputFromTempVars()
        Next SolverIteration1

        'load temp values for pipe outputs
        For PipeIndex1 = 1 To MaxPipeIndex
            PipeObj(PipeIndex1).LoadRecentOutputFromTempVars()
        Next PipeIndex1

        'For a temporary fix, directly update legs here.  This will nott be necessary once we do not solve NEQN2, N1EQN2, NEQN2C, and NEQN2CC

        For SolverIteration1 = 1 To NumSolverLegObjs
            SolverLegObj(SolverIteration1).FlowLeg = 1.0#
        Next SolverIteration1
        For SolverIteration1 = 1 To NumSolverLegObjs
            With SolverLegObj(SolverIteration1)
                ' The sign of the leg's first signed pipe index orients the pipe flow along the
                ' leg. For example, a signed index of -7 with pipe 7 carrying 3.2 gives FlowLeg
                ' -3.2. A signed index of 0 would give 0.
                .FlowLeg = Sign(.PipeIndexSigned(1)) * PipeObj(.PipeIndex(1)).OutputFlowPipe
            End With
        Next

    End Sub

  
    ''' <summary>
    ''' Counterpart to LoadRecentOutputFromTempVars. It saves junctions, then pipes, each object
    ''' keeping its own temp copy. Leg flows are not saved; the load rebuilds them from pipe flows.
    ''' </summary>
    Private Sub SaveRecentOutputToTempVars()
        'Purpose:       Saves flows and heads in all pipes and nodes to FlowTemp and HeadTemp


        Dim SolverIteration1 As Integer
        Dim PipeIndex1 As Integer

        'Save temp values for junctions
        For SolverIteration1 = 1 To MaxJctIndex

            JctObj(SolverIteration1).SaveRecentOutputToTempVars()

        Next SolverIteration1


        'Save temp values for pipes
        For PipeIndex1 = 1 To MaxPipeIndex

            PipeObj(PipeIndex1).SaveRecentOutputToTempVars()

        Next PipeIndex1

    End Sub  'SaveRecentOutputToTempVars

    ''' <summary>
    ''' Checks if system has sufficient pressure differences between pipe ends to control flow.  
    ''' </summary>
    ''' <returns>False if system pressures are inadequate, True otherwise</returns>
    Private Function ChkSysPress(Optional ByRef ShowFormIterateMessages As Boolean = False, _
                                        Optional ByRef ErrorFlag As Boolean = False, _
                                        Optional ByRef IsSystemCurve As Boolean = False, _
                                        Optional ByVal IsAfterSpecialJctChange As Boolean = False) As Boolean

        ' One flag per solver leg: -1 means the leg has a known pressure reference or source, 0
        ' means it doesn't yet.
        Dim LegHasRefPressureOrSource() As Integer
        Dim PipeIndex As Integer
        Dim PipeIndex1 As Integer
        Dim Leg As Integer
        Dim AdjacentLeg As Integer
        Dim JctIndex As Integer
        Dim JctfixIndex As Integer
        Dim NonRefJctsFound As Integer
        Dim RefPressAdjacentPipes As Integer
        Dim RefPressureAtEnd As Integer
        Dim NumRefJcts As Integer
        Dim Row As Integer
        Dim MessageRowIndex As Integer
        Dim JctsNotDefinedGrid() As Integer
        ' Labels indexed by the side codes in CurrentRowProbJcts: 1 Upstream, 2 Downstream, 3 Both
        ' Sides, 4 All Sides. Element 0 is unused.
        Dim RefPressureSide(4) As String
        Dim RefPressureSideIndex As Integer

        Dim NumprobJcts As Integer

        ' Indexed by JctIndex. It holds the side code for each listed problem junction, or a visit
        ' count in the fallback pass.
        Dim CurrentRowProbJcts() As Integer

        RefPressureSide(1) = "Upstream"
        RefPressureSide(2) = "Downstream"
        RefPressureSide(3) = "Both Sides"
        RefPressureSide(4) = "All Sides"


        ' Sized 0..NumSolverLegObjs with every flag 0. Legs are 1-based.
        ReDim LegHasRefPressureOrSource(NumSolverLegObjs)

        ' Stays True unless some leg below ends up without a reference.
        ChkSysPress = True

        'is any pressure difference between pipe ends other than dc pumps and pressure controlling valves (prv,psv,pump) known?

        For JctIndex = 1 To MaxJctIndex
            ' Seeding pass. A type-9 PRV marks the leg of its pipe 2, and a PSV the leg of its
            ' pipe 1. Other type-9 junctions mark nothing here.
            If JctObj(JctIndex).JctType = 9 Then
                'All PRV's have reference pressure on at least on side.
                If JctIsPRV(JctIndex) Then
                    LegHasRefPressureOrSource(PipeObj(JctObj(JctIndex).PipeIndex(2)).PipeInWhichLeg) = -1
                ElseIf JctIsPSV(JctIndex) Then
                    LegHasRefPressureOrSource(PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg) = -1
                End If
            ElseIf PumpCtrlState(JctIndex) >= 5 Then
                If JctObj(JctIndex).JPump.IsControlDischargePressurePump Then
                    If Not IsSubmergedPump(JctIndex) Then
                        LegHasRefPressureOrSource(PipeObj(JctObj(JctIndex).PipeIndex(2)).PipeInWhichLeg) = -1
                    Else
                        LegHasRefPressureOrSource(PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg) = -1
                    End If
                ElseIf JctObj(JctIndex).JPump.IsControlSuctionPressurePump Then
                    LegHasRefPressureOrSource(PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg) = -1
                End If
            Else
                ' Under Option Strict Off, CBool True stored in an Integer becomes -1. The
                ' comparison with True below also uses -1, which matches the -1 flag convention.
                RefPressureAtEnd = CBool(JctCanSetLegPressure(0, JctIndex))
                If RefPressureAtEnd = True Then
                    ' A junction that can set leg pressure marks every leg that meets it.
                    NumRefJcts = JctObj(JctIndex).NumLegsAtJct
                    For Row = 1 To NumRefJcts
                        Leg = JctObj(JctIndex).LegsAtJct(Row)
                        LegHasRefPressureOrSource(Leg) = -1
                    Next Row
                End If

            End If
        Next JctIndex
        '
        'propagate known pressure differences to other legs.
        NonRefJctsFound = -1
        ' Repeats full passes until one pass marks nothing new. Each pass that continues marks at
        ' least one leg, so there are at most NumSolverLegObjs + 1 passes. Legs later in the order
        ' can be marked in the same pass as an earlier neighbour.
        Do While NonRefJctsFound <> 0
            NonRefJctsFound = 0
            For Leg = 1 To NumSolverLegObjs
                If LegHasRefPressureOrSource(Leg) = 0 Then
                    ' Tries both end junctions of an unmarked leg and stops at the first one that
                    ' marks it.
                    For PipeIndex = 1 To 2
                        JctfixIndex = SolverLegObj(Leg).JctIndexAtEndPoint(PipeIndex)
                        'is junction (jfix) able to set other legs around it to have a definite pressure?
                        RefPressAdjacentPipes = 0
                        ' A junction that sets a value of its own (a non-PDCV type-9 valve that
                        ' isn't inadequate, a flow pump, a pump with control state 4 or more, an
                        ' exit type, or a type-21 relief valve of type 1 or 2) blocks propagation.
                        ' A reference on one side does not pass through it to the other side.
                        If JctObj(JctfixIndex).JctType = 9 And Not JctIsPDCV(JctfixIndex) And JctObj(JctfixIndex).GetJctState() <> jctstatusEnum.jctstatusInadequate Then
                            RefPressAdjacentPipes = -1
                        ElseIf JctIsFlowPump(JctfixIndex) Or PumpCtrlState(JctfixIndex) >= 4 Then
                            RefPressAdjacentPipes = -1
                        ElseIf Is_Exit_Type(JctfixIndex) Then
                            RefPressAdjacentPipes = -1
                        ElseIf JctObj(JctfixIndex).JctType = 21 Then
                            Select Case JctObj(JctfixIndex).JReliefValve.ValveType
                                Case 1, 2
                                    RefPressAdjacentPipes = -1
                            End Select
                        End If
                        '
                        If RefPressAdjacentPipes = 0 Then
                            'find edges with a reference pressure (propagating known pressure to neighboring edges)
                            For Row = 1 To JctObj(JctfixIndex).NumLegsAtJct
                                AdjacentLeg = JctObj(JctfixIndex).LegsAtJct(Row)
                                ' A reference spreads from another marked leg only when that leg's
                                ' LegType is below 8.
                                If AdjacentLeg <> Leg And LegHasRefPressureOrSource(AdjacentLeg) = -1 And SolverLegObj(AdjacentLeg).LegType < 8 Then
                                    LegHasRefPressureOrSource(Leg) = -1
                                    NonRefJctsFound = -1
                                    Exit For
                                End If

                                ' These two tests sit inside the Row loop but don't depend on Row,
                                ' so they mark the leg on the first pass through the loop.
                                If GetToppingArrIndex(JctfixIndex, 2) > 0 Then
                                    LegHasRefPressureOrSource(Leg) = -1
                                    NonRefJctsFound = -1
                                    Exit For
                                End If

                                '
                                'find edges that are connected to closed valves.
                                If SolverLegObj(Leg).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                                    LegHasRefPressureOrSource(Leg) = -1
                                    NonRefJctsFound = -1
                                    Exit For
                                End If
                            Next Row
                        End If
                        ' Once marked, the leg's second end is not examined.
                        If LegHasRefPressureOrSource(Leg) = -1 Then Exit For
                    Next PipeIndex
                End If
            Next Leg
        Loop

        NumprobJcts = 0
        For Leg = 1 To NumSolverLegObjs
            ' Legs with LegType 8 or more are never counted as problems, just as they are never
            ' used as sources.
            If LegHasRefPressureOrSource(Leg) = 0 And SolverLegObj(Leg).LegType < 8 Then NumprobJcts = NumprobJcts + 1
        Next Leg

        If NumprobJcts > 0 Then
            ChkSysPress = False
            ' Sized to MaxJctIndex, so each array has room for every junction.
            ReDim JctsNotDefinedGrid(MaxJctIndex)
            ReDim CurrentRowProbJcts(MaxJctIndex)
            NumprobJcts = 0
            For Leg = 1 To NumSolverLegObjs

                If LegHasRefPressureOrSource(Leg) = 0 And SolverLegObj(Leg).LegType < 8 Then

                    For PipeIndex = 1 To 2
                        RefPressureAtEnd = 0
                        JctfixIndex = SolverLegObj(Leg).JctIndexAtEndPoint(PipeIndex)
                        ' PipeIndex1 is the leg's pipe at the end being examined: its first pipe,
                        ' or its last pipe for end 2.
                        If PipeIndex = 1 Then
                            PipeIndex1 = SolverLegObj(Leg).PipeIndex(1)
                        Else : PipeIndex1 = SolverLegObj(Leg).LastPipeIndex(False)
                        End If
                        '
                        If JctObj(JctfixIndex).JctType = 3 And Not JctObj(JctfixIndex).IsReferencePressure Then
                            RefPressureAtEnd = -1

                            If JctObj(JctfixIndex).JFlowKnown.Position = 0 Then
                                RefPressureSideIndex = 2
                            Else
                                RefPressureSideIndex = 1
                            End If

                        ElseIf JctObj(JctfixIndex).JctType = 9 Then
                            'Ctrl Valve
                            If JctIsPRV(JctfixIndex) And IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                RefPressureAtEnd = -1
                                RefPressureSideIndex = 1
                            ElseIf JctIsPSV(JctfixIndex) And Not IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                RefPressureAtEnd = -1
                                RefPressureSideIndex = 2
                            ElseIf JctIsFCV(JctfixIndex) Then
                                If IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                    RefPressureAtEnd = -1
                                    RefPressureSideIndex = 1
                                Else : RefPressureAtEnd = -1
                                    RefPressureSideIndex = 2
                                End If
                            End If
                        ElseIf JctObj(JctfixIndex).JctType = 17 Then
                            If JctIsFlowPump(JctfixIndex) Then
                                If IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                    'Upstream
                                    RefPressureAtEnd = -1
                                    RefPressureSideIndex = 1
                                Else
                                    RefPressureAtEnd = -1
                                    RefPressureSideIndex = 2
                                End If
                            ElseIf JctIsControlDischargePressurePump(JctfixIndex) And IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                RefPressureAtEnd = -1
                                RefPressureSideIndex = 1
                            ElseIf JctIsControlSuctionPressurePump(JctfixIndex) And Not IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                RefPressureAtEnd = -1
                                RefPressureSideIndex = 2
                            End If
                        ElseIf JctObj(JctfixIndex).JctType = 21 Then
                            If JctObj(JctfixIndex).JReliefValve.ValveType = 1 Then
                                If IsPipeInFlow(JctfixIndex, PipeIndex1) Then
                                    RefPressureAtEnd = -1
                                    RefPressureSideIndex = 1

                                Else
                                    RefPressureAtEnd = -1
                                    RefPressureSideIndex = 2
                                End If
                            End If
                        End If

                        '
                        If RefPressureAtEnd = -1 Then

                            ' A junction already listed from another unmarked leg end becomes Both
                            ' Sides. For example, an FCV with both legs unmarked is set to 1 on
                            ' one visit, then 3 on the other.
                            If CurrentRowProbJcts(JctfixIndex) > 0 Then
                                '
                                'Both sides
                                CurrentRowProbJcts(JctfixIndex) = 3
                            Else

                                NumprobJcts = NumprobJcts + 1
                                ' The grid list stores the junction's Number, not its JctIndex.
                                ' JctIndexFromTag maps it back when the grid is filled.
                                JctsNotDefinedGrid(NumprobJcts) = JctObj(JctfixIndex).Number
                                CurrentRowProbJcts(JctfixIndex) = RefPressureSideIndex
                            End If
                        End If
                    Next PipeIndex
                End If
            Next Leg

            ' Fallback when no endpoint fell into a listed category. Every endpoint junction of an
            ' unmarked leg is listed, counting its visits. Afterwards, any junction whose code
            ' isn't 3 or 4 becomes 4 (All Sides). For example, a junction visited twice goes 1, 2,
            ' then 4, while one visited three times keeps 3 (Both Sides).
            If NumprobJcts = 0 Then
                'Must be at least one flowcontrolling junction with ref pressure, check for a problem junction with two entries one entry was skipped because it did not have a loss or is a pump
                For Leg = 1 To NumSolverLegObjs
                    If LegHasRefPressureOrSource(Leg) = 0 And SolverLegObj(Leg).LegType < 8 Then
                        For PipeIndex = 1 To 2
                            JctfixIndex = SolverLegObj(Leg).JctIndexAtEndPoint(PipeIndex)
                            If CurrentRowProbJcts(JctfixIndex) = 0 Then
                                NumprobJcts = NumprobJcts + 1
                                JctsNotDefinedGrid(NumprobJcts) = JctObj(JctfixIndex).Number
                                CurrentRowProbJcts(JctfixIndex) = 1
                            Else : CurrentRowProbJcts(JctfixIndex) = CurrentRowProbJcts(JctfixIndex) + 1
                            End If
                        Next PipeIndex
                    End If
                Next Leg
                'indicate that there are no junctions that can add pressure to this system
                For JctfixIndex = 1 To MaxJctIndex
                    If CurrentRowProbJcts(JctfixIndex) <> 3 And CurrentRowProbJcts(JctfixIndex) <> 4 Then CurrentRowProbJcts(JctfixIndex) = 4
                Next JctfixIndex
            End If

            ' Sorts the listed junction numbers, so the grid shows them in number order.
            CommonSort.Sort_Integer_Array(JctsNotDefinedGrid, NumprobJcts)

            Dim RefPressNeeded_Form As New RefPressureNeeded_Form
            With RefPressNeeded_Form.GRD_PressuresNotDefined
                ' Row 0 is the header. Rows 1..NumprobJcts each hold one junction's number, name
                ' and side label.
                .Rows = NumprobJcts + 1
                .Cols = 3
                .Row = 0
                .Col = 0
                .Text = "Jct"
                .Col = 1
                .Text = "Name"
                .Col = 2
                .Text = "Pressure Not" & ControlChars.NewLine & "Defined"

                MessageRowIndex = 0
                For Row = 1 To NumprobJcts
                    ' The stored Number is turned back into a JctIndex, so the name and side code
                    ' are read for the right junction.
                    JctIndex = JctIndexFromTag(JctsNotDefinedGrid(Row))
                    Dim TmpStr As String = CommonStrings.ToSTR(JctsNotDefinedGrid(Row)) & _
                        vbTab & JctObj(JctIndex).Name & vbTab & RefPressureSide(CurrentRowProbJcts(JctIndex))
                    .Row = Row
                    .Col = 0
                    .Text = CommonStrings.ToSTR(JctsNotDefinedGrid(Row))
                    .Col = 1
                    .Text = " " & JctObj(JctIndex).Name
                    .Col = 2
                    .Text = " " & RefPressureSide(CurrentRowProbJcts(JctIndex))
                Next Row
                .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftBottom
                .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftBottom
                .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftBottom
            End With

            ' The progress form is closed only when it was shown for this solve, before the modal
            ' dialog opens.
            If ShowFormIterateMessages Then
                'Close the form
                FORMSolutionProgress.Close()
            End If

            ' Callers learn of the failure both through this ByRef flag and through the False
            ' return value.
            ErrorFlag = True

            'Show the message.
            RefPressNeeded_Form.IsSystemCurve = IsSystemCurve
            ' Passes the caller's context flags to the dialog before it is shown.
            RefPressNeeded_Form.IsAfterSpecialJctChange = IsAfterSpecialJctChange
            Cursor.Current = Cursors.Default

            ' The progress form owns the dialog only if it still exists and is visible. Otherwise
            ' the dialog opens without an owner. Either way, ShowDialog blocks until the user
            ' closes it.
            If FORMSolutionProgress Is Nothing Then
                RefPressNeeded_Form.ShowDialog()
            Else
                If FORMSolutionProgress.Visible Then
                    RefPressNeeded_Form.ShowDialog(FORMSolutionProgress)
                Else
                    RefPressNeeded_Form.ShowDialog()
                End If
            End If
        End If
    End Function
End Module
