' Handles the gradeline/profile options and list-selection buttons of the graph data form. Three
' handlers share one routine: they save which pipes and groups are checked, reload the pipe
' checklist and the group grid with LoadPipesIntoList and SetupGradelineGrid, then check again
' whatever is still present. The selection buttons act on the checklist when cmb_ProfilePathType
' is 0 and on the grid when it is 1. They store the selection before the change and compare it
' afterwards, so DirtySet becomes True only when something actually changed. The XTS time-range
' radio buttons show or hide the time list and fill in default start and stop times. Option
' Compare Text makes string comparisons in the file case-insensitive.
Option Compare Text
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.Spreadsheet
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.Office.Utils
Imports DevExpress.Office.Services
Imports DevExpress.XtraSpreadsheet.Services


Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to its events; the user-specified time-range
    ''' handler below reads its Checked state to decide whether to act.
    ''' </summary>
    Public WithEvents opt_XTSTimeRange_UserSpecified As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Runs the same save, reload and restore routine for cmb_ProfileMaxMin indexes 2, 1 and 3.
    ''' Only one of the three independent If blocks can match the single SelectedIndex. Whatever the
    ''' index, DirtySet ends up True.
    ''' </summary>
    Private Sub OPT_ParameterGradeline_Max_CheckedChanged(sender As Object, e As EventArgs)

        Dim I, RowIndex As Integer
        Dim TempGradelineGridSelected(), TempProfilePipeSelected() As Boolean
        Dim SetAllStationsOption As Boolean

        ' Only the index-2 block checks the array length before writing.
        If cmb_ProfileMaxMin.SelectedIndex = 2 Then

            SetAllStationsOption = False

            'Save Grid Values before change
            If Not LoadFlag Then
                ' The array is indexed by pipe number, taken from each item's Value, not by list
                ' position. It runs from 0 to MaxPipeIndex. For example, an item at position 0
                ' whose Value is 7 stores its checked state at index 7.
                ReDim TempProfilePipeSelected(MaxPipeIndex)
                With chklst_GradelinePipes
                    For I = 0 To .Items.Count - 1
                        Try
                            ' Values at or beyond the array length are skipped here. Any other
                            ' failure, such as a Value that cannot be used as an index, is
                            ' swallowed by the empty Catch, so that item's state is simply not
                            ' saved.
                            If TempProfilePipeSelected.Length > chklst_GradelinePipes.Items(I).Value Then

                                TempProfilePipeSelected(chklst_GradelinePipes.Items(I).Value) = .GetItemChecked(I)

                            End If
                        Catch ex As Exception

                        End Try
                    Next I
                End With
                ' Grid row 0 is the header, so the scan starts at row 1. RowData holds the group
                ' number, and it indexes an array sized 0 to NumGroups. When there are no groups,
                ' the grid is not read and the array stays unallocated.
                If WkspGroups.NumGroups > 0 Then
                    ReDim TempGradelineGridSelected(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For RowIndex = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked Then
                                TempGradelineGridSelected(.RowData(RowIndex)) = True
                            End If
                        Next RowIndex
                    End With
                End If
            End If

            ' Path type 0 uses the pipe checklist (steady state). Any other index takes the
            ' time-variant branch.
            If cmb_ProfilePathType.SelectedIndex = 0 Then

                'Steady State Output
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False OrElse
                    chklst_GradelinePipes.Items.Count = 0 Then
                    ' And binds tighter than OrElse, so the list reloads when the animate option
                    ' is on and not all stations are in output, or when the list is empty. Because
                    ' And does not short-circuit, both of its sides are evaluated.
                    LoadPipesIntoList(chklst_GradelinePipes, True, True, False, pipeListLoadType.All)
                    SetupGradelineGrid(False)

                    ' Records that the list and grid were rebuilt, so the saved checks must be put
                    ' back. Without a rebuild, the existing checks are left as they are.
                    SetAllStationsOption = True
                End If

            Else

                'Time variant Output
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                    ' The time-variant reload passes different flags to LoadPipesIntoList. Unlike
                    ' steady state, it has no fallback for an empty list.
                    LoadPipesIntoList(chklst_GradelinePipes, False, True, True, pipeListLoadType.All)
                    SetupGradelineGrid(False)

                    SetAllStationsOption = True
                End If

            End If

            'Reset checked items based on last selection
            If Not LoadFlag And SetAllStationsOption Then
                ' Restore runs only when Not LoadFlag, which is also the only case where the
                ' temporary arrays were filled, so they are always allocated here. Restore only
                ' adds checks and never unchecks. Items new after the reload keep whatever state
                ' the reload gave them.
                With chklst_GradelinePipes
                    'Profile Pipes
                    For I = 1 To MaxPipeIndex
                        ' The loop starts at 1, so a saved pipe number 0 is never restored.
                        If TempProfilePipeSelected(I) Then
                            ' AFTListGetIndex turns a pipe number back into a list position. A
                            ' negative result means the pipe is absent after the reload, and that
                            ' pipe is skipped.
                            RowIndex = chklst_GradelinePipes.AFTListGetIndex(I)
                            If Not RowIndex < 0 Then
                                .SetItemChecked(RowIndex, True)
                            End If
                        End If
                    Next I
                    'Gradeline Grid
                    If WkspGroups.NumGroups > 0 Then
                        With GRD_GradelinePipes
                            For I = 1 To WkspGroups.NumGroups
                                If TempGradelineGridSelected(I) Then
                                    ' Several rows can carry the same group number, and every
                                    ' matching row is checked.
                                    For RowIndex = 1 To .Rows - 1
                                        If .RowData(RowIndex) = I Then
                                            .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked
                                        End If
                                    Next RowIndex
                                End If
                            Next I
                        End With
                    End If
                End With

            End If
        End If
        ' This line sits outside the index-2 block, so it runs for every index, including 0.
        DirtySet = True

        ' Same routine as index 2, except that item Values are not checked against the array
        ' length. An out-of-range Value raises, and the Catch swallows it.
        If cmb_ProfileMaxMin.SelectedIndex = 1 Then

            SetAllStationsOption = False

            'Save Grid Values before change
            If Not LoadFlag Then
                ' Reallocated for this block, indexed by pipe number from 0 to MaxPipeIndex as
                ' above.
                ReDim TempProfilePipeSelected(MaxPipeIndex)
                With chklst_GradelinePipes
                    For I = 0 To .Items.Count - 1
                        Try
                            TempProfilePipeSelected(chklst_GradelinePipes.Items(I).Value) = .GetItemChecked(I)
                        Catch ex As Exception

                        End Try
                    Next I
                End With
                If WkspGroups.NumGroups > 0 Then
                    ' Sized by group number, so RowData values from 1 to NumGroups land on their
                    ' own slot.
                    ReDim TempGradelineGridSelected(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For RowIndex = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked Then
                                TempGradelineGridSelected(.RowData(RowIndex)) = True
                            End If
                        Next RowIndex
                    End With
                End If
            End If

            If cmb_ProfilePathType.SelectedIndex = 0 Then

                'Steady State Output
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False OrElse
                    chklst_GradelinePipes.Items.Count = 0 Then
                    ' Same steady-state reload as index 2. It also fires when the checklist is
                    ' empty.
                    LoadPipesIntoList(chklst_GradelinePipes, True, True, False, pipeListLoadType.All)
                    SetupGradelineGrid(False)

                    SetAllStationsOption = True
                End If

            Else

                'Time variant Output
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_GradelinePipes, False, True, True, pipeListLoadType.All)
                    SetupGradelineGrid(False)

                    SetAllStationsOption = True
                End If

            End If

            'Reset checked items based on last selection
            If Not LoadFlag And SetAllStationsOption Then
                With chklst_GradelinePipes
                    'Profile Pipes
                    For I = 1 To MaxPipeIndex
                        If TempProfilePipeSelected(I) Then
                            ' A missing pipe yields a negative index and is left unchecked.
                            RowIndex = chklst_GradelinePipes.AFTListGetIndex(I)
                            If Not RowIndex < 0 Then
                                .SetItemChecked(RowIndex, True)
                            End If
                        End If
                    Next I
                    'Gradeline Grid
                    If WkspGroups.NumGroups > 0 Then
                        With GRD_GradelinePipes
                            For I = 1 To WkspGroups.NumGroups
                                If TempGradelineGridSelected(I) Then
                                    For RowIndex = 1 To .Rows - 1
                                        If .RowData(RowIndex) = I Then
                                            .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked
                                        End If
                                    Next RowIndex
                                End If
                            Next I
                        End With
                    End If
                End With

            End If
            ' Repeats the flag already set above; the value stays True.
            DirtySet = True
        End If

        ' Index 3 runs the same routine again. As with index 1, it relies on the Catch for
        ' out-of-range item Values.
        If cmb_ProfileMaxMin.SelectedIndex = 3 Then

            SetAllStationsOption = False

            'Save Grid Values before change
            If Not LoadFlag Then
                ' Pipe-number-indexed snapshot, filled only when LoadFlag is off.
                ReDim TempProfilePipeSelected(MaxPipeIndex)
                With chklst_GradelinePipes
                    For I = 0 To .Items.Count - 1
                        Try
                            TempProfilePipeSelected(chklst_GradelinePipes.Items(I).Value) = .GetItemChecked(I)
                        Catch ex As Exception

                        End Try
                    Next I
                End With
                If WkspGroups.NumGroups > 0 Then
                    ReDim TempGradelineGridSelected(WkspGroups.NumGroups)
                    With GRD_GradelinePipes
                        For RowIndex = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked Then
                                TempGradelineGridSelected(.RowData(RowIndex)) = True
                            End If
                        Next RowIndex
                    End With
                End If
            End If

            If cmb_ProfilePathType.SelectedIndex = 0 Then

                'Steady State Output
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False OrElse
                    chklst_GradelinePipes.Items.Count = 0 Then
                    ' Reload condition is the same as in the other blocks: animate on and not all
                    ' stations, or an empty checklist.
                    LoadPipesIntoList(chklst_GradelinePipes, True, True, False, pipeListLoadType.All)
                    SetupGradelineGrid(False)

                    SetAllStationsOption = True
                End If

            Else

                'Time variant Output
                If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_GradelinePipes, False, True, True, pipeListLoadType.All)
                    SetupGradelineGrid(False)

                    SetAllStationsOption = True
                End If

            End If

            'Reset checked items based on last selection
            If Not LoadFlag And SetAllStationsOption Then
                With chklst_GradelinePipes
                    'Profile Pipes
                    For I = 1 To MaxPipeIndex
                        If TempProfilePipeSelected(I) Then
                            ' Checks again, by pipe number, only the pipes that still exist after
                            ' the reload.
                            RowIndex = chklst_GradelinePipes.AFTListGetIndex(I)
                            If Not RowIndex < 0 Then
                                .SetItemChecked(RowIndex, True)
                            End If
                        End If
                    Next I
                    'Gradeline Grid
                    If WkspGroups.NumGroups > 0 Then
                        With GRD_GradelinePipes
                            For I = 1 To WkspGroups.NumGroups
                                If TempGradelineGridSelected(I) Then
                                    For RowIndex = 1 To .Rows - 1
                                        If .RowData(RowIndex) = I Then
                                            .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked
                                        End If
                                    Next RowIndex
                                End If
                            Next I
                        End With
                    End If
                End With

            End If
            DirtySet = True
        End If


    End Sub
    ''' <summary>
    ''' Acts only when chk_GradelineSteadyState turns on; the unchecking event returns at once. It
    ''' runs the same save, reload and restore routine once, then marks the form dirty and
    ''' revalidates.
    ''' </summary>
    Private Sub OPT_ParameterGradeline_SteadyState_CheckedChanged(sender As Object, e As EventArgs)

        Dim I, RowIndex As Integer
        Dim TempGradelineGridSelected(), TempProfilePipeSelected() As Boolean
        Dim SetAllStationsOption As Boolean

        If chk_GradelineSteadyState.Checked = False Then Return

        SetAllStationsOption = False

        'Save Grid Values before change
        If Not LoadFlag Then
            ReDim TempProfilePipeSelected(MaxPipeIndex)
            With chklst_GradelinePipes
                For I = 0 To .Items.Count - 1
                    Try
                        ' Saves by pipe number with no length guard. Failures are dropped silently
                        ' by the Catch.
                        TempProfilePipeSelected(chklst_GradelinePipes.Items(I).Value) = .GetItemChecked(I)
                    Catch ex As Exception

                    End Try
                Next I
            End With
            If WkspGroups.NumGroups > 0 Then
                ReDim TempGradelineGridSelected(WkspGroups.NumGroups)
                With GRD_GradelinePipes
                    For RowIndex = 1 To .Rows - 1
                        If .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked Then
                            ' Index is the group number from RowData, within 0 to NumGroups.
                            TempGradelineGridSelected(.RowData(RowIndex)) = True
                        End If
                    Next RowIndex
                End With
            End If
        End If

        If cmb_ProfilePathType.SelectedIndex = 0 Then

            'Steady State Output
            If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False AndAlso AllStationsInOutput = False OrElse
                chklst_GradelinePipes.Items.Count = 0 Then
                ' The repeated AllStationsInOutput test leaves the result unchanged: a reload
                ' happens when animate is on and not all stations are in output, or when the list
                ' is empty.
                LoadPipesIntoList(chklst_GradelinePipes, True, True, False, pipeListLoadType.All)
                SetupGradelineGrid(False)

                SetAllStationsOption = True
            End If

        Else

            'Time variant Output
            If OPT_GradelineAnimateOutput.Checked And AllStationsInOutput = False Then
                ' The time-variant branch reloads only under the animate condition.
                LoadPipesIntoList(chklst_GradelinePipes, False, True, True, pipeListLoadType.All)
                SetupGradelineGrid(False)

                SetAllStationsOption = True
            End If

        End If

        'Reset checked items based on last selection
        If Not LoadFlag And SetAllStationsOption Then
            With chklst_GradelinePipes
                'Profile Pipes
                For I = 1 To MaxPipeIndex
                    If TempProfilePipeSelected(I) Then
                        ' A negative position means the pipe was dropped by the reload.
                        RowIndex = chklst_GradelinePipes.AFTListGetIndex(I)
                        If Not RowIndex < 0 Then
                            .SetItemChecked(RowIndex, True)
                        End If
                    End If
                Next I
                'Gradeline Grid
                If WkspGroups.NumGroups > 0 Then
                    With GRD_GradelinePipes
                        For I = 1 To WkspGroups.NumGroups
                            If TempGradelineGridSelected(I) Then
                                For RowIndex = 1 To .Rows - 1
                                    If .RowData(RowIndex) = I Then
                                        ' Checks every grid row whose RowData matches a group that
                                        ' was checked before.
                                        .Cell(CellPropertySettings.flexcpChecked, RowIndex, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next RowIndex
                            End If
                        Next I
                    End With
                End If
            End With

        End If

        DirtySet = True
        ' Runs after DirtySet so validation sees the new pipe and group lists.
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Every Gradeline selection button follows the same order. While the form is not yet dirty,
    ''' the current selection is stored into NumSelectedObjects and SelectedObjects, then changed,
    ''' then compared with the stored copy. Once DirtySet is True, both the store and the compare
    ''' are skipped. This handler passes mode 0 to SelectList; the sibling handlers pass 1, 2, 3 and
    ''' 4. Path type indexes other than 0 and 1 do nothing.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(0, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case 1
                If Not DirtySet Then StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_GradelinePipes
                    ' The range form of Cell sets column 0 for rows 1 through Rows - 1 in one
                    ' call, leaving header row 0 untouched.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexChecked
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)


        End Select


    End Sub

    ''' <summary>
    ''' Invert uses SelectList mode 2 for the checklist. For the grid it toggles each row
    ''' separately.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim I As Integer

        Select Case cmb_ProfilePathType.SelectedIndex

            Case 0
                If Not DirtySet Then StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(2, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case 1
                If Not DirtySet Then StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_GradelinePipes
                    For I = 1 To .Rows - 1
                        ' Any state other than flexChecked, not only flexUnchecked, becomes
                        ' flexChecked.
                        If .Cell(CellPropertySettings.flexcpChecked, I, 0) = CellCheckedSettings.flexChecked Then
                            .Cell(CellPropertySettings.flexcpChecked, I, 0) = CellCheckedSettings.flexUnchecked
                        Else
                            .Cell(CellPropertySettings.flexcpChecked, I, 0) = CellCheckedSettings.flexChecked
                        End If
                    Next I
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select

    End Sub

    ''' <summary>
    ''' Clears all checks with SelectList mode 1 or a single range write to the grid, using the same
    ''' store-and-compare steps.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(1, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case 1
                If Not DirtySet Then StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                With GRD_GradelinePipes
                    ' Covers data rows 1 through Rows - 1 in column 0; the header row is not
                    ' written.
                    .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
                End With
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select

    End Sub

    ''' <summary>
    ''' The checklist case uses SelectList mode 4. The grid case changes no cells between the store
    ''' and the compare.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(4, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case 1
                If Not DirtySet Then StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)

                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select

    End Sub

    ''' <summary>
    ''' The checklist case uses SelectList mode 3. As with Special, the grid case stores and
    ''' compares without changing any cells.
    ''' </summary>
    Private Sub BTN_SelectListGradeline_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case cmb_ProfilePathType.SelectedIndex
            Case 0
                If Not DirtySet Then StoreListSelections(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)
                SelectList(3, chklst_GradelinePipes, False)
                If Not DirtySet Then DirtySet = CheckListSelectionChanged(chklst_GradelinePipes, NumSelectedObjects, SelectedObjects)

            Case 1

                If Not DirtySet Then StoreGridSelections(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)
                If Not DirtySet Then DirtySet = CheckGridSelectionChanged(GRD_GradelinePipes, 0, NumSelectedObjects, SelectedObjects, True)

        End Select

    End Sub


    ''' <summary>
    ''' These buttons act on chklst_SolutionsComponents. The third argument is True only when
    ''' cmb_SolutionsComponentsFilter is at index 1. Unlike the Gradeline buttons, they set DirtySet
    ''' without comparing the selection before and after.
    ''' </summary>
    Private Sub BTN_SelectListSelected_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SelectList(0, chklst_SolutionsComponents, cmb_SolutionsComponentsFilter.SelectedIndex = 1)
        DirtySet = True

    End Sub

    Private Sub BTN_SelectListSelected_Invert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Mode 2 with the same filter flag. The form is marked dirty even if nothing changes.
        SelectList(2, chklst_SolutionsComponents, cmb_SolutionsComponentsFilter.SelectedIndex = 1)
        DirtySet = True

    End Sub

    Private Sub BTN_SelectListSelected_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Mode 1 with the same filter flag, and the form is marked dirty unconditionally.
        SelectList(1, chklst_SolutionsComponents, cmb_SolutionsComponentsFilter.SelectedIndex = 1)
        DirtySet = True

    End Sub

    Private Sub BTN_SelectListSelected_Special_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Mode 4 with the same filter flag.
        SelectList(4, chklst_SolutionsComponents, cmb_SolutionsComponentsFilter.SelectedIndex = 1)
        DirtySet = True

    End Sub

    Private Sub BTN_SelectListSelected_Workspace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Mode 3 with the same filter flag.
        SelectList(3, chklst_SolutionsComponents, cmb_SolutionsComponentsFilter.SelectedIndex = 1)
        DirtySet = True

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both unchecking and checking, so the early exit keeps only the
    ''' event where this option becomes selected. Choosing all times disables and hides the time
    ''' list and its label, then revalidates.
    ''' </summary>
    Private Sub OPT_StartStopTimeXTSObject_AllTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If opt_XTSTimeRange_AllTimes.Checked = False Then Exit Sub

        tl_XTSTimes.Enabled = False
        tl_XTSTimes.Visible = False
        lbl_XTSTimes.Visible = False
        ValidateMe()

    End Sub

    ''' <summary>
    ''' Runs only when the user-specified option becomes checked. It shows and enables the time
    ''' list.
    ''' </summary>
    Private Sub OPT_StartStopTimeXTSObject_UserSpecified_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If opt_XTSTimeRange_UserSpecified.Checked = False Then Exit Sub

        tl_XTSTimes.Enabled = True
        tl_XTSTimes.Visible = True
        lbl_XTSTimes.Visible = True

        ' Only an empty box gets a default, so a value the user typed earlier is kept. The default
        ' is the transient start time in seconds times the factor from GetConversionFactor, which
        ' goes from TransientControl.TimeUnits to the unit selected in cmb_XTSXUnits. For example,
        ' a start time of 0 seconds gives "0" whatever the unit.
        If String.IsNullOrEmpty(txt_XTSTimeRangeStart.Text) Then txt_XTSTimeRangeStart.Text = ToSTR(TransientControl.StartTimeSeconds * GetConversionFactor(24, TransientControl.TimeUnits, cmb_XTSXUnits.AFTListSelectedNameText))
        ' The stop time gets the same treatment, also only when its box is empty.
        If String.IsNullOrEmpty(txt_XTSTimeRangeStop.Text) Then txt_XTSTimeRangeStop.Text = ToSTR(TransientControl.StopTimeSeconds * GetConversionFactor(24, TransientControl.TimeUnits, cmb_XTSXUnits.AFTListSelectedNameText))

        ' Revalidates after the defaults are filled, so the new start and stop values are checked.
        ValidateMe()

    End Sub

End Class
