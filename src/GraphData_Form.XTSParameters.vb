' Fills and reacts to the graph-selection controls for transient XTS graphs, forces, gradelines on
' a path and solution results, and converts list, check-list and group selections into pipe tag
' arrays and lists. Choosing an XTS object type reloads the object list, both Y parameter combos
' and the parameter tree. Choosing a Y parameter then reloads its units combo. CalcNumPlots counts
' plots according to mFormUsageType, and Show_SelectedSolutions builds one chart series per
' checked parameter. The handlers share the form's Dirty flags and DirtySet and end with
' ValidateMe. Option Compare Text makes string comparisons here, such as the Tag check,
' case-insensitive.
Option Compare Text

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    'clear flags when an OK is pressed.
    'Style flags should only be set when one of the Graph style buttons is clicked


    Public WithEvents cmb_SolutionsYUnits As AFTUnitComboBox
    ''' <summary>
    ''' Caption above the XTS object list; each type change sets it to the selected object type's
    ''' text followed by a colon.
    ''' </summary>
    Public WithEvents lbl_XTSObjects As System.Windows.Forms.Label
    ''' <summary>
    ''' Grid of force rows; when the form graphs waterhammer forces, CalcNumPlots uses the count of
    ''' its selected items as the plot count.
    ''' </summary>
    Public WithEvents GRD_ForcesGraphData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Checked output parameters for the solution graph; Show_SelectedSolutions adds one chart
    ''' series per checked entry.
    ''' </summary>
    Public WithEvents chklst_SolutionsParameters As AFTCheckedListBox
    ''' <summary>
    ''' Checked pipes or junctions, held by tag, for the solution graph; each checked entry becomes
    ''' one X position in every series.
    ''' </summary>
    Public WithEvents chklst_SolutionsComponents As AFTCheckedListBox


