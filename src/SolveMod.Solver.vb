Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Threading

Partial Module SolveMod

    ''' <summary>
    ''' The outer Do repeats the whole solve until SpecialJctStatus accepts the junction states.
    ''' Each pass runs flow passes, and each flow pass holds a Newton pressure loop and, when
    ''' modeled, a temperature loop. Failures are reported through SolverError. ErrorFlag is only
    ''' ever set True here, so the caller must clear it.
    ''' </summary>
    Public Sub Solver(Optional ByRef RunSolverFlag As runsolverEnum = runsolverEnum.runsolverNewRun, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IterationInfo As String = "", Optional ByRef CurrentTimeStep As Integer = -1, Optional ByRef SpecialJctsChanged As Boolean = False)
        'NEED TO SOLVE THE SYSTEM:
        '    SUM(PRESS(J)=PRESS+JctHLoss(J)
        '
        '   SUM(FLOWRATE(J) = 0

        Dim MatrixMethod As Integer
        Dim FVctr() As Double
        Dim DF(,) As Double
        Dim ErrMsg As String
        Dim ElapsedTime As Double

        SolverError = SolverErrorEnum.NO_ERRORS
        ' The arrays are allocated only when there are pressure equations. With NEQNS = 0 the
        ' pressure loop is skipped and they are never used. Rows and columns 1 to NEQNS are used,
        ' and index 0 is spare.
        If NEQNS > 0 Then
            ReDim FVctr(NEQNS)
            ReDim DF(NEQNS, NEQNS)
        End If

        ' This is cleared on entry so the caller sees only state changes found during this call.
        SpecialJctsChanged = False
        Dim SavePIterationsFromGraph As Integer
        Dim SaveTHIterationsFromGraph As Integer
        Dim SaveFlowIterationsFromGraph As Integer
        ' Graph runs must leave the run totals unchanged. They are saved here and restored at
        ' NotConverged on every exit.
        If RunSolverFlag = runsolverEnum.runsolverGraph Then 'Save the values of these variables because the graph solver should not use them
            SavePIterationsFromGraph = TotalPIterations
            SaveTHIterationsFromGraph = TotalTHIterations
            SaveFlowIterationsFromGraph = TotalFlowIterations
        End If
        Dim FlowIterations As Integer = TotalFlowIterations
        Dim SpecialJctsOK As Boolean
        Do

            Dim PressureConvergenceFlag As Boolean
            Dim FlowConvergenceFlag As Boolean
            Dim EnergyConvergenceFlag As Boolean
            Dim BalanceCompleteFlag As Boolean
            ' Locals declared inside the Do block keep their values from one pass of it to the
            ' next, so this reset is what makes the flow loop run again after a special-junction
            ' re-solve. The other three flags are assigned before they are read.
            FlowConvergenceFlag = False
            FlowIterations = 0
            Dim checktype As Integer, PIterations As Integer, THIterations As Integer, un As Integer, nj As Integer, Change_Ks As Boolean
            Dim LegIndex As Integer, TankIndex As Integer
            checktype = 0
            ' A flow pass repeats until all four flags hold. At most maxIter + 1 passes run before
            ' the failure check below.
            While Not (PressureConvergenceFlag And FlowConvergenceFlag And EnergyConvergenceFlag And BalanceCompleteFlag _
                  Or FlowIterations > maxIter) 'Begin flow-Continuity loop
                FlowIterations = FlowIterations + 1
                PIterations = 0
                THIterations = 0
                un = 0
                Change_Ks = False
                Call RUpdate(Change_Ks, ElapsedTime)
                If FatalSolverErrorExists() Then GoTo Exitt
                ' FlowIterations restarts at 0 on each Do pass, so this screen runs once per
                ' re-solve, on its first flow pass.
                If FlowIterations = 1 Then
                    If FrictionlessVariableFlowLegsExist() Then 'Screen out non-variable flowleg systems that don't have friction in flow legs and are not hydraulically solvable
                        SolverError = SolverErrorEnum.ZERO_FRICTION_SEQUENCE
                        GoTo ExitSub
                    End If
                End If
                ' With no pressure equations, pressure counts as converged for this pass.
                PressureConvergenceFlag = True
                EnergyConvergenceFlag = False
                BalanceCompleteFlag = False
                If NEQNS > 0 Then

                    PressureConvergenceFlag = False
                    ' This is read once per flow pass. 0 selects standard elimination, 1 pivoting
                    ' and 2 LUD, and any other value falls back to standard elimination.
                    MatrixMethod = ComponentData.SolutionData.MatrixMethod
                    While Not (PressureConvergenceFlag Or PIterations > maxIter)

                        PIterations = PIterations + 1
                        ' The residuals and Jacobian are rebuilt from the current pressures on
                        ' every Newton pass, before the elimination routine receives them.
                        Call FVector(FVctr)
                        Call JacobianDiag(DF)
                        Call JacobianOffDiag(DF)

                        Dim ErrType As Boolean
                        ErrType = True

                        Select Case MatrixMethod

                            Case 0
                                GaussElim_Mod.GaussElimStandard(DF, FVctr, NEQNS)
                            Case 2
                                GaussElim_Mod.LUD(DF, FVctr, NEQNS)
                            Case 1
                                GaussElim_Mod.GaussElimWithPivoting(DF, FVctr, NEQNS)
                            Case Else
                                GaussElim_Mod.GaussElimStandard(DF, FVctr, NEQNS)
                        End Select

                        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                            Call UpdatePressures(FVctr, PressureConvergenceFlag, PIterations, FlowIterations, True) 'For flow solver resume after cancel

                        Else 'Graph solver

                            Call UpdatePressures(FVctr, PressureConvergenceFlag, PIterations, FlowIterations, False) 'For graph solver

                        End If

                        ErrType = False
                        If FatalSolverErrorExists() Then
                            ' In graph runs, optimization runs, or gsc runs with optimization
                            ' calls, a failure is reported only through ErrorFlag, with no timing
                            ' update.
                            If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1 Then
                                ErrorFlag = True ' Cancelled, set error attribute
                            Else 'reset all timers 'run timer
                                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                            End If
                            ' ExitSub does not add this pass's flow iterations to
                            ' TotalFlowIterations.
                            GoTo ExitSub ' Quit the process, return to the caller
                        End If

                    End While
                    ' The count is added before the failure check, so failed pressure loops are
                    ' counted too.
                    TotalPIterations += PIterations
                    If PIterations > maxIter Then
                        If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1 Then
                            'Optimization - set the Cancel flag
                            ErrorFlag = True
                        Else
                            'reset all timers 'run timer
                            Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                            ErrMsg = "Did not converge on pressure solution in " + Format(maxIter, "####") + " iterations." + IterationInfo
                            Cursor.Current = Cursors.Default
                            ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)
                            XferSolutionVars(0, True, False, False, 0)
                            Call ResetControlledDischargePressureJcts() '5/22/09 Must clear this pressure or we may get erratic behavior during steady state
                        End If

                        ' The error code is set in every mode, including the ones that only set
                        ' ErrorFlag.
                        SolverError = SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                        GoTo ExitSub

                    End If

                End If

                ' With flow balance off, flows count as converged after one pass, but the
                ' pass-count check further down still forces a second pass.
                If ComponentData.SolutionData.FlowBalance = False Then
                    FlowConvergenceFlag = True
                Else 'Balance flows

                    ' Weir downstream levels change leg heads, so the heads are recalculated and
                    ' RUpdate is rerun after all weirs are updated.
                    If ComponentData.NumberOfComponentTypes(28) > 0 Then
                        For nj = 1 To MaxJctIndex
                            If JctObj(nj).JctType = 28 Then

                                Call UpdateWeirDownstreamLiqLevel(nj)
                                If FatalSolverErrorExists() Then
                                    ' This is the same test as the other error branches, written
                                    ' in negated form. Not (not graph AndAlso not B) equals graph
                                    ' Or B, so the cancel and message paths match the others.
                                    If Not (RunSolverFlag <> runsolverEnum.runsolverGraph AndAlso Not (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0)) _
                                          OrElse CurrentOptimizationStatus >= 1 Then
                                        ErrorFlag = True ' Cancelled, set error attribute
                                    Else 'reset all timers 'run timer
                                        Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                                    End If
                                    GoTo ExitSub ' Quit the process, return to the caller
                                End If
                            End If
                        Next nj

                        ' Since these leg's hydrol head has changed then you must update the PLEG array for them
                        Call CalcLegHydroPress()
                        Call RUpdate(False, 0.0#) 'July 4, 2014
                    End If

                    If NumFiniteTanks > 0 Then

                        ' Only tanks with KnownParametersInitially = 1 are updated. A tank whose
                        ' leg or junction index is 0 is skipped. Leg heads are recalculated after
                        ' each tank rather than once at the end.
                        For TankIndex = 1 To ComponentData.NumberOfComponentTypes(2)
                            Select Case JctTank(TankIndex).JTank.KnownParametersInitially
                                Case 1
                                    LegIndex = JctTank(TankIndex).JctInWhichLeg
                                    nj = JctIndexFromTag(JctTank(TankIndex).Number)
                                    If LegIndex > 0 And nj > 0 Then
                                        Call XferSolutionVars(LegIndex, True, False, False, 0)
                                        Call UpdateTankNonRefPressure(nj, True)
                                        Call CalcLegHydroPress()
                                    End If
                                Case 2
                            End Select
                        Next TankIndex

                    End If

                    ' Graph runs pass False for both flags and use the resume mode instead of a
                    ' new run.
                    If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                        Call UpdateFlow(FlowConvergenceFlag, FlowIterations, True, True, runsolverEnum.runsolverNewRun)
                    Else
                        Call UpdateFlow(FlowConvergenceFlag, FlowIterations, False, False, runsolverEnum.runsolverResume)
                    End If

                    Call UpdateVolBalJcts()

                    ' Count 21 is the same count that sizes the JctReliefValve loop below.
                    If ComponentData.NumberOfComponentTypes(16) _
                      + ComponentData.NumberOfComponentTypes(21) > 0 Then
                        Call UpdateSprayJcts()
                    End If

                    If FatalSolverErrorExists() Then
                        If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1 Then
                            ErrorFlag = True ' Cancelled, set error attribute
                        Else 'reset all timers 'run timer
                            Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                        End If
                        ' Exitt also adds this pass's FlowIterations to TotalFlowIterations before
                        ' exiting. The jumps to ExitSub skip that addition.
                        GoTo Exitt ' Quit the process, return to the caller
                    End If

                End If  'If FlowBalance = False Then

                BalanceCompleteFlag = True

                ' Graph runs never iterate temperatures, even when an energy balance is enabled.
                If Not ComponentData.SolutionData.EnergyBalance Or RunSolverFlag = runsolverEnum.runsolverGraph Then 'Graph solver
                    EnergyConvergenceFlag = True
                    THIterations = 0

                ElseIf IsHeatTransferModeled() Then

                    EnergyConvergenceFlag = False
                    THIterations = 0
                    ' Solution variables are transferred and controlled discharge pressures
                    ' cleared before the temperature loop when a known-flow heat-transfer pump, a
                    ' Chempak fluid or fluid type 4 is present.
                    If PumpKnownFlowHTExists() Or ChempakFluidIndex() > 0 Or ComponentData.SystemData.ProjectFluid(1).FluidType = 4 Then
                        Call XferSolutionVars(0, True, True, False, 0) 'May be required when a fluid is temp dependant, not 5/22/09: RefNode = 0 and RefPress = 0
                        Call ResetControlledDischargePressureJcts() '5/22/09 Must clear this pressure or we may get erratic behavior during steady state
                    End If

                    While Not (EnergyConvergenceFlag Or THIterations > maxIter)

                        THIterations = THIterations + 1

                        Call UpdateTemperatures(EnergyConvergenceFlag, PIterations, THIterations, FlowIterations)
                        If FatalSolverErrorExists() Then
                            If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1 Then
                                ErrorFlag = True ' Cancelled, set error attribute
                            Else 'reset all timers 'run timer
                                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                            End If
                            GoTo ExitSub 'Quit the process & return to caller
                        End If

                    End While

                    'fluid density has changed with temperature, lengths and elevation is frame dependant so we hve to recalculate the leg heads
                    If (ComponentData.SystemData.ConstantDensity = False) And IsHeatTransferModeled() Then
                        Call CalcLegHydroPress()
                        Call ReCalcJctLossConstants()
                        Call UpdateSprayJcts()
                    End If

                    ' The count is added before the failure check, so a failed energy loop is
                    ' counted too.
                    TotalTHIterations += THIterations 'Increments the total number of energy iterations
                    If THIterations > maxIter Then
                        If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1 Then
                            ErrorFlag = True ' Cancelled, set error attribute
                        Else
                            ErrMsg = "Did not converge on energy solution in " + Format(maxIter, "####") + " iterations."
                            Cursor.Current = Cursors.Default
                            ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)
                            'reset all timers 'run timer
                            Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                        End If

                        SolverError = SolverErrorEnum.TEMPERATURE_CONVERGENCE_ERROR
                        GoTo ExitSub 'Quit the process & return to caller
                    End If
                Else

                    EnergyConvergenceFlag = True

                End If  ' If SolutionSettings.EnergyBalance = False Then

                If ComponentData.NumberOfComponentTypes(17) + ComponentData.NumberOfComponentTypes(18) > 0 Then
                    Call UpdatePumpDPArrays(False)
                End If

                ' This forces at least two flow passes, even with flow balance off. It also forces
                ' another pass whenever the temperature loop needed more than one iteration.
                If FlowIterations <= 1 Or THIterations > 1 Then 'Flow converge on second pass for linear pumps
                    FlowConvergenceFlag = False
                End If

                If IsAutomatedSizingUsedAny() Then
                    ' This stops without setting SolverError. Graph runs ignore GAFailed and
                    ' continue.
                    If GAFailed = True And Not RunSolverFlag = runsolverEnum.runsolverGraph Then
                        Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)
                        GoTo ExitSub
                    End If
                End If

                If RunSolverFlag = runsolverEnum.runsolverGraph Then
                    'Allow a chance to cancel the graph solver
                    If FormCancelGlobal IsNot Nothing Then
                        ' DoEvents lets the cancel form process a pending click before its
                        ' DialogResult is read.
                        Call System.Windows.Forms.Application.DoEvents()
                        If FormCancelGlobal.DialogResult = Windows.Forms.DialogResult.Cancel Then
                            ErrorFlag = True 'Cancel was clicked
                            ' Cancelling skips the flow totals, the solution transfer and the
                            ' special-junction check. NotConverged then restores the totals saved
                            ' at entry.
                            GoTo NotConverged
                        End If
                    End If
                End If

            End While  'Flow balance loop left here, need to check Q's ******************************************************************
            TotalFlowIterations += FlowIterations 'Increments the total number of flow iterations

            ' Only non-graph runs update tank non-reference pressures after the flow loop.
            If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                Call XferSolutionVars(0, True, False, False, 0)
                If NumFiniteTanks > 0 Then
                    Call UpdateTankNonRefPressure(0, False)
                End If
            Else
                If EnableMisaVoFeatures Then
                    Call XferSolutionVars(0, True, False, False, 0)
                Else
                    Call XferSolutionVars(0, False, False, False, 0)
                End If
            End If

            'Operators previously flagged a junction or the initial condition files determined it
            '5/22/09 These flags must now be defined in the control rules.  Object flags have been disabled.
            '1)Have all valves set as operators that have controls to open or close, but have not yet opened or closed
            '  MODIFICATION: backflushcheckvalves are checked here - valve opens then closes for one time step
            '2)Valve or pump changes from 1 state to another state that causes a discontinuity - SpecialJctStatus
            '3)Zero flow condition in pipe leading to junction
            '4)Zero flow condition in pipe leading away from junction
            '5)Zero total flow into a volume balance junction
            '5a)tank whose flow is resumed
            '6)Property flags - one pipe source following valve is wet/dry and other is dry/wet
            '7)Leg is not tranditional variable flow leg and there are junctions with different
            'pressures on it.  If it has a junction with jctcentpump, tanks and rupture disc it is trad.
            'To facilitate this:
            '    a)At the beginning of each solve, assign ZPressure to the jctvalveonoff valve status and open
            '        ,close or change stores the first known pressure on the leg
            '    b)Recheck valvestatus when it changes from zpressure to assigned pressure (jctrupture discs) or vice versa
            '      or change in value of assigned pressure for jctrupture discs (all cases).
            '        If this causes a change in the leg pressures, recheck all valve on/off controls in system
            '        Resolve if a flag is set
            'if operators haven't changed their times SpecialFlagJctsExist and
            '    there no special pressure/energy components, already been put into operation, AND
            '    no special flow junctions then
            '   There is no need to re-solve since the operators were run with the solver run and the
            'same equations are valid now.
            'Exceptions...
            '1)All dynamic systems are candidates for a re-Solve regardless of whether or not a special
            'pressure/energy or special property junctions exist.  This is necessary to size the dynamic
            'components correctly.
            '2)If there are both ways to open and close a valve, and one way is open loop and the other
            'is second law, then the open loop steady state solution will not necessarily be valid.

            'System Installation Curve changes are allowed only for the Solver Graph.
            SpecialJctsOK = True
            ' Sizing modes above 1 check special junctions only when OptimizeLevel <= 2, and
            ' always pass -1 as the time step.
            If Not (FORMMDI.APS_ANS_SizingMode > 1) Then
                If SpecialJctsInModel Then
                    If Not (RunSolverFlag = runsolverEnum.RunSolverTransient Or RunSolverFlag = runsolverEnum.runsolverGraph Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                        Call AddMessageToIterateForm("Checking for special junction states...")
                    End If
                    If RunSolverFlag = runsolverEnum.runsolverGraph And SystemCurveValveStateChangesAllowed Or Not (RunSolverFlag = runsolverEnum.runsolverGraph) Then
                        ' Transient runs check special junctions only when CurrentTimeStep <= 0.
                        If Not (RunSolverFlag = runsolverEnum.RunSolverTransient And CurrentTimeStep > 0) Then
                            SpecialJctsOK = SpecialJctStatus(RunSolverFlag, CurrentTimeStep)
                        End If
                    End If
                End If
            Else
                If SpecialJctsInModel And Optimization_Mod.OptimizationData.OptimizeLevel <= 2 Then
                    If Not (RunSolverFlag = runsolverEnum.runsolverGraph Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                        Call AddMessageToIterateForm("Checking for special junction states...")
                    End If
                    If Not (RunSolverFlag = runsolverEnum.runsolverGraph) Or SystemCurveValveStateChangesAllowed Then
                        SpecialJctsOK = SpecialJctStatus(RunSolverFlag, -1)
                    End If
                End If
            End If

            ' A changed state rebuilds model status, leg status, isolated loops and known flows.
            ' The Do loop then solves again, and the caller sees SpecialJctsChanged = True.
            If Not SpecialJctsOK Then
                SpecialJctsChanged = True
                Call SetModelStatus(False, False, False)
                If Not RunSolverFlag = runsolverEnum.runsolverGraph And FORMMDI.AnalysisType = analysisTypeEnum.AnalysisTypeSteady And Not FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                    Call SetModelStatus(True, True, True) 'CheckTag = false, because we are looking for all the tags in the iteration screen
                    Call DetermineLegStatus(True)
                    Call DetermineIsolatedLoops()
                Else
                    Call SetModelStatus(True, False, True) 'CheckTag = false, because we are looking for all the tags in the iteration screen
                    Call DetermineLegStatus(False)
                    Call DetermineIsolatedLoops()
                End If
                Call ChkConfig(False)
                ' Without a reference pressure the re-solve cannot proceed, so the run ends with
                ' this error.
                If ChkSysPress(True, False, False, True) = False Then
                    SolverError = SolverErrorEnum.NO_REF_PRESSURE_ERROR
                    GoTo ExitSub
                End If

                Call ResetControlledDischargePressureJcts()

                Call CalcLegHydroPress()

                ' Leg status has just been rebuilt, so each set-flow leg has its known-flow leg
                ' found again.
                For LegIndex = 1 To NumSolverLegObjs
                    With SolverLegObj(LegIndex)
                        If .LegType = SolverLegObject.legtypeEnum.legtypeSet Or .LegType = SolverLegObject.legtypeEnum.legtypeSetInternal Or .LegType = SolverLegObject.legtypeEnum.legtypeSetExternal Then .FlowLeg = FindKnownFlowInLeg(LegIndex)
                    End With
                Next LegIndex

                'During the solver relief valves that are closed but should be open cause problems with special junction states
                'and with part of the solver pressure balance.  Therefore, make a closed balanced relief valve pressurized.
                Dim rv As ReliefValve
                For nj = 1 To ComponentData.NumberOfComponentTypes(21)
                    rv = JctReliefValve(nj).JReliefValve
                    If rv.ValveType = 1 AndAlso rv.Balanced = True Then
                        If rv.ValveState = 0 Then
                            ' The stagnation output pressure moves halfway toward blowdown. With
                            ' PrBlowdown 100 and OutputPressureStag 60 it becomes 80. Every
                            ' re-solve repeats this, so a second change would give 90.
                            JctReliefValve(nj).OutputPressureStag = 0.5 * (rv.PrBlowdown + JctReliefValve(nj).OutputPressureStag)
                        End If
                    End If
                    rv = Nothing
                Next

                Call MapKnownFlows(False)
                If ComponentData.NumberOfComponentTypes(9) > 0 Or ControlledPumpsExist() Then
                    Call UpdateDependentFlows()
                End If

                ' A failed check ends the run only if it left a fatal error. Otherwise the
                ' re-solve goes ahead.
                If ChkSysPress(False, False, False, False) = False Then
                    If FatalSolverErrorExists() Then
                        GoTo ExitSub
                    End If
                End If

                If Not (RunSolverFlag = runsolverEnum.RunSolverTransient Or RunSolverFlag = runsolverEnum.runsolverGraph Or FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) Then
                    Call AddMessageToIterateForm("Re-running Solver because one or more special junction states changed...")
                End If
            End If

        Loop Until SpecialJctsOK

        ' Display the temp. graph for Steady State Analysis

        If RunSolverFlag <> runsolverEnum.runsolverGraph AndAlso IsHeatTransferModeled() Then
            ' Vapor pressures are updated only outside graph runs.
            Call ChngPropVaporPress() 'Vapor pressures should not change in a graph solver execution
        End If

        ' FlowIterations holds only the last Do pass's count because it is reset at the start of
        ' each pass. Passes made before a re-solve are not included here.
        If FlowIterations > maxIter Then
            If RunSolverFlag = runsolverEnum.runsolverGraph Or (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And TotalOptimizationCalls > 0) Or CurrentOptimizationStatus >= 1 Then
                ErrorFlag = True ' Cancelled, set error attribute
            Else
                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed) ' calulate elapsed time
                ErrMsg = "Did not converge on Flow solution in " + Format(maxIter, "####") + " iterations." + IterationInfo
                Cursor.Current = Cursors.Default
                ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)
            End If

            SolverError = SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
            XferSolutionVars(0, True, False, False, 0)
        End If

        ' Normal completion also passes through NotConverged so graph-mode totals are restored.
        GoTo NotConverged

