Option Compare Text
Imports DevExpress.XtraCharts
Imports CodeBase.GlobalDeclarations
Imports C1.Win.C1FlexGrid
Imports Floor
Imports FATHOM
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Pressure vs. system curve module level declarations"


#End Region

#Region "Animation Functions"

    ''' <summary>
    ''' Returns True only on profile or gradeline graphs with an animation option other than None;
    ''' every other usage type gives False.
    ''' </summary>
    Private Function AnimationSelected() As Boolean
        Dim tempContents As Boolean = False
        Select Case mFormUsageType
            Case formusageEnum.formusageGraphProfile
                If opt_ProfileAnimateNone.Checked = True Then
                    tempContents = False
                Else
                    tempContents = True
                End If
            Case formusageEnum.formusageGraphGradeline
                If OPT_GradelineAnimateNone.Checked = True Then
                    tempContents = False
                Else
                    tempContents = True
                End If
        End Select
        AnimationSelected = tempContents
    End Function

#End Region

#Region "Functions to check series selection consistency: pressure vs. system"

    'determine that all selected pipes have the same pipe type
    Private Sub ChkParamConsistency(ByRef Changed As Boolean, _
    ByRef List1 As AFTListBox)

        ' With exactly one item selected there is nothing to compare against. Changed is only ever
        ' set to True here, so the caller must clear it first.
        If List1.SelectedItems.Count = 1 Then
            Exit Sub
        End If

        Dim DesiredUnitType As Integer
        Dim SelectedIndex As Integer
        Dim ItemIndex As Integer

        Select Case mFormUsageType   'this should handle the case code below

            Case formusageEnum.formusageGraphSolutions

                With List1

                    'Use the last selected items as a prototype
                    ItemIndex = .Items(.SelectedIndexLast).Value
                    ' Filter 0 is pipes and 1 is junctions. For any other filter value
                    ' DesiredUnitType stays 0 and nothing is deselected, because the loop below
                    ' has no other case.
                    Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                        Case 0
                            DesiredUnitType = ComponentData.PipeOutputParams(ItemIndex).UnitType
                        Case 1
                            DesiredUnitType = ComponentData.JctOutputParams(ItemIndex).UnitType
                    End Select

                    'Look for other items with different unit types
                    For SelectedIndex = 0 To .Items.Count - 1
                        If SelectedIndex <> .SelectedIndexLast Then
                            If .GetSelected(SelectedIndex) = True Then
                                ItemIndex = .Items(SelectedIndex).Value
                                Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                                    Case 0 'pipes
                                        If DesiredUnitType <> ComponentData.PipeOutputParams(ItemIndex).UnitType Then
                                            .SetSelected(SelectedIndex, False)
                                            Changed = True
                                        End If
                                    Case 1 'junctions
                                        If DesiredUnitType <> ComponentData.JctOutputParams(ItemIndex).UnitType Then
                                            .SetSelected(SelectedIndex, False)
                                            Changed = True
                                        End If
                                End Select
                            End If
                        End If
                    Next SelectedIndex

                End With

            Case Else

                With List1

                    'Use the last selected items as a prototype
                    ItemIndex = .Items(.SelectedIndex).Value
                    ' The item Value indexes PipeProfileParameters, and the unit type is that of
                    ' the profile's inlet pipe output type.
                    DesiredUnitType = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(ItemIndex).InletPipeOutputType).UnitType

                    'Look for other items with different unit types
                    For SelectedIndex = 0 To .Items.Count - 1
                        If SelectedIndex <> .SelectedIndex Then
                            If .GetSelected(SelectedIndex) = True Then
                                ItemIndex = .Items(SelectedIndex).Value
                                If DesiredUnitType <> ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(ItemIndex).InletPipeOutputType).UnitType Then
                                    .SetSelected(SelectedIndex, False)
                                    Changed = True
                                End If
                            End If
                        End If
                    Next SelectedIndex

                End With

        End Select

    End Sub

    'determine that all selected pipes have the same pipe type
    Private Sub ChkParamConsistency(ByRef Changed As Boolean, _
    ByRef List1 As AFTCheckedListBox)

        If List1.CheckedItems.Count = 1 Then
            Exit Sub
        End If

        'Abort if there are no checked items in the list
        If List1.SelectedIndex = -1 Then
            Exit Sub
        End If

        'Abort if the item we just clicked on was not selected
        If Not List1.GetItemChecked(List1.SelectedIndex) Then
            Exit Sub
        End If

        Dim DesiredUnitType As Integer
        Dim SelectedIndex As Integer
        Dim ItemIndex As Integer

        Select Case mFormUsageType   'this should handle the case code below

            Case formusageEnum.formusageGraphSolutions

                With List1

                    'Use the last selected items as a prototype. This drives which components remain checked.
                    ItemIndex = .SelectedItem.Value
                    Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                        Case 0
                            DesiredUnitType = ComponentData.PipeOutputParams(ItemIndex).UnitType
                        Case 1
                            DesiredUnitType = ComponentData.JctOutputParams(ItemIndex).UnitType
                    End Select

                    'Compile a list of other items with different unit types
                    Dim UncheckList As New List(Of Integer)
                    For Each SelectedIndex In .CheckedIndices
                        If SelectedIndex <> .SelectedIndex Then
                            ItemIndex = .Items(SelectedIndex).Value


                            Select Case cmb_SolutionsComponentsFilter.SelectedIndex
                                Case 0 'pipes
                                    'If not the same pipe position type, add to the list of items to uncheck
                                    If DesiredUnitType <> ComponentData.PipeOutputParams(ItemIndex).UnitType Then
                                        UncheckList.Add(SelectedIndex)
                                        Changed = True
                                    End If
                                Case 1 'junctions
                                    'If not the same junction position type, add to the list of items to uncheck
                                    If DesiredUnitType <> ComponentData.JctOutputParams(ItemIndex).UnitType Then
                                        UncheckList.Add(SelectedIndex)
                                        Changed = True
                                    End If
                            End Select
                        End If
                    Next SelectedIndex

                    'Finally, uncheck all of the items in the list
                    For Each SelectedIndex In UncheckList
                        .SetItemChecked(SelectedIndex, False)
                    Next

                End With

            Case Else

                With List1

                    'Use the last selected items as a prototype
                    ItemIndex = .SelectedItem.Value
                    DesiredUnitType = ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(ItemIndex).InletPipeOutputType).UnitType

                    'Look for other items with different unit types
                    For SelectedIndex = 0 To .Items.Count - 1
                        If SelectedIndex <> .SelectedIndex Then
                            If .GetItemChecked(SelectedIndex) Then
                                ItemIndex = .Items(SelectedIndex).Value
                                If DesiredUnitType <> ComponentData.PipeOutputParams(Graphics.PipeProfileParameters(ItemIndex).InletPipeOutputType).UnitType Then
                                    .SetItemChecked(SelectedIndex, False)
                                    Changed = True
                                End If
                            End If
                        End If
                    Next SelectedIndex

                End With

        End Select

    End Sub