#Region "Transient System XTS Graph Data Controls"

    ''' <summary>
    ''' Shared handler for both Y parameter combos: a sender of cmb_XTSParameterY refreshes
    ''' cmb_XTSYUnits, and any other sender refreshes the second-axis pair. It looks up the selected
    ''' parameter's OutputParameter in the table for the selected object type and derives a
    ''' preferred unit abbreviation from its unit type. It then reloads the units combo and
    ''' revalidates. The type-change handler also calls it directly, with Nothing as event args.
    ''' </summary>
    Private Sub cmb_XTSParameterY_SelectedIndexChanged(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim bChange As Boolean
        Dim TempUnitAbbrev As String
        Dim iListIndex As Integer
        Dim iValue As Integer
        Dim iParameterType As Integer
        Dim OutputParam As OutputParameter
        Dim cmb As AFTComboBox
        Dim cmbUnits As AFTUnitComboBox
        Dim PreferredUnitAbbrev As String
        Dim objtype As ComponentData.objtypesEnum

        If Sender Is cmb_XTSParameterY Then
            cmb = cmb_XTSParameterY
            cmbUnits = cmb_XTSYUnits
        Else
            cmb = cmb_XTSParameterY2
            cmbUnits = cmb_XTSY2Units
        End If

        ' With no object type chosen there is no output table to look in, so nothing is refreshed
        ' or marked dirty.
        If cmb_XTSTypes.SelectedIndex < 0 Then Exit Sub

        'add the selected parameter to the tree
        objtype = CInt(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value)

        ' Negative type values return here, before any dirty flag is raised.
        If objtype < 0 Then Exit Sub

        ' These four flags are raised for both a real parameter and the (none) entry, since both
        ' paths below pass this point.
        DirtyLeftTitle = True
        DirtyLegend = True
        DirtyGraphTitle = True
        DirtyYAxis = True

        ' Captured before the units combo is reloaded, so the previously shown unit text can be
        ' handed to Change_ComboBox_ListIndex after the reload.
        TempUnitAbbrev = cmbUnits.Text

        With cmb
            If .SelectedIndex < 0 Then Exit Sub
            ' -1 is the value of the "(none)" entry inserted into the second Y combo. The units
            ' combo gets a BindStart/BindEnd pair with nothing loaded between them, and the
            ' routine exits without setting DirtySet or calling ValidateMe.
            If .AFTListSelectedValue = -1 Then
                cmbUnits.BindStart()
                cmbUnits.BindEnd()
                Exit Sub
            Else
                ' The item's Value indexes the per-type OutputParameter table; for example, value
                ' 3 on the pipe type reads PipeTransOutputParams(3).
                iParameterType = CInt(cmb.Items(.SelectedIndex).Value)
                ' Six transient object types are mapped. Pumps, valves, heat exchangers and tanks
                ' read their ...TransSumOutputParams tables, while pipes and junctions read
                ' ...TransOutputParams.
                Select Case objtype
                    Case ComponentData.objtypesEnum.objtypePipeTransient
                        OutputParam = PipeTransOutputParams(iParameterType)

                    Case ComponentData.objtypesEnum.objtypeJctTransient
                        OutputParam = JctTransOutputParams(iParameterType)

                    Case ComponentData.objtypesEnum.objtypePumpTransient
                        OutputParam = PumpTransSumOutputParams(iParameterType)

                    Case ComponentData.objtypesEnum.objtypeValveTransient
                        OutputParam = ValveTransSumOutputParams(iParameterType)

                    Case ComponentData.objtypesEnum.objtypeHexTransient
                        OutputParam = HexTransSumOutputParams(iParameterType)

                    Case ComponentData.objtypesEnum.objtypeTankTransient
                        OutputParam = TankTransSumOutputParams(iParameterType)

                End Select

                iValue = OutputParam.UnitType
                ' A negative UnitType marks a parameter without units, so "None" is passed as the
                ' preferred unit.
                If (iValue >= 0) Then
                    PreferredUnitAbbrev = ComponentData.ParameterData.PreferredUnits(iValue)
                Else
                    PreferredUnitAbbrev = "None"
                End If
            End If

            ' The units combo is refilled for this object type and parameter, and the earlier unit
            ' text is then looked up in the new list.
            LoadOutputUnitsCombo(cmbUnits, objtype, iParameterType, PreferredUnitAbbrev)
            bChange = CommonControls.Change_ComboBox_ListIndex(cmbUnits, TempUnitAbbrev, False, False, False)
        End With
        ' The OutputParameter reference is dropped once its unit type has been read.
        OutputParam = Nothing
        DirtySet = True

        ValidateMe()

    End Sub

    ''' <summary>
    ''' Runs when the XTS object type changes. It reloads the object list, resets the parameter
    ''' filter, empties the parameter tree, refills both Y combos, runs the Y handler for each
    ''' combo, and finally records the handled index in the combo's Tag. The order matters because
    ''' LoadXTSParameters reads the freshly loaded cmb_XTSParameterY items.
    ''' </summary>
    Private Sub LST_TransientXTSTypes_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim iIndex As Integer
        Dim iTypeSelect As Integer
        Dim [cType] As ComponentData.objtypesEnum
        Dim cName As String

        With cmb_XTSTypes
            ' Tag holds the last processed index as text, so reselecting the same type returns
            ' before any list is rebuilt.
            If .Tag = CommonStrings.ToSTR(.SelectedIndex) Then Exit Sub
        End With

        If Not (cmb_XTSTypes.SelectedIndex < 0) Then
            [cType] = CInt(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value)

            If [cType] < 0 Then Exit Sub

            ' The object list is reloaded first, so it matches the new type before the label and
            ' parameter lists change.
            LoadTransientObjects()
            cName = GetObjectTypeText([cType])
            lbl_XTSObjects.Text = cName & ":"

            ' An unset filter (-1) defaults to 0; indexes 0 and 1 are written back unchanged.
            iTypeSelect = cmb_XTSParameterFilter.SelectedIndex()
            If iTypeSelect >= 0 Then
                Select Case iTypeSelect
                    Case 0
                        cmb_XTSParameterFilter.SelectedIndex = 0
                    Case 1
                        cmb_XTSParameterFilter.SelectedIndex = 1
                End Select
            Else
                cmb_XTSParameterFilter.SelectedIndex = 0
            End If
        End If

        ' The loop walks backward and stops at 1, so the first root node survives and a removal
        ' never shifts an index still to be visited; the kept root's children are then cleared.
        For iIndex = tvw_XTSParameters.tvw_Params.Nodes.Count - 1 To 1 Step -1
            tvw_XTSParameters.tvw_Params.Nodes.RemoveAt(iIndex)
        Next
        tvw_XTSParameters.tvw_Params.Nodes(0).Nodes.Clear()
        tvw_XTSParameters.ResizeTree()

        ' Both Y combos are filled for the same type. Only the second gets a "(none)" entry with
        ' value -1, selected at once, so a second axis is optional.
        LoadOutputParametersIntoList(cmb_XTSParameterY, [cType], True, False)
        LoadOutputParametersIntoList(cmb_XTSParameterY2, [cType], True, False)

        cmb_XTSParameterY2.AFTList.Insert(0, New AFTListItem("(none)", -1))
        cmb_XTSParameterY2.AFTListSetSelectedItem(-1, True)

        ' The tree's parameters are built from the first Y combo's items, so this call must follow
        ' LoadOutputParametersIntoList.
        LoadXTSParameters(cmb_XTSParameterY)
        ' After the first item is selected, the handler is called explicitly for each combo so
        ' both units combos are refreshed from their own selection. The second call takes the Y2
        ' branch because cmb_XTSParameterY2 is passed as sender.
        If cmb_XTSParameterY.Items.Count > 0 Then
            cmb_XTSParameterY.SelectedIndex = 0
            cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY, Nothing)
            cmb_XTSParameterY_SelectedIndexChanged(cmb_XTSParameterY2, Nothing)
        End If

        ' The index is recorded only after all reloads, so an early exit above leaves the old Tag
        ' and the type is processed again on its next selection.
        With cmb_XTSTypes
            .Tag = CommonStrings.ToSTR(.SelectedIndex)
        End With

        DirtySet = True
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Rebuilds the XTS parameter tree from the items of cmb, chooses a default parameter for the
    ''' root nodes, and loads the selectable units for every parameter row. It does nothing while no
    ''' object type is selected.
    ''' </summary>
    Public Sub LoadXTSParameters(ByVal cmb As AFTComboBox)
        Dim iUnitKey As Integer
        Dim iValue As Integer
        Dim iType As Integer
        ' -1 means no default has been chosen yet; the loop below fills it in.
        Dim iDefaultParameter As Integer = -1
        Dim [cType] As ComponentData.objtypesEnum
        Dim sName As String
        Dim OutputParam As OutputParameter
        Dim PreferredUnitAbbrev As String

        Dim UnitsDict As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        If cmb_XTSTypes.SelectedIndex = -1 Then Exit Sub
        [cType] = CInt(cmb_XTSTypes.Items(cmb_XTSTypes.SelectedIndex).Value)

        tvw_XTSParameters.ParametersClear()

        ' Each combo item's Value indexes the output table of the current type, and every item is
        ' added to the tree with its name, value and unit type.
        For Each cmbItem As AFTListItem In cmb.Items
            Select Case [cType]
                Case ComponentData.objtypesEnum.objtypePipeTransient
                    OutputParam = PipeTransOutputParams(cmbItem.Value)
                    Select Case cmbItem.Value
                        ' For pipes the default follows a fixed preference: transient_head first,
                        ' then flow_avg_this_step, then press_diff_avg_this_step, then velocity,
                        ' and otherwise the first other item seen. Each of the four checks only
                        ' the ones ranked above it, so combo order does not matter. For example,
                        ' velocity then transient_head yields transient_head, and velocity then
                        ' press_diff yields press_diff.
                        Case PipeOutputs.flow_avg_this_step, PipeOutputs.press_diff_avg_this_step, PipeOutputs.transient_head, PipeOutputs.velocity
                            If cmbItem.Value = PipeOutputs.transient_head Then iDefaultParameter = cmbItem.Value
                            If cmbItem.Value = PipeOutputs.flow_avg_this_step Then
                                If iDefaultParameter <> PipeOutputs.transient_head Then iDefaultParameter = cmbItem.Value
                            End If

                            If cmbItem.Value = PipeOutputs.press_diff_avg_this_step Then
                                If iDefaultParameter <> PipeOutputs.transient_head Then _
                                    If iDefaultParameter <> PipeOutputs.flow_avg_this_step Then iDefaultParameter = cmbItem.Value
                            End If

                            If cmbItem.Value = PipeOutputs.velocity Then
                                If iDefaultParameter <> PipeOutputs.transient_head Then _
                                    If iDefaultParameter <> PipeOutputs.flow_avg_this_step Then _
                                        If iDefaultParameter <> PipeOutputs.press_diff_avg_this_step Then iDefaultParameter = cmbItem.Value
                            End If

                        Case Else
                            If iDefaultParameter = -1 Then iDefaultParameter = cmbItem.Value
                    End Select

                Case ComponentData.objtypesEnum.objtypeJctTransient
                    OutputParam = JctTransOutputParams(cmbItem.Value)
                    ' Junctions, valves, heat exchangers and tanks take the ID of the first item's
                    ' OutputParameter as the default.
                    If iDefaultParameter = -1 Then iDefaultParameter = OutputParam.ID

                Case ComponentData.objtypesEnum.objtypePumpTransient
                    OutputParam = PumpTransSumOutputParams(cmbItem.Value)
                    Select Case cmbItem.Value
                        ' transient_NPSHa always becomes the pump default, replacing whatever item
                        ' came first.
                        Case PumpSummaryOutputs.transient_NPSHa
                            iDefaultParameter = cmbItem.Value

                        Case Else
                            If iDefaultParameter = -1 Then iDefaultParameter = cmbItem.Value
                    End Select

                Case ComponentData.objtypesEnum.objtypeValveTransient
                    OutputParam = ValveTransSumOutputParams(cmbItem.Value)
                    If iDefaultParameter = -1 Then iDefaultParameter = OutputParam.ID

                Case ComponentData.objtypesEnum.objtypeHexTransient
                    OutputParam = HexTransSumOutputParams(cmbItem.Value)
                    If iDefaultParameter = -1 Then iDefaultParameter = OutputParam.ID

                Case ComponentData.objtypesEnum.objtypeTankTransient
                    OutputParam = TankTransSumOutputParams(cmbItem.Value)
                    If iDefaultParameter = -1 Then iDefaultParameter = OutputParam.ID
            End Select

            iValue = OutputParam.UnitType
            sName = cmbItem.Name
            tvw_XTSParameters.ParametersAdd(sName, cmbItem.Value, iValue)
        Next cmbItem
        ' Every root node and its first child receive the chosen default; with no items in cmb the
        ' value stays -1.
        For Each row As DevExpress.XtraTreeList.Nodes.TreeListNode In tvw_XTSParameters.tvw_Params.Nodes

            row.SetValue(tvw_XTSParameters.clParameter, iDefaultParameter)

            If row.Nodes.Count > 0 Then
                row.Nodes(0).SetValue(tvw_XTSParameters.clParameter, iDefaultParameter)
            End If
        Next

        tvw_XTSParameters.AFTDefaultParameter = iDefaultParameter

        ' Units are rebuilt from the tree's ParametersAndUnits table, whose column 1 holds the
        ' parameter value; rows holding -1 there get no units.
        tvw_XTSParameters.UnitsClear()
        'add the units for each pipe
        For Each drow As System.Data.DataRow In tvw_XTSParameters.ParametersAndUnits.Tables(0).Rows
            ' Any exception in a row is swallowed, so that row gets no units while the remaining
            ' rows still load.
            Try
                If drow.Item(1) > -1 Then
                    Select Case [cType]
                        Case ComponentData.objtypesEnum.objtypePipeTransient
                            iType = PipeTransOutputParams(drow.Item(1)).UnitType
                        Case ComponentData.objtypesEnum.objtypeJctTransient
                            iType = JctTransOutputParams(drow.Item(1)).UnitType
                        Case ComponentData.objtypesEnum.objtypePumpTransient
                            iType = PumpTransSumOutputParams(drow.Item(1)).UnitType
                        Case ComponentData.objtypesEnum.objtypeValveTransient
                            iType = ValveTransSumOutputParams(drow.Item(1)).UnitType
                        Case ComponentData.objtypesEnum.objtypeHexTransient
                            iType = HexTransSumOutputParams(drow.Item(1)).UnitType
                        Case ComponentData.objtypesEnum.objtypeTankTransient
                            iType = TankTransSumOutputParams(drow.Item(1)).UnitType
                    End Select
                    If iType >= 0 Then
                        PreferredUnitAbbrev = ComponentData.ParameterData.PreferredUnits(iType)
                    Else
                        PreferredUnitAbbrev = "None"
                    End If

                    ' A parameter with UnitType -1 gets an emptied dictionary, so no units are
                    ' added for it; otherwise the dictionary is replaced by the units of that
                    ' type.
                    Select Case [cType]
                        Case ComponentData.objtypesEnum.objtypePipeTransient
                            If PipeTransOutputParams(drow.Item(1)).UnitType = -1 Then
                                UnitsDict.Clear()
                            Else
                                UnitsDict = Units_Mod.LoadUnitsInDictionary(PipeTransOutputParams(drow.Item(1)).UnitType)
                            End If

                        Case ComponentData.objtypesEnum.objtypeJctTransient
                            If JctTransOutputParams(drow.Item(1)).UnitType = -1 Then
                                UnitsDict.Clear()
                            Else
                                UnitsDict = Units_Mod.LoadUnitsInDictionary(JctTransOutputParams(drow.Item(1)).UnitType)
                            End If
                        Case ComponentData.objtypesEnum.objtypePumpTransient
                            If PumpTransSumOutputParams(drow.Item(1)).UnitType = -1 Then
                                UnitsDict.Clear()
                            Else
                                UnitsDict = Units_Mod.LoadUnitsInDictionary(PumpTransSumOutputParams(drow.Item(1)).UnitType)
                            End If
                        Case ComponentData.objtypesEnum.objtypeValveTransient
                            If ValveTransSumOutputParams(drow.Item(1)).UnitType = -1 Then
                                UnitsDict.Clear()
                            Else
                                UnitsDict = Units_Mod.LoadUnitsInDictionary(ValveTransSumOutputParams(drow.Item(1)).UnitType)
                            End If
                        Case ComponentData.objtypesEnum.objtypeHexTransient
                            If HexTransSumOutputParams(drow.Item(1)).UnitType = -1 Then
                                UnitsDict.Clear()
                            Else
                                UnitsDict = Units_Mod.LoadUnitsInDictionary(HexTransSumOutputParams(drow.Item(1)).UnitType)
                            End If
                        Case ComponentData.objtypesEnum.objtypeTankTransient
                            If TankTransSumOutputParams(drow.Item(1)).UnitType = -1 Then
                                UnitsDict.Clear()
                            Else
                                UnitsDict = Units_Mod.LoadUnitsInDictionary(TankTransSumOutputParams(drow.Item(1)).UnitType)
                            End If
                    End Select
                    ' Each unit is added with its dictionary key and the parameter's unit type
                    ' iType.
                    For Each iUnitKey In UnitsDict.Keys
                        tvw_XTSParameters.UnitsAdd(UnitsDict.Item(iUnitKey), iUnitKey, iType)
                    Next
                End If
            Catch ex As Exception
            End Try
        Next drow

        ' Transient XTS graphs turn on design alerts and turn off the maximum, minimum and
        ' steady-state options; CheckUnits runs only after all units are loaded.
        tvw_XTSParameters.AFTShowMaximum = False
        tvw_XTSParameters.AFTShowMinimum = False
        tvw_XTSParameters.AFTShowSteadyState = False
        tvw_XTSParameters.AFTShowDesignAlerts = True
        tvw_XTSParameters.CheckUnits()

    End Sub


