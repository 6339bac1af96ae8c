' Fills the transient junction and pipe selection lists and handles the buttons that move items
' into the graph lists, clear them or cancel the form. Junctions flagged for transient output are
' listed in sorted order. Adding one checks its type against the junctions already chosen and
' either keeps or resets the parameter combos and parameter tree. Pipe tree nodes carry the pipe
' index and location in their Tag, and AddNode decodes that into list entries. Each change sets
' DirtySet and then calls ValidateMe; Option Compare Text makes string comparisons here
' case-insensitive.
Option Compare Text

Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports ExportToLibrary14
Imports EXTERNAL.ReadWriteDelimitedTextFiles
Imports FathomData
Imports FathomLicensing
Imports System.Math
Imports Microsoft.Office.Interop
Imports OpenSoftware
Imports OSLayout = OpenSoftware.Layout
Imports OSGeometry = OpenSoftware.Geometry
Imports OSDataStructures = OpenSoftware.DataStructures
Imports MatLibFathom12V
Imports AFT
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    '   Parent form for functions that produce tabular and graphical output
    Friend Property GraphDataLoaded As Boolean

    ''' <summary>
    ''' Reads and writes the mFormUsageType field, with no checks on the value.
    ''' </summary>
    Public Property FormUsageType() As formusageEnum
        Get
            FormUsageType = mFormUsageType
        End Get
        Set(value As formusageEnum)
            mFormUsageType = value
        End Set
    End Property
    Friend Property DataGraphSet As Graph_Cls
    ''' <summary>
    ''' Records the message in the graph form's ErrorMessages collection instead of showing it; the
    ''' two optional parameters are ignored, so calls written in MsgBox form still compile.
    ''' </summary>
    Public Function MsgBoxtoErrorMsg(msg As String, Optional ByVal dummy As Object = Nothing, Optional ByVal dummy2 As Object = Nothing)
        GlobalDeclarations.FORMGraph.ErrorMessages.Add(msg)
    End Function

#Region "Profiles"
    Private Sub Show_ProfileSteady(ByRef ErrorFlag As Boolean)
#Region "Show_ProfileSteady"
#End Region
    End Sub

    Private Sub Show_ProfileSteadyGroups(ByRef ErrorFlag As Boolean)
#Region "Show_ProfileSteadyGroups"
#End Region
    End Sub

#End Region

    ''' <summary>
    ''' Moves the junction picked in the select list into the chosen list. A type change resets the
    ''' parameter tree, while the same type keeps the earlier parameter and graph choices.
    ''' </summary>
    Private Sub BTN_AddJunction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim n As Integer
        Dim jName As String
        Dim SameType As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim data As List(Of GraphMultiParms)

        ' With nothing picked the click does nothing.
        If Me.lst_TransientJunctionsSelect.SelectedIndex < 0 Then Exit Sub

        ' The item's value is turned by JctIndexFromTag into an index into JctObj.
        n = JctIndexFromTag(Me.lst_TransientJunctionsSelect.SelectedItem.Value)
        Dim jWork As JunctionCommon = GlobalDeclarations.JctObj(n)
        jName = jWork.NumberAndName(True, 1, False)

        SameType = False
        ' A junction already in the list is only reselected; the parameter lists, dirty flags and
        ' validation are left untouched.
        If CommonControls.ItemIsInList(Me.lst_TransientJunctions, jName) Then
            Me.lst_TransientJunctions.AFTListSetSelectedItem(jName, True)
        Else
            ' Or evaluates both sides. The list is emptied when the new junction's type differs or
            ' when the list is empty, and the graph title is marked for rebuilding.
            If ListHasDifferentJctType(Me.lst_TransientJunctions, n, False) Or Me.lst_TransientJunctions.Items.Count = 0 Then
                Me.lst_TransientJunctions.AFTList.Clear()
                DirtyGraphTitle = True
            Else
                SameType = True
            End If

            ' Tag holds the type of the last junction added (set below), so a matching type also
            ' counts as the same type, even when the list was just emptied.
            If Me.lst_TransientJunctions.Tag.ToString = GlobalDeclarations.JctObj(n).JctType.ToString Then SameType = True
            If SameType Then
            Else
                'different, so clear the junction parameters list
                For i = Me.tvw_TransientJunctionParameters.tvw_Params.Nodes.Count - 1 To 1 Step -1
                    Me.tvw_TransientJunctionParameters.tvw_Params.Nodes.RemoveAt(i)
                Next
                Me.tvw_TransientJunctionParameters.tvw_Params.Nodes(0).Nodes.Clear()
                Me.tvw_TransientJunctionParameters.ResizeTree()
            End If
            Me.lst_TransientJunctions.AFTListAdd(jName, GlobalDeclarations.JctObj(n).Number)
            Me.lst_TransientJunctions.Tag = GlobalDeclarations.JctObj(n).JctType
            DirtyLegend = True

            Me.lst_TransientJunctionsSelect.SelectedIndex = -1

            btn_TransientJunctionsRemoveJunction.Enabled = True

            'every time a junction is added we need to save the current options so they can be used 
            'as defaults like with PLO's
            i = Me.cmb_TransientJunctionsParameter.AFTListSelectedValue
            j = Me.cmb_TransientJunctionsParameterY2.AFTListSelectedValue
            data = New List(Of GraphMultiParms)
            data.AddRange(Me.tvw_TransientJunctionParameters.GetGraphs(False))

            LoadParameterListBoxes(formusageEnum.formusageTransientWHJctData)

            ' Defaults both combos to their first entry; the same-type branch below then overrides
            ' this with the saved choices.
            With Me.cmb_TransientJunctionsParameter
                If .Items.Count > 0 Then .SelectedIndex = 0
            End With
            With Me.cmb_TransientJunctionsParameterY2
                If .Items.Count > 0 Then .SelectedIndex = 0
            End With
            If SameType Then
                Me.cmb_TransientJunctionsParameter.AFTListSetSelectedItem(i, True)
                Me.cmb_TransientJunctionsParameterY2.AFTListSetSelectedItem(j, True)
                ' Restores the saved graph settings node by node, matched by position, so node k
                ' gets data item k.
                For i = 0 To Me.tvw_TransientJunctionParameters.tvw_Params.Nodes.Count - 1
                    Me.tvw_TransientJunctionParameters.TreeNodeSetData(Me.tvw_TransientJunctionParameters.tvw_Params.Nodes(i), data.Item(i))
                Next
            End If

            DirtySet = True
            ValidateMe()
        End If
    End Sub

    Private Sub LoadParameterListBoxes(Optional ByRef LoadType As formusageEnum = formusageEnum.formusageAll)
    End Sub

#Region "Set Junction and Pipe Lists"

    ''' <summary>
    ''' Rebuilds the junction select list in sorted order, holding only junctions whose
    ''' TransientOutput flag is set.
    ''' </summary>
    Private Sub LoadJctsIntoTree()

        Dim j As Integer
        Dim Index As Integer
        Dim jName As String
        Dim NSorted(1) As Integer


        ' After this call NSorted is read as a 1-based ordering of JctObj indices, entries 1 to
        ' MaxJctIndex.
        CommonSort.SortedObjects(ComponentData.objtypesEnum.objtypeJct, CommonSort.sortsetEnum.sortsetAll, MaxJctIndex, NSorted, 0)

        Me.lst_TransientJunctionsSelect.AFTList.Clear()

        For j = 1 To MaxJctIndex
            Index = NSorted(j)
            If JctObj(Index).TransientOutput Then
                jName = JctObj(Index).NumberAndName(True, 1, False)
                Me.lst_TransientJunctionsSelect.AFTListAdd(jName, GlobalDeclarations.JctObj(Index).Number)
            End If
        Next
        ' With no junction eligible, a placeholder entry with value -1 is shown and the add button
        ' is disabled, so the placeholder can't be added.
        If Me.lst_TransientJunctionsSelect.Items.Count = 0 Then
            Me.lst_TransientJunctionsSelect.AFTListAdd("No junction data saved.", -1)
            Me.btn_TransientJunctionsAddJunction.Enabled = False
        End If

    End Sub

    Private Sub LoadPipeSectionsIntoPFATree()


    End Sub
    Private Sub LoadPipeSectionsIntoTree()

    End Sub

    ''' <summary>
    ''' Adds the selected pipe tree node to the transient pipe sections list and enables removing,
    ''' since the list now has at least one entry.
    ''' </summary>
    Private Sub BTN_AddPipe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientPipeSelectAddPipe.Click
        AddNode(Me.TVW_TransientPipeSelect.SelectedNode, Me.lst_TransientPipeSections)
        Me.btn_TransientPipeSelectRemovePipe.Enabled = True

        ValidateMe()
    End Sub

    ''' <summary>
    ''' Decodes the node's Tag into a list entry. The first two characters give the location kind
    ''' and characters 3 to 8 give the pipe index. For example, "pi000042" is pipe index 42 at
    ''' section 0, shown as Inlet. Null nodes and unknown kinds are ignored.
    ''' </summary>
    Sub AddNode(node As TreeNode, list As AFTListBox)
        Dim PipeIndex As Integer
        Dim SectionIndex As Integer
        Dim SectionText As String
        Dim ListData As String

