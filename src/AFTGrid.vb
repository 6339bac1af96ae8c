Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' The grid of the output tables: a read-only flex grid with one fixed header row and column, whose
''' rows can be marked off by a line on top (a new object's band in a multi-scenario table).
''' </summary>
Public Class AFTGrid
    Inherits C1FlexGridClassic

    Private ReadOnly mTopBorders As New Dictionary(Of Integer, Integer())

    ''' <summary>
    ''' The name of the window that shows the grid.
    ''' </summary>
    Public Property OwnerFormName As String = ""

    ''' <summary>
    ''' True while a table is filled in bulk: the grid is not redrawn until it is set back to False.
    ''' </summary>
    Public Property SupressDrawing As Boolean
        Get
            Return Redraw = RedrawSettings.flexRDNone
        End Get
        Set(value As Boolean)
            Redraw = If(value, RedrawSettings.flexRDNone, RedrawSettings.flexRDDirect)
        End Set
    End Property

    ''' <summary>
    ''' Sets the grid up for an output table of OwnerForm: one fixed row and column, and, where
    ''' ReadOnlyTable, no editing.
    ''' </summary>
    Public Sub InitAFTGrid(ByVal OwnerForm As String, ByVal ReadOnlyTable As Boolean)
        OwnerFormName = OwnerForm
        FixedRows = 1
        FixedCols = 1
        If ReadOnlyTable Then Editable = CType(0, EditableSettings)
        mTopBorders.Clear()
    End Sub

    ''' <summary>
    ''' Clears the data held by the cells of a row before the row is filled again.
    ''' </summary>
    Public Sub InitCellDataStructForRow(ByVal Row As Integer)
        If Cols > 0 Then Cell(CellPropertySettings.flexcpData, Row, 0, Row, Cols - 1) = Nothing
        mTopBorders.Remove(Row)
    End Sub

    ''' <summary>
    ''' Draws a line of Width pixels on top of the cells Row1..Row2, Col1..Col2.
    ''' </summary>
    Public Sub DrawTopBorder(ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal Width As Integer)
        For r As Integer = Math.Min(Row1, Row2) To Math.Max(Row1, Row2)
            mTopBorders(r) = New Integer() {Math.Min(Col1, Col2), Math.Max(Col1, Col2), Width}
        Next r
        Invalidate()
    End Sub

    ''' <summary>
    ''' Widens or narrows one column to its contents.
    ''' </summary>
    Public Sub AutoSizeCol(ByVal Col As Integer)
        AutoSize(Col, Col)
    End Sub

    Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        MyBase.OnCellPainting(e)
        Dim Border() As Integer = Nothing
        If Not mTopBorders.TryGetValue(e.RowIndex, Border) Then Exit Sub
        If e.ColumnIndex < Border(0) OrElse e.ColumnIndex > Border(1) Then Exit Sub
        If Not e.Handled Then e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
        Using LinePen As New Pen(Color.Black, Border(2))
            e.Graphics.DrawLine(LinePen, e.CellBounds.Left, e.CellBounds.Top, e.CellBounds.Right, e.CellBounds.Top)
        End Using
        e.Handled = True
    End Sub

End Class
