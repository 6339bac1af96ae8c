Option Strict Off
Option Explicit On

Partial Module SolveMod

    Private Function ChempakTempFromP_Any(ByVal KnownStateType As Integer, ByRef Known As Double, ByVal PKnown As Double) As Double

        'This program calculates the temperature for a state using the known pressure
        'and pressure for that state is higher than 3000 psia.

        'KnownStateType ---> 3=Dens 4=Volume 5=U 6=H 7=S 8=F 9=G 10=Q 1=T 2=P

        Dim PV As Boolean

        Dim TGuess As Double
        Dim KnownGuess As Double
        Dim HTemp(3) As Double
        Dim KnownTemp(3) As Double
        Dim DegreeOfFit As Integer
        Dim NumberOfPoints As Integer
        Dim C(4) As Double 'Contains the 3 coefficents for the curve fit equation, (Known = C(0)+C(1)*HTemp+C(2)*HTemp^2)
        Dim ErrorNumber As Integer
        Dim TCurvefit As Double
        Dim KnownCalc As Double
        Dim Iterations As Integer
        Dim LastTCurveFit As Double
        Dim MaxError As Single
        Dim DeltaH As Double
        Dim QNeg As Boolean
        Dim ISwap As Double
        PV = True
        ' A nonpositive pressure is replaced with 14.7. PKnown is ByVal, so the caller's value is
        ' unchanged.
        If PKnown <= 0 Then PKnown = 14.7
        DeltaH = 25
        If ComponentData.SystemData.InterpolationAccuracy = 2 Then
            MaxError = 0.00001 'For high accuracy runs
        Else
            MaxError = 0.0001 'For medium accuracy runs
        End If
        ' Three points give a quadratic fit.
        NumberOfPoints = 3 'the curve order is one less than the number of points
        DegreeOfFit = 2

        'Determine an estimated temperature for the vapor
        If (PureFluidIR(1) > 600 And PureFluidIR(1) < 755) Then
            'Hydrocarbon  - the estimate is a high value since the vapor line begins to dip
            TGuess = Chempak.AFTGetChempakPropertyPT(1, PKnown, 1, -1, ErrorNumber, 0, True, 1)
        Else
            'Water or halogen
            TGuess = Chempak.AFTGetChempakPropertyPT(1, PKnown, 0, -1, ErrorNumber, 0, True, 1)
        End If

        ' Error 4 falls back to a 560 start and any other error to 750. The known property is then
        ' evaluated at that temperature.
        If ErrorNumber = 4 Then
            TGuess = 560
            KnownGuess = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, TGuess, 0, ErrorNumber, 0, True, 1)
        ElseIf ErrorNumber > 0 Then
            TGuess = 750
            KnownGuess = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, TGuess, 0, ErrorNumber, 0, True, 1)
        Else
            KnownGuess = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, 0, -1, ErrorNumber, 0, True, 1)
        End If

        '***Determine the temperature range (3 values separated by DeltaH or 25 F)***
        If Known > KnownGuess Then
            'Liquid interpolation
            DeltaH = 10 '*** Added because small enthalpies have trouble solving
            ' Example: TGuess 560 gives points 560, 565 and 570.
            HTemp(1) = TGuess
            HTemp(3) = HTemp(1) + DeltaH
            HTemp(2) = CommonNumbers.Avg_D(HTemp(1), HTemp(3))
            KnownTemp(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(1), 0, ErrorNumber, 0, True, 1)
            KnownTemp(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(2), 0, ErrorNumber, 0, True, 1)
            KnownTemp(3) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(3), 0, ErrorNumber, 0, True, 1)
            ' Steps upward 10 at a time until Known falls below KnownTemp(3). There is no step
            ' limit. Only reaching the bracket or a property error on the new point ends it, and
            ' an error returns 100.
            While Known > KnownTemp(3)
                ' The old upper point becomes the lower one. HTemp(2) is left stale here and
                ' recomputed after LocateHPointsDone.
                KnownTemp(1) = KnownTemp(3)
                HTemp(1) = HTemp(3)
                HTemp(3) = HTemp(3) + DeltaH
                KnownTemp(3) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(3), 0, ErrorNumber, 0, True, 1)
                If ErrorNumber > 0 Then
                    WriteLog()
                    SolverError = SolverErrorEnum.ENTHALPY_INTERPOLATION
                    Return 100
                End If
            End While
        Else 'Vapor Interpolation to the left of the vapor dome
            ' Example: TGuess 750 with DeltaH 25 gives points 715, 727.5 and 740.
            HTemp(3) = TGuess - 10
            HTemp(1) = HTemp(3) - DeltaH
            HTemp(2) = CommonNumbers.Avg_D(HTemp(1), HTemp(3))
            KnownTemp(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(1), 0, ErrorNumber, 0, True, 1)
            KnownTemp(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(2), 0, ErrorNumber, 0, True, 1)
            KnownTemp(3) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(3), 0, ErrorNumber, 0, True, 1)
            ' Known already lies between the upper point and the estimate, so the bracket becomes
            ' TGuess-10 to TGuess and no marching is needed.
            If Known > KnownTemp(3) Then
                'continue interpolation with the following parameters
                KnownTemp(1) = KnownTemp(3)
                HTemp(1) = HTemp(3)
                KnownTemp(3) = KnownGuess
                HTemp(3) = TGuess
                GoTo LocateHPointsDone
            End If
            'Decrease temperature further to get into the liquid range
            QNeg = False
            ' Steps downward 25 at a time until Known exceeds KnownTemp(1).
            While Known <= KnownTemp(1)
                KnownTemp(3) = KnownTemp(1)
                HTemp(3) = HTemp(1)
                HTemp(1) = HTemp(1) - DeltaH
                KnownTemp(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(1), 0, ErrorNumber, 0, True, 1)
                ' The first error 1 jumps once to CP_LowTemp. A later error 1 falls through to the
                ' general error exit and returns 100.
                If ErrorNumber = 1 And QNeg = False Then
                    'Skip pressures above saturation and solve for only liquid portion of density curve
                    QNeg = True
                    HTemp(1) = CP_LowTemp
                    KnownTemp(1) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(1), 0, ErrorNumber, 0, True, 1)
                ElseIf ErrorNumber > 0 Then
                    WriteLog()
                    SolverError = SolverErrorEnum.ENTHALPY_INTERPOLATION
                    Return 100
                End If
            End While
        End If