#Region "AddNode"
        If node Is Nothing Then
            Exit Sub
        End If

        PipeIndex = CInt(node.Tag.Substring(2, 6))
        Select Case node.Tag.Substring(0, 2)
            Case "pi"
                SectionIndex = 0
                SectionText = "Inlet"
            Case "pe"
                ' The outlet is stored as the negative section count, so a pipe with 10 sections
                ' gives -10, which can't collide with a station number.
                SectionIndex = -PipeObj(PipeIndex).NSections
                SectionText = "Outlet"
            Case "po"
                ' A "po" tag needs more than 9 characters to hold a section number after the pipe
                ' index.
                If node.Tag.Length <= 9 Then
                    Exit Sub
                End If
                SectionIndex = RightX(node.Tag, 9)
                SectionText = ToSTR(SectionIndex)
                ' Only the PFA station list shows the end stations as Inlet and Outlet; other
                ' lists show the number itself.
                If list Is Me.lst_PFAPipeStationSelected Then
                    If SectionIndex = 0 Then
                        SectionText = "Inlet"
                    ElseIf SectionIndex = GlobalDeclarations.PipeObj(PipeIndex).NSections Then
                        SectionText = "Outlet"
                    End If
                End If
            Case Else
                Exit Sub
        End Select
        ' The entry text is "P", the pipe number, a tab and the location, so pipe number 7's inlet
        ' becomes "P7<tab>Inlet". This text is what the duplicate check compares.
        ListData = "P" & ToSTR(GlobalDeclarations.PipeObj(PipeIndex).Number) & ControlChars.Tab & SectionText
        If ItemIsInList(list, ListData) Then
        Else
            list.AFTListAdd(ListData, SectionIndex)
            DirtyLegend = True
        End If
        ' A duplicate is not added again but is still selected, and DirtySet is still raised.
        list.AFTListSetSelectedItem(ListData, True)

        DirtySet = True
