' Support routines for the steady-state solver. They check steady-state input against initial
' transient input, rebuild each solver leg's resistance from junction and pipe terms, and snapshot
' junction pressures. They also copy converged results back as initial guesses, expand a selection
' to whole flow paths, and report the final solver status. The routines share module-level state:
' JctObj, PipeObj, SolverLegObj, BatchMode and SolverError. SolverError is set by the consistency
' check and by the protection test, and SendFinalMessages reads it to choose the message shown.
Imports System.Math
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Imports DevExpress.XtraBars

Partial Module SolveMod
#Region "Variables"

    'Specific solvers
#End Region

#Region "SteadyState"

    ''' <summary>
    ''' Checks only junctions that have transient data or are system-curve junctions. Each failing
    ''' junction becomes one list entry on a single info form. If any junction fails, SolverError is
    ''' set to INCONSISTENT_TRANSIENT_ERROR.
    ''' </summary>
    Private Sub SteadyTransientConsistent()
        Dim NumInconsistencies As Integer
        Dim inconsistencyText As String
        Dim i As Integer
        Dim InconsistentTransientForm As General_Info_Form

        InconsistentTransientForm = New General_Info_Form

        NumInconsistencies = 0
        For i = 1 To MaxJctIndex
            With JctObj(i)
                If .TransientDataExists() Or .JctType = JunctionCommon.jcttypes.JctTypeSystemCurve Then
                    ' VB's Not/And does not short-circuit, so the junction-type check always runs
                    ' and fills inconsistencyText. Fixed-flow system curves are then excused from
                    ' being reported.
                    If Not .SpecificJunctionType.SteadyTransientConsistent(JctObj(i), inconsistencyText, True) _
                      And Not .SystemCurveIsFixedFlow Then

                        ' The title and header are set once, on the first inconsistency, so a
                        ' clean model leaves the form untouched.
                        If NumInconsistencies = 0 Then
                            InconsistentTransientForm.Text = "Inconsistent Input"
                            InconsistentTransientForm.LBL_Header.Text = _
                             "Inconsistencies exist between steady-state and initial transient input:"
                        End If

                        NumInconsistencies = NumInconsistencies + 1

                        ' A blank row goes before every entry after the first, separating one
                        ' junction's messages from the next.
                        If NumInconsistencies > 1 Then
                            InconsistentTransientForm.LST_Info.AFTListAdd(" ", -1)
                        End If

                        AddStringArrayToListBox(InconsistentTransientForm.LST_Info, _
                          "Junction " & JctObj(i).NumberAndName(False, 1, True) & " - " & inconsistencyText, False)

                    End If
                End If
            End With
        Next i

        If NumInconsistencies > 0 Then
            ' In interactive mode the list is shown as a modal dialog. In batch mode it is written
            ' to the batch log and BatchFileError is raised instead.
            If Not BatchMode Then
                InconsistentTransientForm.ShowData(0, 0, True)
                InconsistentTransientForm.ShowDialog()
            Else
                InconsistentTransientForm.PrintFormToBatchLog(True)
                BatchFileError = True
            End If

            SolverError = SolverErrorEnum.INCONSISTENT_TRANSIENT_ERROR

        End If

        ' The form is created at the start even when no inconsistency is found, so it is disposed
        ' on every path.
        InconsistentTransientForm.Dispose()

    End Sub


    ''' <summary>
    ''' Recomputes RLeg for every solver leg as the sum, over its pipes, of upstream junction,
    ''' downstream junction and pipe resistance. Negative junction resistances are moved into
    ''' AddedTYPressureInLeg. With UseArchivedPipeResistance the stored OutputRPipe replaces the
    ''' friction calculation, and the progress timer is not updated.
    ''' </summary>
    Private Sub RUpdate(Optional ByRef UseArchivedPipeResistance As Boolean = False, Optional ByRef ResistanceChange As Double = 0)
        'Updates the resistance of each leg in the solver model.

        Dim PipeIndex As Integer
        Dim PipeNum As Integer
        Dim UpJct As Integer, DownJct As Integer, Leg As Integer
        Dim FlowinPipe As Double
        Dim ResistanceUp As Single, ResistanceDown As Single
        Dim DPValve As Double
        Dim RToPipe As Double
        Dim NomRatio As Double
        Dim ScaledRToPipe As Double
        Const Tolerance As Double = 0.000001

        ResistanceChange = 0

        Dim JPtr As JunctionCommon
        Dim ReliefSign As Short
        Dim Ratio As Double
        Dim RefDia As Double

        '---------------------------------------------------------------------
        JPtr = AllJctTypeObj
        ' WSLabelDefaultLocation ends up True when IconIndex is zero, when the returned ratio is
        ' near 1, or when there are five or fewer pipes. Otherwise it is False.
        If JPtr.IconIndex > 0 Then
            ReliefSign = -2
            Ratio = JPtr.CheckAndSetIconColors(ReliefSign)
            If GeneralDebugFlag = gendebugEnum.gendebugMatLib Then
                WriteDebugLineToFile("Ratio = " & Ratio, 0, "", 1, 0, False)
            End If
            Ratio = Abs(Ratio)

            If NearRealNumbers(Ratio, 1.0#, 0.99999) Then
                Ratio = 1.0#
                AllJctTypeObj.WSLabelDefaultLocation = True
            ElseIf MaxPipeIndex <= 5 Then
                Ratio = 1.0#
                AllJctTypeObj.WSLabelDefaultLocation = True
            Else
                AllJctTypeObj.WSLabelDefaultLocation = False
                If Ratio = 0 Then
                    Ratio = 53.67
                ElseIf Ratio > 100 Then
                    Do
                        Ratio = Ratio / 10
                    Loop Until Ratio < 100
                ElseIf Ratio < 10 Then
                    Do
                        Ratio = Ratio * 10
                    Loop Until Ratio > 10
                End If
            End If
        Else
            Ratio = 1.0#
            AllJctTypeObj.WSLabelDefaultLocation = True
        End If
        '--------------------------------------------------------------
        For Leg = 1 To NumSolverLegObjs

            With SolverLegObj(Leg)
                If Ratio > 2 Then
                    If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                        RefDia = Ratio
                    Else
                        RefDia = Ratio
                    End If

                    NomRatio = Abs(RefDia * Leg - .JctIndexAtEndPoint(1) - .JctIndexAtEndPoint(2))

                    If NomRatio <= 0.0# Then
                        NomRatio = 53.67
                    ElseIf NomRatio > 100 Then
                        Do
                            NomRatio = NomRatio / 10
                        Loop Until NomRatio < 100
                    ElseIf NomRatio < 10 Then
                        Do
                            NomRatio = NomRatio * 10
                        Loop Until NomRatio > 10
                    End If
                Else
                    NomRatio = 1.0#
                End If

                ' Both accumulators are reset per leg, because the loop below only adds to them.
                .RLeg = 0
                .AddedTYPressureInLeg = 0

                For PipeIndex = 1 To .NumPipes
                    PipeNum = .PipeIndex(PipeIndex)
                    GetPipeUpDownJcts(PipeNum, UpJct, DownJct)

                    ' PipeIndexSigned is negative for a pipe oriented against the leg, so the leg
                    ' flow is flipped to that pipe's own direction.
                    FlowinPipe = Sign(.PipeIndexSigned(PipeIndex)) * .FlowLeg

                    ' A near-zero-Cv relief valve at the upstream end adds no resistance. Other
                    ' relief types first compute the valve pressure drop, which is passed into
                    ' RJct and stored on the junction's JReliefValve.
                    If ReliefValveType(UpJct) = ReliefValveTypeEnum.nearZeroCv Then
                        ResistanceUp = 0.0#
                    ElseIf ReliefValveType(UpJct) > 0 Then
                        DPValve = GetReliefValveDP(UpJct, 0, True)
                        ResistanceUp = RJct(UpJct, PipeNum, FlowinPipe, DPValve, -1, 0.0F, False, False)
                        JctObj(UpJct).JReliefValve.DPValve = DPValve
                    Else
                        ResistanceUp = RJct(UpJct, PipeNum, FlowinPipe, 0.0#, -1, 0.0F, False, False)
                    End If

                    ' A negative junction resistance is turned into a fixed pressure term,
                    ' Sign(Q)·|R|·Q², and contributes zero to RLeg. For example, R = -2 and Q = -3
                    ' adds -18 to AddedTYPressureInLeg.
                    If ResistanceUp < 0 Then
                        .AddedTYPressureInLeg = .AddedTYPressureInLeg + Sign(FlowinPipe) * Abs(ResistanceUp) * FlowinPipe ^ 2
                        ResistanceUp = 0.0#
                    End If

                    ' Downstream resistance is zero for an open internal variable-Cv relief valve.
                    ' It is also zero for a near-zero-Cv valve where more than one leg is open at
                    ' the junction. Unlike the upstream side, the downstream DPValve is not stored
                    ' back on the junction.
                    If JctIsInternalReliefValveCvVariableOpen(DownJct) Then
                        ResistanceDown = 0.0#
                    ElseIf ReliefValveType(DownJct) = ReliefValveTypeEnum.nearZeroCv And JctObj(DownJct).NumOpenLegsAtJct > 1 Then
                        ResistanceDown = 0.0#
                    ElseIf ReliefValveType(DownJct) > 0 Then
                        DPValve = GetReliefValveDP(DownJct, 0, True)
                        ResistanceDown = RJct(DownJct, PipeNum, FlowinPipe, DPValve, -1, 0.0F, False, False)
                    Else
                        ResistanceDown = RJct(DownJct, PipeNum, FlowinPipe, 0.0#, -1, 0.0F, False, False)
                    End If

                    ' The same move as for the upstream junction: a negative resistance becomes
                    ' added pressure and is zeroed in RLeg.
                    If ResistanceDown < 0 Then
                        .AddedTYPressureInLeg = .AddedTYPressureInLeg + _
                          Sign(FlowinPipe) * Abs(ResistanceDown) * FlowinPipe ^ 2
                        ResistanceDown = 0.0#
                    End If

                    ' This is the Darcy form for ΔP = R·ṁ². The friction factor times (length +
                    ' equivalent length)/ID plus the pipe K factor is divided by rho·A² and
                    ' multiplied by fixed unit constants. ID and area use the solver-reduced
                    ' diameter.
                    If Not UseArchivedPipeResistance Then
                        RToPipe = (f_factor(PipeNum, FlowinPipe, -1.0#, False, -1.0F, True, -1.0F) * (PipeObj(PipeNum).LengthTotalFeet + PipeObj(PipeNum).PipeTotalEquivLengthFeet) / PipeObj(PipeNum).IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) + _
                          GetPipeKFactor(PipeNum, -1.2201901E+20F)) * 0.5 * 0.0069444438888889 / (32.17404 * PipeObj(PipeNum).rho * PipeObj(PipeNum).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2)
                    Else
                        RToPipe = PipeObj(PipeNum).OutputRPipe
                    End If

                    .RLeg = .RLeg + ResistanceUp + ResistanceDown + RToPipe

                Next PipeIndex


                ' A cancel leaves the loop mid-pass, so legs after this one keep the RLeg from the
                ' previous pass.
                If CancelSolver() <> 0 Then Exit Sub

                If Not UseArchivedPipeResistance Then
                    UpdateFormIterateTime()
                End If

            End With
        Next Leg
    End Sub


    ''' <summary>
    ''' With CheckType 0 every junction is copied. Otherwise only the NEQNS junctions that carry an
    ''' equation are copied, found through JctNumOfEqn. Element 0 of ToSolve is unused because
    ''' indexing starts at 1.
    ''' </summary>
    Private Sub SaveCurrentPressures(Optional ByRef CheckType As Integer = 0)
        'Used for checking for oscillating outputs in Successive Over-Relaxation solutions.
        'Also saves old output pressure for graphical comparison of before and after pressures.
        Dim Lim1 As Integer, Lim2 As Integer
        Dim i As Integer
        Dim ToSolve() As Integer

        If CheckType = 0 Then

            Lim1 = 1
            Lim2 = MaxJctIndex
            ReDim ToSolve(Lim2)
            For i = Lim1 To Lim2
                ToSolve(i) = i
            Next i

        Else

            Lim1 = 1
            Lim2 = NEQNS
            ReDim ToSolve(Lim2)
            For i = Lim1 To Lim2
                ToSolve(i) = JctNumOfEqn(i)
            Next i
        End If

        ' Copies OutputPressureStag into OldOutputPressureStag, so the next iteration can compare
        ' against it.
        For i = Lim1 To Lim2
            With JctObj(ToSolve(i))
                .OldOutputPressureStag = .OutputPressureStag
            End With
        Next i

    End Sub

    ''' <summary>
    ''' Refreshes the elapsed-time box at most about once every five seconds. LastDisplayTime = 0
    ''' forces the first update. DoEvents lets the form repaint during long solves.
    ''' </summary>
    Friend Sub UpdateFormIterateTime()
        'Updates time on forms iterate form by exec time.
        Dim TotalExecs As Single

        If FORMSolutionProgress Is Nothing Then Exit Sub

        With FORMSolutionProgress
            TotalExecs = GetElapsedRunTimeSeconds(SolverTimeElapsed)
            If TotalExecs - 5.0# > LastDisplayTime Or LastDisplayTime = 0 Then
                LastDisplayTime = TotalExecs
                .TXT_Time.Text = TimeDisplay(TotalExecs, False, False, 1, -1)
                Application.DoEvents()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes converged pipe flows, junction pressures and junction temperatures into the Initial*
    ''' fields in the user's preferred units. It then either saves the project or marks the model
    ''' unsaved.
    ''' </summary>
    Friend Sub SaveResultsAsInitialGuess(Optional ByRef SolveSystemCurve As Boolean = False)
        'Saves results from this solution as initial guess for successive solutions.
        Dim PipeNum As Integer, PreferredFlowUnitsAbbr As String
        Dim JctNum As Integer
        Dim PreferredFlowUnitFactor As Single
        Dim PreferredPressureUnitsAbbr As String

        ' Results are not kept as guesses while automated sizing runs at moderate optimization or
        ' above, except during a system-curve solve.
        If IsAutomatedSizingUsedAny() AndAlso Not SolveSystemCurve AndAlso OptimizationData.OptimizeLevel >= Optimization_Mod.OptLevel.OptLevelModerate Then
            Exit Sub
        End If

        ' The non-CFS branch treats OutputFlowPipe as lbm/s. In the water CFS case the loop below
        ' divides by rho before applying the CFS factor.
        If ParameterData.FlowType = GlobalDeclarations.flowtypeEnum.flowtypeWater_CFS Then
            PreferredFlowUnitFactor = Convert_From_CFS(ParameterData.PreferredUnits(4))
        Else
            PreferredFlowUnitFactor = Convert_from_lbm_s(ParameterData.PreferredUnits(5), -1)
        End If
        PreferredFlowUnitsAbbr = ComponentData.GetPreferredFlowUnits(ParameterData.FlowType)

        For PipeNum = 1 To MaxPipeIndex
            With PipeObj(PipeNum)
                .InitialFlowType = ParameterData.FlowType
                .InitialFlowUnits = PreferredFlowUnitsAbbr.Trim
                If ParameterData.FlowType = GlobalDeclarations.flowtypeEnum.flowtypeWater_CFS Then
                    .InitialFlow = .OutputFlowPipe * PreferredFlowUnitFactor / .rho
                Else
                    .InitialFlow = .OutputFlowPipe * PreferredFlowUnitFactor
                End If
            End With
        Next

        ' PreferredFlowUnitFactor is reused here as a length factor, and it is reassigned only
        ' when PressureType is 0. The non-zero path goes through ConvertPressure and does not use
        ' the factor.
        If ParameterData.PressureType = 0 Then PreferredFlowUnitFactor = Convert_From_Feet(ParameterData.PreferredUnits(0))
        PreferredPressureUnitsAbbr = ComponentData.GetPreferredPressureUnits(ParameterData.PressureType, False)

        For JctNum = 1 To MaxJctIndex
            With JctObj(JctNum)
                .InitialPressureType = ParameterData.PressureType
                .InitialPressureUnits = PreferredPressureUnitsAbbr
                ' For PressureType 0 the guess is stored as a head: (stagnation pressure − ambient
                ' at the junction's elevation) converted to head through PToH on the first
                ' connected pipe, plus elevation, scaled to preferred length units.
                If .InitialPressureType = 0 Then
                    .InitialPressure = PreferredFlowUnitFactor * ((JctObj(JctNum).OutputPressureStag - GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, .JctElevation(1), 0)) _
                        * PToH(JctObj(JctNum).PipeIndex(1), G) + .JctElevation(1))
                Else
                    .InitialPressure = ConvertPressure(JctObj(JctNum).OutputPressureStag, "", ParameterData.PreferredUnits(6), -1.0F)
                End If
            End With
        Next

        ' PreferredPressureUnitsAbbr is reused here to hold the temperature unit string from
        ' PreferredUnits(7). Each temperature is then passed through TemperatureLimit.
        PreferredPressureUnitsAbbr = ParameterData.PreferredUnits(7).Trim
        For JctNum = 1 To MaxJctIndex
            With JctObj(JctNum)
                .InitialTemperatureUnits = PreferredPressureUnitsAbbr
                .InitialTemperature = ConvertTemperature(.OutputTemperatureStag, "", PreferredPressureUnitsAbbr)
                .InitialTemperature = TemperatureLimit(.InitialTemperature)
            End With
        Next

        ' A system-curve solve never saves or changes the saved flag. Otherwise SaveModel = 1
        ' saves the project, and any other value marks the model unsaved with output to be erased.
        If Not SolveSystemCurve Then
            If OutputData.SaveModel = 1 Then
                SaveProjectDialog(False, True)
            Else
                ModelSavedFlag = GlobalDeclarations.ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the current selection with every leg reachable along the flow paths through the
    ''' selected pipes and junctions. Legs are rebuilt first, and any existing junction states are
    ''' preserved across that rebuild.
    ''' </summary>
    Friend Sub SelectLegItems(ByRef ObjectType As Integer)
        Dim Pipe As Integer, Leg As Integer
        Dim TmpJct As Integer, EndJct As Integer, MaxPtr As Integer
        Dim JN As Integer, PN As Integer, JS As Integer, PS As Integer, Stat() As GlobalDeclarations.jctstatusEnum
        Dim JctPtr As JunctionCommon

        ' Nothing is selected, so there is no path to expand.
        If SelectedObjs.NumSelectedPipes + SelectedObjs.NumSelectedJcts = 0 Then Exit Sub

        MaxPtr = MaxJctIndex
        If MaxPtr > 0 Then
            ' Stat gets at least one element, so the array is valid even with no junctions.
            ReDim Stat(MaxPtr)
        Else
            ReDim Stat(1)
        End If

        ' Junction states are captured only when output exists, because the leg rebuild below can
        ' change them. They are restored right after.
        If OutputData.IsThereOutput = CBoolEnum.cTrue Then
            For JS = 1 To MaxJctIndex
                Stat(JS) = JctObj(JS).GetJctState
            Next JS
        End If

        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeBoth, 0)
        DetermineLegsNew(True, False)

        If OutputData.IsThereOutput = CBoolEnum.cTrue Then
            For JS = 1 To MaxJctIndex
                JctObj(JS).PutJctState(Stat(JS))
            Next JS
        End If

        If NumSolverLegObjs = 0 Then Exit Sub

        ' The old selection is cleared from both the diagram and the objects before the path
        ' selection is applied.
        FORMWorkspace.DiagramWS.Selection.Clear()
        For JS = 1 To SelectedObjs.NumSelectedPipes
            PipeObj(SelectedObjs.GetSelectedPipe(JS)).Selected = False
        Next JS
        For JS = 1 To SelectedObjs.NumSelectedJcts
            JctObj(SelectedObjs.GetSelectedJct(JS)).Selected = False
        Next JS

        ' A selected pipe selects its leg and follows the flow path outward from both of the leg's
        ' end junctions.
        For PN = 1 To SelectedObjs.NumSelectedPipes
            Pipe = SelectedObjs.GetSelectedPipe(PN)
            Leg = PipeObj(Pipe).PipeInWhichLeg
            If Leg > 0 Then
                SetLegSelected(Leg, ObjectType)
                TmpJct = SolverLegObj(Leg).FirstJctIndex
                SetFlowPathLegs(Leg, TmpJct, ObjectType)
                TmpJct = SolverLegObj(Leg).LastJctIndex
                SetFlowPathLegs(Leg, TmpJct, ObjectType)
            End If
        Next PN
        For JN = 1 To SelectedObjs.NumSelectedJcts
            ' Pipe holds a junction number inside this loop.
            Pipe = SelectedObjs.GetSelectedJct(JN)
            With JctObj(Pipe)
                ' ObjectType 1 selects legs only, so the junction itself is not re-marked.
                If ObjectType <> 1 Then .Selected = True
                ' A junction at leg ends selects every leg there and follows each from its far
                ' end, the end that is not this junction. A junction lying inside a leg is treated
                ' like a selected pipe.
                If .NumLegsAtJct > 0 Then
                    For PS = 1 To .NumLegsAtJct
                        Leg = .LegsAtJct(PS)
                        SetLegSelected(Leg, ObjectType)
                        EndJct = SolverLegObj(Leg).FirstJctIndex
                        If EndJct = Pipe Then EndJct = SolverLegObj(Leg).LastJctIndex
                        SetFlowPathLegs(Leg, EndJct, ObjectType)
                    Next PS
                Else
                    Leg = .JctInWhichLeg
                    If Leg > 0 Then
                        SetLegSelected(Leg, ObjectType)
                        TmpJct = SolverLegObj(Leg).FirstJctIndex
                        SetFlowPathLegs(Leg, TmpJct, ObjectType)
                        TmpJct = SolverLegObj(Leg).LastJctIndex
                        SetFlowPathLegs(Leg, TmpJct, ObjectType)
                    End If
                End If
            End With
        Next JN

        ' Rebuilds the selection arrays and then the diagram selection from the Selected flags set
        ' above.
        Call SetSelectedArrays()
        Call SetSelectedArraysForDiagram()

    End Sub

    ''' <summary>
    ''' Reports the final solver outcome on the progress form.
    ''' </summary>
    Private Sub SendFinalMessages()
        Dim TmpString As String
        Dim FlagType As Integer

        ' The protection test runs first and can override any earlier outcome with
        ' PROTECTION_ERROR.
        If ProtectCheckTime < GetSpecialOutputFlags(FlagType, True) Then
            SolverError = SolverErrorEnum.PROTECTION_ERROR
        End If

        ' Success records the total run time and hands completion to the form. Positive codes
        ' print the error text. A cancel exits silently.
        If SolverError = SolverErrorEnum.NO_ERRORS Then
            Exec_Time = GetElapsedRunTimeSeconds(SolverTimeElapsed)

            Call TransferCompleteToForm()

        ElseIf SolverError > 0 Then
            TmpString = "Error occurred: " & ErrorToString(SolverError)
            AddMessageToIterateForm(TmpString)
            FORMSolutionProgress.Text = "Error"
        ElseIf SolverError = SolverErrorEnum.CANCEL_SOLVER Then
            Exit Sub
        ElseIf SolverError = SolverErrorEnum.PROTECTION_ERROR Then
            ' A protection error disables View Output and Pause and shows a modal error box.
            TmpString = GetErrorMessage(SolverError)

            FORMSolutionProgress.LST_Message.Items.Add(TmpString)
            FORMSolutionProgress.LST_Message.TopIndex = FORMSolutionProgress.LST_Message.Items.Count - 1
            FORMSolutionProgress.Text = "Protection Not Found"
            FORMSolutionProgress.BTN_ViewOutput.Enabled = False
            FORMSolutionProgress.BTN_Pause.Enabled = False
            ShowMessage("Copy protection not found.", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.helpNone, MessageBoxDefaultButton.Button1, Nothing)

        ElseIf SolverError < 0 Then 'Non fatal error within solver
            ' Negative codes are non-fatal convergence failures. Output stays viewable except in
            ' transient XTS analysis.
            TmpString = GetErrorMessage(SolverError)
            AddMessageToIterateForm(TmpString)
            FORMSolutionProgress.Text = "Convergence Failed"
            If FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
                FORMSolutionProgress.BTN_ViewOutput.Enabled = False
            Else
                FORMSolutionProgress.BTN_ViewOutput.Enabled = True
            End If
            FORMSolutionProgress.BTN_Pause.Enabled = False
        End If

    End Sub

#End Region

End Module
