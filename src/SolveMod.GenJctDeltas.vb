' Builds part of the general output for a finished solution: a Junction Deltas grid tab, jet pump
' added head or pressure lines with flow-ratio warnings, and the overall maximum and minimum
' static pressure lines, plus a helper that back-calculates an effective Hazen-Williams
' coefficient. The display routines write into shared form state: the LST_GeneralOutput list and
' the summary grid at GRDLST_Summary index 9. Values are treated as valid only when they exceed
' Common_Mod.GetSpecialOutputFlags(0, True); anything else is shown as not applicable or left out
' of the comparison. The delta grid caps ComponentData.OutputData.Digits while it runs and
' restores it afterwards.
Option Strict Off
Option Explicit On

Imports System.Math
Imports EGIS.ShapeFileLib

Partial Module SolveMod


#Region "Steady State"
    ''' <summary>
    ''' Adds a "Junction Deltas" tab and fills one grid row per entry in ComponentData.JctDeltas.
    ''' Each row shows the delta symbol, the two junctions with inlet/outlet labels, the
    ''' upstream-minus-downstream difference (or the not-applicable text) and the units.
    ''' </summary>
    Private Sub DispGenJctDeltas()
        ' With no deltas defined, no tab is created at all, so the output form has no empty
        ' Junction Deltas page.
        If ComponentData.NumJctDeltas = 0 Then
            Exit Sub
        End If
        Dim JctIndex As Integer
        Dim DeltaIndex As Integer
        Dim SaveDigits As Integer
        Dim i As Integer
        Dim Delta, Delta1, Delta2 As Single
        Dim DeltaSymbol As String
        Dim JctString As String

        ' The shared digit setting is saved here and capped at 5 for this table only. For example,
        ' a setting of 7 prints deltas with 5 digits and is put back to 7 at the end.
        SaveDigits = ComponentData.OutputData.Digits
        If ComponentData.OutputData.Digits > 5 Then
            ComponentData.OutputData.Digits = 5
        End If

        ' The not-applicable text is fetched once here and reused for every row whose values fail
        ' the validity check.
        Dim NotApplicable As String = Common_Mod.GetSpecialOutputTextNA()

        ' The new tab page hosts the existing summary grid at index 9 rather than a new control,
        ' and its Tag is taken from GridTagSummary(9).
        With GlobalDeclarations.FORMOutput.TAB_GeneralOutput
            Dim NewTabPage As New AFT.AFTTabPage
            With NewTabPage
                .Name = "Junction_Deltas"
                .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupJCT_STATUS, "Junction Deltas", "", "", "", "", "", "")
                .Tag = GlobalDeclarations.FORMOutput.GridTagSummary(9)

                .Controls.Add(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9))
                .BackColor = System.Drawing.SystemColors.Control
            End With
            GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9).Dock = DockStyle.Fill
            .TabPages.Add(NewTabPage)
        End With

        ' Rows is NumJctDeltas + 1 because row 0 holds the column headers and the data fill rows 1
        ' through NumJctDeltas. Clear runs before the size is set so that earlier content is
        ' dropped.
        With GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9)
            .Clear()
            .Tag = "Junction Deltas"
            .Cols = 5
            .Rows = ComponentData.NumJctDeltas + 1
            .InitAFTGrid(GlobalDeclarations.FORMOutput.Name, True)
            .Row = 0
            .Col = 0
            ' Each header is two localized words joined by vbCrLf, so the headers print on two
            ' lines. Each SetGridColAlignment call that follows sets the alignment for the column
            ' just written.
            .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Parameter", "", "", "", "", "", "") & vbCrLf & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Type", "", "", "", "", "", "")
            CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            .Col = 1
            .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "From", "", "", "", "", "", "") & vbCrLf & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
            CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            .Col = 2
            .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "To", "", "", "", "", "", "") & vbCrLf & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "", "", "")
            CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9), C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            .Col = 3
            .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Parameter", "", "", "", "", "", "") & vbCrLf & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Value", "", "", "", "", "", "")
            CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9), C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
            .Col = 4
            .Text = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Parameter", "", "", "", "", "", "") & vbCrLf & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Units", "", "", "", "", "", "")
            CommonControls.SetGridColAlignment(GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9), C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            ' i is the grid row counter. Every delta writes exactly one row, so it stays equal to
            ' DeltaIndex and no row is left blank.
            i = 0
            For DeltaIndex = 1 To ComponentData.NumJctDeltas
                Delta1 = GetJctDeltaValue(DeltaIndex, ComponentData.JctDeltas(DeltaIndex).UpJct)
                Delta2 = GetJctDeltaValue(DeltaIndex, ComponentData.JctDeltas(DeltaIndex).DownJct)
                ' A difference is computed only when both end values exceed the special-output
                ' threshold. If either end holds a flag value, the row takes the else branch and
                ' shows the not-applicable text instead of a meaningless subtraction.
                If (Delta1 > Common_Mod.GetSpecialOutputFlags(0, True)) And (Delta2 > Common_Mod.GetSpecialOutputFlags(0, True)) Then
                    ' The sign convention is upstream minus downstream. For example, Delta1 = 50
                    ' and Delta2 = 35 give 15, and swapping them gives -15.
                    Delta = Delta1 - Delta2
                    DeltaSymbol = GetDeltaSymbol(ComponentData.JctDeltas(DeltaIndex).DeltaType)
                    ' UpJct and DownJct are signed junction tags. The absolute value is looked up
                    ' with JctIndexFromTag, and the sign picks the label: a positive tag prints
                    ' "(inlet)" and a negative one prints "(outlet)". For example, -4 looks up tag
                    ' 4 and is labeled outlet.
                    JctIndex = JctIndexFromTag(Abs(ComponentData.JctDeltas(DeltaIndex).UpJct))
                    If ComponentData.JctDeltas(DeltaIndex).UpJct > 0 Then
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "inlet", "", "", "", "", "", "") & ")"
                    Else
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "outlet", "", "", "", "", "", "") & ")"
                    End If
                    ' Cells are joined with vbTab because the finished string is pasted across the
                    ' row through Clip, where tabs separate the columns.
                    DeltaSymbol = DeltaSymbol & vbTab & GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False) & JctString
                    JctIndex = JctIndexFromTag(Abs(ComponentData.JctDeltas(DeltaIndex).DownJct))
                    If ComponentData.JctDeltas(DeltaIndex).DownJct > 0 Then
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "inlet", "", "", "", "", "", "") & ")"
                    Else
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "outlet", "", "", "", "", "", "") & ")"
                    End If
                    DeltaSymbol = DeltaSymbol & vbTab & GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False) & JctString
                    DeltaSymbol = DeltaSymbol & vbTab & FormattedNumber((Delta), Delta, Delta, ComponentData.OutputData.Digits)
                    DeltaSymbol = DeltaSymbol & vbTab & ComponentData.JctDeltas(DeltaIndex).JctDeltaUnits

                Else
                    ' This branch builds the same five columns as the valid branch so the table
                    ' stays aligned. Only the value cell differs: it holds the not-applicable
                    ' text, while the units cell is still filled.
                    DeltaSymbol = GetDeltaSymbol(ComponentData.JctDeltas(DeltaIndex).DeltaType)
                    JctIndex = JctIndexFromTag(Abs(ComponentData.JctDeltas(DeltaIndex).UpJct))
                    If ComponentData.JctDeltas(DeltaIndex).UpJct > 0 Then
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "inlet", "", "", "", "", "", "") & ")"
                    Else
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "outlet", "", "", "", "", "", "") & ")"
                    End If
                    DeltaSymbol = DeltaSymbol & vbTab & GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False) & JctString
                    JctIndex = JctIndexFromTag(Abs(ComponentData.JctDeltas(DeltaIndex).DownJct))
                    If ComponentData.JctDeltas(DeltaIndex).DownJct > 0 Then
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "inlet", "", "", "", "", "", "") & ")"
                    Else
                        JctString = "  (" & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "outlet", "", "", "", "", "", "") & ")"
                    End If
                    DeltaSymbol = DeltaSymbol & vbTab & GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, False) & JctString
                    DeltaSymbol = DeltaSymbol & vbTab & NotApplicable
                    DeltaSymbol = DeltaSymbol & vbTab & ComponentData.JctDeltas(DeltaIndex).JctDeltaUnits

                End If
                ' The selection is widened from column 0 to the last column of row i before
                ' assigning Clip, so the tab-separated string fills all five cells of that row at
                ' once.
                With GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9)
                    i = i + 1
                    .RowSel = i
                    .Row = i
                    .Col = 0
                    .ColSel = .Cols - 1
                    .Clip = DeltaSymbol
                End With
            Next DeltaIndex

            ' Once every row is filled, the columns are sized to their content. Row and Col are
            ' then set to -1 and the view is scrolled back to the first data row and column.
            With GlobalDeclarations.FORMOutput.GRDLST_Summary.Item(9)
                .AutoSizeCols()
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With
        End With

        ' The digit count capped at the start is restored here, so other output uses the user's
        ' setting again.
        ComponentData.OutputData.Digits = SaveDigits

    End Sub

    ''' <summary>
    ''' For each junction whose JctType is 18, reports the value from JetPumpDP as a head or a
    ''' pressure line, depending on ComponentData.ParameterData.PressureType. It also raises a
    ''' flow-rate-dropoff message when the ratio of pipe flow to junction flow reaches the
    ''' junction's MaxFlowRatio.
    ''' </summary>
    Private Sub DispGenJetPump()
        Dim JctIndex As Integer
        Dim JctRow As Integer
        Dim PipeIndex As Integer
        Dim LP1 As Integer
        Dim Temp As Single
        Dim JPAddedPressure As Single

        ' Nothing is written for the analysisTypeTransientXTS analysis type, not even the blank
        ' separator line.
        If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then Exit Sub

        ' The blank line separates these entries from the preceding general output.
        GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(" ")

        For JctRow = 1 To MaxJctIndex
            ' Junctions are visited in row order through JctIndexFromRow. Only JctType 18 is
            ' handled; all other junctions are skipped entirely, including the flow check below.
            If GlobalDeclarations.JctObj(JctIndexFromRow(JctRow)).JctType = 18 Then
                JctIndex = JctIndexFromRow(JctRow)
                JPAddedPressure = JetPumpDP(JctIndex)
                ' In batch mode no text line is written, but the flow-ratio check after this block
                ' still runs, so the warning message can be raised either way.
                If Not BatchMode Then
                    ' When PressureType is 0, the value is shown as head. The units come from pipe
                    ' output parameter 31 when GetOutputParameterOrder finds it in the display
                    ' order (LP1 > 0); otherwise they come from PreferredUnits(0).
                    If ComponentData.ParameterData.PressureType = 0 Then
                        LP1 = Output_Mod.GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, 31)
                        If LP1 > 0 Then
                            ' Head is formed as Convert_From_Feet for the display units, times the
                            ' JetPumpDP value, times PToH evaluated for the junction's first
                            ' connected pipe.
                            Temp = Units_Mod.Convert_From_Feet(ComponentData.OutputData.DisplayOrderPipe(LP1).OutputDisplayUnits) * JPAddedPressure
                            Temp = Temp * PToH(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1), G)

                            JPAddedPressure = Temp
                            ' The junction tag, "= ", the formatted value and the trimmed units
                            ' are passed together to GetLangString with the "Jet Pump Added Head
                            ' at Junction xxxx" entry.
                            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Jet Pump Added Head at Junction xxxx", ToSTR(JctTagArray(JctRow)) & "= " & FormattedNumber(JPAddedPressure, JPAddedPressure, JPAddedPressure, ComponentData.OutputData.Digits) & " " & ComponentData.OutputData.DisplayOrderPipe(LP1).OutputDisplayUnits.Trim, "", "", "", "", ""))
                        Else
                            Temp = Units_Mod.Convert_From_Feet(ComponentData.ParameterData.PreferredUnits(0)) * JPAddedPressure
                            Temp = Temp * PToH(GlobalDeclarations.JctObj(JctIndex).PipeIndex(1), G)
                            JPAddedPressure = Temp
                            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Jet Pump Added Head at Junction xxxx", ToSTR(JctTagArray(JctRow)) & "= " & FormattedNumber(JPAddedPressure, JPAddedPressure, JPAddedPressure, ComponentData.OutputData.Digits) & " " & ComponentData.ParameterData.PreferredUnits(0).Trim, "", "", "", "", ""))
                        End If

                    Else
                        ' For the pressure display, pipe output parameter 22 is tried first and
                        ' parameter 18 is used as a fallback. PreferredUnits(6) is used only when
                        ' neither appears in the display order.
                        LP1 = Output_Mod.GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, 22)
                        If LP1 = 0 Then
                            LP1 = Output_Mod.GetOutputParameterOrder(ComponentData.objtypesEnum.objtypePipe, 18)
                        End If
                        If LP1 > 0 Then
                            JPAddedPressure = ConvertPressure(JPAddedPressure, "", ComponentData.OutputData.DisplayOrderPipe(LP1).OutputDisplayUnits, -1.0F)
                            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Jet Pump Added Pressure at Junction xxxx", ToSTR(JctTagArray(JctRow)) & "= " & FormattedNumber(JPAddedPressure, JPAddedPressure, JPAddedPressure, ComponentData.OutputData.Digits) & " " & ComponentData.OutputData.DisplayOrderPipe(LP1).OutputDisplayUnits.Trim, "", "", "", "", ""))
                        Else
                            JPAddedPressure = ConvertPressure(JPAddedPressure, "", ComponentData.ParameterData.PreferredUnits(6), -1.0F)
                            GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupPUMP_INFO, "Jet Pump Added Pressure at Junction xxxx", ToSTR(JctTagArray(JctRow)) & "= " & FormattedNumber(JPAddedPressure, JPAddedPressure, JPAddedPressure, ComponentData.OutputData.Digits) & " " & ComponentData.ParameterData.PreferredUnits(6).Trim, "", "", "", "", ""))
                        End If
                    End If

                End If
                PipeIndex = GlobalDeclarations.JctObj(JctIndex).PipeIndex(1)
                ' The check requires FlowJct > 0, which also keeps the division below from using a
                ' zero or negative divisor. It also requires SpecialCondition = 0.
                If (GlobalDeclarations.JctObj(JctIndex).FlowJct > 0) And (GlobalDeclarations.JctObj(JctIndex).SpecialCondition = 0) Then
                    ' The flow of the junction's first pipe is divided by the junction flow. For
                    ' example, a pipe flow of 30 and a junction flow of 20 give a ratio of 1.5,
                    ' which raises the message when MaxFlowRatio is 1.2, and also when the ratio
                    ' exactly equals the limit.
                    If GlobalDeclarations.PipeObj(PipeIndex).OutputFlowPipe / GlobalDeclarations.JctObj(JctIndex).FlowJct >= GlobalDeclarations.JctObj(JctIndex).JJetPump.MaxFlowRatio Then
                        Dim jctname As New List(Of String)
                        jctname.Add(GlobalDeclarations.JctObj(JctIndex).NumberAndName(False, 1, True))
                        MessageManager.addMessage(MessageMgr.messageTypeEnum.JctFlowRateDropoff, jctname, GlobalDeclarations.JctObj(JctIndex).Number, False)
                    End If
                End If
            End If
        Next JctRow
    End Sub


    ''' <summary>
    ''' Scans every pipe's inlet value, outlet value and, for segmented pipes, the segment extremes
    ''' to find the highest and lowest static pressure. It then prints each result with the pipe
    ''' number and a location label, but only for steady analyses.
    ''' </summary>
    Private Sub DispGenPress()
        Dim MaxPPipeDP As Double
        Dim MinPPipeDP As Double
        Dim PDrop As Single
        ' Par is sized 0 to 3 but only indexes 1 to 3 are used. They match the location codes
        ' stored below: 1 is inlet, 2 is outlet and 3 is intermediate elevation.
        Dim Par() As String = New String(3) {}
        Dim MaxPPipeTag As Integer
        Dim MinPPipeTag As Integer
        Dim PipeIndex As Integer
        Dim MaxPPipeLocation As Integer
        Dim MinPPipeLocation As Integer
        Dim HaveSegments As Boolean
        Dim MaxSegmentDP, MinSegmentDP As Single
        Dim outstring As String
        GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add("")
        Par(1) = " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", "")
        Par(2) = " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", "")
        Par(3) = " " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Intermediate Elevation", "", "", "", "", "", "")
        ' The running extremes start at ±1.0E+30, so the first valid value replaces both of them.
        MinPPipeDP = 1.0E+30
        MaxPPipeDP = -MinPPipeDP
        For PipeIndex = 1 To MaxPipeIndex
            ' Only pipes with more than one length segment have segment extremes. These are read
            ' through MaxMinPipePress selectors 5 and 6, and HaveSegments is reset for every pipe
            ' so older segment values are not reused.
            If GlobalDeclarations.PipeObj(PipeIndex).NumLengthSegments > 1 Then
                HaveSegments = True
                MinSegmentDP = MaxMinPipePress(PipeIndex, 6, False, False)
                MaxSegmentDP = MaxMinPipePress(PipeIndex, 5, False, False)
            Else
                HaveSegments = False
            End If
            ' Selector 1 supplies the value recorded with location 1 (inlet). Values not above the
            ' special-output threshold are skipped, so flagged results never become an extreme.
            PDrop = MaxMinPipePress(PipeIndex, 1, False, False)
            If PDrop > Common_Mod.GetSpecialOutputFlags(0, True) Then
                If PDrop > MaxPPipeDP Then
                    MaxPPipeDP = PDrop
                    MaxPPipeTag = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MaxPPipeLocation = 1
                End If
                If PDrop < MinPPipeDP Then
                    MinPPipeDP = PDrop
                    MinPPipeTag = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MinPPipeLocation = 1
                End If
            End If
            ' Selector 2 is handled the same way and records location 2 (outlet). A strictly
            ' greater or smaller value is required, so on a tie the earlier pipe or the inlet
            ' keeps the spot.
            PDrop = MaxMinPipePress(PipeIndex, 2, False, False)
            If PDrop > Common_Mod.GetSpecialOutputFlags(0, True) Then
                If PDrop > MaxPPipeDP Then
                    MaxPPipeDP = PDrop
                    MaxPPipeTag = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MaxPPipeLocation = 2
                End If
                If PDrop < MinPPipeDP Then
                    MinPPipeDP = PDrop
                    MinPPipeTag = GlobalDeclarations.PipeObj(PipeIndex).Number
                    MinPPipeLocation = 2
                End If
            End If
            If HaveSegments = True Then
                ' A segment maximum that NearRealNumbers judges close to the running maximum does
                ' not replace it, so a matching inlet or outlet keeps its label instead of being
                ' relabeled "Intermediate Elevation".
                If Not NearRealNumbers(MaxPPipeDP, MaxSegmentDP, 0.99999) Then
                    If MaxSegmentDP > MaxPPipeDP Then
                        MaxPPipeDP = MaxSegmentDP
                        MaxPPipeTag = GlobalDeclarations.PipeObj(PipeIndex).Number
                        MaxPPipeLocation = 3
                    End If
                End If
                If Not NearRealNumbers(MinPPipeDP, MinSegmentDP, 0.99999) Then
                    ' The segment minimum must also exceed the special-output threshold before it
                    ' can become the overall minimum.
                    If (MinSegmentDP < MinPPipeDP) And (MinSegmentDP > Common_Mod.GetSpecialOutputFlags(0, True)) Then
                        MinPPipeDP = MinSegmentDP
                        MinPPipeTag = GlobalDeclarations.PipeObj(PipeIndex).Number
                        MinPPipeLocation = 3
                    End If
                End If
            End If
        Next PipeIndex
        ' Both extremes are converted to PreferredUnits(6) here, after the scan, so all
        ' comparisons above use the unconverted values.
        MaxPPipeDP = Units_Mod.ConvertPressure(CSng(MaxPPipeDP), "", ComponentData.ParameterData.PreferredUnits(6), -1.0F)
        MinPPipeDP = Units_Mod.ConvertPressure(CSng(MinPPipeDP), "", ComponentData.ParameterData.PreferredUnits(6), -1.0F)
        ' A location of 0 means no pipe supplied a valid value, so the line is skipped. Printing
        ' also requires the steady analysis type.
        If MaxPPipeLocation > 0 Then
            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
                outstring = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Maximum Static Pressure is xxxx at Pipe yyyy", FormattedNumber(MaxPPipeDP, Abs(MaxPPipeDP), Abs(MaxPPipeDP), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6).Trim), ToSTR(MaxPPipeTag) & Par(MaxPPipeLocation), "", "", "", "")
                GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(outstring)
            End If
        End If
        If MinPPipeLocation > 0 Then
            If GlobalDeclarations.FORMMDI.AnalysisType = GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
                outstring = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupOVERALL_VALUES, "Minimum Static Pressure is xxxx at Pipe yyyy", FormattedNumber(MinPPipeDP, Abs(MinPPipeDP), Abs(MinPPipeDP), ComponentData.OutputData.Digits) & " " & Units_Mod.GetCustomDisplayUnit(6, ComponentData.ParameterData.PreferredUnits(6).Trim), ToSTR(MinPPipeTag) & Par(MinPPipeLocation), "", "", "", "")
                GlobalDeclarations.FORMOutput.LST_GeneralOutput.Items.Add(outstring)
            End If
        End If
    End Sub

    Private Sub DispGenTemp()

    End Sub