#End Region
    End Sub

#End Region

#Region "Button Clicks"

    Private Sub BTN_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Closes the transient output file before the form is dismissed with a Cancel result.
        TransOutFile.CloseFile(False)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub BTN_ClearJunctions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Me.lst_TransientJunctions.AFTList.Clear()
        ' Nothing is left to remove, so the remove button is disabled until an item is added
        ' again.
        btn_TransientJunctionsRemoveJunction.Enabled = False
        DirtySet = True

        ValidateMe()
    End Sub

    Private Sub BTN_ClearPipes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_TransientPipeSelectClearPipes.Click
        Me.lst_TransientPipeSections.AFTList.Clear()
        btn_TransientPipeSelectRemovePipe.Enabled = False

        DirtySet = True

        ValidateMe()
    End Sub

    Private Sub BTN_ForceDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

#End Region
    ''' <summary>
    ''' Applies one of the bulk selection actions chosen by Index to List1. The junction list is
    ''' driven through its selection state and the pipe list through its check marks.
    ''' </summary>
    Private Sub SelectList(ByRef Index As Integer, ByRef List1 As AFTCheckedListBox, Optional ByRef IsJctListBox As Boolean = False)
        Dim SelectedIndex As Integer
        Dim PObjIndex As Integer
        Dim JObjIndex As Integer
        Dim FirstTime As Boolean
        Dim PipeForm As SelectSpecial_Form
        Dim JctForm As SelectSpecial_Form
        Dim i As Integer

        FirstTime = False ' use Number Not Index for obj

