' Rebuilds the output form's general and warnings panes after a solution and runs the result
' checks that feed its messages. DispGeneralData clears and re-creates the tab strip and tree
' columns, then runs a long series of checks that add entries to MessageManager and write summary
' lines to the general list. In batch mode without export, the interface steps are skipped but the
' checks still run. DispWarnings then fills each displayed scenario's message manager, setting the
' live MessageManager for the current scenario and archived lines for the others. It sets the
' warnings tab icon and fills the warnings tree, either as a multi-scenario summary or through the
' form's single-scenario loader. ScenarioMgr.ProcessingUnarchive is shared state: it is cleared
' while messages are loaded and restored afterward.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Partial Module SolveMod


    ''' <summary>
    ''' When BatchExport is True, the interface is rebuilt and filled even in batch mode. Each
    ''' "BatchMode = False Or BatchExport" test below uses this same rule, so with BatchMode True
    ''' and no export, only the checks and message recording run.
    ''' </summary>
    Private Sub DispGeneralData(Optional ByVal BatchExport As Boolean = False)

        ' With ErrorTrap set, any runtime error jumps to L0 and the remaining checks and displays
        ' are skipped without a message. Without it, errors propagate to the caller.
        If ErrorTrap Then On Error GoTo L0

        Dim ArchMsgs As List(Of String)

        Dim Pages As AFTTab
        If BatchMode = False Or BatchExport = True Then
            ' The list and trees are hidden while they are rebuilt. DispWarnings makes the general
            ' list and warnings tree visible again.
            FORMOutput.LST_GeneralOutput.Visible = False
            FORMOutput.TREE_Warnings.Visible = False
            FORMOutput.TREE_DesignAlerts.Visible = False
            FORMOutput.LST_GeneralOutput.Items.Clear()
            FORMOutput.TREE_Warnings.ClearNodes()
            ' Clearing the columns removes the previous layout. The SetUp calls that follow must
            ' come after this, or the trees would be left with no columns.
            FORMOutput.TREE_Warnings.Columns.Clear()
            FORMOutput.TREE_DesignAlerts.ClearNodes()
            FORMOutput.TREE_DesignAlerts.Columns.Clear()
            FORMOutput.SetUpWarningsTree()
            FORMOutput.SetUpDesignAlertsTree()
            Pages = FORMOutput.TAB_GeneralOutput
            ' Every page is removed first so that the pages added below are not duplicated on
            ' repeated runs. The existing list and tree controls are then re-parented into the new
            ' pages.
            Pages.TabPages.Clear()

            Dim GenTab As New AFTTabPage
            With GenTab
                .Name = "General"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "General", "", "", "", "", "", "")
                .Tag = "General"
                .Controls.Add(FORMOutput.LST_GeneralOutput)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.LST_GeneralOutput.Dock = DockStyle.Fill
            Pages.TabPages.Add(GenTab)

            Dim WarnTab As New AFTTabPage
            With WarnTab
                .Name = "Warnings"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Warnings", "", "", "", "", "", "")
                .Tag = "Warnings"
                .Controls.Add(FORMOutput.TREE_Warnings)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.TREE_Warnings.Dock = DockStyle.Fill
            Pages.TabPages.Add(WarnTab)

            Dim DesignAlertsTab As New AFTTabPage
            With DesignAlertsTab
                .Name = "Design Alerts"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Design Alerts", "", "", "", "", "", "")
                .Tag = "Design Alerts"
                .Controls.Add(FORMOutput.TREE_DesignAlerts)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.TREE_DesignAlerts.Dock = DockStyle.Fill
            Pages.TabPages.Add(DesignAlertsTab)

            Dim AppliedStandardsTab As New AFTTabPage
            With AppliedStandardsTab
                ' Name "Applied_Standards" is the key that RemoveTabFromTabStrip uses below. The
                ' Tag and caption are different strings, so the two must be kept in step if the
                ' Name changes.
                .Name = "Applied_Standards"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Applied Standards", "", "", "", "", "", "")
                .Tag = "Applied Standards"
                .Controls.Add(FORMOutput.LST_Standards)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.LST_Standards.Dock = DockStyle.Fill
            Pages.TabPages.Add(AppliedStandardsTab)
            FORMOutput.LST_Standards.Visible = True
            Pages = Nothing
        End If

        If BatchMode = False Or BatchExport = True Then
            DispAppliedStandards(FORMOutput.LST_Standards)
            ' An empty standards list means no tab is shown. The page is removed by its Name, and
            ' the list is hidden.
            If FORMOutput.LST_Standards.Items.Count = 0 Then
                RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Applied_Standards")
                FORMOutput.LST_Standards.Visible = False
            End If
        End If

        'Check for GSC output results
        CheckGSCResults()

        'Check for disabled balances
        CheckDisabledBalance()

        ' These checks run whether or not anything is displayed, so their messages are recorded in
        ' batch runs too.
        CheckEqLengthRange()

        ' DispGenSolution receives BatchExport directly and applies its own batch rule.
        DispGenSolution(BatchExport)

        If BatchMode = False Or BatchExport = True Then
            GeneralSolutionControlInfo(FORMOutput.LST_GeneralOutput, FlowRelaxLoweredVal, FlowTolLoweredVal)
            GeneralFluidInfo_FathomImpulse(FORMOutput.LST_GeneralOutput)
            DispGenCavModel()
            GeneralSystemInfo(FORMOutput.LST_GeneralOutput)
            DispGenFlow()
            ' Energy results and temperature extremes are listed only when heat transfer is
            ' modeled. The same test gates the energy balance and the energy balance message
            ' further down.
            If IsHeatTransferModeled() Then DispGenEnergy()
            DispGenPress()
            If IsHeatTransferModeled() Then DispGenMinMaxTemp()
            If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then DispGenOptInfo(FORMOutput.LST_GeneralOutput)
        End If

        If IsAutomatedSizingUsedAny() Then
            ' DispGenOptInfo runs here only at optimization level 2 or above, and only when the
            ' call above it has not already listed the information.
            If OptimizationData.OptimizeLevel >= 2 And (BatchMode = False Or BatchExport = True) And FORMMDI.gscAccess <> gscAccessEnum.gscAccessUse Then DispGenOptInfo(FORMOutput.LST_GeneralOutput)
            ' Optimization warnings at level 4 or above are produced even in batch mode without
            ' export.
            If OptimizationData.OptimizeLevel >= 4 Then DispGenOptWarnings(FORMOutput.LST_GeneralOutput)
        End If
        If BatchMode = False Or BatchExport Then DispGenCostInfo(FORMOutput.LST_GeneralOutput)
        CheckTimingParameters()

        ChkRelax()

        If BatchMode = False Or BatchExport Then DispStockData()

        If ATKFMethodUndefined Then ChkImprovedAFTFUpdate()

        ' Component types are selected by number in NumberOfComponentTypes. The viscosity
        ' correction check below runs unconditionally.
        If NumberOfComponentTypes(17) > 0 Then ChkPumpResults() 'pumps
        ChkPumpViscosityCorrections() 'Check the viscosity correction range for the pump curves
        If NumberOfComponentTypes(18) > 0 Then DispGenJetPump() 'jet pumps

        ' The special valve check runs if any of the three listed component types is present. For
        ' example, one type 21 component and no others gives a sum of 1.
        If NumberOfComponentTypes(21) + NumberOfComponentTypes(10) + NumberOfComponentTypes(9) > 0 Then
            CheckSpecialValveState()
        End If
        ChkJunctionCavitation()

        ' Type 9 is also part of the sum above, so a model with type 9 components runs both this
        ' check and the special valve check.
        If NumberOfComponentTypes(9) > 0 Then ChkControlValveRange()

        If IsSettlingSlurryMode() Then CheckDepositionVelocity() 'check if any deposition velocities were exceeded

        ChkPipePress()
        CheckChempakPropertyRange() 'Check if chempak properties were exceeded
        ChkTempRange()              'Check if temperature is exceeding available table range
        ChkTempRange_REFPROP()      'Check if temperature is exceeding available REFPROP range
        CheckEnthalpyDataMaxPressure() 'Check if pressure exceeds max values in table
        ChkConvectionCoefficientRanges()
        CheckForDeadPipesWithHeatTransferInputs()
        ChkResistanceCurveFlowRange() 'Check if any resistance curves are out of range
        ' Junction deltas are display only. The flow and energy balance routines that follow run
        ' in every mode.
        If BatchMode = False Or BatchExport Then DispGenJctDeltas()
        DispGenFlowBal()
        If IsHeatTransferModeled() Then DispGenEnergyBal()
        ChkForwardFlow()
        ChkPipeLen()
        CheckTankPipeElev()
        ChkNegDepthInFlow()

        CheckVariableDensityUse() 'Check that variable density is being used properly
        CheckTemperatureLimits()

        If BatchMode = False Or BatchExport Then
            ' Only values from 0 through 0.1 inclusive are reported. For example, 0.05 is listed,
            ' while 0.2 or a negative value adds no line.
            If UserMinFlowSplit >= 0 And UserMinFlowSplit <= 0.1 Then
                With FORMOutput.LST_GeneralOutput
                    AddBlankLineIfNeeded(FORMOutput.LST_GeneralOutput)
                    .Items.Add("User minimum tee flow split = " & ToSTR(UserMinFlowSplit))
                End With
            End If
            ' The comparison with -1 matches a Visual Basic True stored as a number. Any other
            ' value, including 1, adds no line.
            If UseStaticPressureAtDeadTee = -1 Then
                With FORMOutput.LST_GeneralOutput
                    AddBlankLineIfNeeded(FORMOutput.LST_GeneralOutput)
                    .Items.Add("Use static pressure at detailed tees with dead branches")
                End With
            End If
        End If

        ' Zero gravity adds a single message. Otherwise, gravity other than 1 adds a message only
        ' when fixed flow pumps exist. Each global message passes an empty list and index -1.
        If SystemData.Gravity = 0 Then
            ArchMsgs = New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.MeaninglessInZeroG, ArchMsgs, -1, False)
        Else
            If SystemData.Gravity <> 1 And FixedFlowPumpsExist() Then
                ArchMsgs = New List(Of String)
                MessageManager.addMessage(MessageMgr.messageTypeEnum.HeadRiseRefToSysGLevel, ArchMsgs, -1, False)
            End If
        End If

        ' Disabled global mass balance is always reported. Disabled energy balance is reported
        ' only when heat transfer is modeled.
        If SolutionData.FlowBalance = False Then
            ArchMsgs = New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.GlobalMassBalanceDisabled, ArchMsgs, -1, False)
        End If

        If SolutionData.EnergyBalance = False And IsHeatTransferModeled() Then
            ArchMsgs = New List(Of String)
            MessageManager.addMessage(MessageMgr.messageTypeEnum.GlobalEnergyBalanceDisabled, ArchMsgs, -1, False)
        End If

        ' Event messages and the extrapolated transient data check apply only to the two transient
        ' analysis types. The check runs even in batch mode.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If BatchMode = False Or BatchExport = True Then DispGenEventMessages()
            ChkExtrapolatedTransientData()
        End If

        If BatchMode = False Or BatchExport = True Then
            ' The cost report tab is added after the other pages, so it is last in the strip, and
            ' only when CostOrSizingLevel is at least 2.
            If CostOrSizingLevel() >= 2 Then
                Pages = FORMOutput.TAB_GeneralOutput

                Dim CostRptTab As New AFTTabPage
                With CostRptTab
                    .Name = "Cost_Report"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Cost Report", "", "", "", "", "", "")
                    .Tag = "Cost Report"
                    .Controls.Add(FORMOutput.GRD_CostReport)
                    .BackColor = SystemColors.Control
                End With

                FORMOutput.GRD_CostReport.Dock = DockStyle.Fill
                Pages.TabPages.Add(CostRptTab)
                Pages = Nothing

                ' MultiScenDisplay = 1 selects the multi-scenario cost report. Its subtotal-only
                ' form is chosen by ShowSubTotalsOnly.
                If OutputData.MultiScenDisplay = 1 Then
                    If OutputData.ShowSubTotalsOnly Then
                        DispCostReportSummaryMultiScenario()
                    Else
                        DispCostReportMultiScenario()
                    End If
                Else
                    DisplayCostReport(PipeIndexFromRow, JctIndexFromRow)
                End If
                With FORMOutput.GRD_CostReport
                    ' A grid with fewer than two rows or two columns counts as empty. For example,
                    ' Rows = 1 removes the Cost_Report tab and hides the grid.
                    If .Rows < 2 Or .Cols < 2 Then
                        RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Cost_Report")
                        .Visible = False
                    Else
                        FORMOutput.GRD_CostReport.Visible = True
                    End If
                End With
            End If
            ' Detailed optimization information is listed last, after the cost report.
            If OutputData.DetailedOptControls = True Then DispDetailedOptInfo(FORMOutput.LST_GeneralOutput)
        End If

' Target of the error trap above. Reaching it ends the routine.
L0:
    End Sub

    ''' <summary>
    ''' WarningLevel selects the warnings tab image. Level 5 gives a blue circle, 4 a blue triangle,
    ''' and 2 a red triangle. Any other value, such as 1 or 3, clears the image.
    ''' </summary>
    Private Sub UpdateWarningTabIcon()
        Select Case FORMOutput.WarningLevel
            Case 5
                FORMOutput.TAB_Warnings.Image = My.Resources.aft16_warning_blueCircle
            Case 4
                ' The blue triangle is copied into a new bitmap forced to 16 by 16 pixels. The
                ' other images are assigned as they are.
                Dim bmp1 As New Bitmap(My.Resources.aft16_warning_blueTriangle, New Size(16, 16))
                FORMOutput.TAB_Warnings.Image = bmp1
            Case 2
                FORMOutput.TAB_Warnings.Image = My.Resources.aft16_warning_redTriangle
            Case Else
                FORMOutput.TAB_Warnings.Image = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' DispWarnings reads the messages that DispGeneralData's checks added to MessageManager. The
    ''' current scenario's copy below takes whatever MessageManager holds at that moment.
    ''' </summary>
    Private Sub DispWarnings()

        Dim ArchMsgs As List(Of String), CopyMsgMgr As Boolean

        With FORMOutput.TREE_Warnings
            .ClearNodes()
        End With

        With FORMOutput.TREE_DesignAlerts
            .ClearNodes()
        End With

        'Load the message data into the masterMsgMgr...it is possible that we are coming in here just after reading
        'a solution from the archive (i.e. the read could have been as multi-scenario info being loaded for outputting)
        'We don't want the unarchiving procedure itself trying to "addMessage" to the scenario...this will cause unexpected
        'scen messages to be output in the main file. So...turn off the ability via a flag when we reach here. 
        CopyMsgMgr = ScenarioMgr.ProcessingUnarchive
        ' The previous flag value is saved and restored after the loop, so the caller's state is
        ' unchanged once loading finishes.
        ScenarioMgr.ProcessingUnarchive = False
        ' Slots run from 1 to MSOutputNumScenarios. The scenario being solved copies the live
        ' MessageManager, while every other slot is reloaded from its scenario's archived message
        ' lines.
        For i = 1 To MSOutputNumScenarios
            If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then
                'The current scenario is one whose output is being displayed
                MSOutputMsgManager(i).CopyMeFrom(MessageManager)
            Else
                ' Archived lines are loaded with ProcessingUnarchive off, which keeps the load
                ' from adding messages to the current scenario.
                MSOutputMsgManager(i).loadMsgs(ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).GetAllMsgMgrArchiveLines)
            End If
        Next i
        ScenarioMgr.ProcessingUnarchive = CopyMsgMgr

        'Set up icons on TAB_Warnings as appropriate
        UpdateWarningTabIcon()

        'Make messages visible
        FORMOutput.LST_GeneralOutput.Visible = True
        FORMOutput.TREE_Warnings.Visible = True

        'Update warnings tab page
        MultiScenarioOutputWarningExists = False
        ' The multi-scenario layout builds a summary group followed by one group per displayed
        ' scenario. The else branch uses the form's single-scenario display.
        If OutputData.MultiScenDisplay = 1 Then
            'Load in the warning messages
            Dim WarnMsgMgr As MessageMgr, SectionHead As String, pm As List(Of String)
            Dim TopRootNode As TreeListNode = Nothing, SectionHeadNode As TreeListNode

            ' WarnMsgMgr is a temporary manager used only for the summary group. It is not stored
            ' anywhere after this routine.
            WarnMsgMgr = New MessageMgr
            pm = New List(Of String)

            'Create the list of scenarios whose output is being displayed as a heading at the top of the warnings node
            Dim Found As Object = False 'keep track of whether current scenario was one included in the outputted data (should be)
            ' The flag is cleared again while the summary messages are added, and restored just
            ' before the per-scenario groups are drawn.
            CopyMsgMgr = ScenarioMgr.ProcessingUnarchive
            ScenarioMgr.ProcessingUnarchive = False
            For i = 1 To MSOutputNumScenarios
                ' Each displayed scenario gets one list entry, "  #" plus its slot number from
                ' FormatIntValue, then " -- " and the scenario's full path.
                SectionHead = "  #" & FormatIntValue(i, 0, MSOutputNumScenarios) & " -- " & ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath
                ArchMsgs = New List(Of String)
                ArchMsgs.Add(SectionHead)
                WarnMsgMgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputScenarioList, ArchMsgs, i, False)
                ' Found records whether the scenario being solved is among those shown. It drives
                ' the CurrentNotDisplayed message below.
                If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then Found = True
            Next i

            'Build up tree displays of number of warnings per scenario and warnings for any scenarios that were not able to be shown
            Dim ErrorMsg As String, SectionHt As String, NoOutputList As Boolean, ProblemScen As Boolean
            NoOutputList = False
            ProblemScen = False
            ' This loop covers every requested scenario, which is ScenarioMgr.NumMSOutputScenarios
            ' and its own index array. It is not limited to the displayed ones counted by
            ' MSOutputNumScenarios.
            For i = 1 To ScenarioMgr.NumMSOutputScenarios
                Select Case ScenarioMgr.MSOutputScenarioError(i)
                    Case MultiScenErrorEnum.multiscenerrorNone
                        ErrorMsg = ""
                        ProblemScen = False
                    Case MultiScenErrorEnum.multiscenerrorNoOutputFile
                        ErrorMsg = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The output file could not be opened", "", "", "", "", "", "")
                        ProblemScen = True
                    Case MultiScenErrorEnum.multiscenerrorXTSSteps
                        ErrorMsg = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The number of calculation time steps does not match current scenario", "", "", "", "", "", "")
                        ProblemScen = True
                    Case MultiScenErrorEnum.multiscenerrorXTSFrequency
                        ErrorMsg = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The output data frequency does not match current scenario", "", "", "", "", "", "")
                        ProblemScen = True
                    Case MultiScenErrorEnum.multiscenerrorXTSStartTime
                        ErrorMsg = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The calculation starting time does not match current scenario", "", "", "", "", "", "")
                        ProblemScen = True
                    Case MultiScenErrorEnum.multiscenerrorXTSDeltaTime
                        ErrorMsg = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The calculation time step length does not match current scenario", "", "", "", "", "", "")
                        ProblemScen = True
                    Case Else
                        ErrorMsg = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Incompatible output file", "", "", "", "", "", "")
                        ProblemScen = True
                End Select
                ' Only the first problem scenario carries the heading text, and later ones pass an
                ' empty first entry. For example, three failing scenarios give the heading, then
                ' two empty strings, each followed by its path and reason.
                If ProblemScen Then
                    If NoOutputList = False Then
                        SectionHt = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "The Following Scenarios Could Not Be Shown In The Output", "", "", "", "", "", "")
                        NoOutputList = True
                    Else
                        SectionHt = ""
                    End If
                    ArchMsgs = New List(Of String)
                    ArchMsgs.Add(SectionHt)
                    SectionHead = "   " & ScenarioMgr.Scenario(ScenarioMgr.MSOutputScenarioIndex(i)).FullPath & " -- " & ErrorMsg
                    ArchMsgs.Add(SectionHead)
                    WarnMsgMgr.addMessage(MessageMgr.messageTypeEnum.MultiScnearioOutputErrorList, ArchMsgs, ScenarioMgr.MSOutputScenarioIndex(i), False)
                    MultiScenarioOutputWarningExists = True
                End If
            Next i

            ' The cases are tested in order. If some scenarios were requested but none could be
            ' shown, NoValidOutput is added. If none were requested, NoneSelected is added.
            ' Otherwise a missing current scenario adds CurrentNotDisplayed, and at most one of
            ' the three is added.
            If MSOutputNumScenarios = 0 And ScenarioMgr.NumMSOutputScenarios > 0 Then
                'none of the requested scenarios could be shown.
                ArchMsgs = New List(Of String)
                WarnMsgMgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputNoValidOutput, ArchMsgs, -1, False)
                MultiScenarioOutputWarningExists = True
            ElseIf MSOutputNumScenarios = 0 Then
                'Number selected to check was zero so flag it
                ArchMsgs = New List(Of String)
                WarnMsgMgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputNoneSelected, ArchMsgs, -1, False)
                MultiScenarioOutputWarningExists = True
            ElseIf Not Found Then
                ArchMsgs = New List(Of String)
                WarnMsgMgr.addMessage(MessageMgr.messageTypeEnum.MultiScenarioOutputCurrentNotDisplayed, ArchMsgs, -1, False)
                MultiScenarioOutputWarningExists = True
            End If

            ' The heading is the translated text converted to uppercase and framed by runs of
            ' equals signs.
            SectionHead = "========== " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Multiple Scenario Summary", "", "", "", "", "", "").ToUpper() & " =========="

            ' TopRootNode stays Nothing, so each heading and blank separator is appended at the
            ' root level of the tree.
            SectionHeadNode = FORMOutput.TREE_Warnings.AppendNode(New Object() {SectionHead}, TopRootNode)
            WarnMsgMgr.displayMsgs(FORMOutput.TREE_Warnings, SectionHeadNode, 0, False)

            ' An empty root node separates the summary group from the first scenario group.
            ' Another follows each scenario group.
            FORMOutput.TREE_Warnings.AppendNode(New Object() {""}, TopRootNode)

            'Group remaining warnings by scenario number.
            'Reset the multi-scenario flag
            ScenarioMgr.ProcessingUnarchive = CopyMsgMgr
            For i = 1 To MSOutputNumScenarios
                SectionHead = "========== " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Scenario", "", "", "", "", "", "").ToUpper() & ": " & ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath & " =========="
                SectionHeadNode = FORMOutput.TREE_Warnings.AppendNode(New Object() {SectionHead}, TopRootNode)
                ' Scenarios with no messages get a single "No Warnings" child. ExpandAll then
                ' expands the whole tree, not only that group.
                If MSOutputMsgManager(i).NumMessages > 0 Then
                    ' The scenario's full path is passed to displayMsgs, where the summary call
                    ' above passes 0.
                    MSOutputMsgManager(i).displayMsgs(FORMOutput.TREE_Warnings, SectionHeadNode, ScenarioMgr.Scenario(MSOutputScenarioIndex(i)).FullPath, False)
                Else
                    FORMOutput.TREE_Warnings.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "No Warnings", "", "", "", "", "", "")}, SectionHeadNode)
                    FORMOutput.TREE_Warnings.ExpandAll()
                End If
                ' The blank separator is appended for every scenario, including the last one.
                FORMOutput.TREE_Warnings.AppendNode(New Object() {""}, TopRootNode)
            Next i

        Else
            'single scenario warning msgs
            FORMOutput.loadWarningMessages()  'handles re-arranging and sorting and displaying in warning output 
        End If

    End Sub


End Module
