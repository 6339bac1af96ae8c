Option Compare Text
Imports Northwoods.GO
Imports DevExpress.XtraCharts
Imports System.Text
Partial Module SolveMod

    'Transient Solver Error Variable

    Private Sub DispGenTankData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'Generate Output for the General Tank Summary Report
        '     Called From: DEOutput.DispGeneralOutput

        Dim TabMaster As AFTTab

        Dim TabPageTemp As AFTTabPage

        Dim dummyCount As Integer

        'VARIABLES DEDICATED TO MULTI SCENARIO OUTPUT
        Dim MSRowsUsed As Integer
        Dim MSTotalRows As Integer
        Dim MSRowsID() As Integer

        'INDEXING VARIABLES
        Dim ColCount As Integer
        Dim RowCount As Integer
        Dim LoopVarI As Integer
        Dim LoopVarJ As Integer
        'Holds the CurrentObject Index used in muliscenario summaries.
        Dim CurrentMSObjIndex As Integer
        'END INDEXING VARIABLES

        'VARIABLES HOLDING MAXIMUM AND MINIMUM VALUES
        Dim PMaxPlot As Double
        Dim PMinPlot As Double

        'Flag indicating actual output to grid
        'is required rather than just using the summary of the output.
        Dim OutputToGrid As Boolean
        Dim ScenarioColor As System.Drawing.Color

        'Summary Vars.
        Dim OutputUnit As Integer

        Dim SummaryGrid As Output_Form.SummaryGrid

        'DATA STRUCTURES TO HOLD OUTPUT FROM MULTI SCENARIO ANALYSIS
        Dim RowOutputText As List(Of StringBuilder)
        'END DATA STRUCTURES TO HOLD OUTPUT FROM MULTI SCENARIO ANALYSIS

        Dim ParamID() As Integer
        Dim OutputParamDisplayOrderText() As String
        Dim RainfallPresent As Boolean
        ' Row-grouped display turns off both flags. Rows then get a white background and no group
        ' separators, and the getters below are passed RainfallPresent = False.
        If ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayEnum.MSDisplayRowGrouped Then
            RainfallPresent = False
            OutputToGrid = False
        Else
            RainfallPresent = True
            OutputToGrid = True
        End If

        'If there's no tanks in the system there's no point in trying to print
        '   a tank summary
        'Tanks are always included in a solution so this check is not really
        '       applicable.
        If ComponentData.NumberOfComponentTypes(JctTypeEnum.jcttypeTank) = 0 Then
            ' Leaving here also skips the transient-tab handling below.
            Exit Sub
        End If

        ' When no reservoir parameters are selected, the table is skipped but the transient tab is
        ' still handled.
        If ComponentData.OutputData.NumTankSumParamsUsed <> 0 Then
            ' tell the user what's going on
            GlobalDeclarations.FORMMDI.displayStatus("Preparing Output -- Reservoir Results")
            ' Allow the form to repaint itself.
            Application.DoEvents()

            ' These arrays are used 1-based and index 0 stays unused. After the loop dummyCount
            ' equals NumTankSumParamsUsed and is the number of data columns, because grid column 0
            ' holds the row label.
            ReDim ParamID(ComponentData.OutputData.NumTankSumParamsUsed)

            ReDim OutputParamDisplayOrderText(ComponentData.OutputData.NumTankSumParamsUsed)
            dummyCount = 0

            For ColCount = 1 To ComponentData.OutputData.NumTankSumParamsUsed
                'Bad Variable Name - should be ParamUnitNum
                dummyCount = dummyCount + 1
                ParamID(dummyCount) = ComponentData.OutputData.DisplayOrderTankSum(ColCount).ParamID
                OutputParamDisplayOrderText(dummyCount) = ComponentData.OutputData.DisplayOrderTankSum(ColCount).OutputDisplayUnits
                ' Each display-order entry records the grid column it lands in, so 3 parameters
                ' fill columns 1 to 3.
                ComponentData.OutputData.DisplayOrderTankSum(ColCount).GridColumn = dummyCount
            Next ColCount

            'It is much more efficient to build the output variables
            '   for use on other pages with one call than calling the procedures
            '   separately

            'This fills the values for each link in the multiscenario list

            MSRowsUsed = MSTankSumOutput.NumItems
            ' Leaving here skips creating the tab and also skips the transient-tab handling at the
            ' end of this procedure.
            If MSRowsUsed = 0 Then Exit Sub

            'The multi scenario value structure must have an extra row
            '   since it contains the indexes for all objects in its zeroth row.

            'START EXAMINING WHICH PARAMETERS NEED TO BE DISPLAYED
            'Get the number of columns used in the output grid

            ReDim MSRowsID(MSRowsUsed)

            For RowCount = 1 To MSRowsUsed

                MSRowsID(RowCount) = MSTankSumOutput(RowCount)

            Next RowCount

            ' One extra grid row for the header row 0. For example, 3 scenario results give a grid
            ' of 4 rows.
            MSTotalRows = MSRowsUsed + 1
            If MSRowsUsed = 0 Then Exit Sub

            '1/18/2005 - changed plan for S10
            'These are NOT output values. Just arrays of strings
            '   holding the output values to be printed to the
            '   grid after calculations.
            RowOutputText = New List(Of StringBuilder)
            ' MSRowsUsed + 1 builders are created so that builder N matches grid row N. Builder 0
            ' is never filled.
            For LoopVarI = 0 To MSRowsUsed
                RowOutputText.Add(New System.Text.StringBuilder)
            Next LoopVarI

            'Output values will be combined into the Summary Flex Grid.
            'The summary flexgrid just displays text.  At the end of the process
            '   This text is combined into the grid.
            For LoopVarJ = 1 To dummyCount
                If ComponentData.TankSumOutputParams(ParamID(LoopVarJ)).TextOnlyOutput Then

                    Dim MSTextOnlyTemp(MSRowsUsed) As String
                    GetTankSumTextOnlyVars(MSRowsUsed, MSRowsID, MSTextOnlyTemp, ParamID(LoopVarJ), -1)
                    For RowCount = 1 To MSRowsUsed

                        ' Every cell value is followed by a tab, so each builder ends up as one
                        ' tab-delimited line per grid row. The row label is put in front later.
                        RowOutputText(RowCount).Append(MSTextOnlyTemp(RowCount)).Append(vbTab)

                    Next RowCount

                Else
                    Dim MSOutputValueTemp(MSRowsUsed) As Double
                    GetTankSumOutputVars(MSRowsUsed, MSRowsID, MSOutputValueTemp, ParamID(LoopVarJ), OutputParamDisplayOrderText(LoopVarJ), -1, True, TimeStep, RainfallPresent)

                    ' Max and min are taken over the whole column so that every row in that column
                    ' is formatted on the same scale.
                    CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(MSOutputValueTemp, MSRowsUsed, PMaxPlot, PMinPlot)
                    ' Go through the array finding only those represented in the multiscenario added
                    ' output variables.
                    For RowCount = 1 To MSRowsUsed
                        CurrentMSObjIndex = MSRowsID(RowCount)
                        ' Values at or below the special-output flag threshold are markers rather
                        ' than results. They are printed as their special text instead of as
                        ' numbers.
                        If MSOutputValueTemp(RowCount) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            RowOutputText(RowCount).Append(CommonNumbers.FormattedNumber(MSOutputValueTemp(RowCount), PMaxPlot, PMinPlot, ComponentData.OutputData.Digits)).Append(vbTab)
                        Else
                            RowOutputText(RowCount).Append(Common_Mod.GetSpecialOutputText(MSOutputValueTemp(RowCount))).Append(vbTab)
                        End If

                    Next RowCount
                End If
            Next LoopVarJ

            'Following configures the Special Data and Prints max. and min. unit values
            Err.Clear()

            If SetupOutput Then
                'NOTE: ORIGINAL CODE ALLOWED OUTPUT TO EITHER THE OUTPUT GRID OR A FLEXGRID ON A CLOT PAGE
                'THE FOLLOWING WAS COPIED FROM THE OUTPUT
                TabMaster = FORMOutput.TAB_GeneralOutput
                TabPageTemp = New AFTTabPage
                With TabPageTemp
                    .Name = "Reservoir_Summary"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Reservoir Summary")
                    ' The tab is named "Reservoir_Summary" so that RemoveTabFromTabStrip can find
                    ' it by name further down.
                    .Tag = FORMOutput.GridTagSummary(7)
                    .Controls.Add(FORMOutput.GRDLST_Summary(7))
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                TabMaster.TabPages.Add(TabPageTemp)
                TabMaster = Nothing
            End If

            'This section of code has been rewritten to support scenario and comparison output

            SummaryGrid = FORMOutput.GRDLST_Summary(7)
            If SetupOutput Then

                ' The grid stays hidden while it is being filled and is only shown again once the
                ' summary is complete.
                SummaryGrid.Visible = False
                SummaryGrid.Clear()
                SummaryGrid.Tag = FORMOutput.GridTagSummary(7)
                SummaryGrid.Dock = System.Windows.Forms.DockStyle.Fill

                SummaryGrid.InitAFTGrid(FORMOutput.Name, True)

                ' Starting at 0 means the first row begins a new group unless its scenario object
                ' index is also 0.
                CurrentMSObjIndex = 0

                ' Shrinking to the header row first discards the rows from any previous fill
                ' before the grid is resized to the new count.
                SummaryGrid.Rows = 1
                SummaryGrid.Rows = MSTotalRows

                SummaryGrid.Cols = dummyCount + 1
            End If


            For RowCount = 1 To MSRowsUsed
                If SetupOutput Then

                    RowOutputText(RowCount).Insert(0, GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeTankSummary, RowCount, RainfallPresent, TimeStep) & vbTab)

                    'Set grid output to Rowtext - Out of Slow loop
                    SummaryGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, RowCount, 0, RowCount, SummaryGrid.Cols - 1) = RowOutputText(RowCount).ToString
                    SummaryGrid.InitCellDataStructForRow(RowCount)
                Else
                    ' This path refreshes an existing grid. The selection spans column 0 to
                    ' dummyCount so that the tab-delimited Clip text fills the whole row.
                    SummaryGrid.Row = RowCount

                    SummaryGrid.RowSel = RowCount
                    SummaryGrid.Col = 0

                    SummaryGrid.ColSel = dummyCount
                    'IMPORTANT NOTE.
                    'This does not assume results are in a fixed order, it gets the object that was
                    'solved set up for each row.
                    'The multi scenario object which is currently solved for is obtained.
                    SummaryGrid.Clip = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeTankSummary, RowCount, RainfallPresent, TimeStep) & vbTab & RowOutputText(RowCount).ToString
                End If
                ' RowData holds each row's scenario object index. The separator loop below
                ' compares it with the previous row's value to find where a new group starts.
                SummaryGrid.RowData(RowCount) = MSTankSumOutput.CurrentScenarioObjIndex(RowCount)
            Next RowCount

            For RowCount = 1 To MSRowsUsed
                'New multiscenario output may be done if more than a
                'single link has been requested (as signified by MSRows above being > 0)

                If OutputToGrid Then
                    ' Give different color background for selected cases
                    ScenarioColor = MSOutputScenarioColor(MSTankSumOutput.MSOutScenIndex(RowCount))
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(7), ScenarioColor, RowCount, 1, RowCount, dummyCount)
                Else
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(7), System.Drawing.Color.White, RowCount, 1, RowCount, dummyCount)

                End If

                If OutputToGrid Then
                    'Comparing the rows - only works if zero based OR series on Collection holds index
                    If CurrentMSObjIndex <> SummaryGrid.RowData(RowCount) Then
                        'We have reached the start of a new set of MultiScenario outputs
                        SummaryGrid.OutlineCol = 0
                        SummaryGrid.OutlineBar = 2
                        SummaryGrid.IsSubtotal(RowCount) = True
                        'This is a thick bar denoting a new scenario started
                        SummaryGrid.DrawTopBorder(RowCount, 0, RowCount, dummyCount, 1)

                    Else
                        'isSubTotal() set to false by default.
                        SummaryGrid.IsSubtotal(RowCount) = False

                    End If
                    CurrentMSObjIndex = SummaryGrid.RowData(RowCount)
                End If
            Next RowCount

            'Following moves to the first character in the grid and displays the grid
            'If the grid has no rows just drop it from the page
            If SummaryGrid.Rows = 1 Then
                CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Reservoir_Summary")
                Exit Sub
            End If

            SummaryGrid.Row = 0
            SummaryGrid.Col = 0
            ' A time step of 0 or more adds the current time above the label in header cell 0,0.
            ' The default of -1 shows only the label.
            If TimeStep >= 0 Then
                SummaryGrid.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time") & ":" & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct")
            Else
                SummaryGrid.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct")
            End If
            For LoopVarJ = 1 To dummyCount
                SummaryGrid.Col = LoopVarJ
                SummaryGrid.Row = 0
                ' The code below wraps headers.  It undoubtedly could use a single routine, but
                '   at this point in the code it is better to just go ahead and run the
                '   correct line of code.
                If ComponentData.OutputData.WrapHeaders = False Then
                    ' Header text is built from the display unit, so the header and the formatted
                    ' values use the same unit.
                    SummaryGrid.Text = ComponentData.TankSumOutputParams(ParamID(LoopVarJ)).HeaderText(OutputParamDisplayOrderText(LoopVarJ))
                Else
                    SummaryGrid.Text = ComponentData.TankSumOutputParams(ParamID(LoopVarJ)).HeaderText3Lines(OutputParamDisplayOrderText(LoopVarJ))
                End If
                SummaryGrid.AutoSizeCol(LoopVarJ)
                ' Numbers are right-aligned and text-only columns are left-aligned. Headers are
                ' centred at the top in both cases.
                If Not ComponentData.TankSumOutputParams(ParamID(LoopVarJ)).TextOnlyOutput Then
                    'reset the alignment for this cell so units and numbers match
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(7), C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, LoopVarJ, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Else
                    'reset the alignment for this cell so units and numbers match
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(7), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, LoopVarJ, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                End If

                With ComponentData.TankSumOutputParams(ParamID(LoopVarJ))
                    ' A negative UnitType marks a parameter without units. Its column gets -1 as
                    ' its unit index.
                    If .UnitType >= 0 Then
                        OutputUnit = Units_Mod.GetUnitIndex(.UnitType, OutputParamDisplayOrderText(LoopVarJ))
                    Else
                        OutputUnit = -1
                    End If
                End With

                ' The unit index is kept on the column so that later code can read a column's unit
                ' without going back to the parameter list.
                SummaryGrid.ColData(LoopVarJ) = OutputUnit
            Next LoopVarJ
            If SetupOutput Then
                If OutputToGrid Then
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(7), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                Else
                    'This statement assumes the control is a flexgridClassic
                    '    control.
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(7), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                End If

            End If  'SetupOutput

            SummaryGrid.Col = 0
            If OutputToGrid Then
                SummaryGrid.AutoSizeCol(0)
                'Added extra width to make displaying results with special conditions nicer
                SummaryGrid.ColWidth(0) = SummaryGrid.ColWidth(0) + 20
            Else
                SummaryGrid.AutoSizeCol(0)
            End If
            ' Setting Row and Col to -1 clears the current cell. TopRow and LeftCol then scroll
            ' back to the first data row and column.
            SummaryGrid.Row = -1
            SummaryGrid.Col = -1
            SummaryGrid.TopRow = 1
            SummaryGrid.LeftCol = 1

            'Done to show the whole summary table
            SummaryGrid.Visible = True
            SummaryGrid = Nothing
        End If

        ' The transient tab is built only after a transient run that has no solver error, and only
        ' when the output is being set up. Every other case, including a transient run that
        ' failed, removes the tab.
        If FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput Then
                DispGenTankTransientData()
            End If
        Else
            'ANALYSIS IS STEADY STATE - REMOVE TRANSIENT TAB
            CommonControls.RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Reservoir_Transient")
        End If
    End Sub

End Module
