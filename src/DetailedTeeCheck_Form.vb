' Shows the tee junctions in a checkable grid and previews one tee's pipe arrangement as a drawn
' diagram with positioned pipe labels. New rearrangements are held on the form until OK writes
' them back. Construction runs LoadData, which fills the grid from JctTeeWye and then draws the
' current row through UpdateArrangement. The Arrange and Reset buttons edit only the grid text,
' the NewArrangements map and the warning icons. DiagramRotation and DiagramFlip are shared state:
' UpdateArrangement (or Arrange, for the current row) sets them, and GetArrangementDiagram,
' LabelX, LabelY and SetLabelLocations all read them, so they must be set before the diagram and
' labels are rebuilt.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Public Class DetailedTeeCheck_Form

    ''' <summary>
    ''' Quarter-turn count of the previewed diagram: 1, 2 and 3 rotate it, and -1 and 0 both mean no
    ''' rotation in every method that reads it.
    ''' </summary>
    Private DiagramRotation As Integer = -1
    ''' <summary>
    ''' Chooses the mirrored label layouts, and the mirrored base image for the area-change tee
    ''' only.
    ''' </summary>
    Private DiagramFlip As Boolean = False
    ''' <summary>
    ''' Pipe order text as first loaded ("a,b,c" with signs dropped), keyed by junction index, and
    ''' used by Reset. It is filled with Add, which throws on a repeated key, so each junction index
    ''' may be loaded only once per form.
    ''' </summary>
    Private OldPipeOrders As New SortedList(Of Integer, String)
    ''' <summary>
    ''' Warning icons and their tool tips added by the arrange button, released on the next run.
    ''' </summary>
    Private WarningParts As New List(Of IDisposable)

    ''' <summary>
    ''' Arrangements made by Arrange and not reset, by junction index: the three pipe numbers from
    ''' index 1, the rotation and the flip (1 when flipped). OK writes them to JctObj.
    ''' </summary>
    Private NewArrangements As New SortedList(Of Integer, Integer())

    ''' <summary>
    ''' The designer call must come first, because LoadData writes into GRD_Tees and the option
    ''' buttons.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Load the data into form objects.
        LoadData()

    End Sub

    ''' <summary>
    ''' With no junction array, the method returns early and leaves the grid empty and no diagram
    ''' drawn. The grid must be filled before UpdateArrangement, because that method reads the
    ''' junction number from the grid's current row.
    ''' </summary>
    Public Sub LoadData()

        If JctTeeWye Is Nothing Then
            Return
        End If

        FillTeeGrid()
        UpdateArrangement()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid with a header row and one row per junction whose LossType is not 2. The
    ''' columns are number, check box, first four letters of the arrangement mode, and pipe order.
    ''' For example, junction 12 in AutoArrange mode with pipes -3, 5, 7 is added as "12", "",
    ''' "Auto", "3,5,7", with the check box ticked.
    ''' </summary>
    Public Sub FillTeeGrid()

        'Update the Pipes and Tees arrangement grid

        Dim JctIndex As Integer, JctNumber As Integer, JctString As String, pipeString As String
        Dim AllAutoArrangement As Boolean = True
        ' Counts the rows added so far. Row 0 is the header, so this count is also the grid row
        ' index of the row just added, and it addresses that row's check box below.
        Dim ArrangeCount As Integer = 0

        'Clear the prior grid items
        With GRD_Tees
            .Clear()
            ' Keeps only the header row, so a refill never duplicates data rows.
            .Rows = 1
            .Cols = 4
            .TextMatrix(0, 0) = "Tee Number"
            .TextMatrix(0, 2) = "Arrangement"
            .TextMatrix(0, 3) = "Pipe Order" & ControlChars.CrLf & "(a,b,c)"
            ' The taller header row fits the two-line "Pipe Order" caption.
            .RowHeight(0) = 34

            For I As Integer = 0 To (.Cols - 1)
                .FixedAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            Next

            ' The fixed widths below are set after this call, so they take effect over any widths
            ' it assigns.
            SizeGridGeneric(GRD_Tees, 10, 0, False, False)

            .ColWidth(0) = 100
            .ColWidth(1) = 25
            .ColWidth(2) = 80
            .ColWidth(3) = 80

            ' Overrides the centring set in the loop above, for the mode column only.
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter

        End With

        If Not JctTeeWye Is Nothing Then

            ' Starts at 1, so element 0 of the array is never read.
            For i As Integer = 1 To JctTeeWye.Length - 1
                ' Skipped junctions leave gaps, which is why grid rows do not line up with array
                ' positions and the junction index is stored per row.
                If JctTeeWye(i).JTeeWye.LossType <> 2 Then

                    ArrangeCount += 1

                    JctIndex = JctTeeWye(i).JctIndex
                    JctNumber = JctTeeWye(i).Number
                    JctString = JctNumber.ToString()
                    ' Substring(0, 4) needs the mode's name to be at least four characters long.
                    ' It shows, for example, "Auto" or "User".
                    JctString &= vbTab & vbTab & JctTeeWye(i).JTeeWye.DiagramArrangementMode.ToString().Substring(0, 4)
                    JctString &= vbTab

                    pipeString = ""
                    For j As Integer = 1 To 3
                        ' Only the absolute value is displayed, while the stored pipe numbers keep
                        ' their sign. Two orders that differ only in sign therefore look the same
                        ' in the grid.
                        pipeString &= Math.Abs(JctTeeWye(i).PipeNumber(j)).ToString()
                        If j <> 3 Then
                            pipeString &= ","
                        End If
                    Next

                    JctString &= pipeString

                    'Save original order for display on the form
                    OldPipeOrders.Add(JctIndex, pipeString)

                    With GRD_Tees
                        .AddItem(JctString)
                        ' The index is also kept in RowData, but the other handlers recover it
                        ' from the column 0 text through JctIndexFromTag.
                        .RowData(.Rows - 1) = JctIndex 'Want to index by Tee Index in JctObj array
                    End With

                    'Determine if the Tees structures have been set to automatically arrange
                    If JctTeeWye(i).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.AutoArrange Then
                        ' The check box starts ticked only for auto-arranged tees, so a plain
                        ' Arrange click acts on those by default.
                        GRD_Tees.Cell(CellPropertySettings.flexcpChecked, ArrangeCount, 1, ArrangeCount, 1) = CellCheckedSettings.flexChecked
                    Else
                        GRD_Tees.Cell(CellPropertySettings.flexcpChecked, ArrangeCount, 1, ArrangeCount, 1) = CellCheckedSettings.flexUnchecked
                        AllAutoArrangement = False
                    End If

                    GRD_Tees.Cell(CellPropertySettings.flexcpPictureAlignment, ArrangeCount, 1, ArrangeCount, 1) = AlignmentSettings.flexAlignCenterCenter

                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Needs at least one ticked row. It drops last run's warning icons, then calls
    ''' DetermineAutoArrangement for each ticked row. A changed order with a nonzero icn updates the
    ''' row text, turns it crimson and records a pending entry. A changed order with icn of 0 gets a
    ''' warning icon instead. A row whose computed order equals the current one gets neither. The
    ''' stored junctions are not touched here.
    ''' </summary>
    Private Sub BTN_Arrange_Click(sender As Object, e As EventArgs) Handles BTN_Tees_Arrange.Click

        'Arrange all selected Tees to their auto arrangement
        Dim missedCell As Boolean
        Dim message As String

        Dim toolTipCount As Integer = 0
        ' This style is looked up by name in SetCellStyle below to mark rows whose order was
        ' changed.
        Dim selectionStyle As CellStyle = Me.GRD_Tees.Styles.Add("ChangedCellStyle")
        selectionStyle.ForeColor = Color.Crimson
        selectionStyle.Font = New Font(selectionStyle.Font, FontStyle.Bold)

        'Need to check if any items are selected, otherwise return
        With GRD_Tees
            'Locate at least one selected item
            missedCell = False
            ' missedCell ends True only when data rows exist and none is ticked. With no data rows
            ' the loop never runs, so the method goes on and does nothing.
            For i As Integer = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, i, 1, i, 1) = CellCheckedSettings.flexChecked Then
                    missedCell = False
                    Exit For
                Else
                    missedCell = True
                End If
            Next

            If missedCell = True Then
                message = "At least one item must be selected to change settings."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
                Exit Sub
            End If

            ' Icons and tool tips from the previous click are disposed before new ones are made,
            ' so repeated clicks do not build up controls.
            For Each part As IDisposable In WarningParts
                part.Dispose()
            Next
            WarningParts.Clear()
            ' Removes the previous warning PictureBoxes from the grid, which leaves the grid's
            ' control list empty for the index used further down.
            .Controls.Clear()
            For i As Integer = 1 To .Rows - 1

                ' Four slots (0 to 3) so that indexes 1 to 3 line up with PipeNumber(1 to 3). Slot
                ' 0 stays unused.
                Dim arrangement() As Integer = New Integer(3) {}

                Dim str As String = ""
                Dim jctTag As String = .TextMatrix(i, 0)
                ' Only grid text, cell style and the diagram fields change here; OK writes the
                ' new arrangements to JctObj.
                Dim jctIndex As Integer = JctIndexFromTag(CInteger(jctTag, False))
                Dim icn As Integer = 0
                Dim arrangeType As Integer = -1
                Dim flipType As Boolean = False

                If .Cell(CellPropertySettings.flexcpChecked, i, 1, i, 1) = CellCheckedSettings.flexChecked Then

                    'Determine the ordering of the connecting pipes to the Tee
                    DetermineAutoArrangement(jctIndex, arrangement, arrangeType, flipType, icn)

                    'Check if DetermineAutoArrangement() has changed the pipe arrangement
                    If Not JctObj(jctIndex).PipeNumber(1) = arrangement(1) Or Not JctObj(jctIndex).PipeNumber(2) = arrangement(2) Or Not JctObj(jctIndex).PipeNumber(3) = arrangement(3) Then

                        ' An icn of 0 is treated as "no valid arrangement found", and the row gets
                        ' a warning icon instead of an entry.
                        If icn <> 0 Then

                            For j As Integer = 1 To 3
                                str &= Math.Abs(arrangement(j)).ToString()
                                If j <> 3 Then str &= ","
                            Next

                            'Update the grid rows for the arrangement and arrangements text
                            .TextMatrix(i, 3) = str

                            'Highlight the updated arrangement
                            .SetCellStyle(i, 3, "ChangedCellStyle")
                            ' The indexer overwrites any earlier entry for the junction. For
                            ' example, pipes 4, -2, 9 at rotation 1 and flipped are stored as {0,
                            ' 4, -2, 9, 1, 1}.
                            NewArrangements(jctIndex) = {0, arrangement(1), arrangement(2), arrangement(3), arrangeType, If(flipType, 1, 0)}

                            'Set shown Tee arrangement to the newly arranged one, if it is the current row
                            If i = GRD_Tees.Row Then
                                DiagramRotation = arrangeType
                                DiagramFlip = flipType
                            End If

                        Else

                            'Add the warning messages for the Tee structures that were not successfully rearranged
                            Dim pic As New PictureBox
                            Dim tip As New ToolTip
                            WarningParts.Add(pic)
                            WarningParts.Add(tip)

                            pic.Width = 16
                            pic.Height = 16
                            ' Puts the 16-pixel icon at the right end of column 0. For example,
                            ' with ColPos 0 and width 100, Left is 78, so the icon spans 78 to 94,
                            ' one pixel below the row's top.
                            pic.Top = .RowPos(i) + 1
                            pic.Left = .ColPos(0) + .ColWidth(0) - 22
                            pic.Image = My.Resources.renvevia16_AnalysisSetup_Undefined
                            pic.BackColor = SystemColors.Control

                            tip.SetToolTip(pic, "Could not determine a valid arrangement configuration for this Tee based on the Workspace")
                            .Controls.Add(pic)
                            ' The grid's controls were cleared before the loop and one icon is
                            ' added per warning, so index toolTipCount is the icon just added. It
                            ' is raised above the grid so it can be seen.
                            .Controls.Item(toolTipCount).BringToFront()

                            toolTipCount += 1

                        End If

                    End If

                End If

            Next

        End With

    End Sub

    ''' <summary>
    ''' For each ticked row, restores the loaded pipe order text, clears the highlight and drops the
    ''' pending entry, so OK will not write it. Controls.Clear only detaches the warning icons, and
    ''' they stay in WarningParts until the next Arrange disposes them. The shared diagram state is
    ''' left as it was.
    ''' </summary>
    Private Sub BTN_Tees_Reset_Click(sender As Object, e As EventArgs) Handles BTN_Tees_Reset.Click

        'Reset all selected Tees to their original pipe order
        Dim missedCell As Boolean
        Dim message As String

        Dim toolTipCount As Integer = 0
        Dim selectionStyle As CellStyle = Me.GRD_Tees.Styles.Add("DefaultCellStyle")
        selectionStyle.ForeColor = Color.Black
        selectionStyle.Font = New Font(selectionStyle.Font, FontStyle.Regular)

        'Need to check if any items are selected, otherwise return
        With GRD_Tees
            'Locate at least one selected item
            missedCell = False
            For i As Integer = 1 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpChecked, i, 1, i, 1) = CellCheckedSettings.flexChecked Then
                    missedCell = False
                    Exit For
                Else
                    missedCell = True
                End If
            Next

            If missedCell = True Then
                message = "At least one item must be selected to change settings."
                ShowMessage(message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, CType(-1, HelpSource.HelpEnum), MessageBoxDefaultButton.Button1, Nothing)
                Exit Sub
            End If

            .Controls.Clear()
            For i As Integer = 1 To .Rows - 1

                Dim arrangement() As Integer = New Integer(3) {}

                Dim str As String = ""
                Dim jctTag As String = .TextMatrix(i, 0)
                Dim jctIndex As Integer = JctIndexFromTag(CInteger(jctTag, False))
                Dim icn As Integer = 0  'Not used in this instance
                Dim arrangeType As Integer = -1
                Dim flipType As Boolean = False

                If .Cell(CellPropertySettings.flexcpChecked, i, 1, i, 1) = CellCheckedSettings.flexChecked Then

                    'Restore the original pipe order text
                    .TextMatrix(i, 3) = OldPipeOrders(jctIndex)

                    'Remove the highlight
                    .SetCellStyle(i, 3, "DefaultCellStyle")
                    ' Removing a junction with no pending entry does nothing, so resetting a row
                    ' that was never arranged is harmless.
                    NewArrangements.Remove(jctIndex)

                End If

            Next

        End With

    End Sub

    ''' <summary>
    ''' The first argument to GridSelect picks the action: -1 for these "all" buttons, 0 for "none"
    ''' and 1 for "invert".
    ''' </summary>
    Private Sub BTN_Tees_All_Click(sender As Object, e As EventArgs) Handles BTN_Tees_All.Click

        'Hit the select all button
        GridSelect(-1, GRD_Tees, True)

    End Sub

    Private Sub BTN_SelectPipes_None_Click(sender As Object, e As EventArgs) Handles BTN_Tees_None.Click

        'Hit the select none button
        GridSelect(0, GRD_Tees, True)

    End Sub

    Private Sub BTN_Tees_Invert_Click(sender As Object, e As EventArgs) Handles BTN_Tees_Invert.Click

        'Hit the select invert button
        GridSelect(1, GRD_Tees, True)

    End Sub

    ''' <summary>
    ''' Only ticks matching rows and never clears others, so it adds to whatever is already ticked.
    ''' The User button does the same for the other mode.
    ''' </summary>
    Private Sub BTN_Tees_Auto_Click(sender As Object, e As EventArgs) Handles BTN_Tees_Auto.Click

        'Select only all Tees that use Auto Arrangment

        If JctTeeWye Is Nothing Then Return

        With GRD_Tees
            For i As Integer = 1 To .Rows - 1

                Dim jctTag As String = .TextMatrix(i, 0)
                Dim jctIndex As Integer = JctIndexFromTag(CInteger(jctTag, False))

                ' The mode is read live from JctObj, not from the grid text, although the grid
                ' text does not change here anyway.
                If JctObj(jctIndex).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.AutoArrange Then
                    .Cell(CellPropertySettings.flexcpChecked, i, 1, i, 1) = CellCheckedSettings.flexChecked
                End If
            Next
        End With

    End Sub

    Private Sub BTN_Tees_User_Click(sender As Object, e As EventArgs) Handles BTN_Tees_User.Click

        'Select only all Tees that use User Arrangment

        If JctTeeWye Is Nothing Then Return

        With GRD_Tees
            For i As Integer = 1 To .Rows - 1

                Dim jctTag As String = .TextMatrix(i, 0)
                Dim jctIndex As Integer = JctIndexFromTag(CInteger(jctTag, False))

                If JctObj(jctIndex).JTeeWye.DiagramArrangementMode = TeeWye.arrangementMode.UserArrange Then
                    .Cell(CellPropertySettings.flexcpChecked, i, 1, i, 1) = CellCheckedSettings.flexChecked
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Errors are suppressed only in EXE_Mode. Otherwise they reach the caller.
    ''' </summary>
    Private Sub BTN_Tees_ShowWorkspace_Click(sender As Object, e As EventArgs) Handles BTN_Tees_ShowWorkspace.Click

        If EXE_Mode = True Then
            On Error Resume Next
        End If

        'Pans to the selected tee on the Workspace
        Dim jctTag As String, jctIndex As Integer

        jctTag = GRD_Tees.TextMatrix(GRD_Tees.Row, 0)
        jctIndex = JctIndexFromTag(CInteger(jctTag, False))

        'Pan to the correct Tee
        If jctIndex > 0 Then
            SelectObjectGraphics(jctIndex, False)
        End If

        ChangeWorkspaceCenter(ObjSelectEnum.ObjSelectWorkspaceSelected)

    End Sub

    ''' <summary>
    ''' Draws onto a 192 by 192 canvas. The base tee image is rotated about the centre by the
    ''' quarter-turn count, then the rotation is undone so the letters and angle glyphs sit upright
    ''' at pixel positions chosen from the rotation, flip and tee type. A TeeType outside 0 to 3
    ''' draws no base image. The caller owns the returned bitmap.
    ''' </summary>
    Private Function GetArrangementDiagram(ByVal JctIndex As Integer, ByVal TeeType As Integer) As Bitmap

        'Create workspace for images
        Dim bm As Bitmap = ResizeImage(My.Resources.Tee_Background.Clone(), New Size(192, 192), Drawing2D.InterpolationMode.HighQualityBicubic, True)
        Dim ig As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bm)

        'Load variables
        Dim RotateTee As Integer = Me.DiagramRotation
        Dim FlipTee As Boolean = Me.DiagramFlip

        Dim GX As Single = 96
        Dim GY As Single = 96

        'Set rotation and flip for the images
        ig.TranslateTransform(GX, GY)

        ' Rotations of -1 and 0 match no case, so the base image is drawn unrotated.
        Select Case RotateTee

            Case 1 '90 degrees
                ig.RotateTransform(90)

            Case 2 '180 degrees
                ig.RotateTransform(180)

            Case 3 '270 degrees
                ig.RotateTransform(270)

        End Select

        ig.TranslateTransform(-GX, -GY)

        'Load the base image depending on tee type and rotate/flip the base images
        Select Case (TeeType)

            Case 0 'Sharp
                DrawAndRelease(ig, ResizeImage(My.Resources.Tee_Sharp_Base, New Size(192, 192), Drawing2D.InterpolationMode.HighQualityBicubic, True), New Point(0, 0))

            Case 1 'Round
                DrawAndRelease(ig, ResizeImage(My.Resources.Tee_Round_Base, New Size(192, 192), Drawing2D.InterpolationMode.HighQualityBicubic, True), New Point(0, 0))

            Case 2 'Area change
                ' Only the area-change tee has a mirrored base image. For the other types, the
                ' flip changes label positions only.
                If FlipTee Then
                    DrawAndRelease(ig, ResizeImage(My.Resources.Tee_AreaChange_Flip_Base, New Size(192, 192), Drawing2D.InterpolationMode.HighQualityBicubic, True), New Point(0, 0))
                Else
                    DrawAndRelease(ig, ResizeImage(My.Resources.Tee_AreaChange_Base, New Size(192, 192), Drawing2D.InterpolationMode.HighQualityBicubic, True), New Point(0, 0))
                End If

            Case 3 'Wye
                DrawAndRelease(ig, ResizeImage(My.Resources.Tee_Wye_Base, New Size(192, 192), Drawing2D.InterpolationMode.HighQualityBicubic, True), New Point(0, 0))

        End Select

        ' Undoes the rotation in reverse order, so everything drawn afterwards uses unrotated
        ' canvas coordinates.
        ig.TranslateTransform(GX, GY)

        Select Case RotateTee

            Case 1 '90 degrees
                ig.RotateTransform(-90)

            Case 2 '180 degrees
                ig.RotateTransform(-180)

            Case 3 '270 degrees
                ig.RotateTransform(-270)

        End Select

        ig.TranslateTransform(-GX, -GY)

        'Define label location
        Dim LocA, LocB, LocC, LocAlpha, LocAngle As Point
        Dim AngleRotate As Boolean = False
        Dim AngleDeg As Integer = 0

        'Set the location of the arrangement variable changes based on the rotation and flip of the tee
        Select Case RotateTee

            ' Without rotation, only the wye (type 3) and the flipped layouts tilt the angle
            ' glyph. The unflipped non-wye case leaves AngleRotate False.
            Case -1, 0 'No rotation

                LocC = New Point(89, 139)
                If FlipTee Then

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(153, 23), New Point(153, 46))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(24, 55)
                        Case 3
                            LocB = New Point(29, 15)
                        Case Else
                            LocB = New Point(24, 40)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        ' Within each rotation, the wye's alpha and angle placement is the same
                        ' whether or not the diagram is flipped.
                        LocAlpha = New Point(86, 31)
                        AngleRotate = True
                        AngleDeg = 135
                        LocAngle = New Point(92, 9)
                    Else
                        LocAlpha = New Point(132, 90)
                        AngleRotate = True
                        AngleDeg = -90
                        LocAngle = New Point(129, 103)
                    End If


                Else

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(29, 23), New Point(24, 46))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(153, 55)
                        Case 3
                            LocB = New Point(153, 18)
                        Case Else
                            LocB = New Point(153, 40)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(86, 31)
                        AngleRotate = True
                        AngleDeg = 135
                        LocAngle = New Point(92, 9)
                    Else
                        LocAlpha = New Point(38, 93)
                        LocAngle = New Point(17, 88)
                    End If

                End If

            Case 1 '90 degrees

                ' LocC depends only on the rotation, never on the flip or tee type.
                LocC = New Point(46, 87)
                If FlipTee Then

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(147, 142), New Point(133, 153))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(118, 17)
                        Case 3
                            LocB = New Point(145, 31)
                        Case Else
                            LocB = New Point(133, 17)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(143, 88)
                        AngleRotate = True
                        AngleDeg = 225
                        LocAngle = New Point(154, 93)
                    Else
                        LocAlpha = New Point(84, 135)
                        LocAngle = New Point(60, 130)
                    End If


                Else

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(147, 32), New Point(133, 17))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(118, 153)
                        Case 3
                            LocB = New Point(145, 133)
                        Case Else
                            LocB = New Point(133, 153)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(143, 88)
                        AngleRotate = True
                        AngleDeg = 225
                        LocAngle = New Point(154, 93)
                    Else
                        LocAlpha = New Point(84, 41)
                        AngleRotate = True
                        AngleDeg = 90
                        LocAngle = New Point(75, 17)
                    End If

                End If

            Case 2 '180 degrees

                LocC = New Point(92, 46)
                If FlipTee Then

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(37, 145), New Point(24, 133))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(153, 110)
                        Case 3
                            LocB = New Point(147, 138)
                        Case Else
                            LocB = New Point(153, 126)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(87, 145)
                        AngleRotate = True
                        AngleDeg = -45
                        LocAngle = New Point(70, 153)
                    Else
                        LocAlpha = New Point(41, 86)
                        AngleRotate = True
                        AngleDeg = 90
                        LocAngle = New Point(33, 61)
                    End If

                Else

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(145, 145), New Point(153, 133))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(24, 110)
                        Case 3
                            LocB = New Point(38, 138)
                        Case Else
                            LocB = New Point(24, 126)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(87, 145)
                        AngleRotate = True
                        AngleDeg = -45
                        LocAngle = New Point(70, 153)
                    Else
                        LocAlpha = New Point(131, 86)
                        AngleRotate = True
                        AngleDeg = 180
                        LocAngle = New Point(145, 77)
                    End If

                End If

            Case 3 '270 degrees

                LocC = New Point(145, 89)
                If FlipTee Then

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(38, 35), New Point(47, 21))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(63, 145)
                        Case 3
                            LocB = New Point(38, 135)
                        Case Else
                            LocB = New Point(47, 145)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(29, 86)
                        AngleRotate = True
                        AngleDeg = 45
                        LocAngle = New Point(6, 70)
                    Else
                        LocAlpha = New Point(92, 41)
                        AngleRotate = True
                        AngleDeg = 180
                        LocAngle = New Point(102, 35)
                    End If

                Else

                    'A and B Locations
                    LocA = If(TeeType = 3, New Point(37, 138), New Point(47, 153))

                    Select Case TeeType
                        Case 2
                            LocB = New Point(63, 17)
                        Case 3
                            LocB = New Point(38, 28)
                        Case Else
                            LocB = New Point(47, 17)
                    End Select

                    'Alpha location
                    If TeeType = 3 Then
                        LocAlpha = New Point(29, 86)
                        AngleRotate = True
                        AngleDeg = 45
                        LocAngle = New Point(6, 70)
                    Else
                        LocAlpha = New Point(90, 132)
                        AngleRotate = True
                        AngleDeg = -90
                        LocAngle = New Point(86, 143)
                    End If

                End If

        End Select

        'Draw the objects
        'A
        DrawAndRelease(ig, ResizeImage(My.Resources.Tee_A, New Size(15, 21), Drawing2D.InterpolationMode.HighQualityBicubic, True), LocA)

        'B
        DrawAndRelease(ig, ResizeImage(My.Resources.Tee_B, New Size(17, 30), Drawing2D.InterpolationMode.HighQualityBicubic, True), LocB)
        'C
        DrawAndRelease(ig, ResizeImage(My.Resources.Tee_C, New Size(15, 21), Drawing2D.InterpolationMode.HighQualityBicubic, True), LocC)

        'Alpha symbol
        DrawAndRelease(ig, ResizeImage(My.Resources.Tee_Alpha, New Size(21, 21), Drawing2D.InterpolationMode.HighQualityBicubic, True), LocAlpha)

        'Angle rotate
        If AngleRotate Then
            ' Rotates the angle glyph about a point 15 pixels right of and below its top-left
            ' corner. For example, LocAngle (92, 9) pivots at (107, 24) and turns by 135 degrees.
            ' The transform is not undone, because only this glyph is drawn afterwards.
            ig.TranslateTransform(15 + LocAngle.X, 15 + LocAngle.Y)
            ig.RotateTransform(AngleDeg)
            ig.TranslateTransform(-15 - LocAngle.X, -15 - LocAngle.Y)
        End If

        'Draw angle
        DrawAndRelease(ig, ResizeImage(My.Resources.Tee_Angle, New Size(46, 46), Drawing2D.InterpolationMode.HighQualityBicubic, True), LocAngle)

        ' Only the Graphics is released here. The bitmap goes to UpdateArrangement, which disposes
        ' the image it replaces.
        ig.Dispose()
        Return bm

    End Function

    ''' <summary>
    ''' Disposes the image right after drawing it, so callers must pass a fresh temporary image,
    ''' such as a ResizeImage result, never one they still use.
    ''' </summary>
    Private Sub DrawAndRelease(ByVal ig As System.Drawing.Graphics, ByVal img As Image, ByVal loc As Point)
        ig.DrawImage(img, loc)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Makes the row under the selection end the current row before redrawing, because
    ''' UpdateArrangement reads GRD_Tees.Row. The key handler does the same.
    ''' </summary>
    Private Sub GRD_Tees_MouseUp(sender As Object, e As MouseEventArgs) Handles GRD_Tees.MouseUp

        GRD_Tees.Row = GRD_Tees.RowSel
        UpdateArrangement()

    End Sub

    Private Sub GRD_Tees_KeyUp(sender As Object, e As KeyEventArgs) Handles GRD_Tees.KeyUp

        GRD_Tees.Row = GRD_Tees.RowSel
        UpdateArrangement()

    End Sub

    ''' <summary>
    ''' Fills the pipe order and the shared rotation and flip for the current row, then positions
    ''' the labels and swaps in a new diagram. It returns early when the row's first column does not
    ''' give a positive number through CInteger, which leaves the previous diagram and labels in
    ''' place. If neither option is checked, the pipes stay 0 and the rotation and flip keep their
    ''' previous values.
    ''' </summary>
    Private Sub UpdateArrangement()

        Dim jctTag As String = GRD_Tees.TextMatrix(GRD_Tees.Row, 0)
        Dim jctIndex As Integer
        Dim arrange(3) As Integer
        Dim numberOfPipes As Integer = 0

        If Not CInteger(jctTag, False) > 0 Then
            Exit Sub
        End If

        jctTag = GRD_Tees.TextMatrix(GRD_Tees.Row, 0)
        jctIndex = JctIndexFromTag(CInteger(jctTag, False))

        ' A negative stored Rotation falls back to the icon's rotation. For example, Rotation -1
        ' with IconRotation 2 draws at 180 degrees. The flip always comes from DiagramFlipped.
        If OPT_OriginalOrder.Checked = True Then

            'Use the actual pipe order
            'Place the current pipes in the order that they are now 
            'e.g., what we see in "step 2: anchor the" pipe order

            arrange(1) = JctObj(jctIndex).PipeNumber(1)
            arrange(2) = JctObj(jctIndex).PipeNumber(2)
            arrange(3) = JctObj(jctIndex).PipeNumber(3)

            If JctObj(jctIndex).JTeeWye.Rotation < 0 Then
                DiagramRotation = JctObj(jctIndex).IconRotation
                DiagramFlip = JctObj(jctIndex).JTeeWye.DiagramFlipped
            Else
                DiagramRotation = JctObj(jctIndex).JTeeWye.Rotation
                DiagramFlip = JctObj(jctIndex).JTeeWye.DiagramFlipped
            End If

        ElseIf OPT_UpdatedOrder.Checked = True Then

            'Use the updated arrangement based on the original pipe order 
            'but located around the junction for best fit 
            '(i.e., this is the actual autoarrangement result)
            DetermineAutoArrangement(jctIndex, arrange, DiagramRotation, DiagramFlip, numberOfPipes)

        End If

        ' The labels are placed first, but both they and the diagram read the rotation and flip
        ' that were just set.
        SetLabelLocations(arrange)

        ' The old image is disposed only after the picture box holds the new one, so a disposed
        ' image is never on display.
        Dim oldDiagram As Image = PIC_Diagram.Image
        PIC_Diagram.Image = GetArrangementDiagram(jctIndex, JctObj(jctIndex).JTeeWye.TYType)
        If oldDiagram IsNot Nothing Then oldDiagram.Dispose()

    End Sub

    Private Sub OPT_UpdatedOrder_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_UpdatedOrder.CheckedChanged
        ' Switching radio buttons raises this event on both of them. Skipping the one being
        ' unchecked gives a single redraw per switch.
        If OPT_UpdatedOrder.Checked = False Then
            Exit Sub
        End If
        UpdateArrangement()
    End Sub

    Private Sub OPT_OriginalOrder_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_OriginalOrder.CheckedChanged
        If OPT_OriginalOrder.Checked = False Then
            Exit Sub
        End If
        UpdateArrangement()
    End Sub

    ''' <summary>
    ''' Closing without writing anything discards the pending arrangements along with the form.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies each pending entry into its junction: pipes from slots 1 to 3, rotation from slot 4,
    ''' and flipped when slot 5 is 1. For example, {0, 4, -2, 9, 1, 1} sets pipes 4, -2, 9, Rotation
    ''' 1 and DiagramFlipped True. The model is flagged as unsaved, with output to be erased, only
    ''' when at least one entry was written.
    ''' </summary>
    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        For Each NewArrangement In NewArrangements
            With JctObj(NewArrangement.Key)
                For j As Integer = 1 To 3
                    .PipeNumber(j) = NewArrangement.Value(j)
                Next
                .JTeeWye.Rotation = NewArrangement.Value(4)
                .JTeeWye.DiagramFlipped = NewArrangement.Value(5) = 1
            End With
        Next
        If NewArrangements.Count > 0 Then ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedEraseOutputRequired
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps a label slot from 0 to 3 to an x pixel. When flipped and not at rotation 1 or 3, slots
    ''' 1 and 3 swap sides. For example, slot 3 gives 14 unflipped and 292 flipped. A slot outside 0
    ''' to 3 reaches the end of the function and returns 0.
    ''' </summary>
    Private Function LabelX(ByRef LocX As Integer) As Integer


        If DiagramFlip And Not (DiagramRotation = 1 Or DiagramRotation = 3) Then
            Select Case LocX
                Case 0
                    Return 158
                Case 1
                    Return 14
                Case 2
                    Return 158
                Case 3
                    Return 292
            End Select
        Else
            Select Case LocX
                Case 0
                    Return 158
                Case 1
                    Return 292
                Case 2
                    Return 158
                Case 3
                    Return 14
            End Select
        End If

    End Function

    ''' <summary>
    ''' Maps a label slot to a y pixel. Flipped at rotation 1 or 3, slots 0 and 2 swap (290 and 55),
    ''' and slots 1 and 3 use 181. Otherwise slots 1 and 3 depend on the rotation: 128 at -1 or 0,
    ''' 186 at 2, and 155 at 1 or 3. A slot outside 0 to 3 returns 0.
    ''' </summary>
    Private Function LabelY(ByRef LocY As Integer) As Integer

        If DiagramFlip And (DiagramRotation = 1 Or DiagramRotation = 3) Then
            Select Case LocY
                Case 0
                    Return 290
                Case 1
                    Return 181
                Case 2
                    Return 55
                Case 3
                    Return 181
            End Select
        Else
            Select Case LocY
                Case 0
                    Return 55
                Case 1
                    If DiagramRotation = 0 Or DiagramRotation = -1 Then
                        Return 128
                    ElseIf DiagramRotation = 2 Then
                        Return 186
                    Else
                        Return 155
                    End If
                Case 2
                    Return 290
                Case 3
                    If DiagramRotation = 0 Or DiagramRotation = -1 Then
                        Return 128
                    ElseIf DiagramRotation = 2 Then
                        Return 186
                    Else
                        Return 155
                    End If
            End Select
        End If
    End Function

    ''' <summary>
    ''' Each quarter turn moves every label one slot forward, modulo 4. At rotation 0, a, b and c
    ''' use slots 3, 1 and 2; at rotation 1 they use 0, 2 and 3, and so on. The zero width and
    ''' height are ignored because only the location is specified.
    ''' </summary>
    Private Sub SetLabelLocations(ByVal PipeOrder() As Integer)

        Dim jctTag As String = GRD_Tees.TextMatrix(GRD_Tees.Row, 0)
        Dim jctIndex As Integer = JctIndexFromTag(CInteger(jctTag, False))

        Select Case DiagramRotation

            Case -1, 0 'No rotation
                LBL_Pipes_a.SetBounds(LabelX(3), LabelY(3), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_b.SetBounds(LabelX(1), LabelY(1), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_c.SetBounds(LabelX(2), LabelY(2), 0, 0, BoundsSpecified.Location)

            Case 1 '90 degrees
                LBL_Pipes_a.SetBounds(LabelX(0), LabelY(0), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_b.SetBounds(LabelX(2), LabelY(2), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_c.SetBounds(LabelX(3), LabelY(3), 0, 0, BoundsSpecified.Location)

            Case 2 '180 degrees
                LBL_Pipes_a.SetBounds(LabelX(1), LabelY(1), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_b.SetBounds(LabelX(3), LabelY(3), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_c.SetBounds(LabelX(0), LabelY(0), 0, 0, BoundsSpecified.Location)

            Case 3 '270 degrees
                LBL_Pipes_a.SetBounds(LabelX(2), LabelY(2), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_b.SetBounds(LabelX(0), LabelY(0), 0, 0, BoundsSpecified.Location)
                LBL_Pipes_c.SetBounds(LabelX(1), LabelY(1), 0, 0, BoundsSpecified.Location)

        End Select

        ' In the updated view, a label turns bold crimson when its signed pipe number differs from
        ' the stored one. The original view always shows plain black labels.
        If OPT_UpdatedOrder.Checked = True Then

            If Not JctObj(jctIndex).PipeNumber(1) = PipeOrder(1) Then
                LBL_Pipes_a.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold)
                LBL_Pipes_a.ForeColor = Color.Crimson
            Else
                LBL_Pipes_a.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
                LBL_Pipes_a.ForeColor = Color.Black
            End If

            If Not JctObj(jctIndex).PipeNumber(2) = PipeOrder(2) Then
                LBL_Pipes_b.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold)
                LBL_Pipes_b.ForeColor = Color.Crimson
            Else
                LBL_Pipes_b.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
                LBL_Pipes_b.ForeColor = Color.Black
            End If

            If Not JctObj(jctIndex).PipeNumber(3) = PipeOrder(3) Then
                LBL_Pipes_c.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold)
                LBL_Pipes_c.ForeColor = Color.Crimson
            Else
                LBL_Pipes_c.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
                LBL_Pipes_c.ForeColor = Color.Black
            End If

        ElseIf OPT_OriginalOrder.Checked Then
            LBL_Pipes_a.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
            LBL_Pipes_a.ForeColor = Color.Black

            LBL_Pipes_b.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
            LBL_Pipes_b.ForeColor = Color.Black

            LBL_Pipes_c.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular)
            LBL_Pipes_c.ForeColor = Color.Black
        End If

        ' Labels show the pipe number without its sign, after "P". When neither option is checked,
        ' the pipe slots are still 0, so the labels read "P0".
        LBL_Pipes_a.Text = "a: P" & Math.Abs(PipeOrder(1)).ToString()
        LBL_Pipes_b.Text = "b: P" & Math.Abs(PipeOrder(2)).ToString()
        LBL_Pipes_c.Text = "c: P" & Math.Abs(PipeOrder(3)).ToString()

    End Sub

End Class