#End Region

#Region "Draw Pump System Curve"

    ''' <summary>
    ''' Draws the pump-versus-system chart for the selected curve type, then sorts every series by a
    ''' built key so the legend groups them: system, composite, pump curves, POR, AOR, efficiency,
    ''' then X. ErrorFlag is only passed on to the workers here; it is never cleared.
    ''' </summary>
    Private Sub DrawPumpSystemCurve(ByRef ErrorFlag As Boolean)

        Dim TempUncorrected As Boolean = True
        Dim TempCorrected As Boolean = False

        Dim TempString As String
        Dim ErrStr As String = ""
        Dim J As Integer
        Dim AllSeries As List(Of List(Of Series))
        Dim SortedCurveDictionary As SortedDictionary(Of String, Series)
        Dim i As Integer

        Dim seriesnameparts() As String

        If Not (String.IsNullOrEmpty(ErrStr)) Then
            ErrorFlag = True
            MsgBoxtoErrorMsg(ErrStr, MsgBoxStyle.Information, RENVEVIAAppName)
            Exit Sub
        End If

        GlobalDeclarations.SystemCurveValveStateChangesAllowed = CommonControls.IsCheckBoxChecked(chk_PvSValveStateChanges)

        CurveExplanationString = ""

        'call worker functions to do the drawing
        AllSeries = New List(Of List(Of Series))


        'reset AORPORProcessor in preparation for new curves
        AORPORProc.Clear()

        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0

                ' Uses only the first selected pump; item(0) fails if none is selected.
                Dim PumpCalc As GraphMultiPump = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False).item(0)

                ' Without EnableMisaVoFeatures the uncorrected curve is always drawn, whatever
                ' showCatalog holds.
                If GlobalDeclarations.EnableMisaVoFeatures Then
                    TempUncorrected = PumpCalc.showCatalog
                Else
                    TempUncorrected = True
                End If
                TempCorrected = PumpCalc.showCorrected

                'Draw the system curve
                AllSeries.Add(DrawSinglePumpSystemCurveOnlySystem(TempUncorrected, TempCorrected, ErrorFlag))

                'Add pump with correction
                AllSeries.Add(DrawSinglePumpSystemCurveOnlyPumpComp(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.None))

                'Add efficiency curve
                AllSeries.Add(DrawSinglePumpSystemCurveOnlyEfficiency(ErrorFlag))

                'Add pump at full speed
                If PumpCalc.showFull Then
                    AllSeries.Add(DrawSinglePumpSystemCurveOnlyPumpComp(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed))
                End If

                'Add pump at min speed
                If PumpCalc.ShowMin Then
                    AllSeries.Add(DrawSinglePumpSystemCurveOnlyPumpComp(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed))
                End If

                'also need to add composite PumpCurve
                AllSeries.Add(AORPORProc.FinalizeSeries(tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)))

            Case 1, 2

                ' With zero pumps in PumpCalcList nothing is drawn, but the legend and labels are
                ' still reset below.
                Dim PumpCount As Integer = PumpCalcList.Count
                If PumpCount > 1 Then
                    AllSeries.Add(DrawMultiplePumpSystemCurveOnlySystem(TempUncorrected, TempCorrected, ErrorFlag))

                    'Draw the pump composite
                    AllSeries.Add(DrawMultiplePumpSystemCurveOnlyPumpComp(CompositeItem.showCatalog, CompositeItem.showCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.None))

                    'If the uncorrected pump data are to be shown, set the uncorrected flag so that pump system headgain losses are shown
                    If AreAnyIndividualPumpsShown(True) Then TempCorrected = True

                    If AreAnyIndividualPumpsShown(False) Then TempUncorrected = True 'allows the corrected to be plotted even if the uncorrected flag is unchecked
                    If TempUncorrected Or TempCorrected Then
                        AllSeries.Add(DrawMultiplePumpSystemCurveOnlyPumpsIndividual(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.None)) 'This is for pumps not at full speed
                    End If

                    AllSeries.Add(DrawMultiplePumpSystemCurveOnlyEfficiency(ErrorFlag))

                    'Draw any pumps at full speed
                    If AreAnyFullSpeedPumpsShown() Then
                        AllSeries.Add(DrawMultiplePumpSystemCurveOnlyPumpsIndividual(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed)) 'This is for pumps at full speed
                    End If

                    'Draw any pumps at min speed
                    If AreAnyMinSpeedPumpsShown() Then
                        AllSeries.Add(DrawMultiplePumpSystemCurveOnlyPumpsIndividual(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed)) 'This is for pumps at min speed
                    End If

                    'also need to add composite PumpCurve(s)
                    AllSeries.Add(AORPORProc.FinalizeSeries(tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, True)))

                ElseIf PumpCount = 1 Then

                    Dim PumpCalc As GraphMultiPump = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, True).item(0)

                    If GlobalDeclarations.EnableMisaVoFeatures Then
                        TempUncorrected = PumpCalc.showCatalog
                    Else
                        TempUncorrected = True
                    End If
                    TempCorrected = PumpCalc.showCorrected

                    'Draw the system curve
                    AllSeries.Add(DrawSinglePumpSystemCurveOnlySystem(TempUncorrected, TempCorrected, ErrorFlag))

                    'Add pump with correction
                    AllSeries.Add(DrawSinglePumpSystemCurveOnlyPumpComp(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.None))

                    'Add efficiency curve
                    AllSeries.Add(DrawSinglePumpSystemCurveOnlyEfficiency(ErrorFlag))

                    'Add pump at full speed
                    If PumpCalc.showFull Then
                        AllSeries.Add(DrawSinglePumpSystemCurveOnlyPumpComp(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed))
                    End If

                    'Add pump at min speed
                    If PumpCalc.ShowMin Then
                        AllSeries.Add(DrawSinglePumpSystemCurveOnlyPumpComp(TempUncorrected, TempCorrected, ErrorFlag, Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed))
                    End If


                    'also need to add composite PumpCurve(s)
                    AllSeries.Add(AORPORProc.FinalizeSeries(tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)))

                End If

            Case 3
                ' Multistage draws on its own and returns here. It skips the sorting, the station
                ' text, the change of mFormUsageType, GenerationDetails and the automatic flow
                ' range.
                DrawSinglePumpMultiStage(ErrorFlag)

                'Set the legend and x/y axis labels
                SetDefaultLegend(ErrorFlag)
                SetDefaultLabels()
                Exit Sub

        End Select

        'sort Curve array by legend entry
        SortedCurveDictionary = New SortedDictionary(Of String, Series)
        Dim number As Integer = 1
        For Each CurveList In AllSeries
            If CurveList IsNot Nothing Then
                For Each oneseries In CurveList
                    'first reformat possible numerical series names to make sorted dictionary sort correctly
                    seriesnameparts = oneseries.LegendText.Split(":")
                    ' A numeric leading part is zero-padded so the keys sort by number rather than
                    ' as text. "7:Corrected" becomes "000000007:Corrected", which then sorts
                    ' before "000000012:...". The padded text is also what the legend shows.
                    If IsNumeric(seriesnameparts(0)) Then
                        seriesnameparts(0) = Format(CInt(seriesnameparts(0)), "000000000")
                        oneseries.LegendText = seriesnameparts(0) & oneseries.LegendText.Substring(oneseries.LegendText.IndexOf(":"))
                    End If
                    'Now rename any system curves so they sort higher than pump curves. Also name so X axis is on top of y axis.
                    oneseries.LegendText = oneseries.LegendText.Replace("Uncorrected", "A")
                    TempString = seriesnameparts(0).ToUpper.Trim
                    If TempString = "SYSTEM" Then
                        ' Add throws ArgumentException on a repeated key, so two series with the
                        ' same legend text in the same group stop the drawing here.
                        SortedCurveDictionary.Add("A" & oneseries.LegendText, oneseries)
                    ElseIf TempString = "COMPOSITE" Then
                        SortedCurveDictionary.Add("B" & oneseries.LegendText, oneseries)
                    ElseIf TempString = "X" Then
                        SortedCurveDictionary.Add("Z" & oneseries.LegendText, oneseries)
                    ElseIf TempString = "PUMPCORRECTIONLOSS" Then
                        SortedCurveDictionary.Add("CE" & oneseries.LegendText, oneseries)
                    Else
                        ' ParenParts is the text after the number with the colons removed. It goes
                        ' before the legend text in the key, so curves of one kind group together
                        ' and are ordered by pump number inside the group. For example
                        ' "3:Corrected" gives the key "CACorrectedX000000003:Corrected".
                        Dim ParenParts As String
                        If seriesnameparts.Length < 2 Then
                            ParenParts = seriesnameparts(0)
                        Else
                            ParenParts = seriesnameparts(1)
                        End If
                        If seriesnameparts.Length > 2 Then
                            ParenParts = ParenParts & seriesnameparts(2)
                        End If
                        'now pump curves
                        If IsNumeric(seriesnameparts(0)) Then
                            ' The order of these tests matters because a legend can match several
                            ' of them. "CORRECTED" is also found inside "UNCORRECTED", so the
                            ' corrected test leaves out names that contain "UNCORRECTED".
                            If oneseries.LegendText.Contains("AOR") Then
                                SortedCurveDictionary.Add("Q" & ParenParts & oneseries.LegendText, oneseries)
                            ElseIf oneseries.LegendText.Contains("POR") Then
                                SortedCurveDictionary.Add("P" & ParenParts & oneseries.LegendText, oneseries)
                            ElseIf ParenParts.ToUpper.Contains("CORRECTED") And Not ParenParts.ToUpper.Contains("UNCORRECTED") Then
                                SortedCurveDictionary.Add("CA" & ParenParts & "X" & oneseries.LegendText, oneseries)
                            ElseIf oneseries.LegendText.ToUpper.Contains("MIN") Then
                                SortedCurveDictionary.Add("CB" & ParenParts & oneseries.LegendText, oneseries)
                            ElseIf oneseries.LegendText.ToUpper.Contains("FULL") Then
                                SortedCurveDictionary.Add("CC" & ParenParts & oneseries.LegendText, oneseries)
                            ElseIf ParenParts.ToUpper.Contains("UNCORRECTED") Then
                                SortedCurveDictionary.Add("CD" & ParenParts & "X" & oneseries.LegendText, oneseries)
                            ElseIf oneseries.LegendText.ToUpper.Contains("PUMPCORRECTION") Then
                                SortedCurveDictionary.Add("CE" & ParenParts & "X" & oneseries.LegendText, oneseries)
                            ElseIf oneseries.LegendText.ToUpper.Contains("EFFICIENCY") Then
                                SortedCurveDictionary.Add("WA" & ParenParts & "X" & oneseries.LegendText, oneseries)
                            Else
                                SortedCurveDictionary.Add("ZZZZZ" & ParenParts & oneseries.LegendText, oneseries)
                            End If
                        Else
                            ' A name that is neither numeric nor one of the fixed words is keyed
                            ' by its own first part. It therefore falls among the lettered groups
                            ' alphabetically; a name starting with "M" sorts between the C and P
                            ' groups.
                            SortedCurveDictionary.Add(seriesnameparts(0) & oneseries.LegendText, oneseries)
                        End If

                    End If
                Next oneseries
            End If
        Next

        'add each series in curve dictionary to the chart
        For Each PumpName In SortedCurveDictionary.Keys
            FORMGraph.GRA_Data.Series.Add(SortedCurveDictionary(PumpName))
            ' The key is exactly "ZX" only for a series whose legend text is exactly "X". That
            ' series, and any key containing EFFICIENCY, is moved onto a secondary Y axis. The
            ' series is found at Count - 1 because it is the one just added.
            If PumpName = "ZX" Then
                CType(FORMGraph.GRA_Data.Series(FORMGraph.GRA_Data.Series.Count - 1).View, SwiftPlotSeriesView).AxisY = FORMGraph.GraphAxisY2AddSwift()
            ElseIf PumpName.ToUpper.Contains("EFFICIENCY") Then
                CType(FORMGraph.GRA_Data.Series(FORMGraph.GRA_Data.Series.Count - 1).View, SwiftPlotSeriesView).AxisY = FORMGraph.GraphAxisY2AddSwift()
            End If
        Next


        ' The pump station detail text is built only when corrected curves are on and EXE_Mode is
        ' off. In any other case GenerationDetails is set to an empty string.
        If TempCorrected And (Not (EXE_Mode)) Then

            For Each ListItem As GlobalDeclarations.PumpStationClass In PumpStationInfo
                TempString = "*** Pump Station Info ***"
                CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                With ListItem
                    ' Stations with PumpJctIndex of 0 or less add only the header line.
                    If .PumpJctIndex > 0 Then
                        TempString = "Pump J" & JctObj(.PumpJctIndex).Number.ToString & "(" & .PumpJctIndex.ToString & ") in group " & JctObj(.PumpJctIndex).JPump.PipingGroup
                        CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                        TempString = "Inlet junction J" & JctObj(.InletJctIndex).Number.ToString & "(" & .InletJctIndex.ToString
                        TempString = TempString & "), Outlet junction J" & JctObj(.OutletJctIndex).Number.ToString & "(" & .OutletJctIndex.ToString & ")"
                        CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                        TempString = "Flow (graph units), Piping dH (feet), dEGL (feet), System dH (feet)"
                        CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                        ' FlowPoint, PipingdH, dEGL and SystemdH are read from 1 to NumFlowPoints,
                        ' and the same rows make up each output line.
                        For J = 1 To .NumFlowPoints
                            TempString = .FlowPoint(J).ToString
                            TempString = TempString & ", " & .PipingdH(J).ToString
                            TempString = TempString & ", " & .dEGL(J).ToString
                            TempString = TempString & ", " & .SystemdH(J).ToString
                            CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                        Next
                        TempString = "mdot (lbm/sec), dP (psid)"
                        CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                        With .PumpStationPipingdP
                            ' The piping dP table is 1-based, and only the first Y column is
                            ' written.
                            For J = 1 To .NumDataPoints
                                TempString = .XValue(J).ToString
                                TempString = TempString & ", " & .YValue(J, 1).ToString
                                CurveExplanationString = CurveExplanationString & vbNewLine & TempString
                            Next
                        End With
                        ' vbCr + vbLf adds a blank line after each station block.
                        CurveExplanationString = CurveExplanationString + vbCr + vbLf
                    End If

                End With
            Next

        End If

        'Set the legend and x/y axis labels
        SetDefaultLegend(ErrorFlag)
        ' SetDefaultLegend runs while mFormUsageType still holds the previous type, and
        ' SetDefaultLabels runs with the pump-system type. Moving this assignment changes which
        ' type each of them sees. After it, AnimationSelected returns False and
        ' ChkParamConsistency takes its Case Else path.
        mFormUsageType = formusageEnum.formusagePumpSystemCurve
        SetDefaultLabels()

        FORMGraph.GenerationDetails = CurveExplanationString

        ' This call runs only after every series is on the chart, so the show-all handler works on
        ' the new curves.
        If opt_PvSFlowRangeAutomatic.Checked Then
            OPT_DisplayPairs_ShowAll_CheckedChanged(opt_PvSFlowRangeAutomatic, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Builds AOR and POR curves for the checked pumps, or for the single selected pump, and adds
    ''' them to the chart. Each pump is forced to show both AOR and POR.
    ''' </summary>
    Public Sub processAORPOR(MultiPump As Boolean)

        ' Any exception ends this routine with a message. Series already added stay on the
        ' chart, and AORPORSeries keeps its earlier value if FinalizeSeries threw.
        Try

            'Use AORPORProcessor to determine which pumps to run, and what speeds to run them at
            Dim PumpList As New GraphMultiPumps

            Dim singlepump As New GraphMultiPump

            'Load single pump into AORPORProcessor as a GraphPump (needed as parameter to FinalizeSeries)
            If MultiPump Then

                For Each pumptag As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                    singlepump = New GraphMultiPump
                    singlepump.Tag = pumptag.Value
                    singlepump.index = JctIndexFromTag(singlepump.Tag)
                    singlepump.showAOR = True
                    singlepump.showPOR = True
                    singlepump.show = True
                    PumpList.Add(singlepump)
                Next

            Else
                singlepump.Tag = lst_PvSSinglePumps.AFTListSelectedValue
                singlepump.index = JctIndexFromTag(singlepump.Tag)
                singlepump.showAOR = True
                singlepump.showPOR = True
                singlepump.show = True
                PumpList.Add(singlepump)
            End If


            'have AORPORProc create a list of AOR and POR curves
            AORPORSeries = AORPORProc.FinalizeSeries(PumpList)

            'add series to chart
            For Each AORPORSer In AORPORSeries
                GlobalDeclarations.FORMGraph.GRA_Data.Series.Add(AORPORSer)
            Next

        Catch ex As Exception
            MsgBoxtoErrorMsg(ex.Message, MsgBoxStyle.Information, RENVEVIAAppName)
        End Try

    End Sub

#End Region

End Class
