Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text
Partial Module SolveMod

    '*******************************************************************************************************

    '********************************************************************************************************
    Private Sub DispGenTankTransientData()
        '********************************************************************************************************

        'OBJECTIVE:  Display general tank transient data in the tank transient summary grid.

        Dim ColText As New List(Of StringBuilder)
        Dim i As Integer, NumCols As Integer
        Dim dFirstMin, dFirstMax As Double
        Dim row, rowc, col, unitIndex As Integer
        Dim TextLine As String
        Dim NumScenarios As Integer

        If ComponentData.NumberOfComponentTypes(2) = 0 Then Exit Sub

        Dim Params(ComponentData.OutputData.NumTankTransSumParamsUsed) As Integer
        Dim ParamDataUnits(ComponentData.OutputData.NumTankTransSumParamsUsed) As String

        'build column labels for tank results
        NumCols = 0
        For i = 1 To ComponentData.OutputData.NumTankTransSumParamsUsed
            NumCols += 1
            Params(NumCols) = ComponentData.OutputData.DisplayOrderTankTrans(i).ParamID 'get parameter
            ParamDataUnits(NumCols) = ComponentData.OutputData.DisplayOrderTankTrans(i).OutputDisplayUnits
            ' GridColumn records where each parameter ends up, so the display-order entry can be
            ' matched to its grid column later.
            ComponentData.OutputData.DisplayOrderTankTrans(i).GridColumn = NumCols
        Next

        Dim NumDataObjs As Integer = 0
        ' These arrays are filled from slot 1 in junction row order. The count of shown reservoir
        ' junctions must not exceed the component-type count used for sizing.
        Dim TankIndexFromRow(ComponentData.NumberOfComponentTypes(2)) As Integer 'spreadsheet row values corresponding to junctions
        Dim TankNumbers(ComponentData.NumberOfComponentTypes(2)) As Integer 'the junction numbers
        Dim TankNumString(ComponentData.NumberOfComponentTypes(2)) As String 'the junction numbers as a string
        Dim TankTagArray(ComponentData.NumberOfComponentTypes(2)) As Integer 'the junction grid tag array

        For i = 1 To GlobalDeclarations.MaxJctIndex
            row = JctIndexFromRow(i)
            With GlobalDeclarations.JctObj(row)
                If .ShowInOutput And (.JctType = JunctionElement_JctTypeEnum.ResAnalysis) Then
                    NumDataObjs += 1
                    TankIndexFromRow(NumDataObjs) = row
                    TankNumbers(NumDataObjs) = GlobalDeclarations.JctObj(row).Number
                    TankNumString(NumDataObjs) = Format(TankNumbers(NumDataObjs), "###0")
                    ' The tag row is looked up per junction number in the current scenario. It is
                    ' used below for the closed-symbol status check.
                    TankTagArray(NumDataObjs) = MSTankSumOutput.GetRowFromTag(GlobalDeclarations.JctObj(row).Number, ComponentData.ScenarioMgr.CurrentNumber)
                End If
            End With
        Next

        ' Returning here leaves the grid and the tab strip untouched when no reservoir junction is
        ' shown.
        If NumDataObjs = 0 Then Exit Sub 'don't set up summary tab if no tanks

        'set up summary tab if needed
        With GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans)
            ' The grid is hidden while it is cleared and rebuilt.
            .Visible = False
            .Clear()
            .Tag = GlobalDeclarations.FORMOutput.GridTagSummary(OutputGrid_SummaryGridList_Enum.TankTrans)
            .Dock = DockStyle.Fill
            .InitAFTGrid(GlobalDeclarations.FORMOutput.Name, True)

            'set up text storage area
            NumScenarios = ComponentData.TransientControl.TotalTimeSteps \ ComponentData.TransientControl.Frequency + 1

            ' NumScenarios counts the saved steps 0, Frequency, 2*Frequency, ... up to
            ' TotalTimeSteps. For example, 1000 steps at Frequency 100 gives 11 rows per tank, and
            ' 1050 steps also gives 11. Frequency must be positive, since it is an integer divisor
            ' here and a loop step below.
            For rowc = 0 To (NumDataObjs * NumScenarios)
                ColText.Add(New StringBuilder)
            Next

            'assign datavalues and set-up number of columns
            .Cols = NumCols + 1 'column 0 is for tee number and name
            .Enabled = True
        End With

        For i = 1 To NumDataObjs
            ' This start row must match the first row of the tank's block as written by the loops
            ' below, which is (i-1)*NumScenarios + 1.
            GlobalDeclarations.JctObj(Math.Abs(TankIndexFromRow(i))).OutputSumTransGridStartRow = (i - 1) * NumScenarios + 1
        Next

        'put data in column quantity
        Dim Iteration As Integer = 0
        ' This loop visits exactly NumScenarios values of j, one per row in each tank block. A
        ' different step here would shift rows against ColText.
        For j As Integer = 0 To ComponentData.TransientControl.TotalTimeSteps Step ComponentData.TransientControl.Frequency
            Iteration += 1

            For row = 1 To NumDataObjs
                ' Status has to be stored for every tank before the columns are filled. The value
                ' branch reads it to choose between "No Solution" and the special-output text.
                GlobalDeclarations.JctObj(Math.Abs(TankIndexFromRow(row))).SolutionStatus = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeTankSummary, row, ComponentData.checksolutionstatusfunctionEnum.ChkTankSumJunction, j)
            Next

            'loop through parameters to get results
            For c As Integer = 1 To NumCols

                If ComponentData.TankTransSumOutputParams(Params(c)).TextOnlyOutput Then

                    Dim CellValuesString(NumDataObjs) As String
                    GetTankSumTextOnlyVars(NumDataObjs, TankIndexFromRow, CellValuesString, Params(c), 0)

                    For row = 1 To NumDataObjs
                        ' Each tank owns a block of NumScenarios rows, and the saved step j lands
                        ' at offset j \ Frequency within it. For example, with 11 rows per tank,
                        ' tank 2 at j = 300 and Frequency 100 goes to row (2-1)*11 + 1 + 3 = 15.
                        ' Index 0 of ColText is never written.
                        rowc = (row - 1) * NumScenarios + 1 + j \ ComponentData.TransientControl.Frequency
                        ColText(rowc).Append(CellValuesString(row)).Append(vbTab)
                    Next

                Else
                    'calculate the value for all objects with "Value"
                    Dim CellValue(NumDataObjs) As Double
                    ' Min and max are taken over all tanks for this one parameter at this one time
                    ' step, so the number format can differ from step to step.
                    GetTankSumOutputVars(NumDataObjs, TankIndexFromRow, CellValue, Params(c), ParamDataUnits(c), 0, True, j, False)

                    'find max value excluding missing values
                    Find_MaxMin_AbsoluteValues_In_Array(CellValue, NumDataObjs, dFirstMin, dFirstMax)

                    'loop through all the objects
                    For row = 1 To NumDataObjs
                        Dim ArrayRow As Integer = TankIndexFromRow(row)
                        ' Same row mapping as the text-only branch. Both branches must agree so
                        ' that every column of one time step is appended to the same
                        ' StringBuilder, in column order.
                        rowc = (row - 1) * NumScenarios + 1 + j \ ComponentData.TransientControl.Frequency
                        ' Values at or below the special-output flag are markers rather than
                        ' results, so they are shown as text and are never number-formatted.
                        If CellValue(row) <= GetSpecialOutputFlags(0, True) Then
                            If GlobalDeclarations.JctObj(ArrayRow).SolutionStatus <> 0 Then
                                ColText(rowc).Append(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution")).Append(vbTab)
                            Else
                                ColText(rowc).Append(GetSpecialOutputText(CellValue(row))).Append(vbTab)
                            End If
                        Else
                            ColText(rowc).Append(FormattedNumber(CellValue(row), dFirstMin, dFirstMax, ComponentData.OutputData.Digits)).Append(vbTab)
                        End If
                    Next
                End If
            Next

        Next

        'now put the text in the grid
        Err.Clear()
        Dim TankPage As New AFTTabPage With {
           .Name = "Reservoir_Transient",
           .Text = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, "Reservoir Transient"),
           .Tag = GlobalDeclarations.FORMOutput.GridTagSummary(OutputGrid_SummaryGridList_Enum.TankTrans)
        }
        'Initialize and add the grid
        TankPage.Controls.Add(GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans))
        TankPage.BackColor = System.Drawing.SystemColors.Control

        GlobalDeclarations.FORMOutput.TAB_GeneralOutput.TabPages.Add(TankPage)

        With GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans)
            ' Only the header row is kept. AddItem then appends in block order, so the new grid
            ' row number equals rowc, which InitCellDataStructForRow relies on.
            .Rows = 1
            .Cols = NumCols + 1
            .OutlineCol = 0
            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
            'Write parameters on left. use tag to store time step.

            For row = 1 To NumDataObjs
                ' Here Iteration holds the time step number itself and advances by Frequency. It
                ' is not a sample count, so it can be passed directly to the time text and the
                ' status check.
                Iteration = 0
                For rowc = 1 + (row - 1) * NumScenarios To row * NumScenarios
                    Dim status = GetSpecCondAndStatus(ComponentData.objtypesEnum.objtypeTankSummary, TankTagArray(row), ComponentData.checksolutionstatusfunctionEnum.ChkTankSumMultiScenario, Iteration)
                    If status = 1 Or status = 2 Then
                        TextLine = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                    Else
                        TextLine = ""
                    End If

                    ' A fixed indent is added, with the closed symbol placed in front of the
                    ' number when status is 1 or 2.
                    TextLine = "    " & TextLine

                    .AddItem(TextLine & TankNumString(row) & " " & AddParen(GlobalDeclarations.FORMOutput.CurrentTimeText(Iteration, False), False) & vbTab & ColText(rowc).ToString)
                    .InitCellDataStructForRow(rowc)

                    ' RowData holds the junction array index of the tank, so a grid row can be
                    ' traced back to its object.
                    .RowData(.Rows - 1) = TankIndexFromRow(row)

                    ' The first row of each tank, at time 0, is the outline node, and the later
                    ' times are its children. After CollapseEntireGrid, only the time-0 row of
                    ' each tank stays visible.
                    If Iteration = 0 Then
                        .IsSubtotal(.Rows - 1) = True
                    Else
                        .IsSubtotal(.Rows - 1) = False
                    End If

                    Iteration += ComponentData.TransientControl.Frequency
                Next

            Next

            .DrawTopBorder(1, 0, 1, NumCols, 1)
            ' Borders go on the first row of each tank block after the first. For example, 3 tanks
            ' with 11 rows each get borders at rows 12 and 23, plus row 1 from the line above.
            For row = NumScenarios To (NumDataObjs - 1) * NumScenarios Step NumScenarios
                .DrawTopBorder(row + 1, 0, row + 1, NumCols, 1)
            Next

            ' The tab is removed again when no data rows were added.
            If .Rows = 1 Then
                CommonControls.RemoveTabFromTabStrip(GlobalDeclarations.FORMOutput.TAB_GeneralOutput, "Reservoir_Transient")
            Else
                .Row = 0 : .Col = 0

                TextLine = GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, "Tank") & vbCrLf & GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct") & vbCrLf &
                   AddParen(GlobalDeclarations.LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time"), False)

                .Text = TextLine

                CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

                .AutoSizeCol(0)
                ' Extra width leaves room for the outline bar drawn in column 0.
                .ColWidth(0) += 20

                'add column headings using text and units
                For col = 1 To NumCols
                    .Col = col : .Row = 0

                    If ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = ComponentData.TankTransSumOutputParams(Params(col)).HeaderText(ParamDataUnits(col))
                    Else
                        .Text = ComponentData.TankTransSumOutputParams(Params(col)).HeaderText3Lines(ParamDataUnits(col))
                    End If

                    .AutoSizeCol(col)

                    If ComponentData.TankTransSumOutputParams(Params(col)).TextOnlyOutput = False Then
                        CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans), C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Else
                        CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                    With ComponentData.TankTransSumOutputParams(Params(col))
                        If .UnitType >= 0 Then
                            unitIndex = Units_Mod.GetUnitIndex(.UnitType, ParamDataUnits(col))
                        Else
                            unitIndex = -1
                        End If
                    End With

                    ' ColData stores the unit index of the column, or -1 when the parameter has no
                    ' unit type.
                    .ColData(col) = unitIndex
                Next

                CollapseEntireGrid(GlobalDeclarations.FORMOutput.GRDLST_Summary(OutputGrid_SummaryGridList_Enum.TankTrans))
                ' Setting row and column to -1 clears the current cell selection.
                .Row = -1 : .Col = -1

                .TopRow = 1
                .LeftCol = 1

                .Visible = True
            End If

        End With

    End Sub

    Friend Sub UpdateFormIterateTimeStep(Optional ByRef CurrentTimeStep As Integer = -1)
        '********************************************************************************************************
        'OBJECTIVE:  Updates FormIterate progress Meter
        '********************************************************************************************************

        Dim ElapsedRunTimeSec As Single, PercentComplete As Single

        ElapsedRunTimeSec = GetElapsedRunTimeSeconds(GlobalDeclarations.SolverTimeElapsed)
        ' A negative step, which includes the default -1, leaves the form unchanged.
        If CurrentTimeStep < 0 Then Exit Sub

        With GlobalDeclarations.FORMSolutionProgress
            .TXT_Time.Text = TimeElapsedDisplay(ElapsedRunTimeSec)

            ' The result is a percent of the total steps. For example, step 250 of 1000 gives 25.
            PercentComplete = CSng((CurrentTimeStep / ComponentData.TransientControl.TotalTimeSteps) * 100.0#)

            ' The value is capped so that the bar and label never show more than 100 percent.
            If PercentComplete > 100.0! Then PercentComplete = 100.0!
            .PRG_Transient.Value = CInt(PercentComplete)
            .PRG_Transient.Update()
            .LBL_PercentComplete.Text = ToSTR(NearInteger(PercentComplete, True)) & "%"
            ' This lets the progress form repaint during the run. It also processes pending input,
            ' so event handlers can run at this point.
            Application.DoEvents()
        End With

    End Sub
    Friend Sub GetPipeOutputVarsTimeRange(ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String,
                                          ByRef Index As Integer, Optional ByRef GetTrueInput As Boolean = False,
                                          Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        '********************************************************************************************************
        'OBJECTIVE: Generally used to get unit output value for pipe at each time step.
        '           TempArray is dimensioned MaxPipeIndex 
        '          OutType = output type either value or text
        '             So far, value is [dbl type], else [string type]
        '          ConvertUnits = if True, convert units to those in units. If false, put original value in.
        '********************************************************************************************************

        If timeStepStart = -1 Then timeStepStart = 0
        If TimeStepStop = -1 Then TimeStepStop = ComponentData.TransientControl.TotalTimeSteps
        ' A stop before the start collapses the range to the single start step.
        If TimeStepStop < timeStepStart Then TimeStepStop = timeStepStart

        'dimension  arrays as MaxPipeIndex for all or index if an index is given
        Dim TempArray(IIf(Index = 0, GlobalDeclarations.MaxPipeIndex, Index)) As Double
        ' The second index is the actual time step number, not the sample count. Steps skipped by
        ' Frequency stay 0. For example, with Frequency 10 only columns 0, 10, 20, ... are filled.
        ' ReDim discards whatever the caller passed in.
        ReDim TempArray2D(IIf(Index = 0, GlobalDeclarations.MaxPipeIndex, Index), TimeStepStop)

        ' Sampling starts at timeStepStart, so a start that is not a multiple of Frequency samples
        ' offset steps.
        For TimeStepNumber = timeStepStart To TimeStepStop Step ComponentData.TransientControl.Frequency
            GetPipeOutputVars(TempArray, OutType, Units, Index, GetTrueInput, ConvertUnits, TimeStepNumber, True, 3)
            If Index = 0 Then 'put all objects with data in time vector array
                For ElementIndex = 1 To GlobalDeclarations.MaxPipeIndex
                    TempArray2D(ElementIndex, TimeStepNumber) = TempArray(ElementIndex)
                Next
            Else 'put a single object with data in TempArray2D
                TempArray2D(Index, TimeStepNumber) = TempArray(Index)
            End If
        Next


    End Sub

    Friend Sub GetPipeOutputVarsTimeRangeSinglePipe(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String,
                                          ByRef ObjIndex As Integer, Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True)
        '********************************************************************************************************
        'OBJECTIVE: Generally used to get unit output value for a single pipe at each time step.
        '          OutType = output type either value or text
        '             So far, value is [dbl type], else [string type]
        '          ConvertUnits = if True, convert units to those in units. If false, put original value in.
        '********************************************************************************************************


        'dimension output as MaxPipeIndex
        Dim TempArray(GlobalDeclarations.MaxPipeIndex) As Double
        ' NumTimeSteps returns the total step count, not the number of samples. Only every
        ' Frequency-th entry of ValuesOverTime is filled, and the rest stay 0.
        NumTimeSteps = ComponentData.TransientControl.TotalTimeSteps

        ReDim ValuesOverTime(NumTimeSteps)
        For TimeStepNumber As Integer = 0 To NumTimeSteps Step ComponentData.TransientControl.Frequency
            GetPipeOutputVars(TempArray, OutType, Units, ObjIndex, GetTrueInput, ConvertUnits, TimeStepNumber, True, 3)
            ValuesOverTime(TimeStepNumber) = TempArray(ObjIndex)
        Next

    End Sub

    Friend Sub GetJctOutputVarsTimeRange(ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String,
                                         ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True,
                                         Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        '********************************************************************************************************
        'OBJECTIVE: Generally used to get unit output value for junction at each time step.
        '          OutType = output type either value or text
        '             So far, value is [dbl type], else [string type]
        '          ConvertUnits = if True, convert units to those in units. If false, put original value in.
        '********************************************************************************************************

        If timeStepStart = -1 Then timeStepStart = 0
        If TimeStepStop = -1 Then TimeStepStop = ComponentData.TransientControl.TotalTimeSteps
        If TimeStepStop < timeStepStart Then TimeStepStop = timeStepStart

        'dimension  arrays as MaxJctIndex for all or index if an index is given
        Dim TempArray(IIf(Index = 0, GlobalDeclarations.MaxJctIndex, Index)) As Double
        ' With Index 0, every junction up to MaxJctIndex is filled. Otherwise only row Index is
        ' written, and the lower rows stay 0.
        ReDim TempArray2D(IIf(Index = 0, GlobalDeclarations.MaxJctIndex, Index), TimeStepStop)

        For TimeStepNumber As Integer = timeStepStart To TimeStepStop Step ComponentData.TransientControl.Frequency
            GetJctOutputVars(TempArray, OutType, Units, Index, ConvertUnits, TimeStepNumber, False, 3, True)
            If Index = 0 Then 'put all objects with data in time vector array
                For ElementIndex = 1 To GlobalDeclarations.MaxJctIndex
                    TempArray2D(ElementIndex, TimeStepNumber) = TempArray(ElementIndex)
                Next
            Else 'if just one element, put it in the correct index number
                TempArray2D(Index, TimeStepNumber) = TempArray(Index)
            End If
        Next

    End Sub

    Friend Sub GetJctOutputVarsTimeRangeSingleJunction(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer,
                                         Optional ByRef ConvertUnits As Boolean = True)
        '********************************************************************************************************
        '   This subroutine loops through the time range and pulls the output variables for a single junction at all time steps for transient analyses.
        '********************************************************************************************************

        'dimension output as MaxJctIndex
        Dim TempArray(GlobalDeclarations.MaxJctIndex) As Double
        ' As with pipes, the array is indexed by time step number, and entries between saved steps
        ' stay 0.
        NumTimeSteps = ComponentData.TransientControl.TotalTimeSteps

        ReDim ValuesOverTime(NumTimeSteps)
        For TimeStepNumber As Integer = 0 To NumTimeSteps Step ComponentData.TransientControl.Frequency
            GetJctOutputVars(TempArray, OutType, Units, ObjIndex, ConvertUnits, TimeStepNumber, True, 3, True)
            ValuesOverTime(TimeStepNumber) = TempArray(ObjIndex)
        Next

    End Sub

    Friend Sub GetTankSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String,
                                         ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)
        '********************************************************************************************************
        'OBJECTIVE: Generally used to get unit output value for tanks at each time step.
        '          OutType = output type either value or text
        '             So far, value is [dbl type], else [string type]
        '          ConvertUnits = if True, convert units to those in units. If false, put original value in.
        '********************************************************************************************************

        If timeStepStart = -1 Then timeStepStart = 0
        If TimeStepStop = -1 Then TimeStepStop = ComponentData.TransientControl.TotalTimeSteps
        If TimeStepStop < timeStepStart Then TimeStepStop = timeStepStart

        'dimension  arrays as NumDataObjs for all or index if an index is given
        Dim TempArray(IIf(Index = 0, NumDataObjs, Index)) As Double

        ' The first index is the position in RowTankIndex, from 1 to NumDataObjs, not a junction
        ' index.
        ReDim TempArray2D(IIf(Index = 0, NumDataObjs, Index), TimeStepStop)

        For TimeStepNumber As Integer = timeStepStart To TimeStepStop Step ComponentData.TransientControl.Frequency
            'get results for column of values for all the junctions and objects with data
            GetTankSumOutputVars(NumDataObjs, RowTankIndex, TempArray, OutType, Units, Index, ConvertUnits, TimeStepNumber, False)

            If Index = 0 Then 'put all objects with data in time vector array
                For ElementIndex = 1 To NumDataObjs
                    TempArray2D(ElementIndex, TimeStepNumber) = TempArray(ElementIndex)
                Next
            Else 'if just one element, put it in the correct index number
                TempArray2D(Index, TimeStepNumber) = TempArray(Index)
            End If
        Next

    End Sub

    Friend Sub GetTankOutputVarsTimeRangeSingleTank(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer,
                                         Optional ByRef ConvertUnits As Boolean = True)
        '********************************************************************************************************
        'OBJECTIVE: This routine gets reservoir output variables over the transient range for a single tank.
        '********************************************************************************************************

        'dimension output as MaxJctIndex
        Dim TempArray(GlobalDeclarations.MaxJctIndex) As Double
        NumTimeSteps = ComponentData.TransientControl.TotalTimeSteps

        ReDim ValuesOverTime(NumTimeSteps)

        ' The single tank is passed as a one-entry list at slot 1, so its result comes back in
        ' TempArray(1).
        Dim RowTankIndex(1) As Integer
        RowTankIndex(1) = ObjIndex

        For TimeStepNumber As Integer = 0 To NumTimeSteps Step ComponentData.TransientControl.Frequency
            GetTankSumOutputVars(1, RowTankIndex, TempArray, OutType, Units, 1, ConvertUnits, TimeStepNumber, True)
            ValuesOverTime(TimeStepNumber) = TempArray(1)
        Next

    End Sub

    Private Sub ChkJunctionCavitation()
        '********************************************************************************************************
        'OBJECTIVE:  Check for junction vapor press condition
        '          A possible cavitation message is added for each junction below vapor pressure
        '********************************************************************************************************

        Dim JctValues() As Double

        Dim BeginFlag As Boolean = True
        Dim JctVapPres, VapPres As Single
        Dim PresMax As Double, PresMin As Double, IndexMaxLoc As String, IndexMinLoc As String

        ' With VariableProperties at 2 or below, vapor data for fluid 1 must exist before any
        ' junction is checked. Otherwise, each junction's own fluid is checked below.
        If ComponentData.SystemData.VariableProperties <= 2 Then 'check for Tvap data, if does not exist, can not check
            If Not VaporDataExists(1) Then Exit Sub 'no vapor pres data
        End If

        For i As Integer = 1 To GlobalDeclarations.MaxJctIndex
            Dim row As Integer = JctIndexFromRow(i)

            If VaporDataExists(GlobalDeclarations.JctObj(row).FluidIndex) Then
                ' Junctions with no restricted area, and junctions closed by anything, are
                ' skipped.
                If GetJctRestrictedArea(row) > 0.0# And GlobalDeclarations.JctObj(row).JctClosedBy = "" Then 'only check those with a size
                    ' For steady runs, output type 45 is fetched once for all junctions, at the
                    ' first junction that qualifies, and reused for the rest.
                    If BeginFlag = True Then
                        If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then 'junction values for steady state only
                            ReDim JctValues(GlobalDeclarations.MaxJctIndex)
                            GetJctOutputVars(JctValues, 45, "", 0, False, -1, False, 3, True)
                            JctVapPres = JctValues(row) 'pres at each junction
                        End If
                        BeginFlag = False
                    End If
                    If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        JctVapPres = JctValues(row) 'pres at each junction
                    Else
                        ' For transient runs, output type 45 is read over the full time range for
                        ' this junction only. Its minimum is compared, and IndexMinLoc gives the
                        ' time reported in the message.
                        Dim TempArray2D(row, ComponentData.TransientControl.TotalTimeSteps) As Double
                        Call GetJctOutputVarsTimeRange(TempArray2D, 45, "", row, False)
                        Call GetMaxMin2D(TempArray2D, ComponentData.objtypesEnum.objtypeJct, row, PresMax, PresMin, IndexMaxLoc, IndexMinLoc, -1, -1)
                        JctVapPres = CSng(PresMin)
                    End If
                    'now determine the adjacent pipe properties.
                    Dim L As Integer

                    ' The pipe on side 1 is used when it is connected, and side 2 otherwise. Vapor
                    ' pressure is taken at that pipe's end that touches this junction.
                    If GlobalDeclarations.JctObj(row).PipeNumber(1) > 0 Then
                        L = GlobalDeclarations.JctObj(row).PipeIndex(1)
                    Else
                        L = GlobalDeclarations.JctObj(row).PipeIndex(2)
                    End If
                    VapPres = GlobalDeclarations.PipeObj(L).vp(FindPipeEndpoint(L, row))
                    ' The comparison uses the values before unit conversion. Conversion below only
                    ' affects the displayed text.
                    If JctVapPres < VapPres Then
                        Dim PresDisplay As Single = ConvertPressure(JctVapPres, "", ComponentData.ParameterData.PreferredUnits(6), -1)
                        Dim FlagTimeUnits As Boolean = False
                        Dim MessageStringsList As New List(Of String)
                        MessageStringsList.Add(GlobalDeclarations.JctObj(row).NumberAndName(False, 1, False))
                        ' The same value is passed as min and max, so the precision depends on
                        ' this pressure alone.
                        MessageStringsList.Add(FormattedNumber(PresDisplay, Math.Abs(PresDisplay), Math.Abs(PresDisplay), ComponentData.OutputData.Digits) & " " & ComponentData.ParameterData.PreferredUnits(6).Trim)
                        ' Only XTS transient messages carry the time at which the minimum
                        ' occurred.
                        If GlobalDeclarations.FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            FlagTimeUnits = True
                            MessageStringsList.Add(AddParen(IndexMinLoc & " " & GetCustomDisplayUnit(24, ComponentData.OutputData.TimeFormat), False))
                        End If
                        GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.JctPossibleCavitation, MessageStringsList, GlobalDeclarations.JctObj(row).Number, FlagTimeUnits)
                    End If
                End If
            End If
        Next

    End Sub

End Module
