' Builds the text and layout of the output window. GeneralSystemInfo fills a list box with ambient
' pressure, gravity and Reynolds-limit lines. SizeOutputGrids and ArrangeFormOutput decide which
' areas and grids of FORMOutput are visible, and OutputEditCopy puts the active list or grid
' selection on the clipboard. The remaining routines look up tab indexes, output groups and
' display status, and keep the shared JctDeltas array and its count NumJctDeltas consistent when
' junctions are renumbered or deleted. Most routines turn on On Error Resume Next only when
' EXE_Mode is set; otherwise run-time errors propagate to the caller.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Text

Partial Module Output_Mod


    ''' <summary>
    ''' Writes one line per property into List1 below a blank first line. The ambient pressure lines
    ''' depend on which of the three pressure variation modes SystemData uses; the gravity and
    ''' Reynolds lines are always written.
    ''' </summary>
    Friend Sub GeneralSystemInfo(ByRef List1 As System.Windows.Forms.ListBox)

        'Purpose: show the general system info for models
        Dim LineText As String
        Dim TabArray(0 To 0) As Integer
        Dim NumTabs As Integer
        Dim XT, i As Integer

        If EXE_Mode Then On Error Resume Next
        ' One tab stop at 50 aligns the elevation and pressure columns of the tab-separated table
        ' lines below.
        TabArray(0) = 50
        NumTabs = SetTabStopsInListBox(List1, TabArray)

        List1.Items.Add(" ")

        With SystemData

            Select Case .AmbientPressureVariation
                Case AmbientPressureVariationEnum.ConstantPressure
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure (constant)") & "= " & .AmbientPressure.ToString & " " & GetCustomDisplayUnit(UnitTypeEnum.Pressure, .AmbientPressureUnits))
                Case AmbientPressureVariationEnum.SubZeroDensity
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure (above zero elevation)") & "= " & .AmbientPressure.ToString & " " & GetCustomDisplayUnit(UnitTypeEnum.Pressure, .AmbientPressureUnits))
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Sub-zero Elevation Density") & "= " & .AmbientPressSubZeroDensity.ToString & " " & GetCustomDisplayUnit(UnitTypeEnum.Density, .AmbientPressSubZeroDensityUnits))
                Case AmbientPressureVariationEnum.UseTable
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure Varies By Elevation"))
                    LineText = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation") & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure")
                    List1.Items.Add(LineText)
                    LineText = GetCustomDisplayUnit(UnitTypeEnum.Length, .AmbientPressureTable.XUnits) & vbTab & GetCustomDisplayUnit(UnitTypeEnum.Pressure, .AmbientPressureTable.YUnits(1))
                    List1.Items.Add(LineText)
                    ' The table is 1-based and only its first Y column is printed, matching the
                    ' YUnits(1) header above. With NumDataPoints = 0 only the two header lines
                    ' appear.
                    For XT = 1 To .AmbientPressureTable.NumDataPoints
                        LineText = ToSTR(.AmbientPressureTable.XValue(XT)) & vbTab & ToSTR(.AmbientPressureTable.YValue(XT, 1))
                        List1.Items.Add(LineText)
                    Next XT
            End Select

            'Gravity

            If .Gravity = 1 Then
                ' Exactly 1 prints the singular "g"; any other value, including 0.5 or 2, prints
                ' "g's".
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Gravitational Acceleration") & "= " & .Gravity & " g")
            Else
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Gravitational Acceleration") & "= " & .Gravity & " g's")
            End If


            'Reynolds Number Limits

            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Turbulent Flow Above Reynolds Number") & "= " & .ReTransTurb)
            ' Both transition Reynolds numbers are printed as stored; this routine does not check
            ' that the turbulent value is above the laminar one.
            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar Flow Below Reynolds Number") & "= " & .ReTransLam)
        End With

    End Sub

    Friend Sub GeneralPFAInfo(ByRef List1 As System.Windows.Forms.ListBox, ByVal ClearList As Boolean)

    End Sub

    ''' <summary>
    ''' Returns the index of the first tab page whose Text equals TabKey, or, when TabKey is empty,
    ''' whose Tag equals TabTag. A non-empty key always wins over the tag. With neither given
    ''' (TabTag left at -9999), or with no match, the result is 0, which cannot be told apart from a
    ''' match on the first page.
    ''' </summary>
    Friend Function GetTabIndex(ByRef LocalTab As System.Windows.Forms.TabControl, Optional ByRef TabTag As Integer = -9999, Optional ByRef TabKey As String = "") As Integer

        Dim TabNum, TabCount As Integer

        'Purpose: use a control's tag value to find its tab index. Note: a C1Tab can only tag with strings.

        If EXE_Mode Then On Error Resume Next

        GetTabIndex = 0
        With LocalTab
            TabCount = .TabPages.Count
            For TabNum = 0 To TabCount - 1
                If Not String.IsNullOrEmpty(TabKey) Then
                    ' Option Compare Text makes this match case-insensitive, so "flow" finds a
                    ' page titled "Flow".
                    If .TabPages(TabNum).Text = TabKey Then
                        GetTabIndex = TabNum
                        Exit For
                    End If
                Else
                    'changed to tag property because .key inconsistent.. sometimes blank.. must use same text for TabTag and let system autoconvert
                    If TabTag > -9999 Then
                        ' Tag is an Object and Option Strict is Off, so this compares late-bound:
                        ' a Tag of "3" equals TabTag 3.
                        If .TabPages(TabNum).Tag = TabTag Then
                            GetTabIndex = TabNum
                            Exit For
                        End If
                    End If
                End If
            Next TabNum
        End With

    End Function

    ''' <summary>
    ''' Same search as the TabControl overload, but it matches TabName against the page Name instead
    ''' of its Text. It also returns 0 when nothing matches.
    ''' </summary>
    Friend Function GetTabIndex(ByRef LocalTab As AFTTab, Optional ByRef TabTag As Integer = -9999, Optional ByRef TabName As String = "") As Integer

        'Purpose: use a control's tag value to find its tab index. Note: a C1Tab can only tag with strings.

        Dim TabNum, TabCount As Integer

        If EXE_Mode Then On Error Resume Next
        GetTabIndex = 0
        With LocalTab
            TabCount = .TabPages.Count - 1
            For TabNum = 0 To TabCount
                If Not String.IsNullOrEmpty(TabName) Then
                    If .TabPages(TabNum).Name = TabName Then
                        GetTabIndex = TabNum
                        Exit For
                    End If
                Else
                    'changed to tag property because .key inconsistent.. sometimes blank.. must use same text for TabTag and let system autoconvert
                    If TabTag > -9999 Then
                        If .TabPages(TabNum).Tag = TabTag Then
                            GetTabIndex = TabNum
                            Exit For
                        End If
                    End If
                End If
            Next TabNum
        End With

    End Function

    ''' <summary>
    ''' True when at least one junction of type JctType has its show flag set for the given window.
    ''' Any WindowType other than Output or ModelData never sets the flag, so the result stays
    ''' False.
    ''' </summary>
    Friend Function IsAtleastOneShown(ByRef JctType As Integer, ByRef WindowType As Integer) As Boolean

        Dim JctNum As Integer

        If EXE_Mode Then On Error Resume Next
        ' Skips the scan of all junction slots when no junction of this type exists.
        If NumberOfComponentTypes(JctType) = 0 Then
            IsAtleastOneShown = False
            Exit Function
        End If
        IsAtleastOneShown = False
        ' Junction slots are 1-based up to MaxJctIndex; the loop stops at the first shown match.
        For JctNum = 1 To MaxJctIndex
            If JctObj(JctNum).JctType = JctType Then
                Select Case WindowType
                    Case FormWindow.Output
                        If JctObj(JctNum).ShowInOutput Then IsAtleastOneShown = True
                    Case FormWindow.ModelData
                        If JctObj(JctNum).ShowInModelData Then IsAtleastOneShown = True
                End Select
                If IsAtleastOneShown Then Exit For
            End If
        Next JctNum

    End Function

    ''' <summary>
    ''' Scans the fixed pipe table (174 entries) or, for any other object type, the junction table
    ''' (66 entries). It looks for a parameter in Group whose DisplayStatus is not negative, since a
    ''' negative status means hidden.
    ''' </summary>
    Friend Function IsOutputGroupUsed(ByRef Group As Integer, ByRef PipeOrJct As objtypesEnum) As Boolean

        Dim ParamNum As Integer

        'Purpose: returns true if output group is used by at least on of the pipe output parameters. This is used to enlarge contracion group so we don't have so much scrolling.

        If EXE_Mode Then On Error Resume Next
        IsOutputGroupUsed = False
        If PipeOrJct = objtypesEnum.objtypePipe Then
            For ParamNum = 1 To 174
                With PipeOutputParams(ParamNum)
                    If .OutputGroup = Group And .DisplayStatus >= 0 Then
                        IsOutputGroupUsed = True
                        Exit For
                    End If
                End With
            Next ParamNum
        Else
            For ParamNum = 1 To 66
                With JctOutputParams(ParamNum)
                    If .OutputGroup = Group And .DisplayStatus >= 0 Then
                        IsOutputGroupUsed = True
                        Exit For
                    End If
                End With
            Next ParamNum
        End If

    End Function

    ''' <summary>
    ''' Maps group numbers 1 through 12 to fixed English names. Any other number leaves the return
    ''' value unassigned, so the caller gets Nothing.
    ''' </summary>
    Friend Function GetOutputGroupName(ByRef Group As Integer) As String

        Select Case Group
            Case 1
                GetOutputGroupName = "Pressure"
            Case 2
                GetOutputGroupName = "Flow"
            Case 3
                GetOutputGroupName = "Temperature"
            Case 4
                GetOutputGroupName = "Enthalpy"
            Case 5
                GetOutputGroupName = "Density"
            Case 6
                GetOutputGroupName = "Entropy"
            Case 7
                GetOutputGroupName = "Transport"
            Case 8
                GetOutputGroupName = "Fluid"
            Case 9
                GetOutputGroupName = "Geometry"
            Case 10
                GetOutputGroupName = "Thermal"
            Case 11
                GetOutputGroupName = "Sizing"
            Case 12
                GetOutputGroupName = "Other"
        End Select

    End Function

    ''' <summary>
    ''' Copies the selection of whichever list box or grid is active on FORMOutput as plain text.
    ''' List rows are joined with CRLF, and grid cells use tabs between columns and CRLF after each
    ''' row. The clipboard is cleared even when nothing is copied, so an empty selection or any
    ''' other active control leaves it empty.
    ''' </summary>
    Friend Sub OutputEditCopy()

        Dim Msg, LineText As String
        Dim RowNum, RowStart, RowEnd, ColNum, ColStart, ColEnd, Index As Integer

        If EXE_Mode Then On Error Resume Next
        ' Demo option 1 blocks copying entirely and exits before the clipboard is touched.
        If DemoType = 1 Then
            Msg = "You cannot copy output to clipboard in Demo Option 1."
            ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Nothing, HelpSource.HelpEnum.none, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If

        '***** IF YOU CHANGE THIS FUNCTION MAKE SURE IT MIRRORS NETWORK GRID COPY FUNCTION OUTPUTEDIT_COPY()

        Dim sb As StringBuilder
        sb = New StringBuilder

        If TypeOf FORMOutput.ActiveControl Is ListBox Then
            Dim list1 As ListBox = DirectCast(FORMOutput.ActiveControl, ListBox)
            With list1
                ' Walks items in display order and keeps only selected ones, so the text follows
                ' list order rather than the order of selection. Each line, including the last,
                ' ends in CRLF.
                For Index = 0 To .Items.Count - 1
                    If .SelectedIndices.Contains(Index) Then
                        sb.Append(.Items(Index).ToString & vbCrLf)
                    End If
                Next Index
            End With

        ElseIf TypeOf FORMOutput.ActiveControl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then
            Dim MyGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = DirectCast(FORMOutput.ActiveControl, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            With MyGrid
                'If the selection covers all data rows or columns, include the headers
                RowStart = .Row : RowEnd = .RowSel
                ' Row/RowSel depend on drag direction; swapping makes the loop run upward. For
                ' example, Row 5 and RowSel 2 give rows 2 to 5.
                If RowStart > RowEnd Then RowStart = .RowSel : RowEnd = .Row
                ' A selection of every data row (1 to Rows-1) is widened to row 0 so the header
                ' row is copied too. Columns do the same below.
                If RowStart = 1 And RowEnd = .Rows - 1 Then RowStart = 0
                ColStart = .Col : ColEnd = .ColSel
                If ColStart > ColEnd Then ColStart = .ColSel : ColEnd = .Col
                If ColStart = 1 And ColEnd = .Cols - 1 Then ColStart = 0

                For RowNum = RowStart To RowEnd
                    ' Hidden rows are skipped, so filtered-out rows do not reach the clipboard.
                    If Not .RowHidden(RowNum) Then
                        For ColNum = ColStart To ColEnd
                            If RowNum = 0 Then
                                ' Header cells are passed through RemoveNotesCRLF with a space
                                ' argument before they are appended, while data cells are copied
                                ' as-is.
                                sb.Append(RemoveNotesCRLF(.TextMatrix(RowNum, ColNum), " ", True))
                            Else
                                sb.Append(.TextMatrix(RowNum, ColNum))
                            End If
                            If ColNum < ColEnd Then
                                sb.Append(vbTab)
                            Else
                                sb.Append(vbCrLf)
                            End If
                        Next ColNum
                    End If
                Next RowNum
            End With
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End If

        My.Computer.Clipboard.Clear()
        If sb.Length > 0 Then My.Computer.Clipboard.SetText(sb.ToString)

    End Sub

    ''' <summary>
    ''' Returns the OutputCtrlName of the pipe output parameter at Index, with no range check on
    ''' Index.
    ''' </summary>
    Public Function PipeParameterText(Index As Integer) As String
        Return PipeOutputParams(Index).OutputCtrlName
    End Function

    ''' <summary>
    ''' Rebuilds DisplayStatus from the custom display list in two passes. First, every positive
    ''' status is reset to 0; negative (hidden) values are left as they are. Then each ParamID in
    ''' LocalDisplay moves 0 to 1, or 1 to 2 if it is listed again. Example: a parameter that was 2
    ''' and is listed once ends as 1; one listed twice ends as 2; one at -1 stays -1 even if listed.
    ''' </summary>
    Friend Sub SetOutputParamDisplayStatus(ByRef LocalOutputParams() As OutputParameter, ByRef NumParams As Integer, ByRef LocalDisplay() As OutputDisplayStruct, ByRef NumShown As Integer)

        Dim ParamNum, ParamsShownNum As Integer

        'Purpose: sets the OutputParams DisplayStatus from the CustomDisplay Array. Note: negative numbers mean the parameter is hidden.
        If EXE_Mode Then On Error Resume Next
        With LocalOutputParams(1)
            'Hide all values first
            For ParamNum = 1 To NumParams
                With LocalOutputParams(ParamNum)
                    If .DisplayStatus > 0 Then .DisplayStatus = 0
                End With
            Next ParamNum
            'Then set displayed values
            For ParamsShownNum = 1 To NumShown
                ' ParamID is used directly as a 1-based index into LocalOutputParams, so it must
                ' lie within 1 to NumParams.
                ParamNum = LocalDisplay(ParamsShownNum).ParamID
                With LocalOutputParams(ParamNum)
                    If .DisplayStatus = 0 Then
                        .DisplayStatus = 1
                    ElseIf .DisplayStatus = 1 Then
                        .DisplayStatus = 2
                    End If
                End With
            Next ParamsShownNum
        End With

    End Sub

    ''' <summary>
    ''' Sets visibility for the general, pipe and junction areas of FORMOutput and their child
    ''' grids. It then calls the tab setup routines for each shown area and applies border mode 3 to
    ''' the three tab controls. The show flags for sub-critical, sonic and transient output are
    ''' fixed to False here, so the grids and slider controls that depend on them stay hidden.
    ''' </summary>
    Public Sub SizeOutputGrids(ByRef ShowGeneralArea As Boolean, ByRef ShowPipeArea As Boolean, ByRef ShowJunctionArea As Boolean)

        Dim HeightPerArea, SliderOffset As Single, GridType, NumAreas, TabKey As Integer
        Dim ShowComposition, ShowTransPipeOutput, ShowTransJctOutput, ShowSubCritFlow, ShowSonicFlow, ShowTimeStep As Boolean
        Dim ShowEventMessages, ShowTimeSeparators As Boolean
        Dim DispMode As Integer

        FORMOutput.s1.Visible = ShowGeneralArea
        FORMOutput.s2.Visible = ShowPipeArea
        If EXE_Mode Then On Error Resume Next
        With FORMOutput

            ShowEventMessages = False
            ShowSubCritFlow = False
            ShowSonicFlow = False
            ShowComposition = False
            ShowTransPipeOutput = False
            ShowTransJctOutput = False
            ShowComposition = True
            ' The extra time-step slider is only shown for XTS transient analyses and reserves 22
            ' units of height.
            If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                ShowTimeStep = True
                SliderOffset = 22
            Else
                ShowTimeStep = False
                SliderOffset = 0
            End If

            'Calculate window size
            NumAreas = 0
            If ShowGeneralArea Then NumAreas += 1
            If ShowPipeArea Then NumAreas += 1
            If ShowJunctionArea Then NumAreas += 1
            ' Splits the remaining client height evenly; for example, a height of 622 with the
            ' slider and three areas gives (622-22)/3 = 200 per area.
            HeightPerArea = (.ClientRectangle.Height - SliderOffset) / NumAreas

            'General Area
            .P1.Visible = ShowGeneralArea
            .TAB_GeneralOutput.Visible = ShowGeneralArea
            .LST_GeneralOutput.Visible = ShowGeneralArea
            .TREE_Warnings.Visible = ShowGeneralArea
            .TREE_DesignAlerts.Visible = ShowGeneralArea
            .LST_SonicChoking.Visible = (ShowGeneralArea) And (ShowSubCritFlow Or ShowSonicFlow)
            If ShowTransPipeOutput Or ShowTransJctOutput Then
                If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                    .LST_PFA.Visible = ShowGeneralArea
                Else
                    .LST_PFA.Visible = False
                End If
            Else
                .LST_PFA.Visible = False
            End If
            ' Event message lists are only changed when their Tag is "1"; otherwise their current
            ' visibility is kept.
            If .LST_EventMessagesByJct.Tag = "1" Then
                .LST_EventMessagesByJct.Visible = ShowGeneralArea
            End If
            If .LST_EventMessagesByTime.Tag = "1" Then
                .LST_EventMessagesByTime.Visible = ShowGeneralArea
            End If

            'Pipe Areas
            .P2.Visible = ShowPipeArea
            .TAB_PipeOutput.Visible = ShowPipeArea

            ' All transient slider controls are hidden first and only turned back on when a tab
            ' tagged -7 is found, so they stay hidden if no such tab exists.
            .SLD_TransientGrid.Visible = False
            .pnlPipeTimeSlider.Visible = False
            .BTN_TransientGrid_BackOne.Visible = False
            .BTN_TransientGrid_ForwardOne.Visible = False
            .BTN_TransientGrid_ToBeginning.Visible = False
            .BTN_TransientGrid_ToEnd.Visible = False

            Dim tabKeyStr As String
            Dim parseStatus As Boolean
            For TabIndex As Integer = 0 To .TAB_PipeOutput.TabPages.Count - 1
                ' set pipe output tabs separately
                tabKeyStr = CStr(.TAB_PipeOutput.TabPages(TabIndex).Tag)
                parseStatus = False
                ' Each tab page's Tag is parsed to an integer code; negative codes select special
                ' grids, and other values fall through to the general pipe grid.
                TabKey = CommonNumbers.CInteger(tabKeyStr, parseStatus)
                Select Case TabKey
                    Case -1
                        .GRD_PipeInternal.Visible = ShowPipeArea And (ShowSubCritFlow Or ShowSonicFlow)
                    Case -2
                        .GRD_PipeComposition.Visible = ShowPipeArea And (ShowSubCritFlow Or ShowSonicFlow)
                    Case -3
                        .GRD_PipeConstraints.Visible = ShowPipeArea
                    Case -4
                        .GRD_PipeOptOutput.Visible = ShowPipeArea
                    Case -5
                        .GRD_PipeDBSource.Visible = ShowPipeArea
                    Case -6
                        .GRD_PipeHeatTransfer.Visible = ShowPipeArea
                    Case -7
                        .GRD_TransientPipeOutput.Visible = ShowPipeArea
                        .SLD_TransientGrid.Visible = ShowPipeArea And (ShowTransPipeOutput Or ShowTransJctOutput)
                        .pnlPipeTimeSlider.Visible = ShowPipeArea And (ShowTransPipeOutput Or ShowTransJctOutput)
                        .BTN_TransientGrid_BackOne.Visible = ShowPipeArea And (ShowTransPipeOutput Or ShowTransJctOutput)
                        .BTN_TransientGrid_ForwardOne.Visible = ShowPipeArea And (ShowTransPipeOutput Or ShowTransJctOutput)
                        .BTN_TransientGrid_ToBeginning.Visible = ShowPipeArea And (ShowTransPipeOutput Or ShowTransJctOutput)
                        .BTN_TransientGrid_ToEnd.Visible = ShowPipeArea And (ShowTransPipeOutput Or ShowTransJctOutput)
                    Case -10
                        .GRD_TransientPipeMaxMin.Visible = ShowPipeArea
                    Case -11
                        .GRD_ForceSummary.Visible = ShowPipeArea
                    Case Else
                        .GRD_PipeOutput.Visible = ShowPipeArea
                End Select

            Next TabIndex

            'Junc Output
            .P3.Visible = ShowJunctionArea
            .TAB_JunctionOutput.Visible = ShowJunctionArea
            For TabIndex As Integer = 0 To .TAB_JunctionOutput.TabPages.Count - 1
                ' set junction output tabs separately
                tabKeyStr = CStr(.TAB_JunctionOutput.TabPages(TabIndex).Tag)
                parseStatus = False
                TabKey = CommonNumbers.CInteger(tabKeyStr, parseStatus)
                Select Case TabKey
                    Case -1
                        .GRD_JunctionLoss.Visible = ShowJunctionArea
                    Case -2
                        .GRD_JctComposition.Visible = ShowJunctionArea And (ShowSubCritFlow Or ShowSonicFlow)
                    Case -5
                        .GRD_JunctionDBSource.Visible = ShowJunctionArea
                    Case -7
                        .GRD_JunctionTransient.Visible = ShowJunctionArea
                    ' Tags of -300 and below address the constraints grid array: for example, -302
                    ' gives index 2 and -300 gives index 0.
                    Case Is <= -300
                        TabKey = Math.Abs(TabKey + 300)
                        .GRDLST_JunctionConstraints(TabKey).Visible = ShowJunctionArea
                    Case Else
                        ' Any other tag is used directly as the index into the junction output
                        ' grid array, so such tags must be valid array indexes.
                        .GRDLST_JunctionOutput(TabKey).Visible = ShowJunctionArea
                End Select

            Next TabIndex

            'Time Step Slider
            .PIC_TimeStep.Visible = ShowTimeStep
            If ShowTimeStep Then
                .LBL_TimeStep.Visible = True
                .SLD_TimeStep.Visible = True
                .BTN_TimeStep_ToBeginning.Visible = True
                .BTN_TimeStep_BackOne.Visible = True
                .BTN_TimeStep_ForwardOne.Visible = True
                .BTN_TimeStep_ToEnd.Visible = True
            End If

            ' Setting up grids

        End With

        ' Each shown area has its grids set up for the output window after visibility is decided.
        If ShowGeneralArea Then GridType = FormWindow.Output : SetGeneralToTab(GridType)
        If ShowPipeArea Then GridType = FormWindow.Output : SetPipeGridToTab(GridType)
        If ShowJunctionArea Then GridType = FormWindow.Output : SetJctGridToTab(GridType)

        ' PIC_TimeStep was already set inside the With block; this repeats the same value after
        ' the grid setup calls.
        If ShowTimeStep Then
            FORMOutput.PIC_TimeStep.Visible = True
        Else
            FORMOutput.PIC_TimeStep.Visible = False
        End If

        'set borders
        DispMode = 3
        SetControlBorders(FORMOutput.TAB_GeneralOutput, DispMode)
        SetControlBorders(FORMOutput.TAB_JunctionOutput, DispMode)
        SetControlBorders(FORMOutput.TAB_PipeOutput, DispMode)

    End Sub

    ''' <summary>
    ''' Does nothing when the form is not created. With no output, only the directions label is
    ''' shown. Otherwise all three areas are shown, and grids holding only headers are then hidden.
    ''' Print formatting is set up in both cases.
    ''' </summary>
    Public Sub ArrangeFormOutput()

        'Purpose: arrange the VB window that holds the output presentations
        If FORMOutput Is Nothing Then Exit Sub
        If OutputData.IsThereOutput = 0 Then
            With FORMOutput
                .LBL_Directions.Visible = True
            End With
        Else
            FORMOutput.LBL_Directions.Visible = False

            Dim SubCriticalFlow As Boolean = True
            Dim ShowTransOutput As Boolean = True
            Dim ShowEventMessages As Boolean = True
            ' All three arguments are True, so this requests the general, pipe and junction areas
            ' together.
            SizeOutputGrids(SubCriticalFlow, ShowTransOutput, ShowEventMessages)

            'Hide the pipe grid if no data exist
            If FORMOutput.GRD_PipeOutput.Cols < 2 Or FORMOutput.GRD_PipeOutput.Rows < 2 Then FORMOutput.GRD_PipeOutput.Visible = False

            'Hide the junction grid if no data exist
            If FORMOutput.GRDLST_JunctionOutput(0).Cols < 2 Or FORMOutput.GRDLST_JunctionOutput(0).Rows < 2 Then FORMOutput.GRDLST_JunctionOutput(0).Visible = False

        End If

        FORMOutput.SetupPrintFormatting()

    End Sub

    ''' <summary>
    ''' Builds the label for the delta entry at Index: the delta symbol, its display units, then the
    ''' upstream and downstream junction tags. A positive tag prints "(in)"; zero or negative prints
    ''' "(out)". Example: UpJct 3 and DownJct -7 give "&lt;symbol&gt; (&lt;units&gt;)
    ''' J3(in)-&gt;J7(out)".
    ''' </summary>
    Public Function BuildDeltaString(ByRef Index As Integer) As String

        Dim String1 As String
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next
        'If you change this function, be sure to change JctDelta_dt() in CalcEng_FM.bas and GetJctFromDeltaList() in Pipe_Jct_FM.bas

        String1 = GetDeltaSymbol(JctDeltas(Index).DeltaType)
        ' The unit type comes from the junction output parameter whose index equals DeltaType, so
        ' DeltaType must be a valid index into JctOutputParams.
        String1 = String1 & " (" & GetCustomDisplayUnit(JctOutputParams(JctDeltas(Index).DeltaType).UnitType, JctDeltas(Index).JctDeltaUnits.Trim) & ") "
        String1 = String1 & "J" & ToSTR(System.Math.Abs(JctDeltas(Index).UpJct))
        If JctDeltas(Index).UpJct > 0 Then
            String1 = String1 & "(in)"
        Else
            String1 = String1 & "(out)"
        End If
        String1 = String1 & "->"
        String1 = String1 & "J" & ToSTR(System.Math.Abs(JctDeltas(Index).DownJct))
        If JctDeltas(Index).DownJct > 0 Then
            String1 = String1 & "(in)"
        Else
            String1 = String1 & "(out)"
        End If

        BuildDeltaString = String1

    End Function

    ''' <summary>
    ''' Renumbers every delta endpoint whose absolute tag equals OldTagValue and keeps its sign, so
    ''' in/out direction survives. For example, -4 becomes -9 when 4 is renamed to 9. The same
    ''' change is then passed to the scenario manager for other scenarios.
    ''' </summary>
    Public Sub ChangeJctDeltas(ByRef OldTagValue As Integer, ByRef NewTagValue As Integer)

        'Purpose: this procedure changes the tag value of all junctions refererenced in the delta list
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next
        'update the current screen

        For i = 1 To NumJctDeltas
            If System.Math.Abs(JctDeltas(i).UpJct) = OldTagValue Then
                JctDeltas(i).UpJct = NewTagValue * Math.Sign(JctDeltas(i).UpJct)
            End If
            If System.Math.Abs(JctDeltas(i).DownJct) = OldTagValue Then
                JctDeltas(i).DownJct = NewTagValue * Math.Sign(JctDeltas(i).DownJct)
            End If
        Next i

        'update other scenarios
        ScenarioMgr.ChangeJctDeltaTags(OldTagValue, NewTagValue)

    End Sub

    ''' <summary>
    ''' Removes in place every delta whose upstream or downstream junction tag no longer resolves to
    ''' a junction (JctIndexFromTag returns 0). The remaining entries keep their order. This routine
    ''' does not enable error suppression.
    ''' </summary>
    Public Sub CheckJctDeltas()

        'Purpose: remove junction deltas if either junction has been deleted

        Dim NumDeleted As Integer = 0

        For i As Integer = 1 To NumJctDeltas
            Dim Flag As Integer = 0
            ' i counts original positions; after NumDeleted removals the entry that was at i now
            ' sits at i - NumDeleted.
            If JctIndexFromTag(System.Math.Abs(JctDeltas(i - NumDeleted).UpJct)) = 0 Then Flag = -1
            If JctIndexFromTag(System.Math.Abs(JctDeltas(i - NumDeleted).DownJct)) = 0 Then Flag = -1
            If Flag Then
                ' Shifts every later entry down one slot, field by field. For example, with 4
                ' deltas and #2 invalid, old #3 and #4 move to slots 2 and 3. The next pass (i =
                ' 3) then reads slot 2, which now holds old #3.
                For j As Integer = i + 1 To NumJctDeltas
                    JctDeltas(j - NumDeleted - 1).DeltaType = JctDeltas(j - NumDeleted).DeltaType
                    JctDeltas(j - NumDeleted - 1).JctDeltaUnits = JctDeltas(j - NumDeleted).JctDeltaUnits
                    JctDeltas(j - NumDeleted - 1).UpJct = JctDeltas(j - NumDeleted).UpJct
                    JctDeltas(j - NumDeleted - 1).DownJct = JctDeltas(j - NumDeleted).DownJct
                Next j
                NumDeleted += 1
            End If
        Next i

        ' The count shrinks by the number removed. Slots past the new count keep their old data
        ' but fall outside the range that NumJctDeltas covers.
        NumJctDeltas -= NumDeleted

    End Sub

End Module