#Region "SelectList"
        ' Index picks the action: 0 select all, 1 unselect all, 2 invert, 3 those selected on the
        ' workspace, 4 choose through the special selection dialog.
        Select Case Index

            Case 0 ' select all
                ListSelect(-1, List1, FirstTime)
            Case 1 ' unselect all
                ListSelect(0, List1, FirstTime)
            Case 2 ' invert
                ListSelect(1, List1, FirstTime)
            Case 3 ' select those selected on the workspace
                If IsJctListBox = False Then
                    ' The workspace action uses mode 2 for pipes and mode 3 for junctions.
                    ListSelect(2, List1, FirstTime)
                Else
                    ListSelect(3, List1, FirstTime)
                End If
            Case 4 ' select based on obects
                If IsJctListBox Then

                    ' The dialog's junction checks are first set from the list's current
                    ' selection, so it opens showing what is already chosen.
                    JctForm = New SelectSpecial_Form(False)
                    With JctForm
                        .AllowOnlyObjType = ComponentData.objtypesEnum.objtypeJct
                        For i = 0 To .LST_ShowJcts.Items.Count - 1
                            JObjIndex = CInt(.LST_ShowJcts.Items(i).Value)
                            If FirstTime Then
                                SelectedIndex = List1.AFTListGetIndex(JObjIndex)
                            Else
                                SelectedIndex = List1.AFTListGetIndex(GlobalDeclarations.JctObj(JObjIndex).Number)
                            End If
                            ' Lookups that return an index outside the list, such as for a
                            ' junction not present in it, are skipped.
                            If SelectedIndex >= 0 And SelectedIndex <= List1.Items.Count - 1 Then
                                If List1.GetSelected(SelectedIndex) Then
                                    .LST_ShowJcts.SetItemChecked(i, True)
                                Else
                                    .LST_ShowJcts.SetItemChecked(i, False)
                                End If

                            End If
                        Next i

                        If JctForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' The list is hidden while its items are changed one by one and shown
                            ' again afterwards.
                            List1.Visible = False
                            For i = 0 To .LST_ShowJcts.Items.Count - 1
                                JObjIndex = CInt(.LST_ShowJcts.Items(i).Value)
                                If FirstTime Then
                                    SelectedIndex = List1.AFTListGetIndex(JObjIndex)
                                Else
                                    SelectedIndex = List1.AFTListGetIndex(GlobalDeclarations.JctObj(JObjIndex).Number)
                                End If
                                If SelectedIndex >= 0 And SelectedIndex <= List1.Items.Count - 1 Then
                                    If .LST_ShowJcts.GetItemChecked(i) Then
                                        List1.SetSelected(SelectedIndex, True)
                                    Else
                                        List1.SetSelected(SelectedIndex, False)
                                    End If
                                End If
                            Next i
                            ' The selected state set above stays.
                            List1.Visible = True
                        End If
                    End With
                    ' The dialog is disposed whether or not the user confirmed.
                    JctForm.Dispose()
                Else
                    PipeForm = New SelectSpecial_Form(False)
                    With PipeForm
                        .AllowOnlyObjType = ComponentData.objtypesEnum.objtypePipe
                        ' Same round trip as for junctions, but it reads and writes check marks
                        ' rather than selection.
                        For i = 0 To .LST_ShowPipes.Items.Count - 1
                            PObjIndex = CInt(.LST_ShowPipes.Items(i).Value)
                            If FirstTime Then
                                SelectedIndex = List1.AFTListGetIndex(PObjIndex)
                            Else
                                SelectedIndex = List1.AFTListGetIndex(GlobalDeclarations.PipeObj(PObjIndex).Number)
                            End If
                            If SelectedIndex >= 0 And SelectedIndex <= List1.Items.Count - 1 Then
                                If List1.GetItemChecked(SelectedIndex) Then
                                    .LST_ShowPipes.SetItemChecked(i, True)
                                Else
                                    .LST_ShowPipes.SetItemChecked(i, False)
                                End If
                            End If
                        Next i
                        If PipeForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            List1.Visible = False
                            For i = 0 To .LST_ShowPipes.Items.Count - 1
                                PObjIndex = CInt(.LST_ShowPipes.Items(i).Value)
                                If FirstTime Then
                                    SelectedIndex = List1.AFTListGetIndex(PObjIndex)
                                Else
                                    SelectedIndex = List1.AFTListGetIndex(GlobalDeclarations.PipeObj(PObjIndex).Number)
                                End If
                                If SelectedIndex >= 0 And SelectedIndex <= List1.Items.Count - 1 Then
                                    If .LST_ShowPipes.GetItemChecked(i) Then
                                        List1.SetItemChecked(SelectedIndex, True)
                                    Else
                                        List1.SetItemChecked(SelectedIndex, False)
                                    End If
                                End If
                            Next i
                            ' Clears the highlighted row so only the check marks show the result.
                            List1.SelectedIndex = -1
                            List1.Visible = True
                        End If
                    End With
                    PipeForm.Dispose()
                End If

        End Select

#End Region

    End Sub


    Private Sub BTN_IncludeFriction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
End Class
