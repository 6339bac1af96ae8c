' Handles the profile options on the graph data form: the radio buttons, combo boxes and check
' boxes that switch between a pipe check list and a grid of pipe groups, and that decide when that
' list and grid are rebuilt. Most handlers follow one cycle. First they snapshot which pipes are
' checked into a Boolean array indexed by pipe, and which group rows are checked into an array
' indexed by group ID. Then they rebuild with LoadPipesIntoList (or LoadPipesIntoListDisabled) and
' SetupProfileGrid, and re-check whatever still exists. LoadFlag skips both the snapshot and the
' restore while it is set, and richflag allows the restore only after a rebuild. Each handler
' marks the form dirty through DirtySet, and most finish with ValidateMe so validation sees the
' final state.
Option Compare Text
#Region "Imports"

Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic


#End Region

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region "Form Variable Declarations"

    ''' <summary>
    ''' Unit selector whose selected name is the target unit when the transient stop time is
    ''' converted for the junction time boxes.
    ''' </summary>
    Public WithEvents cmb_TransientJunctionsXUnits As CodeBase.AFTUnitComboBox
    ''' <summary>
    ''' Shown only when the path type combo is at index 0 (pipe list) and hidden at index 1 (path
    ''' creation), together with the Special button below.
    ''' </summary>
    Public WithEvents btn_ProfilePipesSelectList_Workspace As System.Windows.Forms.Button
    Public WithEvents btn_ProfilePipesSelectList_Special As System.Windows.Forms.Button
    ''' <summary>
    ''' Made visible, together with tl_TransientJunctionTimes, when user-specified junction times
    ''' are chosen; nothing in this handler hides it again.
    ''' </summary>
    Public WithEvents lbl_TransientJunctionTimes As System.Windows.Forms.Label

#End Region

#Region "Transients Junctions"

    ''' <summary>
    ''' Acts only when the user-specified option becomes checked: it enables both time boxes, resets
    ''' the start time, and fills the stop time from the transient control's stop time converted
    ''' into the units picked in cmb_TransientJunctionsXUnits. Unchecking leaves the boxes and label
    ''' as they were.
    ''' </summary>
    Private Sub OPT_StartStopTimeJct_UserSpecified_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles opt_TransientJunctionsTimeUserSpecified.CheckedChanged
        If Me.opt_TransientJunctionsTimeUserSpecified.Checked Then

            txt_TransientJunctionsStartTime.Enabled = True
            txt_TransientJunctionsStoptime.Enabled = True
            lbl_TransientJunctionTimes.Visible = True
            tl_TransientJunctionTimes.Visible = True

            ' The number 0 is assigned to Text and converted to the string "0" by implicit
            ' conversion, so the start always restarts at zero.
            txt_TransientJunctionsStartTime.Text = 0

            ' The stop time is converted only when the selected unit name exists; otherwise the
            ' stop box keeps its previous text. The stored stop time is multiplied by the factor
            ' from the transient control's TimeUnits to the selected units, so a factor of 60
            ' turns a stop time of 2 into 120.
            If CommonStrings.UnitsExist(cmb_TransientJunctionsXUnits.AFTListSelectedNameText) Then
                txt_TransientJunctionsStoptime.Text = CommonStrings.ToSTR(ComponentData.TransientControl.StopTime * GetConversionFactor(UnitsTypeEnum.timeType,
                       ComponentData.TransientControl.TimeUnits,
                       cmb_TransientJunctionsXUnits.AFTListSelectedNameText))
            End If

            ' Validation runs after both boxes are filled, so it checks the new start and stop
            ' values together.
            ValidateMe()

        End If

    End Sub

#End Region

#Region "Check Box Select List"
    ''' <summary>
    ''' Switches between the two ways of choosing profile pipes. Index 1 shows the group grid, and
    ''' index 0 shows the pipe check list and its select buttons. Any other index changes nothing
    ''' except that ValidateMe still runs.
    ''' </summary>
    Private Sub cmb_ProfilePathType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.cmb_ProfilePathType.SelectedIndex = 1 Then 'Path creation
            GRD_ProfilePipes.Visible = True
            chklst_ProfilePipes.Visible = False
            btn_ProfilePipesSelectList_Workspace.Visible = False
            btn_ProfilePipesSelectList_Special.Visible = False
            ' Path creation forces design alerts off; switching back to index 0 re-enables the box
            ' but does not re-check it.
            chk_ProfileDesignAlerts.CheckState = System.Windows.Forms.CheckState.Unchecked
            Me.lbl_ProfilePipes.Text = "Sequential Pipe Groups:"
            ' The group grid is rebuilt only when the workspace groups have changed, so existing
            ' grid checks survive a plain switch back to path creation.
            If ComponentData.WkspGroups.Changed Then SetupProfileGrid()
            DirtySet = True
        End If

        If Me.cmb_ProfilePathType.SelectedIndex = 0 Then 'input pipe list
            GRD_ProfilePipes.Visible = False
            chklst_ProfilePipes.Visible = True
            btn_ProfilePipesSelectList_Workspace.Visible = True
            btn_ProfilePipesSelectList_Special.Visible = True
            chk_ProfileDesignAlerts.Enabled = True
            Me.lbl_ProfilePipes.Text = "Pipes:"
            DirtySet = True
        End If

        ' Runs for every index, including ones that neither block handles.
        ValidateMe()

    End Sub
#End Region

#Region "Radio Buttons"
    ''' <summary>
    ''' Shared handler for the animation radio buttons. The output option rebuilds the list only
    ''' when not all stations are in output, or when the pipe list mode list is empty. The solver
    ''' and none options always rebuild it. Both paths preserve the user's pipe and group checks
    ''' across the rebuild.
    ''' </summary>
    Private Sub opt_ProfileAnimateCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim PipeUsed() As Boolean
        Dim GroupUsed() As Boolean
        Dim PipeID As Integer, RowID As Integer, GroupID As Integer, richflag As Boolean
        Dim hasWildcards As Boolean = False

        ' Clears any earlier error text before the new choice is validated.
        lbl_Error.Text = ""

        'skip this if check changed was an unchecked event
        If CType(sender, RadioButton).Checked = False Then Exit Sub

        'when output file for animation is checked list includes all pipes listed
        If sender Is Opt_ProfileAnimateOutput Then
            ' richflag records whether the list and grid were rebuilt; only then is there anything
            ' to restore.
            richflag = False
            ' While LoadFlag is set nothing is snapshotted, and the restore below is guarded by
            ' the same flag, so the unallocated PipeUsed and GroupUsed arrays are never read.
            If Not LoadFlag Then
                'save previous checkpipe store in PipeUsed
                ReDim PipeUsed(MaxPipeIndex)
                ' PipeUsed spans 0 to MaxPipeIndex; the restore reads indexes 1 to MaxPipeIndex.
                With chklst_ProfilePipes
                    For PipeID = 0 To .Items.Count - 1
                        ' Each item is mapped from its tag to a pipe index; an item whose mapping
                        ' or array access fails is skipped, losing only its own check.
                        Try
                            PipeUsed(PipeIndexFromTag(chklst_ProfilePipes.Items(PipeID).Value)) = .GetItemChecked(PipeID)
                        Catch ex As Exception
                        End Try
                    Next
                End With

                'save previous mark group array, groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    ' GroupUsed is sized by the group count and indexed by the group ID stored in
                    ' each row's RowData, not by row position.
                    ReDim GroupUsed(ComponentData.WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        ' Rows start at 1, so row 0 of the grid is never read as a group.
                        For RowID = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked Then
                                GroupUsed(CInt(.RowData(RowID))) = True
                            End If
                        Next RowID
                    End With
                End If
            End If

            ' In pipe list mode an existing list is kept when all stations are in output. In that
            ' case richflag stays False and no restore is needed.
            If Me.cmb_ProfilePathType.SelectedIndex = 0 Then
                If AllStationsInOutput = False Or chklst_ProfilePipes.Items.Count = 0 Then
                    ' This branch uses the Disabled loader with True as the fourth argument,
                    ' unlike the solver and none branch below.
                    LoadPipesIntoListDisabled(chklst_ProfilePipes, True, True, True)
                    SetupProfileGrid()
                    richflag = True
                End If
            Else
                If AllStationsInOutput = False Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, True, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            End If

            'reset checked
            If LoadFlag = False And richflag = True Then
                With chklst_ProfilePipes
                    For PipeID = 1 To MaxPipeIndex
                        If PipeUsed(PipeID) = True Then
                            ' The new row is found by PipeObj(PipeID).Number, so checks follow the
                            ' pipe rather than its old position. If the checked pipe at index 5
                            ' has number 12 and now sits at row 3, row 3 is checked. A negative
                            ' result means the pipe is not in the new list and its check is
                            ' dropped.
                            RowID = chklst_ProfilePipes.AFTListGetIndex(PipeObj(PipeID).Number)
                            If Not (RowID < 0) Then
                                .SetItemChecked(RowID, True)
                            End If
                        End If
                    Next
                End With

                'reset groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        ' Each remembered group ID is matched against every row's RowData, so a
                        ' group that moved to a different row after SetupProfileGrid keeps its
                        ' check.
                        For GroupID = 1 To ComponentData.WkspGroups.NumGroups
                            If GroupUsed(GroupID) = True Then
                                For RowID = 1 To .Rows - 1
                                    If .RowData(RowID) = GroupID Then
                                        .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next RowID
                            End If
                        Next GroupID
                    End With
                End If


            End If
            ' From here on the check list is owner-drawn with fixed-height items rather than drawn
            ' by the control itself.
            chklst_ProfilePipes.DrawMode = DrawMode.OwnerDrawFixed
            ' hasWildcards becomes True when any item name starts with an asterisk.
            For i As Integer = 0 To chklst_ProfilePipes.Items.Count - 1
                If chklst_ProfilePipes.Items(i).Name.ToString.Substring(0, 1) = "*" Then
                    hasWildcards = True
                End If
            Next
            ' Runs after the rebuild and restore, so it sees the final list and checks.
            call ProfileDisabledPipesCheck()
            DirtySet = True
        End If

        'when solver flow regime or level of detail is checked, then all pipes controlled
        'by PCVs are shown
        If sender Is Opt_ProfileAnimateSolver Or sender Is opt_ProfileAnimateNone Then
            Try
                richflag = False
                If Not LoadFlag Then
                    'save previous checkpipe check store in PipeUsed 
                    ReDim PipeUsed(MaxPipeIndex)
                    With chklst_ProfilePipes
                        For PipeID = 0 To .Items.Count - 1
                            Try
                                PipeUsed(PipeIndexFromTag(chklst_ProfilePipes.Items(PipeID).Value)) = .GetItemChecked(PipeID)
                            Catch ex As Exception
                            End Try
                        Next
                    End With

                    'save previous mark group array, groupsused
                    If ComponentData.WkspGroups IsNot Nothing Then
                        If (ComponentData.WkspGroups.NumGroups > 0) Then
                            ReDim GroupUsed(ComponentData.WkspGroups.NumGroups)
                            With GRD_ProfilePipes
                                For RowID = 1 To .Rows - 1
                                    If .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked Then
                                        GroupUsed(CInt(.RowData(RowID))) = True
                                    End If
                                Next RowID
                            End With
                        End If
                    End If
                End If
                'end of loadflag

                If Me.cmb_ProfilePathType.SelectedIndex = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True 'sets to 1 if a list boxes has been reset
                Else
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True 'sets to 1 if a list boxes has been reset
                End If

                'reset checked
                If LoadFlag = False And richflag = True Then
                    With chklst_ProfilePipes
                        For PipeID = 1 To MaxPipeIndex
                            If PipeUsed(PipeID) = True Then
                                RowID = chklst_ProfilePipes.AFTListGetIndex(PipeObj(PipeID).Number)
                                If Not (RowID < 0) Then
                                    .SetItemChecked(RowID, True)
                                End If
                            End If
                        Next
                    End With

                    'reset groupsused
                    If ComponentData.WkspGroups IsNot Nothing Then
                        If ComponentData.WkspGroups.NumGroups > 0 Then
                            With GRD_ProfilePipes
                                For GroupID = 1 To ComponentData.WkspGroups.NumGroups
                                    If GroupUsed(GroupID) = True Then
                                        For RowID = 1 To .Rows - 1
                                            If .RowData(RowID) = GroupID Then
                                                .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked
                                            End If
                                        Next RowID
                                    End If
                                Next GroupID
                            End With
                        End If
                    End If


                End If
            Catch ex As Exception

            End Try
            DirtySet = True
        End If
        ' Runs for any newly checked radio button, including one that matched neither branch.
        ValidateMe()

    End Sub

#End Region

#Region "Combo Box Selections"

    ''' <summary>
    ''' Reacts to the max/min selection. Indexes 1 and 3 run the snapshot, rebuild and restore
    ''' cycle; the rebuild happens only when output animation is checked and not all stations are in
    ''' output, or, in pipe list mode, when the list is empty. Other indexes only validate.
    ''' </summary>
    Private Sub cmb_ProfieMaxMin_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim PipeID As Integer, RowID As Integer, GroupID As Integer
        Dim PipeUsed() As Boolean
        Dim GroupUsed() As Boolean
        Dim richflag As Boolean

        'save selected pipes if min/max pressure or min/max flow rate is selected
        If cmb_ProfileMaxMin.SelectedIndex = 1 Then
            richflag = False
            If LoadFlag = False Then
                'save previous checkpipe store in PipeUsed 
                ReDim PipeUsed(MaxPipeIndex)
                With chklst_ProfilePipes
                    For PipeID = 0 To .Items.Count - 1
                        Try
                            ' In the index 1 blocks the item's Value itself is the array index,
                            ' and values beyond the array's upper bound are skipped by the length
                            ' test.
                            If PipeUsed.Length > chklst_ProfilePipes.Items(PipeID).Value Then _
                                PipeUsed(chklst_ProfilePipes.Items(PipeID).Value) = .GetItemChecked(PipeID)
                        Catch ex As Exception
                        End Try
                    Next
                End With

                'save previous mark group array, groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    ReDim GroupUsed(ComponentData.WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For RowID = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked Then
                                GroupUsed(CInt(.RowData(RowID))) = True
                            End If
                        Next RowID
                    End With
                End If
            End If
            'end of loadflag

            If Me.cmb_ProfilePathType.SelectedIndex = 0 Then
                ' The empty-list case applies only in pipe list mode; in path creation mode the
                ' list is rebuilt only for output animation without all stations.
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            Else
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            End If


            'reset checked
            If LoadFlag = False And richflag = True Then
                With chklst_ProfilePipes
                    For PipeID = 1 To MaxPipeIndex
                        If PipeUsed(PipeID) = True Then
                            ' The list row is looked up with the array index itself, matching how
                            ' the snapshot above stored by Value, instead of with
                            ' PipeObj(..).Number as in the index 3 block.
                            RowID = chklst_ProfilePipes.AFTListGetIndex(PipeID)
                            If Not (RowID < 0) Then
                                .SetItemChecked(RowID, True)
                            End If
                        End If
                    Next
                End With

                'reset groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For GroupID = 1 To ComponentData.WkspGroups.NumGroups
                            If GroupUsed(GroupID) = True Then
                                For RowID = 1 To .Rows - 1
                                    If .RowData(RowID) = GroupID Then
                                        .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next RowID
                            End If
                        Next GroupID
                    End With
                End If


            End If
        End If

        'save selected pipes if flow range or level of detail is selected
        If cmb_ProfileMaxMin.SelectedIndex = 1 Then
            richflag = False
            If LoadFlag = False Then
                'save previous checkpipe check
                ReDim PipeUsed(MaxPipeIndex)
                With chklst_ProfilePipes
                    For PipeID = 0 To .Items.Count - 1
                        Try
                            If PipeUsed.Length > chklst_ProfilePipes.Items(PipeID).Value Then _
                                PipeUsed(chklst_ProfilePipes.Items(PipeID).Value) = .GetItemChecked(PipeID)
                        Catch ex As Exception
                        End Try
                    Next
                End With

                'save mark group array, groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    ReDim GroupUsed(ComponentData.WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For RowID = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked Then
                                GroupUsed(CInt(.RowData(RowID))) = True
                            End If
                        Next RowID
                    End With
                End If
            End If

            If Me.cmb_ProfilePathType.SelectedIndex = 0 Then
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            Else
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            End If

            'reset checked
            If LoadFlag = False And richflag = True Then
                With chklst_ProfilePipes
                    For PipeID = 1 To MaxPipeIndex
                        If PipeUsed(PipeID) = True Then
                            ' Same index-keyed lookup as in the first index 1 block.
                            RowID = chklst_ProfilePipes.AFTListGetIndex(PipeID)
                            If Not (RowID < 0) Then
                                .SetItemChecked(RowID, True)
                            End If
                        End If
                    Next
                End With

                'reset groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For GroupID = 1 To ComponentData.WkspGroups.NumGroups
                            If GroupUsed(GroupID) = True Then
                                For RowID = 1 To .Rows - 1
                                    If .RowData(RowID) = GroupID Then
                                        .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next RowID
                            End If
                        Next GroupID
                    End With
                End If


            End If
            DirtySet = True
        End If

        ' Index 3 follows the animation handler's scheme: tags are mapped through PipeIndexFromTag
        ' on save, and rows are found by pipe number on restore.
        If cmb_ProfileMaxMin.SelectedIndex = 3 Then
            richflag = False
            If LoadFlag = False Then
                'save previous checkpipe check
                ReDim PipeUsed(MaxPipeIndex)
                With chklst_ProfilePipes
                    For PipeID = 0 To .Items.Count - 1
                        Try
                            ' Index 3 maps each tag through PipeIndexFromTag, the same as the
                            ' animation handler, and the restore below looks up by pipe
                            ' number.
                            PipeUsed(PipeIndexFromTag(chklst_ProfilePipes.Items(PipeID).Value)) = .GetItemChecked(PipeID)
                        Catch ex As Exception
                        End Try
                    Next
                End With

                'save mark group array, groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    ReDim GroupUsed(ComponentData.WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For RowID = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked Then
                                GroupUsed(CInt(.RowData(RowID))) = True
                            End If
                        Next RowID
                    End With
                End If
            End If

            If Me.cmb_ProfilePathType.SelectedIndex = 0 Then
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            Else
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            End If

            'reset checked
            If LoadFlag = False And richflag = True Then
                With chklst_ProfilePipes
                    For PipeID = 1 To MaxPipeIndex
                        If PipeUsed(PipeID) = True Then
                            ' A pipe missing from the rebuilt list gives a negative row and is
                            ' left unchecked.
                            RowID = chklst_ProfilePipes.AFTListGetIndex(PipeObj(PipeID).Number)
                            If Not (RowID < 0) Then .SetItemChecked(RowID, True)
                        End If
                    Next
                End With

                'reset groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For GroupID = 1 To ComponentData.WkspGroups.NumGroups
                            If GroupUsed(GroupID) = True Then
                                For RowID = 1 To .Rows - 1
                                    If .RowData(RowID) = GroupID Then
                                        .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next RowID
                            End If
                        Next GroupID
                    End With
                End If


            End If

            ' Set for index 3 whether or not a rebuild happened.
            DirtySet = True

        End If
        ' Runs for every max/min index, including ones that trigger no rebuild.
        ValidateMe()

    End Sub

#End Region

#Region "Steady State"

    ''' <summary>
    ''' Acts only when steady state becomes checked. It snapshots the pipe and group checks,
    ''' rebuilds under the same output animation, all stations and empty-list conditions as the
    ''' max/min handler, restores the checks, then tags the box with the steady state parameter.
    ''' Unchecking does nothing, and this handler does not call ValidateMe.
    ''' </summary>
    Private Sub OPT_ParameterProfile_SteadyState_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If chk_ProfileSteadyState.Checked Then
            Dim PipeUsed() As Boolean
            Dim GroupUsed() As Boolean
            Dim PipeID As Integer, RowID As Integer, GroupID As Integer, richflag As Boolean
            richflag = False
            ' The arrays are declared inside this block, so the snapshot and restore exist only
            ' for the checked case and only when LoadFlag is clear.
            If LoadFlag = False Then
                'save previous checkpipe check
                ReDim PipeUsed(MaxPipeIndex)
                With chklst_ProfilePipes
                    For PipeID = 0 To .Items.Count - 1
                        Try
                            ' Value is used directly as the index with no length test; an item
                            ' whose Value is not a valid index lands in the Catch and is skipped.
                            PipeUsed(chklst_ProfilePipes.Items(PipeID).Value) = .GetItemChecked(PipeID)
                        Catch ex As Exception
                        End Try
                    Next
                End With

                'save mark group array, stores group checkboxes list
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    ReDim GroupUsed(ComponentData.WkspGroups.NumGroups)
                    With GRD_ProfilePipes
                        For RowID = 1 To .Rows - 1
                            If .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked Then
                                GroupUsed(CInt(.RowData(RowID))) = True
                            End If
                        Next RowID
                    End With
                End If
            End If

            If cmb_ProfilePathType.SelectedIndex = 0 Then
                ' A rebuild happens only for output animation without all stations, or when the
                ' pipe list mode list is empty; otherwise the current list and checks stay as they
                ' are.
                If (Me.Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Or chklst_ProfilePipes.Items.Count = 0 Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            Else
                If (Opt_ProfileAnimateOutput.Checked = True And AllStationsInOutput = False) Then
                    LoadPipesIntoList(chklst_ProfilePipes, True, True, False, pipeListLoadType.All)
                    SetupProfileGrid()
                    richflag = True
                End If
            End If

            'reset checked
            If LoadFlag = False And richflag = True Then
                With chklst_ProfilePipes
                    For PipeID = 1 To MaxPipeIndex
                        If PipeUsed(PipeID) = True Then
                            ' Rows are found by the array index, consistent with the Value-keyed
                            ' snapshot above.
                            RowID = chklst_ProfilePipes.AFTListGetIndex(PipeID)
                            If Not (RowID < 0) Then
                                .SetItemChecked(RowID, True)
                            End If
                        End If
                    Next
                End With

                'reset groupsused
                If ComponentData.WkspGroups.NumGroups > 0 Then
                    With GRD_ProfilePipes
                        For GroupID = 1 To ComponentData.WkspGroups.NumGroups
                            ' Each group's check is restored by matching RowData, so the grid's
                            ' row order after SetupProfileGrid does not matter.
                            If GroupUsed(GroupID) = True Then
                                For RowID = 1 To .Rows - 1
                                    If .RowData(RowID) = GroupID Then
                                        .Cell(CellPropertySettings.flexcpChecked, RowID, 0, RowID, 0) = CellCheckedSettings.flexChecked
                                    End If
                                Next RowID
                            End If
                        Next GroupID
                    End With
                End If
            End If

            ' Tagged with the steady state parameter value after any rebuild, whether or not a
            ' restore took place.
            chk_ProfileSteadyState.Tag = paramValEnum.paramValSteadyState
            DirtySet = True
        End If


    End Sub

#End Region

End Class
