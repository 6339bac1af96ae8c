' Stand-in for ComponentOne's C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, the row/column grid of the
' output tables, the design-alert, annotation and tee grids and the sizing panels. The grid keeps its
' own cell store (text, check state, data, alignment, style per cell) and shows it through a
' virtual-mode DataGridView: what the code writes into a cell is what it reads back and what the user
' sees. Fixed rows and columns are the frozen top rows and left columns. Moving the cursor cell, by
' code or by the user, raises BeforeRowColChange and RowColChange; editing raises BeforeEdit and
' AfterEdit, and a ComboList set in BeforeEdit turns the edit into a drop-down choice.

Namespace C1.Win.C1FlexGrid

    ''' <summary>The grid itself; C1FlexGridClassic adds the accessor-style calls of the older API.</summary>
    Public Class C1FlexGridBase
        Inherits DataGridView

        ''' <summary>Ends the edit of the current cell, keeping what was typed.</summary>
        Public Sub FinishEditing()
            EndEdit()
        End Sub

        Private ReadOnly mRows As New List(Of Row)
        Private ReadOnly mColumns As New List(Of Column)
        Private mFixedRows As Integer = 1
        Private mFixedCols As Integer = 1
        Private mRow, mCol, mRowSel, mColSel As Integer
        Private mRedrawOff As Boolean
        Private mSyncing As Boolean
        Private mEditable As Integer
        Private mExtendLastCol As Boolean
        Private mHighLightNever As Boolean
        Private WithEvents mCombo As ComboBox
        Private mComboRow, mComboCol As Integer

        Public Event BeforeRowColChange(sender As Object, e As RangeEventArgs)
        Public Event RowColChange(sender As Object, e As EventArgs)
        Public Event BeforeEdit(sender As Object, e As RowColEventArgs)
        Public Event AfterEdit(sender As Object, e As RowColEventArgs)

        Public Sub New()
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            ColumnHeadersVisible = False
            RowHeadersVisible = False
            MultiSelect = True
            BackgroundColor = SystemColors.Window
            Styles = New CellStyleCollection(Me)
            Rows = 50
            Cols = 10
        End Sub

