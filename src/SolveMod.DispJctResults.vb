' Fills the junction result grids on the output form: one master grid listing every junction, one
' grid per junction type, and side pages for losses, design requirements, library sources and
' transient data. The selected standard parameters are first mapped to grid columns. Each
' parameter's values are then fetched for all junctions and appended to one tab-delimited text
' buffer per junction row. Each finished row goes to the master grid and to the grid for that
' junction's type, and a later pass over the tab pages sets headers, alignment, column units and
' outline breaks. With SetupOutput true the tab pages are rebuilt from scratch; otherwise the
' existing pages are reused, their rows are reset, redraw is suspended while filling and then
' switched back on.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraTab
Imports C1.Win.C1FlexGrid.Classic

Imports N = Northwoods.Go
Imports GO = Northwoods.Go
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports C1.Win.C1FlexGrid

Partial Module SolveMod

    ''' <summary>
    ''' SetupOutput chooses between a full rebuild of pages and headers and a refresh of row data
    ''' only. A negative TimeStep gives plain "Jct" corner headers; a step index adds a time line.
    ''' CallFromRun is only forwarded to GetJctOutputVars.
    ''' </summary>
    Friend Sub DispJctResults( _
        Optional ByRef SetupOutput As Boolean = True, _
        Optional ByRef TimeStep As Integer = -1, _
        Optional ByVal CallFromRun As Boolean = True)

        Dim NumParamBeingPrinted As Integer
        Dim Col As Integer
        ' Col index counter ********************
        Dim JctIndex As Integer ' Loop counter *******************************
        Dim Row As Integer
        ' Row index counter ***********************
        Dim MaxValue As Single
        Dim MinValue As Single
        Dim CellContent As String
        Dim TempString As String
        Dim JctLossRowIndex As Integer
        Dim JctLossColIndex As Integer
        Dim FirstLine As String
        Dim SecondLine As String

        ' -----------------------------------------------------
        ' Displays the voluminous JUNCTION steady state results
        ' -----------------------------------------------------
        Dim CellText As New List(Of System.Text.StringBuilder)
        ' Set to the junction count plus one, so it can only be 1 when no junction has output.
        Dim MaxJctIndex As Integer
        Dim NumJctWithOutputData As Integer
        Dim ScenIndex As Integer

        Dim ScenarioColor As Color

        Dim NumJctTypesUsed As Integer
        ' Filled and used from index 1 to 29; element 0 stays unused. The two arrays are sorted
        ' together so each label keeps its junction type id.
        Dim JctTypeText(29) As String
        Dim JctIntegerTypeText(29) As Integer

        Dim NumStdParamsUsed As Integer

        Dim MultiScenBool As Boolean
        Dim MultiScenDisplayBool As Boolean

        ' Maps each displayed grid column (1-based) to its ParamID. StdOutputDisplayUnits holds
        ' the units for the same column.
        Dim StdOutputColIndex() As Integer
        Dim StdOutputDisplayUnits() As String

        Dim TabIndex As Integer

        Dim JctTabObj As AFTTab
        Dim Tab_CollectionAll As AFTTabPage
        Dim JctTabPagebjAll As AFTTabPage
        Dim Tab_JctLoss As AFTTabPage
        Dim JctTabObjJctLoss As AFTTabPage
        Dim Tab_CollectionPump As AFTTabPage
        Dim JctTabObjPump As AFTTabPage
        Dim Tab_CollectionCV As AFTTabPage
        Dim JctTabObjCV As AFTTabPage
        Dim Tab_CollectionJct As AFTTabPage
        Dim JctTabObjJct As AFTTabPage
        Dim Tab_CollectionSourceDB As AFTTabPage
        Dim JctTabObjDBSource As AFTTabPage
        Dim Tab_CollectionJctSpec As AFTTabPage
        Dim JctTabPageObj As AFTTabPage
        Dim JctTypeIndex As Integer

        Dim NumUniqueJctScenarios As Integer

        ' Only a full rebuild clears the output controls first; a refresh keeps the existing pages
        ' and grids.
        If SetupOutput Then
            FORMOutput.ClearFormOutputCtrls(3)
        End If

        ' Any nonzero MultiScenDisplay turns on both flags. MultiScenBool is passed to the data
        ' and row-label routines, and MultiScenDisplayBool drives scenario colouring, the wider
        ' label column and outline breaks.
        If OutputData.MultiScenDisplay = 0 Then
            MultiScenBool = False
            MultiScenDisplayBool = False
        Else
            MultiScenBool = True
            MultiScenDisplayBool = True
        End If

        ' With no junction parameters selected, no grid is filled, but the transient,
        ' optimization, constraint and library-source steps at the end still run.
        If OutputData.NumJctParamsUsed = 0 Then
        Else
            ' Ensure Min/Max values change w/ every run.
            ReDim StdOutputColIndex(OutputData.NumJctParamsUsed)
            ReDim StdOutputDisplayUnits(OutputData.NumJctParamsUsed)

            ' Compacts the selected parameters into consecutive grid columns and skips IDs 31 and
            ' 32. Example: a display order of ParamIDs 5, 31, 12 gives StdOutputColIndex = 5, 12
            ' and GridColumn values 1, 0, 2, where 0 means the parameter has no standard column.
            For Col = 1 To OutputData.NumJctParamsUsed
                Select Case OutputData.DisplayOrderJct(Col).ParamID
                    Case 31, 32 'These parameters are no longer built-in but are defined as custom output parameters.
                        OutputData.DisplayOrderJct(Col).GridColumn = 0
                        GoTo NextCol
                    Case Else
                End Select
                NumStdParamsUsed = NumStdParamsUsed + 1
                StdOutputColIndex(NumStdParamsUsed) = OutputData.DisplayOrderJct(Col).ParamID
                StdOutputDisplayUnits(NumStdParamsUsed) = OutputData.DisplayOrderJct(Col).OutputDisplayUnits

                OutputData.DisplayOrderJct(Col).GridColumn = NumStdParamsUsed
NextCol:
            Next Col

            'Need to build arrays to put all of the data into one matrix. Row = JctIndex  Col = JctParamID.
            NumJctWithOutputData = MSJctOutput.NumItems
            ' Leaving here also skips the transient, optimization, constraint and library-source
            ' steps at the end of the routine.
            If NumJctWithOutputData = 0 Then Exit Sub
            MaxJctIndex = NumJctWithOutputData + 1
            ' If only IDs 31 or 32 were selected, NumStdParamsUsed is zero and no grid is filled.
            If NumStdParamsUsed <> 0 Then
                FORMMDI.displayStatus("Preparing Output -- Junction Results")
                System.Windows.Forms.Application.DoEvents()
                ' Grid 0 is the master grid that holds every junction.
                With FORMOutput.GRDLST_JunctionOutput(0)
                    If SetupOutput Then
                        .Redraw = RedrawSettings.flexRDDirect
                    Else
                        .Redraw = RedrawSettings.flexRDNone
                    End If
                    ' Keeps only the header row, which drops rows left from an earlier call before
                    ' new rows are added with AddItem.
                    .Rows = 1

                    If MaxJctIndex = 1 Then
                        .Height = 15 '15 = grid height w/ zero rows and cols. Note trailing zeros never print
                        .Enabled = False
                        Exit Sub
                    Else
                        ' Creates one builder more than the number of junctions, so row n of the
                        ' grid reads builder n and builder 0 is never used.
                        For JctIndex = 0 To NumJctWithOutputData
                            CellText.Add(New System.Text.StringBuilder)
                        Next JctIndex

                        ' Column 0 holds the row label, and columns 1 to NumStdParamsUsed hold the
                        ' parameters.
                        .Cols = NumStdParamsUsed + 1
                        .Enabled = True
                    End If
                End With

                'Get the object types being used and sort.
                For Col = 1 To 29
                    JctTypeText(Col) = JunctionTypeText(Col)
                    JctIntegerTypeText(Col) = Col
                Next Col
                NumJctTypesUsed = 29
                Sort_String_Array_With_LongData(JctTypeText, JctIntegerTypeText, NumJctTypesUsed)

                ' Initialize all the pages.
                If SetupOutput Then
                    ' The control is hidden while its pages are cleared and rebuilt.
                    JctTabObj = FORMOutput.TAB_JunctionOutput
                    JctTabObj.Visible = False
                    JctTabObj.TabPages.Clear()
                    Tab_CollectionAll = New AFTTabPage
                    JctTabPagebjAll = Tab_CollectionAll
                    With JctTabPagebjAll
                        .Name = "All_Junction_Table"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "All Junctions")
                        ' Page tags are read back with CInt in later loops. Tag 0 means the master
                        ' grid, a positive tag is the junction type id and also the index of that
                        ' type's grid, and a negative tag marks a page that those loops skip.
                        .Tag = ToSTR(0)
                        .Controls.Add(FORMOutput.GRDLST_JunctionOutput(0))
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    FORMOutput.GRDLST_JunctionOutput(0).InitAFTGrid(FORMOutput.Name, True)
                    FORMOutput.GRDLST_JunctionOutput(0).Dock = System.Windows.Forms.DockStyle.Fill
                    ' NOTE: keep this as page 1 because there are several built-in
                    ' assumptions about this page being page 1.
                    JctTabObj.TabPages.Add(Tab_CollectionAll)

                    'Make Junction loss page
                    Tab_JctLoss = New AFTTabPage
                    JctTabObjJctLoss = Tab_JctLoss
                    With JctTabObjJctLoss
                        .Name = "Junction_Loss_Table"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Multiple Losses")
                        ' The negative tag keeps the loss page out of the junction grid loops; its
                        ' grid is filled separately by PrintJunctionLossToGrid.
                        .Tag = ToSTR(-1)
                        .Controls.Add(FORMOutput.GRD_JunctionLoss)
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    FORMOutput.GRD_JunctionLoss.Dock = System.Windows.Forms.DockStyle.Fill
                    JctTabObj.TabPages.Add(Tab_JctLoss)
                    ' End page.

                    If IsAutomatedSizingUsedAny() Then
                        If PumpConstraints.NumConstraintSets > 0 Then
                            'Make Pump constraints page.
                            Tab_CollectionPump = New AFTTabPage
                            JctTabObjPump = Tab_CollectionPump
                            With JctTabObjPump
                                .Name = "Pump_Constraints"
                                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pump Design Requirements")
                                ' Negative tags keep these constraint pages out of the loops that
                                ' index GRDLST_JunctionOutput.
                                .Tag = ToSTR(-317)
                                .Controls.Add(FORMOutput.GRDLST_JunctionConstraints(17))
                            End With
                            FORMOutput.GRDLST_JunctionConstraints(17).Dock = System.Windows.Forms.DockStyle.Fill
                            JctTabObj.TabPages.Add(Tab_CollectionPump)
                            'End page.
                        End If
                        If CVConstraints.NumConstraintSets > 0 Then
                            'Make CV constraints page.
                            Tab_CollectionCV = New AFTTabPage
                            JctTabObjCV = Tab_CollectionCV
                            With JctTabObjCV
                                .Name = "CV_Constraints"
                                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CV Design Requirements")
                                .Tag = ToSTR(-309)
                                .Controls.Add(FORMOutput.GRDLST_JunctionConstraints(9))
                            End With
                            FORMOutput.GRDLST_JunctionConstraints(9).Dock = System.Windows.Forms.DockStyle.Fill
                            JctTabObj.TabPages.Add(Tab_CollectionCV)
                            'End page.
                        End If
                        If JctConstraints.NumConstraintSets > 0 Then
                            'Make Jct constraints page.
                            Tab_CollectionJct = New AFTTabPage
                            JctTabObjJct = Tab_CollectionJct
                            With JctTabObjJct
                                .Name = "Jct_Constraints"
                                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct Design Requirements")
                                .Tag = ToSTR(-300)
                                .Controls.Add(FORMOutput.GRDLST_JunctionConstraints(0))
                            End With
                            FORMOutput.GRDLST_JunctionConstraints(0).Dock = System.Windows.Forms.DockStyle.Fill
                            JctTabObj.TabPages.Add(Tab_CollectionJct)
                            'End page.
                        End If
                    End If

                    'Make DB source page.
                    Tab_CollectionSourceDB = New AFTTabPage
                    JctTabObjDBSource = Tab_CollectionSourceDB
                    With JctTabObjDBSource
                        .Name = "Database_Sources"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Library Sources")
                        .Tag = ToSTR(-5)
                        .Controls.Add(FORMOutput.GRD_JunctionDBSource)
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    FORMOutput.GRD_JunctionDBSource.Dock = System.Windows.Forms.DockStyle.Fill
                    JctTabObj.TabPages.Add(Tab_CollectionSourceDB)
                    'End page.

                    'Put in junction type pages. 
                    For JctTypeIndex = 1 To 29
                        If IsJctTypeValidForApp(JctIntegerTypeText(JctTypeIndex)) Then
                            Tab_CollectionJctSpec = New AFTTabPage
                            JctTabPageObj = Tab_CollectionJctSpec
                            If IsAtleastOneShown(JctIntegerTypeText(JctTypeIndex), 3) Then
                                Dim TabName As String
                                TabName = JctTypeText(JctTypeIndex) & "_Table"
                                ' The page name has spaces turned into underscores, so it can
                                ' serve as an identifier in the same way as the fixed names above.
                                TabName = ReplaceStringWithString(TabName, " ", "_", False)
                                With JctTabPageObj
                                    .Name = TabName
                                    ' Note: JctTypText is for the object record label --
                                    ' needs to be available in any language so search
                                    ' in the LANGGROUPJCT_TYPE language group for this term.
                                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JctTypeText(JctTypeIndex))
                                    .Tag = ToSTR(JctIntegerTypeText(JctTypeIndex))
                                    .Controls.Add(FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)))
                                    .BackColor = System.Drawing.SystemColors.Control
                                End With
                                FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).InitAFTGrid(FORMOutput.Name, True)
                                FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).Dock = System.Windows.Forms.DockStyle.Fill
                                JctTabObj.TabPages.Add(Tab_CollectionJctSpec)
                                ' Resets the type grid to match the master grid's layout: the same
                                ' column count and only the header row. Rows added later use this
                                ' single header row as their starting point.
                                FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).Clear()
                                FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).Cols = NumStdParamsUsed + 1
                                FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).Rows = 1 ' must be 1 to start for proper sizing
                                If SetupOutput Then
                                    FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).Redraw = RedrawSettings.flexRDDirect
                                Else
                                    FORMOutput.GRDLST_JunctionOutput(JctIntegerTypeText(JctTypeIndex)).Redraw = RedrawSettings.flexRDNone
                                End If
                            End If
                        End If
                    Next JctTypeIndex
                    ' Only the local reference is released; the tab control stays on the form.
                    JctTabObj = Nothing
                Else ' Not setup output
                    'Just loop through all pages and clear all junction pages.
                    For TabIndex = 0 To FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
                        Row = CInt(FORMOutput.TAB_JunctionOutput.TabPages.Item(TabIndex).Tag)
                        If Row > 0 Then
                            FORMOutput.GRDLST_JunctionOutput(Row).Rows = 1
                        End If
                    Next TabIndex
                End If
                ' Builds the row text one column at a time. Every value is followed by a tab, so
                ' after the loop each builder holds one tab-delimited field per parameter, in
                ' column order.
                NumParamBeingPrinted = NumStdParamsUsed
                For Col = 1 To NumParamBeingPrinted
                    If JctOutputParams(StdOutputColIndex(Col)).TextOnlyOutput Then
                        ' Declared inside the loop, so each column gets a new array sized to the
                        ' junction count, used from index 1.
                        Dim PrintedString(NumJctWithOutputData) As String
                        GetJctInputVars(PrintedString, StdOutputColIndex(Col), -1, -1)
                        For JctIndex = 1 To NumJctWithOutputData
                            CellText(JctIndex).Append(PrintedString(JctIndex) & vbTab)
                        Next JctIndex
                    Else
                        'This column is not text only
                        Dim OutputVal(NumJctWithOutputData) As Double
                        GetJctOutputVars(OutputVal, StdOutputColIndex(Col), StdOutputDisplayUnits(Col), -1, True, TimeStep, MultiScenBool, 3, CallFromRun)
                        ' OUTPUT VARIABLE IS AN ARRAY. ALWAYS RECALC BECAUSE INFO WRITTEN TO OUTPUT
                        ' FILE BEFORE OUTPUT DISPLAY CALLED ARE ALREADY CONVERTED.
                        Find_MaxMin_AbsoluteValues_In_Array(OutputVal, NumJctWithOutputData, MaxValue, MinValue)
                        For JctIndex = 1 To NumJctWithOutputData
                            ' Values not above the special-flag threshold are treated as flags and
                            ' shown as text instead of numbers.
                            If OutputVal(JctIndex) > GetSpecialOutputFlags(0, True) Then
                                CellText(JctIndex).Append(FormattedNumber(OutputVal(JctIndex), MaxValue, MinValue, OutputData.Digits)).Append(vbTab)
                            Else
                                CellText(JctIndex).Append(GetSpecialOutputText(OutputVal(JctIndex))).Append(vbTab)
                            End If
                        Next JctIndex
                    End If
                Next Col
                ' Resets the VB Err object after the data-gathering calls.
                Err.Clear()

                ' Counts rows added to each type grid, indexed by type id from 1 to 29.
                Dim JctGridRowCount(29) As Integer
                'Send the data to the grid.
                With FORMOutput.GRDLST_JunctionOutput(0)
                    .Tag = FORMOutput.GridTagJct
                    For Row = 1 To NumJctWithOutputData
                        ' The row label forms field 0, ahead of the parameter fields, which
                        ' matches column 0 of the grid.
                        CellContent = GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeJct, Row, MultiScenBool, TimeStep) & vbTab & CellText(Row).ToString
                        'Send the data to the raw output page.
                        .AddItem(CellContent)
                        'If this is the master grid, then store indexes of each junction into that row.
                        .InitCellDataStructForRow(Row)
                        ' RowData on each master row stores the junction index of the current
                        ' scenario's object, so later code can map a row back to its junction.
                        JctIndex = MSJctOutput.CurrentScenarioObjIndex(Row)
                        .RowData(Row) = JctIndex
                        If MultiScenDisplayBool Then
                            ScenarioColor = MSOutputScenarioColor(MSJctOutput.MSOutScenIndex(Row))
                            ' Colours only the parameter columns 1 to NumStdParamsUsed of the row;
                            ' the label column keeps its style.
                            SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(0), ScenarioColor, Row, 1, Row, NumStdParamsUsed)
                        Else
                            SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(0), Color.White, Row, 1, Row, NumStdParamsUsed)
                        End If

                        'Send the data ot the pages. -------------------
                        JctTypeIndex = JctObj(JctIndex).JctType
                        JctGridRowCount(JctTypeIndex) = JctGridRowCount(JctTypeIndex) + 1
                        With FORMOutput.GRDLST_JunctionOutput(JctTypeIndex)
                            .AddItem(CellContent)
                            ' Both the counter and Rows - 1 give the new row's index, because the
                            ' type grid started with only its header row. For example, the third
                            ' junction of a type gives a counter of 3 and Rows of 4, so row 3.
                            .InitCellDataStructForRow(JctGridRowCount(JctTypeIndex))
                            .RowData(.Rows - 1) = JctIndex
                            If MultiScenDisplayBool Then
                                ScenarioColor = MSOutputScenarioColor(MSJctOutput.MSOutScenIndex(Row))
                                SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(JctTypeIndex), ScenarioColor, .Rows - 1, 1, .Rows - 1, NumStdParamsUsed)
                            Else
                                SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(JctTypeIndex), Color.White, .Rows - 1, 1, .Rows - 1, NumStdParamsUsed)
                            End If

                        End With   'JctTypeGrid
                    Next Row
                End With

                ' Second pass over all pages to finish the grids that were filled. The tag gives
                ' the grid index, and negative tags jump past the pass.
                For TabIndex = 0 To FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
                    Row = CInt(FORMOutput.TAB_JunctionOutput.TabPages.Item(TabIndex).Tag)
                    If Row < 0 Then GoTo NextRow
                    ' The With target is fixed here, so later reuse of Row inside this block does
                    ' not change which grid is being formatted. The next iteration reads Row again
                    ' from the page tag.
                    With FORMOutput.GRDLST_JunctionOutput(Row)
                        If Row = 0 Then
                            .Tag = FORMOutput.GridTagJct
                        Else
                            .Tag = ToSTR(Row)
                        End If
                        .ColData(0) = 0
                        If Row = 0 Then
                            ' A negative TimeStep gives the single "Jct" label. Otherwise the
                            ' corner cell has three lines: "Time:", the current time text and
                            ' "Jct".
                            If TimeStep < 0 Then
                                .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct")
                            Else
                                TempString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time") & ":"
                                TempString = TempString & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                                TempString = TempString & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct")
                                .TextMatrix(0, 0) = TempString
                            End If
                        Else
                            'Only need to set the header one time.
                            If TimeStep < 0 Then
                                TempString = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(Row))
                                ' A long type label is split across two lines in the corner cell,
                                ' and the second line is added only when the split produced one.
                                SplitTextInTwo(TempString, FirstLine, SecondLine)
                                TempString = FirstLine
                                If Not String.IsNullOrEmpty(SecondLine) Then
                                    TempString = TempString & vbCrLf & SecondLine
                                End If
                                .TextMatrix(0, 0) = TempString
                            Else
                                TempString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time") & ":"
                                TempString = TempString & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                                TempString = TempString & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, JunctionTypeText(Row))
                                .TextMatrix(0, 0) = TempString
                            End If
                        End If
                        'Add col headers.
                        ScenIndex = 0
                        For Col = 1 To NumStdParamsUsed
                            .Col = Col
                            .Row = 0
                            ' Only the master grid builds header text from the parameter
                            ' definitions, as one line or three lines depending on WrapHeaders.
                            ' Type grids copy the master's finished header cells, so the master
                            ' must be handled first. On refresh, header text is left as it was.
                            If Row = 0 Then
                                If SetupOutput And OutputData.WrapHeaders = 0 Then
                                    .Text = JctOutputParams(StdOutputColIndex(Col)).HeaderText(StdOutputDisplayUnits(Col))
                                ElseIf SetupOutput Then
                                    .Text = JctOutputParams(StdOutputColIndex(Col)).HeaderText3Lines(StdOutputDisplayUnits(Col))
                                End If
                            Else
                                If SetupOutput Then
                                    .TextMatrix(0, Col) = FORMOutput.GRDLST_JunctionOutput(0).TextMatrix(0, Col)
                                End If
                            End If
                            .AutoSizeCol(Col)
                        Next Col
                        If MultiScenDisplayBool Then
                            SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(Row), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                            .Row = 0
                            .Col = 0
                        Else
                            SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(Row), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                        End If

                        ' The label column is widened by 20 beyond its autosize width when
                        ' scenarios are shown, leaving room for the outline bar drawn in column 0
                        ' below.
                        If MultiScenDisplayBool Then
                            .AutoSizeCol(0)
                            .ColWidth(0) = .ColWidth(0) + 20
                        Else
                            .AutoSizeCol(0)
                        End If

                        'Do column alignment.
                        For Col = 1 To NumStdParamsUsed
                            ' Numeric columns are right-aligned and text-only columns
                            ' left-aligned. Both get centre-top header alignment.
                            If Not JctOutputParams(StdOutputColIndex(Col)).TextOnlyOutput Then
                                SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(Row), TextAlignEnum.RightBottom, Col, 1, TextAlignEnum.CenterTop)
                            Else
                                SetGridColAlignment(FORMOutput.GRDLST_JunctionOutput(Row), TextAlignEnum.LeftBottom, Col, 1, TextAlignEnum.CenterTop)
                            End If
                            ' ColData of each column stores the unit index for its display units,
                            ' or -1 when the parameter has a negative UnitType. JctIndex is reused
                            ' here only as a temporary.
                            With JctOutputParams(StdOutputColIndex(Col))
                                'MPOWER-812 CustomParamDatabaseIndex should be OutputParam.UnitType; otherwise, CustomParamDatabaseMaxMinDigits will be -1 for all custom output parameters
                                If .UnitType >= 0 Then
                                    JctIndex = Units_Mod.GetUnitIndex(.UnitType, StdOutputDisplayUnits(Col))
                                Else
                                    JctIndex = -1
                                End If
                            End With
                            .ColData(Col) = JctIndex
                        Next Col

                        ' Marks a row as an outline break whenever its RowData differs from the
                        ' row above, and the first row is compared against 0. For example, RowData
                        ' values 4, 4, 7 mark rows 1 and 3. Row is reused as the counter here,
                        ' which is harmless because the grid was fixed by the With above.
                        If MultiScenDisplayBool Then
                            'Add the subtotal breaks for scenarios.
                            NumUniqueJctScenarios = .Rows - 1
                            For Row = 1 To NumUniqueJctScenarios
                                If ScenIndex <> .RowData(Row) Then
                                    'Add subtotal.
                                    .OutlineCol = 0
                                    .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                                    .IsSubtotal(Row) = True
                                    .DrawTopBorder(Row, 0, Row, NumStdParamsUsed, 1)
                                Else
                                    .IsSubtotal(Row) = False
                                End If
                                ScenIndex = CInt(.RowData(Row))
                            Next Row
                        End If

                        ' Clears the current cell selection and scrolls the grid back to its first
                        ' data row and column.
                        .Row = -1
                        .Col = -1
                        .TopRow = 1
                        .LeftCol = 1
                    End With 'FORMOutput.GRDLST_JunctionOutput(Row)
NextRow:
                Next TabIndex

                'Turn the grids ON again.
                If Not SetupOutput Then
                    For TabIndex = 0 To FORMOutput.TAB_JunctionOutput.TabPages.Count - 1
                        Row = CInt(FORMOutput.TAB_JunctionOutput.TabPages.Item(TabIndex).Tag)
                        If Row < 0 Then GoTo NextTab2
                        FORMOutput.GRDLST_JunctionOutput(Row).Redraw = RedrawSettings.flexRDDirect
NextTab2:
                    Next TabIndex
                End If

                '--------------JUNCTION PRESSURE LOSS DATA
                If IsJctOutputParameterUsed(6) Or IsJctOutputParameterUsed(11) Or IsJctOutputParameterUsed(38) Then
                    'Display junction loss table.
                    PrintJunctionLossToGrid(SetupOutput, TimeStep)
                ElseIf SetupOutput Then
                    'Need to remove the table.
                    RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Loss_Table")
                    FORMOutput.GRD_JunctionLoss.Visible = False
                End If
            End If
        End If

        ' Transient data is shown only for this analysis type when transient parameters are
        ' selected and the transient solver reported no error, and it is drawn only on rebuild. In
        ' every other case its page is removed and its grid hidden.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And OutputData.NumJctTransParamsUsed > 0 _
            And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput Then
                DispJctTransientData()
            End If
        Else
            'Always remove the table.
            RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Transient_Data")
            FORMOutput.GRD_JunctionTransient.Visible = False
        End If
        'Put in the Optimization Output.
        If IsAutomatedSizingUsedAny() Then
            DispJctOptOutput(17, JctIndexFromRow)
            DispJctOptOutput(9, JctIndexFromRow)
        End If

        '=== Put in the Constraint Output.
        If IsAutomatedSizingUsedAny() Then
            ' After each constraint grid is filled, a grid with fewer than two rows or columns has
            ' nothing beyond headers, so its page is removed and the grid hidden. The same check
            ' is repeated for grids 17, 9 and 0.
            DispJctConstraintOutput(17, JctIndexFromRow)
            With FORMOutput.GRDLST_JunctionConstraints(17)
                If .Rows < 2 Or .Cols < 2 Then
                    ' Only the boolean to turn constraints on/off is shown.
                    ' Remove the tab and don't show it
                    RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Pump_Constraints")
                    .Visible = False
                End If
            End With
            DispJctConstraintOutput(9, JctIndexFromRow)
            With FORMOutput.GRDLST_JunctionConstraints(9)
                If .Rows < 2 Or .Cols < 2 Then
                    ' Only the boolean to turn constraints on/off is shown.
                    ' Remove the tab and don't show it
                    RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "CV_Constraints")
                    .Visible = False
                End If
            End With
            DispJctConstraintOutput(0, JctIndexFromRow)
            With FORMOutput.GRDLST_JunctionConstraints(0)
                If .Rows < 2 Or .Cols < 2 Then
                    ' Only the boolean to turn constraints on/off is shown.
                    ' Remove the tab and don't show it
                    RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Jct_Constraints")
                    .Visible = False
                End If
            End With 'FORMOutput.GRDLST_JunctionConstraints(0)
        End If

        ' The library-sources page is created on every rebuild but kept only when its grid ends up
        ' with at least one data row and one data column.
        DisplayJctDBSources(JctIndexFromRow)
        With FORMOutput.GRD_JunctionDBSource
            If .Rows < 2 Or .Cols < 2 Then
                ' Remove the tab and don't show it
                RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Database_Sources")
                .Visible = False
            End If
        End With

    End Sub

End Module
