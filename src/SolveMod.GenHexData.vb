' Builds the heat exchanger summary table in the output window from the multi-scenario output
' object MSHexSumOutput. For each displayed parameter it fetches one value per scenario row and
' appends it to a tab-delimited string for that row. The rows are then either loaded into a
' freshly set up tab and grid or written over the existing grid cells. Rows are coloured and
' grouped by scenario, column headers and unit indexes are written, and finally the transient heat
' exchanger tab is built or removed depending on the analysis type.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraTab
Imports DevExpress.XtraCharts
Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' SetupOutput True creates the tab, clears and sizes the grid and fills it; False only
    ''' rewrites row text in the grid already built. TimeStep -1 gives the plain "Jct" corner
    ''' header, while any value of 0 or more adds the time for that step and is passed through to
    ''' the value fetches.
    ''' </summary>
    Private Sub DispGenHexData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        '----------------------------------------------------------------------------
        '   PURPOSE:    To display the heat exchanger summary results in the output window.

        'This routine will search through the multiscenario output object
        '   MSHexSumOutput to output all of the common heat exchanger
        '   results

        Dim Data() As Double
        Dim OutColumns() As Integer
        Dim HData As Double
        Dim LData As Double
        Dim UnitIndex As Integer

        Dim j As Integer
        Dim NumOutRows As Integer
        Dim NumParams As Integer, NumScens As Integer
        Dim i As Integer
        Dim textOut() As String
        Dim outText As String

        Dim ic As Integer

        Dim RnginDataArray As Boolean

        Dim PrevScenColor As Integer
        Dim ScenColor As System.Drawing.Color
        Dim VarColOrders() As Integer
        Dim OutputScen As Boolean
        Dim PrevOutputScen As Boolean
        '************************************************
        Dim TextData() As String
        ' One StringBuilder per grid row, indexed so that MSDataList(j) holds the tab-delimited
        ' cell text of grid row j.
        Dim MSDataList As List(Of StringBuilder)

        '----------------------------------------------------------------------------
        If ComponentData.OutputData.MultiScenDisplay = AFTOutput.SingleScenDisp Then
            OutputScen = False
            PrevOutputScen = False
        Else
            OutputScen = True
            PrevOutputScen = True
        End If

        ' With no heat exchangers the routine exits before the transient tab handling at the end.
        If ComponentData.NumberOfComponentTypes(GlobalConstants.HEAT_EXCHANGER_TYPE) = 0 Then
            Exit Sub
        End If

        '   Initialize the heat exchanger summary data columns

        '   Load arrays with results to be displayed in heat exchanger summary
        '   window
        Dim ColNum As Integer
        ColNum = 0

        '----------------------------------------------------------------------------
        '   Get the heat exchanger summary results
        '----------------------------------------------------------------------------
        If ComponentData.OutputData.NumHexSumParamsUsed <> 0 Then

            FORMMDI.displayStatus("Preparing Output -- Heat Exchanger Results")
            System.Windows.Forms.Application.DoEvents()
            ' Both arrays are used from index 1, so column n of the grid matches OutColumns(n) and
            ' textOut(n).
            ReDim OutColumns(ComponentData.OutputData.NumHexSumParamsUsed)
            ReDim textOut(ComponentData.OutputData.NumHexSumParamsUsed)

            For i = 1 To ComponentData.OutputData.NumHexSumParamsUsed
                ColNum = ColNum + 1
                OutColumns(ColNum) = ComponentData.OutputData.DisplayOrderHexSum(i).ParamID
                textOut(ColNum) = ComponentData.OutputData.DisplayOrderHexSum(i).OutputDisplayUnits
                ' Records the grid column assigned to each displayed parameter back on its
                ' display-order entry.
                ComponentData.OutputData.DisplayOrderHexSum(i).GridColumn = ColNum
            Next i
            NumParams = ColNum
            NumScens = MSHexSumOutput.NumItems
            ' With no scenario rows, the routine returns before the grid or the transient tab is
            ' touched.
            If NumScens = 0 Then Exit Sub
            ' VarColOrders(ic) holds the MSHexSumOutput item for grid row ic and is handed to
            ' every value fetch.
            ReDim VarColOrders(NumScens)
            For ic = 1 To NumScens
                VarColOrders(ic) = MSHexSumOutput.item(ic)
            Next ic

            ' One header row plus one row per scenario item; for example, 3 items give a 4-row
            ' grid.
            NumOutRows = NumScens + 1
            If NumScens = 0 Then
                Exit Sub
            Else
                MSDataList = New List(Of StringBuilder)()
                For si = 0 To NumScens
                    MSDataList.Add(New StringBuilder())
                Next
            End If

            '   For each element summary output parameter, get the output values from the
            '   control object and store in array.  Also if the output values should
            '   be unit converted - find the min and max values for unit conversion.

            For i = 1 To NumParams
                ' Text-only parameters are copied as strings with no number formatting or
                ' special-flag check.
                If ComponentData.HexSumOutputParams(OutColumns(i)).TextOnlyOutput Then
                    ReDim TextData(NumScens)
                    GetHexSumTextOnlyVars(NumScens, VarColOrders, TextData, OutColumns(i), -1)
                    For ic = 1 To NumScens
                        Call MSDataList(ic).Append(TextData(ic)).Append(Chr(9))
                    Next ic
                Else
                    ReDim Data(NumScens)
                    ' Reset to True before each call, because it is passed ByRef to the fetch for
                    ' every parameter.
                    RnginDataArray = True
                    Call GetHexSumOutputVars(NumScens, VarColOrders, Data, OutColumns(i), textOut(i), -1, RnginDataArray, TimeStep, OutputScen)
                    ' LData and HData get the smallest and largest absolute values in this column,
                    ' and FormattedNumber uses them with the Digits setting to format every value
                    ' in the column.
                    Find_MaxMin_AbsoluteValues_In_Array(Data, NumScens, LData, HData)
                    For ic = 1 To NumScens
                        PrevScenColor = VarColOrders(ic)
                        ' Values above the threshold from GetSpecialOutputFlags(0, True) are
                        ' formatted as numbers; values at or below it are flags that
                        ' GetSpecialOutputText turns into text.
                        If Data(ic) > GetSpecialOutputFlags(0, True) Then
                            Call MSDataList(ic).Append(CommonNumbers.FormattedNumber(Data(ic), LData, HData, ComponentData.OutputData.Digits)).Append(Chr(9))
                        Else
                            Call MSDataList(ic).Append(Common_Mod.GetSpecialOutputText(Data(ic))).Append(Chr(9))
                        End If
                    Next ic
                End If
            Next i
            Err.Clear()
            If SetupOutput Then
                ' The page name "Heat_Exchanger_Summary" is the key RemoveTabFromTabStrip uses
                ' below to take the tab off again.
                With FORMOutput.TAB_GeneralOutput
                    Dim grdPage As New AFTTabPage
                    With grdPage
                        .Name = "Heat_Exchanger_Summary"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Heat Exchanger Summary")
                        .Tag = FORMOutput.GridTagSummary(5)
                        .Controls.Add(FORMOutput.GRDLST_Summary(5))
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    .TabPages.Add(grdPage)
                End With
            End If

            Dim AFTFlxgrid1 As Output_Form.SummaryGrid
            AFTFlxgrid1 = FORMOutput.GRDLST_Summary(5)
            If SetupOutput Then
                AFTFlxgrid1.Visible = False
                AFTFlxgrid1.Clear()
                AFTFlxgrid1.Tag = FORMOutput.GridTagSummary(5)
                AFTFlxgrid1.Dock = Windows.Forms.DockStyle.Fill
                AFTFlxgrid1.InitAFTGrid(FORMOutput.Name, True)
                PrevScenColor = 0
                ' Column 0 holds the row labels, so the grid has NumParams + 1 columns.
                AFTFlxgrid1.Rows = NumOutRows
                AFTFlxgrid1.Cols = NumParams + 1
            End If

            For j = 1 To NumScens
                If SetupOutput Then
                    ' The row label plus a tab is put in front so that, when the tab-delimited
                    ' string is written across columns 0 to Cols - 1, the label lands in column 0
                    ' and parameter i lands in column i.
                    Call MSDataList(j).Insert(0, GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeHexSummary, j, OutputScen, TimeStep) & Chr(9))
                    AFTFlxgrid1.Cell(CellPropertySettings.flexcpText, j, 0, j, AFTFlxgrid1.Cols - 1) = MSDataList(j).ToString
                    Call AFTFlxgrid1.InitCellDataStructForRow(j)
                Else
                    ' On refresh, row j columns 0 to NumParams are selected and Clip spreads the
                    ' label and tab-delimited values across those cells.
                    AFTFlxgrid1.Row = j
                    AFTFlxgrid1.RowSel = j
                    AFTFlxgrid1.Col = 0
                    AFTFlxgrid1.ColSel = NumParams
                    AFTFlxgrid1.Clip = GetRowTextWithSpclCondSymbol(objtypesEnum.objtypeHexSummary, j, OutputScen, TimeStep) & Chr(9) & MSDataList(j).ToString
                End If
                ' RowData keeps the scenario object index of each row; the grouping loop below
                ' compares these values.
                AFTFlxgrid1.RowData(j) = MSHexSumOutput.CurrentScenarioObjIndex(j)
            Next j
            PrevScenColor = 0
            ' Data cells 1 to NumParams of each row get their scenario's colour in multi-scenario
            ' mode and white otherwise.
            For ic = 1 To NumScens
                If PrevOutputScen Then
                    ScenColor = MSOutputScenarioColor(MSHexSumOutput.MSOutScenIndex(ic))
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(5), ScenColor, ic, 1, ic, NumParams)
                Else
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary(5), System.Drawing.Color.White, ic, 1, ic, NumParams)
                End If
                If PrevOutputScen Then
                    ' A new group starts wherever RowData changes. For example, RowData 2, 2, 5
                    ' marks rows 1 and 3 as subtotal rows with top borders, because PrevScenColor
                    ' starts at 0.
                    If PrevScenColor <> AFTFlxgrid1.RowData(ic) Then
                        AFTFlxgrid1.OutlineCol = 0
                        AFTFlxgrid1.OutlineBar = OutlineBarSettings.flexOutlineBarSimple 'show outlinebar
                        AFTFlxgrid1.IsSubtotal(ic) = True  'and alternately color the Row groups
                        AFTFlxgrid1.DrawTopBorder(ic, 0, ic, NumParams, 1)
                    Else
                        AFTFlxgrid1.IsSubtotal(ic) = False
                    End If
                    PrevScenColor = AFTFlxgrid1.RowData(ic)
                End If
            Next ic
            ' A grid holding only its header row is hidden and its tab removed, and the routine
            ' exits before the transient tab handling.
            If AFTFlxgrid1.Rows = 1 Then
                AFTFlxgrid1.Visible = False
                RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Heat_Exchanger_Summary")

                Exit Sub
            End If
            AFTFlxgrid1.Row = 0
            AFTFlxgrid1.Col = 0
            ' The corner cell shows "Jct", or for a time step a three-line text of the time label,
            ' the current time and "Jct".
            If TimeStep < 0 Then
                AFTFlxgrid1.Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct")
            Else
                outText = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time") & ":"
                outText = outText & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                outText = outText & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct")
                AFTFlxgrid1.Text = outText
            End If


            For j = 1 To NumParams
                AFTFlxgrid1.Col = j
                AFTFlxgrid1.Row = 0
                If ComponentData.OutputData.WrapHeaders = AFTOutput.NoWrapHeader Then
                    ' Header text is built from the parameter using its display units, on one line
                    ' or three lines depending on WrapHeaders.
                    AFTFlxgrid1.Text = ComponentData.HexSumOutputParams(OutColumns(j)).HeaderText(textOut(j))
                Else
                    AFTFlxgrid1.Text = ComponentData.HexSumOutputParams(OutColumns(j)).HeaderText3Lines(textOut(j))
                End If
                AFTFlxgrid1.AutoSizeCol(j)
                ' Numeric columns are right aligned and text-only columns left aligned, with a
                ' separate alignment passed for the header.
                If Not ComponentData.HexSumOutputParams(OutColumns(j)).TextOnlyOutput Then
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(5), TextAlignEnum.RightBottom, j, 1, TextAlignEnum.CenterTop)
                Else
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(5), TextAlignEnum.LeftBottom, j, 1, TextAlignEnum.CenterTop)
                End If
                With ComponentData.HexSumOutputParams(OutColumns(j))
                    ' A negative UnitType means the parameter has no units, and ColData then
                    ' stores -1 instead of a unit index.
                    If .UnitType >= 0 Then
                        UnitIndex = Units_Mod.GetUnitIndex(.UnitType, textOut(j))
                    Else
                        UnitIndex = -1
                    End If
                End With

                AFTFlxgrid1.ColData(j) = UnitIndex
            Next j
            ' Column 0 alignment is set only during setup: left for scenario labels, centred in
            ' single-scenario mode.
            If SetupOutput Then
                If PrevOutputScen Then
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(5), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                Else
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary(5), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                End If
            End If
            If PrevOutputScen Then
                AFTFlxgrid1.AutoSizeCol(0)
                ' In multi-scenario mode column 0 also holds the outline bar, and it gets 20 more
                ' than its autosized width.
                AFTFlxgrid1.ColWidth(0) = AFTFlxgrid1.ColWidth(0) + 20
            Else
                AFTFlxgrid1.AutoSizeCol(0)
            End If

            ' Clears the current cell, scrolls to the first data row and column, then shows the
            ' grid again.
            AFTFlxgrid1.Row = -1
            AFTFlxgrid1.Col = -1
            AFTFlxgrid1.TopRow = 1
            AFTFlxgrid1.LeftCol = 1
            AFTFlxgrid1.Visible = True
            AFTFlxgrid1 = Nothing
        End If

        ' The transient tab is built only for a transient XTS run with no solver error, and only
        ' during setup; otherwise it is removed.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput Then DispGenHexTransientData()
        Else
            RemoveTabFromTabStrip(FORMOutput.TAB_GeneralOutput, "Heat_Exchanger_Transient")
        End If
    End Sub

End Module
