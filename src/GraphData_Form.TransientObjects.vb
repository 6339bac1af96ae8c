Option Strict Off
Option Explicit On
Imports DevExpress.XtraCharts

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form
    Private Sub LoadTransientObjects()
        Dim objtype As objtypesEnum = cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value
        ' A negative value is not an object type, so the list is left as it is.
        If objtype < 0 Then Exit Sub
        Select Case objtype
            Case objtypesEnum.objtypePipeTransient
                Pipe_Mod.LoadPipesIntoList(chklst_XTSObjects, False, True, False, Pipe_Mod.pipeListLoadType.All)

            Case objtypesEnum.objtypeJctTransient
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 0, False, 0, True, False, True, True)

            Case objtypesEnum.objtypePumpTransient
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 17, False, 0, True, False, True, False)

            Case objtypesEnum.objtypeValveTransient
                ' All valve kinds are loaded into the same list.
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 9, False, 0, True, False, True, False)
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 8, False, 0, True, False, False, False)
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 10, False, 0, True, False, False, False)
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 21, False, 0, True, False, False, False)
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 27, False, 0, True, False, False, False)

            Case objtypesEnum.objtypeHexTransient
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 15, False, 0, True, False, True, False)

            Case objtypesEnum.objtypeTankTransient
                Junction_Mod.LoadJctsIntoList(chklst_XTSObjects, 2, False, 0, True, False, True, False)

            Case Else
                WriteLog()
        End Select
    End Sub

    Private Function GetObjectTypeText(ByRef ObjType As objtypesEnum) As String
        Dim tmpString As String
        'returns the object type as a string
        Select Case ObjType
            Case objtypesEnum.objtypePipeTransient
                tmpString = "Pipes"

            Case objtypesEnum.objtypeJctTransient
                tmpString = "Junctions"

            Case objtypesEnum.objtypePumpTransient
                tmpString = "Pumps"

            Case objtypesEnum.objtypeValveTransient
                tmpString = "Valves"

            Case objtypesEnum.objtypeHexTransient
                tmpString = "Heat Exchangers"

            Case objtypesEnum.objtypeTankTransient
                tmpString = "Reservoirs"

            Case Else
                WriteLog()
        End Select

        GetObjectTypeText = tmpString
    End Function

    Private Sub MakeBackUpTransientListSelectionStatus()
        Dim i As Integer
        With chklst_XTSObjects

            If .Items.Count = 0 Then Exit Sub

            'set the # values in the BackUp selection array
            NumBackUpTransientListSelectionStatus = .Items.Count
            'redim status array -- spots 1 to .Items.count contain the corresponding checked/unchecked values (1/0),
            ' spot zero is a flag that is set to -1 if a creation operataion is sucessful when the object selection status is to be recovered
            ReDim BackUpTransientListSelectionStatus(NumBackUpTransientListSelectionStatus)
            For i = 0 To .Items.Count - 1
                BackUpTransientListSelectionStatus(i + 1) = .GetItemChecked(i)
            Next i

        End With
    End Sub
    Private Sub ClearBackUpTransientListSelectionStatus()
        ' After this reset, a restore unticks every item, up to MaxAllowedJcts items.
        NumBackUpTransientListSelectionStatus = MaxAllowedJcts
        ReDim BackUpTransientListSelectionStatus(NumBackUpTransientListSelectionStatus)
    End Sub
    Friend Sub SelectBackUpTransientListSelectionStatus()
        Dim i As Integer
        With chklst_XTSObjects
            If .Items.Count = 0 Then Exit Sub
            'note:  the number of objects may have changed since the status array was made,
            '   so be careful not to exceed the array bounds!
            For i = 0 To .Items.Count - 1
                ' The list may now hold more items than were saved. Items past the saved count
                ' keep their current state.
                If i + 1 > NumBackUpTransientListSelectionStatus Then Exit Sub
                .SetItemChecked(i, BackUpTransientListSelectionStatus(i + 1))
            Next i
        End With
    End Sub
    'added as part of transient enhancements
    Private Property DirtySet() As Boolean
        Get
            DirtySet = mvarDirtySet
        End Get
        Set(ByVal Value As Boolean)
            mvarDirtySet = Value
            ' A dirty state only clears the graph list selection while DirtyActive is set.
            If mvarDirtySet And DirtyActive Then
                FORMMDI.GraphList.lst_Current.SelectedNode = Nothing
            End If
        End Set
    End Property

    Private Function CheckPumpCurvesIdentical() As Boolean
        'added as part of transient enhancements
        'checks that all selected pumps have identical curves
        Dim DG As Double
        Dim counter As Integer
        Dim NumPumpsSelected As Integer
        Dim PumpJctIndex() As Integer
        Dim PumpIndex As Integer
        Dim pipeIndex As Integer

        'assume true, check individual fields (pumptype = 0 or configuration)
        CheckPumpCurvesIdentical = True

        ' When these features are enabled, curves are never treated as identical.
        If EnableMisaVoFeatures Then Return False

        'check each pumps configuration
        NumPumpsSelected = chklst_PvSMultiplePumps.CheckedItems.Count
        ' With no pumps ticked the result is False. With one pump, only its configuration is
        ' checked.
        Select Case NumPumpsSelected
            Case 0
                CheckPumpCurvesIdentical = False

            Case 1
                CheckPumpCurvesIdentical = True
                ReDim PumpJctIndex(NumPumpsSelected)
                counter = 0
                With chklst_PvSMultiplePumps
                    For Each tmpCheckListItem As AFTListItem In .CheckedItems
                        PumpJctIndex(counter) = JctIndexFromTag(tmpCheckListItem.Value)
                        'chk the pump configuration
                        If JctObj(PumpJctIndex(counter)).JPump.PumpType <> 0 Or JctObj(PumpJctIndex(counter)).JPump.CurrentConfig = 0 Then
                            CheckPumpCurvesIdentical = False
                            Exit Function
                        End If
                        counter = counter + 1
                    Next tmpCheckListItem
                End With
            Case Else
                ReDim PumpJctIndex(NumPumpsSelected)
                counter = 0
                With chklst_PvSMultiplePumps
                    ' Case Else fills PumpJctIndex from slot 1 in list order. The averaging and
                    ' comparison loops below depend on this.
                    For PumpIndex = 0 To .Items.Count - 1
                        If .GetItemChecked(PumpIndex) Then
                            counter = counter + 1
                            PumpJctIndex(counter) = JctIndexFromTag(chklst_PvSMultiplePumps.Items(PumpIndex).Value)
                            'chk that the pump configurations are the same
                            If JctObj(PumpJctIndex(counter)).JPump.PumpType <> 0 Or JctObj(PumpJctIndex(counter)).JPump.CurrentConfig = 0 Then
                                CheckPumpCurvesIdentical = False
                                Exit Function
                            End If
                        End If
                    Next PumpIndex
                End With
                ' The average outlet flow of the first connected pipe is used as the comparison
                ' point. For flows of 10, 20 and 30, DG is 20.
                DG = 0

                'find the average discharge for the multiple pumps
                For counter = 1 To NumPumpsSelected
                    pipeIndex = Math.Abs(JctObj(PumpJctIndex(counter)).PipeIndex(1))
                    DG = DG + PipeObj(pipeIndex).OutputFlowPipe
                Next counter
                'flow rate is used for the design point for the propeller speed comparison
                'find the average discharge for the multiple pumps
                DG = DG / NumPumpsSelected
                'now check that the curves are identical all are identical
                CheckPumpCurvesIdentical = True
                ' Each pump is compared only with the one before it, so the curves count as
                ' identical only if every adjacent pair matches.
                For counter = 2 To NumPumpsSelected
                    If Not PumpConfigurationHeadDataAreSame(PumpJctIndex(counter), PumpJctIndex(counter - 1), DG, 12) Then
                        CheckPumpCurvesIdentical = False
                        Exit Function
                    End If
                Next counter
        End Select
    End Function

    Private Function EfficiencyCurveExists() As Boolean
        Dim NumPumpsToBePlotted As Integer
        Dim PumpJctIndex(1) As Integer

        ' Index 0 plots one pump from the single list, and indexes 1 and 2 use the ticked pumps.
        ' Any other index leaves the function at its default of False.
        Select Case cmb_PvSCurveType.SelectedIndex
            Case 0
                'only a single pump is allowed to be selected
                If lst_PvSSinglePumps.SelectedIndex < 0 Then
                    EfficiencyCurveExists = False
                    Exit Function
                End If
                With lst_PvSSinglePumps
                    PumpJctIndex(1) = JctIndexFromTag(lst_PvSSinglePumps.Items(.SelectedIndex).Value)
                End With 'lst_PvSSinglePumps
                'make abbreviations for convenience in statements
                With JctObj(PumpJctIndex(1)).JPump
                    ' Without a usable configuration, there is no configuration to read efficiency
                    ' data from.
                    If .PumpType <> 0 Or .CurrentConfig = 0 Then
                        EfficiencyCurveExists = False
                        Exit Function
                    End If
                    With .PumpConfig(.CurrentConfig)
                        EfficiencyCurveExists = .EfficiencyDataExists
                    End With 'JctObj(PumpJctIndex(1)).JPump.PumpConfig(JctObj(PumpJctIndex(1)).JPump.CurrentConfig)
                End With 'JctObj(PumpJctIndex(1)).JPump

            Case 1, 2
                NumPumpsToBePlotted = chklst_PvSMultiplePumps.CheckedItems.Count
                ' With these features enabled, the result is True as soon as any ticked pump with
                ' a usable configuration has efficiency data. Otherwise every ticked pump must
                ' share identical efficiency curves.
                If EnableMisaVoFeatures Then
                    EfficiencyCurveExists = False
                    For Each tmpCheckListItem As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                        Dim JIndex = JctIndexFromTag(tmpCheckListItem.Value)

                        If JctObj(JIndex).JPump.PumpType <> 0 Or JctObj(JIndex).JPump.CurrentConfig = 0 Then
                            'done
                        Else
                            EfficiencyCurveExists = JctObj(JIndex).JPump.PumpConfig(JctObj(JIndex).JPump.CurrentConfig).EfficiencyDataExists
                            If EfficiencyCurveExists Then Exit For
                        End If
                    Next
                Else
                    If NumPumpsToBePlotted = 0 Then
                        EfficiencyCurveExists = False
                    ElseIf Not CheckEfficiencyCurvesIdentical() Then
                        EfficiencyCurveExists = False
                    Else
                        EfficiencyCurveExists = True
                    End If
                End If
        End Select

    End Function
    ''' <summary>
    ''' Builds the combined curve for pumps in parallel. At each common dP, the flows of all pumps
    ''' are added together. PumpJctIndex, Speed and the factor arrays are read from index 1 to
    ''' NumPumpsInCurve.
    ''' </summary>
    Private Sub CreateCompositePumpCurve(ByRef PumpJctIndex() As Integer, ByRef NumPumpsInCurve As Integer, ByRef Speed() As Single, ByRef FactorDPFromPSID() As Single, ByRef FactorFlowToMDot() As Single, ByRef ErrFlag As Boolean, Optional ByRef LocalNumPointsInCompositePumpCurve As Integer = 200, Optional ByVal ShowCorrectedCurves As Boolean = False, Optional ByRef HToP() As Single = Nothing)
        'similar to the function Find_Composite_Pump_Curve except
        ' 1.  composite curve is multiplied by pump speed^2/design_speed^2
        ' 2.  dps made absolute (positive)
        ' 3.  vs mdot rather than flow
        Dim DG As Single
        Dim dP As Single
        Dim i As Integer
        Dim pumpIndex As Integer
        Dim NN As Integer

        Dim PumpStationIndex() As Integer
        Dim LineWrk As Boolean
        Dim Header As String
        Dim G() As Single
        Dim Qsplit(,) As Single
        Dim CurrentPumpDP As Single
        Dim CompositeNQsplit(,) As Single
        Dim CompositeFlow() As Single
        Dim CompositeHead() As Single


        ReDim PumpStationIndex(NumPumpsInCurve)
        LineWrk = False

        'line work is only shown outside EXE mode
        If Not EXE_Mode Then LineWrk = True


        CompositePumpCurveData = New RawDataSet
        CompositePumpCurveData.ResetNumYGroups(NumPumpsInCurve + 1)
        If ShowCorrectedCurves Then
            CompositePumpCurveDataMod = New RawDataSet
            CompositePumpCurveDataMod.ResetNumYGroups(NumPumpsInCurve + 1)
        End If

        Header = ""

        'return if only one pump in curve
        If NumPumpsInCurve <= 1 Then
            WriteLog()
            Exit Sub
        End If
        'set MAX # points in curve
        'TechNote:  the # of point for the composite curve is changed from the legacy FA&D/Fathom value of 100 to 200 in Fathom V7.28
        If LocalNumPointsInCompositePumpCurve < 5 Then LocalNumPointsInCompositePumpCurve = 5
        NN = LocalNumPointsInCompositePumpCurve

        ' The point arrays run from 0 to NN, giving NN + 1 points. The pump arrays are indexed
        ' from 1, and slot 0 is unused.
        ReDim CompositeFlow(NN)
        ReDim CompositeHead(NN)
        ReDim CompositeNQsplit(NumPumpsInCurve, NN)
        ReDim Qsplit(NumPumpsInCurve, NN)
        ReDim G(NumPumpsInCurve)

        ' The explanation text is appended to and never reset here, so the caller must clear it
        ' before building a new curve.
        If LineWrk Then
            'put a header in the graded plot to show the composite pump curve generation process
            CurveExplanationString = CurveExplanationString & vbCrLf
            If Not ShowCorrectedCurves Then
                Header = "*** Creating Composite Pump Curve ***"
            Else
                Header = "*** Creating Corrected Composite Pump Curve ***"
            End If
            CurveExplanationString = CurveExplanationString & vbCrLf & Header
            CurveExplanationString = CurveExplanationString & vbCrLf
        End If
        If EnableMisaVoFeatures And ShowCorrectedCurves Then
            For i = 1 To NumPumpsInCurve
                PumpStationIndex(i) = GetPumpStationIndex(PumpJctIndex(i))
            Next
        End If
        If LineWrk Then
            'put a header in the graded plot to show the process
            Header = "Shutoff Pressure/Head"
            CurveExplanationString = CurveExplanationString & vbCrLf & Header
        End If
        'first compute shutoff H for various speeds
        DG = 0
        For i = 1 To NumPumpsInCurve
            pumpIndex = PumpJctIndex(i)
            'use a flow of zero to shutoff any control valve, but this will be made redundant below
            CurrentPumpDP = PumpDP(pumpIndex, 0, True, False, Speed(i), False, False, -1)
            G(i) = CurrentPumpDP
            'if lines, print the shutoff pressures to the list box for reference
            If LineWrk Then
                Header = ControlChars.Tab & JctObj(PumpJctIndex(i)).NumberAndName(True, 1, True) & "  " & FormattedNumber(CurrentPumpDP, CurrentPumpDP, CurrentPumpDP, -1) & " psid (" & FormattedNumber(CurrentPumpDP * FactorDPFromPSID(i), CurrentPumpDP * FactorDPFromPSID(i), CurrentPumpDP * FactorDPFromPSID(i), -1) & ")"
                CurveExplanationString = CurveExplanationString & vbCrLf & Header
            End If
            DG = Maximum(DG, CurrentPumpDP)
        Next i
        'Now create the data points of each pump that corresponds to a
        '  set value of composite flow
        'NOTE that P controls the points that go into the composit curve
        'it is zero at the max pressure or head, and increases to 1 for zero pressure or head.
        'order of points is 0,... N, and will be decreasing
        'the points for each pump are computed by incrementing P, then mdot and dDP are calculated from P

        Dim ZeroFlowFound As Integer = 1
        If LineWrk Then
            'insert Pressure column into status box
            CurveExplanationString = CurveExplanationString & vbCrLf
            If Not ShowCorrectedCurves Then
                Header = "dP(psid), [mdot, split], CompFlow (graph units), CompHead (graph units)"
            Else
                Header = "dP(psid), [mdot, split, dPmod], CompFlow (graph units), CompHead (graph units)"
            End If
            CurveExplanationString = CurveExplanationString & vbCrLf & Header
        End If
        ' Points run from the top of the curve down so that each flow solve can start from the
        ' flow found one step higher (NN + 1). With 200 points and a highest shutoff of 100 psid,
        ' dP is 100 at NN = 200, 50 at NN = 100 and 0 at NN = 0.
        For NN = LocalNumPointsInCompositePumpCurve To 0 Step -1
            dP = NN / LocalNumPointsInCompositePumpCurve * DG
            If LineWrk Then
                Header = dP.ToString
            End If
            For i = 1 To NumPumpsInCurve
                pumpIndex = PumpJctIndex(i)

                If NearRealNumbers(G(i), dP, 0.99999) Then
                    'if the pump is on the shutoff curve, skip flow determination
                    CompositeNQsplit(i, NN) = 0
                    'this line compares the generic dP to the available shutoff head at NRev
                ElseIf dP >= G(i) Then
                    ' A pump whose shutoff is below this dP cannot deliver flow here. The value -1
                    ' marks it, and later steps leave it out of the composite flow and give it a
                    ' split of -1.
                    CompositeNQsplit(i, NN) = -1
                    'this is a kludge to get arround the limitation in find_pump that assumes that gbcflow > 0
                ElseIf NN = LocalNumPointsInCompositePumpCurve Then
                    CompositeNQsplit(i, NN) = FindPumpFlowForGivenDP(pumpIndex, Speed(i), dP, ErrFlag, 0, False, Nothing)
                Else
                    'since the Find_Pump_Flow subroutine is also designed to handle calculations of single pumps,
                    '  the following line will not work for situations where the control valve is on the shutoff curve
                    ' to handle this case,  Find_Pump_Flow examines the valve status for zero flow people in the ValveQ
                    '  function so that shutoff pressures can be found when the control valve is on the shutoff curve
                    If ShowCorrectedCurves Then
                        CompositeNQsplit(i, NN) = FindPumpFlowForGivenDP(pumpIndex, Speed(i), dP, ErrFlag, CompositeNQsplit(i, NN + 1), ShowCorrectedCurves, PumpStationInfo(PumpStationIndex(i)).PumpStationPipingdP)
                    Else
                        CompositeNQsplit(i, NN) = FindPumpFlowForGivenDP(pumpIndex, Speed(i), dP, ErrFlag, CompositeNQsplit(i, NN + 1), False, Nothing)
                    End If
                End If
                ' Head is summed over every pump, including ones marked -1, and then divided by
                ' the pump count. For two pumps at dP = 50 with factors of 2 and 2, the head is
                ' (100 + 100) / 2 = 100 graph units.
                CompositeHead(NN) = CompositeHead(NN) + dP * FactorDPFromPSID(i)
                If CompositeNQsplit(i, NN) > 0 Then
                    ' Only positive flows add to the composite flow, so pumps marked -1 or sitting
                    ' at shutoff add nothing.
                    CompositeFlow(NN) = CompositeFlow(NN) + CompositeNQsplit(i, NN) / FactorFlowToMDot(i)
                End If
            Next i
            CompositeHead(NN) = CompositeHead(NN) / NumPumpsInCurve

            'this is just a sanity check to make sure the # of zero flow pumps is consistent...could be removed
            If ZeroFlowFound > 0 Then
                ZeroFlowFound = 0
                For i = 1 To NumPumpsInCurve
                    If CompositeNQsplit(i, NN) < 0 Then ZeroFlowFound = ZeroFlowFound + 1
                Next
            End If

            'set split values of any pump configured as a near toc pump to -1
            For i = 1 To NumPumpsInCurve
                If CompositeNQsplit(i, NN) < 0 Then
                    Qsplit(i, NN) = -1
                    'following code modified for case where no pumps have flow as well (composite shutoff point)
                ElseIf CompositeFlow(NN) = 0 Then
                    Qsplit(i, NN) = 1.0# / CDbl(NumPumpsInCurve - ZeroFlowFound)
                ElseIf NumPumpsInCurve - ZeroFlowFound = 1 Then
                    Qsplit(i, NN) = 1.0#
                Else
                    ' The split is each pump's share of the composite flow in graph units. For
                    ' pumps giving 30 and 10, the splits are 0.75 and 0.25.
                    Qsplit(i, NN) = CompositeNQsplit(i, NN) / FactorFlowToMDot(i) / CompositeFlow(NN)
                End If
                If LineWrk Then
                    'add individual data to listing
                    Header = Header & ",    " & CompositeNQsplit(i, NN).ToString & ", " & Qsplit(i, NN).ToString
                    If ShowCorrectedCurves Then
                        Header = Header & ", " & PumpStationInfo(PumpStationIndex(i)).PumpStationPipingdP.GetInterpolatedValue(CompositeNQsplit(i, NN), 1, True, False, 0).ToString
                    End If
                End If
            Next i

            If LineWrk Then
                'add reamaining data to listing
                Header = Header & ",    " & CompositeFlow(NN).ToString & ", " & CompositeHead(NN).ToString
                CurveExplanationString = CurveExplanationString & vbCrLf & Header
            End If
        Next NN
        ' Group 1 holds composite head against flow. Groups 2 to N+1 hold each pump's split
        ' against the same flow. This matches ResetNumYGroups(NumPumpsInCurve + 1). Points are
        ' added from the shutoff end down to zero dP.
        If ShowCorrectedCurves Then
            CompositePumpCurveDataMod.ClearAllXYData()
            For NN = LocalNumPointsInCompositePumpCurve To 0 Step -1
                CompositePumpCurveDataMod.AddXYData(CompositeFlow(NN), CompositeHead(NN), 1, 0, False)
                For i = 1 To NumPumpsInCurve
                    CompositePumpCurveDataMod.AddXYData(CompositeFlow(NN), Qsplit(i, NN), i + 1, -1, False)
                Next
            Next
        Else
            CompositePumpCurveData.ClearAllXYData()
            For NN = LocalNumPointsInCompositePumpCurve To 0 Step -1
                CompositePumpCurveData.AddXYData(CompositeFlow(NN), CompositeHead(NN), 1, 0, False)
                For i = 1 To NumPumpsInCurve
                    CompositePumpCurveData.AddXYData(CompositeFlow(NN), Qsplit(i, NN), i + 1, -1, False)
                Next
            Next
        End If
    End Sub
End Class