#Region "Size and structure"
        Public Shadows Property Rows As Integer
            Get
                Return mRows.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                If value < mRows.Count Then mRows.RemoveRange(value, mRows.Count - value)
                Do While mRows.Count < value
                    mRows.Add(New Row(mColumns.Count))
                Loop
                ClampCursor()
                SyncView()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mColumns.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                If value < mColumns.Count Then
                    mColumns.RemoveRange(value, mColumns.Count - value)
                    For Each r As Row In mRows
                        r.Cells.RemoveRange(value, r.Cells.Count - value)
                    Next
                End If
                Do While mColumns.Count < value
                    mColumns.Add(New Column)
                    For Each r As Row In mRows
                        r.Cells.Add(Nothing)
                    Next
                Loop
                ClampCursor()
                SyncView()
            End Set
        End Property

        Public Property FixedRows As Integer
            Get
                Return mFixedRows
            End Get
            Set(value As Integer)
                mFixedRows = Math.Max(0, value)
                SyncView()
            End Set
        End Property

        Public Property FixedCols As Integer
            Get
                Return mFixedCols
            End Get
            Set(value As Integer)
                mFixedCols = Math.Max(0, value)
                SyncView()
            End Set
        End Property

        ''' <summary>Layout text "cols,fixedcols,...": the first two numbers size the grid.</summary>
        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(value As String)
                mColumnInfo = value
                Dim parts() As String = If(value, "").Split(","c)
                Dim n As Integer
                If parts.Length > 1 AndAlso Integer.TryParse(parts(0), n) Then Cols = n
                If parts.Length > 1 AndAlso Integer.TryParse(parts(1), n) Then FixedCols = n
            End Set
        End Property
        Private mColumnInfo As String = ""

        ''' <summary>Adds a row at the end; tabs split the item into the cells from column 0.</summary>
        Public Function AddItem(item As String) As Row
            Dim r As New Row(mColumns.Count)
            mRows.Add(r)
            Dim parts() As String = If(item, "").Split(ControlChars.Tab)
            For c As Integer = 0 To Math.Min(parts.Length, mColumns.Count) - 1
                r.CellAt(c).Text = parts(c)
            Next
            SyncView()
            Return r
        End Function

        ''' <summary>Empties every cell: text, checks, data and formatting. Rows and columns stay.</summary>
        Public Sub Clear()
            For Each r As Row In mRows
                For c As Integer = 0 To r.Cells.Count - 1
                    r.Cells(c) = Nothing
                Next
            Next
            Invalidate()
        End Sub

        Public ReadOnly Property ColumnCollection(col As Integer) As Column
            Get
                Return mColumns(col)
            End Get
        End Property

        Public Property ColWidth(col As Integer) As Integer
            Get
                Return mColumns(col).Width
            End Get
            Set(value As Integer)
                mColumns(col).Width = value
                SyncView()
            End Set
        End Property

        Public Property RowHeight(row As Integer) As Integer
            Get
                Return If(mRows(row).Height < 0, RowTemplate.Height, mRows(row).Height)
            End Get
            Set(value As Integer)
                mRows(row).Height = value
                SyncView()
            End Set
        End Property

        Public Property RowHidden(row As Integer) As Boolean
            Get
                Return mRows(row).Hidden
            End Get
            Set(value As Boolean)
                mRows(row).Hidden = value
                SyncView()
            End Set
        End Property

        Public Property RowData(row As Integer) As Object
            Get
                Return mRows(row).Data
            End Get
            Set(value As Object)
                mRows(row).Data = value
            End Set
        End Property

        Public Property ColData(col As Integer) As Object
            Get
                Return mColumns(col).Data
            End Get
            Set(value As Object)
                mColumns(col).Data = value
            End Set
        End Property

        Public Property IsSubtotal(row As Integer) As Boolean
            Get
                Return mRows(row).IsSubtotal
            End Get
            Set(value As Boolean)
                mRows(row).IsSubtotal = value
            End Set
        End Property

        Public Property ColAlignment(col As Integer) As Classic.AlignmentSettings
            Get
                Return CType(mColumns(col).Alignment, Classic.AlignmentSettings)
            End Get
            Set(value As Classic.AlignmentSettings)
                mColumns(col).Alignment = value
                Invalidate()
            End Set
        End Property

        Public Property FixedAlignment(col As Integer) As Classic.AlignmentSettings
            Get
                Return CType(mColumns(col).FixedAlignment, Classic.AlignmentSettings)
            End Get
            Set(value As Classic.AlignmentSettings)
                mColumns(col).FixedAlignment = value
                Invalidate()
            End Set
        End Property

        Public Function ColPos(col As Integer) As Integer
            Dim x As Integer = 0
            For c As Integer = 0 To col - 1
                x += mColumns(c).Width
            Next
            Return x
        End Function

        Public Function RowPos(row As Integer) As Integer
            Dim y As Integer = 0
            For r As Integer = 0 To row - 1
                If Not mRows(r).Hidden Then y += RowHeight(r)
            Next
            Return y
        End Function

        Public Function GetCellRect(row As Integer, col As Integer) As Rectangle
            Return New Rectangle(ColPos(col), RowPos(row), ColWidth(col), RowHeight(row))
        End Function

        ''' <summary>Widens the columns to their longest text, checked cells with room for the box; a fixed row grows to the lines of its text.</summary>
        Public Shadows Sub AutoSize(col1 As Integer, Optional col2 As Integer = -1)
            If col2 < col1 Then col2 = col1
            For c As Integer = col1 To Math.Min(col2, mColumns.Count - 1)
                Dim w As Integer = 20
                For ri As Integer = 0 To mRows.Count - 1
                    Dim cell As CellInfo = mRows(ri).Cells(c)
                    If cell Is Nothing Then Continue For
                    Dim f As Font = If(cell.Style IsNot Nothing AndAlso cell.Style.Font IsNot Nothing, cell.Style.Font, Font)
                    Dim Tall As Integer = f.Height * cell.Text.Split(ChrW(10)).Length + 8
                    If ri < mFixedRows AndAlso Tall > RowHeight(ri) Then mRows(ri).Height = Tall
                    Dim tw As Integer = TextRenderer.MeasureText(cell.Text, f).Width + 8
                    If cell.Checked <> 0 Then tw += 18
                    w = Math.Max(w, tw)
                Next
                mColumns(c).Width = w
            Next
            SyncView()
        End Sub

        Public Sub AutoSizeCols()
            If mColumns.Count > 0 Then AutoSize(0, mColumns.Count - 1)
        End Sub
#End Region

