' Fills the graph form's pump and control-valve lists and plots a bleed pump's curves.
' UpdatePumpListBox filters PumpData by the chosen curve type into one SortedDictionary keyed by
' pump number, which then feeds a single-select list, a checked list and a tree, so all three show
' the same pumps. The two list-sync routines update items in place by value key, keeping the
' user's selection and checks. SetupControlValveData must run before UpdateControlValveListBox,
' because it fills CVData and NumCVsThatControl and builds each valve's display text with its
' current flow.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enabled and disabled together with chk_PvSValveStateChanges in UpdateControlValveListBox.
    ''' </summary>
    Public WithEvents lbl_PvSValveStateChanges As System.Windows.Forms.Label
    Public WithEvents txt_PvSFlowEnd As System.Windows.Forms.TextBox
    Public WithEvents txt_PvSFlowStart As System.Windows.Forms.TextBox
    Public WithEvents cmb_PvSYUnits As AFTUnitComboBox

    ''' <summary>
    ''' Pumps with a DownstreamJctForTakeoffCalcs of 0, or below 0 but not -1, are left out
    ''' whichever curve type is chosen. Pump numbers must be unique, because SortedDictionary.Add
    ''' throws on a duplicate key.
    ''' </summary>
    Private Sub UpdatePumpListBox()

        If PumpData Is Nothing Then Exit Sub

        Dim i As Integer
        Dim TempList As New SortedDictionary(Of Integer, String)

        ' Element 0 of PumpData is never read, and pumps with no Number are skipped.
        For i = 1 To PumpData.Length - 1
            If PumpData(i).Number Is Nothing Then Continue For
            If cmb_PvSCurveType.SelectedIndex <> 3 Then
                ' If type isn't bleed pump, this includes single and composite pump curves
                ' Add the pump to the LB if the "upstream" junction of pump doesn't control any flow.
                If PumpData(i).DownstreamJctForTakeoffCalcs = -1 Then TempList.Add(CInt(PumpData(i).Number), PumpData(i).ListString)

            Else ' Bleed Pump
                ' If type is bleed pump, we need to ensure "downstream" junction of the pump does control flow.
                If PumpData(i).DownstreamJctForTakeoffCalcs > 0 Then
                    Dim Downstream_Jct_Index As Integer = JctIndexFromTag(PumpData(i).DownstreamJctForTakeoffCalcs)
                    ' The item text pairs the pump junction with its downstream junction, both
                    ' looked up by tag in JctObj, for example "pump / downstream junction".
                    TempList.Add(CInt(PumpData(i).Number), JctObj(JctIndexFromTag(CInt(PumpData(i).Number))).NumberAndName(True, 1, False) & "/" & JctObj(Downstream_Jct_Index).NumberAndName(True, 1, False))
                End If
            End If
        Next i

        ' We want to preserve the selected index if possible.
        Dim TempListIndex As Integer = lst_PvSSinglePumps.SelectedIndex

        ' The BindStart/BindEnd pair runs only when the list is still empty. Later refreshes rely
        ' on the BindEnd inside the sync routine.
        If lst_PvSSinglePumps.AFTList.Count = 0 Then
            lst_PvSSinglePumps.BindStart() : lst_PvSSinglePumps.BindEnd()
        End If
        UpdateAFTListBox(lst_PvSSinglePumps, TempList)

        If chklst_PvSMultiplePumps.AFTList.Count = 0 Then
            chklst_PvSMultiplePumps.BindStart() : chklst_PvSMultiplePumps.BindEnd()
        End If
        ' The flag is True only while the checked list is rebuilt. The check handler is then
        ' called once directly with Nothing for sender and event args, after all checks have been
        ' put back.
        suppressPvSMultiplePumpsCheck = True
        UpdateAFTCheckedListBox(chklst_PvSMultiplePumps, TempList)
        suppressPvSMultiplePumpsCheck = False
        chklst_PvSMultiplePumps_ItemCheck(Nothing, Nothing)

        ' Curve types 1 and 2 let the tree select several pumps. Types 0 and 3 allow one.
        If cmb_PvSCurveType.SelectedIndex > 0 And cmb_PvSCurveType.SelectedIndex < 3 Then
            tvw_PVSMultiPump.SelectMultiple = True
        Else
            tvw_PVSMultiPump.SelectMultiple = False
        End If
        ' The tree gets the same filtered list as both list boxes, and the list's pump selected, so
        ' all three stay in step.
        tvw_PVSMultiPump.AddPumps(TempList)
        ' The single list's selection was restored by UpdateAFTListBox, so the tree follows
        ' whatever pump stayed selected.
        tvw_PVSMultiPump.SelectedPumpTag = lst_PvSSinglePumps.AFTListSelectedValue

        tvw_PVSMultiPump.ResizeTree()

    End Sub

    ''' <summary>
    ''' Matches items by value rather than by position. For example, if the list holds 2, 5 and 7
    ''' and newlist holds 5, 7 and 9, then 5 and 7 are renamed, 9 is added and 2 is deleted. The
    ''' selected value is read first so it can be reselected after the changes.
    ''' </summary>
    Public Sub UpdateAFTListBox(ByVal lst As AFTListBox, ByVal newlist As SortedDictionary(Of Integer, String))
        ' This routine will redo listbox items and index items to match new list
        ' IE if item exists, change its name & its index. if item is new, add it, index it
        Dim val As Integer = lst.AFTListSelectedValue()
        Dim ItemsToRemove As New List(Of Integer)
        Dim IndexsToRemove As New List(Of Integer)
        Dim idx As Integer

        For Each Item As Integer In newlist.Keys
            idx = lst.AFTListGetIndex(Item)
            If idx > -1 Then ' exists
                lst.AFTListChangeNameText(idx, newlist(Item))
            Else ' new, so add
                lst.AFTListAdd(newlist(Item), Item)
            End If
        Next Item

        ' now remove any leftovers
        For idx = 0 To lst.Items.Count - 1
            ' Values to delete are gathered first and removed after this loop, so deleting cannot
            ' shift the indexes the loop is still walking.
            If newlist.ContainsKey(CInt(lst.Items(idx).value)) Then Continue For
            ItemsToRemove.Add(CInt(lst.Items(idx).value))
        Next idx
        ' In this loop idx holds an item value, not an index, so AFTDeleteItem receives the keys
        ' collected above.
        For Each idx In ItemsToRemove
            lst.AFTDeleteItem(idx)
        Next idx

        ' now reset sort order to avoid renaming sort
        lst.BindEnd()
        lst.AFTListSetSelectedItem(val, True)
    End Sub
    ''' <summary>
    ''' Works like UpdateAFTListBox but also keeps check marks. Checked values are recorded first,
    ''' then reapplied by value once items may have moved. New items start unchecked.
    ''' </summary>
    Public Sub UpdateAFTCheckedListBox(ByVal lst As AFTCheckedListBox, ByVal newlist As SortedDictionary(Of Integer, String))

        ' This routine will redo listbox items and index items to match new list
        ' IE if item exists, change its name & its index. if item is new, add it, index it

        ' first get current state
        Dim CheckedList As New List(Of Integer)
        Dim ItemsToRemove, IndexsToRemove As List(Of Integer)
        Dim idx As Integer
        ' Each checked entry is read as an AFTListItem, and its Value is the key used for
        ' matching.
        For Each AFTitem As AFTListItem In lst.CheckedItems
            CheckedList.Add(AFTitem.Value)
        Next AFTitem
        ItemsToRemove = New List(Of Integer)
        IndexsToRemove = New List(Of Integer)

        For Each val As Integer In newlist.Keys
            idx = lst.AFTListGetIndex(val)
            If idx > -1 Then ' exists
                lst.AFTListChangeNameText(idx, newlist(val))
            Else ' new, so add
                lst.AFTListAdd(newlist(val), val)
            End If
        Next val

        ' now remove any leftovers
        For idx = 0 To lst.Items.Count - 1
            If newlist.ContainsKey(CInt(lst.Items(idx).value)) Then Continue For
            ItemsToRemove.Add(CInt(lst.Items(idx).value))
        Next idx
        For Each idx In ItemsToRemove
            lst.AFTDeleteItem(idx)
        Next idx

        ' now reset sort order to avoid renaming sort
        lst.BindEnd()
        ' Every check is cleared before the saved values are reapplied, so no mark is left on a
        ' position that now holds a different item.
        Dim itemIndex As Integer
        For itemIndex = 0 To lst.Items.Count - 1
            lst.SetItemChecked(itemIndex, False)
        Next itemIndex
        For Each Item As Integer In CheckedList
            idx = lst.AFTListGetIndex(Item)
            ' A saved value whose item was deleted returns -1 and is skipped, so its check is
            ' dropped.
            If idx > -1 Then
                lst.SetItemChecked(idx, True)
            End If
        Next Item
    End Sub

    ''' <summary>
    ''' Reads CVData and NumCVsThatControl as SetupControlValveData left them. Every listed valve
    ''' starts checked, and the list starts with nothing selected.
    ''' </summary>
    Private Sub UpdateControlValveListBox()

        ' The valves listed in the graph data form are
        ' specifically those valves that
        '   * Actually control
        '   * Are NOT of type TCV
        ' All indexes here are counters, not tags
        Dim i As Integer
        With chklst_PvSControlValves
            .BindStart()
            For i = 1 To NumCVsThatControl
                .AFTListAdd(CVData(i).ListString, CInt(CVData(i).Number))
            Next i
            .BindEnd()
            For i = 1 To NumCVsThatControl
                .SetItemChecked(.AFTListGetIndex(CVData(i).ListString), True)
            Next i
            .SelectedItems.Clear()
            .SelectedIndex = -1
        End With

        ' With no valves listed, both control-valve panels are disabled.
        If chklst_PvSControlValves.Items.Count = 0 Then
            pnl_PVSControlValves.Enabled = False
            pnl_PvSControlValvesDDLeft.Enabled = False
        Else
            pnl_PVSControlValves.Enabled = True
            pnl_PvSControlValvesDDLeft.Enabled = True
        End If

        ' If component counts are missing, the state-change checkbox and label keep their current
        ' Enabled state.
        If ComponentData.NumberOfComponentTypes Is Nothing Then Exit Sub
        ' The state-change option needs a nonzero count for component type 10 or 21, and at least
        ' one listed valve.
        If (ComponentData.NumberOfComponentTypes(10) > 0 Or ComponentData.NumberOfComponentTypes(21) > 0) And chklst_PvSControlValves.Items.Count > 0 Then
            chk_PvSValveStateChanges.Enabled = True
            lbl_PvSValveStateChanges.Enabled = True
        Else
            chk_PvSValveStateChanges.Enabled = False
            lbl_PvSValveStateChanges.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' NumCVsThatControl is reset first, so a model with no type-9 components leaves it at 0.
    ''' CVData is sized to the type-9 count, with index 0 unused.
    ''' </summary>
    Friend Sub SetupControlValveData()

        ' Get CV counters that control flow
        NumCVsThatControl = 0
        If ComponentData.NumberOfComponentTypes(9) = 0 Then Exit Sub
        ReDim CVData(ComponentData.NumberOfComponentTypes(9))
        Dim i As Integer
        Dim JctIndex As Integer
        Dim CVInListBox(ComponentData.NumberOfComponentTypes(9)) As Integer
        For i = 1 To ComponentData.NumberOfComponentTypes(9)
            With JctControlValve(i)
                ' A valve is kept only if its ValveType is not 3, nothing closes it, and its
                ' SpecialCondition is 0.
                If .JControlValve.ValveType <> 3 And String.IsNullOrEmpty(.JctClosedBy) And .SpecialCondition = 0 Then
                    NumCVsThatControl += 1
                    CVInListBox(NumCVsThatControl) = .Number
                End If
            End With
        Next i

        If NumCVsThatControl = 0 Then Exit Sub
        ' Trims the array to the filled entries. For example, 5 type-9 valves with 3 kept leaves
        ' indexes 0 to 3 for the sort.
        ReDim Preserve CVInListBox(NumCVsThatControl)
        Call CommonSort.Sort_Integer_Array(CVInListBox, NumCVsThatControl)

        ' CVData is filled in sorted order, so its counter i matches the list order used by
        ' UpdateControlValveListBox.
        For i = 1 To NumCVsThatControl
            JctIndex = JctIndexFromTag(CVInListBox(i))
            With JctObj(JctIndex)
                CVData(i).Number = ToSTR(CVInListBox(i))
                CVData(i).JctName = .Name
            End With
        Next i

        Call UpdateControlValveFlowData()

    End Sub
    ''' <summary>
    ''' Flow type index 0 requests output variable 30 and index 1 requests 29. The unit is taken
    ''' from the X-units combo, or from preferred units 4 or 5 when nothing is selected. For any
    ''' other index no call is made, so Flows stays 0 from its allocation.
    ''' </summary>
    Private Sub UpdateControlValveFlowData()

        Dim CVIndex As Integer
        Dim CVJct As Integer
        Dim UnitString As String
        Dim frmt As Single
        ' Sized to the largest junction index, because results are stored and read back at the
        ' valve's junction index CVJct.
        Dim Flows(GlobalDeclarations.MaxJctIndex) As Double

        For CVIndex = 1 To NumCVsThatControl
            CVJct = JctIndexFromTag(CInt(CVData(CVIndex).Number))
            With JctObj(CVJct).JControlValve
                Select Case cmb_PVSFlowType.SelectedIndex
                    Case 0
                        If cmb_PvSXUnits.SelectedIndex >= 0 Then
                            UnitString = cmb_PvSXUnits.AFTListSelectedNameText()
                        Else
                            UnitString = ComponentData.ParameterData.PreferredUnits(4)
                        End If
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            GetJctOutputVars(Flows, 30, UnitString, CVJct, True, -1, False, 3, True)
                        Else
                            ' Transient results come from the output file, which is opened and
                            ' closed around each valve's read, and the call passes 0 where the
                            ' steady case passes -1.
                            TransOutFile.OpenFile(False, -1, False)
                            GetJctOutputVars(Flows, 30, UnitString, CVJct, True, 0, False, 3, True)
                            TransOutFile.CloseFile(False)
                        End If
                    Case 1
                        If cmb_PvSXUnits.SelectedIndex >= 0 Then
                            UnitString = cmb_PvSXUnits.AFTListSelectedNameText()
                        Else
                            UnitString = ComponentData.ParameterData.PreferredUnits(5)
                        End If
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            GetJctOutputVars(Flows, 29, UnitString, CVJct, True, -1, False, 3, True)
                        Else
                            TransOutFile.OpenFile(False, -1, False)
                            GetJctOutputVars(Flows, 29, UnitString, CVJct, True, 0, False, 3, True)
                            TransOutFile.CloseFile(False)
                        End If
                End Select
                frmt = CSng(Flows(CVJct))
                CVData(CVIndex).Flow = FormattedNumber(frmt, frmt, frmt, 6)
                CVData(CVIndex).FlowUnits = UnitString
                ' For example, number 12, name "CV A", flow 3.5 and units gpm give "12  CV A  (3.5
                ' gpm)".
                CVData(CVIndex).ListString = CVData(CVIndex).Number & "  " & CVData(CVIndex).JctName & "  (" & CVData(CVIndex).Flow & " " & CVData(CVIndex).FlowUnits & ")"
            End With
        Next CVIndex

    End Sub

    ''' <summary>
    ''' Series are added in a fixed order: shutoff 0, design flow 1, design head 2, system start 3
    ''' and system end 4. The MSPRecords entries below refer to series 3 and 4 by these positions.
    ''' ErrorFlag is set False only after everything is plotted.
    ''' </summary>
    Private Sub DrawSinglePumpMultiStage(ByRef ErrorFlag As Boolean)

        Dim pumpTag As Integer = lst_PvSSinglePumps.AFTListSelectedValue
        ' The flow range and point count are read from the form's text boxes and combo, and the
        ' count is parsed from the combo's display text.
        Dim graphMinFlow_sng As Single = CommonNumbers.CSingle(txt_PvSFlowStart.Text, False, False)
        Dim graphMaxFlow_sng As Single = CommonNumbers.CSingle(txt_PvSFlowEnd.Text, False, False)
        Dim graphPointNum_int As Integer = CInt(cmb_PvSDataPoints.AFTListSelectedNameText())
        Dim XType_E As FlowTypeEnum
        Dim XUnit_str As String
        Dim YType_E As PressureTypeEnum
        Dim YUnit_str As String

        ' Index 0 means volumetric flow and HGL. Any other index means mass flow and pressure.
        If cmb_PVSFlowType.SelectedIndex = 0 Then XType_E = FlowTypeEnum.TYPE_VOLFLOW Else XType_E = FlowTypeEnum.TYPE_MASSFLOW
        XUnit_str = cmb_PvSXUnits.AFTListSelectedNameText()
        If cmb_PvSPressureType.SelectedIndex = 0 Then YType_E = PressureTypeEnum.TYPE_HGL Else YType_E = PressureTypeEnum.TYPE_PRESSURE
        YUnit_str = cmb_PvSYUnits.AFTListSelectedNameText()

        ' Sets 0 to 2 of the result are whole curves, and set 3 holds the system line's start and
        ' end points.
        Dim bleedPumpCurve = GetBleedPumpCurves(pumpTag, graphMinFlow_sng, graphMaxFlow_sng, graphPointNum_int, XType_E, XUnit_str, YType_E, YUnit_str)

        ' Plot  shutoff curve
        Dim ShutoffSeries = FORMGraph.GraphSeriesSwiftNew
        Dim ShutoffPoints = bleedPumpCurve(0)
        For Each ptf In ShutoffPoints
            FORMGraph.GraphSeriesAddPoint(ShutoffSeries, ptf.X, ptf.Y, True)
        Next ptf
        FORMGraph.GRA_Data.Series.Add(ShutoffSeries)

        ' ' Plot design flow point
        Dim DesignFlow_point4Series = FORMGraph.GraphSeriesSwiftNew
        Dim DesignFlow_point4Curve = bleedPumpCurve(1)
        For Each ptf In DesignFlow_point4Curve
            FORMGraph.GraphSeriesAddPoint(DesignFlow_point4Series, ptf.X, ptf.Y, True)
        Next ptf
        FORMGraph.GRA_Data.Series.Add(DesignFlow_point4Series)

        ' ' Plot reference system curve
        Dim DesignHeadSeries = FORMGraph.GraphSeriesSwiftNew
        Dim DesignCurve = bleedPumpCurve(2)
        For Each ptf In DesignCurve
            FORMGraph.GraphSeriesAddPoint(DesignHeadSeries, ptf.X, ptf.Y, True)
        Next ptf
        FORMGraph.GRA_Data.Series.Add(DesignHeadSeries)

        '   Setup MSPRecords
        FORMGraph.MSPRecords.Clear()

        ' ' Plot MSP for system curve
        Dim SystemStartSeries = FORMGraph.GraphSeriesSwiftNew
        ' MSPRecords was cleared just above, so only the two system points recorded here remain in
        ' it.
        Dim SystemStartPoint = bleedPumpCurve(3)(0)
        FORMGraph.GraphSeriesAddPoint(SystemStartSeries, SystemStartPoint.X, SystemStartPoint.Y, True)
        FORMGraph.GRA_Data.Series.Add(SystemStartSeries)
        '       Add this to MSPRecords
        FORMGraph.MSPRecords.Add(New Graph_UC.SeriesAndPointIndex(3, 0, SystemStartPoint.Y))

        ' Same for system line end point
        Dim SystemEndSeries = FORMGraph.GraphSeriesSwiftNew
        Dim SystemEndPoint = bleedPumpCurve(3)(1)
        FORMGraph.GraphSeriesAddPoint(SystemEndSeries, SystemEndPoint.X, SystemEndPoint.Y, True)
        FORMGraph.GRA_Data.Series.Add(SystemEndSeries)
        '       Add this to MSPRecords
        FORMGraph.MSPRecords.Add(New Graph_UC.SeriesAndPointIndex(4, 0, SystemEndPoint.Y))

        ErrorFlag = False

    End Sub

End Class
