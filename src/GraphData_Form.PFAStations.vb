' Lets the user choose the pipe stations for a profile graph and prepares the pump-versus-system
' graph on this form. Tree nodes reach the selection list only through AddNode: one at a time, as
' all children of a root node, or as every station of the pipes in a workspace group. Nearly every
' change then calls ValidateMe so buttons and graph settings are recomputed. The
' pump-versus-system part sets control visibility from each control's Enabled state, keeps the
' multi-pump tree and the checked list in step, and refills PumpStationInfo only after checking
' that each pump is in a group with no subgroups. Option Compare Text makes the string =
' comparisons below ignore case, so "PX" and "Other stations" also match.
Option Compare Text
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form
#Region "Graph Profile Treeview"

    ''' <summary>
    ''' The tag prefix decides whether the node may be added: tags starting "px", and tags starting
    ''' "po" that are at most six characters long, keep Add disabled. For example "po12" is blocked
    ''' while "po1234567" can be added.
    ''' </summary>
    Private Sub tvw_PFAPipeStationSelect_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' Clears the list selection so the list no longer has a selected item while a tree node is
        ' being chosen.
        lst_PFAPipeStationSelected.SelectedIndex = -1

        If e.Node.Tag.Substring(0, 2) = "px" Then
            'Disable Pipe select node
            btn_PFAPipeStationSelectAdd.Enabled = False

        ElseIf (e.Node.Tag.Substring(0, 2) = "po" And e.Node.Tag.Length <= 6) Then
            'Disable Junction selection node
            btn_PFAPipeStationSelectAdd.Enabled = False

        Else
            btn_PFAPipeStationSelectAdd.Enabled = True
        End If

        ' Add All works on the children of the selected node, so it is only enabled for root
        ' (level 0) nodes; with no selection it stays disabled.
        If tvw_PFAPipeStationSelect.SelectedNode Is Nothing Then
            btn_PFAPipeStationSelectAddAll.Enabled = False
        Else
            If tvw_PFAPipeStationSelect.SelectedNode.Level = 0 Then
                btn_PFAPipeStationSelectAddAll.Enabled = True
            Else
                btn_PFAPipeStationSelectAddAll.Enabled = False
            End If
        End If

    End Sub

    Private Sub tvw_PFAPipeStationSelect_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' A double-click adds the node exactly as the Add button does; that handler does not read its
    ''' sender or event arguments.
    ''' </summary>
    Private Sub tvw_PFAPipeStationSelect_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        btn_PFAPipeStationSelectAdd_Click(btn_TransientPipeSelectAddPipe, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' AddNode copies the tree's current node into the list, after which there is an item to remove
    ''' and ValidateMe rechecks the form.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        AddNode(tvw_PFAPipeStationSelect.SelectedNode, lst_PFAPipeStationSelected)
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, so Remove follows whether there is a list item
    ''' to act on.
    ''' </summary>
    Private Sub lst_PFAPipeStationSelected_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If lst_PFAPipeStationSelected.SelectedIndex >= 0 Then
            btn_PFAPipeStationSelectRemove.Enabled = True
        Else
            btn_PFAPipeStationSelectRemove.Enabled = False
        End If
        ValidateMe()
    End Sub

    Private Sub btn_PFAPipeStationSelectRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        With lst_PFAPipeStationSelected
            If .SelectedIndex >= 0 Then
                ' The selected item itself is taken out of the list's AFTList, and the legend is
                ' flagged as changed because a plotted station is gone.
                .AFTList.Remove(.SelectedItem)
                DirtyLegend = True
            End If
            ' The index is read again after the removal, so Remove is disabled when no item is
            ' left selected, such as after the last one is removed.
            If .SelectedIndex < 0 Then
                btn_PFAPipeStationSelectRemove.Enabled = False
            End If
        End With
        ValidateMe()
        ' The data is marked changed only after ValidateMe has run on the new list.
        DirtySet = True
    End Sub


    ''' <summary>
    ''' After clearing, no item can be selected, so Remove is disabled before the data is marked
    ''' changed.
    ''' </summary>
    Private Sub btn_PFAPipeStationSelectRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        lst_PFAPipeStationSelected.AFTList.Clear()
        btn_PFAPipeStationSelectRemove.Enabled = False
        DirtySet = True
        ValidateMe()
    End Sub

    Private Sub mnuGenerateToCSVFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The CSV save dialog opens only when Generate(True) succeeds; the comma is handed over as
        ' the field separator.
        If Generate(True) Then SaveGraphDataDialog(",")
    End Sub

    Private Sub btn_PFAPipeStationSelectAddAll_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If tvw_PFAPipeStationSelect.SelectedNode Is Nothing Then
            'Do nothing
        Else
            ' Nodes are gathered into a list first and then passed to AddNode one at a time.
            Dim SubNodeList As New List(Of TreeNode)
            ' When a root's last child is titled "Other Stations", only that child's children are
            ' added and not the root's other children. For example, a root with children "A" and
            ' "Other Stations" {S1, S2} adds S1 and S2 only.
            If tvw_PFAPipeStationSelect.SelectedNode.Nodes.Count > 0 AndAlso tvw_PFAPipeStationSelect.SelectedNode.LastNode.Text = "Other Stations" Then
                'add all the nodes under other stations
                For Each SubNode As TreeNode In tvw_PFAPipeStationSelect.SelectedNode.LastNode.Nodes
                    SubNodeList.Add(SubNode)
                Next
            Else
                'add all the nodes
                For Each SubNode As TreeNode In tvw_PFAPipeStationSelect.SelectedNode.Nodes
                    SubNodeList.Add(SubNode)
                Next
            End If
            For Each SubNode As TreeNode In SubNodeList
                AddNode(SubNode, lst_PFAPipeStationSelected)
            Next
        End If
        ' Remove is enabled after any Add All attempt, including when no node was selected.
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Rebuilds the group pop-up menu each time it opens, listing only workspace groups that hold
    ''' at least one pipe.
    ''' </summary>
    Private Sub btn_PFA_Group_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim menuitem As ToolStripMenuItem
        cmGroups.Items.Clear()

        For nGroup As Integer = 1 To WkspGroups.NumGroups
            If Not (WkspGroups(nGroup).NumPipes > 0) Then Continue For
            'first we create the menu item
            menuitem = New ToolStripMenuItem()

            'then we assign its text and group index
            menuitem.Text = WkspGroups(nGroup).GroupName
            ' The 1-based group index is kept in Tag so GroupMenuItemClick can look the group up
            ' again.
            menuitem.Tag = nGroup

            'then we add handlers
            AddHandler menuitem.Click, AddressOf GroupMenuItemClick

            'then finally, we add the item to the menu
            cmGroups.Items.Add(menuitem)
        Next nGroup
        ' With no qualifying groups, a plain text entry is added with no click handler, so
        ' choosing it does nothing.
        If cmGroups.Items.Count = 0 Then cmGroups.Items.Add("<no groups>")
        ' Opens the menu at the button's top-right corner, converted to screen coordinates.
        cmGroups.Show(btn_PFA_Group.PointToScreen(New Point(0 + btn_PFA_Group.Width, 0)))
    End Sub
    ''' <summary>
    ''' Adds every station of every pipe in the clicked group by matching the group's pipe tags
    ''' against the numbers that start the root node texts.
    ''' </summary>
    Private Sub GroupMenuItemClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim menuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim NodesToAdd As New List(Of TreeNode)
        ' NumPipes bounds the 1-based loop over the group's PipeTag entries.
        Dim ind As Integer = WkspGroups(CInt(menuItem.Tag)).NumPipes
        For nPipe As Integer = 1 To ind
            For Each rootNode As TreeNode In tvw_PFAPipeStationSelect.Nodes
                ' The text before the first space is read as the pipe number, so a root titled "12
                ' Main Line" matches PipeTag 12.
                If CInt(rootNode.Text.Split(" ")(0)) = WkspGroups(CInt(menuItem.Tag)).PipeTag(nPipe) Then
                    NodesToAdd.Add(rootNode)
                End If
            Next
        Next
        For Each pipeNode As TreeNode In NodesToAdd
            ' Only the children of each pipe root's last child are added.
            For Each SubNode As TreeNode In pipeNode.LastNode.Nodes
                ' Each station is made the tree's selected node first and then handed to AddNode
                ' through SelectedNode.
                tvw_PFAPipeStationSelect.SelectedNode = SubNode
                AddNode(tvw_PFAPipeStationSelect.SelectedNode, lst_PFAPipeStationSelected)
            Next
        Next
        btn_PFAPipeStationSelectRemove.Enabled = True
        ValidateMe()
    End Sub
    ''' <summary>
    ''' Tag carries the PumpData index, converted implicitly from Object, and the clicked item's
    ''' text is stored as that pump's group name.
    ''' </summary>
    Public Sub GroupMenuItemClickBC(ByVal o As Object, ByVal e As EventArgs)
        Dim nGroup As Integer = DirectCast(o, ToolStripMenuItem).Tag

        PumpData(nGroup).GroupSelected = DirectCast(o, ToolStripMenuItem).Text
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Looks up the pump by junction tag and reports whether a group name is set. VB string
    ''' comparison treats Nothing the same as "", so either value gives False.
    ''' </summary>
    Public Function CheckGroupStatus(ByVal tag As Integer) As Boolean

        If PumpData(GetPumpDataIndexFromJctTag(tag)).GroupSelected = "" Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Linear search over PumpData from 1 to NumPumpsWithFlow. A return of 0 means no pump has that
    ''' junction tag, which CheckMisaVoSetupOK handles by testing PumpIndex &gt; 0.
    ''' </summary>
    Private Function GetPumpDataIndexFromJctTag(JctTag As Integer) As Integer
        'find the index to the pump data list
        For nJct As Integer = 1 To NumPumpsWithFlow
            If PumpData(nJct).Number = JctTag Then
                Return nJct
            End If
        Next
        Return 0
    End Function
    Private Function GetPumpStationIndex(PumpJctIndex As Integer) As Integer
        ' Starting at -1 and incrementing before the test gives the zero-based list position, so
        ' the first station yields 0.
        Dim PSIndex As Integer = -1
        For Each pumpStation As PumpStationClass In PumpStationInfo
            PSIndex += 1
            If pumpStation.PumpJctIndex = PumpJctIndex Then
                Return PSIndex
            End If
        Next
        ' Also returns 0 when no station has the given PumpJctIndex.
        Return 0
    End Function

    ''' <summary>
    ''' Builds a text dump of one pump station: header fields, one CSV row per flow point from 1 to
    ''' NumFlowPoints, and optionally the raw piping dP table. The text is only written out when
    ''' SaveToFile is True.
    ''' </summary>
    Private Sub dbgPrintPumpStationInfo(PumpStationIndex As Integer, SaveToFile As Boolean, ShowRawData As Boolean)
        Dim strOut As String
        Dim PointIndex As Integer
        With PumpStationInfo(PumpStationIndex)
            strOut = "PumpJctIndex =" & .PumpJctIndex.ToString
            strOut &= vbCrLf & "GroupIndex  =" & .GroupIndex.ToString
            strOut &= vbCrLf & "InletJctIndex   =" & .InletJctIndex.ToString
            strOut &= vbCrLf & "OutletJctIndex   =" & .OutletJctIndex.ToString
            strOut &= vbCrLf & "NumFlowPoints   =" & .NumFlowPoints.ToString
            strOut &= vbCrLf & "Flow, PipingdH, dEGL, PumpdH, SystemdH"
            For PointIndex = 1 To .NumFlowPoints
                strOut &= vbCrLf & .FlowPoint(PointIndex).ToString
                strOut &= "," & .PipingdH(PointIndex).ToString
                strOut &= "," & .dEGL(PointIndex).ToString
                strOut &= "," & .PumpdH(PointIndex).ToString
                strOut &= "," & .SystemdH(PointIndex).ToString
            Next PointIndex
            If ShowRawData Then
                strOut &= vbCrLf & "Flow (lbm/sec), dP (psid)"
                For PointIndex = 1 To .PumpStationPipingdP.NumDataPoints
                    strOut &= vbCrLf & .PumpStationPipingdP.XValue(PointIndex).ToString
                    strOut &= "," & .PumpStationPipingdP.YValue(PointIndex, 1).ToString
                Next PointIndex
            End If
            strOut &= vbCrLf
        End With
        If SaveToFile Then
            ' A separator line is written before each dump so that consecutive dumps in the file
            ' stay apart.
            WriteDebugLineToFile("======", 0, "", 1, 0, False)
            WriteDebugLineToFile(strOut, 0, "", 1, 0, False)
        End If
    End Sub
#End Region 'Graph Profile Treeview
#Region "Pump versus System Treeview"
    ''' <summary>
    ''' These option check boxes only need ValidateMe to rerun with the new state.
    ''' </summary>
    Private Sub chk_PVSShowUnCorrectedCurves_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub chk_PVSShowPumpCurveAtFullSpeed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub chk_PVSShowPOR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub chk_PVSShowAOR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Makes each option control, and its label, visible when it is enabled and hides it otherwise.
    ''' Visibility is only written when it differs from the wanted state. All of this is skipped
    ''' while the form is disabled.
    ''' </summary>
    Private Sub ShowOrHidePVSControls()
        Dim JctTag As Integer
        Dim thisPumpJct As JunctionCommon
        If Me.Enabled Then

            ' Runs before the checks below, which read pnl_PVSControlValves.Enabled.
            UpdateControlValveListBox()

            If pnl_PVSControlValves.Enabled Then
                ' The left drop-down panel's visibility decides the change for both valve panels.
                If pnl_PvSControlValvesDDLeft.Visible = True Then
                    'Do nothing
                Else
                    pnl_PvSControlValvesDDLeft.Visible = True
                    pnl_PVSControlValves.Visible = True
                End If
            Else
                If pnl_PvSControlValvesDDLeft.Visible = True Then
                    pnl_PvSControlValvesDDLeft.Visible = False
                    pnl_PVSControlValves.Visible = False
                Else
                    'Do nothing
                End If
            End If

            If chk_PvSValveStateChanges.Enabled Then
                If chk_PvSValveStateChanges.Visible Then
                    'Do nothing
                Else
                    chk_PvSValveStateChanges.Visible = True
                    lbl_PvSValveStateChanges.Visible = True
                End If
            Else
                If chk_PvSValveStateChanges.Visible Then
                    chk_PvSValveStateChanges.Visible = False
                    lbl_PvSValveStateChanges.Visible = False
                Else
                    'Do nothing
                End If
            End If

            ' Outside MisaVo mode, curve types 0 and 3 force both pump curve check boxes off
            ' before their visibility is decided.
            If EnableMisaVoFeatures = False Then
                If cmb_PvSCurveType.SelectedIndex = 0 Or cmb_PvSCurveType.SelectedIndex = 3 Then
                    chk_PvSShowIndividualPumpCurves.Enabled = False
                    chk_PvSShowCompositePumpCurves.Enabled = False
                End If


                If chk_PvSShowIndividualPumpCurves.Enabled Then
                    If chk_PvSShowIndividualPumpCurves.Visible Then
                        'Do nothing
                    Else
                        chk_PvSShowIndividualPumpCurves.Visible = True
                        lbl_PvSShowIndividualPumpCurves.Visible = True
                    End If
                Else
                    If chk_PvSShowIndividualPumpCurves.Visible Then
                        chk_PvSShowIndividualPumpCurves.Visible = False
                        lbl_PvSShowIndividualPumpCurves.Visible = False
                        ' A hidden check box is also unchecked so it does not stay set while out
                        ' of view.
                        chk_PvSShowIndividualPumpCurves.Checked = False
                    Else
                        'Do nothing
                    End If
                End If
                ' Unlike the other controls, composite visibility is written on every pass, not
                ' only when it changes.
                If chk_PvSShowCompositePumpCurves.Enabled Then
                    chk_PvSShowCompositePumpCurves.Visible = True
                    lbl_PvSShowCompositePumpCurves.Visible = True

                Else
                    chk_PvSShowCompositePumpCurves.Visible = False
                    lbl_PvSShowCompositePumpCurves.Visible = False
                    chk_PvSShowCompositePumpCurves.Checked = False
                End If
                ' For a single pump, AOR and POR are enabled only when the current pump
                ' configuration has a positive AORHighFlowFullSpeed or PORUpper. For example,
                ' PORUpper = 0 leaves POR disabled.
                If lst_PvSSinglePumps.Visible Then
                    JctTag = lst_PvSSinglePumps.AFTListSelectedValue
                    thisPumpJct = JctObj(JctIndexFromTag(JctTag))
                    If thisPumpJct Is Nothing Then
                        'Do nothing
                    Else
                        chk_PVSAOR.Enabled = False
                        chk_PVSPOR.Enabled = False
                        If thisPumpJct.JPump Is Nothing Then
                            'Do nothing
                        Else
                            If thisPumpJct.JPump.PumpConfig(thisPumpJct.JPump.CurrentConfig) Is Nothing Then
                                'Do nothing
                            Else
                                If thisPumpJct.JPump.PumpConfig(thisPumpJct.JPump.CurrentConfig).AORHighFlowFullSpeed > 0 Then
                                    chk_PVSAOR.Enabled = True
                                End If
                                If thisPumpJct.JPump.PumpConfig(thisPumpJct.JPump.CurrentConfig).PORUpper > 0 Then
                                    chk_PVSPOR.Enabled = True
                                End If

                            End If
                        End If
                    End If
                Else
                    ' For individual curves without the composite, AOR or POR is enabled when any
                    ' checked pump's current configuration has a positive value for it.
                    If chk_PvSShowIndividualPumpCurves.Visible = True And chk_PvSShowIndividualPumpCurves.Checked = True And Not chk_PvSShowCompositePumpCurves.Checked Then


                        chk_PVSAOR.Enabled = False
                        chk_PVSPOR.Enabled = False

                        For Each list_Item As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                            JctTag = list_Item.Value

                            thisPumpJct = JctObj(JctIndexFromTag(JctTag))
                            If thisPumpJct.JPump.PumpConfig(thisPumpJct.JPump.CurrentConfig) Is Nothing Then
                                'Do nothing
                            Else
                                If thisPumpJct.JPump.PumpConfig(thisPumpJct.JPump.CurrentConfig).AORHighFlowFullSpeed > 0 Then
                                    chk_PVSAOR.Enabled = True
                                End If
                                If thisPumpJct.JPump.PumpConfig(thisPumpJct.JPump.CurrentConfig).PORUpper > 0 Then
                                    chk_PVSPOR.Enabled = True
                                End If
                            End If
                        Next
                    Else
                        'Do nothing
                    End If
                End If
            End If

            If cmb_PvSGenerationMethod.Enabled Then
                If cmb_PvSGenerationMethod.Visible Then
                    'Do nothing
                Else
                    cmb_PvSGenerationMethod.Visible = True
                    lbl_PvSGenerationMethod.Visible = True
                End If
            Else
                If cmb_PvSGenerationMethod.Visible Then
                    cmb_PvSGenerationMethod.Visible = False
                    lbl_PvSGenerationMethod.Visible = False
                Else
                    'Do nothing
                End If
            End If

            If chk_PvSShowCompositeEfficiencyCurve.Enabled Then
                If chk_PvSShowCompositeEfficiencyCurve.Visible Then
                    'Do nothing
                Else
                    chk_PvSShowCompositeEfficiencyCurve.Visible = True
                    lbl_PvSShowCompositeEfficiencyCurve.Visible = True
                End If
            Else
                If chk_PvSShowCompositeEfficiencyCurve.Visible Then
                    chk_PvSShowCompositeEfficiencyCurve.Visible = False
                    lbl_PvSShowCompositeEfficiencyCurve.Visible = False
                    chk_PvSShowCompositeEfficiencyCurve.Checked = False
                Else
                    'Do nothing
                End If

            End If


            ' MisaVo mode always hides and unchecks the individual and composite pump curve boxes,
            ' whatever their Enabled state.
            If EnableMisaVoFeatures Then
                lbl_PvSShowIndividualPumpCurves.Visible = False
                chk_PvSShowIndividualPumpCurves.Visible = False
                chk_PvSShowCompositePumpCurves.Visible = False
                lbl_PvSShowCompositePumpCurves.Visible = False
                chk_PvSShowIndividualPumpCurves.Checked = False
                chk_PvSShowCompositePumpCurves.Checked = False
            End If

        Else
            'Do nothing
        End If
        ' Runs whether or not the form is enabled. The POR/AOR area is hidden and both boxes
        ' unchecked here, so the Enabled states set above do not make it visible.
        lbl_PVSPORAOR.Visible = False
        pnl_PVSPORAORChecks.Visible = False
        chk_PVSAOR.Checked = False
        chk_PVSPOR.Checked = False

        ' Re-lays out the table so hidden rows collapse after the visibility changes.
        tl_PvS.PerformLayout()
    End Sub

    Private Sub cmb_PVSFlowType_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub cmb_PvSXUnits_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Keeps the pump lists in step with the multi-pump tree. In multi-select mode, any difference
    ''' between the tree's checked pumps and the checked list rebuilds the list. Otherwise the
    ''' tree's selected pump is copied to the single-pump list.
    ''' </summary>
    Private Sub tvw_PVSMultiPump_Changed()
        If tvw_PVSMultiPump.SelectMultiple Then
            Dim DetectChange As Boolean = False
            Dim tempList As GraphMultiPumps = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, True)
            For Each checkedNodeitem As AFTListItem In chklst_PvSMultiplePumps.CheckedItems
                ' A matching tag needs nothing, so only the Else branch records a change.
                If tempList.ContainsTag(checkedNodeitem.Value) Then
                Else
                    'something needs to be changed
                    DetectChange = True
                End If
            Next
            'make sure the corresponding checks in the multipump control are in the checkedlistbox
            For Each gmp As GraphMultiPump In tempList
                If chklst_PvSMultiplePumps.AFTListItemDataIsChecked(gmp.Tag) Then
                Else
                    'something needs to be changed
                    DetectChange = True
                End If
            Next
            'if detected change, clear the checks on the checklistbox and set them 
            'to the pumps in the treeview
            If DetectChange Then
                ' The list is fully unchecked and then rechecked from every tree pump whose show
                ' flag is set, rather than patched item by item.
                For i As Integer = 0 To chklst_PvSMultiplePumps.Items.Count - 1
                    chklst_PvSMultiplePumps.SetItemCheckState(i, CheckState.Unchecked)
                Next
                For Each gmp In tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.All, False)
                    If gmp.show Then
                        chklst_PvSMultiplePumps.AFTListSetCheckedItem(gmp.Tag)
                    End If
                Next
                ' Calls the list's mouse-up handler with no arguments so the checked list's
                ' follow-up logic runs as after a user click.
                chklst_PvSMultiplePumps_MouseUp(Nothing, Nothing)
            End If
        Else
            Dim tag As Integer
            tag = tvw_PVSMultiPump.SelectedPumpTag
            ' A tag of 0 or less means no pump is selected in the tree, and the single list is
            ' left alone.
            If tag > 0 Then
                ' The list is only reselected when the tag differs, so selecting the same pump
                ' again does not re-trigger the list.
                If tag <> lst_PvSSinglePumps.AFTListSelectedValue Then
                    lst_PvSSinglePumps.AFTListSetSelectedItem(tag, True)
                End If
            End If
        End If
    End Sub
    Private Sub txt_PvSFlowStart_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub txt_PvSFlowEnd_TextChanged_1(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Fills PumpCalcList (and CompositeItem for curve types 1 and 2) from the multi-pump tree.
    ''' When any corrected curve is shown, it requires every pump to have a group without subgroups
    ''' and rebuilds PumpStationInfo. It returns False after showing an error message.
    ''' </summary>
    Private Function CheckMisaVoSetupOK() As Boolean
        Dim lastPumpJctIndex As Integer
        Dim ErrMsg As String = ""
        Dim PumpGroupNameIndex As Integer
        Dim GroupIndex As Integer
        Dim AreAnyIndividualPumpsCorrected As Boolean = False
        Select Case cmb_PvSCurveType.SelectedIndex
            ' Curve type 0 uses the tree's selected pumps and reads only the first entry.
            Case 0  'Single Pump Operating Point
                PumpCalcList = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Selected, False)
                lastPumpJctIndex = PumpCalcList(0).index
                If PumpCalcList(0).showCorrected Then
                    AreAnyIndividualPumpsCorrected = True
                End If
            ' Curve types 1 and 2 use the checked pumps, and a corrected composite curve also
            ' counts as corrected.
            Case 1, 2 'Individual or Composite Pump Curve
                PumpCalcList = tvw_PVSMultiPump.GetPumps(GraphDataMultiPump_Form.GetPumpsEnum.Checked, True)
                CompositeItem = tvw_PVSMultiPump.GetCompositeItem

                For Each gmp As GraphMultiPump In PumpCalcList
                    lastPumpJctIndex = gmp.index
                    If gmp.showCorrected Then
                        AreAnyIndividualPumpsCorrected = True
                    End If
                Next
                If CompositeItem.showCorrected Then
                    AreAnyIndividualPumpsCorrected = True
                End If
        End Select
        ' Groups are only required when a corrected curve is shown; other curve types, or no
        ' corrected curves, return True without checks.
        If AreAnyIndividualPumpsCorrected Then
            For Each gmp As GraphMultiPump In PumpCalcList
                Dim PumpIndex As Integer = GetPumpDataIndexFromJctTag(gmp.Tag)
                ' A pump missing from PumpData, or whose group name is not found, gets group index
                ' 0 and is listed as not in a group.
                If PumpIndex > 0 Then
                    PumpGroupNameIndex = WkspGroups.GetGroupNameIndex(PumpData(PumpIndex).GroupSelected, Group_Cls.grouptypeEnum.grouptypeGeneral)
                Else
                    PumpGroupNameIndex = 0
                End If
                If (PumpGroupNameIndex = 0) Then
                    If ErrMsg.Length = 0 Then
                        ErrMsg = "The following pumps are not in a group:"
                    End If
                    ErrMsg &= vbCr & JctObj(gmp.index).NumberAndName(True, 1, False)
                End If
            Next

            ' All ungrouped pumps are reported together in one message before returning False.
            If (Not String.IsNullOrEmpty(ErrMsg)) Then
                Dim sb As New System.Text.StringBuilder
                sb.AppendLine(ErrMsg)
                sb.AppendLine()
                sb.AppendLine("Please select a group on the Pump Model tab of the Pump Properties window for each pump.")
                sb.AppendLine()
                sb.AppendLine("Groups are created by selecting the pipes and junctions associated with the pump. Then choose Groups from the Edit menu, then select Create to give the group a name.")
                Dim ss As String = sb.ToString
                ShowMessage(ss, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, "Pump System Curve Error")
                Return False
            End If
            ' PumpStationInfo is replaced with a new list and filled from SetPumpStationClassObj,
            ' one station per pump.
            PumpStationInfo = New List(Of PumpStationClass)
            For Each pumprecord As GraphMultiPump In PumpCalcList
                Dim PumpStation As New PumpStationClass
                Dim PumpIndex As Integer = GetPumpDataIndexFromJctTag(pumprecord.Tag)
                Dim PumpGroupIndex As Integer = WkspGroups.GetGroupNameIndex(PumpData(PumpIndex).GroupSelected, Group_Cls.grouptypeEnum.grouptypeGeneral)
                SetPumpStationClassObj(PumpGroupIndex, pumprecord.index, PumpStation, GroupIndex)
                ' A pump is kept only when GroupIndex reads 0 after the call. Otherwise its
                ' group's name is added to the subgroup error text.
                If GroupIndex = 0 Then
                    'GroupIndex = 0, SubGroups are not allowed in the group
                    PumpStationInfo.Add(PumpStation)
                Else
                    If ErrMsg.Length = 0 Then
                        ErrMsg = "Groups cannot contain subgroups when creating a Pump vs. System curve. Please remove the subgroups from the following groups:"
                    End If
                    ErrMsg &= vbCr & "   " & WkspGroups(PumpGroupIndex).GroupName
                End If
            Next
            ' A subgroup error returns False after the message, leaving PumpStationInfo holding
            ' only the stations added before the error.
            If (Not String.IsNullOrEmpty(ErrMsg)) Then
                Dim sb As New System.Text.StringBuilder
                sb.AppendLine(ErrMsg)
                Dim ss As String = sb.ToString
                ShowMessage(ss, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, "Pump System Curve Error")

                Return False

            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' In MisaVo mode, reports whether any pump in PumpCalcList shows a corrected curve, or a
    ''' catalog curve when CheckCorrected is False. Otherwise only the individual curves check box
    ''' counts, and corrected curves are never reported; with the box checked and CheckCorrected
    ''' True the result is False.
    ''' </summary>
    Private Function AreAnyIndividualPumpsShown(ByVal CheckCorrected As Boolean) As Boolean
        If EnableMisaVoFeatures Then
            For Each gmp As GraphMultiPump In PumpCalcList
                If CheckCorrected Then
                    If gmp.showCorrected Then
                        Return True
                    End If
                Else
                    If gmp.showCatalog Then
                        Return True
                    End If
                End If
            Next
        Else
            If chk_PvSShowIndividualPumpCurves.CheckState = CheckState.Checked Then
                If CheckCorrected Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
        Return False

    End Function
    ''' <summary>
    ''' Full-speed curves can only be reported in MisaVo mode, by scanning PumpCalcList for
    ''' showFull.
    ''' </summary>
    Private Function AreAnyFullSpeedPumpsShown() As Boolean
        If EnableMisaVoFeatures Then
            For Each gmp As GraphMultiPump In PumpCalcList
                If gmp.showFull Then
                    Return True
                End If
            Next
        Else
            Return False
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same rule as the full-speed check, using ShowMin.
    ''' </summary>
    Private Function AreAnyMinSpeedPumpsShown() As Boolean
        If EnableMisaVoFeatures Then
            For Each gmp As GraphMultiPump In PumpCalcList
                If gmp.ShowMin Then
                    Return True
                End If
            Next
        Else
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' The sign of the parameter's JctType selects the rule. A negative value excludes that
    ''' junction type (-5 rejects type 5), a positive value requires exactly that type, and 0 allows
    ''' any type. A negative DisplayStatus always rejects.
    ''' </summary>
    Private Function IsJctTransWHParamOKForJunction(ByVal JctIndex As Integer, _
                    ByVal JctTransParam As transJctOutEnum) As Boolean
        Dim AreTagsOK As Boolean = True
        If JctTransGraphOutputParams(JctTransParam).JctType < 0 And
                (-JctTransGraphOutputParams(JctTransParam).JctType = JctObj(JctIndex).JctType) Then
            AreTagsOK = False
        ElseIf JctTransGraphOutputParams(JctTransParam).JctType > 0 And
            (JctTransGraphOutputParams(JctTransParam).JctType <> JctObj(JctIndex).JctType) Then
            AreTagsOK = False
        ElseIf JctTransGraphOutputParams(JctTransParam).DisplayStatus < 0 Then
            AreTagsOK = False
        ElseIf JctTransGraphOutputParams(JctTransParam).JctType <= 0 Then 'JctType = 0, means any junction type
            'JctType > 0 then only one type of junction can be output
            Select Case JctObj(JctIndex).JctType
                ' The listed types are rejected. Types such as 5 or 12 fall through and stay
                ' accepted.
                Case 25
                    AreTagsOK = False
                Case 1
                    AreTagsOK = False
                Case 11
                    AreTagsOK = False
                Case 3
                    AreTagsOK = False
                Case 22
                    AreTagsOK = False
                Case 23
                    AreTagsOK = False
                Case 4
                    AreTagsOK = False
                ' Type 21 is accepted only for the transJctOutAllPStagIn and
                ' transJctOutAllPStaticIn parameters.
                Case 21
                    Select Case JctTransParam
                        Case transJctOutEnum.transJctOutAllPStagIn, _
                            transJctOutEnum.transJctOutAllPStaticIn
                            AreTagsOK = True
                        Case Else
                            AreTagsOK = False
                    End Select
                Case 16
                    AreTagsOK = False
                Case 24
                    AreTagsOK = False
                Case 2
                    AreTagsOK = False
                Case 7
                    AreTagsOK = False
                Case 27
                    AreTagsOK = False
                Case 28
                    AreTagsOK = False
                Case 5
                Case 6
                Case 8
                Case 9
                Case 10
                Case 17
                Case 18
                Case 19
                Case 20
                Case 26
            End Select
        End If
        Return AreTagsOK
    End Function
    ''' <summary>
    ''' Each scenario button opens the same scenario picker, passing the form usage of its own graph
    ''' kind.
    ''' </summary>
    Private Sub btn_ProfileScenario_Click(sender As Object, e As EventArgs) Handles btn_ProfileScenario.Click

        ShowSelectScenarioForm(GraphData_Form.formusageEnum.formusageGraphProfile)
    End Sub

    Private Sub btn_TransientPipeScenarios_Click(sender As Object, e As EventArgs) Handles btn_TransientPipeScenarios.Click
        ShowSelectScenarioForm(GraphData_Form.formusageEnum.formusageTransientWHPipeData)
    End Sub

    Private Sub btn_TransientJunctionsScenario_Click(sender As Object, e As EventArgs) Handles btn_TransientJunctionsScenario.Click

        ShowSelectScenarioForm(GraphData_Form.formusageEnum.formusageTransientWHJctData)
    End Sub

    Private Sub btn_ForcesScenario_Click(sender As Object, e As EventArgs) Handles btn_ForcesScenario.Click

        ShowSelectScenarioForm(GraphData_Form.formusageEnum.formusageTransientWHForceData)
    End Sub

#End Region 'Pump versus System Treeview
End Class