#Region "Cells"
        Public Property TextMatrix(row As Integer, col As Integer) As String
            Get
                Dim cell As CellInfo = mRows(row).Cells(col)
                Return If(cell Is Nothing, "", cell.Text)
            End Get
            Set(value As String)
                mRows(row).CellAt(col).Text = If(value, "")
                InvalidateStoreCell(row, col)
            End Set
        End Property

        ''' <summary>One property of a cell, or of every cell of a range when it is set.</summary>
        Public Property Cell(setting As Classic.CellPropertySettings, row1 As Integer, col1 As Integer, Optional row2 As Integer = -1, Optional col2 As Integer = -1) As Object
            Get
                Dim c As CellInfo = mRows(row1).Cells(col1)
                Select Case setting
                    Case Classic.CellPropertySettings.flexcpText : Return If(c Is Nothing, "", c.Text)
                    Case Classic.CellPropertySettings.flexcpChecked : Return If(c Is Nothing, 0, c.Checked)
                    Case Classic.CellPropertySettings.flexcpData : Return If(c Is Nothing, Nothing, c.Data)
                    Case Classic.CellPropertySettings.flexcpAlignment : Return If(c Is Nothing, -1, c.Alignment)
                    Case Classic.CellPropertySettings.flexcpPictureAlignment : Return If(c Is Nothing, -1, c.PictureAlignment)
                End Select
                ' Settings other than the five above, flexcpBackColor and flexcpForeColor among
                ' them, read back as Nothing in this stub, unlike C1FlexGrid, which returns the
                ' cell's value for each setting it reads.
                Return Nothing
            End Get
            Set(value As Object)
                If row2 < 0 Then row2 = row1
                If col2 < 0 Then col2 = col1
                ' Tab-separated text set on a range of several cells is spread over it as Clip spreads it.
                If setting = Classic.CellPropertySettings.flexcpText AndAlso (row1 <> row2 OrElse col1 <> col2) AndAlso CStr(value).IndexOfAny({ControlChars.Tab, ControlChars.Cr}) >= 0 Then
                    SetRangeText(Math.Min(row1, row2), Math.Min(col1, col2), Math.Max(row1, row2), Math.Max(col1, col2), CStr(value))
                    Return
                End If
                For r As Integer = Math.Min(row1, row2) To Math.Max(row1, row2)
                    For c As Integer = Math.Min(col1, col2) To Math.Max(col1, col2)
                        Dim info As CellInfo = mRows(r).CellAt(c)
                        ' Settings with no case here, such as flexcpFontBold or flexcpPicture, are
                        ' dropped without any effect in this stub, whereas C1FlexGrid applies each
                        ' of them to every cell of the range.
                        Select Case setting
                            Case Classic.CellPropertySettings.flexcpText : info.Text = If(value Is Nothing, "", value.ToString())
                            Case Classic.CellPropertySettings.flexcpChecked : info.Checked = CInt(value)
                            Case Classic.CellPropertySettings.flexcpData : info.Data = value
                            Case Classic.CellPropertySettings.flexcpAlignment : info.Alignment = CInt(value)
                            Case Classic.CellPropertySettings.flexcpPictureAlignment : info.PictureAlignment = CInt(value)
                            Case Classic.CellPropertySettings.flexcpBackColor : info.BackColor = CType(value, Color)
                            Case Classic.CellPropertySettings.flexcpForeColor
                                info.Style = New CellStyle With {.Font = If(info.Style Is Nothing, Nothing, info.Style.Font), .ForeColor = CType(value, Color)}
                        End Select
                    Next
                Next
                Invalidate()
            End Set
        End Property

        Public Sub SetCellCheck(row As Integer, col As Integer, check As CheckEnum)
            Cell(Classic.CellPropertySettings.flexcpChecked, row, col) = check
        End Sub

        Public ReadOnly Property Styles As CellStyleCollection

        Public Sub SetCellStyle(row As Integer, col As Integer, styleName As String)
            mRows(row).CellAt(col).Style = Styles.Find(styleName)
            InvalidateStoreCell(row, col)
        End Sub

        ''' <summary>Text of the cursor cell.</summary>
        Public Shadows Property Text As String
            Get
                Return TextMatrix(mRow, mCol)
            End Get
            Set(value As String)
                TextMatrix(mRow, mCol) = value
            End Set
        End Property

        ''' <summary>The selected range as text: tabs between cells, carriage returns between rows.</summary>
        Public Property Clip As String
            Get
                Dim sb As New System.Text.StringBuilder
                For r As Integer = Math.Min(mRow, mRowSel) To Math.Max(mRow, mRowSel)
                    If sb.Length > 0 Then sb.Append(ControlChars.Cr)
                    For c As Integer = Math.Min(mCol, mColSel) To Math.Max(mCol, mColSel)
                        If c > Math.Min(mCol, mColSel) Then sb.Append(ControlChars.Tab)
                        sb.Append(TextMatrix(r, c))
                    Next
                Next
                Return sb.ToString()
            End Get
            Set(value As String)
                SetRangeText(Math.Min(mRow, mRowSel), Math.Min(mCol, mColSel), Math.Max(mRow, mRowSel), Math.Max(mCol, mColSel), value)
            End Set
        End Property

        ''' <summary>Spreads text over a range: tabs between cells, carriage returns between rows.</summary>
        Private Sub SetRangeText(r0 As Integer, c0 As Integer, r1 As Integer, c1 As Integer, value As String)
            Dim lines() As String = If(value, "").Replace(ControlChars.CrLf, ControlChars.Cr).Split(ControlChars.Cr)
            For i As Integer = 0 To Math.Min(lines.Length - 1, r1 - r0)
                Dim parts() As String = lines(i).Split(ControlChars.Tab)
                For j As Integer = 0 To Math.Min(parts.Length - 1, c1 - c0)
                    mRows(r0 + i).CellAt(c0 + j).Text = parts(j)
                Next
            Next
            Invalidate()
        End Sub

        ''' <summary>Back colour of the cells of the selected range.</summary>
        Public Property CellBackColor As Color
            Get
                Dim c As CellInfo = mRows(mRow).Cells(mCol)
                Return If(c Is Nothing, Color.Empty, c.BackColor)
            End Get
            Set(value As Color)
                For r As Integer = Math.Min(mRow, mRowSel) To Math.Max(mRow, mRowSel)
                    For c As Integer = Math.Min(mCol, mColSel) To Math.Max(mCol, mColSel)
                        mRows(r).CellAt(c).BackColor = value
                    Next
                Next
                Invalidate()
            End Set
        End Property
#End Region

#Region "Cursor and selection"
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                MoveCursor(value, mCol)
                mRowSel = value
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(value As Integer)
                MoveCursor(mRow, value)
                mColSel = value
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return mRowSel
            End Get
            Set(value As Integer)
                mRowSel = value
            End Set
        End Property

        Public Property ColSel As Integer
            Get
                Return mColSel
            End Get
            Set(value As Integer)
                mColSel = value
            End Set
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer, Optional rowSel As Integer = -1, Optional colSel As Integer = -1)
            MoveCursor(row, col)
            mRowSel = If(rowSel < 0, row, rowSel)
            mColSel = If(colSel < 0, col, colSel)
        End Sub

        ''' <summary>Moves the cursor cell and raises the row/column events. Setting Row collapses
        ''' RowSel onto it, setting Col collapses ColSel.</summary>
        Private Sub MoveCursor(row As Integer, col As Integer)
            If row = mRow AndAlso col = mCol Then Exit Sub
            RaiseEvent BeforeRowColChange(Me, New RangeEventArgs)
            mRow = row
            mCol = col
            ShowCursor()
            RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        Private Sub ClampCursor()
            mRow = Math.Max(0, Math.Min(mRow, mRows.Count - 1))
            mCol = Math.Max(0, Math.Min(mCol, mColumns.Count - 1))
            mRowSel = Math.Max(0, Math.Min(mRowSel, mRows.Count - 1))
            mColSel = Math.Max(0, Math.Min(mColSel, mColumns.Count - 1))
        End Sub

        Private Sub ShowCursor()
            If mRedrawOff OrElse Not IsHandleCreated Then Exit Sub
            If mRow < 0 OrElse mRow >= MyBase.RowCount OrElse mCol < 0 OrElse mCol >= MyBase.ColumnCount Then Exit Sub
            If mRows(mRow).Hidden Then Exit Sub
            mSyncing = True
            Try
                CurrentCell = MyBase.Rows(mRow).Cells(mCol)
            Catch ex As Exception
            Finally
                mSyncing = False
            End Try
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            ' Only moves the user makes count; the view's own placing of its current cell does not.
            If mSyncing OrElse CurrentCell Is Nothing OrElse Not ContainsFocus Then Exit Sub
            Dim r As Integer = CurrentCell.RowIndex, c As Integer = CurrentCell.ColumnIndex
            If r = mRow AndAlso c = mCol Then Exit Sub
            RaiseEvent BeforeRowColChange(Me, New RangeEventArgs)
            mRow = r
            mCol = c
            mRowSel = r
            mColSel = c
            RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        ''' <summary>RowSel and ColSel follow the far corner of what the user selected.</summary>
        Protected Overrides Sub OnSelectionChanged(e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If mSyncing OrElse SelectedCells.Count = 0 Then Exit Sub
            Dim minR As Integer = Integer.MaxValue, maxR As Integer = -1, minC As Integer = Integer.MaxValue, maxC As Integer = -1
            For Each cell As DataGridViewCell In SelectedCells
                minR = Math.Min(minR, cell.RowIndex) : maxR = Math.Max(maxR, cell.RowIndex)
                minC = Math.Min(minC, cell.ColumnIndex) : maxC = Math.Max(maxC, cell.ColumnIndex)
            Next
            mRowSel = If(maxR > mRow, maxR, minR)
            mColSel = If(maxC > mCol, maxC, minC)
        End Sub

        Public Property TopRow As Integer
            Get
                If MyBase.RowCount > 0 AndAlso FirstDisplayedScrollingRowIndex >= 0 Then Return FirstDisplayedScrollingRowIndex
                Return mFixedRows
            End Get
            Set(value As Integer)
                If MyBase.RowCount <= mFixedRows Then Exit Property
                value = Math.Max(mFixedRows, Math.Min(value, MyBase.RowCount - 1))
                Try
                    FirstDisplayedScrollingRowIndex = value
                Catch ex As InvalidOperationException
                End Try
            End Set
        End Property

        Public ReadOnly Property BottomRow As Integer
            Get
                Return TopRow + Math.Max(0, DisplayedRowCount(False) - 1)
            End Get
        End Property

        Public Property LeftCol As Integer
            Get
                If MyBase.ColumnCount > 0 AndAlso FirstDisplayedScrollingColumnIndex >= 0 Then Return FirstDisplayedScrollingColumnIndex
                Return mFixedCols
            End Get
            Set(value As Integer)
                If MyBase.ColumnCount <= mFixedCols Then Exit Property
                value = Math.Max(mFixedCols, Math.Min(value, MyBase.ColumnCount - 1))
                Try
                    FirstDisplayedScrollingColumnIndex = value
                Catch ex As InvalidOperationException
                End Try
                ' Mono's view only keeps that index. A current cell at the top left, taken away again,
                ' scrolls it back to the first column there; the cursor is then put back.
                If value = mFixedCols AndAlso IsHandleCreated AndAlso MyBase.RowCount > 0 Then
                    mSyncing = True
                    Try
                        CurrentCell = MyBase.Rows(0).Cells(0)
                        CurrentCell = Nothing
                    Catch ex As InvalidOperationException
                    Finally
                        mSyncing = False
                    End Try
                    ShowCursor()
                End If
            End Set
        End Property
#End Region

#Region "Settings"
        ''' <summary>Drawing is held back while None; back on Direct the view catches up with the store.</summary>
        Public Property Redraw As Classic.RedrawSettings
            Get
                Return If(mRedrawOff, Classic.RedrawSettings.flexRDNone, Classic.RedrawSettings.flexRDDirect)
            End Get
            Set(value As Classic.RedrawSettings)
                mRedrawOff = (value = Classic.RedrawSettings.flexRDNone)
                If Not mRedrawOff Then
                    SyncView()
                    ShowCursor()
                End If
            End Set
        End Property

        Public Property Editable As Classic.EditableSettings
            Get
                Return CType(mEditable, Classic.EditableSettings)
            End Get
            Set(value As Classic.EditableSettings)
                mEditable = value
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return mExtendLastCol
            End Get
            Set(value As Boolean)
                mExtendLastCol = value
                SyncView()
            End Set
        End Property

        Public Shadows Property SelectionMode As Classic.SelModeSettings
            Get
                Return If(MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect, Classic.SelModeSettings.flexSelectionByRow, CType(0, Classic.SelModeSettings))
            End Get
            Set(value As Classic.SelModeSettings)
                ' flexSelectionByColumn and flexSelectionListBox both become plain cell selection
                ' in this stub and read back as 0, unlike C1FlexGrid, which selects whole columns
                ' or separate rows for them and returns the mode it was given.
                MyBase.SelectionMode = If(value = Classic.SelModeSettings.flexSelectionByRow, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property

        Public Property AllowUserResizing As Classic.AllowUserResizeSettings
            Get
                Return If(AllowUserToResizeColumns, CType(1, Classic.AllowUserResizeSettings), Classic.AllowUserResizeSettings.flexResizeNone)
            End Get
            Set(value As Classic.AllowUserResizeSettings)
                ' Any value other than flexResizeNone lets the user resize both rows and columns
                ' in this stub, and the getter then reports 1, whereas C1FlexGrid limits
                ' flexResizeColumns to columns and flexResizeRows to rows and returns the setting
                ' it was given.
                AllowUserToResizeColumns = (value <> Classic.AllowUserResizeSettings.flexResizeNone)
                AllowUserToResizeRows = AllowUserToResizeColumns
            End Set
        End Property

        Public Property AllowDragging As AllowDraggingEnum
            Get
                Return If(AllowUserToOrderColumns, AllowDraggingEnum.Columns, CType(0, AllowDraggingEnum))
            End Get
            Set(value As AllowDraggingEnum)
                ' Only Columns turns on dragging in this stub, so Rows gives no row dragging and
                ' Both gives no dragging at all, unlike C1FlexGrid, where Rows and Both let the
                ' user drag rows.
                AllowUserToOrderColumns = (value = AllowDraggingEnum.Columns)
            End Set
        End Property

        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Get
                Return CType(MyBase.BorderStyle, Util.BaseControls.BorderStyleEnum)
            End Get
            Set(value As Util.BaseControls.BorderStyleEnum)
                MyBase.BorderStyle = CType(value, System.Windows.Forms.BorderStyle)
            End Set
        End Property

        Public Property BackColorBkg As Color
            Get
                Return BackgroundColor
            End Get
            Set(value As Color)
                BackgroundColor = value
            End Set
        End Property

        Public Property BackColorSel As Color
            Get
                Return DefaultCellStyle.SelectionBackColor
            End Get
            Set(value As Color)
                DefaultCellStyle.SelectionBackColor = value
            End Set
        End Property

        Public Property ForeColorSel As Color
            Get
                Return DefaultCellStyle.SelectionForeColor
            End Get
            Set(value As Color)
                DefaultCellStyle.SelectionForeColor = value
            End Set
        End Property

        ''' <summary>Never keeps selected cells in their own colours.</summary>
        Public Property HighLight As HighLightEnum
            Get
                Return If(mHighLightNever, HighLightEnum.Never, CType(1, HighLightEnum))
            End Get
            Set(value As HighLightEnum)
                ' WithFocus acts as Always in this stub, so selected cells stay highlighted after
                ' the grid loses focus, unlike C1FlexGrid, which hides the highlight of a grid
                ' without focus under WithFocus.
                mHighLightNever = (value = HighLightEnum.Never)
                Invalidate()
            End Set
        End Property

        ''' <summary>Choices, split by "|", that the next edit offers in a drop-down list.</summary>
        Public Property ComboList As String = ""
        ''' <summary>
        ''' These settings are only stored: in this stub they change neither drawing nor behaviour,
        ''' unlike C1FlexGrid, where for example ExplorerBar lets a header click sort the column and
        ''' OutlineBar draws the outline tree.
        ''' </summary>
        Public Property AutoSizeMode As Classic.AutoSizeSettings
        Public Property ExplorerBar As Classic.ExplorerBarSettings
        Public Property FocusRect As FocusRectEnum
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineBar As Classic.OutlineBarSettings
        Public Property OutlineCol As Integer
        Public Property ScrollOptions As ScrollFlags
        Public Property ShowButtons As ShowButtonsEnum
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property StyleInfo As String = ""
        Public Property TabBehavior As Classic.TabBehaviorSettings
        Public Property TreeColor As Color = Color.DarkGray
        Public Property VisualStyle As VisualStyle
#End Region

#Region "View"
        ''' <summary>Brings the DataGridView's rows, columns, widths and frozen parts in line with the store.</summary>
        Private Sub SyncView()
            If mRedrawOff Then Exit Sub
            mSyncing = True
            Try
                If MyBase.ColumnCount <> mColumns.Count Then
                    If mColumns.Count = 0 Then MyBase.RowCount = 0
                    MyBase.ColumnCount = mColumns.Count
                End If
                Dim target As Integer = If(mColumns.Count = 0, 0, mRows.Count)
                If MyBase.RowCount <> target Then MyBase.RowCount = target
                For c As Integer = 0 To mColumns.Count - 1
                    Dim dc As DataGridViewColumn = Columns(c)
                    dc.SortMode = DataGridViewColumnSortMode.NotSortable
                    dc.Frozen = c < mFixedCols
                    If mExtendLastCol AndAlso c = mColumns.Count - 1 Then
                        dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    Else
                        dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        dc.Width = Math.Max(2, mColumns(c).Width)
                    End If
                Next
                For r As Integer = 0 To target - 1
                    Dim info As Row = mRows(r)
                    If r < mFixedRows OrElse info.Height >= 0 OrElse info.Hidden Then
                        Dim dr As DataGridViewRow = MyBase.Rows(r)
                        dr.Frozen = r < mFixedRows
                        If info.Height >= 0 Then dr.Height = Math.Max(2, info.Height)
                        If dr.Visible = info.Hidden Then dr.Visible = Not info.Hidden
                    End If
                Next
            Catch ex As InvalidOperationException
            Finally
                mSyncing = False
            End Try
            Invalidate()
        End Sub

        Private Sub InvalidateStoreCell(row As Integer, col As Integer)
            If Not mRedrawOff AndAlso row < MyBase.RowCount AndAlso col < MyBase.ColumnCount Then InvalidateCell(col, row)
        End Sub

        Private Function Stored(row As Integer, col As Integer) As CellInfo
            If row < 0 OrElse row >= mRows.Count OrElse col < 0 OrElse col >= mRows(row).Cells.Count Then Return Nothing
            Return mRows(row).Cells(col)
        End Function

        Protected Overrides Sub OnCellValueNeeded(e As DataGridViewCellValueEventArgs)
            Dim c As CellInfo = Stored(e.RowIndex, e.ColumnIndex)
            e.Value = If(c Is Nothing, "", c.Text)
            MyBase.OnCellValueNeeded(e)
        End Sub

        Protected Overrides Sub OnCellValuePushed(e As DataGridViewCellValueEventArgs)
            If e.RowIndex < mRows.Count AndAlso e.ColumnIndex < mColumns.Count Then
                mRows(e.RowIndex).CellAt(e.ColumnIndex).Text = If(e.Value Is Nothing, "", e.Value.ToString())
            End If
            MyBase.OnCellValuePushed(e)
        End Sub

        Private Shared ReadOnly Aligns() As DataGridViewContentAlignment = {
            DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft,
            DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter,
            DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight}

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= mColumns.Count Then Exit Sub
            Dim cell As CellInfo = Stored(e.RowIndex, e.ColumnIndex)
            Dim fixedCell As Boolean = e.RowIndex < mFixedRows OrElse e.ColumnIndex < mFixedCols
            Dim align As Integer = If(cell IsNot Nothing AndAlso cell.Alignment >= 0, cell.Alignment,
                                   If(e.RowIndex < mFixedRows AndAlso mColumns(e.ColumnIndex).FixedAlignment >= 0, mColumns(e.ColumnIndex).FixedAlignment, mColumns(e.ColumnIndex).Alignment))
            If align >= 0 AndAlso align < Aligns.Length Then e.CellStyle.Alignment = Aligns(align)
            If fixedCell Then
                e.CellStyle.BackColor = SystemColors.Control
            ElseIf cell IsNot Nothing AndAlso Not cell.BackColor.IsEmpty Then
                e.CellStyle.BackColor = cell.BackColor
            End If
            If cell IsNot Nothing AndAlso cell.Style IsNot Nothing Then
                If cell.Style.Font IsNot Nothing Then e.CellStyle.Font = cell.Style.Font
                If Not cell.Style.ForeColor.IsEmpty Then e.CellStyle.ForeColor = cell.Style.ForeColor
            End If
            If fixedCell OrElse mHighLightNever Then
                e.CellStyle.SelectionBackColor = e.CellStyle.BackColor
                e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
            End If
            e.CellStyle.WrapMode = DataGridViewTriState.True
        End Sub

        ''' <summary>Cells with a check state get a check box before their text.</summary>
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            Dim cell As CellInfo = Stored(e.RowIndex, e.ColumnIndex)
            If e.Handled OrElse cell Is Nothing OrElse cell.Checked = 0 Then Exit Sub
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
            Dim box As New Rectangle(e.CellBounds.X + 3, e.CellBounds.Y + (e.CellBounds.Height - 13) \ 2, 13, 13)
            Dim isChecked As Boolean = cell.Checked = CheckEnum.Checked OrElse cell.Checked = CheckEnum.TSChecked
            ControlPaint.DrawCheckBox(e.Graphics, box, If(isChecked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            If cell.Text <> "" Then
                Dim textRect As New Rectangle(box.Right + 3, e.CellBounds.Y, e.CellBounds.Width - box.Width - 6, e.CellBounds.Height)
                TextRenderer.DrawText(e.Graphics, cell.Text, e.CellStyle.Font, textRect, e.CellStyle.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            End If
            e.Handled = True
        End Sub
#End Region

#Region "Editing"
        Private Function CanEdit(row As Integer, col As Integer) As Boolean
            Return mEditable <> 0 AndAlso row >= mFixedRows AndAlso col >= mFixedCols AndAlso
                   row < mRows.Count AndAlso col < mColumns.Count AndAlso mColumns(col).AllowEditing
        End Function

        Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
            Dim cell As CellInfo = Stored(e.RowIndex, e.ColumnIndex)
            If Not CanEdit(e.RowIndex, e.ColumnIndex) OrElse (cell IsNot Nothing AndAlso cell.Checked <> 0) Then
                e.Cancel = True
                Exit Sub
            End If
            RaiseEvent BeforeEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
            If Not String.IsNullOrEmpty(ComboList) Then
                e.Cancel = True
                ShowCombo(e.RowIndex, e.ColumnIndex)
                Exit Sub
            End If
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        ''' <summary>In an editable grid a click on a check box flips it, as an edit of that cell.</summary>
        Protected Overrides Sub OnCellMouseClick(e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            Dim cell As CellInfo = Stored(e.RowIndex, e.ColumnIndex)
            If cell Is Nothing OrElse cell.Checked = 0 OrElse Not CanEdit(e.RowIndex, e.ColumnIndex) Then Exit Sub
            Dim args As New RowColEventArgs(e.RowIndex, e.ColumnIndex)
            RaiseEvent BeforeEdit(Me, args)
            Select Case cell.Checked
                Case CheckEnum.Checked : cell.Checked = CheckEnum.Unchecked
                Case CheckEnum.Unchecked : cell.Checked = CheckEnum.Checked
                Case CheckEnum.TSChecked : cell.Checked = CheckEnum.TSUnchecked
                Case CheckEnum.TSUnchecked : cell.Checked = CheckEnum.TSChecked
            End Select
            InvalidateStoreCell(e.RowIndex, e.ColumnIndex)
            RaiseEvent AfterEdit(Me, args)
        End Sub

        Private Sub ShowCombo(row As Integer, col As Integer)
            If mCombo Is Nothing Then
                mCombo = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
                Controls.Add(mCombo)
            End If
            mComboRow = row
            mComboCol = col
            mCombo.Items.Clear()
            ' The list is always a closed drop-down in this stub, so a leading "|" adds an empty
            ' choice and "..." becomes a one-item list, unlike C1FlexGrid, where a leading "|"
            ' makes the list editable and "..." shows an ellipsis button instead.
            mCombo.Items.AddRange(ComboList.Split("|"c))
            mCombo.SelectedItem = TextMatrix(row, col)
            Dim r As Rectangle = GetCellDisplayRectangle(col, row, False)
            mCombo.SetBounds(r.X, r.Y, r.Width, r.Height)
            mCombo.Visible = True
            mCombo.Focus()
            mCombo.DroppedDown = True
        End Sub

        Private Sub mCombo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles mCombo.SelectionChangeCommitted
            If mCombo.SelectedItem IsNot Nothing Then TextMatrix(mComboRow, mComboCol) = mCombo.SelectedItem.ToString()
            mCombo.Visible = False
            RaiseEvent AfterEdit(Me, New RowColEventArgs(mComboRow, mComboCol))
        End Sub

        Private Sub mCombo_Leave(sender As Object, e As EventArgs) Handles mCombo.Leave
            mCombo.Visible = False
        End Sub
#End Region

    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    ''' <summary>The grid under its Classic name, with the set_ calls that upgraded code makes.</summary>
    Public Class C1FlexGridClassic
        Inherits C1FlexGridBase

        Public Shadows Sub set_ColWidth(col As Integer, width As Integer)
            ColWidth(col) = width
        End Sub

        Public Sub set_TextMatrix(row As Integer, col As Integer, value As String)
            TextMatrix(row, col) = value
        End Sub

        Public Shadows Sub set_ColAlignment(col As Integer, align As TextAlignEnum)
            ColAlignment(col) = CType(align, AlignmentSettings)
        End Sub
    End Class

End Namespace