#End Region

    ''' <summary>
    ''' Back-calculates a Hazen-Williams coefficient from a pipe's mass flow and head loss, using
    ''' the reduced solver diameter. The ByRef arguments are only read, never changed.
    ''' </summary>
    Private Function HazenWilliamsEffective(ByRef PipeIndex As Integer, ByRef HeadLoss As Single, ByRef mdot As Single) As Single
        With GlobalDeclarations.PipeObj(PipeIndex)

            ' Zero flow returns 0 before any division is attempted.
            If mdot = 0.0! Then
                HazenWilliamsEffective = 0.0!
            ElseIf HeadLoss > 0.0! Then
                ' Velocity is mdot / (rho × Area). The result is velocity / (1.318 × (D/4)^0.63 ×
                ' S^0.54), where D/4 is the hydraulic radius and S is head loss over the physical
                ' plus equivalent length. For example, a velocity of 5 ft/s, D = 1 ft and S = 0.01
                ' give about 5 / (1.318 × 0.4175 × 0.0832) ≈ 109.
                HazenWilliamsEffective = mdot / (.rho * .Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)) / (1.318 * (.IDFeet(GlobalDeclarations.diaChangeEnum.diaSolverReduced) / 4) ^ 0.63 * (HeadLoss / (.LengthTotalFeet + .PipeTotalEquivLengthFeet)) ^ 0.54)
            Else
                ' Nonzero flow with zero or negative head loss cannot give a real power, so the
                ' special output flag at index 4 is returned instead.
                HazenWilliamsEffective = Common_Mod.GetSpecialOutputFlags(4, False)
            End If
        End With
    End Function

End Module
