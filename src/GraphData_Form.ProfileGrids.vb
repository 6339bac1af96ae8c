' Fills two four-column grids, one for profile output and one for gradeline output, with each
' general pipe group whose pipes yield a flow path. Both setup routines walk WkspGroups from 1 to
' NumGroups, get the group's pipe tags with GetPipeTagsListFromGroup and pass them to
' FindFlowPath; a non-empty ErrorMessage rejects the group. Each accepted group adds one grid row
' and one flow path on FORMGraph.GraphGrTransObj, so grid row r and flow path r describe the same
' group. Each routine clears its flow path list first and calls WkspGroups.ClearChangeFlag at the
' end.
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DevExpress.XtraTab
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports System.Windows.Forms.DataVisualization.Charting
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Profile group list: row 0 holds headers, column 0 is a check box, RowData keeps the
    ''' WkspGroups index, and column 2 and 3 data flag whether a start or common pipe may be picked.
    ''' </summary>
    Public WithEvents GRD_ProfilePipes As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    ''' <summary>
    ''' Gradeline group list, laid out the same way as GRD_ProfilePipes and filled by
    ''' SetupGradelineGrid.
    ''' </summary>
    Public WithEvents GRD_GradelinePipes As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    ''' <summary>
    ''' Rebuilds GRD_ProfilePipes and the profile flow paths from scratch, so rows and paths stay
    ''' numbered alike from 1.
    ''' </summary>
    Private Sub SetupProfileGrid()

        Dim iRow, iCol As Integer
        ' As New on a multi-variable Dim gives each name its own list; the three lists are reused
        ' for every group, and the path lists are read from index 1 upward.
        Dim PipeTagsList, PipeTagsListTemp, JctTagsList As New List(Of Integer)
        Dim ErrorMessage As String
        Dim i As Integer
        Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        ' Without output, or without groups, the grid and the profile paths are left as they were.
        If ComponentData.OutputData.IsThereOutput = False Then Exit Sub

        If WkspGroups Is Nothing Then Exit Sub

        grid = GRD_ProfilePipes
        iRow = 0
        ' Setting Rows to 1 drops every group row but keeps the header row.
        grid.Rows = 1
        grid.Cols = 4
        ' Clearing first makes NumProfileFlowPaths count only paths added in this pass, matching
        ' the grid rows added below.
        FORMGraph.GraphGrTransObj.ClearProfileFlowPaths()

        grid.ShowButtons = ShowButtonsEnum.Always

        'populate column headers
        grid.TextMatrix(iRow, 0) = ""
        grid.TextMatrix(iRow, 1) = "Pipe Group"
        grid.TextMatrix(iRow, 2) = "Start Pipe"
        grid.TextMatrix(iRow, 3) = "Common"

        ' Column 0 stays editable so its check box can be toggled; the group name in column 1 is
        ' read-only.
        grid.ColumnCollection(0).AllowEditing = True
        grid.ColumnCollection(1).AllowEditing = False
        grid.ColumnCollection(2).AllowEditing = True
        grid.ColumnCollection(3).AllowEditing = True

        With WkspGroups
            For i = 1 To .NumGroups
                ' Only general groups with at least one pipe are tried; And evaluates both tests.
                If .Item(i).NumPipes > 0 And .Item(i).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral Then
                    GetPipeTagsListFromGroup(.Item(i), PipeTagsList)
                    'try to find a flow path; the defaults for DirectionIsKnown, DirectionIsNeeded, & FindCommonPipe will be okay
                    Try
                        ' Only a transient water hammer analysis with the animate option checked
                        ' passes the extra True argument; every other case uses FindFlowPath's
                        ' defaults.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                            If Opt_ProfileAnimateOutput.Checked Then
                                FindFlowPath(PipeTagsList, PipeTagsListTemp, JctTagsList, ErrorMessage, True)
                            Else
                                FindFlowPath(PipeTagsList, PipeTagsListTemp, JctTagsList, ErrorMessage)
                            End If
                        Else
                            FindFlowPath(PipeTagsList, PipeTagsListTemp, JctTagsList, ErrorMessage)
                        End If

                    Catch ex As Exception
                        ' An exception is turned into an error message, so that group is skipped
                        ' and the loop moves on to the next group.
                        ErrorMessage = ex.Message
                    End Try

                    If String.IsNullOrEmpty(ErrorMessage) Then
                        'add the group to the profile list
                        grid.Rows += 1
                        iRow = grid.Rows - 1
                        grid.TextMatrix(iRow, 1) = .Item(i).GroupName
                        grid.Cell(CellPropertySettings.flexcpChecked, iRow, 0, iRow, 0) = CellCheckedSettings.flexUnchecked
                        ' RowData stores the index i so a row can be mapped back to its WkspGroups
                        ' item.
                        grid.RowData(iRow) = i

                        'add the flow path to the GraphGrTransObj
                        FORMGraph.GraphGrTransObj.AddProfileFlowPath()
                        ' Pipes are added in path order from PipeTagsListTemp; the count comes
                        ' from PipeTagsList, so both must hold the same number of pipes.
                        For iCol = 1 To PipeTagsList.Count
                            FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).AddPipe(PipeTagsListTemp(iCol))
                        Next iCol
                        ' When the path's first pipe resolves to an index above 0, its number and
                        ' name are shown; otherwise the raw tag of the first path pipe is shown.
                        ' Start and common cells begin with the same text.
                        If FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).PipeIndexFirst > 0 Then
                            grid.TextMatrix(iRow, 2) = PipeObj(FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).PipeIndexFirst).NumberAndName
                            grid.TextMatrix(iRow, 3) = grid.TextMatrix(iRow, 2)
                        Else
                            grid.TextMatrix(iRow, 2) = PipeTagsListTemp(1)
                            grid.TextMatrix(iRow, 3) = grid.TextMatrix(iRow, 2)
                        End If
                        ' The common pipe defaults to the first pipe of the path, matching the
                        ' Common cell set above.
                        FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).PipeTagCommon = PipeTagsListTemp(1)
                        ' A path of n pipes carries n + 1 junctions; for 3 pipes, JctTagsList
                        ' entries 1 through 4 are added.
                        For iCol = 1 To PipeTagsList.Count + 1
                            FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).AddJct(JctTagsList(iCol))
                        Next iCol
                        FORMGraph.GraphGrTransObj.ProfileFlowPaths(FORMGraph.GraphGrTransObj.NumProfileFlowPaths).GroupName = grid.TextMatrix(iRow, 1)
                        ' Cell data 1 in columns 2 and 3 marks the start and common pipe as
                        ' selectable; a one-pipe group gets 0 because its path has nothing to
                        ' choose between.
                        If PipeTagsList.Count > 1 Then
                            'allow selection of the group (and it's flow path) as a gradeline output item
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 2, iRow, 2) = 1
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 3, iRow, 3) = 1
                        Else
                            'don't allow selection of the group (and it's flow path) as a gradeline output item because it consists of only one pipe
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 2, iRow, 2) = 0
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 3, iRow, 3) = 0
                        End If
                    End If
                End If
            Next i
        End With 'wkspGroups

        'setup grid column & cell style
        If FORMGraph.GraphGrTransObj.NumProfileFlowPaths > 0 Then
            ' Column formatting is applied only when at least one path was found.
            iCol = 0
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter
            ' Centres the check box pictures over every data row from 1 to the last row.
            grid.Cell(CellPropertySettings.flexcpPictureAlignment, 1, iCol, grid.Rows - 1, iCol) = PictureAlignmentSettings.flexPicAlignCenterCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter
            grid.AutoSize(iCol)

            iCol = 1
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter

            iCol = 2
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter

            iCol = 3
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter
        Else
            ' With no profile paths, index 1 of cmb_ProfilePathType is reset to 0.
            If cmb_ProfilePathType.SelectedIndex = 1 Then
                cmb_ProfilePathType.SelectedIndex = 0
            End If
        End If

        'autosize grid columns
        grid.AutoSizeCols()

        ' Releases only the local reference; the grid itself stays on the form.
        grid = Nothing

        'change flag in wkspGroups
        WkspGroups.ClearChangeFlag()

    End Sub

    ''' <summary>
    ''' Rebuilds GRD_GradelinePipes and the gradeline flow paths the same way as SetupProfileGrid,
    ''' but it has no guard on output or on WkspGroups, always calls FindFlowPath with its defaults
    ''' and autosizes only column 0.
    ''' </summary>
    Private Sub SetupGradelineGrid(Optional ByRef AllTransientDataRequired As Boolean = False)

        Dim iRow, iCol As Integer
        Dim PipeTagsList, PipeTagsListTemp, JctTagsList As New List(Of Integer)
        Dim ErrorMessage As String
        Dim i As Integer
        Dim grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        grid = GRD_GradelinePipes
        iRow = 0
        grid.Rows = 1
        grid.Cols = 4
        ' Clearing the gradeline paths first keeps NumGradelineFlowPaths equal to the number of
        ' group rows added below.
        FORMGraph.GraphGrTransObj.ClearGradelineFlowPaths()

        'populate column headers
        grid.TextMatrix(iRow, 0) = ""
        grid.TextMatrix(iRow, 1) = "Pipe Group"
        grid.TextMatrix(iRow, 2) = "Start Pipe"
        grid.TextMatrix(iRow, 3) = "Common"

        grid.ColumnCollection(0).AllowEditing = True
        grid.ColumnCollection(1).AllowEditing = False
        grid.ColumnCollection(2).AllowEditing = True
        grid.ColumnCollection(3).AllowEditing = True

        grid.ShowButtons = ShowButtonsEnum.Always

        With WkspGroups
            For i = 1 To .NumGroups
                If .Item(i).NumPipes > 0 And .Item(i).GroupType = Group_Cls.grouptypeEnum.grouptypeGeneral Then
                    GetPipeTagsListFromGroup(.Item(i), PipeTagsList)
                    'try to find a flow path; the defaults for DirectionIsKnown, DirectionIsNeeded, & FindCommonPipe will be okay
                    Try
                        ' No transient animation branch here: every group is searched with the
                        ' default arguments.
                        FindFlowPath(PipeTagsList, PipeTagsListTemp, JctTagsList, ErrorMessage)
                    Catch ex As Exception
                        ErrorMessage = ex.Message
                    End Try

                    If String.IsNullOrEmpty(ErrorMessage) Then
                        'add the group to the Gradeline list
                        grid.Rows += 1
                        iRow = grid.Rows - 1
                        grid.TextMatrix(iRow, 1) = .Item(i).GroupName
                        grid.Cell(CellPropertySettings.flexcpChecked, iRow, 0, iRow, 0) = CellCheckedSettings.flexUnchecked
                        ' The stored group index ties each row back to its WkspGroups item, as in
                        ' the profile grid.
                        grid.RowData(iRow) = i

                        'add the flow path to the GraphGrTransObj
                        FORMGraph.GraphGrTransObj.AddGradelineFlowPath()
                        For iCol = 1 To PipeTagsList.Count
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).AddPipe(PipeTagsListTemp(iCol))
                        Next iCol
                        If FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).PipeIndexFirst > 0 Then
                            grid.TextMatrix(iRow, 2) = PipeObj(FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).PipeIndexFirst).NumberAndName
                            grid.TextMatrix(iRow, 3) = grid.TextMatrix(iRow, 2)
                        Else
                            grid.TextMatrix(iRow, 2) = PipeTagsListTemp(1)
                            grid.TextMatrix(iRow, 3) = grid.TextMatrix(iRow, 2)
                        End If
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).PipeTagCommon = PipeTagsListTemp(1)
                        ' As in the profile path, n pipes are paired with junctions 1 through n +
                        ' 1.
                        For iCol = 1 To PipeTagsList.Count + 1
                            FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).AddJct(JctTagsList(iCol))
                        Next iCol
                        FORMGraph.GraphGrTransObj.GradelineFlowPaths(FORMGraph.GraphGrTransObj.NumGradelineFlowPaths).GroupName = grid.TextMatrix(iRow, 1)
                        ' Single-pipe groups stay listed but get data 0 in columns 2 and 3, so
                        ' their start and common pipes are not offered.
                        If PipeTagsList.Count > 1 Then
                            'allow selection of the group (and it's flow path) as a gradeline output item
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 2, iRow, 2) = 1
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 3, iRow, 3) = 1
                        Else
                            'don't allow selection of the group (and it's flow path) as a gradeline output item because it consists of only one pipe
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 2, iRow, 2) = 0
                            grid.Cell(CellPropertySettings.flexcpData, iRow, 3, iRow, 3) = 0
                        End If
                    End If
                End If
            Next i
        End With 'wkspGroups

        'setup grid column & cell style
        If FORMGraph.GraphGrTransObj.NumGradelineFlowPaths > 0 Then
            iCol = 0
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter
            grid.Cell(CellPropertySettings.flexcpPictureAlignment, 1, iCol, grid.Rows - 1, iCol) = PictureAlignmentSettings.flexPicAlignCenterCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter
            grid.AutoSize(iCol)

            iCol = 1
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter

            iCol = 2
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter

            iCol = 3
            grid.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
            grid.FixedAlignment(iCol) = AlignmentSettings.flexAlignCenterCenter
        Else
            ' This resets cmb_ProfilePathType, the same combo the profile setup checks, when no
            ' gradeline path was found.
            If cmb_ProfilePathType.SelectedIndex = 1 Then
                cmb_ProfilePathType.SelectedIndex = 0
            End If
        End If

        grid = Nothing

        'change flag in wkspGroups
        WkspGroups.ClearChangeFlag()

    End Sub

    Friend Property AutoRun As Boolean

    ''' <summary>
    ''' CType raises InvalidCastException when the sender is not an XtraTabPage; the cast page is
    ''' not used further in this body.
    ''' </summary>
    Sub PageVisibleChanged(ByVal o As Object, ByVal e As System.EventArgs)

        Dim page As XtraTabPage = CType(o, XtraTabPage)

    End Sub


End Class
