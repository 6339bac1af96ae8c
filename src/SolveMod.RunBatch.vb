' Runs every entry of the batch list in order: it loads each project file or scenario, then
' solves, exports or converts it, and appends status lines to the shared batch error array. When
' the run ends, it shows those lines in a status dialog. Global flags such as BatchMode,
' BatchFlagExportOutput and BatchFlagConvertFiles hold the run's state while it is going and are
' reset afterwards. In automatic-variation mode each entry is solved once per valve cycle time.
' GetObjCostValue reads a pipe or junction cost either from an output transfer file or from the
' loaded model objects, and returns zero for values not above a special-output threshold.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraBars.Alerter
Imports System.Math
Imports EGIS.ShapeFileLib
Partial Module SolveMod

#Region " Variable Declarations "

    ' FILE SYSTEM VARIABLES

    'Error Variable

    ' Batch Run File System Variables
    '-----------------------------------------------------------------------

#End Region

    '================================================================
    '  Inline File and solve process
    '================================================================
    Friend Sub RunBatch()

        Dim i As Integer
        Dim CancelRun As Boolean
        Dim SaveCursor As Windows.Forms.Cursor
        Dim CancelModelSolve As Boolean
        Dim ScenarioFile As String
        Dim ScenarioIndex As Integer
        Dim j As Integer


        ' Turn on batch progress bar, if necessary
        Dim BatchProgressBarForm As New General_ProgressBar_Form

        ' When ErrorTrap is on, any runtime error jumps straight to ErrHandler, which skips the
        ' remaining entries and goes to the summary dialog.
        If ErrorTrap Then On Error GoTo ErrHandler

        ' Set global batch mode flag
        BatchMode = True

        ' The status array and its counter start empty for every run; AddStringToBatchErrorArray
        ' appends to them, and the dialog at the end shows them.
        ReDim BatchErrorArray(1)
        NumBatchErrorArray = 0

        ' Initialize batch output flags
        BatchFlagPrintOutput = False
        ' Saving of output and PDF files follows the two checkboxes on the batch manager form;
        ' printing, export and conversion start off and are only turned on by keyword entries.
        BatchFlagSaveOutputFile = CommonControls.IsCheckBoxChecked(FormBatchManager.CHK_File)
        BatchFlagSavePDFFile = CommonControls.IsCheckBoxChecked(FormBatchManager.CHK_PDFFile)
        BatchFlagExportOutput = False
        BatchFlagConvertFiles = False

        If ErrorTrap Then On Error GoTo ErrHandler

        ' If batch run consists of selected scenarios, clear all IncludeInBatchFile flags, then only set flags of those to be included in the run later
        If BatchRunTypeSelected = BatchRunTypeEnum.SelectedScenarios Then
            ' In selected-scenario mode, every scenario's inclusion flag is cleared first, so only
            ' the scenarios named in BatchFiles end up marked.
            ScenarioMgr.ClearBatchFlag()
            For i = 1 To NumberOfBatchFiles
                ScenarioIndex = ScenarioMgr.GetScenarioIndex(BatchFiles(i))
                ScenarioMgr.Scenario(ScenarioIndex).IncludeInBatchFile = True
            Next i
        End If

        ' Start running model
        CancelRun = False

        ' The progress bar's maximum is the entry count, and it is advanced to i after each entry,
        ' including entries that are skipped.
        If SilentBatchRun Then
            BatchProgressBarForm.SetUpProgressBarForm("", "        Batch Run Progress", NumberOfBatchFiles, True)
            BatchProgressBarForm.Show()
        End If

        ' BatchFiles is read 1-based, from 1 to NumberOfBatchFiles.
        For i = 1 To NumberOfBatchFiles

            CancelModelSolve = False

            If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
                ProjectName = BatchFiles(i)
                ProjectName = ProjectName.Trim
            Else
                ScenarioFile = BatchFiles(i)
            End If
            ' The entry's own name is written first, so the status lines that follow are grouped
            ' under it.
            BatchErrorArrayString = BatchFiles(i)
            Solver3.AddStringToBatchErrorArray(BatchErrorArrayString)

            ' The EXPORT and CONVERT keywords are matched after upper-casing and trimming. They
            ' are directives rather than models: the flag they set stays on for every later entry,
            ' so the list "CONVERT, A, B" converts and saves A and B instead of solving them.
            If ToUpperAFT(ProjectName).Trim = "EXPORT" Then

                BatchFlagExportOutput = True

            ElseIf ToUpperAFT(ProjectName).Trim = "CONVERT" Then

                BatchFlagConvertFiles = True

            Else

                ' A blank entry jumps to EndRun without loading anything, but the progress bar
                ' still advances.
                If ProjectName.Trim.Length = 0 Then
                    GoTo EndRun
                End If

                BatchMode = True

                ' Project-list entries load through OldProject. Scenario entries clear the last
                ' workspace view and set the scenario path before the scenario is loaded.
                If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
                    OldProject()
                Else
                    FORMWorkspace.ClearLastView()
                    ScenarioMgr.CurrentPathName = ScenarioFile
                    ScenarioMgr.LoadNewScenario(ScenarioFile, False, False)
                End If


                ' Initialize Output Files to NULL if running output file conversion
                If BatchFlagExportOutput Then
                    ' Under export mode, both printer and file output are set to 0 before the
                    ' model is solved or exported.
                    OutputData.OutputToPrinter = 0
                    OutputData.OutputToFile = 0
                End If

                ' =================================
                '   Autovary Valve Models
                ' =================================
                If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then

                    ' Initialize Autovary
                    AutoVaryBatchError = False

                    ' Every autovary valve is set up first. If any setup sets AutoVaryBatchError,
                    ' the entry is abandoned, the whole run counts as cancelled, and the setup's
                    ' errors are cleared.
                    For j = 1 To NumAutoVaryValves
                        Call AutoVaryValveSetup(AutoVaryValveJctIndex(j))
                    Next j
                    If AutoVaryBatchError Then
                        AutoVaryBatchError = False
                        CancelRun = True
                        Err.Clear() ' Clear errors generated by Autovary because they will be handled correctly
                        GoTo EndRun
                    End If
                    ' Cycle times are swept from the search minimum upwards.
                    AutoVaryCurrentCycleTime_ms = AutoVaryValveSearchMinTime_ms

                End If

                ' For other run types the Loop Until condition is already true, so the body runs
                ' once. For autovary, take min 100, increment 50 and max 200: the cycles are 100,
                ' 150 and 200, and after 200 the time becomes 250, which ends the loop.
                Do

                    If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then

                        AutoVaryValveUpdate(AutoVaryCurrentCycleTime_ms)
                        ' This marks the last cycle. In the example, 150+50=200 is not greater
                        ' than 200, but 200+50=250 is, so only the 200 ms cycle writes the success
                        ' lines and the separator.
                        If AutoVaryCurrentCycleTime_ms + AutoVaryValveSearchIncrTime_ms > AutoVaryValveSearchMaxTime_ms Then
                            AutoVaryComplete = True
                        End If

                    End If
                    ' =================================

                    If BatchFlagConvertFiles Then

                        ' Conversion skips solving. Clearing the cancel flag keeps the Cancelled
                        ' branch below from firing for a conversion.
                        SolverCancelFlag = False

                    Else    ' Solve the Model

                        ' Make sure model name is not untitled
                        If FORMMDI.ModelReady And ProjectName <> "Untitled" Then

                            ' For an export only run, don't run the model, call the export manager instead

                            If BatchExportOnly Then
                                ' ExportBatchRun is called in both branches. A missing .out file
                                ' additionally adds a message and marks both this entry and the
                                ' run as failed.
                                If ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).DoesOutFileExist Then
                                    ExcelExportMgr.ExportBatchRun()
                                Else
                                    ExcelExportMgr.ExportBatchRun()
                                    BatchErrorArrayString = "  - The .out file does not exist or could not be opened. Please rerun this scenario."
                                    Call AddStringToBatchErrorArray(BatchErrorArrayString)
                                    CancelRun = True
                                    CancelModelSolve = True
                                End If

                            Else

                                ' Export is cancelled if running the model fails
                                Call StartSolver()
                                ' A nonzero SolverError marks the entry failed and skips the
                                ' export. On success, the build file is saved before exporting.
                                If SolverError <> 0 Then
                                    CancelRun = True
                                    CancelModelSolve = True
                                Else
                                    SaveBuildFile(0, 0, True, False, True, Nothing)

                                    ExcelExportMgr.ExportBatchRun()
                                End If

                            End If

                        Else

                            ' Make sure model name is not untitled
                            If ProjectName = "Untitled" Then
                                BatchErrorArrayString = "  - Model must be saved before running in Batch Mode - unable to run model."
                                Call AddStringToBatchErrorArray(BatchErrorArrayString)
                            Else
                                BatchErrorArrayString = "  - Model could not be run because it is not defined."
                                Call AddStringToBatchErrorArray(BatchErrorArrayString)
                            End If

                            CancelRun = True
                            CancelModelSolve = True

                        End If

                    End If

                    ' This clears errors raised during loading or solving, so the final Err.Number
                    ' test only sees errors that reach ErrHandler directly.
                    Err.Clear()

                    ' SolverError results --------------------------------------
                    If SolverError <> 0 AndAlso SolverError <> SolverErrorEnum.CANCEL_SOLVER Then
                        BatchErrorArrayString = "  - Error occurred while running Solver. " + GetErrorMessage(SolverError)
                        Call AddStringToBatchErrorArray(BatchErrorArrayString)
                    ElseIf SolverCancelFlag Then
                        BatchErrorArrayString = "  - Cancelled"
                        Call AddStringToBatchErrorArray(BatchErrorArrayString)
                        CancelRun = True
                        ' Jumping here leaves both loops, so EndRun, AutoVaryValveFinish and all
                        ' later entries are skipped.
                        GoTo ErrHandler
                    ElseIf Not CancelModelSolve And Not BatchFlagConvertFiles Then
                        If (BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation And AutoVaryComplete) Or (BatchRunTypeSelected <> BatchRunTypeEnum.AutomaticVariation) Then
                            BatchErrorArrayString = "  - Run Completed Successfully"
                            Call AddStringToBatchErrorArray(BatchErrorArrayString)
                            BatchErrorArrayString = "  - Scenario had " & MessageManager.NumMessages & " Warnings and " & MessageManager.NumDesignAlerts & " Design Alerts"
                            Call AddStringToBatchErrorArray(BatchErrorArrayString)
                            ' A project-list entry saves its build file after success. A scenario
                            ' entry instead updates the active scenario's stored settings.
                            If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
                                SaveBuildFile(0, 0, True, False, True, Nothing)
                            Else
                                ScenarioMgr.ActiveScenario.UpdateCurrentScenarioSettings(True) ' We now are running 2.0 scenarios which can be interacted with from this point on
                            End If
                        End If
                    End If

                    ' Build file results ----------------------------------------

                    If BatchFlagConvertFiles Then
                        ' Conversion saves the build file unconditionally, and also notes when
                        ' loading reported that the fluids were updated.
                        SaveBuildFile(0, 0, True, False, True, Nothing)
                        BatchErrorArrayString = "  - Model Converted and Saved Successfully"
                        Call AddStringToBatchErrorArray(BatchErrorArrayString)
                        ' Write out if fluid data was updated
                        If ModelLoadError = ModelLoadErrorEnum.FluidsHaveBeenUpdated Then
                            BatchErrorArrayString = "  - ** Fluids have been updated **"
                            Call AddStringToBatchErrorArray(BatchErrorArrayString)
                        End If

                    End If

                    ' Clean up screen, many of these are Exports
                    BatchErrorArrayString = " "
                    ' A blank separator follows each entry's lines. For autovary it is added only
                    ' after the final cycle, or when the entry failed.
                    If (BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation And AutoVaryComplete) Or (BatchRunTypeSelected <> BatchRunTypeEnum.AutomaticVariation) Or CancelModelSolve Then
                        Call AddStringToBatchErrorArray(BatchErrorArrayString)
                    End If


                    ' ===================================
                    ' For autovary results files, show a message while output files are written
                    ' and close this form after done writing output files.

                    If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then

                        ' A message form is shown while the reports are written; DoEvents lets it
                        ' paint before the blocking write loop starts.
                        FormGlobalMesssage = New Cancel_Form

                        FormGlobalMesssage.ShowGenericMessage(AFTAppName, "Writing output report file. Please wait.", False)
                        FormGlobalMesssage.Show()

                        Application.DoEvents()

                        For j = 1 To NumAutoVaryValves
                            AutoVaryWriteOutput(AutoVaryValveJctIndex(j), True)
                        Next j

                        ' The cycle time advances after the outputs for the current cycle have
                        ' been written, and the Loop Until test then compares it with the maximum.
                        AutoVaryCurrentCycleTime_ms = AutoVaryCurrentCycleTime_ms + AutoVaryValveSearchIncrTime_ms

                        FormGlobalMesssage.Close()

                    End If

                    ' ===================================

                Loop Until (AutoVaryCurrentCycleTime_ms > AutoVaryValveSearchMaxTime_ms Or BatchRunTypeSelected <> BatchRunTypeEnum.AutomaticVariation) ' Also check if automatic vary is selected.

            End If

