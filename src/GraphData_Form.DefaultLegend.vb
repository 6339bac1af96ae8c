' Builds the legend titles for whichever graph the form is showing, and in some modes the graph
' and axis titles too. SetDefaultLegend branches on mFormUsageType. Each branch sizes the shared
' Graphics.NumSetTitles array from one of three sources: the chart's series count, checked list
' items, or plot, group and scenario counts held by FORMGraph.GraphGrTransObj. It then writes
' titles in the order the series were added. Slot 0 is never filled, so title k names series k-1.
' Most titles are localized through LanguageObj.GetLangString, and when more than one scenario
' exists they start with the scenario name. Because it sizes from FORMGraph.GRA_Data.Series.Count
' and hides design-alert series by index, the chart series must already exist when it runs.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses one branch from mFormUsageType and leaves the results in Graphics.NumSetTitles. The
    ''' profile branch also fills Graphics.NumSetTitlesVisible, and the transient and force branches
    ''' set the TempGraphTitle, TempBottomTitle, TempLeftTitle and TempRightTitle fields. A usage
    ''' type matching no branch leaves only the empty slot 0.
    ''' </summary>
    Private Sub SetDefaultLegend(ByRef ErrorFlag As Boolean)
        'AppNum is used to distinguish between a pump (condensate pump) and a compressor (vapor line fan)
        'AppNum = 6 for vapor line fans

        Dim ObjCount As Integer
        ' Count of titles or series for the chosen branch; several branches overwrite it after
        ' sizing, so it does not always equal the array's upper bound.
        Dim NumberOfSeries As Integer
        Dim i As Integer
        Dim NumberOfPumps As Integer
        ' Filled from slot 1 upward with junction indices of the checked pumps, and only when more
        ' than one pump is checked.
        Dim PumpsChecked(1) As Integer
        ' Running 1-based write position shared by the pump, solutions and XTS branches; it is
        ' incremented before each write, so the first title lands in slot 1.
        Dim ThirdLetter As Integer
        ' Junction index resolved from a list item's value through JctIndexFromTag in the junction
        ' branch.
        Dim JctIdx As Integer
        ' Pipe or junction display text from NumberAndName, used in the XTS branch titles.
        Dim ObjName As String

        ' Clears the array down to slot 0 before any branch runs. The profile and gradeline
        ' branches can exit early, and a usage type that matches no branch also falls through. In
        ' each of those cases the graph keeps no titles from an earlier call.
        ReDim Graphics.NumSetTitles(0)

        'Does the gaph contain pump curves
        Dim PrevCheckedState As Boolean
        ' Holds the output name for an axis; the transient branches reuse it first for the left
        ' axis and then for the right.
        Dim AxisTitle As String
        ' Defaults to "Pump". It feeds SetPumpTitles and the slurry pump-curve title.
        Dim CurveDescriptor As String = "Pump"
        Dim AppName As String = ""
        ' Only the descriptor word changes here; the return value of GetAppNumber is compared and
        ' not stored.
        If GetAppNumber(AppName) = 6 Then CurveDescriptor = "Compressor/Fan"

        ' The pump-versus-system branch has three outcomes: curve type index 3 gives fixed titles,
        ' an existing pump curve gives pump titles, and no pump curve gives a single system curve
        ' title.
        If mFormUsageType = formusageEnum.formusagePumpSystemCurve Then
            'Set the legend values (names of the plots)
            If Me.cmb_PvSCurveType.SelectedIndex = 3 Then
                ' Curve type index 3 gets five fixed titles in slots 1 to 5. Slot 6 is allocated
                ' but not written here.
                ReDim Graphics.NumSetTitles(6)
                Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Bleed Head", "", "", "", "", "", "")
                Graphics.NumSetTitles(2) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Discharge Head [Bleed Closed]", "", "", "", "", "", "")
                Graphics.NumSetTitles(3) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Discharge Head [Bleed Open]", "", "", "", "", "", "")
                Graphics.NumSetTitles(4) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Bleed Operation", "", "", "", "", "", "")
                Graphics.NumSetTitles(5) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Discharge Operation", "", "", "", "", "", "")
            Else

                ' The Boolean from CheckPumpCurvesIdentical steers the branch chain below. It also
                ' sets the last argument of SetPumpTitles in one case.
                If PumpCurveExists() Then
                    PrevCheckedState = CheckPumpCurvesIdentical()
                    ' A single pump is assumed unless curve type 1 or 2 is chosen; only those two
                    ' types read the checked pump list.
                    NumberOfPumps = 1
                    'User has the ability to select how to apply the system curve to the pump curve(s)
                    If Me.cmb_PvSCurveType.SelectedIndex = 1 Or Me.cmb_PvSCurveType.SelectedIndex = 2 Then
                        ' For types 1 and 2 this can be zero when nothing is checked, which later
                        ' selects the plain "Efficiency" title.
                        NumberOfPumps = Me.chklst_PvSMultiplePumps.CheckedItems.Count
                        'Copy the checked pumps to storage array
                        If NumberOfPumps > 1 Then
                            ' With 3 of 5 items checked, ThirdLetter ends at 3 and slots 1 to 3
                            ' hold the junction indices of those items, in list order.
                            ReDim PumpsChecked(NumberOfPumps)
                            ThirdLetter = 0
                            With Me.chklst_PvSMultiplePumps
                                For i = 0 To .Items.Count - 1
                                    If .GetItemChecked(i) = True Then
                                        ThirdLetter = ThirdLetter + 1
                                        ' Each checked item's Value is a tag converted to a
                                        ' junction index by JctIndexFromTag.
                                        PumpsChecked(ThirdLetter) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(i).Value)
                                    End If
                                Next
                            End With
                        End If
                    End If

                    'Check for an equivalent single pump
                    If Me.cmb_PvSCurveType.SelectedIndex = 1 And Me.chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And Me.chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked And PrevCheckedState = True Then
                        ' Every branch of this chain sizes the array from the chart's series count
                        ' and calls SetPumpTitles. Two branches differ: type 2 with individual
                        ' curves shown and PrevCheckedState False adds room, and type 1 with
                        ' individual curves and PrevCheckedState False passes True.
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(NumberOfSeries)
                        ' SetPumpTitles receives the pump count and the descriptor and fills the
                        ' array sized just above.
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, False)

                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 1 And Me.chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And PrevCheckedState = True Then
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(NumberOfSeries)
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, False)

                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 1 And Me.chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And PrevCheckedState = False Then
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(NumberOfSeries)
                        ' This is the only call that passes True as the third argument to
                        ' SetPumpTitles.
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, True)

                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 2 And Me.chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And Me.chk_PvSShowCompositePumpCurves.CheckState = CheckState.Checked And PrevCheckedState = True Then
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(NumberOfSeries)
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, False)

                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 2 And Me.chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And PrevCheckedState = True Then
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(NumberOfSeries)
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, False)

                    ElseIf Me.cmb_PvSCurveType.SelectedIndex = 2 And Me.chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked And PrevCheckedState = False Then
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ' The upper bound grows by the pump count. For example, 4 chart series and
                        ' 3 checked pumps give an upper bound of 7.
                        ReDim Graphics.NumSetTitles(NumberOfSeries + NumberOfPumps)
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, False)

                    Else
                        NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                        ReDim Graphics.NumSetTitles(NumberOfSeries)
                        Call SetPumpTitles(NumberOfPumps, CurveDescriptor, False)

                    End If

                    'If efficiency curve is checked
                    If Me.chk_PvSShowCompositeEfficiencyCurve.CheckState = CheckState.Checked Then
                        ' The efficiency title is placed after whatever SetPumpTitles wrote.
                        Dim LastTitle As Integer
                        'Put Efficiency as last item in the array
                        'The upper bound of the array includes the extra Title element
                        LastTitle = Graphics.NumSetTitles.GetUpperBound(0)
                        ' An empty last slot is reused as it stands. Otherwise the array grows by
                        ' one; for example, an upper bound of 5 with slot 5 filled becomes 6, and
                        ' the efficiency title goes in slot 6.
                        If Graphics.NumSetTitles(LastTitle) Is Nothing Then
                        Else
                            'Adjust the Titles array
                            ReDim Preserve Graphics.NumSetTitles(Graphics.NumSetTitles.GetUpperBound(0) + 1)
                            ' Keeps LastTitle pointing at the slot just added by ReDim Preserve,
                            ' which kept the earlier titles.
                            LastTitle = LastTitle + 1
                        End If
                        ' "Composite Efficiency" is used only when more than one pump was counted.
                        ' Zero or one pump gives the plain "Efficiency" title.
                        If Not (NumberOfPumps > 1) Then
                            Graphics.NumSetTitles(LastTitle) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Efficiency", "", "", "", "", "", "")
                        Else
                            Graphics.NumSetTitles(LastTitle) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Composite Efficiency", "", "", "", "", "", "")
                        End If
                    End If

                Else
                    'This case has a system curve but no pump curve
                    NumberOfSeries = FORMGraph.GRA_Data.Series.Count
                    ' With no pump curve only one title exists, so the chart series count read
                    ' just before is replaced by 1.
                    ReDim Graphics.NumSetTitles(1)
                    Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                    NumberOfSeries = 1

                End If
            End If

        ElseIf mFormUsageType = formusageEnum.formusageGraphSystemCurve Then
            ' The standalone system-curve graph always has exactly one titled series.
            ReDim Graphics.NumSetTitles(1)
            Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
            NumberOfSeries = 1

        ElseIf mFormUsageType = formusageEnum.formusageTransientWHPipeData Then
            'For Transient WH data, titles include the element name
            NumberOfSeries = FORMGraph.GRA_Data.Series.Count
            ' The array is sized from the chart's series count. TitleIndex then walks, for each
            ' scenario, through the Y1 pipe sections, the Y1 alert series, the Y2 pipe sections
            ' and the Y2 alert series, matching the order the series were added.
            ReDim Graphics.NumSetTitles(NumberOfSeries)
            ' Starts at 1 because slot 0 of the title array is never used.
            Dim TitleIndex As Integer = 1

            ' Every scenario produces a full set of section and alert titles, so the titles for
            ' the second scenario follow directly after the first.
            For Each ScenarioIDX As Integer In ScenarioIDXsExisting
                'Plot Y1 series
                For Each PipeSection As AFTListItem In lst_TransientPipeSections.Items
                    ' The pipe number is taken from the part of the item name before the tab
                    ' character, with the letter P removed.
                    Dim PipeNum As Integer = CInt(PipeSection.Name.Replace("P", "").Substring(0, PipeSection.Name.IndexOf(Chr(9))))
                    Dim NumSections As Integer = PipeObj(PipeIndexFromTag(PipeNum)).NSections
                    ' The section count used for an outlet station comes from GraphGrTransObj for
                    ' this scenario and pipe, through the TransOutInfoPipes map.
                    NumSections = FORMGraph.GraphGrTransObj.PipeNumComputeSec(ScenarioIDX)(FORMGraph.GraphGrTransObj.TransOutInfoPipes(ScenarioIDX)(PipeNum))
                    Dim Station As String
                    ' The station suffix depends on the item name. INLET gives station 0, OUTLET
                    ' gives the section count, for example ", Sta. 20 (Outlet)" for 20 sections,
                    ' and any other name gives the text after the tab. ToUpperAFT makes the match
                    ' independent of case.
                    If CommonStrings.ToUpperAFT(PipeSection.Name).Contains("INLET") Then
                        Station = ", Sta. 0 (Inlet)"
                    ElseIf CommonStrings.ToUpperAFT(PipeSection.Name).Contains("OUTLET") Then
                        Station = ", Sta. " & NumSections.ToString() & " (Outlet)"
                    Else
                        Station = ", Sta. " & PipeSection.Name.Substring(PipeSection.Name.IndexOf(Chr(9)) + 1)
                    End If
                    ' The title joins three parts: the unit-free header of the chosen Y1 output
                    ' parameter, " - P" with the pipe number, and the station suffix.
                    Graphics.NumSetTitles(TitleIndex) = ComponentData.PipeTransOutputParams(cmb_TransientPipeParameters.AFTListSelectedValue()).HeaderNoUnits & " - P" & PipeNum & " " & Station
                    'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                    If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(TitleIndex) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(TitleIndex)
                    ' Moves to the next title slot; title slot k always names chart series k-1.
                    TitleIndex = TitleIndex + 1
                Next

                'Add MAX/MIN Design Alert series to data series
                Dim AlertsVisible() As Boolean = CType(CHK_TransientPipeDesignAlerts.Tag, Boolean())
                ' Alert titles go at TitleIndex and the matching series is TitleIndex-1. For
                ' example, with TitleIndex 4 and both alerts present, titles 4 and 5 are written,
                ' series 3 and 4 take the Y1 flag AlertsVisible(0), and TitleIndex becomes 6.
                If MaxDesignAlertExistsY1 And MinDesignAlertExistsY1 Then
                    Graphics.NumSetTitles(TitleIndex) = MaxDesignAlertDescriptionY1
                    Graphics.NumSetTitles(TitleIndex + 1) = MinDesignAlertDescriptionY1
                    FORMGraph.GRA_Data.Series(TitleIndex - 1).Visible = AlertsVisible(0)
                    FORMGraph.GRA_Data.Series(TitleIndex).Visible = AlertsVisible(0)
                    TitleIndex = TitleIndex + 2
                Else
                    ' With only one alert present, just that one title and series are handled, and
                    ' TitleIndex advances by one.
                    If MaxDesignAlertExistsY1 Then
                        Graphics.NumSetTitles(TitleIndex) = MaxDesignAlertDescriptionY1
                        FORMGraph.GRA_Data.Series(TitleIndex - 1).Visible = AlertsVisible(0)
                        TitleIndex = TitleIndex + 1
                    End If
                    If MinDesignAlertExistsY1 Then
                        Graphics.NumSetTitles(TitleIndex) = MinDesignAlertDescriptionY1
                        FORMGraph.GRA_Data.Series(TitleIndex - 1).Visible = AlertsVisible(0)
                        TitleIndex = TitleIndex + 1
                    End If
                End If

                'Plot Y2 series
                If cmb_TransientPipeParametersY2.AFTListSelectedValue() > -1 Then
                    ' Y2 titles are built only when the Y2 combo has a selected value above -1.
                    ' They use the same section naming as Y1 but with the Y2 parameter header.
                    For Each PipeSection As AFTListItem In lst_TransientPipeSections.Items
                        Dim PipeNum As Integer = CInt(PipeSection.Name.Replace("P", "").Substring(0, PipeSection.Name.IndexOf(Chr(9))))
                        Dim NumSections As Integer = PipeObj(PipeIndexFromTag(PipeNum)).NSections
                        ' Uses the same per-scenario section count lookup as the Y1 loop, for the
                        ' outlet station number.
                        NumSections = FORMGraph.GraphGrTransObj.PipeNumComputeSec(ScenarioIDX)(FORMGraph.GraphGrTransObj.TransOutInfoPipes(ScenarioIDX)(PipeNum))
                        Dim Station As String
                        If CommonStrings.ToUpperAFT(PipeSection.Name).Contains("INLET") Then
                            Station = ", Sta. 0 (Inlet)"
                        ElseIf CommonStrings.ToUpperAFT(PipeSection.Name).Contains("OUTLET") Then
                            Station = ", Sta. " & NumSections.ToString() & " (Outlet)"
                        Else
                            Station = ", Sta. " & PipeSection.Name.Substring(PipeSection.Name.IndexOf(Chr(9)) + 1)
                        End If
                        ' Same title layout as the Y1 loop, but the header comes from the Y2
                        ' parameter.
                        Graphics.NumSetTitles(TitleIndex) = ComponentData.PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue()).HeaderNoUnits & " - P" & PipeNum & " " & Station
                        'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                        If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(TitleIndex) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(TitleIndex)
                        TitleIndex = TitleIndex + 1
                    Next

                    ' Y2 alert series follow the Y2 section titles and take their visibility from
                    ' AlertsVisible(1), the Y2 flag.
                    If MaxDesignAlertExistsY2 And MinDesignAlertExistsY2 Then
                        Graphics.NumSetTitles(TitleIndex) = MaxDesignAlertDescriptionY2
                        Graphics.NumSetTitles(TitleIndex + 1) = MinDesignAlertDescriptionY2
                        FORMGraph.GRA_Data.Series(TitleIndex - 1).Visible = AlertsVisible(1)
                        FORMGraph.GRA_Data.Series(TitleIndex).Visible = AlertsVisible(1)
                        TitleIndex = TitleIndex + 2
                    Else
                        If MaxDesignAlertExistsY2 Then
                            Graphics.NumSetTitles(TitleIndex) = MaxDesignAlertDescriptionY2
                            FORMGraph.GRA_Data.Series(TitleIndex - 1).Visible = AlertsVisible(1)
                            TitleIndex = TitleIndex + 1
                        End If
                        If MinDesignAlertExistsY2 Then
                            Graphics.NumSetTitles(TitleIndex) = MinDesignAlertDescriptionY2
                            FORMGraph.GRA_Data.Series(TitleIndex - 1).Visible = AlertsVisible(1)
                            TitleIndex = TitleIndex + 1
                        End If
                    End If
                End If
            Next

            With cmb_TransientPipeParameters
                ' The Y1 output name is set only when the Y1 combo has a selection. It becomes the
                ' left axis title and the start of the graph title.
                If .SelectedIndex > -1 Then AxisTitle = ComponentData.PipeTransOutputParams(cmb_TransientPipeParameters.AFTListSelectedValue()).OutputCtrlName
            End With
            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, AxisTitle, "", "", "", "", "", "")
            ' The Y2 name is added to the graph title only when Y2 is selected and differs from
            ' Y1, giving a title like "A, B vs. Time".
            If cmb_TransientPipeParametersY2.AFTListSelectedValue() > -1 And Not (cmb_TransientPipeParametersY2.AFTListSelectedValue() = cmb_TransientPipeParameters.AFTListSelectedValue()) Then
                TempGraphTitle = TempGraphTitle & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, ComponentData.PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue()).OutputCtrlName, "", "", "", "", "", "")
            End If
            ' "vs." and "Time" come from different language groups: GRAPH_INFO for "vs." and
            ' GENERAL for "Time".
            TempGraphTitle = TempGraphTitle & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
            ' Units in parentheses are appended only when UnitsExist accepts the selected unit
            ' text.
            If CommonStrings.UnitsExist(cmb_TransientPipeXUnits.AFTListSelectedNameText()) Then TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_TransientPipeXUnits.AFTListSelectedNameDisplayText(), False)
            TempLeftTitle = AxisTitle
            ' The Y1 unit test uses the combo's Text, but the parentheses show its display text.
            If CommonStrings.UnitsExist(cmb_TransientPipeYUnits.Text) Then TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            With cmb_TransientPipeParametersY2
                ' When no Y2 value is selected, AxisTitle keeps the Y1 name, so the right axis
                ' title repeats the left one.
                If cmb_TransientPipeParametersY2.AFTListSelectedValue() > -1 Then AxisTitle = ComponentData.PipeTransOutputParams(cmb_TransientPipeParametersY2.AFTListSelectedValue()).OutputCtrlName
            End With
            TempRightTitle = AxisTitle
            If CommonStrings.UnitsExist(cmb_TransientPipeYUnitsY2.Text) Then TempRightTitle = TempRightTitle & " " & CommonStrings.AddParen(cmb_TransientPipeYUnitsY2.AFTListSelectedNameDisplayText(), False)

            ' When the left and right titles are two of EGL, HGL and Elevation, the left title
            ' becomes a combined "left/right" name with Y1 units. Only the first matching pair in
            ' this order applies. String.Contains matches case exactly, whatever Option Compare
            ' Text says.
            If TempLeftTitle.Contains("EGL") And TempRightTitle.Contains("HGL") Then
                TempLeftTitle = "EGL/HGL " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            ElseIf TempLeftTitle.Contains("EGL") And TempRightTitle.Contains("Elevation") Then
                TempLeftTitle = "EGL/Elevation " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            ElseIf TempLeftTitle.Contains("HGL") And TempRightTitle.Contains("EGL") Then
                TempLeftTitle = "HGL/EGL " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            ElseIf TempLeftTitle.Contains("HGL") And TempRightTitle.Contains("Elevation") Then
                TempLeftTitle = "HGL/Elevation " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            ElseIf TempLeftTitle.Contains("Elevation") And TempRightTitle.Contains("EGL") Then
                TempLeftTitle = "Elevation/EGL " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            ElseIf TempLeftTitle.Contains("Elevation") And TempRightTitle.Contains("HGL") Then
                TempLeftTitle = "Elevation/HGL " & CommonStrings.AddParen(cmb_TransientPipeYUnits.AFTListSelectedNameDisplayText(), False)
            End If

        ElseIf mFormUsageType = formusageEnum.formusageTransientWHJctData Then
            'For Transient WH data, titles include the element name
            NumberOfSeries = FORMGraph.GRA_Data.Series.Count
            ' The junction branch keeps this order for each scenario: Y1 junction titles, Y1 max
            ' alert, Y1 min alert, then, if Y2 is chosen, Y2 junction titles and Y2 alerts.
            ReDim Graphics.NumSetTitles(NumberOfSeries)
            Dim NumOfObjs As Integer
            ' Starts at 1 for the same reason as TitleIndex: title slot k names chart series k-1.
            NumOfObjs = 1
            For Each ScenarioIDX As Integer In ScenarioIDXsExisting
                For Each JctSelection As AFTListItem In lst_TransientJunctions.Items
                    Dim JctIndex As Integer = JctSelection.Value
                    JctIdx = JctIndexFromTag(JctIndex)
                    ' The title joins the selected parameter's name text, " - ", and the
                    ' junction's NumberAndName.
                    Graphics.NumSetTitles(NumOfObjs) = cmb_TransientJunctionsParameter.AFTListSelectedNameText() & " - " & JctObj(JctIdx).NumberAndName(True, 1, True)
                    'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                    If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(NumOfObjs) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(NumOfObjs)
                    NumOfObjs = NumOfObjs + 1
                Next
                'Add MAX/MIN Design Alert series to data series
                Dim AlertsVisible() As Boolean = CType(chk_TransientJunctionsDesignAlerts.Tag, Boolean())
                ' Each alert present takes the next slot and sets its series, at index
                ' NumOfObjs-1, from the Y1 flag AlertsVisible(0).
                If MaxDesignAlertExistsY1 Then
                    Graphics.NumSetTitles(NumOfObjs) = MaxDesignAlertDescriptionY1
                    FORMGraph.GRA_Data.Series(NumOfObjs - 1).Visible = AlertsVisible(0)
                    NumOfObjs = NumOfObjs + 1
                End If
                If MinDesignAlertExistsY1 Then
                    Graphics.NumSetTitles(NumOfObjs) = MinDesignAlertDescriptionY1
                    FORMGraph.GRA_Data.Series(NumOfObjs - 1).Visible = AlertsVisible(0)
                    NumOfObjs = NumOfObjs + 1
                End If

                'Plot Y2 series
                If cmb_TransientJunctionsParameterY2.SelectedIndex > 0 Then
                    ' Y2 runs only when the Y2 combo's SelectedIndex is above 0, so the first
                    ' entry counts as no Y2 parameter.
                    For Each JctSelection As AFTListItem In lst_TransientJunctions.Items
                        Dim JctIndex As Integer = JctSelection.Value
                        JctIdx = JctIndexFromTag(JctIndex)
                        Graphics.NumSetTitles(NumOfObjs) = cmb_TransientJunctionsParameterY2.AFTListSelectedNameText() & " - " & JctObj(JctIdx).NumberAndName(True, 1, True)
                        'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                        If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(NumOfObjs) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(NumOfObjs)
                        NumOfObjs = NumOfObjs + 1
                    Next
                    With cmb_TransientJunctionsParameterY2
                        ' The right axis title is rebuilt on every scenario pass, with the same
                        ' result each time.
                        AxisTitle = ComponentData.JctTransGraphOutputParams(cmb_TransientJunctionsParameterY2.AFTListSelectedValue()).OutputCtrlName
                    End With
                    If CommonStrings.UnitsExist(cmb_TransientJunctionsY2Units.Text) Then
                        TempRightTitle = AxisTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsY2Units.AFTListSelectedNameDisplayText(), False)
                    Else
                        TempRightTitle = AxisTitle
                    End If
                    'Add MAX/MIN Design Alert series to data series
                    If MaxDesignAlertExistsY2 Then
                        ' Y2 alert series take their visibility from AlertsVisible(1).
                        Graphics.NumSetTitles(NumOfObjs) = MaxDesignAlertDescriptionY2
                        FORMGraph.GRA_Data.Series(NumOfObjs - 1).Visible = AlertsVisible(1)
                        NumOfObjs = NumOfObjs + 1
                    End If
                    If MinDesignAlertExistsY2 Then
                        Graphics.NumSetTitles(NumOfObjs) = MinDesignAlertDescriptionY2
                        FORMGraph.GRA_Data.Series(NumOfObjs - 1).Visible = AlertsVisible(1)
                        NumOfObjs = NumOfObjs + 1
                    End If
                End If
            Next

            With cmb_TransientJunctionsParameter
                ' The Y1 axis name is taken after the loop. Unlike the pipe branch, the graph
                ' title uses it without a language lookup.
                AxisTitle = ComponentData.JctTransGraphOutputParams(cmb_TransientJunctionsParameter.AFTListSelectedValue()).OutputCtrlName
            End With
            TempGraphTitle = AxisTitle & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
            If CommonStrings.UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameText()) Then TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsXUnits.AFTListSelectedNameDisplayText(), False)
            TempLeftTitle = AxisTitle
            ' As in the pipe branch, units are tested on the combo Text but shown from its display
            ' text.
            If CommonStrings.UnitsExist(cmb_TransientJunctionsYUnits.Text) Then TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_TransientJunctionsYUnits.AFTListSelectedNameDisplayText(), False)


        ElseIf mFormUsageType = formusageEnum.formusageGraphProfile Then
            ' Entry 0 of ProfilePlots is not titled; the loops start at 1. With no other entries
            ' the method returns, leaving only slot 0 from the reset at the top.
            NumberOfSeries = FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1
            If NumberOfSeries = 0 Then Exit Sub

            Dim NumberOfPlottedParameters As Integer = 1
            ' A second parameter doubles the titles written for each scenario and group.
            If cmb_ProfileParametersY2.AFTListSelectedValue() > -1 Then NumberOfPlottedParameters = 2

            ' Both arrays get the same upper bound: plots × groups × parameters × scenarios + 1.
            ' Titles are written from slot 1 in scenario, parameter, group, plot order. For
            ' example, 3 plots, 2 groups, 2 parameters and 1 scenario fill slots 1 to 12.
            ReDim Graphics.NumSetTitles(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * NumberOfPlottedParameters * ScenarioIDXsExisting.Count + 1)
            ReDim Graphics.NumSetTitlesVisible(FORMGraph.GraphGrTransObj.NumProfilePlots * FORMGraph.GraphGrTransObj.ProfileGroups.Count * NumberOfPlottedParameters * ScenarioIDXsExisting.Count + 1)
            ' Holds the transFilePipeEnum of the parameter currently being titled. It is
            ' reassigned for each parameter series below.
            Dim NumberOfPipeItems As transFilePipeEnum = cmb_ProfileParameters.SelectedItem.value
            Dim y As Integer = 1
            For Each ScenarioIDX As Integer In ScenarioIDXsExisting
                For ParameterSeries As Integer = 1 To NumberOfPlottedParameters
                    If ParameterSeries = 1 Then
                        ' Parameter series 1 reads the Y1 combo and series 2 reads the Y2 combo.
                        NumberOfPipeItems = cmb_ProfileParameters.SelectedItem.value
                    Else
                        NumberOfPipeItems = cmb_ProfileParametersY2.SelectedItem.value
                    End If

                    Dim SurgePrefix As String = ""
                    ' And binds tighter than Or. The "Steady-State " prefix applies to
                    ' water-hammer analyses with transient data, and to every XTS analysis.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                        SurgePrefix = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State", "", "", "", "", "", "") & " "
                    End If

                    Dim TransientPrefix As String
                    ' Water-hammer runs with transient data name the parameter by its unit-free
                    ' output header. Every other case uses the localized text of the Y1 or Y2
                    ' combo.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Then
                        TransientPrefix = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, ComponentData.PipeTransOutputParams(NumberOfPipeItems).HeaderNoUnits, "", "", "", "", "", "")
                    Else
                        If ParameterSeries = 1 Then
                            TransientPrefix = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParameters.AFTListSelectedNameText(), "", "", "", "", "", "")
                        Else
                            TransientPrefix = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, cmb_ProfileParametersY2.AFTListSelectedNameText(), "", "", "", "", "", "")
                        End If

                    End If


                    For x As Integer = 0 To FORMGraph.GraphGrTransObj.ProfileGroups.Count - 1
                        For j As Integer = 1 To (FORMGraph.GraphGrTransObj.ProfilePlots.Count - 1)
                            ' The default title is the plot kind's ToString. The Select further
                            ' below replaces it for each kind it names.
                            Graphics.NumSetTitles(y) = FORMGraph.GraphGrTransObj.ProfilePlots(j).ToString

                            ' Each series starts visible and is hidden when the matching
                            ' ParameterCurrent flag for its axis is off. A steady-state series
                            ' stays visible whenever the analysis is steady, whatever its flag
                            ' says.
                            Graphics.NumSetTitlesVisible(y) = True
                            Select Case ParameterSeries
                                Case 1
                                    Select Case FORMGraph.GraphGrTransObj.ProfilePlots(j)
                                        Case paramValEnum.paramValMax
                                            If ParameterCurrent.Y1Maximum = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValMin
                                            If ParameterCurrent.Y1Minimum = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValDesignAlertMax
                                            If ParameterCurrent.Y1DesignAlerts = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValDesignAlertMin
                                            If ParameterCurrent.Y1DesignAlerts = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValSteadyState
                                            If ParameterCurrent.Y1SteadyState = False Then Graphics.NumSetTitlesVisible(y) = False
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Graphics.NumSetTitlesVisible(y) = True
                                    End Select
                                Case 2
                                    Select Case FORMGraph.GraphGrTransObj.ProfilePlots(j)
                                        Case paramValEnum.paramValMax
                                            If ParameterCurrent.Y2Maximum = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValMin
                                            If ParameterCurrent.Y2Minimum = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValDesignAlertMax
                                            If ParameterCurrent.Y2DesignAlerts = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValDesignAlertMin
                                            If ParameterCurrent.Y2DesignAlerts = False Then Graphics.NumSetTitlesVisible(y) = False
                                        Case paramValEnum.paramValSteadyState
                                            If ParameterCurrent.Y2SteadyState = False Then Graphics.NumSetTitlesVisible(y) = False
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Graphics.NumSetTitlesVisible(y) = True
                                    End Select
                            End Select


                            Select Case FORMGraph.GraphGrTransObj.ProfilePlots(j)
                                Case paramValEnum.paramValAnimateOutfile, paramValEnum.paramValAnimateSolver
                                    ' Animated series titles end in a tab so that a group name can
                                    ' be inserted just before it later, keeping the tab last.
                                    Graphics.NumSetTitles(y) = TransientPrefix & Chr(9)
                                Case paramValEnum.paramValMax
                                    Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & TransientPrefix
                                Case paramValEnum.paramValMin
                                    Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & TransientPrefix
                                Case paramValEnum.paramValSteadyState
                                    ' Elevation's steady-state series takes no "Steady-State"
                                    ' prefix.
                                    If NumberOfPipeItems = transFilePipeEnum.transFilePipeElevation Then
                                        Graphics.NumSetTitles(y) = TransientPrefix
                                    Else
                                        Graphics.NumSetTitles(y) = SurgePrefix & TransientPrefix
                                    End If
                                Case paramValEnum.paramValDesignAlertMax
                                    Select Case ParameterSeries
                                        Case 1
                                            ' Design-alert titles are the stored alert
                                            ' descriptions for the axis being titled.
                                            Graphics.NumSetTitles(y) = MaxDesignAlertDescriptionY1
                                        Case 2
                                            Graphics.NumSetTitles(y) = MaxDesignAlertDescriptionY2
                                    End Select
                                Case paramValEnum.paramValDesignAlertMin
                                    Select Case ParameterSeries
                                        Case 1
                                            Graphics.NumSetTitles(y) = MinDesignAlertDescriptionY1
                                        Case 2
                                            Graphics.NumSetTitles(y) = MinDesignAlertDescriptionY2
                                    End Select
                            End Select

                            ' A group value above 0 adds " - " and that group's name. It goes
                            ' before the trailing tab when there is one, and at the end otherwise.
                            If FORMGraph.GraphGrTransObj.ProfileGroups(x) > 0 Then
                                If Graphics.NumSetTitles(y).Contains(Chr(9)) Then
                                    Graphics.NumSetTitles(y) = Graphics.NumSetTitles(y).Replace(Chr(9), " - " & FORMGraph.GraphGrTransObj(FORMGraph.GraphGrTransObj.ProfileGroups(x)).GroupName & Chr(9))
                                Else
                                    Graphics.NumSetTitles(y) = Graphics.NumSetTitles(y) & " - " & FORMGraph.GraphGrTransObj(FORMGraph.GraphGrTransObj.ProfileGroups(x)).GroupName
                                End If
                            End If

                            'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                            If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(y) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(y)

                            ' Advances once for each scenario, parameter, group and plot
                            ' combination, keeping titles aligned with that same series order.
                            y += 1
                        Next

                    Next
                Next
            Next

        ElseIf mFormUsageType = formusageEnum.formusageGraphGradeline Then
            ' As with profiles, entry 0 of GradelinePlots is skipped, and an empty plot list ends
            ' the method with no titles.
            NumberOfSeries = FORMGraph.GraphGrTransObj.GradelinePlots.Count - 1
            If NumberOfSeries = 0 Then Exit Sub

            Dim SurgePrefix As String = ""
            ' Same rule as the profile branch: water-hammer with transient data, or any XTS
            ' analysis, gets the "Steady-State " prefix.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientDataExists = True Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                SurgePrefix = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Steady-State", "", "", "", "", "", "") & " "
            End If

            ' Gradeline titles have no scenario factor. For example, 4 plots and 2 groups give
            ' slots 1 to 8, written group by group.
            ReDim Graphics.NumSetTitles(NumberOfSeries * FORMGraph.GraphGrTransObj.GradelineGroups.Count)
            Dim y As Integer = 1
            For x As Integer = 0 To FORMGraph.GraphGrTransObj.GradelineGroups.Count - 1
                For j As Integer = 1 To NumberOfSeries
                    Graphics.NumSetTitles(y) = FORMGraph.GraphGrTransObj.GradelinePlots(j).ToString
                    Select Case FORMGraph.GraphGrTransObj.GradelinePlots(j)
                        Case paramValGradelineEnum.EGLAnimateOutfile, paramValGradelineEnum.EGLAnimateSolver
                            ' Here the tab is part of the localization key itself, so a later
                            ' group name can be inserted before it.
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline [EGL]" & Chr(9), "", "", "", "", "", "")

                        Case paramValGradelineEnum.EGLMax
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")
                        Case paramValGradelineEnum.EGLMin
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")
                        Case paramValGradelineEnum.EGLSteadyState
                            ' Steady-state EGL and HGL titles reuse the descriptions in
                            ' Graphics.PipeProfileParameters entries 0 and 3, after any surge
                            ' prefix.
                            Graphics.NumSetTitles(y) = SurgePrefix & Graphics.PipeProfileParameters(0).Description
                        Case paramValGradelineEnum.Elevation
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation", "", "", "", "", "", "")

                        Case paramValGradelineEnum.HGLAnimateOutfile, paramValGradelineEnum.HGLAnimateSolver
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline [HGL]" & Chr(9), "", "", "", "", "", "")
                        Case paramValGradelineEnum.HGLMax
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")
                        Case paramValGradelineEnum.HGLMin
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")
                        Case paramValGradelineEnum.HGLSteadyState
                            Graphics.NumSetTitles(y) = SurgePrefix & Graphics.PipeProfileParameters(3).Description

                        Case paramValGradelineEnum.EGLDesignAlertMax
                            ' The "Max Allowed" alert titles join their two parts with two spaces;
                            ' the "Min Allowed" titles use one.
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed", "", "", "", "", "", "") & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")
                        Case paramValGradelineEnum.EGLDesignAlertMin
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Energy Gradeline (EGL)", "", "", "", "", "", "")

                        Case paramValGradelineEnum.HGLDesignAlertMax
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Max Allowed", "", "", "", "", "", "") & "  " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")
                        Case paramValGradelineEnum.HGLDesignAlertMin
                            Graphics.NumSetTitles(y) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Min Allowed", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Hydraulic Gradeline (HGL)", "", "", "", "", "", "")

                        ' None writes nothing here, so the title keeps the ToString text set
                        ' above.
                        Case paramValGradelineEnum.None
                            'Add nothing
                    End Select

                    ' The group value indexes GradelineFlowPaths to find the name appended, or
                    ' inserted before the tab.
                    If FORMGraph.GraphGrTransObj.GradelineGroups(x) > 0 Then
                        If Graphics.NumSetTitles(y).Contains(Chr(9)) Then
                            Graphics.NumSetTitles(y) = Graphics.NumSetTitles(y).Replace(Chr(9), " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups(x)).GroupName & Chr(9))
                        Else
                            Graphics.NumSetTitles(y) = Graphics.NumSetTitles(y) & " - " & FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.GradelineGroups(x)).GroupName
                        End If
                    End If
                    y = y + 1
                Next
            Next

        ElseIf mFormUsageType = formusageEnum.formusageGraphSolutions Then
            ' One title per checked item, in checked order, using the item's Name without
            ' localization.
            NumberOfSeries = Me.chklst_SolutionsParameters.CheckedItems.Count
            ReDim Graphics.NumSetTitles(NumberOfSeries)
            ThirdLetter = 0
            With Me.chklst_SolutionsParameters
                For i = 0 To .CheckedItems.Count - 1
                    ThirdLetter = ThirdLetter + 1
                    Graphics.NumSetTitles(ThirdLetter) = chklst_SolutionsParameters.CheckedItems.Item(i).Name
                Next
            End With

        ElseIf mFormUsageType = formusageEnum.formusageTransientXTSData Then
            ' The array is sized from the chart's series count. ThirdLetter walks through object
            ' titles and alert titles for each scenario.
            NumberOfSeries = FORMGraph.GRA_Data.Series.Count
            ReDim Graphics.NumSetTitles(NumberOfSeries)
            ThirdLetter = 0
            ' The checkbox Tag must hold a Boolean array with at least two entries, one for the Y1
            ' alerts and one for the Y2 alerts.
            Dim AlertsVisible() As Boolean = CType(Me.chk_XTSDesignAlerts.Tag, Boolean())
            Dim ParameterCombo As AFTComboBox = cmb_XTSParameterY
            For Each ScenarioIDX As Integer In ScenarioIDXsExisting
                With Me.chklst_XTSObjects
                    For i = 0 To .CheckedItems.Count - 1
                        ThirdLetter = ThirdLetter + 1
                        ' ObjCount first holds the checked item's tag. It is then turned into a
                        ' pipe or junction index, depending on the selected object type.
                        ObjCount = CommonStrings.ToSTR(.CheckedItems.Item(i).Value)
                        ' With no object type selected the method returns, and titles already
                        ' written stay in place.
                        If Me.cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub

                        ' The selected type decides the word "Pipe" or "Junction" and whether
                        ' PipeObj or JctObj supplies the name.
                        If Me.cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
                            ObjCount = PipeIndexFromTag(ObjCount)
                            ObjName = PipeObj(ObjCount).NumberAndName(False, 1, True)
                            Graphics.NumSetTitles(ThirdLetter) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, ParameterCombo.AFTListSelectedNameText(), "", "", "", "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ObjName
                            'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                            If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(ThirdLetter) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(ThirdLetter)
                        Else
                            ObjCount = JctIndexFromTag(ObjCount)
                            ObjName = JctObj(ObjCount).NumberAndName(False, 1, True)
                            Graphics.NumSetTitles(ThirdLetter) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, ParameterCombo.AFTListSelectedNameText(), "", "", "", "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "") & " " & ObjName
                            'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                            If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(ThirdLetter) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(ThirdLetter)
                        End If
                    Next
                End With

                'Add MAX/MIN Design Alert series to data series
                'Hide the series?  AlertsVisible holds two boolean values (0 = Y1 Design Alerts, 1 = Y2 Design Alerts)
                If MaxDesignAlertExistsY1 Then
                    ThirdLetter = ThirdLetter + 1
                    Graphics.NumSetTitles(ThirdLetter) = MaxDesignAlertDescriptionY1
                    ' Alert series are only ever hidden here, never shown. A series is hidden when
                    ' its description is empty or the Y1 alert flag is off; for example, title
                    ' slot 5 hides series 4.
                    If MaxDesignAlertDescriptionY1 = "" Or Not AlertsVisible(0) Then FORMGraph.GRA_Data.Series(ThirdLetter - 1).Visible = False
                End If

                If MinDesignAlertExistsY1 Then
                    ThirdLetter = ThirdLetter + 1
                    Graphics.NumSetTitles(ThirdLetter) = MinDesignAlertDescriptionY1
                    If MinDesignAlertDescriptionY1 = "" Or Not AlertsVisible(0) Then FORMGraph.GRA_Data.Series(ThirdLetter - 1).Visible = False
                End If

                'Plot Y2 series
                If Me.cmb_XTSParameterY2.SelectedIndex > 0 Then
                    ' The remaining object titles in this pass use the Y2 parameter name.
                    ParameterCombo = cmb_XTSParameterY2
                    With Me.chklst_XTSObjects
                        For i = 0 To .CheckedItems.Count - 1
                            ThirdLetter = ThirdLetter + 1
                            ObjCount = CommonStrings.ToSTR(.CheckedItems.Item(i).Value)
                            ' Same early return as the Y1 loop when no object type is selected.
                            If Me.cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub

                            If Me.cmb_XTSTypes.Items(Me.cmb_XTSTypes.SelectedIndex).Value = ComponentData.objtypesEnum.objtypePipeTransient Then
                                ObjCount = PipeIndexFromTag(ObjCount)
                                ObjName = PipeObj(ObjCount).NumberAndName(False, 1, True)
                                Graphics.NumSetTitles(ThirdLetter) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, ParameterCombo.AFTListSelectedNameText(), "", "", "", "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "", "", "") & " " & ObjName
                                'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                                If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(ThirdLetter) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(ThirdLetter)
                            Else
                                ObjCount = JctIndexFromTag(ObjCount)
                                ObjName = JctObj(ObjCount).NumberAndName(False, 1, True)
                                Graphics.NumSetTitles(ThirdLetter) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, ParameterCombo.AFTListSelectedNameText(), "", "", "", "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Junction", "", "", "", "", "", "") & " " & ObjName
                                'If more than one scenario exists for a single plant, insert the scenario name in the series lable
                                If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(ThirdLetter) = ComponentData.ScenarioMgr.Scenario(ScenarioIDX).Name & " - " & Graphics.NumSetTitles(ThirdLetter)
                            End If
                        Next
                    End With

                    'Add MAX/MIN Design Alert series to data series
                    If MaxDesignAlertExistsY2 Then
                        ThirdLetter = ThirdLetter + 1
                        Graphics.NumSetTitles(ThirdLetter) = MaxDesignAlertDescriptionY2
                        ' Y2 alert series are hidden by the same rule as Y1, using
                        ' AlertsVisible(1).
                        If MaxDesignAlertDescriptionY2 = "" Or Not AlertsVisible(1) Then FORMGraph.GRA_Data.Series(ThirdLetter - 1).Visible = False
                    End If
                    If MinDesignAlertExistsY2 Then
                        ThirdLetter = ThirdLetter + 1
                        Graphics.NumSetTitles(ThirdLetter) = MinDesignAlertDescriptionY2
                        If MinDesignAlertDescriptionY2 = "" Or Not AlertsVisible(1) Then FORMGraph.GRA_Data.Series(ThirdLetter - 1).Visible = False
                    End If
                End If
            Next

        ElseIf mFormUsageType = formusageEnum.formusageGraphSlurrySystemCurve Then
            'Dimensions the NumSetTitles array (NumberOfSeries = NumSetTitles.Count)
            If chk_SlurryShowPumpCurve.Checked = False Then
                ' Without the pump curve only the system curve is titled. With it, the pump or
                ' compressor curve comes first and the system curve second.
                ReDim Graphics.NumSetTitles(1)
                Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                NumberOfSeries = 1
            Else
                ReDim Graphics.NumSetTitles(2)
                Graphics.NumSetTitles(1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, CurveDescriptor & " Curve", "", "", "", "", "", "")
                Graphics.NumSetTitles(2) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "System Curve", "", "", "", "", "", "")
                NumberOfSeries = 2
            End If

            If chk_SlurryShowWaterCurve.Checked Then
                ' The water curve is appended last. ReDim Preserve keeps the titles already
                ' written, so one or two titles become two or three.
                NumberOfSeries = NumberOfSeries + 1
                ReDim Preserve Graphics.NumSetTitles(NumberOfSeries)
                Graphics.NumSetTitles(NumberOfSeries) = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Water System Curve", "", "", "", "", "", "")
            End If

        ElseIf mFormUsageType = formusageEnum.formusageTransientWHForceData Then
            'Supports one or two axes
            Dim RightAxis As String
            ' "Force" names the graph title and both axes; only the units added differ.
            RightAxis = "Force"

            NumberOfSeries = 1
            TempGraphTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, RightAxis, "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "vs.", "", "", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
            TempBottomTitle = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "", "", "")
            If CommonStrings.UnitsExist(cmb_XUnits_Forces.Text) Then TempBottomTitle = TempBottomTitle & " " & CommonStrings.AddParen(cmb_XUnits_Forces.AFTListSelectedNameDisplayText(), False)
            TempLeftTitle = RightAxis
            If CommonStrings.UnitsExist(cmb_YUnits_Forces.Text) Then TempLeftTitle = TempLeftTitle & " " & CommonStrings.AddParen(cmb_YUnits_Forces.AFTListSelectedNameDisplayText(), False)
            TempRightTitle = RightAxis

            ' A second series per checked force is counted only when Y2 units are selected and
            ' UnitsExist accepts them. That second series also adds Y2 units to the right axis
            ' title.
            If Me.cmb_YUnits_ForcesY2.AFTListSelectedValue() = -1 Then
            Else
                If CommonStrings.UnitsExist(cmb_YUnits_ForcesY2.Text) Then
                    TempRightTitle = TempRightTitle & " " & CommonStrings.AddParen(cmb_YUnits_ForcesY2.AFTListSelectedNameDisplayText(), False)
                    NumberOfSeries = NumberOfSeries + 1
                End If
            End If

            ' The upper bound is checked forces × series per force × scenarios. The loop below
            ' writes one title per checked force per scenario, starting at slot 1.
            ReDim Graphics.NumSetTitles(chklst_Forces.CheckedItems.Count * NumberOfSeries * ScenarioIDXsExisting.Count)
            Dim x As Integer = 0 'Sum of plotted series - this follows the NumSetTitles index number
            For Each ScenarioID As Integer In ScenarioIDXsExisting
                For i = 0 To chklst_Forces.CheckedItems.Count - 1
                    x = x + 1
                    ' Each force is titled with its checked item's name.
                    Graphics.NumSetTitles(x) = CStr(chklst_Forces.CheckedItems(i).name)
                    If ScenarioIDXsExisting.Count > 1 Then Graphics.NumSetTitles(x) = ComponentData.ScenarioMgr.Scenario(ScenarioID).Name & " - " & Graphics.NumSetTitles(x)
                Next
            Next

        ElseIf mFormUsageType = formusageEnum.formusagePFA Then
            'The legend text of each plotted series is used for its title
            ReDim Graphics.NumSetTitles(FORMGraph.GRA_Data.Series.Count + 1)
            For i = 0 To FORMGraph.GRA_Data.Series.Count - 1
                ' Chart series i is titled from its own legend text and stored in slot i+1. The
                ' array is allocated with one slot beyond the last series.
                Graphics.NumSetTitles(i + 1) = FORMGraph.GRA_Data.Series(i).LegendText
            Next
        End If
    End Sub

End Class
