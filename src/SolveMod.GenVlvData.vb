Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Text

Partial Module SolveMod

    '8/11/20 split between common and transient

    '8/11/20 split between common and transient

    '8/11/20 split between common and transient

    '8/11/20 split between common and transient

    '8/11/20 split between common and transient

    '8/11/20 split between common and transient and solve


    '8/12/20 split between common and transient
    Friend Sub GetMSRowIndexForSummary(ByRef LocalSummaryGrid As Output_Form.summarygridEnum, ByRef NumDataObjs As Integer, ByRef RowIndexArray() As Integer)
        Dim ObjIndex As Integer

        ' If none of the cases match, NumDataObjs and RowIndexArray are left unchanged. Each plain
        ' and Trans grid pair reads the same list.
        Select Case LocalSummaryGrid
            Case Output_Form.summarygridEnum.summarygridPump, Output_Form.summarygridEnum.summarygridPumpTrans
                NumDataObjs = MSPumpSumOutput.NumItems
                ' The array is 1-based and element 0 is unused.
                ReDim RowIndexArray(NumDataObjs)
                For ObjIndex = 1 To NumDataObjs : RowIndexArray(ObjIndex) = MSPumpSumOutput.Item(ObjIndex) : Next
            Case Output_Form.summarygridEnum.summarygridValve, Output_Form.summarygridEnum.summarygridValveTrans
                NumDataObjs = MSValveSumOutput.NumItems
                ReDim RowIndexArray(NumDataObjs)
                For ObjIndex = 1 To NumDataObjs : RowIndexArray(ObjIndex) = MSValveSumOutput.Item(ObjIndex) : Next
            Case Output_Form.summarygridEnum.summarygridHex, Output_Form.summarygridEnum.summarygridHexTrans
                NumDataObjs = MSHexSumOutput.NumItems
                ReDim RowIndexArray(NumDataObjs)
                For ObjIndex = 1 To NumDataObjs : RowIndexArray(ObjIndex) = MSHexSumOutput.Item(ObjIndex) : Next
            Case Output_Form.summarygridEnum.summarygridTank, Output_Form.summarygridEnum.summarygridTankTrans
                NumDataObjs = MSTankSumOutput.NumItems
                ReDim RowIndexArray(NumDataObjs)
                For ObjIndex = 1 To NumDataObjs : RowIndexArray(ObjIndex) = MSTankSumOutput.Item(ObjIndex) : Next
        End Select

    End Sub

    '8/12/20 split between common and transient
    Friend Sub GetMSRowIndexForSlurry(ByRef NumDataObjs As Integer, ByRef RowIndexArray() As Integer)
        Dim ObjIndex As Integer

        NumDataObjs = MSSlurryOutput.NumItems
        ReDim RowIndexArray(NumDataObjs)
        For ObjIndex = 1 To NumDataObjs : RowIndexArray(ObjIndex) = MSSlurryOutput.Item(ObjIndex) : Next

    End Sub


    ''' <summary>
    ''' Fills or refreshes the valve summary grid. When SetupOutput is True it adds the tab and
    ''' builds the rows. When False it overwrites the rows of a grid built earlier, which must still
    ''' have the same row and column counts. A TimeStep of -1 means no transient time step.
    ''' </summary>
    Private Sub DispGenVlvData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        'This subroutine writes Valve data to the summary grid for the active element.

        'Define variables...
        Dim ValveParamCount, DispParamIndex, ValveObjCount As Integer
        Dim ValveDisplayParam() As Integer
        Dim ValveDisplayUnits() As String
        Dim MaxVal, MinVal As Double
        Dim Grp As Integer
        Dim MultiScen, AllScens As Boolean
        Dim ValveRowIndex() As Integer
        Dim LocalValveObjCount As Integer
        Dim LocalArrayIdx As Integer
        Dim StringArray() As StringBuilder
        Dim LenStringArray As Integer
        Dim StrValue() As String
        Dim LocalValue() As Double

        ' Any nonzero MultiScenDisplay turns on both flags, so MultiScen and AllScens are always
        ' equal.
        If CInt(ComponentData.OutputData.MultiScenDisplay) Then
            MultiScen = True : AllScens = True
        Else
            MultiScen = False : AllScens = False
        End If

        'Return if no scenarios for Multi-Scen Analysis...
        If MSValveSumOutput.NumItems = 0 Then Exit Sub

        If ComponentData.OutputData.NumValveSumParamsUsed <> 0 Then
            'Display status on screen...
            Call GlobalDeclarations.FORMMDI.displayStatus("Preparing Output -- Valve Results")
            ' DoEvents lets the status text paint before the long build starts.
            System.Windows.Forms.Application.DoEvents()

            'Set up valve data/unit arrays...
            ReDim ValveDisplayParam(ComponentData.OutputData.NumValveSumParamsUsed)
            ReDim ValveDisplayUnits(ComponentData.OutputData.NumValveSumParamsUsed)
            ValveParamCount = 0
            For DispParamIndex = 1 To ComponentData.OutputData.NumValveSumParamsUsed
                ValveParamCount = ValveParamCount + 1
                ValveDisplayParam(ValveParamCount) = ComponentData.OutputData.DisplayOrderValveSum(DispParamIndex).ParamID
                ValveDisplayUnits(ValveParamCount) = ComponentData.OutputData.DisplayOrderValveSum(DispParamIndex).OutputDisplayUnits
                ' This records the grid column of each parameter. Column 0 holds the object name,
                ' so parameter i sits in column i.
                ComponentData.OutputData.DisplayOrderValveSum(DispParamIndex).GridColumn = ValveParamCount
            Next DispParamIndex


            'Build header info...
            LocalValveObjCount = MSValveSumOutput.NumItems
            ' Valve and ValveTrans both read MSValveSumOutput. This call resets LocalValveObjCount
            ' to NumItems and fills ValveRowIndex(1..N).
            GetMSRowIndexForSummary(Output_Form.summarygridEnum.summarygridValveTrans, LocalValveObjCount, ValveRowIndex)   ' used only for array size

            'Return if no data...
            If LocalValveObjCount = 0 Then Exit Sub

            'Initialize the array that will store all the output data for each row in text format
            LenStringArray = LocalValveObjCount
            ' Index 0 also gets a builder even though rows use only 1..N. Each row string is
            ' object text, tab, then each column followed by a tab.
            ReDim StringArray(LenStringArray)
            For LocalArrayIdx = 0 To LenStringArray
                StringArray(LocalArrayIdx) = New StringBuilder
            Next

            'first handle all the Text-only Output columns as they are obtained from a different function call
            For DispParamIndex = 1 To ValveParamCount
                If ComponentData.ValveSumOutputParams(ValveDisplayParam(DispParamIndex)).TextOnlyOutput Then
                    ReDim StrValue(LocalValveObjCount)
                    Call GetValveSumTextOnlyVars(LocalValveObjCount, ValveRowIndex, StrValue, ValveDisplayParam(DispParamIndex), -1, -1)
                    For LocalArrayIdx = 1 To LocalValveObjCount
                        StringArray(LocalArrayIdx).Append(StrValue(LocalArrayIdx)).Append(vbTab)
                    Next LocalArrayIdx
                Else
                    'call function to get values for all objects for this Params and Dec values
                    '...from Valve data...
                    ReDim LocalValue(LocalValveObjCount)
                    Call GetValveSumOutputVars(LocalValveObjCount, ValveRowIndex, LocalValue, ValveDisplayParam(DispParamIndex), ValveDisplayUnits(DispParamIndex), -1, True, TimeStep, MultiScen)

                    'find max and min absolute values for this column
                    Call CommonNumbers.Find_MaxMin_AbsoluteValues_In_Array(LocalValue, LocalValveObjCount, MinVal, MaxVal)

                    'for all objects within this column, build the value string with proper formatting
                    For LocalArrayIdx = 1 To LocalValveObjCount
                        ' Values at or below the special-flag threshold are markers. They are
                        ' shown as text instead of being formatted as numbers.
                        If LocalValue(LocalArrayIdx) > GetSpecialOutputFlags(0, True) Then
                            StringArray(LocalArrayIdx).Append(FormattedNumber(LocalValue(LocalArrayIdx), MinVal, MaxVal, ComponentData.OutputData.Digits)).Append(vbTab)
                        Else
                            StringArray(LocalArrayIdx).Append(GetSpecialOutputText(LocalValue(LocalArrayIdx))).Append(vbTab)
                        End If
                    Next LocalArrayIdx
                End If
            Next DispParamIndex
            Err.Clear()

            If SetupOutput Then
                'Create a new tab in the XTradTabControl
                With GlobalDeclarations.FORMOutput.TAB_GeneralOutput
                    ' The shared grid control is moved into the new tab page. The tab is created
                    ' only during setup.
                    Dim tempAtp As New AFTTabPage()
                    With tempAtp
                        .Name = "Valve_Summary"
                        .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupVALVE_INFO, "Valve Summary", "", "", "", "", "", "")
                        .Tag = GlobalDeclarations.FORMOutput.GridTagSummary(3)
                        .Controls.Add(GlobalDeclarations.FORMOutput.GRDLST_Summary(3))
                        .BackColor = SystemColors.Control
                    End With
                    .TabPages.Add(tempAtp)
                End With
            End If

            'Setup the Summary grid...
            With GlobalDeclarations.FORMOutput.GRDLST_Summary(3)
                If SetupOutput Then
                    .Visible = False
                    .Clear()
                    .Tag = GlobalDeclarations.FORMOutput.GridTagSummary(3)
                    .Dock = DockStyle.Fill
                    .InitAFTGrid(GlobalDeclarations.FORMOutput.Name, True)
                    Grp = 0
                    ' Only the header row remains, and each AddItem appends one row. Object n
                    ' therefore lands on grid row n, which the RowData, colouring and Clip code
                    ' rely on.
                    .Rows = 1
                    ' The extra column is column 0, which holds the object name.
                    .Cols = ValveParamCount + 1
                End If

                'Add the sub-headings and column data...
                For ValveObjCount = 1 To LocalValveObjCount
                    ' The refresh path writes through Clip over Row..RowSel and Col
                    ' 0..ValveParamCount. The tab-separated string fills the cells left to right,
                    ' so the column order must match the setup path.
                    If SetupOutput Then
                        'add row with name of the first column containing object name/id 
                        Dim rowString As String = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeValveSummary, ValveObjCount, MultiScen, TimeStep) & vbTab & StringArray(ValveObjCount).ToString
                        Dim newRow As Row = .AddItem(rowString)

                        'prepare this new row for unit conversion info
                        Call .InitCellDataStructForRow(ValveObjCount)
                    Else
                        'if revisions then just set the clip property
                        .Row = ValveObjCount
                        .RowSel = ValveObjCount
                        .Col = 0 'Point column
                        .ColSel = ValveParamCount
                        .Clip = GetRowTextWithSpclCondSymbol(ComponentData.objtypesEnum.objtypeValveSummary, ValveObjCount, MultiScen, TimeStep) & vbTab & StringArray(ValveObjCount).ToString
                    End If

                    'Set the RowData tag property to the object's currently active scenario index...
                    .RowData(ValveObjCount) = MSValveSumOutput.CurrentScenarioObjIndex(ValveObjCount)
                Next ValveObjCount

                For ValveObjCount = 1 To LocalValveObjCount
                    ' Colouring covers columns 1..ValveParamCount only; the object column is left
                    ' as is.
                    If AllScens Then
                        'Assign scenario color to row...
                        Call SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary(3), MSOutputScenarioColor(MSValveSumOutput.MSOutScenIndex(ValveObjCount)), ValveObjCount, 1, ValveObjCount, ValveParamCount)
                    Else
                        Call SetGridCellColor(GlobalDeclarations.FORMOutput.GRDLST_Summary(3), System.Drawing.Color.White, ValveObjCount, 1, ValveObjCount, ValveParamCount)
                    End If

                    ' A row whose RowData differs from the row above starts a new group and gets
                    ' an outline and a top border. Grp starts at 0, so RowData 1,1,2 marks rows 1
                    ' and 3.
                    If AllScens Then
                        If Grp = .RowData(ValveObjCount) Then
                            '               no subtotal...
                            .IsSubtotal(ValveObjCount) = False
                        Else
                            '               bold..add outline bar to uppermost cell and then a top border across row...
                            .OutlineCol = 0
                            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
                            .IsSubtotal(ValveObjCount) = True
                            .DrawTopBorder(ValveObjCount, 0, ValveObjCount, ValveParamCount, 1)
                        End If
                        Grp = .RowData(ValveObjCount)
                    End If
                Next ValveObjCount
                'if no output rows then return
                If .Rows = 1 Then
                    With GlobalDeclarations.FORMOutput
                        Call RemoveTabFromTabStrip(.TAB_GeneralOutput, "Valve_Summary")
                        Exit Sub
                    End With
                End If

                'Set title of grid...
                .Row = 0 : .Col = 0   'subheading
                ' Steady output shows only "Jct". A time step adds a three-line header with the
                ' current time.
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                Else
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "") & ":" & vbNewLine & GlobalDeclarations.FORMOutput.CurrentTimeText(TimeStep, False) & vbNewLine & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
                End If

                'Set up column headers for each column...
                For DispParamIndex = 1 To ValveParamCount
                    .Col = DispParamIndex : .Row = 0
                    ' Header text is set only during setup; a refresh keeps the old headers but
                    ' still resizes each column. WrapHeaders 0 gives a single-line header.
                    If SetupOutput And ComponentData.OutputData.WrapHeaders = 0 Then
                        .Text = (ComponentData.ValveSumOutputParams(ValveDisplayParam(DispParamIndex)).HeaderText(ValveDisplayUnits(DispParamIndex)))
                    ElseIf SetupOutput Then
                        .Text = ComponentData.ValveSumOutputParams(ValveDisplayParam(DispParamIndex)).HeaderText3Lines(ValveDisplayUnits(DispParamIndex))
                    End If
                    .AutoSizeCol(DispParamIndex)
                    'Set column alignment of each column to right-justified...
                    If Not ComponentData.ValveSumOutputParams(ValveDisplayParam(DispParamIndex)).TextOnlyOutput Then
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(3), TextAlignEnum.RightBottom, DispParamIndex, 1, TextAlignEnum.CenterTop)
                    Else
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(3), TextAlignEnum.LeftBottom, DispParamIndex, 1, TextAlignEnum.CenterTop)
                    End If

                    With ComponentData.ValveSumOutputParams(ValveDisplayParam(DispParamIndex))
                        ' A negative UnitType means the column has no units, so its ColData is
                        ' stored as -1.
                        If .UnitType >= 0 Then
                            ' Grp is reused here to hold the unit index. The grouping loop above
                            ' has finished by this point.
                            Grp = Units_Mod.GetUnitIndex(.UnitType, ValveDisplayUnits(DispParamIndex))
                        Else
                            Grp = -1
                        End If
                    End With
                    'Store unit and decimals information in each column as Tag property...
                    .ColData(DispParamIndex) = Grp
                Next DispParamIndex

                If SetupOutput Then
                    'set up column alignment for Text that we add outside the loop manually (for point column) if we are setting up output 
                    If AllScens Then
                        'Set Point column/row alignment to left-justified... that has scenario names above the point names
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(3), TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else
                        'Set Point column/row alignment to centered... if we do not have scenario names above the point names
                        Call SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary(3), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If

                If AllScens Then
                    'Fix object column width (first column of output)
                    .AutoSizeCol(0)
                    ' The extra 20 gives room for the scenario names shown above the object names.
                    .ColWidth(0) = .ColWidth(0) + 20
                Else
                    'Fix object column width (first column of output)
                    .AutoSizeCol(0)
                End If
                ' Row and Col -1 clear the current selection, and TopRow and LeftCol scroll back
                ' to the start. The grid was hidden during setup and is shown again here.
                .Row = -1 : .Col = -1
                .TopRow = 1 : .LeftCol = 1
                .Visible = True
            End With
        End If

        ' The transient valve tab is shown only for a transient XTS analysis that solved without
        ' errors; otherwise it is removed. This point is not reached when there are no valve items
        ' or the grid ends with no rows, because both cases exit early.
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            If SetupOutput Then Call DispGenVlvTransientData()
        Else
            With GlobalDeclarations.FORMOutput
                Call RemoveTabFromTabStrip(.TAB_GeneralOutput, "Valve_Transient")
            End With
        End If
    End Sub


End Module
