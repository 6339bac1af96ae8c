' Handles the buttons and option changes that pick which pipes or groups feed the profile and
' gradeline outputs of GraphData_Form. Each pipe selection is shown either as a checked list or as
' a grid of checkable rows, chosen by a path-type combo box, and every handler first works out
' which of the two is active. The profile selection handlers snapshot the current checks, change
' them, and compare the result against the snapshot, so DirtySet is raised only by a real change;
' then they call ValidateMe. The gradeline option handlers reload the pipe list and grid, then
' restore the user's earlier checks by pipe number and group number rather than by row position.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic

Partial Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown only while the gradeline path type is the list (index 0) and hidden while it is the
    ''' grid, by the path-type handler below.
    ''' </summary>
    Public WithEvents btn_GradelineSelectList_Workspace As Button
    Public WithEvents btn_GradelineSelectList_Special As Button

#Region "Profile Selection"

    ''' <summary>
    ''' In list mode this passes code 0 to SelectList; in grid mode it checks column 0 of every data
    ''' row with one range assignment.
    ''' </summary>
    Private Sub BTN_SelectListProfile_All_Click(sender As Object, e As EventArgs)
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                ' The snapshot is taken only while DirtySet is still False. Once the form is dirty
                ' there is nothing to compare, so both the store and the check are skipped.
                If Not DirtySet Then StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(0, chklst_ProfilePipes, False)
                ' Compares the list against the snapshot just stored, so DirtySet becomes True
                ' only if at least one check changed. Pressing this on a list that is already
                ' fully checked leaves DirtySet False.
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
            Case 1
                ' Row 0 is the header, so a grid with one row or fewer holds no pipes. The handler
                ' leaves early and skips ValidateMe as well.
                If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
                If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_ProfilePipes
                    ' Sets the checked state over rows 1 to Rows - 1 of column 0 in one call; with
                    ' Rows = 5 that covers data rows 1 through 4.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexChecked
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
        ValidateMe()
    End Sub

    ''' <summary>
    ''' In list mode this passes code 2 to SelectList; in grid mode it flips each data row's
    ''' checkbox one row at a time.
    ''' </summary>
    Private Sub BTN_SelectListProfile_Invert_Click(sender As Object, e As EventArgs)
        Dim Idx As Integer
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(2, chklst_ProfilePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
            Case 1
                If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
                If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_ProfilePipes
                    For Idx = 1 To .Rows - 1
                        ' A checked row becomes unchecked, and any other state, including a row
                        ' with no checkbox value, becomes checked.
                        If .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexChecked Then
                            .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexUnchecked
                        Else
                            ' set the control to checked
                            .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexChecked
                        End If
                    Next Idx
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
        ValidateMe()
    End Sub

    ''' <summary>
    ''' In list mode this passes code 1 to SelectList; in grid mode it clears column 0 of every data
    ''' row, mirroring the code-0 handler above.
    ''' </summary>
    Private Sub BTN_SelectListProfile_None_Click(sender As Object, e As EventArgs)
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(1, chklst_ProfilePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
            Case 1
                If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
                If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_ProfilePipes
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
        ValidateMe()
    End Sub

    ''' <summary>
    ''' In list mode this passes code 4 to SelectList. In grid mode only the snapshot and the
    ''' comparison run, with no cell changes between them.
    ''' </summary>
    Private Sub BTN_SelectListProfile_Special_Click(sender As Object, e As EventArgs)
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(4, chklst_ProfilePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
            Case 1
                If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
                If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
        ValidateMe()
    End Sub

    ''' <summary>
    ''' In list mode this passes code 3 to SelectList. In grid mode, as with the code-4 handler, no
    ''' cells are changed between the snapshot and the comparison.
    ''' </summary>
    Private Sub BTN_SelectListProfile_Workspace_Click(sender As Object, e As EventArgs)
        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
                SelectList(3, chklst_ProfilePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_ProfilePipes, NumSelectedObjects, SelectedObjects)
            Case 1
                If GRD_ProfilePipes.Rows <= 1 Then Exit Sub
                If Not DirtySet Then StoreGridSelections(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_ProfilePipes, 0, NumSelectedObjects, SelectedObjects, True)
        End Select
        ValidateMe()
    End Sub

#End Region

#Region "Gradeline Selection"

    ''' <summary>
    ''' Switches the gradeline pipe selector between the grid (index 1) and the checked list (index
    ''' 0). Any other index changes no controls but still reaches ValidateMe.
    ''' </summary>
    Private Sub OPT_GradelinePath_MultiplePaths_CheckedChanged(sender As Object, e As EventArgs)
        If cmb_GradelinePathType.SelectedIndex = 1 Then
            '*********************************************************************************************
            'User selected SelectPaths
            '   Initialize the grid
            '*********************************************************************************************
            GRD_GradelinePipes.Visible = True
            chklst_GradelinePipes.Visible = False
            ' These two shortcut buttons are hidden whenever the grid is shown and shown again
            ' only for the list.
            btn_GradelineSelectList_Workspace.Visible = False
            btn_GradelineSelectList_Special.Visible = False
            ' Design alerts are cleared every time the grid is chosen.
            chk_GradelineDesignAlerts.CheckState = CheckState.Unchecked
            ' The grid is rebuilt only when the workspace groups report a change, and it is passed
            ' the current checked state of the animate-output option.
            If WkspGroups.Changed Then SetupGradelineGrid(OPT_GradelineAnimateOutput.Checked)
            ' DirtySet is raised on either switch without comparing any selections.
            DirtySet = True
        End If
        If cmb_GradelinePathType.SelectedIndex = 0 Then
            '*********************************************************************************************
            'User selected ListBox
            '*********************************************************************************************
            GRD_GradelinePipes.Visible = False
            chklst_GradelinePipes.Visible = True
            btn_GradelineSelectList_Workspace.Visible = True
            btn_GradelineSelectList_Special.Visible = True
            ' The design alerts box is enabled only for the two transient analysis types. For any
            ' other type it is unchecked, and its Enabled state is left as it was.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                chk_GradelineDesignAlerts.Enabled = True
            Else
                chk_GradelineDesignAlerts.CheckState = CheckState.Unchecked
            End If
            DirtySet = True
        End If
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Reacts to the two gradeline output options. For the option that raised the event, it
    ''' snapshots the current pipe and group checks, reloads the list and grid for that output mode,
    ''' then re-checks the same pipes and groups in the reloaded controls.
    ''' </summary>
    Private Sub OPT_ParameterGradelineCheckedChanged(sender As Object, e As EventArgs)
        Dim Idx As Integer
        Dim ResetDirtySet As Boolean
        Dim LocalSelectedObjects() As Boolean
        Dim LocalGroupSelectedObjects() As Boolean
        Dim LoopCount As Integer
        Dim ex As Exception
        '*********************************************************************************************
        'Output - All Stations
        '*********************************************************************************************
        If sender Is OPT_GradelineAnimateOutput Then
            ResetDirtySet = False
            ' While LoadFlag is set, no snapshot is taken. The restore step below is skipped under
            ' the same condition, which keeps the unallocated snapshot arrays from being read.
            If Not LoadFlag Then
                '*********************************************************************************************
                'Get existing selections
                '*********************************************************************************************
                ReDim LocalSelectedObjects(MaxPipeIndex)
                With chklst_GradelinePipes
                    For Idx = 0 To .Items.Count - 1
                        ' An item whose Value falls outside 0 to MaxPipeIndex, or cannot be used
                        ' as an index, throws. The empty Catch skips only that item, so the rest
                        ' of the snapshot is still taken.
                        Try
                            LocalSelectedObjects(chklst_GradelinePipes.Items(Idx).Value) = .GetItemChecked(Idx)
                        Catch ex
                        End Try
                    Next Idx
                End With
                If WkspGroups.NumGroups > 0 Then
                    ' Group checks are keyed by each grid row's RowData and use slots 0 to
                    ' NumGroups.
                    ReDim LocalGroupSelectedObjects(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For Idx = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexChecked Then
                                LocalGroupSelectedObjects(.RowData(Idx)) = True
                            End If
                        Next Idx
                    End With
                End If
            End If

            If cmb_GradelinePathType.SelectedIndex = 0 Then
                '*********************************************************************************************
                'Output - All Stations & List Box
                '   If the all stations flag was not previously set, re-load the ListBox grid using all stations
                '*********************************************************************************************
                If Not AllStationsInOutput Or (chklst_GradelinePipes.Items.Count = 0) Then
                    LoadPipesIntoList(chklst_GradelinePipes, True, True, True, Pipe_Mod.pipeListLoadType.All)
                    SetupGradelineGrid(True)
                    ResetDirtySet = True
                End If
            Else
                '*********************************************************************************************
                'Output - All Stations and Grid
                '   If the all stations flag was not previously set, re-load the Grid using all stations
                '*********************************************************************************************
                If Not AllStationsInOutput Then
                    LoadPipesIntoList(chklst_GradelinePipes, True, True, True, Pipe_Mod.pipeListLoadType.All)
                    SetupGradelineGrid(True)
                    ResetDirtySet = True
                End If
            End If
            '*********************************************************************************************
            'Re-select from the existing pipe list
            '*********************************************************************************************
            If Not LoadFlag And ResetDirtySet Then
                With chklst_GradelinePipes
                    ' The loop starts at 1, so slot 0 of the snapshot is never restored. For
                    ' example, if pipe 7 was checked and sits at position 3 after the reload,
                    ' AFTListGetIndex(7) returns 3 and that item is checked.
                    For LoopCount = 1 To MaxPipeIndex
                        If LocalSelectedObjects(LoopCount) Then
                            Idx = chklst_GradelinePipes.AFTListGetIndex(LoopCount)
                            ' A negative index means the pipe is not in the reloaded list, so its
                            ' former check is dropped.
                            If Idx >= 0 Then .SetItemChecked(Idx, True)
                        End If
                    Next LoopCount
                End With
                '*********************************************************************************************
                'Re-select from the existing group list
                '*********************************************************************************************
                If WkspGroups.NumGroups > 0 Then
                    ' Each checked group number is matched against every grid row's RowData. For
                    ' example, if group 2 was checked, every row whose RowData is 2 is checked
                    ' again.
                    With GRD_GradelinePipes
                        For LoopCount = 1 To WkspGroups.NumGroups
                            If LocalGroupSelectedObjects(LoopCount) Then
                                For Idx = 1 To .Rows - 1
                                    If .RowData(Idx) = LoopCount Then
                                        .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next Idx
                            End If
                        Next LoopCount
                    End With
                End If
            End If
            ' Choosing this option always marks the form dirty, whether or not a reload happened.
            DirtySet = True
        End If

        '*********************************************************************************************
        'Output - Selected Branches
        '*********************************************************************************************
        If sender Is OPT_GradelineAnimateSolver Then
            ResetDirtySet = False
            If Not LoadFlag Then
                '*********************************************************************************************
                'Get existing selections
                '*********************************************************************************************
                ReDim LocalSelectedObjects(MaxPipeIndex)
                With chklst_GradelinePipes
                    For Idx = 0 To .Items.Count - 1
                        Try
                            LocalSelectedObjects(chklst_GradelinePipes.Items(Idx).Value) = .GetItemChecked(Idx)
                        Catch ex2 As Exception
                        End Try
                    Next Idx
                End With
                If WkspGroups.NumGroups > 0 Then
                    ReDim LocalGroupSelectedObjects(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For Idx = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexChecked Then
                                LocalGroupSelectedObjects(.RowData(Idx)) = True
                            End If
                        Next Idx
                    End With
                End If
            End If

            ' Both branches make identical calls, so the reload happens on every selection of this
            ' option whatever the profile path type is.
            If cmb_ProfilePathType.SelectedIndex = 0 Then
                '*********************************************************************************************
                'Output - Selected Branches and ListBox
                '*********************************************************************************************
                LoadPipesIntoList(chklst_GradelinePipes, True, True, False, Pipe_Mod.pipeListLoadType.All)
                SetupGradelineGrid(False)
                ResetDirtySet = True
            Else
                '*********************************************************************************************
                'Output - Selected Branches and Grid
                '*********************************************************************************************
                LoadPipesIntoList(chklst_GradelinePipes, True, True, False, Pipe_Mod.pipeListLoadType.All)
                SetupGradelineGrid(False)
                ResetDirtySet = True
            End If
            '*********************************************************************************************
            'Re-select from the existing list
            '*********************************************************************************************
            If Not LoadFlag And ResetDirtySet Then
                ' Because ResetDirtySet is always True in this branch, the restore runs whenever
                ' LoadFlag is clear. Pipes are matched by number and groups by RowData, as in the
                ' branch above.
                With chklst_GradelinePipes
                    For LoopCount = 1 To MaxPipeIndex
                        If LocalSelectedObjects(LoopCount) Then
                            Idx = chklst_GradelinePipes.AFTListGetIndex(LoopCount)
                            If Idx >= 0 Then .SetItemChecked(Idx, True)
                        End If
                    Next LoopCount
                End With
                '*********************************************************************************************
                'Re-select from the existing group list
                '*********************************************************************************************
                If WkspGroups.NumGroups > 0 Then
                    With GRD_GradelinePipes
                        For LoopCount = 1 To WkspGroups.NumGroups
                            If LocalGroupSelectedObjects(LoopCount) Then
                                For Idx = 1 To .Rows - 1
                                    If .RowData(Idx) = LoopCount Then
                                        .Cell(CellPropertySettings.flexcpChecked, Idx, 0, Idx, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next Idx
                            End If
                        Next LoopCount
                    End With
                End If
            End If
            ' As with the other option, the form is marked dirty unconditionally.
            DirtySet = True
        End If
    End Sub

#End Region

End Class
