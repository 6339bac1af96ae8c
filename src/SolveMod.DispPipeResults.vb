' Builds the pipe results output on the output form. The main pipe grid is filled from the user's
' chosen pipe parameters, with one row per pipe item. The routine then adds or removes the
' secondary pipe tabs: transient, heat transfer, slurry, sizing requirements and library sources.
' Parameter IDs and units are gathered from OutputData.DisplayOrderPipe into AttrIndex and
' AttrUnits. Each parameter's values for all items are then fetched as one array and appended,
' tab-separated, to a StringBuilder per row before the rows are added to the grid. SetupOutput
' separates a full build (controls cleared, tab page created, headers written) from a value
' refresh with redraw suspended, while TimeStep chooses which transient step is shown.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.MsgBoxResult
Imports Microsoft.VisualBasic.MsgBoxStyle
Imports DevExpress.XtraGrid

Partial Module SolveMod

#Region "Portion of module that handles writing results to the output tables"

    ''' <summary>
    ''' SetupOutput True does the full build; False refills values only, with grid redraw turned off
    ''' until the end. With the default TimeStep of -1 the header cell reads "Pipe", while a
    ''' TimeStep of 0 or more adds the current time text.
    ''' </summary>
    Private Sub DispPipeResults(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'displays pipe data for each item in the pipe data table

        Dim colstring As New List(Of System.Text.StringBuilder)
        Dim VarArray() As Double
        Dim i, j, k, NumAttrsWithData, NumItems, NumRows As Integer
        Dim StrAns As String
        ' AttrIndex and AttrUnits are 1-based and indexed by grid column, so entry j describes
        ' grid column j.
        Dim AttrIndex() As Integer
        Dim AttrUnits() As String

        Dim UnitIndex As Integer
        Dim ValueString As String

        Dim MinVal As Double
        Dim MaxVal As Double

        Dim TabPagePipeOutput As AFTTabPage
        Dim UseGroupHeaders As Boolean
        Dim UseMultiScenarioDisplay As Boolean

        If SetupOutput Then
            ' Runs only on a full build, so a refresh keeps the existing tabs and controls.
            FORMOutput.ClearFormOutputCtrls(2)
        End If


        ' Any multi-scenario display mode turns on both scenario group header rows and
        ' per-scenario row colouring.
        If OutputData.MultiScenDisplay = MultiScenDisplayModes.msNone Then
            UseGroupHeaders = False
            UseMultiScenarioDisplay = False
        Else
            UseGroupHeaders = True
            UseMultiScenarioDisplay = True
        End If

        'Count number of Pipe attributes used and add them to arrays containing attribute info
        If OutputData.NumPipeParamsUsed <> 0 Then
            FORMMDI.displayStatus("Preparing Output -- Pipe Results")
            Application.DoEvents()
            NumAttrsWithData = 0
            ' Sized to the number of parameters used, an upper bound because some parameters are
            ' skipped below; element 0 stays unused.
            ReDim AttrIndex(OutputData.NumPipeParamsUsed)
            ReDim AttrUnits(OutputData.NumPipeParamsUsed)

            ' GridColumn records which grid column each parameter lands in, with 0 for skipped
            ' ones. For example, if parameter 2 of 3 is a first-element ID, the GridColumn values
            ' become 1, 0, 2.
            For k = 1 To OutputData.NumPipeParamsUsed
                '''Setup grid column arrays
                'Avoid adding these attributes for pipes containing an element, they are accessed only when setting up the global output container
                Select Case OutputData.DisplayOrderPipe(k).ParamID
                    Case PipeParamIndices.PIPE_FIRST_ELEMENT_ID, PipeParamIndices.PIPE_LAST_ELEMENT_ID
                        OutputData.DisplayOrderPipe(k).GridColumn = 0
                        Continue For
                    ' The To range depends on the enum ordering of the PipeParamIndices values
                    ' between these two members.
                    Case PipeParamIndices.PIPE_CPI_TOTAL_RESUSPENDED_MASS To PipeParamIndices.PIPE_CPI_BUILDING, PipeParamIndices.PIPE_USER_BASE_POINT_ID
                        OutputData.DisplayOrderPipe(k).GridColumn = 0
                        Continue For
                    Case Else
                End Select

                NumAttrsWithData = NumAttrsWithData + 1
                AttrIndex(NumAttrsWithData) = OutputData.DisplayOrderPipe(k).ParamID
                AttrUnits(NumAttrsWithData) = OutputData.DisplayOrderPipe(k).OutputDisplayUnits
                OutputData.DisplayOrderPipe(k).GridColumn = NumAttrsWithData
            Next k

            '''Initialize the output container for pipe data
            NumItems = MSPipeOutput.NumItems
            ' With no pipe items, this returns before any of the transient, slurry, sizing or
            ' library tab handling below.
            If NumItems = 0 Then Exit Sub

            ' Adds one row for the header.
            NumRows = NumItems + 1

            If NumAttrsWithData <> 0 Then
                With FORMOutput.GRD_PipeOutput
                    .Tag = FORMOutput.GridTagPipe

                    .Dock = Windows.Forms.DockStyle.Fill

                    ' The grid is reinitialised only for a TimeStep of 0 or less. InitAFTGrid
                    ' changes the font, so the font is saved before the call and restored after
                    ' it.
                    If TimeStep <= 0 Then
                        Dim OldFont As System.Drawing.Font = .Font  'Save font settings
                        .InitAFTGrid(FORMOutput.Name, True)   'always call this at some point when preparing an new output grid
                        .Font = OldFont    'Reset font settings
                    End If
                    If SetupOutput Then
                        ' On a refresh, redraw stays off while rows are rebuilt and is set back to
                        ' Direct near the end.
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.Direct
                    Else
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.None
                    End If

                    ' Leaves only the header row, so the AddItem calls below append data rows
                    ' starting at row 1 and grid row i matches item i.
                    .Rows = 1

                    'Actual data is displayed if NumRows>1
                    If NumRows = 1 Then
                        'No pipes in model
                        .Height = 15
                        .Enabled = False
                        Exit Sub
                    End If

                    For i = 0 To NumItems
                        colstring.Add(New Text.StringBuilder())
                    Next i

                    ' Column 0 holds the row header text and columns 1..NumAttrsWithData hold the
                    ' parameters.
                    .Cols = NumAttrsWithData + 1
                    .Enabled = True
                End With


                ' The pipe tab page and its grid are created only on a full build; a refresh
                ' reuses them.
                If SetupOutput Then
                    With FORMOutput.TAB_PipeOutput
                        .Visible = False

                        TabPagePipeOutput = New AFTTabPage()
                        With TabPagePipeOutput
                            .Name = "Pipe_Output_Table"
                            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes", "", "", "", "", "", "")
                            .Tag = CommonStrings.ToSTR(0)
                            .Controls.Add(FORMOutput.GRD_PipeOutput)
                            .BackColor = SystemColors.Control
                        End With

                        .TabPages.Add(TabPagePipeOutput)
                    End With
                End If


                'Add pipe attribute data to colstring containers
                For j = 1 To NumAttrsWithData
                    ' Text-only parameters come from input data as strings, while all others come
                    ' from output data as numbers.
                    If ComponentData.PipeOutputParams(AttrIndex(j)).TextOnlyOutput Then
                        ' Declared inside the loop, so each parameter gets a fresh array indexed
                        ' 0..NumItems, with index 0 unused.
                        Dim AttrText(NumItems) As String
                        GetPipeInputVars(AttrText, AttrIndex(j), -1, 0, -1)
                        For i = 1 To NumItems  'for all reaches, set the discrete properties and add desc
                            colstring(i).Append(AttrText(i)).Append(vbTab)
                        Next i
                    Else
                        ReDim VarArray(NumItems)
                        GetPipeOutputVars(VarArray, AttrIndex(j), AttrUnits(j), -1, False, True, TimeStep, UseGroupHeaders, 3)
                        ' The minimum and maximum of the absolute values are passed to
                        ' FormattedNumber, so every number in a column is formatted on a common
                        ' scale.
                        Find_MaxMin_AbsoluteValues_In_Array(VarArray, NumItems, MinVal, MaxVal) 'Find min and max values of data array
                        For i = 1 To NumItems
                            If AttrIndex(j) = PipeParamIndices.PIPE_CPI_SLURRY_COMPOSITION Then
                                'Slurry composition uses exponential formatted numbers
                                ValueString = "0." & New String("0"c, OutputData.Digits - 1) & "E+00"
                                colstring(i).Append(VB.Format(VarArray(i), ValueString)).Append(vbTab)
                            Else
                                ' Values above the special-flag threshold are real data. Values at
                                ' or below it are codes that are shown as text.
                                If VarArray(i) > GetSpecialOutputFlags(0, True) Then
                                    'Var is a value
                                    colstring(i).Append(CommonNumbers.FormattedNumber(VarArray(i), MinVal, MaxVal, OutputData.Digits)).Append(vbTab)
                                Else
                                    'Var is a code
                                    colstring(i).Append(GetSpecialOutputText(VarArray(i))).Append(vbTab)
                                End If
                            End If
                        Next i
                    End If

                Next j


                Err.Clear()

                With FORMOutput.GRD_PipeOutput
                    For i = 1 To NumItems
                        'Create row header text and add the rows to the grid
                        colstring(i).Insert(0, GetRowTextWithSpclCondSymbol(objtypesEnum.objtypePipe, i, UseGroupHeaders, TimeStep) & vbTab)
                        .AddItem(colstring(i).ToString)
                        .InitCellDataStructForRow(i)
                        ' RowData holds each row's scenario object index, which the grouping loop
                        ' below compares row to row.
                        .RowData(i) = MSPipeOutput.CurrentScenarioObjIndex(i)
                    Next i

                    .Row = 0  'Takes you to header row
                    .Col = 0

                    'Add headers to data rows
                    If TimeStep < 0 Then
                        ' A TimeStep of exactly 0 still gets the time text, even though it also
                        ' caused the grid to be reinitialised above.
                        .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")              'Pipe Data
                    Else
                        StrAns = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & ":"  'Time
                        StrAns = StrAns & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "")
                        .TextMatrix(0, 0) = StrAns
                    End If

                    'Set column headers
                    For j = 1 To NumAttrsWithData
                        .Col = j
                        .Row = 0
                        ' Header text is written only on a full build. WrapHeaders = 0 gives
                        ' single-line headers; any other value gives the three-line form.
                        If SetupOutput And OutputData.WrapHeaders = 0 Then
                            .Text = ComponentData.PipeOutputParams(AttrIndex(j)).HeaderText(AttrUnits(j))
                        ElseIf SetupOutput Then
                            .Text = ComponentData.PipeOutputParams(AttrIndex(j)).HeaderText3Lines(AttrUnits(j))
                        End If

                        .AutoSizeCol(j)
                    Next j
                    .Row = 0  'Takes you to header row
                    .Col = 0

                    'Set row header column alignment
                    If UseMultiScenarioDisplay Then
                        ' Multi-scenario mode left-aligns column 0 and widens it by 20 after
                        ' autosizing to leave room for the outline bar.
                        CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        .AutoSizeCol(0)
                        .ColWidth(0) = .ColWidth(0) + 20
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        .AutoSizeCol(0)
                    End If

                    For j = 1 To NumAttrsWithData
                        'Set column alignment
                        If Not ComponentData.PipeOutputParams(AttrIndex(j)).TextOnlyOutput Then
                            CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, j, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        Else
                            CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, j, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        End If

                        'Add Col data
                        With ComponentData.PipeOutputParams(AttrIndex(j))
                            ' ColData stores the unit index for each column, or -1 when the
                            ' parameter has no unit type (UnitType below zero).
                            If Not (.UnitType < 0) Then
                                UnitIndex = Units_Mod.GetUnitIndex(.UnitType, AttrUnits(j))
                            Else
                                UnitIndex = -1
                            End If
                        End With
                        .ColData(j) = UnitIndex
                    Next j

                    ' Starts at 0, so row 1 becomes a group header unless its RowData is 0. For
                    ' example, RowData 1, 1, 2 turns rows 1 and 3 into subtotal rows with a top
                    ' border.
                    Dim OutputScenarioIndex As Integer = 0
                    For i = 1 To NumItems
                        'blank color of row header cell
                        If UseMultiScenarioDisplay Then
                            ' Colours columns 1..NumAttrsWithData of the row with its scenario
                            ' colour; column 0 is left unchanged.
                            CommonControls.SetGridCellColor(FORMOutput.GRD_PipeOutput, MSOutputScenarioColor(MSPipeOutput.MSOutScenIndex(i)), i, 1, i, NumAttrsWithData)
                        Else
                            CommonControls.SetGridCellColor(FORMOutput.GRD_PipeOutput, Color.White, i, 1, i, NumAttrsWithData)
                        End If

                        'set scenario group header rows
                        If UseMultiScenarioDisplay Then
                            If OutputScenarioIndex <> .RowData(i) Then
                                .OutlineCol = 0
                                .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.Simple
                                .IsSubtotal(i) = True
                                .DrawTopBorder(i, 0, i, NumAttrsWithData, 1)
                            Else
                                .IsSubtotal(i) = False
                            End If
                            OutputScenarioIndex = CType(.RowData(i), Integer)
                        End If
                    Next i
                    ' Setting Row and Col to -1 clears the current cell, and TopRow and LeftCol
                    ' scroll back to the first data cell.
                    .Row = -1
                    .Col = -1
                    .TopRow = 1
                    .LeftCol = 1
                End With

                If Not SetupOutput Then
                    FORMOutput.GRD_PipeOutput.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.Direct
                End If
            Else
                'No pipe variables have been specified
            End If
        End If

        ' The transient tab is built only on a full build of a successful XTS transient run.
        ' Otherwise its tab is removed and its grid hidden, so old results do not stay on screen.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput Then DispPipeTransientResults()
        Else
            RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Pipe_Transient_Results")
            FORMOutput.GRD_TransientPipeOutput.Visible = False
        End If
        ' Heat transfer output is shown for steady runs that model heat transfer, or whenever
        ' GetAppNumber returns 20.
        If (IsHeatTransferModeled() And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady) OrElse GetAppNumber("") = 20 Then
            DispPipeHTOutput(SetupOutput)
        End If

        'Process Slurry specific data
        If SlurryMode() = slurrymodeEnum.slurrymodeSettling And SolidsExistInModel() Then
            DispSlurryOutput(SetupOutput, TimeStep)
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
                If SetupOutput Then DispSlurryTransientResults()
            Else
                RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Slurry_Transient_Output")
            End If

        Else
            RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Slurry_Output_Table")
            FORMOutput.GRD_PipeSlurry.Visible = False
            RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Slurry_Transient_Output")
            FORMOutput.GRD_PipeSlurryTransient.Visible = False
        End If


        If IsAutomatedSizingUsedAny() Then
            'Display Optimum solution results
            DispPipeOptOutput()
        End If
        If IsAutomatedSizingUsedAny() Then
            If PipeConstraints.NumConstraintSets > 0 Then
                ' Any existing requirements tab is removed before a new one is added, so calling
                ' this again does not produce duplicate tabs.
                RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Pipe_Constraints")
                With FORMOutput.TAB_PipeOutput
                    Dim TabPagePipeCons As New AFTTabPage
                    With TabPagePipeCons
                        .Name = "Pipe_Constraints"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupOPTIMIZATION, "Pipe Design Requirements", "", "", "", "", "", "")
                        .Tag = CommonStrings.ToSTR(-3)
                        .BackColor = SystemColors.Control
                        .Controls.Add(FORMOutput.GRD_PipeConstraints)
                    End With
                    FORMOutput.GRD_PipeConstraints.Dock = System.Windows.Forms.DockStyle.Fill
                    .TabPages.Add(TabPagePipeCons)
                End With
                ' PipeIndexFromRow is passed on so the constraint and library grids can map their
                ' rows back to pipes.
                DispPipeConstraintOutput(PipeIndexFromRow)

                'Make sure the tab page in not empty
                With FORMOutput.GRD_PipeConstraints
                    ' When the grid ends up with no data row or no data column, the tab is removed
                    ' again and the grid hidden.
                    If .Rows < 2 Or .Cols < 2 Then
                        RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Pipe_Constraints")
                        .Visible = False
                    End If
                End With
            Else
                FORMOutput.GRD_PipeConstraints.Visible = False
            End If
        End If

        If IsAutomatedSizingUsedAny() Then
            'Display limiting pipe sizes in model
            CheckLimitingPipeSizes(PipeIndexFromRow)
        End If

        ' The library sources tab is always rebuilt with the same remove-then-add pattern, then
        ' dropped below if it is empty.
        RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Database_Sources")
        With FORMOutput.TAB_PipeOutput
            Dim TabPagePipeDBSource As New AFTTabPage
            With TabPagePipeDBSource
                .Name = "Database_Sources"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Library Sources", "", "", "", "", "", "")
                .Tag = CommonStrings.ToSTR(-5)
                .Controls.Add(FORMOutput.GRD_PipeDBSource)
                .BackColor = SystemColors.Control
            End With
            FORMOutput.GRD_PipeDBSource.Dock = System.Windows.Forms.DockStyle.Fill
            .TabPages.Add(TabPagePipeDBSource)
        End With
        DisplayPipeDBSources(PipeIndexFromRow)

        With FORMOutput.GRD_PipeDBSource
            'Make sure the tab page in not empty
            If .Rows < 2 Or .Cols < 2 Then
                RemoveTabFromTabStrip(FORMOutput.TAB_PipeOutput, "Database_Sources")
                .Visible = False
            End If
        End With

        ' Replaces the "Preparing Output" status with the current scenario name once all pipe tabs
        ' are finished.
        FORMMDI.displayStatus(CommonStrings.GetTrimmedScenarioName(ComponentData.ScenarioMgr.CurrentPathName, "Scenario: "))
    End Sub

#End Region

End Module
