' Shows every annotation held by AnnotationMgr in a grid, with row 0 as the header and grid row k
' standing for AnnotationMgr.Annotation(k). Each refresh calls SetupGrid first, which sizes the
' grid, writes the headers and clears every check box, and then LoadGrid, which fills the text
' columns and re-checks annotations marked Selected. The check boxes in column 0 are the working
' selection. The Select All/None/Invert buttons and clicks on that column change them, while the
' Hide and Remove Scenario buttons act on the checked rows and then rebuild the whole grid. When
' EXE_Mode is set, most handlers turn on On Error Resume Next, so a failing step is skipped and
' the rest still runs.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports VB = Microsoft.VisualBasic
Partial Friend Class AnnotationMgr_Form
    Inherits System.Windows.Forms.Form

    Private SelectedDynArray As DynamicArray

    ''' <summary>
    ''' Fills data rows from the annotations, relying on SetupGrid having already made
    ''' NumAnnotations + 1 rows. AnnotNum 0 refreshes rows 1 to NumAnnotations; any other value
    ''' refreshes only that row, e.g. 3 gives StartAnnot = EndAnnot = 3.
    ''' </summary>
    Private Sub LoadGrid(ByRef AnnotNum As Integer)
        If EXE_Mode Then On Error Resume Next
        Dim StartAnnot As Integer
        Dim EndAnnot As Integer
        If Not (AnnotNum = 0) Then
            StartAnnot = AnnotNum
            EndAnnot = AnnotNum
        Else
            StartAnnot = 1
            EndAnnot = AnnotationMgr.NumAnnotations
        End If
        Dim k As Integer
        With AnnotationMgr
            For k = StartAnnot To EndAnnot
                With .Annotation(k)

                    ' True flags write "X"; cells for false flags are cleared.
                    GRD_Annotations.TextMatrix(k, 1) = If(.ShowText, "X", "")
                    GRD_Annotations.TextMatrix(k, 2) = If(.ShowTextBox, "X", "")
                    GRD_Annotations.TextMatrix(k, 3) = If(.ShowLine, "X", "")

                    ' Column 4 shows the owner form, and a workspace-owned annotation also shown
                    ' on the visual form reads "Both". If the owner matches none of these cases,
                    ' this column gets no text written.
                    If .OwnerForm = FormEnum.FormWorkspace And .ShowOnVR Then
                        GRD_Annotations.TextMatrix(k, 4) = "Both"
                    ElseIf .OwnerForm = FormEnum.FormWorkspace Then
                        GRD_Annotations.TextMatrix(k, 4) = "Workspace"
                    ElseIf .OwnerForm = FormEnum.FormVR Then
                        GRD_Annotations.TextMatrix(k, 4) = "Visual"
                    End If

                    ' Column 5 shows the anchor: junction and pipe anchors prefix the ToSTR text
                    ' of AnchorObjTag with "J" or "P". For example, a pipe with tag 12 would read
                    ' "P12".
                    If .AnchorType = AnchorTypeEnum.AnchorObj Then
                        GRD_Annotations.TextMatrix(k, 5) = "Workspace"
                    ElseIf .AnchorType = AnchorTypeEnum.AnchorJunction Then
                        GRD_Annotations.TextMatrix(k, 5) = "J" + ToSTR(.AnchorObjTag)
                    ElseIf .AnchorType = AnchorTypeEnum.AnchorPipe Then
                        GRD_Annotations.TextMatrix(k, 5) = "P" + ToSTR(.AnchorObjTag)
                    End If

                    ' Column 6 follows a fixed precedence: Hidden overrides everything, then
                    ' ShowInAllScenarios gives "All". A single shown scenario that matches the
                    ' current path gives "Current", and otherwise the scenario count decides
                    ' between "Some" and "None".
                    If .Hidden Then
                        GRD_Annotations.TextMatrix(k, 6) = "Hidden"
                    Else
                        If .ShowInAllScenarios Then
                            GRD_Annotations.TextMatrix(k, 6) = "All"
                        Else
                            ' And and Or do not short-circuit in VB, so IsAnnotationInScenario is
                            ' called with both 1 and 2 even when NumScenariosShown is not 1.
                            If .NumScenariosShown = 1 And (.IsAnnotationInScenario(1, ScenarioMgr.CurrentPathName) Or _
                                .IsAnnotationInScenario(2, ScenarioMgr.CurrentPathName)) Then
                                GRD_Annotations.TextMatrix(k, 6) = "Current"
                            Else
                                If .NumScenariosShown > 0 Then
                                    GRD_Annotations.TextMatrix(k, 6) = "Some"
                                Else : GRD_Annotations.TextMatrix(k, 6) = "None"
                                End If
                            End If
                        End If
                    End If

                    GRD_Annotations.TextMatrix(k, 7) = Clean_String(.Text)

                    ' Only sets the box for selected annotations; unselected rows keep whatever
                    ' state the grid already had, which is unchecked right after SetupGrid.
                    If .Selected Then GRD_Annotations.Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexChecked

                End With
            Next k
        End With
        ' Column widths are auto-sized only after all text is written, so they fit the new
        ' contents.
        With GRD_Annotations
            .AutoSizeMode = AutoSizeSettings.flexAutoSizeColWidth ' autosize columns
            .ExtendLastCol = True
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the grid layout with 8 columns and one row per annotation plus the header. Every
    ''' data check box is reset to unchecked, so any selection is lost on each rebuild.
    ''' </summary>
    Private Sub SetupGrid()
        If EXE_Mode Then On Error Resume Next
        With GRD_Annotations
            .Cols = 8
            .FixedCols = 0
            .Rows = AnnotationMgr.NumAnnotations + 1

            .Cell(CellPropertySettings.flexcpAlignment, 0, 0, 0, .Cols - 1) = AlignmentSettings.flexAlignCenterBottom
            .TextMatrix(0, 0) = "Select"
            ' The data-row ranges 1 to Rows - 1 would be empty when there are no annotations, so
            ' the range settings are skipped in that case.
            If .Rows > 1 Then
                .Cell(CellPropertySettings.flexcpPictureAlignment, 1, 0, .Rows - 1, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                .Cell(CellPropertySettings.flexcpChecked, 1, 0, .Rows - 1, 0) = CellCheckedSettings.flexUnchecked
            End If

            .TextMatrix(0, 1) = "Show" & vbCrLf & "Text"
            .TextMatrix(0, 2) = "Show" & vbCrLf & "Outline"
            .TextMatrix(0, 3) = "Show" & vbCrLf & "Line"
            If .Rows > 1 Then .Cell(CellPropertySettings.flexcpAlignment, 1, 1, .Rows - 1, 3) = AlignmentSettings.flexAlignCenterBottom
            .TextMatrix(0, 4) = "Shown" & vbCrLf & "On Form"
            .TextMatrix(0, 5) = "Anchor" & vbCrLf & "Type"
            .TextMatrix(0, 6) = "Shown In" & vbCrLf & "Scenario"
            .TextMatrix(0, 7) = "Partial" & vbCrLf & "Text"
            If .Rows > 1 Then .Cell(CellPropertySettings.flexcpAlignment, 1, 4, .Rows - 1, 7) = AlignmentSettings.flexAlignLeftBottom
        End With
    End Sub

    ''' <summary>
    ''' Counts the checked rows, asks for confirmation, and then passes each checked row number to
    ''' SwitchAndDeleteAnnotation as the annotation index.
    ''' </summary>
    Private Sub BTN_Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Delete.Click
        If EXE_Mode Then On Error Resume Next
        Dim CheckedAnnots As Integer = 0
        Dim reply As DialogResult
        Dim Msg As String
        With GRD_Annotations
            For k As Integer = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexChecked Then CheckedAnnots += 1
            Next k
        End With
        ' With nothing checked it only warns; one or several checked rows get the same Yes/No
        ' prompt, which defaults to No.
        If CheckedAnnots = 0 Then
            Msg = "There are no annotations selected to delete."
            Call ShowMessage(Msg, MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)

            Exit Sub
        ElseIf CheckedAnnots = 1 Then
            Msg = "Are you sure you want to delete the selected annotation?"
            reply = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)
            If (reply = System.Windows.Forms.DialogResult.No) Then Exit Sub
        ElseIf CheckedAnnots > 1 Then
            Msg = "Are you sure you want to delete the selected annotation?"
            reply = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)
            If (reply = System.Windows.Forms.DialogResult.No) Then Exit Sub
        End If

        With GRD_Annotations
            ' Walks from the last row up, so if a deletion renumbers the annotations after it, the
            ' lower row numbers still to be visited keep pointing at their own annotations.
            For k As Integer = .Rows - 1 To 1 Step -1
                If .Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexChecked Then

                    AnnotationMgr.SwitchAndDeleteAnnotation(k, False, True)

                End If
            Next k
        End With

        ' Rebuilds the grid if any annotations remain; otherwise it cuts the grid back to the
        ' header row alone.
        If AnnotationMgr.NumAnnotations > 0 Then
            SetupGrid()
            LoadGrid(0)
        Else
            GRD_Annotations.Rows = 1
        End If
    End Sub

    Private Sub BTN_Edit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Edit.Click
        If EXE_Mode Then On Error Resume Next

    End Sub

    Private Sub BTN_Help_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Help.Click
        RENVEVIAHelp(HelpEnum.Annotations).OpenHelpFile()
    End Sub
    ''' <summary>
    ''' Flips Hidden on each checked annotation on its own, so a mixed selection swaps states rather
    ''' than all becoming hidden. The rebuild afterwards clears the checks.
    ''' </summary>
    Private Sub BTN_Hide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_Hide.Click
        If EXE_Mode Then On Error Resume Next

        Dim k As Integer
        With GRD_Annotations

            For k = 1 To .Rows - 1

                If .Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexChecked Then
                    With AnnotationMgr.Annotation(k)
                        If .Hidden Then
                            .Hidden = False
                        Else
                            .Hidden = True
                        End If
                    End With
                End If
            Next k
        End With
        SetupGrid()
        LoadGrid(0)
    End Sub

    Private Sub BTN_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_OK.Click
        ' Marks the model as unsaved, but it never downgrades a flag that already requires erasing
        ' output.
        If Not (ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired) Then ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
        Me.Close()
    End Sub
    ''' <summary>
    ''' The confirmation is asked even when no row is checked. Each checked annotation has the
    ''' current scenario path removed, and is then passed to SwitchAndDeleteAnnotation with a second
    ''' argument of True.
    ''' </summary>
    Private Sub BTN_RemoveScenario_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_RemoveScenario.Click
        If EXE_Mode Then On Error Resume Next
        Dim reply As DialogResult
        Dim Msg As String = "Are you sure you want to remove the selected annotations from the current scenario?"
        reply = ShowMessage(Msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)

        If (reply = System.Windows.Forms.DialogResult.No) Then Exit Sub
        With GRD_Annotations
            For k As Integer = 1 To .Rows - 1

                If .Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexChecked Then

                    With AnnotationMgr.Annotation(k)
                        .RemoveScenario(ScenarioMgr.CurrentPathName)
                        AnnotationMgr.SwitchAndDeleteAnnotation(k, True, True)
                    End With
                End If
                ' continue with the next annotation
            Next k
        End With
        SetupGrid()
        LoadGrid(0)
    End Sub
    ''' <summary>
    ''' F1 (key code 112) runs the Help button handler directly.
    ''' </summary>
    Private Sub AnnotationManagerForm_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        If (eventArgs.Modifiers = Keys.Control And eventArgs.KeyCode = Keys.K) Then
            KeyCode = 0

        ElseIf (KeyCode = 112) Then 'F1 - Help
            Call BTN_Help_Click(BTN_Help, New System.EventArgs())
            KeyCode = 0
        End If
    End Sub


    ''' <summary>
    ''' Fonts are set before error suppression is turned on. Then the scenario list is filled, the
    ''' grid is built and sized, and the Edit and Delete buttons are hidden.
    ''' </summary>
    Private Sub AnnotationManagerForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CommonControls.SetFonts(Me)
        If EXE_Mode Then On Error Resume Next
        Call ScenarioMgr.LoadScenariosIntoList(LST_Scenarios, 0)
        SetupGrid()
        LoadGrid(0)
        Call SizeGridGeneric(GRD_Annotations, 10, 0, False, False)

        BTN_Edit.Visible = False
        BTN_Delete.Visible = False
    End Sub

    ''' <summary>
    ''' The Select All, Select None and Invert handlers return early when only the header row
    ''' exists, because the range of data rows would be empty.
    ''' </summary>
    Private Sub BTN_Select_All_Click(sender As Object, e As EventArgs) Handles BTN_Select_All.Click
        If (GRD_Annotations.Rows = 1) Then Return
        GRD_Annotations.Cell(CellPropertySettings.flexcpChecked, 1, 0, GRD_Annotations.Rows - 1, 0) = CellCheckedSettings.flexChecked
    End Sub

    Private Sub BTN_Select_None_Click(sender As Object, e As EventArgs) Handles BTN_Select_None.Click
        If (GRD_Annotations.Rows = 1) Then Return
        GRD_Annotations.Cell(CellPropertySettings.flexcpChecked, 1, 0, GRD_Annotations.Rows - 1, 0) = CellCheckedSettings.flexUnchecked
    End Sub

    ''' <summary>
    ''' Toggles each data row on its own: unchecked rows become checked, and any other state becomes
    ''' unchecked.
    ''' </summary>
    Private Sub BTN_Select_Invert_Click(sender As Object, e As EventArgs) Handles BTN_Select_Invert.Click
        If (GRD_Annotations.Rows = 1) Then Return
        With GRD_Annotations
            Dim k As Integer
            For k = 1 To .Rows - 1
                If (.Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexUnchecked) Then
                    .Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexChecked
                Else
                    .Cell(CellPropertySettings.flexcpChecked, k, 0, k, 0) = CellCheckedSettings.flexUnchecked

                End If
            Next k
        End With
    End Sub

    Private Sub GRD_Annotations_BeforeRowColChange(sender As Object, e As RangeEventArgs) Handles GRD_Annotations.BeforeRowColChange

    End Sub

    ''' <summary>
    ''' Clicking a column-0 cell in a data row toggles its check box. Clicks on the header row or on
    ''' other columns change nothing.
    ''' </summary>
    Private Sub GRD_Annotations_Click(sender As Object, e As EventArgs) Handles GRD_Annotations.Click
        If (GRD_Annotations.Col = 0 And GRD_Annotations.Row > 0) Then
            If (GRD_Annotations.Cell(CellPropertySettings.flexcpChecked, GRD_Annotations.Row, GRD_Annotations.Col) = CellCheckedSettings.flexChecked) Then
                GRD_Annotations.Cell(CellPropertySettings.flexcpChecked, GRD_Annotations.Row, 0) = CellCheckedSettings.flexUnchecked
            Else
                GRD_Annotations.Cell(CellPropertySettings.flexcpChecked, GRD_Annotations.Row, 0) = CellCheckedSettings.flexChecked
            End If
        End If
    End Sub

    Private Sub GRD_Annotations_RowColChange(sender As Object, e As EventArgs) Handles GRD_Annotations.RowColChange

    End Sub

    Private Sub GRD_Annotations_SizeChanged(sender As Object, e As EventArgs) Handles GRD_Annotations.SizeChanged

    End Sub

    ''' <summary>
    ''' Each wheel event scrolls five rows. Scrolling up needs TopRow of at least 1, and scrolling
    ''' down happens only while BottomRow is below the row count.
    ''' </summary>
    Private Sub GRD_Annotations_MouseWheel(sender As Object, e As MouseEventArgs) Handles GRD_Annotations.MouseWheel
        With GRD_Annotations
            If e.Delta > 0 And .TopRow >= 1 Then

                .TopRow = .TopRow - 5

            ElseIf e.Delta < 0 And .BottomRow < .Rows Then

                .TopRow = .TopRow + 5

            End If
        End With
    End Sub
End Class
