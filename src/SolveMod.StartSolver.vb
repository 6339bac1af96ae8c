' Runs one solver pass and holds the property and friction helpers the solver uses. StartSolver
' checks whether the run may start, clears earlier output and run state, and creates a new
' SolutionProgress_Form. It then either runs a silent batch solve directly or shows that form
' modally, and afterwards keeps, prints and exports the output or discards it. The run shares
' module-level state such as SolverError, History, FORMSolutionProgress and BatchMode with the
' called routines. StaticPress, Stock_f_BH, Stock_f_Duffy and T_FROM_H_Fathom are stand-alone
' calculations that read pipe and system data.
Option Compare Text
Option Strict Off
Option Explicit On

Imports EGIS.ShapeFileLib
Imports System.Windows.Forms
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing


Partial Module SolveMod


#Region " Solver.BAS Variables"


    '-----------RECOVERY---------------------






#End Region

    Sub StartSolver()
        Dim Cancel_Op As Boolean

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("In StartSolver", 0, "", 1, 0, False)
        ErrorTrap = True

        'Call these so this works correctly
        If DemoType = DemoTypeEnum.demoFactory Or DemoType = DemoTypeEnum.demoLicensed Then
            ' When DemoType is demoFactory or demoLicensed and CheckDemoOK returns 0, the run ends
            ' here, before any flag, output or form is touched.
            If CheckDemoOK(False) = 0 Then
                Exit Sub
            End If
        End If

        'This is to start the icon in screens
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Setting icons", 0, "", 1, 0, False)

        With AllJctTypeObj
            ' The counter is capped, so repeated runs stop at 10000 instead of growing without
            ' bound; for example 9999 becomes 10000 and then stays there.
            If .IconRotation < 10000 Then .IconRotation += 1
        End With

        'Save the project so we can export things to new directory
        If ToUpperAFT(ProjectName).Trim = "UNTITLED" And Not DemoType = 1 Then
            Dim Cancel As Boolean
            ' Exit Sub for cancel
            SaveProjectAsDialog(Cancel, True)
            ' SaveProjectAsDialog sets Cancel by reference, and cancelling it leaves everything as
            ' it was before the run.
            If Cancel Then
                Exit Sub
            End If
        End If


        ' The model is marked as needing its output erased before any output is cleared.
        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Clearing flags and output", 0, "", 1, 0, False)

        FORMWorkspace.UndoFlag = editEnum.EditNone

        ' SolverError is reset here, so the CANCEL_SOLVER check below can only catch a cancel set
        ' by one of the calls in between.
        SolverError = SolverErrorEnum.NO_ERRORS
        ' The cancellable clear is offered only to an interactive user who already has output; in
        ' batch mode, or with no output, a literal False is passed where the cancel flag would go.
        If Not BatchMode And OutputData.IsThereOutput Then
            Dim Cancel As Boolean
            ClearOutputWindows(True, True, True, Cancel, False)
            If Cancel Then Exit Sub
        Else
            ClearOutputWindows(True, True, False, False, False)
        End If

        MessageManager.Clear()
        If SolverError = SolverErrorEnum.CANCEL_SOLVER Then
            Exit Sub
        End If

        ' The run-completion and termination markers are zeroed so that nothing from an earlier
        ' run is read as this run's result.
        RunCompleteFlag = 0
        RunTerminatedTimeStep = 0
        RunTerminatedTime = 0

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Cleaning tag registeries", 0, "", 1, 0, False)

        ' Deleted junction and pipe tags are purged from both registers, and unused tags are
        ' cleared, before solving.
        JctTagRegister.CleanUpDeletedTags(False)
        PipeTagRegister.CleanUpDeletedTags(False)


        GSCManager.ClearAllUnusedTags()

        If (FORMMDI.NFPAMode = NFPAmodeEnum.NFPAmodeQuickEasy Or FORMMDI.NFPAMode = NFPAmodeEnum.NFPAmodeExhaustive) Then
            ' An empty group name, or a GetGroupNameIndex result of 0, counts as no NFPA group.
            ' The run is then stopped with CANCEL_SOLVER.
            If EmptyString(OutputData.NFPAGroupName) OrElse WkspGroups.GetGroupNameIndex(OutputData.NFPAGroupName, Group_Cls.grouptypeEnum.grouptypeGeneral) = 0 Then

                ShowMessage("There is no NFPA group defined. " &
                          "Please select an NFPA group from the tools menu." & vbNewLine & vbNewLine &
                          "You can disable the NFPA calculations from the Analysis menu.",
                          MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, -1, MessageBoxDefaultButton.Button1, Nothing)
                SolverError = SolverErrorEnum.CANCEL_SOLVER
                Exit Sub
            End If

        End If

        ' History gets indices 0 to 10000, 10001 elements. It is released again at the end of
        ' StartSolver.
        ReDim History(10000)

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Starting to load the Solution Progress form", 0, "", 1, 0, False)

        ' A new progress form is built for each run, and ActiveFrm records the primary window so
        ' that it can be made active again after the run.
        FORMSolutionProgress = New SolutionProgress_Form
        With FORMSolutionProgress

            .Paused = False
            .Cancelled = False

            'Delete anything that may be in the list.
            .LST_Message.Items.Clear()
            'create a reference to the FORM window that may allow Solution Progress access
            Select Case FORMMDI.PrimaryWindowActive
                Case PrimaryWindowEnum.WORKSPACE_WINDOW
                    .ActiveFrm = FORMWorkspace
                Case PrimaryWindowEnum.MODEL_DATA_WINDOW
                    .ActiveFrm = FORMInput
                Case PrimaryWindowEnum.OUTPUT_WINDOW
                    .ActiveFrm = FORMOutput
                Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
                    .ActiveFrm = FormGraphTabber
                Case PrimaryWindowEnum.VISUAL_REPORT_WINDOW
                    .ActiveFrm = FORMVisual
                Case PrimaryWindowEnum.SIZING_WINDOW
                    .ActiveFrm = FORMSizingPanel
            End Select


            StartDateAndTime = Now.ToString

            VersionRunForArchive = GetAppVersionString(0) 'Do this before it gets canceled below

            Dim ButtonClick As DialogResult
            ' There are three paths. A silent batch run calls RunSolver directly and turns
            ' SolverError into OK or Cancel, while a non-silent batch run and an interactive run
            ' both show the progress form modally and take its dialog result.
            If BatchMode Then
                If SilentBatchRun Then


                    Dim strOutPutPath As String = ""
                    RunSolver(runsolverEnum.RunBatchFile, False, strOutPutPath)


                    If SolverError = SolverErrorEnum.NO_ERRORS Then

                        ' A steady analysis passes -1 as the last ViewResults argument; every
                        ' other analysis type passes 0.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            Call ViewResults(False, True, True, -1)
                        Else
                            Call ViewResults(False, True, True, 0)
                        End If

                        ButtonClick = DialogResult.OK
                    Else
                        ButtonClick = DialogResult.Cancel
                    End If

                Else
                    ButtonClick = .ShowDialog(FORMMDI)
                End If
            Else
                ButtonClick = .ShowDialog(FORMMDI)
            End If


            ' The Excel export runs only for an interactive run that wasn't cancelled and whose
            ' recorded window is the output, visual report or graph window.
            If ButtonClick <> DialogResult.Cancel AndAlso Not BatchMode AndAlso (.ActiveFrm Is FORMOutput OrElse .ActiveFrm Is FORMVisual OrElse .ActiveFrm Is FormGraphTabber) Then
                ExcelExportMgr.ExecuteExcelExport(FORMMDI, True, False)
            End If


            ' The workspace is activated first, so the SetActiveForm call that follows really
            ' re-enters the graph window.
            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW And .ActiveFrm Is FormGraphTabber Then
                'Just going in and out of the window
                FORMMDI.SetActiveForm(FORMWorkspace)
            End If


            FORMMDI.SetActiveForm(.ActiveFrm)


            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("DlgResult = " & ButtonClick, 0, "", 1, 0, False)
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("FORMIterate.DialogResult = " & FORMSolutionProgress.DialogResult, 0, "", 1, 0, False)
            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("FORMIterate.Cancelled = " & FORMSolutionProgress.Cancelled, 0, "", 1, 0, False)


            ' Only a Cancel dialog result resets the model; the visual report window is then told
            ' its content changed.
            If ButtonClick = DialogResult.Cancel Then
                ResetModelToOnCancel()
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW And .ActiveFrm Is FORMVisual Then

                    FORMMDI.ActiveContentChanged(FORMVisual)

                End If
            End If

            If .Minimized Then Application.DoEvents()

            If Not BatchMode Then
                ' Messages are pumped until the form's auto timer stops, so timer-driven work on
                ' the form can finish before its Cancelled flag is read.
                Do While .UseTimer = True And .TIM_Auto.Enabled
                    Application.DoEvents()
                Loop
            End If


            ' The cancel state comes from the form's Cancelled property, not from ButtonClick.
            ' Cancel_Op keeps it for use after the With block.
            SolverCancelFlag = .Cancelled

            Cancel_Op = .Cancelled

        End With

        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile("Unloading the Solutions Progress form", 0, "", 1, 0, False)

        Cursor.Current = Cursors.WaitCursor

        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("Cancel_Op = " & Cancel_Op, 0, "", 1, 0, False)

        ' Output is kept only if the run wasn't cancelled and produced output. Otherwise the
        ' output flag is zeroed, the windows are cleared, and the transient output file is closed
        ' and deleted.
        If Not Cancel_Op And OutputData.IsThereOutput Then
            ArrangeFormOutput()
        Else
            OutputData.IsThereOutput = 0
            ClearOutputWindows(False, False, False, False, True)
            TransOutFile.CloseAndDeleteFile()
        End If

        If Not Cancel_Op And OutputData.IsThereOutput Then
            If Not BatchMode Then
                PrintExternal()
            Else
                ' In batch mode, setting BatchFlagConvertFiles skips printing and exporting.
                ' Otherwise the run either just prints, or exports text, prints and exports the
                ' graphs.
                If BatchFlagConvertFiles Then
                Else
                    If Not BatchFlagExportOutput Then
                        PrintBatch()
                    Else
                        Dim Path As String = CommonFiles.BuildFilePath(ProjectName, 2, 0)
                        ' The last three characters of the built path are swapped for TXT, so
                        ' "name.abc" becomes "name.TXT". A path shorter than three characters
                        ' would make Substring throw.
                        Path = Path.Substring(0, Path.Length - 3) & "TXT"

                        ExportOutput(Path, ",", Chr(34), BatchFlagExportOutput)

                        PrintBatch()

                        FORMMDI.GraphList.BatchExport(CommonFiles.BuildFilePath("", 2, 0), ProjectName)
                    End If

                End If

                ' This branch is reached only in batch mode, and only when a multi-scenario graph
                ' name is set.
                If FORMMDI.GraphList.BatchMultiScenarioGraphName <> "" And BatchMode Then

                    FORMMDI.GraphList.BatchMultiScenario()
                End If
            End If

        End If

        ' The form is marked done whether or not the run was cancelled.
        If FORMSolutionProgress IsNot Nothing Then
            FORMSolutionProgress.SolutionFormStatus = SolutionProgress_Form.solutionformEnum.solutionformDone
        End If

        ' The 10001-element History array from the start of the run is released here.
        History = Nothing

        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("Leaving StartSolver", 0, "", 1, 0, False)

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Velocity is LocalFlow/(Density*Area), and the dynamic term 0.5*Density*vel^2 is scaled by
    ''' pCon and subtracted from TotalPressure. For example, flow 10, density 2 and area 0.5 give
    ''' vel 10 and a dynamic term of 100*pCon. A zero density or area makes the velocity infinite.
    ''' </summary>
    Friend Function StaticPress(ByVal TotalPressure As Double, ByVal LocalFlow As Double, ByVal Area As Single, ByVal Density As Single) As Single
        'inputs are TotalPressure (psi), LocalFlow (lbm/s), Area (ft^2), Density (slug/ft^3)
        'output is StaticPress (psi)

        Dim vel As Single, StaticPressureTEMP As Single

        vel = CType(LocalFlow / (Density * Area), Single)  'fps
        StaticPressureTEMP = CType(TotalPressure - 0.5 * Density * vel ^ 2 * pCon, Single)

        Return StaticPressureTEMP

    End Function

    ''' <summary>
    ''' A and b are read from the global viscosity data for global-property or transient models, and
    ''' from the pipe's own data for variable-property models. Any other model type leaves them at
    ''' 0. The function returns f and also passes Re_BH and f_BH back by reference. For example,
    ''' Re_BH = 1 gives f_BH = 3.97 before the final scaling.
    ''' </summary>
    Private Function Stock_f_BH(ByRef Pipe As Integer, ByRef mdot As Double, ByRef Re_BH As Single, ByRef f_BH As Single) As Single

        'Purpose: To Calculate Darcy friction factor using the Blasius-Hariri method

        Dim f As Single, A As Single, b As Single, Velocity As Single

        With PipeObj(Pipe)
            Select Case SystemData.VariableProperties

                Case systemdataModelTypeEnum.systemdataModelTypeSteadyGlobalProps, systemdataModelTypeEnum.systemdataModelTypeTransient
                    With SystemData.ViscosityData
                        Call GetStockCoeffBH(.PulpType, A)
                        b = .Value(1)
                    End With

                Case systemdataModelTypeEnum.systemdataModelTypeSteadyVariableProps
                    With PipeObj(Pipe).ViscosityData
                        Call GetStockCoeffBH(.PulpType, A)
                        b = .Value(1)
                    End With

            End Select

            Velocity = CType(mdot / .Area / .rho, Single)  'actual pipe velocity (fps)
            Re_BH = CType(.IDFeet ^ 0.205 * Velocity * .rho / (b ^ 1.157), Single)
            f_BH = 3.97 / Re_BH ^ 1.636
            f = CType(A * f_BH * 12.6 * 16 * 0.319, Single)
        End With

        Return f

    End Function

    ''' <summary>
    ''' VMax and Vw are passed back by reference. Above Vw the function changes the pipe's
    ''' RoughnessType and uses f_factor. At or below Vw it evaluates the Duffy correlation on VALUE,
    ''' and a zero velocity makes that division blow up.
    ''' </summary>
    Private Function Stock_f_Duffy(ByRef Pipe As Integer, ByRef mdot As Double, ByRef VMax As Single, ByRef Vw As Single) As Single
        'Returns the Duffy friction factor for pipe number PIPENUM with a specified mdot.  This subroutine calls Vmax and Vw and they are the critical velocity values.

        Dim v As Single, VALUE As Single, M As Single, DIAMETER As Single, Turbulent_f As Single, Laminar_f As Single, HarrisF As Single
        Dim a As Single, c As Single, y As Single, z As Single, DC As Single, SolidsFrac As Single, Velocity As Single, NFrac As Single, TScale As Single, Exponent_Renamed As Single
        Dim m_text_temp As Single, VelocityMetric As Single, VScale As Single

        With PipeObj(Pipe)
            Select Case SystemData.VariableProperties

                Case systemdataModelTypeEnum.systemdataModelTypeSteadyGlobalProps, systemdataModelTypeEnum.systemdataModelTypeTransient
                    With SystemData.ViscosityData
                        Call GetStockCoeffDuffy(.PulpType, a, y, z, c, Exponent_Renamed, VScale)
                        m_text_temp = .value(1)
                        TScale = .value(2)
                    End With

                Case systemdataModelTypeEnum.systemdataModelTypeSteadyVariableProps
                    With PipeObj(Pipe).ViscosityData
                        Call GetStockCoeffDuffy(.PulpType, a, y, z, c, Exponent_Renamed, VScale)
                        m_text_temp = .value(1)
                        TScale = .value(2)
                    End With

            End Select

            DIAMETER = CType(.IDFeet / 0.328084, Single)
            ' A negative TScale means it is derived from temperature: Rankine is converted to
            ' Celsius and TScale = 1 + (35 - T)/100. For example, 25 °C gives 1.1.
            If TScale < 0 Then
                Dim TempMetric As Double
                TempMetric = CDbl(.OutputTemperatureStag(TopOrLeft)) / 1.8 - 273.15
                TScale = CType(1 + (35 - TempMetric) / 100, Single)
            End If

            v = CType(mdot / .Area / .rho, Single)  'actual pipe velocity (fps)
            ' The pipe velocity is converted from ft/s to m/s so that it can be compared with VMax
            ' and Vw.
            VelocityMetric = CType(v / 3.28084, Single)

            VMax = CType(VScale * (m_text_temp ^ Exponent_Renamed), Single)
            Vw = CType(1.22 * m_text_temp ^ 1.4, Single)

            'If velocity is greater than the critical velocity

            If VelocityMetric > Vw Then

                'Use Chen's Friction Factor
                If .eps(slnIgnore) > 0.0 Then
                    .RoughnessType = roughnessEnum.roughnessChen
                Else
                    .RoughnessType = roughnessEnum.roughnessCommercialSteelTurbulentOnly
                End If

                ' The result is assigned to the function name, so this branch returns whatever
                ' f_factor gives.
                Stock_f_Duffy = f_factor(Pipe, mdot, dCallersF, True)

            Else
                VALUE = MIN_DR(VelocityMetric, VMax)

                Turbulent_f = CType(TScale * c * (VALUE ^ y) * (m_text_temp ^ a) * (DIAMETER ^ z), Single)

                ' The turbulent value is converted to a friction factor through 2*D*g/v^2, with g
                ' = 32.17404 ft/s^2, and then divided by 100.
                Stock_f_Duffy = CType(Turbulent_f * (2 * (.IDFeet * 32.17404)) / (v ^ 2) / 100, Single)

            End If

        End With

    End Function

    ''' <summary>
    ''' Fluid types 1 and 5 are solved by fixed-point iteration of T = (h - href)/cp(T) + Tref.
    ''' Types 2 to 4, 6 and 7 are delegated to property libraries, with 6 and 7 making the same
    ''' RefProp call. Any other type returns 0.
    ''' </summary>
    Private Function T_FROM_H_Fathom(ByRef LocalEnthalpy As Single, ByRef P1 As Double, Optional ByRef FluidIndex As Integer = 1) As Single

        Dim T_FROM_H As Single    'Absolute temperature (K)
        Dim CPNow As Single         'current specific heat
        Dim Count As Integer        'number of iterations
        Dim TOld As Single        'prior estimate of temperature
        Dim Err As Single       'convergence criteria
        Dim TempFactor As Single  ' scaling used if nonconvergence occurs with standard temp calcs

        Select Case SystemData.ProjectFluid(FluidIndex).FluidType

            Case 1, 5 'Incompressible, Real Gas

                Err = 0.0001
                T_FROM_H = RefTemp(FluidIndex)
                CPNow = Solver3.CP_Fathom(T_FROM_H, P1, FluidIndex)

                TOld = 0.0
                Count = 1

                'There exist cases when the temp does not change
                'and we end in infinit loop
                While Math.Abs((T_FROM_H - TOld) / T_FROM_H) < Err = False And Count <= 500

                    TOld = T_FROM_H

                    CPNow = Solver3.CP_Fathom(T_FROM_H, P1, FluidIndex)
                    T_FROM_H = CType(((LocalEnthalpy - RefEnthalpy(FluidIndex)) / CPNow) + RefTemp(FluidIndex), Single)
                    Count = Count + 1
                End While

                ' After 500 undamped passes, each step moves only a tenth of the way toward the
                ' new estimate. For example, TOld 300 and TNow 310 give 301.
                If Count > 500 Then
                    'use linear extrapolation with smaller step size if previous calcs did not converge
                    Count = 1
                    TempFactor = 0.1
                    Err = 0.00001
                    While Math.Abs((T_FROM_H - TOld) / T_FROM_H) < Err = False And Count <= 5000

                        TOld = T_FROM_H

                        CPNow = Solver3.CP_Fathom(T_FROM_H, P1, FluidIndex)
                        Dim TNow As Single = CType(((LocalEnthalpy - RefEnthalpy(FluidIndex)) / CPNow) + RefTemp(FluidIndex), Single)
                        T_FROM_H = CType(TempFactor * (TNow - TOld) + TOld, Single)
                        Count = Count + 1

                    End While
                    ' If 5000 damped passes still don't converge, SolverError is set, but the last
                    ' estimate is still returned.
                    If Count > 5000 Then
                        SolverError = SolverErrorEnum.TEMPERATURE_FROM_ENTHALPY_ERROR
                    End If
                End If

            Case 2, 3 'Ideal Gas, Mixed Ideal Gas

                T_FROM_H = ChempakPropertyFromP_Any(1, 3, P1, CDbl(LocalEnthalpy))

            Case 4 'Steam

                T_FROM_H = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcEnthalpy, stmcalcPropEnum.stmcalcTemperature, P1, CDbl(LocalEnthalpy), -1, True, FluidIndex)

            Case 6 'RefProp Mixed

                T_FROM_H = RefProp.GetT_FromPh(P1, LocalEnthalpy, SystemData.ProjectFluid(FluidIndex).RefPropComposition, SystemData.ChempakPhase, False, "")

            Case 7 'ChemPak

                T_FROM_H = RefProp.GetT_FromPh(P1, LocalEnthalpy, SystemData.ProjectFluid(FluidIndex).RefPropComposition, SystemData.ChempakPhase, False, "")


        End Select

        Return T_FROM_H

    End Function

End Module