LocateHPointsDone:
        '*** Solve for temperature using estimate ***

        HTemp(2) = CommonNumbers.Avg_D(HTemp(1), HTemp(3))
        ' Marching leaves the midpoint stale, so it is rebuilt here from the final bracket.
        KnownTemp(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(2), 0, ErrorNumber, 0, True, 1)

        ' Equal end values would make the fit degenerate, so the midpoint temperature is used as
        ' the answer.
        If KnownTemp(1) = KnownTemp(3) Then
            TCurvefit = HTemp(2)
        Else
            Iterations = 0
            Do
                Iterations = Iterations + 1
                'Trap the answer from T curve fit
                LastTCurveFit = TCurvefit

                'Solve for the best fit curve
                CommonNumbers.PolynomialCurveFitD(KnownTemp, HTemp, NumberOfPoints, DegreeOfFit, C)
                ' The fit maps the known property to temperature, so evaluating it at Known gives
                ' the temperature directly.
                TCurvefit = C(0) + C(1) * Known + C(2) * Known ^ 2
                KnownCalc = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, TCurvefit, 0, ErrorNumber, 0, True, 1)

                If PV = True Then
                    'Inverse Interpolate if known value is lower
                    If KnownCalc < KnownTemp(2) Then
                        KnownTemp(3) = KnownTemp(2)
                        HTemp(3) = HTemp(2)
                    ElseIf KnownCalc > KnownTemp(2) Then 'higher
                        KnownTemp(1) = KnownTemp(2)
                        HTemp(1) = HTemp(2)
                    Else
                        ' An exact hit on the middle value forces the temperature-change test to
                        ' pass.
                        LastTCurveFit = TCurvefit
                    End If
                Else
                    If KnownCalc < KnownTemp(2) Then
                        KnownTemp(3) = KnownTemp(2)
                        HTemp(1) = HTemp(2)
                    ElseIf KnownCalc > KnownTemp(2) Then
                        KnownTemp(1) = KnownTemp(2)
                        HTemp(3) = HTemp(2)
                    Else
                        LastTCurveFit = TCurvefit
                    End If
                End If
                'In case the plotpoints fall after each other
                If HTemp(1) > HTemp(3) Then WriteLog()

                ' A collapsed bracket forces both parts of the exit test to pass on this
                ' iteration.
                If KnownTemp(1) = KnownTemp(3) Then
                    LastTCurveFit = TCurvefit
                    KnownCalc = Known
                ElseIf KnownCalc = KnownTemp(3) Or KnownCalc = KnownTemp(1) Then
                    'If curve plot fails to push toward correct temp, do division approach for the known points plotted
                    'the extremes will be moved automatically to the point of the best fit curve, but the best fit curve gets
                    'divided by half to wiggle closer
                    HTemp(2) = CommonNumbers.Avg_D(HTemp(1), HTemp(3))
                    KnownTemp(2) = Chempak.AFTGetChempakPropertyPT(KnownStateType, PKnown, HTemp(2), 0, ErrorNumber, 0, True, 1)
                    TCurvefit = HTemp(2)
                    KnownCalc = KnownTemp(2)
                Else
                    'Move the straight points toward the best fit curve
                    HTemp(2) = TCurvefit
                    KnownTemp(2) = KnownCalc
                End If

                ' Keeps HTemp(1) < HTemp(2) < HTemp(3), swapping each temperature together with
                ' its property value so the pairs stay matched.
                If HTemp(1) > HTemp(2) Then
                    'If the order of the points was disrupted, reorder
                    ISwap = HTemp(2)
                    HTemp(2) = HTemp(1)
                    HTemp(1) = ISwap
                    ISwap = KnownTemp(2)
                    KnownTemp(2) = KnownTemp(1)
                    KnownTemp(1) = ISwap
                ElseIf HTemp(2) > HTemp(3) Then
                    'If the order of the points was disrupted, reorder
                    ISwap = HTemp(2)
                    HTemp(2) = HTemp(3)
                    HTemp(3) = ISwap
                    ISwap = KnownTemp(2)
                    KnownTemp(2) = KnownTemp(3)
                    KnownTemp(3) = ISwap
                End If

            Loop Until (((Math.Abs((Known - KnownCalc) / Known) < MaxError) Or (Math.Abs(Known - KnownCalc) < 0.01)) And Math.Abs((TCurvefit - LastTCurveFit) / TCurvefit) < MaxError) Or Iterations > 1000
            ' After 1000 iterations the last fitted temperature is still returned. Only
            ' SolverError records the failure.
            If Iterations > 1000 Then
                SolverError = SolverErrorEnum.ENTHALPY_INTERPOLATION
            End If
        End If

        ' The early Return 100 exits skip TemperatureLimit. Only this path applies it.
        Return TemperatureLimit(TCurvefit)

    End Function

    Private Function XStream_ChempakTempFromP_Any(ByVal KnownStateType As Integer, ByRef Known As Double, ByVal PKnown As Double) As Double


    End Function

    ''' <summary>
    ''' Loads the current scenario's archived output into the solver and displays it. When the
    ''' scenario has no data it returns without changing IsThereOutput.
    ''' </summary>
    Friend Sub DisplayArchiveData()

        Dim dbg As String
        Dim dbg2 As String

        ' Cleared first so the UNARCHIVE_ERROR check below reflects only this load.
        SolverError = SolverErrorEnum.NO_ERRORS

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg = "Current Scenario = " + ComponentData.ScenarioMgr.CurrentPathName
            WriteDebugLineToFile(dbg)
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg2 = "Current Scenario = " & CStr(ComponentData.ScenarioMgr.CurrentNumber)
            WriteDebugLineToFile(dbg2)
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg = "Current Scenario data exists " & CStr(ComponentData.ScenarioMgr.DoesCurrentHaveDataAvailable)
            WriteDebugLineToFile(dbg)
        End If

        If ComponentData.ScenarioMgr.DoesCurrentHaveDataAvailable = False Then
            Return  'the current scenario has no output data.  Look to see if any is available for other scenarios
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg2 = "Unarchiving Output"
            WriteDebugLineToFile(dbg2)
        End If
        ComponentData.ScenarioMgr.UnarchiveOutput()

        'Load special junctions and solve for them if necessary
        If SpecialJctsInModel Then
            ' All special junctions are marked before the subset to be solved, and both must be
            ' set before DetermineLegStatus runs.
            SetModelStatus(False, False, False)    'All Special Junctions
            SetModelStatus(True, False, True)    'Special Junctions to be solved

            DetermineLegStatus()  'Solve Special Junctions.
            ComponentData.ScenarioMgr.UnarchiveOutput(1, True)
        End If

        ' Checked after both unarchive calls. Either one can leave this error.
        If SolverError = SolverErrorEnum.UNARCHIVE_ERROR Then
            ComponentData.OutputData.IsThereOutput = 0
            Exit Sub
        End If

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg = "Calling ReadArchiveDataIntoSolver"
            WriteDebugLineToFile(dbg)
        End If

        ReadArchiveDataIntoSolver()

        ' Must follow ReadArchiveDataIntoSolver because it uses the tank levels just loaded.
        If NumFiniteTanks > 0 Then
            'Update the non-reference tank pressures, based upon the current tank levels from solving
            UpdateTankNonRefPressure()
        End If

        ComponentData.OutputData.IsThereOutput = True

        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                dbg2 = "Calling UnarchiveGSCVariableData"
                WriteDebugLineToFile(dbg2)
            End If
            ComponentData.ScenarioMgr.ActiveScenario.UnarchiveGSCVariableData()
            For DummyIter As Integer = 1 To GSCManager.NumVariables
                If GSCManager.VariableObj(DummyIter).Apply = True Then
                    If GSCManager.VariableObj(DummyIter).ObjectType = VariableObjectType.OBJECT_PIPE And GSCManager.VariableObj(DummyIter).ParameterType = PipeJctParameter.PIPE_PROPERTIES Then
                        CalcPipeJctEnergy(False) 'refill the denominator for the enthalpy unit change (not refilled when goal seek pipe is changed)
                    End If
                End If
            Next DummyIter

            If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
                dbg = "Calling UnarchiveGSCGoalData"
                WriteDebugLineToFile(dbg)
            End If
            ComponentData.ScenarioMgr.ActiveScenario.UnarchiveGSCGoalData()
        End If

        If CodeBase.GlobalDeclarations.IsAutomatedSizingUsedAny Then CodeBase.Optimization_Mod.CheckCostReportConsistency()

        ' Any error set since the start is replaced here. The only outcome carried forward is
        ' whether Done was pressed.
        SolverError = SolverErrorEnum.NO_ERRORS

        If RunCompleteFlag = 1 Then
            SolverError = SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT
        Else
            SolverError = SolverErrorEnum.NO_ERRORS
        End If

        ' Set before ViewResults so the display sees the data as archived.
        OutputDataFromArchive = True

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg2 = "Calling ViewResults"
            WriteDebugLineToFile(dbg2)
        End If
        ViewResults(True, False)

        If GeneralDebugFlag = gendebugEnum.gendebugStatup Then
            dbg = "Calling ArrangeOutputForm"
            WriteDebugLineToFile(dbg)
        End If
        Output_Mod.ArrangeFormOutput()

    End Sub

    ''' <summary>
    ''' Returns the output-table row for an object in the current scenario. Pipe, optimization and
    ''' slurry tables are keyed by pipe number, and the other tables by junction number. Any other
    ''' ObjType returns 0.
    ''' </summary>
    Private Function GetMSOutputRowFromObjIndex(ByRef ObjType As objtypesEnum, ByRef ObjIndex As Integer) As Integer
        Dim RowReturned As Integer = 0

        Select Case ObjType
            Case objtypesEnum.objtypePipe
                RowReturned = MSPipeOutput.GetRowFromTag(GlobalDeclarations.PipeObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypeJct
                RowReturned = MSJctOutput.GetRowFromTag(GlobalDeclarations.JctObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypePumpSummary
                RowReturned = MSPumpSumOutput.GetRowFromTag(GlobalDeclarations.JctObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypeValveSummary
                RowReturned = MSValveSumOutput.GetRowFromTag(GlobalDeclarations.JctObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypeHexSummary
                RowReturned = MSHexSumOutput.GetRowFromTag(GlobalDeclarations.JctObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypeTankSummary
                RowReturned = MSTankSumOutput.GetRowFromTag(GlobalDeclarations.JctObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypePipeOptOutput  'added for Optimization
                RowReturned = MSOptPipeOutput.GetRowFromTag(GlobalDeclarations.PipeObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
            Case objtypesEnum.objtypeSlurryOutput  'added for slurry
                RowReturned = MSSlurryOutput.GetRowFromTag(GlobalDeclarations.PipeObj(ObjIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
        End Select

        Return RowReturned
    End Function

End Module
