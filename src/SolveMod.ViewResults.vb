Option Compare Text

Partial Friend Module SolveMod

    '//*****************************************************************************
    '// Name: ViewResults
    '//
    '// Description:
    '//         This procedure opens the Output Window and sets up the display of
    '//         results for the active Branch.
    '//
    '//*****************************************************************************
    Friend Sub ViewResults(ByRef FromArchiveData As Boolean, ByRef CallFromRun As Boolean, Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        ' Raised for the whole load. It is lowered at the normal end and on the error path.
        FORMOutput.LoadingResults = True

        ' //*** WARNING:  Because these variables are global, it necessary explicity
        ' //***           to declare them here or they will not be defined when
        ' //***           a temporary output file is reopened for viewing
        Dim VIEW_MaxTime As Integer
        Dim VIEW_SaveFrequency As Integer
        Dim VIEW_StartTime As Single
        Dim VIEW_DTime As Single

        ''//Scenario Output
        Dim TransientTwoPhaseFileCurrent As Boolean
        Dim MultiScenErrorCode As GlobalDeclarations.MultiScenErrorEnum
        Dim NumIndex As Integer
        Dim ErrMessage As String
        Dim PDFActive As Boolean
        PDFActive = False
        ' PDFActive makes batch runs perform the display steps as well. It is True when saving
        ' a PDF or the output report file, which are written from the output window, or when
        ' exporting output while not converting files. Converting alone leaves it False.
        If BatchMode Then
            If BatchFlagSavePDFFile Or BatchFlagSaveOutputFile Then
                PDFActive = True 'SAVE PDF FILE SO SET VARIABLE.
            Else
                If BatchFlagConvertFiles Then 'FATHOMVIEWER NEEDS TO WORK THROUGH THIS NOW.
                    'just fall through
                Else
                    If Not BatchFlagExportOutput Then
                        'just fall through
                    Else
                        PDFActive = True
                    End If
                End If
            End If
        End If

        ' //----- Set slurry output parameters -----
        If Workspace_Mod.SlurryMode() = slurrymodeEnum.slurrymodeSettling And
           Not BatchMode Then
            ' Both the steady and the transient slurry parameter sets are updated, and only in
            ' settling slurry mode outside batch runs.
            Output_Mod.ChangeSlurryOutputParameters(SlurryOutputParams)
            Output_Mod.ChangeSlurryOutputParameters(SlurryTransOutputParams)
        End If

        '    /******************************************************************************/
        '    /****             Set up the transient output step range                      *****/
        '    /******************************************************************************/
        If Not BatchMode Then
            ' DoEvents lets the status text repaint before the longer steps that follow.
            FORMMDI.displayStatus("Preparing Output -- Setting Up Scenario Information") : Application.DoEvents()
        End If

        If OutputData.MultiScenDisplay = 1 And
           Not BatchMode Then
            If Not SetupOutput Then
                ' Without setup, the files already set up for the multi-scenario view are
                ' reopened and the scenario arrays are kept.
                Call OpenMSOutputFiles()
            Else
                'clear the array of multiscen file objects
                TransOutFile.CloseFile(False)
                ClearMSOutputParams()
                ' File slots are filled at MSOutputNumScenarios + 1 before the count is
                ' raised. A rejected file is closed and its slot is reused by the next
                ' attempt. Sizing to NumScenarios + 1 leaves room for the extra
                ' current-scenario entry in Both mode.
                ReDim MSOutputTransFile(ScenarioMgr.NumScenarios + 1)

                Select Case FORMMDI.AnalysisType
                    Case analysisTypeEnum.analysisTypeSteady
                        TransientTwoPhaseFileCurrent = True
                        ' TimeStep is ByRef, so this assignment and the ones below change the
                        ' caller's variable as well. Steady results always use -1.
                        TimeStep = -1
                    Case analysisTypeEnum.analysisTypeTransientXTS
                        TransientTwoPhaseFileCurrent = False
                        If TimeStep = -1 Then
                            If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                                ' The step is taken from whichever window is primary, so both
                                ' views stay on the same time step.
                                TimeStep = FORMVisual.CurrentStep
                            Else
                                TimeStep = FORMOutput.CurrentStep
                            End If
                        End If
                        With TransientControl
                            ' These values are only filled for transient XTS runs. They are
                            ' what CheckMultiScenFile compares every scenario file against.
                            VIEW_MaxTime = .TotalTimeSteps
                            VIEW_SaveFrequency = .Frequency
                            VIEW_StartTime = .StartTimeSeconds
                            VIEW_DTime = .TimeStepSeconds
                        End With
                End Select

                'determine scenarios active for multi scen output
                If ScenarioMgr.MSOutputDispCurrent = ScenarioManager.outscenDispCurrentEnum.outscenDispCurrentFirst Or
                   ScenarioMgr.MSOutputDispCurrent = ScenarioManager.outscenDispCurrentEnum.outscenDispCurrentBoth Then
                    ' The current scenario is opened before the list loop so that it lands in
                    ' slot 1. The Both-mode branch below relies on slot 1 holding it.
                    MSOutputTransFile(MSOutputNumScenarios + 1) = New TransientOutputFile()
                    ' Reset to None so that steady files, which skip the time check, count as
                    ' accepted.
                    MultiScenErrorCode = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNone
                    MSOutputTransFile(MSOutputNumScenarios + 1).OpenFile(TransientTwoPhaseFileCurrent, ScenarioMgr.CurrentNumber, False)
                    If MSOutputTransFile(MSOutputNumScenarios + 1).FileIsOpen Then
                        If Not TransientTwoPhaseFileCurrent Then
                            ' Only transient files are checked against the shared time
                            ' settings read from TransientControl. A mismatch rejects the
                            ' whole scenario.
                            MultiScenErrorCode = MSOutputTransFile(MSOutputNumScenarios + 1).CheckMultiScenFile(VIEW_MaxTime, VIEW_SaveFrequency, VIEW_StartTime, VIEW_DTime)
                        End If
                        If MultiScenErrorCode = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNone Then
                            MSOutputNumScenarios = MSOutputNumScenarios + 1
                            ReDim Preserve MSOutputScenarioIndex(0 To MSOutputNumScenarios)
                            ReDim Preserve MSOutputScenarioColor(0 To MSOutputNumScenarios)
                            ReDim Preserve MSOutputTransFileIndex(0 To MSOutputNumScenarios)
                            ReDim Preserve MSOutputMsgManager(0 To MSOutputNumScenarios)
                            MSOutputMsgManager(MSOutputNumScenarios) = New MessageMgr()
                            With ScenarioMgr
                                MSOutputScenarioIndex(MSOutputNumScenarios) = .CurrentNumber
                                ' The colour is looked up through the current scenario's order
                                ' number, because its position in the scenario list is not
                                ' known at this point.
                                MSOutputScenarioColor(MSOutputNumScenarios) = .MSOutputScenarioColor(.GetMSOutputScenarioOrderNumber(.CurrentNumber))
                            End With
                            MSOutputTransFileIndex(MSOutputNumScenarios) = MSOutputNumScenarios
                        Else
                            MSOutputTransFile(MSOutputNumScenarios + 1).CloseFile(False)
                        End If
                    Else
                        ' A file that fails to open is reported as NoOutputFile against the
                        ' current scenario's list entry.
                        MultiScenErrorCode = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNoOutputFile
                    End If
                    ' Records the result on the first list entry that matches the current
                    ' scenario. This includes None when the open succeeded.
                    For NumIndex = 1 To ScenarioMgr.NumMSOutputScenarios
                        If ScenarioMgr.MSOutputScenarioIndex(NumIndex) = ScenarioMgr.CurrentNumber Then
                            ScenarioMgr.MSOutputScenarioError(NumIndex) = MultiScenErrorCode
                            Exit For
                        End If
                    Next
                End If

                For NumIndex = 1 To ScenarioMgr.NumMSOutputScenarios
                    'open all output files for multi scen output except for one already opened
                    '    'for the current scenario, which is opened first
                    MultiScenErrorCode = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNone
                    ' In First mode the current scenario was opened above, so its list entry
                    ' is skipped here.
                    If ScenarioMgr.MSOutputScenarioIndex(NumIndex) = ScenarioMgr.CurrentNumber And
                       ScenarioMgr.MSOutputDispCurrent = ScenarioManager.outscenDispCurrentEnum.outscenDispCurrentFirst Then
                    Else
                        ' This needs MSOutputNumScenarios > 0. If the current scenario failed
                        ' to open earlier, the count is still 0 and control falls to the Else,
                        ' which attempts a normal open for this entry.
                        If ScenarioMgr.MSOutputScenarioIndex(NumIndex) = ScenarioMgr.CurrentNumber And
                           ScenarioMgr.MSOutputDispCurrent = ScenarioManager.outscenDispCurrentEnum.outscenDispCurrentBoth And
                           MSOutputNumScenarios > 0 Then
                            If MSOutputScenarioIndex(1) = ScenarioMgr.CurrentNumber Then ' The current is the only one open
                                MSOutputTransFile(MSOutputNumScenarios + 1) = New TransientOutputFile()
                                MSOutputNumScenarios = MSOutputNumScenarios + 1
                                ReDim Preserve MSOutputScenarioIndex(0 To MSOutputNumScenarios)
                                ReDim Preserve MSOutputScenarioColor(0 To MSOutputNumScenarios)
                                ReDim Preserve MSOutputTransFileIndex(0 To MSOutputNumScenarios)
                                ReDim Preserve MSOutputMsgManager(0 To MSOutputNumScenarios)
                                MSOutputMsgManager(MSOutputNumScenarios) = New MessageMgr()
                                MSOutputScenarioIndex(MSOutputNumScenarios) = ScenarioMgr.MSOutputScenarioIndex(NumIndex)
                                MSOutputScenarioColor(MSOutputNumScenarios) = ScenarioMgr.MSOutputScenarioColor(NumIndex)
                                MSOutputTransFileIndex(MSOutputNumScenarios) = MSOutputNumScenarios
                                ' In Both mode the current scenario appears twice. Its second
                                ' entry reuses the file object already opened in slot 1
                                ' instead of opening the file again, but it takes its own
                                ' colour from its position in the list.
                                MSOutputTransFile(MSOutputNumScenarios) = MSOutputTransFile(1) 'bring this scen. up to date
                            End If
                        Else
                            MSOutputTransFile(MSOutputNumScenarios + 1) = New TransientOutputFile()
                            MSOutputTransFile(MSOutputNumScenarios + 1).OpenFile(TransientTwoPhaseFileCurrent, ScenarioMgr.MSOutputScenarioIndex(NumIndex), False)
                            If MSOutputTransFile(MSOutputNumScenarios + 1).FileIsOpen Then
                                If Not TransientTwoPhaseFileCurrent Then
                                    MultiScenErrorCode = MSOutputTransFile(MSOutputNumScenarios + 1).CheckMultiScenFile(VIEW_MaxTime, VIEW_SaveFrequency, VIEW_StartTime, VIEW_DTime)
                                End If
                                If MultiScenErrorCode = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNone Then
                                    MSOutputNumScenarios = MSOutputNumScenarios + 1
                                    ReDim Preserve MSOutputScenarioIndex(0 To MSOutputNumScenarios)
                                    ReDim Preserve MSOutputScenarioColor(0 To MSOutputNumScenarios)
                                    ReDim Preserve MSOutputTransFileIndex(0 To MSOutputNumScenarios)
                                    ReDim Preserve MSOutputMsgManager(0 To MSOutputNumScenarios)
                                    MSOutputMsgManager(MSOutputNumScenarios) = New MessageMgr()
                                    MSOutputScenarioIndex(MSOutputNumScenarios) = ScenarioMgr.MSOutputScenarioIndex(NumIndex)
                                    MSOutputScenarioColor(MSOutputNumScenarios) = ScenarioMgr.MSOutputScenarioColor(NumIndex)
                                    MSOutputTransFileIndex(MSOutputNumScenarios) = MSOutputNumScenarios
                                Else
                                    MSOutputTransFile(MSOutputNumScenarios + 1).CloseFile(False)
                                End If
                                ' Every opened entry gets its result written, including None,
                                ' so a stale error from a previous call is overwritten.
                                ScenarioMgr.MSOutputScenarioError(NumIndex) = MultiScenErrorCode
                            Else
                                ScenarioMgr.MSOutputScenarioError(NumIndex) = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNoOutputFile
                            End If
                        End If
                    End If  'NumIndex <> ScenarioMgr.CurrentNumber
                Next

            End If

        Else        'the general case, not in single scenario mode
            'for multiple timesteps and/or not for comparisons

            If Not SetupOutput Then

                ' Reopen path with no grid setup. It relies on slot 1 having been created by
                ' an earlier call with SetupOutput True.
                MSOutputTransFile(1).OpenFile(False, ScenarioMgr.CurrentNumber, False)
                If Not MSOutputTransFile(1).FileIsOpen Then
                    'if openfile failed
                    GoTo ErrorOutput
                End If

            Else

                ClearMSOutputParams()

                MSOutputNumScenarios = 1
                ' ReDim without Preserve drops every file object from a previous
                ' multi-scenario setup. Slot 0 is never used.
                ReDim MSOutputTransFile(1)
                'Create the file
                MSOutputTransFile(MSOutputNumScenarios) = New TransientOutputFile()
                ReDim Preserve MSOutputScenarioIndex(0 To MSOutputNumScenarios)
                ReDim Preserve MSOutputScenarioColor(0 To MSOutputNumScenarios)
                ReDim Preserve MSOutputTransFileIndex(0 To MSOutputNumScenarios)
                ReDim Preserve MSOutputMsgManager(0 To MSOutputNumScenarios)
                MSOutputMsgManager(MSOutputNumScenarios) = New MessageMgr()
                MSOutputScenarioIndex(1) = ScenarioMgr.CurrentNumber
                MSOutputTransFileIndex(1) = 1
                ScenarioMgr.MSOutputScenarioError(1) = GlobalDeclarations.MultiScenErrorEnum.multiscenerrorNone
                Select Case FORMMDI.AnalysisType
                    Case analysisTypeEnum.analysisTypeSteady
                        MSOutputTransFile(1).OpenFile(True, -1, False)
                        TimeStep = -1
                    Case analysisTypeEnum.analysisTypeTransientXTS
                        ' Only a failed transient open is sent to the error exit here.
                        MSOutputTransFile(1).OpenFile(False, -1, False)
                        If Not MSOutputTransFile(1).FileIsOpen Then
                            GoTo ErrorOutput
                        End If
                        If TimeStep = -1 Then
                            ' In single-scenario mode the step always comes from the output
                            ' window.
                            TimeStep = FORMOutput.CurrentStep
                        End If
                End Select

                ' TransOutFile becomes an alias of slot 1, so closing TransOutFile later
                ' closes this same file.
                TransOutFile = MSOutputTransFile(1)

            End If

        End If

        ' //*** Perform the following calculations only if we are setting up
        ' //*** the grid display.
        If SetupOutput Then
            ' Deltas, visual report clearing and table name ordering are done only on a full
            ' setup.
            CalcFinalDT() ' //*** Set the final deltas for output purposes

            ' //*** Perform the following only when not in BatchMode
            If Not BatchMode Or
               PDFActive Then
                ClearVR()
                CheckJctDeltas() 'Jct pres deltas fix
                ' //*** This functionality also resets the mesage window
            End If
            SortOutputByTag() ' //*** Reorder the Output Table Names
        End If

        ' //*** Setup output grids for multi scenario output
        If SetupOutput Then
            ' Each setup builds fresh multi-scenario grid objects. Calls without setup keep
            ' using the objects from the last setup.
            MSPipeOutput = New MultiScenarioOutput()
            MSPipeOutput.GridType = objtypesEnum.objtypePipe
            Call ResetOutputGridInformation(MSPipeOutput)
            MSJctOutput = New MultiScenarioOutput()
            MSJctOutput.GridType = objtypesEnum.objtypeJct
            Call ResetOutputGridInformation(MSJctOutput)
            MSPumpSumOutput = New MultiScenarioOutput()
            MSPumpSumOutput.GridType = objtypesEnum.objtypePumpSummary
            Call ResetOutputGridInformation(MSPumpSumOutput)
            MSValveSumOutput = New MultiScenarioOutput()
            MSValveSumOutput.GridType = objtypesEnum.objtypeValveSummary
            Call ResetOutputGridInformation(MSValveSumOutput)
            MSHexSumOutput = New MultiScenarioOutput()
            MSHexSumOutput.GridType = objtypesEnum.objtypeHexSummary
            Call ResetOutputGridInformation(MSHexSumOutput)
            MSTankSumOutput = New MultiScenarioOutput()
            MSTankSumOutput.GridType = objtypesEnum.objtypeTankSummary
            Call ResetOutputGridInformation(MSTankSumOutput)
            MSOptPipeOutput = New MultiScenarioOutput()
            MSOptPipeOutput.GridType = objtypesEnum.objtypePipeOptOutput
            Call ResetOutputGridInformation(MSOptPipeOutput)
            MSSlurryOutput = New MultiScenarioOutput()
            MSSlurryOutput.GridType = objtypesEnum.objtypeSlurryOutput
            Call ResetOutputGridInformation(MSSlurryOutput)
        End If

        ' Batch runs without PDF still fill the general data, on every call. Interactive runs
        ' fill it only when the grids are being set up.
        If BatchMode And
           Not PDFActive Then
            DispGeneralData(False)
        ElseIf SetupOutput Then '//*** Only executed when setting up display
            FORMMDI.displayStatus("Preparing Output -- General Section Information") : Application.DoEvents()
            DispGeneralData(PDFActive)
        End If

        '    '//** Display the Pump Head, Power, Q table (new in 4.3)
        If Not BatchMode Or
           PDFActive = True Then
            If NumberOfComponentTypes(17) > 0 Then
                DispGenPumpData(SetupOutput, TimeStep)
            End If

            '    '//** Display the Valve/PRV Matrices
            If (NumberOfComponentTypes(8) + NumberOfComponentTypes(21) + NumberOfComponentTypes(10) + NumberOfComponentTypes(9) + NumberOfComponentTypes(27)) > 0 Then
                DispGenVlvData(SetupOutput, TimeStep)
            End If

            '    '//** Display the Heat Exchanger Data Table
            If NumberOfComponentTypes(15) > 0 Then
                DispGenHexData(SetupOutput, TimeStep)
            End If

            '    '//** Display the Tank Data Table
            If NumberOfComponentTypes(2) > 0 Then
                DispGenTankData(SetupOutput, TimeStep)
            End If

            '    '//** Display the Energy and Mass Balance Table
            If OutputData.BalanceDetail = -1 Then
                DispGenMassEnergyBalance(SetupOutput, TimeStep)
            End If
        End If

        ' Archiving happens only right after a run and only on a full setup. Results reopened
        ' from the archive are never archived again.
        If CallFromRun And SetupOutput Then
            If Not FromArchiveData Then
                If BatchMode And
                   PDFActive = False Then
                    'don't display status
                Else
                    FORMMDI.displayStatus("Preparing Output -- Archiving Results") : Application.DoEvents()
                End If
                ScenarioMgr.ArchiveOutput(False)
            End If
        End If

        '    '//** Display the Pipe Velocity Tables
        '    '//** Display child pipe data if the indexed branch is a parent pipe
        '    '//** and its flow path is to be printed
        If BatchMode And
           PDFActive = False Then
            ' Batch runs without PDF skip the pipe tables. Only the sizing constraint rows are
            ' produced, and only when automated sizing is in use.
            If IsAutomatedSizingUsedAny() Then 'trigger on output at the end of each of the iterations

                'This section is time consuming and only should be done if
                '   IsAutomatedSizingUsed
                Optimization_Mod.DispPipeConstraintOutput(PipeIndexFromRow)

            End If
        Else
            FORMMDI.displayStatus("Preparing Output -- Pipe Results") : Application.DoEvents()
            DispPipeResults(SetupOutput, TimeStep)
        End If

        '    '//** Display Pipe Design Alerts for Velocity Head, Velocity, Pressure
        '    '//** cavitation, steam bubble formation, end bubble formation, slack pipe
        '    '//** and pipe drain and attached leaks
        DispPipeDesignAlerts(SetupOutput, TimeStep)

        '//** Display Junction Demand, Leakage, Pressure, Temperature
        If BatchMode And
           PDFActive = False Then
            ' The junction constraint output runs three times, once with each of these group
            ' codes.
            If IsAutomatedSizingUsedAny() Then 'trigger on output at the end of each of the iterations
                'This section is time consuming and only should be done if
                '    IsAutomatedSizingUsed

                Optimization_Mod.DispJctConstraintOutput(17, JctIndexFromRow)
                Optimization_Mod.DispJctConstraintOutput(9, JctIndexFromRow)
                Optimization_Mod.DispJctConstraintOutput(0, JctIndexFromRow)

            End If
        Else
            FORMMDI.displayStatus("Preparing Output -- Junction Results") : Application.DoEvents()
            DispJctResults(SetupOutput, TimeStep, CallFromRun)
        End If

        '    '//** Display Junction Design Alerts for pressure, leakage, and
        '    '//** pressure sustaining
        DispJctDesignAlerts(SetupOutput, TimeStep)

        '    '//** Display Pump Design Alerts for pump suction head
        If NumberOfComponentTypes(17) > 0 Then
            DispPumpDesignAlerts(SetupOutput, TimeStep)
        End If

        '    '//** Display Valve Design Alerts
        If (NumberOfComponentTypes(8) + NumberOfComponentTypes(21) + NumberOfComponentTypes(10) + NumberOfComponentTypes(9) + NumberOfComponentTypes(27)) > 0 Then
            DispValveDesignAlerts(SetupOutput, TimeStep)
        End If

        '    '//** Display Heat Exchanger Design Alerts
        If NumberOfComponentTypes(15) > 0 Then
            DispHexDesignAlerts(SetupOutput, TimeStep)
        End If

        '    '//** Display Tank Design Alerts for Overflow and Drained-Empty
        If NumberOfComponentTypes(2) > 0 Then
            DispTankDesignAlerts(SetupOutput, TimeStep)
        End If


        '//** Display Global Scope Code Variables-Goals Section
        '//**********************************************************************
        If Not BatchMode Or
           PDFActive = True Then
            DispGenGSCVariables(SetupOutput, TimeStep)
            DispGenGSCGoals(SetupOutput, TimeStep)
        End If


        '//** Display the NFPA results report
        '//*******************************************
        If FORMMDI.NFPAMode = NFPAmodeEnum.NFPAmodeQuickEasy Or
           FORMMDI.NFPAMode = NFPAmodeEnum.NFPAmodeExhaustive Then
            If BatchMode And
               PDFActive = False Then
                ChecNFPAGroupFlows()
            Else
                DispNFPAReport()
            End If
        End If

        '    '//** Display Last-But-Not-Least
        '    '//** Global Data Plus: Warning, Error and Alert Messages
        '    '//*******************************************************
        If Not BatchMode Or
           PDFActive = True Then
            DispWarnings()
            DispDesignAlerts()
        End If

        ' Runs in every mode, after all warnings and alerts for this pass have been generated.
        ScenarioMgr.ArchiveMsgMgrOutput()

        If Not BatchMode Or
           PDFActive = True Then
            '    '//*** Set up the slider configuration if analysis type is transient and
            '    '//*** considering a setup of the output window
            If SetupOutput And
               (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or
                FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH) Then
                FORMOutput.SetupSlider(TimeStep)
            End If

            '    '//*** Set slurry output parameters -----
            If Workspace_Mod.IsSettlingSlurryMode Then
                ' The slurry tab is selected only if it exists, so a missing tab is skipped
                ' rather than selected as Nothing.
                If Not FORMOutput.TAB_PipeOutput.TabPageFromKey("Slurry_Output_Table") Is Nothing Then
                    FORMOutput.TAB_PipeOutput.SelectedTab = FORMOutput.TAB_PipeOutput.TabPageFromKey("Slurry_Output_Table")
                End If
            End If

            '///** verify the menu situation
            If Not FromArchiveData And
               SetupOutput Then
                ChangeMenus(MenuOptionsEnum.MENUOPTION_VIEW)
            End If

            FORMMenus.tb_View_SelectGraphData.Enabled = True

            If SetupOutput Then

                With FORMOutput
                    Dim ShowWarnings As Boolean
                    Dim ShowAlerts As Boolean
                    Dim ShowErrors As Boolean
                    ShowWarnings = False
                    ShowAlerts = False
                    ShowErrors = False

                    'show warning tab as default, if any
                    If MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelCritical) > 0 Or
                       MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelWarning) > 0 Then
                        ShowWarnings = True
                        ShowErrors = True
                    Else
                        If MessageManager.NumDesignAlerts > 0 Then
                            ShowAlerts = True
                        Else
                            If MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelCaution) > 0 Or
                               MessageManager.NumMessagesOfLevel(warninglevelEnum.warninglevelInfo) > 0 Then
                                ShowWarnings = True
                            Else
                                If MultiScenarioOutputWarningExists Then
                                    ShowWarnings = True
                                End If
                            End If
                        End If
                    End If
                    '        'general panel being the first available tab, show it only if
                    '        'other tabs are to be displayed (including warnings tab)
                    If ShowWarnings Then
                        .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPageFromKey("Warnings")
                    Else
                        If ShowAlerts Then
                            .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPageFromKey("Design Alerts")
                        Else
                            .TAB_GeneralOutput.SelectedTab = .TAB_GeneralOutput.TabPageFromKey("General")
                        End If
                    End If
                    If ShowErrors Then
                        .LST_GeneralOutput.ForeColor = Color.Red
                    Else
                        .LST_GeneralOutput.ForeColor = System.Drawing.SystemColors.WindowText
                    End If

                    .Refresh()
                End With
            End If

        End If

        ' All output files are closed before the queued replays run, and each replay opens its
        ' own files.
        TransOutFile.CloseFile(False)
        Call CloseMSOutputFiles()

        OutputData.IsThereOutput = True

        If BatchMode Then
            Call ClearMSOutputParams()
        Else

            With FORMOutput
                .ShowLabelDirections(False)
            End With

            '//*****************************************************************************
            '// Buffer Option
            '//*****************************************************************************
            'make sure the current window is set correctly
            Dim WndIndex As Integer
            WndIndex = VisualOutput.CurrentVRImage
            ' Clamped to 0 so that a negative image index never reaches NumTotalParams.
            If WndIndex < 0 Then WndIndex = 0
            If Not OutputData.IsThereOutput Then
                VisualOutput.CurrentVRImage = 0 'select the visual report window
                WndIndex = 0 'in case we need to update the VR
            Else
                '//*** If not VR graph selected for view selected, then use layout (even if there is nothing to show)
                If VisualOutput.NumTotalParams(WndIndex) = 0 Then
                    If XTSEnabled And
                       FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        WndIndex = 2
                    Else
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                            WndIndex = 2
                        Else
                            WndIndex = 1
                        End If
                    End If
                End If
                VisualOutput.CurrentVRImage = WndIndex
            End If

            ' //*** Sets the Output Styles
            If Not FORMVisual.WindowState = FormWindowState.Minimized And
               VisualOutput.AutoRefresh Then
                If Not BatchMode Then
                    RefreshVRGraphics(CallFromRun)
                End If
            End If ' Buffer Output !!

            Call SetFormStyles(FORMOutput)

            With FORMOutput
                .GRD_CostReport.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_JunctionLoss.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_JunctionTransient.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeOptOutput.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeOutput.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeSlurry.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeSlurryTransient.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_TransientPipeOutput.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
                .GRD_PipeHeatTransfer.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
            End With
            For Each gr As AFTGrid In FORMOutput.GRDLST_JunctionOutput
                If gr IsNot Nothing Then gr.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
            Next
            For Each gr As AFTGrid In FORMOutput.GRDLST_Summary
                If gr IsNot Nothing Then gr.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Columns
            Next


            FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: ")) : Application.DoEvents()
            If SetupOutput Then
                ' Calls the zoom trackbar handler directly so its current value is applied to
                ' the newly built grids.
                FORMOutput.tb_ZoomGlobalTrack_ValueChanged(FORMOutput.tb_ZoomGlobalTrack, New System.EventArgs())
            End If

            If IsAutomatedSizingUsedAny() Then
                ' Sizing controls lock after the run only when the lock option is set.
                If OptimizationData.LockAfterRun = True Then
                    FORMSizingPanel.LockAllSizingControls()
                End If
            End If

            OutputNotesMgr.RefreshOutputGridNotes()
        End If

        FORMMDI.DisplayAlerts()
        ' Cleared before the queue is drained, because each queued replay sets it back to True
        ' at its own start and clears it at its own end. The error path also clears it, so any
        ' new early exit must do the same.
        FORMOutput.LoadingResults = False
        'Launch multi-scenario view queue if it exists
        If FORMOutput.ViewResultsQueue.Count > 0 Then
            ' The queue is moved into a snapshot list first. A replayed call that queues more
            ' requests then drains them itself, and this loop only walks the items present
            ' now. With 2 items queued, both are moved out, the queue is left at 0, and 2
            ' replays run in order.
            Dim resQueue As New List(Of Tuple(Of Boolean, Boolean, Boolean, Integer)) 'The new list to copy queue items to
            Do Until FORMOutput.ViewResultsQueue.Count.Equals(0) 'Remove all items in queue while copying to new list
                resQueue.Add(FORMOutput.ViewResultsQueue.Dequeue())
            Loop
            For Each res As Tuple(Of Boolean, Boolean, Boolean, Integer) In resQueue 'launch each queue item
                ' Tuple items map in order to FromArchiveData, CallFromRun, SetupOutput and
                ' TimeStep. Changing this signature means changing the queued tuple type to
                ' match.
                ViewResults(res.Item1, res.Item2, res.Item3, res.Item4)
            Next
        End If
        ' Runs after the queued replays, and each replay also saves its own results when the
        ' flag is on.
        If FORMMDI.tb_DeveloperAPI.Checked = True Then SaveResultsAsInitialGuess()
        'code above saves the results from each scenario as the initial guess for the next scenario when the developer flag is on.

        Exit Sub

ErrorOutput:
        TransOutFile.CloseFile(False)
        ' The same message is shown for any failed transient open. Afterwards the output
        ' windows are cleared and the scenario name is restored in the status bar.
        ErrMessage = "Error writing results to Output window."
        Cursor.Current = Cursors.Default
        ShowMessage(ErrMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Call ClearOutputWindows(False, True, False, False, False)
        FORMMDI.displayStatus(GetTrimmedScenarioName(ScenarioMgr.CurrentPathName, "Scenario: ")) : Application.DoEvents()
        FORMOutput.LoadingResults = False
    End Sub 'ViewResults


End Module