' EndRun is reached after a normal solve, a blank entry, or an autovary setup failure; each of
' these runs the autovary finish step when in that mode.
EndRun:

            If BatchRunTypeSelected = BatchRunTypeEnum.AutomaticVariation Then
                Call AutoVaryValveFinish()
            End If

            If SilentBatchRun Then BatchProgressBarForm.UpdateProgressBar(i)

        Next i

' ErrHandler is reached after the last entry, after a user cancel, or on a trapped runtime error,
' so the cleanup and summary always run.
ErrHandler: 'Clean up any open files or any other cleanup code

        ' Resume Next lets the cleanup and the dialog finish even if one of their steps fails.
        If ErrorTrap Then On Error Resume Next

        ' In project-list mode, the last loaded project is unloaded and replaced with a new empty
        ' project, so no batch model stays open.
        If BatchRunTypeSelected = BatchRunTypeEnum.ProjectFileList Then
            'Unload Scenario objects from memory
            ClearModelObjects()
            Call ClearOutputWindows(False, False, False, False, False)
            Call InitializeProjectObjects()
            Call SetupNewProject()
        End If


        BatchErrorArrayString = " "
        Call AddStringToBatchErrorArray(BatchErrorArrayString)

        ' The run is reported clean only if no trapped error is pending and no entry set
        ' CancelRun; individual failures set CancelRun.
        If Err.Number = 0 And Not CancelRun Then
            BatchErrorArrayString = "All batch runs completed without errors!"
        Else
            BatchErrorArrayString = "Errors encountered during batch runs..."
        End If
        Call AddStringToBatchErrorArray(BatchErrorArrayString)

        ' Show batch run error summary form
        SaveCursor = System.Windows.Forms.Cursor.Current
        ' The current cursor is saved so it can be restored after the modal status dialog closes.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If SilentBatchRun Then BatchProgressBarForm.Close()

        Dim form As New General_Info_Form()
        With form
            ' The help topic is switched to batch-mode help only when it is still the default home
            ' topic.
            If .HelpTopic = HelpSource.HelpEnum.Home Then
                .HelpTopic = HelpSource.HelpEnum.Running_Models_in_Batch_Mode
            End If
            .Text = "Batch Run Status"
            .LBL_Header.Text = "Batch Run Status Messages:"
            ' The dialog shows the collected lines modally over the main window; afterwards the
            ' array is emptied for the next run.
            .ShowDataWithArray(0, 0, BatchErrorArray, NumBatchErrorArray, True, True)
            .ShowDialog(FORMMDI)
        End With
        form = Nothing
        ReDim BatchErrorArray(1)
        NumBatchErrorArray = 0

        System.Windows.Forms.Cursor.Current = SaveCursor


        ' Turn off global batch mode flag
        BatchMode = False

        ' Set any special flags to the value before this batch run command
        BatchFlagExportOutput = False
        ' Export and conversion directives last only for one run, so later runs start without
        ' them.
        BatchFlagConvertFiles = False

    End Sub

    ''' <summary>
    ''' The cost comes from the transfer file when TransFileIndex is positive, and from the loaded
    ''' pipe or junction objects otherwise. Object types other than pipe and junction leave
    ''' CostValue at 0 before the threshold test.
    ''' </summary>
    Friend Function GetObjCostValue(ByRef TransFileIndex As Integer, ByRef ObjType As objtypesEnum, ByRef ObjIndex As Integer, _
      ByRef CostType As optobjCostTypeEnum, Optional ByRef PipeCostType As ComponentData.objtypesEnum = objtypesEnum.objtypePipe) As Single

        Dim CostValue As Single
        Dim TransObjType As TransObjTypeEnum
        Dim TransItemIndex As Integer
        Dim TransItemSubIndex As Integer
        Dim TransValue As Single
        Dim TransMaxMinType As Integer
        Dim TransTimeName As String
        Dim TransFlowDirFlag As Boolean
        Dim TransTime_ms As Long


        If TransFileIndex > 0 Then
            Select Case ObjType
                Case objtypesEnum.objtypePipe
                    ' The default PipeCostType reads the pipe cost report; any other value reads
                    ' the added-loss cost report for the same pipe index.
                    If PipeCostType = objtypesEnum.objtypePipe Then
                        TransObjType = TransObjTypeEnum.TransObjTypePipeCostReport
                        TransItemIndex = ObjIndex
                        ' The cost type becomes the item sub-index. The remaining arguments are
                        ' fixed (value 0, max/min type -1, time name "None", flow-direction flag
                        ' True, time 0), the same for all three reports.
                        TransItemSubIndex = CInteger((CInt(CostType)), False)
                        TransValue = 0.0!
                        TransMaxMinType = -1
                        TransTimeName = "None"
                        TransFlowDirFlag = True
                        TransTime_ms = 0
                        CostValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjType, TransItemIndex, TransItemSubIndex, TransValue, TransMaxMinType, TransTimeName, TransFlowDirFlag, TransTime_ms)
                    Else
                        TransObjType = TransObjTypeEnum.TransObjTypeAddLossCostReport
                        TransItemIndex = ObjIndex
                        TransItemSubIndex = CInteger(CInt(CostType), False)
                        TransValue = 0.0!
                        TransMaxMinType = -1
                        TransTimeName = "None"
                        TransFlowDirFlag = True
                        TransTime_ms = 0

                        CostValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjType, TransItemIndex, TransItemSubIndex, TransValue, TransMaxMinType, TransTimeName, TransFlowDirFlag, TransTime_ms)
                    End If

                Case objtypesEnum.objtypeJct
                    TransObjType = TransObjTypeEnum.TransObjTypeJctCostReport
                    TransItemIndex = ObjIndex
                    TransItemSubIndex = CInteger(CInt(CostType), False)
                    TransValue = 0.0!
                    TransMaxMinType = -1
                    TransTimeName = "None"
                    TransFlowDirFlag = True
                    TransTime_ms = 0


                    CostValue = MSOutputTransFile(TransFileIndex).GetSingleValue(TransObjType, TransItemIndex, TransItemSubIndex, TransValue, TransMaxMinType, TransTimeName, TransFlowDirFlag, TransTime_ms)

            End Select
        Else
            Select Case ObjType
                Case objtypesEnum.objtypePipe
                    ' From the live model, pipes pass both the cost type and PipeCostType, while
                    ' junctions pass only the cost type.
                    CostValue = PipeObj(ObjIndex).GetCostForType(CostType, PipeCostType)
                Case objtypesEnum.objtypeJct
                    CostValue = JctObj(ObjIndex).GetCostForType(CostType)
            End Select
        End If

        ' Costs not strictly above the value from GetSpecialOutputFlags(0, True) are returned as
        ' 0. A cost equal to that value also returns 0.
        If CostValue > GetSpecialOutputFlags(0, True) Then
            Return CostValue
        Else
            GetObjCostValue = 0.0!
        End If

    End Function


End Module