Exitt:

        TotalFlowIterations = TotalFlowIterations + FlowIterations

ExitSub:
        ' In graph mode every exit falls through to NotConverged, so the totals saved at entry are
        ' always restored. Other modes leave here with the totals as accumulated.
        If RunSolverFlag <> runsolverEnum.runsolverGraph Then Exit Sub

NotConverged:
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            'Recover the values of these variables because the graph solver should not use them
            TotalPIterations = SavePIterationsFromGraph
            TotalTHIterations = SaveTHIterationsFromGraph
            TotalFlowIterations = SaveFlowIterationsFromGraph
        End If

    End Sub

    Private Sub CheckPressures(ByRef PConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef THIterations As Integer,
                               ByRef FlowIterations As Integer, Optional ByRef UpdateIterations As Boolean = True,
                               Optional ByRef CheckType As Integer = 0)

    End Sub
    Friend Sub ReduceEquations()

    End Sub

    ''' <summary>
    ''' This does nothing in EXE_Mode. Otherwise it puts each matrix row, then "|", then that row's
    ''' residual, onto the clipboard, with rows separated by vbCr. Clipboard access needs an STA
    ''' thread.
    ''' </summary>
    Private Sub DbgPrintMatrix(ByRef DF As Double(,), ByRef FVctr As Double(), Optional ByRef SepChar As String = vbTab)
        If EXE_Mode = True Then Exit Sub

        Dim Row As Integer, col As Integer
        Dim OutStr As String = ""
        For Row = 1 To NEQNS
            For col = 1 To NEQNS
                OutStr = OutStr + Format(DF(Row, col), "0.000e+00") + SepChar
            Next col
            OutStr = OutStr + "|" + SepChar + Format(FVctr(Row), "0.000e+00") + vbCr
        Next
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(OutStr)
    End Sub
    ''' <summary>
    ''' Tags are sorted with their object indexes carried along, so PipeIndexFromRow(r) and
    ''' JctIndexFromRow(r) give the object at row r of the sorted tag list. Slot 0 is unused. The
    ''' arrays are sized from the current MaxPipeIndex and MaxJctIndex, so call this again after
    ''' either changes.
    ''' </summary>
    Friend Sub SortOutputByTag()
        ReDim PipeIndexFromRow(MaxPipeIndex)
        ReDim JctIndexFromRow(MaxJctIndex)
        ReDim PipeTagArray(MaxPipeIndex)
        ReDim JctTagArray(MaxJctIndex)

        Dim I As Integer
        For I = 1 To MaxPipeIndex
            PipeTagArray(I) = PipeObj(I).Number
            PipeIndexFromRow(I) = I
        Next I

        Call CommonSort.Sort_Integer_Array_With_IntegerData(PipeTagArray, PipeIndexFromRow, MaxPipeIndex, False)

        For I = 1 To MaxJctIndex
            JctTagArray(I) = JctObj(I).Number
            JctIndexFromRow(I) = I
        Next I

        Call CommonSort.Sort_Integer_Array_With_IntegerData(JctTagArray, JctIndexFromRow, MaxJctIndex, False)
    End Sub

End Module
