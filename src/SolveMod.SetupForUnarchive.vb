' Runs the solver setup steps in a fixed order to prepare a model that is being unarchived:
' connections, system arrays and ambient fluids, initial solver data, the model run setup,
' configuration checks, optional pipe and junction costs, the equation count and the
' closed-portion data. A local Job string names the current step and doubles as the error result.
' The function returns an empty string both when there is no data and on success, a fixed message
' when the model is not fully defined, or the Job name when SetupModelToRun leaves a fatal solver
' error.
Option Strict Off
Option Explicit On

Partial Module SolveMod

    Friend Function SetupSolverForUnarchive() As String

        ' SolverError is set before either early return, so even the no-data exit leaves it at
        ' NO_ERRORS.
        SolverError = SolverErrorEnum.NO_ERRORS

        Dim Msg As String
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("In SetupSolverForUnarchive, data available = " & ToSTR(ComponentData.ScenarioMgr.DoesCurrentHaveDataAvailable()), 0, "", 1, 0, False)
        ' Having no data is not treated as an error: the caller gets the same empty string as a
        ' full successful setup.
        If Not ComponentData.ScenarioMgr.DoesCurrentHaveDataAvailable() Then
            Return ""
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("In SetupSolverForUnarchive, model defined = " & ToSTR(ComponentData.AreAllObjDefined()), 0, "", 1, 0, False)
        If Not ComponentData.AreAllObjDefined() Then
            Return "- Model Is Not all defined"
        End If

        ' Job is updated before each step so that an early return at the fatal-error check can
        ' report which step was running.
        Dim Job As String = "Setting connection data"  'point 1
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
        ComponentData.AutoConnectAll(True, False)

        Job = "Setting up arrays And status" 'point 2
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
        ' System data and ambient fluids are set up before SetupInitialSolverData, which then
        ' picks steady or transient initial guesses from the analysis type.
        SetupSystemData(False)
        SetupAmbientFluids()

        'Determine if steady state problem and run corresponding code
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            'The static solver data is used here to set up things like initial guesses for valves, the number of time steps, etc
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetupInitialSolverData steady", 0, "", 1, 0, False)
            SetupInitialSolverData(analysisTypeEnum.analysisTypeSteady, True)
        Else
            'The transient solver data is used here to set up things like initial guesses for valves, the number of time steps, etc
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Calling SetupInitialSolverData transient", 0, "", 1, 0, False)
            ' Every analysis type other than steady, not only one kind of transient, takes the XTS
            ' transient setup.
            SetupInitialSolverData(analysisTypeEnum.analysisTypeTransientXTS, True)
        End If


        Job = "Setting up model to run" 'point 3
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
        SetupModelToRun(True, False, True)
        ' This is the only fatal-error check, so failures in the later steps do not stop the
        ' setup.
        If FatalSolverErrorExists() Then
            Return Job
        End If

        Job = "Checking configuration" 'point 4
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
        Dim Error_Conflict As Boolean
        ChkConfig(False)

        ' Both branches run the same cost setup; they differ only in the gate, OptimizeLevel >= 2
        ' with automated sizing or CostOrSizingLevel() >= 2 without it.
        If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel >= 2 Then
                Job = "Setting the pipe costs"
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
                SetUniquePipes()
                SetPipeCosts()
                ' The array has MaxJctIndex + 1 slots and slot 0 stays 0; for example, MaxJctIndex
                ' = 3 gives {0, 1, 2, 3}, so every junction index is passed for costing.
                Dim ArrayJCTs(MaxJctIndex) As Integer
                For JCTIndex As Integer = 1 To MaxJctIndex
                    ArrayJCTs(JCTIndex) = JCTIndex
                Next
                Job = "Setting the junction costs"
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
                Error_Conflict = SetAndCheckJctCosts(ArrayJCTs, False)
            End If
        Else
            If CostOrSizingLevel() >= 2 Then 'This option could only be chosen for at least optimize level = 2
                Job = "Setting the pipe costs"
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
                SetUniquePipes()
                SetPipeCosts()
                Dim ArrayJCTs(MaxJctIndex) As Integer
                For JCTIndex As Integer = 1 To MaxJctIndex
                    ArrayJCTs(JCTIndex) = JCTIndex
                Next
                Job = "Setting the junction costs"
                If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
                Error_Conflict = SetAndCheckJctCosts(ArrayJCTs, False)
            End If
        End If


        Job = "Setting the equations" 'point 5
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
        SetNEQNS()

        Job = "Setting the data for closed portions" 'point 6
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: " & Job, 0, "", 1, 0, False)
        ' Closed-portion setup runs only when GSC is enabled and the access mode is Use; the
        ' current Job text is passed to it.
        If GSCEnabled And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("SetupSolverForUnarchive: calling GSCManager.SetupSolver", 0, "", 1, 0, False)
            Error_Conflict = GSCManager.SetupSolver(Job)
        End If   'point 6

        ' The returned message is empty whatever the Error_Conflict results were, so cost and
        ' closed-portion conflicts do not reach the caller.
        Msg = ""

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then WriteDebugLineToFile("Leaving SetupSolverForUnarchive", 0, "", 1, 0, False)
        Return Msg
    End Function

End Module
