Imports System
Imports EGIS.ShapeFileLib
Imports EGIS.Projections
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Diagnostics
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Linq
Imports System.Collections.Generic
Imports System.Xml.Serialization

Imports System.Runtime.CompilerServices

Partial Module SolveMod

#Region "Run Solver and Associated Functions"
''' <summary>
''' Checks model consistency for user-defined components and can launch the physical properties manager and goal seek and control if necessary (when GSC is first enabled) . 
''' If no errors are detected, then the model is solved using the solver based on the current analysis type
''' </summary>
''' <param name="RunSolverFlag"></param>
''' <param name="ErrorFlag"></param>
''' <param name="IterationInfo"></param>
''' <remarks></remarks>
    Public Sub RunSolver(RunSolverFlag As runsolverEnum, Optional ByRef ErrorFlag As Boolean = False, Optional ByRef IterationInfo As String = "")

        'setup solution stage
        SolutionStage = SolutionStageEnum.SolverInitialized

        Dim loopcounter, NumPipeIteratedLL As Integer
        Dim Error_MessageIL As String
        Dim TmpString As String
        Dim ignore_error_flag As Boolean
        Dim TransTimeStep, TransientTimeStep As Integer
        Dim TransientTime As Single
        Dim Start_Time As Single
        Dim MaxViolation As Single

        Dim ErrorFound As Boolean
        Dim RVData As ReliefValve
        Dim ErrorString As String
        Dim CVFailureJctTag() As String

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("Starting RunSolver", 0)
        End If

        'Stop the Goal Seek and Control Interface if it is not available
        If GSCEnabled = False Then
            ' Once access is unavailable, IsGSCUsed below is always False for this run.
            FORMMDI.gscAccess = gscAccessEnum.gscAccessUnavailable
        End If

        If XTSEnabled = False Then
            ' Without XTS the analysis type is forced to steady, so none of the transient branches
            ' below run.
            FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady 'run the steady state solver
        End If

        'Check Heat Transfer Data
        If CheckHeatTransferData() = False Then
            ' cleango closes the progress window and deletes the output file, with no solver error
            ' message.
            GoTo cleango
        End If

        'Erase the solver arrays if we are doing a solve
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            ' Only graph mode erases the solver arrays before setup.
            EraseSolverArrays()
        End If

        SetupSystemData(True)
        'Setup Ambient Fluids
        SetupAmbientFluids()

        ' checks the gas consistency for multi gas and single gas events
        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
            If CheckMultiEventsConsistent() = False Then
                SolverError = SolverErrorEnum.MULTI_CONDITION_EVENT_ERROR
                GoTo red
            End If
        End If

        Dim solving_event_pipes As Boolean
        Dim start_transient_step As Integer
        Dim end_transient_step As Integer
        Dim sent_to_solver As analysisTypeEnum
        Dim check_for_mixed_flow_type As Boolean
        ' A steady run uses start and end step 0, so the time-step loop below makes exactly one
        ' pass. A transient run with TotalTimeSteps = 100 makes 101 passes, steps 0 to 100.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            solving_event_pipes = False
            start_transient_step = 0
            end_transient_step = 0
            sent_to_solver = analysisTypeEnum.analysisTypeSteady
            SetupInitialSolverData(sent_to_solver, True)
            If FatalSolverErrorExists() = True Then
                GoTo red
            End If
        Else
            solving_event_pipes = True
            start_transient_step = 0
            end_transient_step = TransientControl.TotalTimeSteps
            sent_to_solver = analysisTypeEnum.analysisTypeTransientXTS
            SetupInitialSolverData(sent_to_solver, True)    'do setups
            If CheckEventPipes() = False Then
                ' This returns straight away without going through any cleanup label.
                Exit Sub
            End If

            ' TransTimeStep counts steps since output was last written.
            TransTimeStep = 0
        End If

        'Set GSC usage based on setups and form initialization
        Dim IsGSCUsed As Boolean
        ' Goal seek is never used when building graphs.
        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse And RunSolverFlag <> runsolverEnum.runsolverGraph Then
            IsGSCUsed = True
            check_for_mixed_flow_type = False
        Else
            IsGSCUsed = False
        End If

        Dim NumJctCVFailuresToReport As Integer = 0
        ' Every relief valve whose remote-sensing pipe tag no longer resolves is collected.
        ' PipeIndexFromTag returns 0 for a missing pipe.
        For iii = 1 To NumberOfComponentTypes(21)
            RVData = JctReliefValve(iii).JReliefValve
            If RVData.UseRemoteSensing Then
                'If user clicks on Back to Main GUI from the Sizing Window and
                'deletes some pipes, causing a crash trying to access nonexistent pipe object
                If PipeIndexFromTag(RVData.RemotePipeNumber) = 0 Then
                    NumJctCVFailuresToReport = NumJctCVFailuresToReport + 1
                    ' The array grows by one per failure. Index 0 stays unused, so the entries run
                    ' from 1 to the count.
                    ReDim Preserve CVFailureJctTag(NumJctCVFailuresToReport)
                    CVFailureJctTag(NumJctCVFailuresToReport) = JctReliefValve(iii).NumberAndName(True, 1, False)
                End If
            End If
            RVData = Nothing
        Next iii

        If NumJctCVFailuresToReport > 0 Then
            ErrorString = "The folowing Relief Valves use Remote Sensing, and refer to pipes that no longer exist:" & vbNewLine & vbNewLine
            For iii = 1 To NumJctCVFailuresToReport
                ErrorString = ErrorString & "    " & CVFailureJctTag(iii) & vbNewLine
            Next
            ErrorString = ErrorString & vbNewLine & "Please make the necessary corrections."

            ShowMessage(ErrorString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            SolverError = SolverErrorEnum.GENERAL_ERROR
            GoTo red
        End If

        ErrorString = ""
        ErrorFound = False
        CheckInterstageBleedConfigurations(ErrorFound, ErrorString)
        If ErrorFound Then
            ShowMessage(ErrorString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            SolverError = SolverErrorEnum.GENERAL_ERROR
            GoTo red
        End If

        'check and setup for optimization
        WkspGroups.SetObjectIndices()

        'Initialize optimization
        'Sizing turns off GSC
        If IsAutomatedSizingUsedAny() Then
            ' Sizing at level 4 or higher turns off goal seek, so the two never run in the same
            ' pass.
            If OptimizationData.OptimizeLevel >= 4 Then
                OptimizationUse = OptimizationUseEnum.OptimizationUseOptimize
                IsGSCUsed = False
            End If
        End If

        'Initialize number of error traps
        numErrorTraps = 0
        TotalOptimizationCalls = 0
        NumSpecialValveChange = 0

        If Not FORMSolutionProgress Is Nothing Then
            SolverCancelFlag = FORMSolutionProgress.Cancelled
        Else
            SolverCancelFlag = False
        End If

        ' Resume skips all setup and jumps to the stage recorded in CurrentOptimizationStatus: 0
        ' goes to re3 (goal seek and solve), 1 to re5 (continuous sizing) and 2 to re7 (discrete
        ' sizing). Any other value falls through to a full fresh run.
        If RunSolverFlag = runsolverEnum.runsolverResume Then
            ' The existing stopwatch is restarted rather than replaced, so elapsed time keeps
            ' adding up across a pause and resume.
            SolverTimeElapsed.Start()

            Select Case CurrentOptimizationStatus
                Case 0
                    GoTo re3
                Case 1
                    GoTo re5
                Case 2
                    GoTo re7
            End Select
        End If

        ' A fresh run gets a new Stopwatch, so its timing starts from zero, unlike the resume path
        ' above.
        FlowRelaxLoweredVal = -1.0 : FlowTolLoweredVal = -1.0 : SolverTimeElapsed = New Stopwatch
        SolverTimeElapsed.Start()
        ProtectCheckTime = DateAndTime.Timer

        If FORMSolutionProgress IsNot Nothing Then
            ' The old cancel state is copied into SolverCancelFlag before the form's flag is
            ' cleared.
            FORMSolutionProgress.Cancelled = False
        End If

        'Start main loop
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Starting loop", 0)
        End If

' re2 is entered again from the red handler for one solver error code. numErrorTraps is then 2, so
' that retry can happen at most once per call.
re2:    numErrorTraps = numErrorTraps + 1
        SolverError = SolverErrorEnum.NO_ERRORS

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            IterationInfo = ""
            For l = 1 To MaxPipeIndex
                ' Pipe diameters and areas are reset on every pass, including the retry from red.
                PipeObj(l).ResetPipeIDandArea()
            Next
            If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
                SteadyTransientConsistent()
                If FatalSolverErrorExists() = True Then
                    GoTo red
                End If
            End If

            'Setup model and run
            SetupModelToRun(True, True, True)
            ' When ErrorTrap is False, a fatal error from SetupModelToRun does not stop the run
            ' here.
            If FatalSolverErrorExists() = True And ErrorTrap = True Then
                GoTo red
            End If

            If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                ' The output file is created only on the first pass. A retry through re2 reuses
                ' the file that is still open, because red jumps back before it deletes the file.
                If numErrorTraps = 1 Then
                    TransOutFile.CreateAndOpenFile()
                    If FatalSolverErrorExists() = True Then
                        GoTo red
                    End If
                End If
            End If

            DetermineIsolatedLoops()

        Else
            ' Graph mode clears ErrorFlag for the caller before any check runs.
            ErrorFlag = False

            'Clear solution arrays for new solution
            ClearModelStatus(True)
            'Setup model and run
            SetupModelToRun(True, False, True)
            If FatalSolverErrorExists() = True And ErrorTrap = True Then
                GoTo red
            End If
        End If

        If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel > 0 And RunSolverFlag <> runsolverEnum.runsolverGraph Then
                Start_Time = DateAndTime.Timer
                Select Case OptimizationData.OptimizeLevel
                    Case 4, 5
                        ' Levels 4 and 5 need at least one objective cost type. The dynamic cost
                        ' report needs at least one info-only cost type.
                        If OptimizationData.NumObjectiveCostTypes = 0 Then
                            TmpString = "No objective has been set for sizing. Please select an item in the ‘Include in Sizing Objective’ column on Sizing Objective panel of the Sizing window."
                            ShowMessage(TmpString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                            GoTo red
                        End If
                    Case OptimizationLevelEnum.DYNAMIC_COST_REPORT
                        If OptimizationData.InfoOnlyCostTypes.Count = 0 Then
                            TmpString = "Nothing has been selected to show in the Cost Report. Please choose items to show in the Cost Report on Sizing Objective panel of the Sizing window."
                            ShowMessage(TmpString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                            GoTo red
                        End If
                End Select

                TmpString = "Checking sizing setup..."
                AddMessageToIterateForm(TmpString)

                SolverError = CheckForUserPipeMaterials()
                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If

                SolverError = ChkPipeAndJctCostDBs()
                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If

                ' These run before the checks below that take PipeIndexFromRow and
                ' JctIndexFromRow.
                SetUniquePipes()
                SetPipeCosts()

                SortOutputByTag()

                Start_Time = DateAndTime.Timer

                '-------------------------------------------------------------------------------------------------------------
                'All pipe and joint costs must be input by the user and the user should input a cost for every item
                SolverError = CheckForPipeCosts(PipeIndexFromRow, True)
                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If
                SolverError = SetAndCheckJctCosts(JctIndexFromRow, True)
                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If
                SolverError = CheckModelSetup(PipeIndexFromRow, JctIndexFromRow, True)
                If (FatalSolverErrorExists() = True) Then
                    ' Any fatal result from CheckModelSetup is reported as
                    ' OPTIMIZATION_SETUP_ERROR. The red handler shows no message for that code, so
                    ' the user only sees the check's own output.
                    SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    GoTo red
                End If

                NumPipeIteratedLL = CheckModelSetupNonCritical(PipeIndexFromRow, JctIndexFromRow, True)

                CheckCostReportConsistency()
                SolverTimeElapsed.Start()
            End If
        Else
            ' Without sizing, costs are checked only from the installed-cost level up. The
            ' sequence matches the sizing path except for the material and non-critical checks.
            If CostSettings.CostLevel >= FlowSolverIncludedCosts.INSTALLED_COST_CONSTANT_PIPE_PROP And RunSolverFlag <> runsolverEnum.runsolverGraph Then
                If ShowFullCostInfo() = False Then
                    CheckOptCostConsistency()
                End If

                SolverError = ChkPipeAndJctCostDBs()
                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If

                SetUniquePipes()
                SetPipeCosts()
                SortOutputByTag()

                Start_Time = DateAndTime.Timer

                SolverError = CheckForPipeCosts(PipeIndexFromRow, True)
                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If
                SolverError = SetAndCheckJctCosts(JctIndexFromRow, True)

                If (FatalSolverErrorExists() = True) Then
                    GoTo red
                End If
                SolverError = CheckModelSetup(PipeIndexFromRow, JctIndexFromRow, True)
                If (FatalSolverErrorExists() = True) Then
                    SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    GoTo red
                End If
                CheckCostReportConsistency()
                SolverTimeElapsed.Start()
            End If
        End If

        'Make sure all components and loops are connected.
        If RunSolverFlag <> runsolverEnum.runsolverGraph Then
            If ChkConfig(True) = False Then
                GoTo cleango
            End If
        Else
            If ChkConfig(False) = False Then
                GoTo cleango
            End If
        End If

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then

            ' Pump curve checking is left out of the elapsed solver time.
            SolverTimeElapsed.Stop()
            If ChkPumpCurves() = False Then
                GoTo cleango
            End If
            SolverTimeElapsed.Start()


            'Check for junction connection errors and bad starting guesses, ignore the flowrate errors for now
            If ChkSysPress(True, False, False, False) = False Then
                'Control valve related error
                ComponentData.OutputData.IsThereOutput = 0 'not going to run solver - don't overwrite previous output file
                GoTo cleango
            End If

            InitialGuess(True)    'use the error exit
            If FatalSolverErrorExists() = True Then
                GoTo red
            End If
        Else
            'Not setting up Relief Valves here, must skip test that detects numRVs changing because number of RV flows
            'are different for each trial
            InitialGuess(False)
            If SolverError <> SolverErrorEnum.NO_ERRORS Then
                ' Graph mode errors go to cleanbug, which reports them and sets ErrorFlag.
                GoTo cleanbug
            End If

            If ChkSysPress(False, ErrorFlag, True, False) = False Then
                GoTo cleango
            End If
        End If

        MapKnownFlows(False) 'map known flow or pump discharge pressure to iterative flow or pressure

        'Read archived data into the solver and exit
        If RunSolverFlag = runsolverEnum.runsolverArchive Then
            ' Archive mode loads stored results and returns. No solve runs, and no cleanup label
            ' is used.
            ReadArchiveDataIntoSolver()
            Exit Sub
        End If

        If RunSolverFlag <> runsolverEnum.runsolverGraph Then AdjHeadsEqual()

        loopcounter = 0

        If IsGSCUsed Then
            OptimizationUse = OptimizationUseEnum.OptimizationUseGSC
            'Set up the Goal Seek and Control data used in the Solver from what is input by the user.
            'Any problems found with the input data are listed for the user, who can cancel the run.
            Dim ErrorStringArray As String
            ' A false result only lists possible problems. The run stops only if the user cancels.
            If GSCManager.SetupSolver(ErrorStringArray) = False Then
                Dim PropManFrm As General_Info_Form = New General_Info_Form
                With PropManFrm
                    .Text = "Goal Seek and Control Initialization Problems"
                    .LBL_Question.Text = "The information listed below describes potential problems with the Goal Seek and Control input data. Do you want to continue the run?"
                    CommonControls.AddStringArrayToListBox(.LST_Info, ErrorStringArray, True)
                    .ShowOKCancel()
                    PropManFrm.ShowDialog()
                    If .Cancelled = True Then
                        SolverError = SolverErrorEnum.GSC_SETUP_ERROR
                        GoTo red
                    End If
                End With
            End If

            'Verify that the data is consistent for the variables and goals
            'We do not check for consistency for the alters, as we are concerned
            'only with the number of alters that have been selected not the consistency
            If GSCManager.CheckVariablesAndGoals(ErrorStringArray, -1, True) = False Then
                Dim GSCErrFrm As General_Info_Form = New General_Info_Form
                With GSCErrFrm
                    .Text = "Goal Seek and Control Inconsistencies"
                    CommonControls.AddStringArrayToListBox(.LST_Info, ErrorStringArray, True)
                    .ShowData(0, 0, True)
                End With
                GSCErrFrm.ShowDialog()
                SolverError = SolverErrorEnum.GSC_SETUP_ERROR
                GoTo red
            End If
        End If

        If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel >= 4 And RunSolverFlag <> runsolverEnum.runsolverGraph Then
                'Get the model size
                InitializeDOT(0)
                'Make sure some design variables were selected
                If GetNumDesignVariables() = 0 Then
                    Error_MessageIL = "Cannot size. There are no pipes selected to size."
                    ShowMessage(Error_MessageIL, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    GoTo red
                End If

                ' Having no design requirements is fatal only for ModernPenalty.
                If GetNumConstraints() = 0 And OptimizationData.Method = OptimMethod.ModernPenalty Then
                    Error_MessageIL = "Cannot size. There are no design requirements. " & _
                        "The Modern Penalty Method requires at least one design requirement."
                    ShowMessage(Error_MessageIL, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    GoTo red
                End If

            End If
            If (RunSolverFlag <> runsolverEnum.runsolverGraph) Then
                SolverTimeElapsed.Stop()
                ' The model size check runs for any sizing use outside graph mode, even below
                ' level 4. A fatal result is replaced with OPTIMIZATION_SETUP_SIZE.
                SolverError = CheckModelSize()
                If FatalSolverErrorExists() Then
                    SolverError = SolverErrorEnum.OPTIMIZATION_SETUP_SIZE
                    GoTo red
                End If
                SolverTimeElapsed.Start()
            End If
        Else
            If (IsGSCUsed = True) And RunSolverFlag <> runsolverEnum.runsolverGraph Then
                ' check for variable inits
                If GSCManager.NumAppliedUniqueVariables(False) = 0 Then
                    Error_MessageIL = "Cannot perform goal seek. There are no variable parameters set."
                    ShowMessage(Error_MessageIL, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SolverError = SolverErrorEnum.GSC_SETUP_ERROR
                    GoTo red
                End If
            End If
        End If

        ' The resume entries re3, re5 and re7 all come after this line. A resumed run therefore
        ' leaves SolutionStage at SolverInitialized.
        SolutionStage = SolutionStageEnum.SolverRunning

        'If GSC has been selected, then initialize the status
re3:    If IsGSCUsed Then
            ignore_error_flag = False
            ' Status 0 makes a later resume re-enter at re3.
            CurrentOptimizationStatus = 0
        End If

        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            ' Graph mode calls the solver once with time step -1 and returns after the first
            ' guess.
            Solver(RunSolverFlag, ErrorFlag, IterationInfo, -1, False)

            'Return data after first guess since graph will be constructed
            If FatalSolverErrorExists() = True Or ErrorFlag = True Then
                GoTo cleanbug
            End If
        Else
            'Call solver
            AddMessageToIterateForm("Running Solver...")

            ' Starting at one below the first step makes the first increment land on step 0, which
            ' is the initial solve.
            TransientTimeStep = start_transient_step - 1

            '---------------------------------------------------------------------------------------
            'Start of Transient Analysis
            '---------------------------------------------------------------------------------------
            Do

                If IsGSCUsed Then
                    loopcounter = 0
                    ClearBestObjective()
                End If

                TransientTimeStep = TransientTimeStep + 1

                If solving_event_pipes = True Then
                    ' Example: with a start of 0 s and DeltaTime = 0.5 s, step 4 gives
                    ' TransientTime = 2.0 s. Step 0 gives the start time itself.
                    TransientTime = TransientStartTimeSeconds + TransientTimeStep * DeltaTime
                    TransTimeStep = TransTimeStep + 1

                    If TransientTimeStep > 0 Then
                        ' Step 0 keeps the relaxation settings from setup. Later steps reset them
                        ' so resistances are recalculated.
                        SetRelaxationParams(True)
                    End If

                    ' The iteration count restarts at 1 for each time step. It grows only through
                    ' the explicit tank repeat below.
                    NumTransientIterations = 1
                    check_for_mixed_flow_type = False
                End If

transient_iteration:
                TotalOptimizationCalls = 0

                Do ' of the optimization call loop


                    '---------------------------------------------------------------------------------------
                    'Start of Parameters Optimization Call Loop
                    '---------------------------------------------------------------------------------------

                    If IsGSCUsed Then
                        ' On the first call the model is only solved with the current values.
                        ' Setting loopcounter to 1 makes the loop run again, and from the second
                        ' call on the optimizer sets loopcounter.
                        If TotalOptimizationCalls > 0 Then
                            If TotalOptimizationCalls = 1 Then
                                loopcounter = 0
                            End If
                            OptimizeContinuous(loopcounter, False)
                            If FatalSolverErrorExists() = True Then
                                GoTo cleanup
                            End If
                            UpdateDesignVariables()
                            UpdateSolverDataAffectedByDesignVariables(0, check_for_mixed_flow_type, False)
                            SetRelaxationParams(True)
                            ResetControlledDischargePressureJcts()
                            NonConvergedFlowSolutionFound = False
                            NumTriesToFindNonConvergedFlowSolution = 0
                        Else
                            loopcounter = 1
                        End If
                    Else
                        ' Without goal seek the optimization loop body runs exactly once.
                        loopcounter = 0
                    End If


                    'Execute solver. Control is returned here in several cases:
                    'a) FatalSolverErrorExists() = True
                    'b) ChkSysPress returns False and the goal-seek and control manager need to be called
                    'c) The solution is finished

                    If solving_event_pipes = True And TransientTimeStep > 0 Then
                        ' Step 0 and steady runs use the caller's flag. Only later transient steps
                        ' use the transient solver mode.
                        Solver(runsolverEnum.RunSolverTransient, False, "", TransientTimeStep, check_for_mixed_flow_type)
                    Else
                        Solver(RunSolverFlag, False, "", TransientTimeStep, check_for_mixed_flow_type)
                    End If

                    'Get out of subroutine if the user pressed CANCEL
                    If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                        GoTo cleanup
                    End If

                    If IsGSCUsed Then

                        If TotalOptimizationCalls = 0 Then
                            ' The first solve of each pass initializes the optimizer for this time
                            ' step.
                            InitializeDOT(TransientTimeStep)
                            UpdateInitialRPRM()
                            GlobalDeclarations.GSCManager.InitializeGoals()
                            UpdateOptimizationParameters(True)
                        Else
                            If Not FatalSolverErrorExists() Then
                                ' Only solves without a fatal error are saved. A failed trial
                                ' restores the last saved output and clears the error, so one bad
                                ' trial does not end goal seek.
                                SaveRecentOutputToTempVars()
                            End If
                            UpdateOptimizationParameters(False)
                        End If
                        If FatalSolverErrorExists() Then
                            If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                                GoTo cleanup
                            Else
                                SolverError = SolverErrorEnum.NO_ERRORS ' going to do a flow solve, so change the error state
                                LoadRecentOutputFromTempVars()
                            End If
                        End If
                        TotalOptimizationCalls = TotalOptimizationCalls + 1
                        FORMSolutionProgress.TXT_Opt_Iter.Text = ToSTR(TotalOptimizationCalls)
                        FORMSolutionProgress.TXT_Cost.Text = GetObjectiveString()
                        FORMSolutionProgress.TXT_BestCost.Text = GetBestObjective(1)
                        System.Windows.Forms.Application.DoEvents()
                        ' When the optimizer returns a loopcounter of 3, goal seek ends through
                        ' the red handler after the log is written.
                        If loopcounter = 3 Then
                            WriteLog()
                            GoTo red
                        End If
                    End If

                Loop While loopcounter > 0 ' end optimization call loop

                If IsGSCUsed Then GSCManager.UpdateFinalValues()

                If solving_event_pipes = True Then
                    'Do not update output for related valves during creation of constant performance graphs
                    If RunSolverFlag <> runsolverEnum.runsolverGraph Then
                        UpdateTankNonRefPressure(0, False)
                        ReviewControlValveFailure(TransientTime)
                    End If
                End If

                If FatalSolverErrorExists() Then
                    ' The partial output file is removed before cleanup runs.
                    TransOutFile.CloseAndDeleteFile()
                    GoTo cleanup
                End If

                If NumberOfComponentTypes(17) > 0 Then
                    CalcPDPumpAccHead()
                End If

                'Get out of here if creating constant performance graph
                If RunSolverFlag = runsolverEnum.runsolverGraph Then
                    GoTo next_Code_line
                End If

                ' A steady run does its final work once and then leaves the loop. When sizing is
                ' used, output is written at cleanup after optimization instead of here.
                If solving_event_pipes = False Then
                    ' do the following only once if not transient
                    ReviewControlValveFailure(-1.0)

                    If CostOrSizingLevel() > 0 And RunSolverFlag <> runsolverEnum.runsolverGraph Then
                        CalcFinalCosts()
                    End If

                    If (IsAutomatedSizingUsedAny() = True) Then
                        SetOriginalObjCosts()
                    End If

                    If IsAutomatedSizingUsedAny() = False Then
                        AddMessageToIterateForm("Writing output to file...")
                        TransOutFile.WriteCurrentOutput()
                    End If
                    GoTo next_Code_line
                End If

                ' do transient stuff
                If TransientTimeStep = 0 Then
                    ' Per-junction transient data is set up once from the step 0 solution.
                    For cunter = 1 To MaxJctIndex
                        JctObj(cunter).SetupTransientData(True)
                    Next cunter
                End If

                ' The explicit method needs at least two flow solves per step after step 0. On the
                ' first pass NumTransientIterations is 1, so the condition holds even if the tanks
                ' have converged.
                If TransientTimeStep > 0 And (FiniteTanksConverged() = False Or NumTransientIterations <= 1) _
                    And TransientControl.DifferenceMethod = DifferenceMethodEnum.DifferenceMethodExplicit Then
                    ' don't update explicit tank if the tank iterations converged at the end of the explicit flow solve
                    TankUpdate(0)
                End If

                ' Each repeat adds 1 before the check. With MaxIterations = 10, the solve runs 9
                ' times at this step, and the next increment reaches 10 and aborts the run.
                If TransientTimeStep > 0 And (FiniteTanksConverged() = False Or NumTransientIterations <= 1) _
                    And TransientControl.DifferenceMethod = DifferenceMethodEnum.DifferenceMethodExplicit Then

                    NumTransientIterations = NumTransientIterations + 1
                    If NumTransientIterations >= TransientControl.MaxIterations Then
                        'Error - exit
                        TransOutFile.CloseAndDeleteFile()
                        SolverError = SolverErrorEnum.TRANSIENT_ITERATION_ERROR
                        GoTo cleanup
                    End If

                    'Do one more loop, but set all cells to re-iterate if there's tank area change
                    SetRelaxationParams(True)
                    ' Jumping to transient_iteration repeats the solve for the same time step.
                    ' TransientTimeStep and TransTimeStep are not advanced, so the output
                    ' frequency count is unaffected.
                    GoTo transient_iteration
                End If

                '---------------------------------------------------------------------------------------
                'End of Parameters Optimization Loop
                '---------------------------------------------------------------------------------------


                If ((TransientTimeStep > 0)) Then
                    UpdateAccumulatedData()
                    ' accumulated data must always be updated before TransientUpdate()
                End If

                'Write output for this time step
                Dim IOUtilFlag As Boolean
                IOUtilFlag = False
                ' Output is written at step 0 and then every Frequency steps. With Frequency = 5,
                ' writes happen at steps 0, 5, 10 and so on, because TransTimeStep is reset to 0
                ' after each write.
                If TransTimeStep >= TransientControl.Frequency Or TransientTimeStep = 0 Then
                    TransOutFile.WriteCurrentOutput()
                    TransTimeStep = 0
                    IOUtilFlag = True
                End If

                If EventsExist = True Then
                    UpdateEvents(TransientTime)
                End If


                'Update all junctions with pressure change and tank area change, etc.
                If TransientTimeStep < end_transient_step Then
                    ' The last step does no junction update and only advances the tanks to the end
                    ' time. TransientUpdate must run after UpdateAccumulatedData.
                    TransientUpdate(TransientTime, TransientTimeStep, 0, end_transient_step, True) ' must be called after call to UpdateAccumulatedData()
                    ResetControlledDischargePressureJcts()
                Else
                    TransientUpdateTank(0, TransientTime, TransientTimeStep, TransientTime + DeltaTime, False, False, False, 0)
                End If

                ' write finite tank data
                If IOUtilFlag = True And TransientTimeStep > 0 And NumFiniteTanks > 0 And TransientControl.DifferenceMethod = DifferenceMethodEnum.DifferenceMethodExplicit Then
                    TransOutFile.UpdateTankOutput(TransientTimeStep)
                End If

                If FatalSolverErrorExists() = True Then
                    TransOutFile.CloseAndDeleteFile()
                    GoTo cleanup
                End If

                If TransientTimeStep + 1 <= end_transient_step Then
                    ' The progress window shows the step about to be solved. Nothing is shown
                    ' after the last step.
                    UpdateFormIterateTimeStep(TransientTimeStep + 1)
                End If
next_Code_line:
                'Loop for next time step
            Loop While TransientTimeStep < end_transient_step

            '---------------------------------------------------------------------------------------
            'End of Transient Analysis
            '---------------------------------------------------------------------------------------

        End If 'RunSolvermode <> RunSolverGraph

        'Graph
        If RunSolverFlag = runsolverEnum.runsolverGraph Then
            ' Graph mode returns here without running cleanup, so the output file and progress
            ' window are left as they are.
            Exit Sub
        End If

        If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel >= 4 Then
                UpdateOptimizationParameters(True)
                UpdateInitialRPRM()

                'Initial feasibility of solution checked here

                TmpString = "Initial design is"

                If ConstraintViolated(MaxViolation, True) Then
                    TmpString = TmpString & " infeasible."
                    InitialObjectiveFeasible = False
                Else
                    TmpString = TmpString & " feasible."
                    InitialObjectiveFeasible = True
                End If

                InitialObjectiveValue = GetObjectiveValue(FlowSolverIncludedCosts.INSTALLED_COST_CONSTANT_PIPE_PROP, True)

                TmpString = TmpString & " Cost" & " of initial design is " & GetObjectiveString(FlowSolverIncludedCosts.INSTALLED_COST_CONSTANT_PIPE_PROP) & _
                            " (" & (GetCustomDisplayUnit(CostSettings.UserCostUnits)) & ") ..."
                AddMessageToIterateForm(TmpString)

            ElseIf OptimizationData.OptimizeLevel = OptimizationLevelEnum.DYNAMIC_COST_REPORT Then
                OriginalDesignInitalCost = CalcInitalCostOnly()
            End If
        End If

        'Start the Continuous Optimization call
re5:    If IsAutomatedSizingUsedAny() Then
            ' Continuous sizing runs for level 4 or higher with methods up to InteriorPointPenalty
            ' or continuous-type GA, or for level 4 with ModernPenalty. With ModernPenalty at the
            ' discrete level, the continuous phase runs inside the discrete loop instead, tracked
            ' by PenaltyPhase.
            If (OptimizationData.OptimizeLevel >= 4 And (OptimizationData.Method <= OptimMethod.InteriorPointPenalty Or IsGAContinuousTypeMethod())) _
                Or (OptimizationData.OptimizeLevel = 4 And OptimizationData.Method = OptimMethod.ModernPenalty) Then

                'Check if the initialization is complete and if sizing has just started
                If CurrentOptimizationStatus = 0 Then
                    AddMessageToIterateForm("Performing continuous sizing...")
                    'Changes made here must also be made to code before ga solve near comment "Initialize stage 3 for discrete methods."
                End If

                'Increase the status flag in case the user cancels and wants to resume
                'The optimization will be resumed from the last saved state of the solver instead of initializing 
                'everything from the beginning
                ignore_error_flag = False
                ' Status 1 makes a later resume re-enter at re5 and keep the optimizer's saved
                ' state.
                CurrentOptimizationStatus = 1

                ' Optimize until the method has reached a stopping point
                Do
                    ' Optimize and update the size estimates
                    OptimizeContinuous(loopcounter, ignore_error_flag)

                    If FatalSolverErrorExists() = True Then
                        GoTo cleanup
                    End If

                    'Continuous solution was successful so get the dia list whether or not called during
                    'extended and all frame elements dia's included in the link data structure in the reslib routines.
                    UpdateLinkedParameters()

                    'Setup solver arrays of diameter dependent properties
                    SetupSolverOnlyArrays_DiameterDependent()

                    'Indicate that hydraulic and thermal resistance arrays must be recalculated.
                    SetRelaxationParams(True)

                    'Perform steady state solve based on current pipe diameters.
                    Solver(runsolverEnum.runsolverNewRun, False, "", -1, False)

                    If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                        GoTo cleanup
                    End If

                    UpdateOptimizationParameters(False)

                    If FatalSolverErrorExists() = True Then
                        'Get out of subroutine if the user pressed CANCEL
                        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                            GoTo cleanup
                        Else
                            SolverError = SolverErrorEnum.NO_ERRORS 'Because thi error is recoverable (pipes cannot accomodate flow)
                            'Go back and do next iteration and adjust pipe sizes since solution will 
                            'be infeasible
                        End If
                    End If

                    TotalOptimizationCalls = TotalOptimizationCalls + 1

                    FORMSolutionProgress.TXT_Opt_Iter.Text = ToSTR(TotalOptimizationCalls)

                    FORMSolutionProgress.TXT_Cost.Text = GetObjectiveString()

                    FORMSolutionProgress.TXT_BestCost.Text = GetBestObjective(1)
                    Application.DoEvents()
                    If loopcounter = 3 Then
                        GoTo red
                    End If

                Loop While loopcounter > 0

                ' Infeasibility left after the optimizer stops goes to cleanup. Cleanup then
                ' deletes the output because SolverError is set.
                If ConstraintViolated(MaxViolation, False) Then
                    SolverError = SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR
                    GoTo cleanup
                End If

            End If
        End If

        'Initialize stage 3 for discrete methods ----------------------------------------
re7:    If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel = OptimizationLevelEnum.OPTIMIZE_DISCRETE_SIZING Then

                loopcounter = 0

                ' Discrete sizing
                If CurrentOptimizationStatus <= 1 Then
                    'Check if int is complete and the discrete sizing has just started
                    If OptimizationData.Method <= OptimMethod.InteriorPointPenalty Or IsGAContinuousTypeMethod() Then
                        TmpString = "Continuous cost was... " & GetObjectiveString() & " (" & (GetCustomDisplayUnit(CostSettings.UserCostUnits)) & ")"
                        TmpString = TmpString & "  (Solver Calls = " & FORMSolutionProgress.TXT_Opt_Iter.Text & _
                                 ", Time = " & FORMSolutionProgress.TXT_Time.Text & ") ..."
                        AddMessageToIterateForm(TmpString)
                    End If

                    If OptimizationData.Method <> OptimMethod.ModernPenalty Then
                        TmpString = "Performing discrete sizing..."
                        AddMessageToIterateForm(TmpString)
                    Else
                        TmpString = "Performing continuous sizing..."
                        AddMessageToIterateForm(TmpString)
                    End If

                    If OptimizationData.Method <= OptimMethod.ModernPenalty Then
                        InitializeDOC()
                    Else
                        InitializeGA()
                    End If

                    Application.DoEvents()

                End If

                CurrentOptimizationStatus = 2
                ignore_error_flag = False

                Dim counter As Integer = 0

                Do
                    If OptimizationData.Method <= OptimMethod.ModernPenalty Then

                        OptimizeDiscrete(loopcounter, ignore_error_flag)

                        ' PenaltyPhase 1 marks the switch from the continuous to the discrete
                        ' phase of ModernPenalty. Setting it to 2 makes these messages appear only
                        ' once.
                        If PenaltyPhase = 1 Then

                            TmpString = "Continuous cost was... " & GetObjectiveString()
                            TmpString = TmpString & "  (Solver Calls = " & FORMSolutionProgress.TXT_Opt_Iter.Text & _
                                 ", Time = " & FORMSolutionProgress.TXT_Time.Text & ") ..."
                            AddMessageToIterateForm(TmpString)

                            TmpString = "Performing discrete sizing..."
                            AddMessageToIterateForm(TmpString)

                            PenaltyPhase = 2

                        End If

                    ElseIf OptimizationData.Method >= OptimMethod.GAEngine Then
                        OptimizeGA(loopcounter, counter)
                    End If

                    If FatalSolverErrorExists() = True Then
                        'Get out of subroutine if the user pressed CANCEL
                        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                            GoTo cleanup
                        Else
                            SolverError = SolverErrorEnum.NO_ERRORS
                        End If
                    End If

                    'Get the diameter list whether or not called during
                    'extended and all frame elements dia's included in the link data structure.
                    UpdateLinkedParameters()


                    'Setup solver arrays of diameter dependent properties
                    SetupSolverOnlyArrays_DiameterDependent()

                    'Set so the resistances and critical flow velocities are updated
                    SetRelaxationParams(True)

                    'Solve based on current pipe diameters.
                    Solver(runsolverEnum.runsolverNewRun, False, "", -1, False)

                    If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                        GoTo cleanup
                    End If

                    'Update parameters changed when the solver is called
                    UpdateOptimizationParameters(False)

                    If FatalSolverErrorExists() = True Then
                        'Get out of subroutine if the user pressed CANCEL (in solver)
                        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
                            GoTo cleanup

                            'Error handler if the initial diameters are off the grid
                        ElseIf OptimizationData.Method = OptimMethod.GAEngine _
                            Or IsGAContinuousTypeMethod() Then
                            SolverError = SolverErrorEnum.NO_ERRORS
                            ' The GA failure is recorded and the error cleared, so the loop goes
                            ' on calling the optimizer.
                            GAFailed = True
                        Else
                            SolverError = SolverErrorEnum.NO_ERRORS
                        End If
                    End If

                    TotalOptimizationCalls = TotalOptimizationCalls + 1

                    With FORMSolutionProgress
                        .TXT_Opt_Iter.Text = ToSTR(TotalOptimizationCalls)
                        .TXT_Cost.Text = GetObjectiveString()
                        ' Slot 1 is shown while ModernPenalty is still in phase 0, and slot 2 in
                        ' every other case.
                        If OptimizationData.Method = OptimMethod.ModernPenalty And PenaltyPhase = 0 Then
                            .TXT_BestCost.Text = GetBestObjective(1)
                        Else
                            .TXT_BestCost.Text = GetBestObjective(2)
                        End If
                        Application.DoEvents()
                    End With
                Loop While loopcounter > 0 'Keep calling Optimize until the method indicates that it is done

                ' This falls straight into cleanup, which deletes the output because of the error.
                If ConstraintViolated(MaxViolation, False) Then
                    SolverError = SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR
                End If
            End If 'Optimize level = 5
        End If

        '---------------------------------------------------------------------------------
        'We should not be giving sizing reports unless ending up in a cancel. 
cleanup:

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Finishing up", 1)
        End If

        If IsAutomatedSizingUsedAny() Then
            If CostOrSizingLevel() > 0 Then
                CalcFinalCosts()
            End If
            SendFinalMessages()

            ' Sized diameters are moved to the pipes and written only after a run that ended
            ' without cancel or error.
            If OptimizationData.OptimizeLevel >= 4 And FORMSolutionProgress.Cancelled = False And SolverError = SolverErrorEnum.NO_ERRORS Then
                TransferContinuousDataToPipes()

                'Update the values for the popup report
                For l = 1 To MaxPipeIndex
                    PipeObj(l).UpdateOptimizedParams()
                Next

                TransOutFile.WriteCurrentOutput()
                TransOutFile.WriteCostReportData()

                FindMaxMinDia()
                TransOutFile.CloseFile(False)

            Else
                If FORMSolutionProgress.Cancelled = False And SolverError = SolverErrorEnum.NO_ERRORS Then
                    'Updated transient Output
                    TransOutFile.WriteCurrentOutput()
                    TransOutFile.WriteCostReportData()
                    TransOutFile.CloseFile(False)
                Else
                    TransOutFile.CloseAndDeleteFile()
                    ResetModelToOnCancel()
                End If
            End If
        Else 'has the cost been computed?
            If FORMSolutionProgress.Cancelled = False And SolverError = SolverErrorEnum.NO_ERRORS Then
                If solving_event_pipes = True And CostSettings.CostLevel > FlowSolverIncludedCosts.NO_COST_INFO Then
                    CalcFinalCosts()
                End If
                TransOutFile.WriteCostReportData()
                TransOutFile.CloseFile(False)

            Else
                TransOutFile.CloseAndDeleteFile()
                ResetModelToOnCancel()
            End If
            SendFinalMessages()
        End If

        'If a run was successful and the user selected it for automatic transfer of results
        If SolverError = SolverErrorEnum.NO_ERRORS And ComponentData.OutputData.AutoTransfer = 1 And FORMSolutionProgress.Cancelled = False Then
            ' Results of a run that sized pipes at level 4 or higher are never saved as the
            ' initial guess.
            If (OptimizationData.OptimizeLevel < 4) OrElse IsAutomatedSizingUsedAny() = False Then
                SaveResultsAsInitialGuess(False)
            End If
        End If

        ' The status is reset so a later resume cannot jump into a sizing stage of this finished
        ' run.
        CurrentOptimizationStatus = OptimizationStatusEnum.i0NotPerformed

        Dim debugButton As Button
        debugButton = FORMSolutionProgress.BTN_ViewOutput
        If debugButton.Enabled = True Then
            If debugButton.Visible = True Then
                debugButton.Focus()
            End If
        End If

        'Start the timer to close the progress window
        If SolverError <> SolverErrorEnum.CANCEL_SOLVER Then
            ' The progress window closes by itself after 5 s in interactive runs that print or
            ' write a file or that the API started, and after 1 s in batch mode. A cancelled run
            ' leaves it open.
            If BatchMode = False Then
                If ComponentData.OutputData.OutputToPrinter = 1 Or ComponentData.OutputData.OutputToFile = 1 Or APIRun Then
                    FORMSolutionProgress.UseTimer = True
                    FORMSolutionProgress.StartTimer(5.0!)
                End If
            Else
                FORMSolutionProgress.UseTimer = True
                FORMSolutionProgress.StartTimer(1.0!)
            End If
        End If

        If IsGSCUsed Then
            CloseOptFile()
        Else
            If IsAutomatedSizingUsedAny() Then CloseOptFile()
        End If

        Exit Sub

red:
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Error occurred, cleaning up", 1)
        End If

        'Used for equipment failure error.
        If SolverError = 9 And numErrorTraps <= 1 Then
            Err.Clear()
            FORMMDI.MNU_ViewExtended(False) ' have extended setup data in case it's needed to diagnose failure
            GoTo re2
        End If

        TransOutFile.CloseAndDeleteFile()


        CurrentOptimizationStatus = OptimizationStatusEnum.i0NotPerformed

        ' In VB, And binds tighter than Or, so this reads as (not cancel And not a setup error) Or
        ' supersonic flow. Setup and goal seek errors have already shown their own dialogs, so
        ' they get no second message. A supersonic transient error is always reported.
        If (SolverError <> SolverErrorEnum.CANCEL_SOLVER) And (SolverError <> SolverErrorEnum.OPTIMIZATION_SETUP_ERROR _
                                                               And SolverError <> SolverErrorEnum.GSC_SETUP_ERROR) Or TransientSolverError = SolverErrorEnum.GASTRAN_SUPERSONIC_FLOW_DETECTION Then
            If SolverTimeElapsed Is Nothing Then
                Exec_Time = 0.0 'No solution, so there is no solver run time to store
            Else
                Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)
            End If

            TmpString = "Error occurred while running Solver." & vbNewLine & GetErrorMessage(SolverError)

            If Not BatchMode Then
                ShowMessage(TmpString, MessageBoxButtons.OK, MessageBoxIcon.Information)
                AddMessageToIterateForm("Error occurred running solver. " & GetErrorMessage(SolverError))
                FORMSolutionProgress.Text = "Error"
                FORMSolutionProgress.BTN_Pause.Enabled = False
                Application.DoEvents()
            Else
                ' Batch mode shows no dialog and closes the progress window instead.
                FORMSolutionProgress.Close()
            End If
        End If


        If IsGSCUsed Then
            CloseOptFile()
        Else
            If IsAutomatedSizingUsedAny() Then CloseOptFile()
        End If

        Exit Sub

cleango:
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            WriteDebugLineToFile("RunSolver: Exiting", 1)
        End If

        CurrentOptimizationStatus = OptimizationStatusEnum.i0NotPerformed

        Err.Clear() 'Reset error flag

        If FORMSolutionProgress IsNot Nothing Then
            FORMSolutionProgress.Close()
            ' The progress window reference is cleared here, so later code must create a new
            ' window before using it.
            FORMSolutionProgress = Nothing
        End If

        ' cleango ends the run with no solver error message. The checks that lead here show their
        ' own messages.
        TransOutFile.CloseAndDeleteFile()

        'Optimization actions

        'Goal Seek and Control
        If IsGSCUsed Then
            CloseOptFile()
        Else
            If IsAutomatedSizingUsedAny() Then CloseOptFile()
        End If
        Exit Sub

        'for errors
cleanbug:

        TmpString = "Error occurred while running Solver." & IterationInfo & vbNewLine & GetErrorMessage(SolverError)
        ShowMessage(TmpString, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ErrorFlag = True
    End Sub

#End Region

End Module
