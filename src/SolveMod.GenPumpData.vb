' Builds the general output tabs shown after a run: every pipe is asked to set its own
' orientation, pulsation check lines are copied into a list box, and pump summary results are laid
' out in a grid. DispGenPumpData first chooses which pump summary parameters to show, then builds
' one tab-separated text line per listed pump object, then writes those lines into the summary
' grid and formats headers, colors and outline groups. SetupOutput decides whether tab pages are
' created and the grid is rebuilt from scratch, or whether an existing grid is refilled in place.
' A non-negative TimeStep labels the grid with a time. Both display routines share the output form
' and its controls through GlobalDeclarations.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Spreadsheet

Partial Module SolveMod

    ''' <summary>
    ''' Visits every pipe from index 1 through MaxPipeIndex and has each one set its own
    ''' orientation; index 0 is not visited.
    ''' </summary>
    Private Sub SetPipeOrientation()
        Dim PipeIndex As Integer
        For PipeIndex = 1 To GlobalDeclarations.MaxPipeIndex
            GlobalDeclarations.PipeObj(PipeIndex).SetPipeOrientation()
        Next
    End Sub

    ''' <summary>
    ''' Fills the pulsation summary list. When SetupOutput is True it first creates the tab page
    ''' that hosts the list, so a later call with False only refreshes the list contents. TimeStep
    ''' is accepted but not read here.
    ''' </summary>
    Private Sub DispGenPFAData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'this routine displays the general results from a PFA run

        GlobalDeclarations.FORMMDI.displayStatus("Preparing Output -- PFA Results")
        ' Lets the form repaint so the status text appears before the list is filled.
        System.Windows.Forms.Application.DoEvents()

        ' The tab page is created only on setup; a refresh reuses the tab page already added.
        If SetupOutput = True Then
            'set up output form.
            With GlobalDeclarations.FORMOutput.TAB_GeneralOutput
                Dim tpinfo As New AFTTabPage
                With tpinfo
                    .Name = "Pulsation_Summary"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pulsation Summary", "", "", "", "", "", "")
                    .Tag = "Pulsation Summary"
                    .Controls.Add(GlobalDeclarations.FORMOutput.LST_PFA)
                    .BackColor = System.Drawing.SystemColors.Control
                End With
                GlobalDeclarations.FORMOutput.LST_PFA.Dock = System.Windows.Forms.DockStyle.Fill
                .TabPages.Add(tpinfo)
            End With
        End If

        'put the data in the output_form
        Dim ErrLine As String
        ' When API 674 lines exist, the list is cleared, refilled and GeneralPFAInfo is passed
        ' False. When there are none, the list is left as it is and GeneralPFAInfo is passed True.
        If API674DataLines.Count > 0 Then
            GlobalDeclarations.FORMOutput.LST_PFA.Items.Clear()
            For Each ErrLine In API674DataLines
                GlobalDeclarations.FORMOutput.LST_PFA.Items.Add(ErrLine)
            Next
            GeneralPFAInfo(GlobalDeclarations.FORMOutput.LST_PFA, False)
        Else
            GeneralPFAInfo(GlobalDeclarations.FORMOutput.LST_PFA, True)
        End If

        'now add the 618 data lines
        Dim sAPICodeID As String = ""
        ' API 618 lines are handled only when GetAppNumber returns 20. This branch clears the list
        ' again, so when it has lines they take the place of any API 674 lines added above.
        If GetAppNumber(sAPICodeID) = 20 Then
            If API618DataLines.Count > 0 Then
                GlobalDeclarations.FORMOutput.LST_PFA.Items.Clear()
                For Each ErrLine In API618DataLines
                    GlobalDeclarations.FORMOutput.LST_PFA.Items.Add(ErrLine)
                Next
                GeneralPFAInfo(GlobalDeclarations.FORMOutput.LST_PFA, False)
            Else
                GeneralPFAInfo(GlobalDeclarations.FORMOutput.LST_PFA, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds one grid row per entry of MSPumpSumOutput and one column per selected pump summary
    ''' parameter. It then adds the transient pump tabs, or removes them, depending on the analysis
    ''' type and solver result.
    ''' </summary>
    Private Sub DispGenPumpData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'this routine displays the general results from a simulation

        Dim parami As Integer
        Dim headerrow As Integer
        Dim j As Integer
        Dim MaxValue As Double, MinValue As Double
        Dim PrevObjIndex As Integer
        Dim ShowResultsDiag As Boolean, ShowDiagAllButFirstScen As Boolean
        Dim NumberOfMainSummaryRows As Integer
        Dim ShowResultsDiagCol As Integer
        Dim TextOnlyStr() As String
        Dim NumCols As Integer
        Dim MSPumpSumToShowOnDisplay() As Integer

        ShowResultsDiagCol = ComponentData.OutputData.ShowResultsDiagCol
        ' A nonzero MultiScenDisplay turns on both the results-diagram flag passed to the data
        ' getters and the per-scenario coloring and outlining done further down.
        If ComponentData.OutputData.MultiScenDisplay = 0 Then
            ShowResultsDiag = False
            ShowDiagAllButFirstScen = False
        Else
            ShowResultsDiag = True
            ShowDiagAllButFirstScen = True
        End If
        ' Returns at once, without touching the transient tab, when the component count at index
        ' 17 is zero.
        If ComponentData.NumberOfComponentTypes(17) = 0 Then Exit Sub

        'check to see if pump summary data is desired for display
        If ComponentData.OutputData.NumPumpSumParamsUsed <> 0 Then

            'display "message"
            GlobalDeclarations.FORMMDI.displayStatus("Preparing Output -- Pump Results")

            System.Windows.Forms.Application.DoEvents()

            ' Viscosity constants are refreshed before checking whether viscous pump corrections
            ' exist, so PumpCurveOkay reflects current data.
            UpdateViscConst(True, 0, -1, False, -1, False)
            Dim PumpCurveOkay As Boolean = ViscousPumpCorrectionsExist(0)

            Dim NumValues As Integer = ComponentData.OutputData.NumPumpSumParamsUsed
            ' Params and OutputUnits are 1-based; element 0 stays unused, and ParamCounter ends at
            ' NumValues or fewer.
            Dim Params(NumValues) As GlobalDeclarations.pumpsumOutputEnum
            Dim OutputUnits(NumValues) As String
            Dim ParamCounter As Integer = 0
            Dim UnitCode As Integer
            For j = 1 To ComponentData.OutputData.NumPumpSumParamsUsed
                Select Case CType(ComponentData.OutputData.DisplayOrderPumpSum(j).ParamID, GlobalDeclarations.pumpsumOutputEnum)
                    ' Parameters 12 to 14 are kept only when PumpCurveOkay is True. A dropped
                    ' parameter gets GridColumn 0 and the parameters after it close up. For
                    ' example, with five parameters where the third has ID 13 and no correction
                    ' exists, entries 1, 2, 4 and 5 get GridColumn 1 to 4, and ParamCounter ends
                    ' at 4.
                    Case 12, 13, 14
                        If PumpCurveOkay Then
                            ParamCounter += 1
                            Params(ParamCounter) = CType(ComponentData.OutputData.DisplayOrderPumpSum(j).ParamID, GlobalDeclarations.pumpsumOutputEnum)
                            OutputUnits(ParamCounter) = ComponentData.OutputData.DisplayOrderPumpSum(j).OutputDisplayUnits
                            ComponentData.OutputData.DisplayOrderPumpSum(j).GridColumn = ParamCounter
                        Else
                            ComponentData.OutputData.DisplayOrderPumpSum(j).GridColumn = 0
                        End If
                    Case Else
                        ParamCounter += 1
                        Params(ParamCounter) = CType(ComponentData.OutputData.DisplayOrderPumpSum(j).ParamID, GlobalDeclarations.pumpsumOutputEnum)
                        OutputUnits(ParamCounter) = ComponentData.OutputData.DisplayOrderPumpSum(j).OutputDisplayUnits
                        ComponentData.OutputData.DisplayOrderPumpSum(j).GridColumn = ParamCounter
                End Select
            Next

            'get the list of pump summary componets to display (in multi-scen)
            NumCols = MSPumpSumOutput.NumItems 'we will always output all objects avail.  We will color to show "irrelevant" data (data that would not show up for that scenario without other (non-irrelvant) changes)
            ' With no pump objects listed there is nothing to show, and the transient tab step at
            ' the end is skipped as well.
            If NumCols = 0 Then Exit Sub
            ' Copies the object list into a 1-based array, which is handed to the data getters
            ' below.
            ReDim MSPumpSumToShowOnDisplay(NumCols)

            For j = 1 To NumCols
                MSPumpSumToShowOnDisplay(j) = MSPumpSumOutput(j)
            Next j
            ' One extra row is added for header row 0, so data row j matches object j.
            NumberOfMainSummaryRows = NumCols + 1

            'exit the sub if there are no main summary tab items
            If NumberOfMainSummaryRows <= 1 Then Exit Sub

            Dim NumRows As Integer = NumberOfMainSummaryRows 'return all topics...show condition via color

            ' Layout stays suspended while the grid is rebuilt. It is resumed either at the early
            ' exit when only the header row remains or at the end.
            GlobalDeclarations.FORMOutput.GRDLST_Summary(1).SuspendLayout()

            'set up the summary data
            Dim GridStringBuilder As New List(Of System.Text.StringBuilder)
            ' One builder per grid row. Builder 0 belongs to the header row and is never filled,
            ' so builder j holds the text for row j.
            For i = 0 To NumRows - 1
                GridStringBuilder.Add(New System.Text.StringBuilder)
            Next
            'add a tab to the data if we are having a results diag col
            If ShowResultsDiagCol = 1 Then
                ' The leading tab leaves the results-diagram cell empty. The row name and its tab
                ' are put in front later, giving the order name, blank cell, then parameter
                ' values.
                For j = 1 To NumCols
                    GridStringBuilder(j).Append(vbTab)
                Next
            End If
            For parami = 1 To ParamCounter
                ' Each parameter adds exactly one tab-terminated cell to every row, so the columns
                ' stay aligned whatever the cell text is.
                If PumpSumOutputParams(Params(parami)).TextOnlyOutput = True Then
                    ReDim TextOnlyStr(NumCols)
                    GetPumpSumTextOnlyVars(NumCols, MSPumpSumToShowOnDisplay, TextOnlyStr, Params(parami), -1)
                    For j = 1 To NumCols
                        GridStringBuilder(j).Append(TextOnlyStr(j))
                        GridStringBuilder(j).Append(vbTab)
                    Next j
                Else
                    'get the data for the param then add it to the strings that are in the grid
                    Dim OutputVar(NumCols) As Double
                    ' Fills OutputVar(1..NumCols) for this parameter in its chosen units. Special
                    ' cases come back as flag values instead of results.
                    GetPumpSumOutputVars(NumCols, MSPumpSumToShowOnDisplay, OutputVar, Params(parami), OutputUnits(parami), -1, PumpCurveOkay, True, TimeStep, ShowResultsDiag)

                    'here we need o decide if and how the params should be coloured/shown if they are negative, zero, or missing input
                    Call Find_MaxMin_AbsoluteValues_In_Array(OutputVar, NumCols, MaxValue, MinValue)
                    For j = 1 To NumCols
                        'what kind of color do we want to do for results

                        If OutputVar(j) > GetSpecialOutputFlags(0, True) Then
                            GridStringBuilder(j).Append(FormattedNumber(OutputVar(j), MaxValue, MinValue, ComponentData.OutputData.Digits))
                            GridStringBuilder(j).Append(vbTab)
                        Else
                            GridStringBuilder(j).Append(GetSpecialOutputText(OutputVar(j)))
                            GridStringBuilder(j).Append(vbTab)
                        End If
                    Next j
                End If
            Next parami

            ' Clears any pending error state left by the data gathering above.
            Call Err.Clear()

            If SetupOutput = True Then
                'set up output form.
                With GlobalDeclarations.FORMOutput.TAB_GeneralOutput
                    Dim tpinfo As New AFTTabPage
                    With tpinfo
                        .Name = "Pump_Summary"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump Summary", "", "", "", "", "", "")
                        .Tag = FORMOutput.GridTagSummary(1)
                        .Controls.Add(GlobalDeclarations.FORMOutput.GRDLST_Summary(1))
                        GlobalDeclarations.FORMOutput.GRDLST_Summary(1).Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    .TabPages.Add(tpinfo)
                End With
            End If

            With GlobalDeclarations.FORMOutput.GRDLST_Summary(1)
                'hide the grid until loaded
                If SetupOutput Then
                    ' The grid is hidden while it is rebuilt and shown again at the end.
                    .Visible = False

                    .Clear()
                    .Tag = FORMOutput.GridTagSummary(1)
                    .Dock = System.Windows.Forms.DockStyle.Fill
                    .InitAFTGrid(GlobalDeclarations.FORMOutput.Name, True)
                    headerrow = 0
                    .Rows = NumberOfMainSummaryRows
                    ' Example: four parameters plus the results-diagram column gives 6 columns: 0
                    ' for the name, 1 for the diagram, and 2 to 5 for the parameters.
                    .Cols = ParamCounter + 1 + ShowResultsDiagCol ' ADD one for the name, then 1 for results col if used
                End If

                For j = 1 To NumCols
                    If SetupOutput Then
                        ' On setup, the row label is put in front of the built text and the whole
                        ' line is written across the row. On refresh, the row's cells from column
                        ' 0 to the last parameter column are selected, and Clip spreads the
                        ' tab-separated text over them.
                        GridStringBuilder(j).Insert(0, GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypePumpSummary, j, ShowResultsDiag, TimeStep) & vbTab)
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, j, 0, j, .Cols - 1) = GridStringBuilder(j).ToString()
                        .InitCellDataStructForRow(j)
                    Else
                        .Row = j
                        .RowSel = j
                        .Col = 0
                        .ColSel = ParamCounter + ShowResultsDiagCol
                        .Clip = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypePumpSummary, j, ShowResultsDiag, TimeStep) & vbTab & GridStringBuilder(j).ToString()
                    End If

                    ' The scenario object index for each row is kept in RowData, so the outline
                    ' pass below can find where one object's rows end.
                    .RowData(j) = MSPumpSumOutput.CurrentScenarioObjIndex(j)
                Next

                For j = 1 To NumCols
                    'do the formatting for the current row for this grid
                    If ShowDiagAllButFirstScen Then
                        ' In multi-scenario mode, each row's data cells take the color of the
                        ' scenario that produced them; otherwise they are reset to white. Column 0
                        ' is not recolored.
                        SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), MSOutputScenarioColor(MSPumpSumOutput.MSOutScenIndex(j)), j, 1, j, ParamCounter + ShowResultsDiagCol)
                    Else
                        SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), System.Drawing.Color.White, j, 1, j, ParamCounter + ShowResultsDiagCol)
                    End If

                    If ShowDiagAllButFirstScen Then
                        'do not outline on empty rows
                        If PrevObjIndex <> .RowData(j) Then
                            .OutlineCol = 0
                            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                            'if this is the second block of data then we will need to add a total line here
                            .IsSubtotal(j) = True
                            .DrawTopBorder(j, 0, j, ParamCounter + ShowResultsDiagCol, 1)
                        Else
                            .IsSubtotal(j) = False
                        End If
                        PrevObjIndex = .RowData(j)
                    End If
                Next j

                'now we need to decide if we want to show the grid - turn off if only the header row is showing
                If .Rows = 1 Then
                    'turn off the summary tab
                    RemoveTabFromTabStrip(GlobalDeclarations.FORMOutput.TAB_GeneralOutput, "Pump_Summary")
                    'dont do anymore setup--there is no grid to do the setup on
                    .ResumeLayout()
                    ' Leaving here skips the header setup, the selection reset and the transient
                    ' tab step below.
                    Exit Sub
                End If

                'select the upper left corner
                .Row = 0
                ' With row 0 and column 0 current, the corner cell is set below. It reads "Jct"
                ' for a steady result, or a time label, the time text for TimeStep and then "Jct"
                ' when a time step is given.
                .Col = 0

                'add the row and col headers and formatting
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                Else
                    Dim TimeString As String
                    TimeString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & ":"
                    TimeString &= vbNewLine & FORMOutput.CurrentTimeText(TimeStep, False)
                    TimeString &= vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                    .Text = TimeString
                End If

                For parami = 1 To ParamCounter
                    ' Parameter columns shift right by one when the results-diagram column is
                    ' present.
                    .Col = parami + ShowResultsDiagCol
                    .Row = 0
                    ' The one-line header is used only when refreshing an existing grid with
                    ' WrapHeaders at 0; setup always uses the three-line header.
                    If SetupOutput = False And ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = PumpSumOutputParams(Params(parami)).HeaderText(OutputUnits(parami))
                    Else
                        .Text = PumpSumOutputParams(Params(parami)).HeaderText3Lines(OutputUnits(parami))
                    End If
                    .AutoSizeCol(.Col)
                    ' Numeric columns are aligned right and text-only columns left.
                    If PumpSumOutputParams(Params(parami)).TextOnlyOutput = False Then
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Else
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If
                    'add the numerc code for the units code if required
                    With PumpSumOutputParams(Params(parami))
                        ' ColData holds the column's unit index, or -1 when the parameter has no
                        ' unit type.
                        If .UnitType >= 0 Then
                            UnitCode = Units_Mod.GetUnitIndex(.UnitType, OutputUnits(parami))
                        Else
                            UnitCode = -1
                        End If
                    End With
                    .ColData(.Col) = UnitCode
                Next

                'add in series diag if requested
                If ShowResultsDiagCol Then
                    ' Column 1 becomes the results-diagram column. It gets a header, a "Show"
                    ' entry in each data row, centered alignment, and ColData -1 since it has no
                    ' units. Its width is 10 more than the auto size.
                    .Col = 1
                    .Row = 0
                    If SetupOutput = False And ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results Diagram", "", "", "", "", "", "")
                    Else
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results", "", "", "", "", "", "") & vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Diagram", "", "", "", "", "", "")
                    End If
                    For j = 1 To NumCols
                        .TextMatrix(j, .Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Show", "", "", "", "", "", "")
                    Next
                    Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    .ColData(.Col) = -1
                    .AutoSizeCol(.Col)
                    .ColWidth(.Col) = .ColWidth(.Col) + 10
                    ' Cell buttons are always drawn when the diagram column exists; otherwise they
                    ' appear only on the focused cell.
                    .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
                Else
                    .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WithFocus
                End If

                If SetupOutput Then
                    'realign the colheaders the and vert align all column headers
                    If ShowDiagAllButFirstScen Then
                        ' The row-header column is left-aligned in multi-scenario mode and
                        ' centered otherwise.
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    Else
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(1), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                    End If
                End If

                'format the rowheaders
                If ShowDiagAllButFirstScen Then .AutoSizeCol(0)
                ' In multi-scenario mode, column 0 also carries the outline bar, so it gets 20
                ' more than its auto size.
                If ShowDiagAllButFirstScen Then .ColWidth(0) = .ColWidth(0) + 20
                If Not ShowDiagAllButFirstScen Then .AutoSizeCol(0)

                'turn off the select
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1

                .Visible = True
                ' This matches the SuspendLayout called before the rows were built.
                .ResumeLayout()
            End With
        End If
        ' Reached when pump summary output is off or the grid has been filled. Transient pump tabs
        ' are added only on setup of a transient run that finished without solver errors. Any
        ' other analysis type, or a transient solve with errors, removes the "Pump_Transient" tab.
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput = True Then Call DispGenPumpTransientData() 'transient analysis summary tabs
        Else
            RemoveTabFromTabStrip(GlobalDeclarations.FORMOutput.TAB_GeneralOutput, "Pump_Transient")
        End If
    End Sub
End Module