#End Region
#Region "Forces Data"

    ''' <summary>
    ''' Selects every item of the list by index, from first to last.
    ''' </summary>
    Private Sub SelectAll(ByRef List1 As AFTListBox)
        Dim i As Integer

        With List1
            For i = 0 To .Items.Count - 1
                .SetSelected(i, True)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Returns how many plots the current form usage will produce, and 0 for any usage not listed.
    ''' ErrorFlag is cleared on entry; only the gradeline case hands it to another routine.
    ''' </summary>
    Private Function CalcNumPlots(ByRef ErrorFlag As Boolean) As Integer
        ErrorFlag = False
        CalcNumPlots = 0

        Select Case mFormUsageType
            Case formusageEnum.formusageTransientWHPipeData
                CalcNumPlots = lst_TransientPipeSections.Items.Count
            Case formusageEnum.formusageTransientWHJctData
                CalcNumPlots = lst_TransientJunctions.Items.Count

            Case formusageEnum.formusageGraphProfile
                ' ErrorFlag was cleared at entry, so profile graphs report 10 plots here.
                If ErrorFlag Then
                    CalcNumPlots = 0
                Else
                    CalcNumPlots = 10
                End If

            ' The transient gradeline routine runs first, and NumGradelinePlots is read only when
            ' it leaves ErrorFlag unset.
            Case formusageEnum.formusageGraphGradeline
                'get the number of plots
                Show_TransientGradelineOnPath(ErrorFlag, True)
                If ErrorFlag Then
                    CalcNumPlots = 0
                Else
                    CalcNumPlots = FORMGraph.GraphGrTransObj.NumGradelinePlots
                End If

            Case formusageEnum.formusageTransientXTSData
                ' XTS graphs plot one series per checked object.
                CalcNumPlots = chklst_XTSObjects.CheckedItems.Count

            Case formusageEnum.formusageTransientWHForceData
                CalcNumPlots = CommonControls.NumberOfSelectedItemsInGrid(GRD_ForcesGraphData, 0)

        End Select
    End Function

#End Region
#Region "Forces and Gradelines on Path"

    ''' <summary>
    ''' Fills a 1-based array with the pipe numbers of the selected items, leaving index 0 unused;
    ''' item values are indexes into PipeObj. For example, two selected items give
    ''' SelectedPipeTags(0..2) with entries at 1 and 2.
    ''' </summary>
    Private Sub GetPipeArrayFromList(ByRef List1 As AFTListBox, ByRef SelectedPipeTags() As Integer, ByRef NumPipes As Integer)
        Dim i As Integer
        Dim PipeIndex As Integer
        Dim iValue As Integer

        NumPipes = List1.SelectedItems.Count
        ReDim SelectedPipeTags(NumPipes)

        With List1
            PipeIndex = 0
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    PipeIndex = PipeIndex + 1
                    iValue = CInt(List1.Items(i).Value)
                    SelectedPipeTags(PipeIndex) = PipeObj(iValue).Number
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Checked-list version: item values are stored as they are, without the PipeObj lookup, and
    ''' the array grows by one per checked item, starting at index 1. Indeterminate items count as
    ''' unchecked. NumPipes is recomputed from the array length, so three checked items give length
    ''' 4 and NumPipes 3.
    ''' </summary>
    Private Sub GetPipeArrayFromList(ByRef List1 As AFTCheckedListBox, ByRef SelectedPipeTags() As Integer, ByRef NumPipes As Integer)
        Dim i As Integer
        Dim PipeIndex As Integer

        PipeIndex = 1
        NumPipes = List1.CheckedItems.Count

        'check to see which items in the listbox are checked
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemCheckState(i) = CheckState.Indeterminate Or List1.GetItemCheckState(i) = CheckState.Unchecked Then
                'do nothing
            Else
                ReDim Preserve SelectedPipeTags(PipeIndex)
                SelectedPipeTags(PipeIndex) = CInt(List1.Items(i).Value)
                PipeIndex = PipeIndex + 1
            End If
        Next
        NumPipes = SelectedPipeTags.Length - 1
    End Sub

    ''' <summary>
    ''' Appends the values of fully checked items to SelectedPipeTags without clearing it first, so
    ''' the caller must pass an empty list; indeterminate items are skipped.
    ''' </summary>
    Private Sub GetPipeListFromList(ByRef List1 As AFTCheckedListBox, ByRef SelectedPipeTags As List(Of Integer))
        Dim i As Integer

        For i = 0 To List1.Items.Count - 1
            If List1.GetItemCheckState(i) = CheckState.Indeterminate Or List1.GetItemCheckState(i) = CheckState.Unchecked Then
                'do nothing
            Else
                SelectedPipeTags.Add(CInt(List1.Items(i).Value))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the list, then adds the pipe numbers of the selected items, looking each value up in
    ''' PipeObj as the array version does.
    ''' </summary>
    Private Sub GetPipeListFromList(ByRef List1 As AFTListBox, ByRef SelectedPipeTags As List(Of Integer))
        Dim i As Integer
        Dim iValue As Integer
        Dim PipeTag As Integer

        SelectedPipeTags.Clear()
        With List1
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    iValue = CInt(List1.Items(i).Value)
                    PipeTag = PipeObj(iValue).Number
                    SelectedPipeTags.Add(PipeTag)
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Copies a group's pipe tags into a 1-based array, keeping only tags that PipeIndexFromTag
    ''' still resolves above 0. The array is sized to the group count and then trimmed to the kept
    ''' count. For example, three tags whose second no longer resolves yield NumPipes 2, with the
    ''' first and third tags at indexes 1 and 2. With no valid tags the array becomes Nothing and
    ''' NumPipes 0.
    ''' </summary>
    Private Sub GetPipeTagsFromGroup(ByRef group1 As Group_Cls, ByRef SelectedPipeTags() As Integer, ByRef NumPipes As Integer)
        Dim i As Integer

        NumPipes = 0

        With group1
            If .NumPipes > 0 Then
                ReDim SelectedPipeTags(.NumPipes)

                For i = 1 To .NumPipes
                    'check to see if pipe tag is still valid
                    If Workspace_Mod.PipeIndexFromTag(.PipeTag(i)) > 0 Then
                        NumPipes = NumPipes + 1
                        SelectedPipeTags(NumPipes) = .PipeTag(i)
                    End If
                Next i

                If NumPipes > 0 Then
                    ReDim Preserve SelectedPipeTags(NumPipes)
                Else
                    SelectedPipeTags = Nothing
                End If
            Else
                NumPipes = 0
                SelectedPipeTags = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' List form of GetPipeTagsFromGroup: clears the list, then adds each group tag that still
    ''' resolves to a pipe index, leaving it empty for a group without pipes.
    ''' </summary>
    Private Sub GetPipeTagsListFromGroup(ByRef group1 As Group_Cls, ByRef SelectedPipeTags As List(Of Integer))
        Dim i As Integer

        SelectedPipeTags.Clear()

        With group1
            If .NumPipes > 0 Then
                For i = 1 To .NumPipes
                    'check to see if pipe tag is still valid
                    If Workspace_Mod.PipeIndexFromTag(.PipeTag(i)) > 0 Then
                        SelectedPipeTags.Add(.PipeTag(i))
                    End If
                Next i
            Else
                SelectedPipeTags.Clear()
            End If
        End With
    End Sub

#End Region
#Region "Solution Results"

    ''' <summary>
    ''' Builds the solution-results chart: one series per checked parameter, with one point per
    ''' checked pipe or junction whose X position is its checked index. The filter combo index picks
    ''' pipes (0) or junctions (1). ErrorFlag is set and a message shown when no component or no
    ''' parameter is checked.
    ''' </summary>
    Private Sub Show_SelectedSolutions(ByRef ErrorFlag As Boolean)
        Dim iPlot As Integer
        Dim iCheckedIndex As Integer
        Dim iSolution As Integer
        Dim iUnitType As Integer

        Dim Title As String
        Dim ParameterValue As Single
        Dim crY_Max As Single
        Dim crY_Min As Single
        Dim NumComponentsChecked As Integer
        Dim iComponent As Integer
        Dim iComponentID As Integer
        Dim NumSuppressed As Integer
        Dim NumSeries As Integer
        Dim bIsPipe As Boolean
        Dim bIsJunction As Boolean
        Dim sSolutionUnits As String
        Dim PipeArray() As Double
        Dim JctArray() As Double
        Dim bUseInputStrings As Boolean
        Dim Input_Strings() As String
        Dim sValue As String
        Dim DNS As DevExpress.XtraCharts.Series

        Dim acp As AFTCheckedListBox

        ' The component filter decides whether the message speaks of pipes or junctions.
        If chklst_SolutionsComponents.CheckedItems.Count = 0 Then
            If cmb_SolutionsComponentsFilter.SelectedIndex = 0 Then
                sValue = "At least two pipe must be selected. Cannot produce graph."
            Else
                sValue = "At least two junctions must be selected. Cannot produce graph."
            End If
            MsgBoxtoErrorMsg(sValue, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            Exit Sub
        ElseIf chklst_SolutionsParameters.CheckedItems.Count = 0 Then
            sValue = "No parameters are specified. Cannot produce graph."
            MsgBoxtoErrorMsg(sValue, MsgBoxStyle.Exclamation, AFTAppName)
            ErrorFlag = True
            Exit Sub
        End If

        NumComponentsChecked = 0
        ' determine the number of pipes in the list that are actually selected
        NumComponentsChecked = chklst_SolutionsComponents.CheckedItems.Count

        iComponent = 0
        NumSuppressed = 0
        NumSeries = 0

        'Create a dynamic array to hold variables. Size it from 0 to the maximum number of pipes or junctions
        Select Case cmb_SolutionsComponentsFilter.SelectedIndex
            Case 0
                bIsPipe = True
                bIsJunction = False
                ' Arrays are sized by the highest pipe or junction index, because values are later
                ' read at the component's index, not at its checked position.
                ReDim PipeArray(MaxPipeIndex)
                ReDim Input_Strings(MaxPipeIndex)
                Title = PipeOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName
            Case 1
                bIsPipe = False
                bIsJunction = True
                ReDim JctArray(MaxJctIndex)
                ReDim Input_Strings(MaxJctIndex)
                Title = JctOutputParams(chklst_SolutionsParameters.CheckedItems(0).Value).OutputCtrlName
        End Select

        SetDefaultLabels()
        crY_Max = 0
        ' The minimum starts very high so the first unsuppressed value replaces it; the maximum
        ' starts at zero and only grows.
        crY_Min = 1E+31
        SetDefaultLegend(ErrorFlag)
        With FORMGraph
            For iPlot = 0 To chklst_SolutionsParameters.CheckedItems.Count - 1

                ' PipeAxisXIndex is cleared for each parameter and refilled in checked order, so
                ' after the loop it maps X positions to component tags for the last series.
                FORMGraph.PipeAxisXIndex.Clear()

                iSolution = chklst_SolutionsParameters.CheckedItems(iPlot).Value
                ' With no Y unit selected, an empty unit string is passed to the output routines.
                If cmb_SolutionsYUnits.SelectedIndex = -1 Then
                    sSolutionUnits = ""
                Else
                    sSolutionUnits = cmb_SolutionsYUnits.AFTListSelectedNameText
                End If


                If bIsPipe Then
                    ' Text-only parameters come from the input-string routines and are parsed to
                    ' Single for each point; other parameters fill the numeric array in the chosen
                    ' units.
                    If PipeOutputParams(iSolution).TextOnlyOutput Then
                        Dim OutputUnitsType As Integer = 0
                        Dim OutputTypeCode As Integer = 0
                        GetPipeInputVars(Input_Strings, iSolution, OutputUnitsType, OutputTypeCode, -1)
                        bUseInputStrings = True
                    Else
                        Dim OutputTypeCode As Integer = 0
                        Dim bEcho As Boolean = True
                        Dim bShowStoppingPosition As Boolean = True
                        Dim CreateMode As Integer = 3
                        GetPipeOutputVars(PipeArray, iSolution, sSolutionUnits, OutputTypeCode, bEcho, bShowStoppingPosition, -1, False, CreateMode)
                        bUseInputStrings = False
                    End If
                Else
                    If JctOutputParams(iSolution).TextOnlyOutput Then
                        Dim OutputUnitsType As Integer = 0
                        GetJctInputVars(Input_Strings, iSolution, OutputUnitsType, -1)
                        bUseInputStrings = True
                    Else
                        Dim OutputTypeCode As Integer = 0
                        GetJctOutputVars(JctArray, iSolution, sSolutionUnits, OutputTypeCode, True, -1, False, 3, True)
                        bUseInputStrings = False
                    End If
                End If

                NumSeries = NumSeries + 1

                DNS = FORMGraph.GraphSeriesSwiftNew

                ' Add pipe Y data to series
                iComponent = 0
                For iCheckedIndex = 0 To chklst_SolutionsComponents.CheckedItems.Count - 1
                    iComponentID = chklst_SolutionsComponents.CheckedItems(iCheckedIndex).value

                    If bIsPipe Then
                        ' iUnitType here holds the array index found from the component's tag.
                        iUnitType = Workspace_Mod.PipeIndexFromTag(iComponentID)
                    Else
                        iUnitType = Workspace_Mod.JctIndexFromTag(iComponentID)
                    End If

                    'get the pipe's solution
                    If bUseInputStrings Then
                        ParameterValue = CommonNumbers.CSingle(Input_Strings(iUnitType), False, False)
                    Else
                        If bIsPipe Then
                            ParameterValue = PipeArray(iUnitType)
                        Else
                            ParameterValue = JctArray(iUnitType)
                        End If
                    End If

                    'Check if value is suppressed?
                    If (ParameterValue <= GetSpecialOutputFlags(0, True)) Then
                        FORMGraph.GraphSeriesAddPoint(DNS, iCheckedIndex, ParameterValue, True)

                        'add the pipe into the pipe axis index
                        FORMGraph.PipeAxisXIndex.Add(iComponentID)
                    Else

                        iComponent = iComponent + 1

                        If ParameterValue > crY_Max Then crY_Max = ParameterValue
                        If ParameterValue < crY_Min Then crY_Min = ParameterValue
                        FORMGraph.GraphSeriesAddPoint(DNS, iCheckedIndex, ParameterValue, True)

                        'add the pipe into the pipe axis index
                        FORMGraph.PipeAxisXIndex.Add(iComponentID)
                    End If
                Next

                ' Each series is added to the chart only once all of its points are in.
                .GRA_Data.Series.Add(DNS)
            Next iPlot

            ' A non-negative minimum is lowered to 0, so the range starts at zero unless some
            ' value is below it; for example, values 5 and 8 give a minimum of 0, while -2 and 8
            ' keep -2.
            If crY_Min < 0 Then
                ' There is nothing to do, leave the minimum as is
            Else
                crY_Min = 0
            End If
        End With
    End Sub
#End Region

End Class
