' Stand-in for the view side of Northwoods.Go: GoView is a control that paints its document (grid,
' then every visible object in z-order, then selection handles), selects objects with the mouse
' (click, Ctrl+click, a click on the background clears), drags the selection with DoMove, opens an
' object's context menu on a right click, and reports selection changes. Document coordinates are
' the view's client coordinates: no scrolling or zoom.

Namespace Northwoods.Go

    ''' <summary>
    ''' Only None and Line are defined here, and Line is the only style this stub paints. The
    ''' Northwoods.Go enumeration also has dot and cross grid styles.
    ''' </summary>
    Public Enum GoViewGridStyle
        None = 0
        Line = 1
    End Enum

    Public Class GoView
        Inherits Control

        Private WithEvents mDocument As GoDocument
        Private mDragging As Boolean
        Private mDragFrom As PointF

        ''' <summary>Raised after objects were added to or removed from the selection.</summary>
        Public Event SelectionChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = Color.White
            mDocument = New GoDocument
            Selection = New GoSelection(Me)
        End Sub

        Public Property Document As GoDocument
            Get
                Return mDocument
            End Get
            Set(value As GoDocument)
                Selection.Clear()
                mDocument = value
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Selection As GoSelection

        Public Property GridStyle As GoViewGridStyle
        Public Property GridCellSize As New SizeF(50, 50)
        Public Property GridLineColor As Color = Color.LightGray
        Public Property GridLineDashStyle As Drawing2D.DashStyle
        Public Property GridLineDashPattern As Single()
        Public Property GridLineWidth As Single = 1
        Public Property GridMajorLineColor As Color = Color.Gray
        Public Property GridMajorLineDashStyle As Drawing2D.DashStyle
        Public Property GridMajorLineDashPattern As Single()
        Public Property GridMajorLineWidth As Single = 1
        ''' <summary>Every how many cells across and down a major line is drawn; 0 for none.</summary>
        Public Property GridMajorLineFrequency As Size

        Private Sub mDocument_Changed(sender As Object, e As EventArgs) Handles mDocument.Changed
            Invalidate()
        End Sub

        Friend Sub OnSelectionChanged()
            Invalidate()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            If GridStyle = GoViewGridStyle.Line Then PaintGrid(g)
            For Each obj As GoObject In mDocument
                If Not obj.Visible Then Continue For
                Try
                    obj.Paint(g, Me)
                Catch ex As Exception
                End Try
            Next
            Selection.PaintHandles(g)
        End Sub

        Private Sub PaintGrid(g As Graphics)
            If GridCellSize.Width < 2 OrElse GridCellSize.Height < 2 Then Exit Sub
            Using minor As Pen = GridPen(GridLineColor, GridLineWidth, GridLineDashStyle, GridLineDashPattern),
                  major As Pen = GridPen(GridMajorLineColor, GridMajorLineWidth, GridMajorLineDashStyle, GridMajorLineDashPattern)
                Dim i As Integer = 0
                For x As Single = 0 To ClientSize.Width Step GridCellSize.Width
                    g.DrawLine(If(GridMajorLineFrequency.Width > 0 AndAlso i Mod GridMajorLineFrequency.Width = 0, major, minor), x, 0, x, ClientSize.Height)
                    i += 1
                Next
                i = 0
                For y As Single = 0 To ClientSize.Height Step GridCellSize.Height
                    g.DrawLine(If(GridMajorLineFrequency.Height > 0 AndAlso i Mod GridMajorLineFrequency.Height = 0, major, minor), 0, y, ClientSize.Width, y)
                    i += 1
                Next
            End Using
        End Sub

        Private Shared Function GridPen(c As Color, w As Single, style As Drawing2D.DashStyle, pattern As Single()) As Pen
            Dim p As New Pen(c, Math.Max(w, 0.5F))
            If style = Drawing2D.DashStyle.Custom Then
                If pattern IsNot Nothing AndAlso pattern.Length > 0 Then p.DashPattern = pattern
            Else
                p.DashStyle = style
            End If
            Return p
        End Function

        ''' <summary>The top-most visible, selectable object under the point.</summary>
        Private Function PickObject(p As PointF) As GoObject
            Dim objs As List(Of GoObject) = mDocument.ToList()
            For i As Integer = objs.Count - 1 To 0 Step -1
                If objs(i).Visible AndAlso objs(i).Selectable AndAlso objs(i).ContainsPoint(p) Then Return objs(i)
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            Dim hit As GoObject = PickObject(e.Location)
            Dim ctrl As Boolean = (ModifierKeys And Keys.Control) = Keys.Control
            If e.Button = MouseButtons.Left Then
                If hit Is Nothing Then
                    If Not ctrl Then Selection.Clear()
                ElseIf ctrl Then
                    If Selection.Contains(hit) Then Selection.Remove(hit) Else Selection.Add(hit)
                ElseIf Not Selection.Contains(hit) Then
                    Selection.Clear()
                    Selection.Add(hit)
                End If
                mDragging = hit IsNot Nothing AndAlso Selection.Contains(hit)
                mDragFrom = e.Location
            ElseIf e.Button = MouseButtons.Right AndAlso hit IsNot Nothing Then
                If Not Selection.Contains(hit) Then
                    Selection.Clear()
                    Selection.Add(hit)
                End If
                Dim menu As GoContextMenu = hit.GetContextMenu(Me)
                If menu IsNot Nothing Then menu.Show(Me, e.Location)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If mDragging AndAlso e.Button = MouseButtons.Left Then
                Dim dx As Single = e.X - mDragFrom.X, dy As Single = e.Y - mDragFrom.Y
                If dx <> 0 OrElse dy <> 0 Then
                    For Each obj As GoObject In Selection.CopyArray()
                        If obj.Movable Then obj.DoMove(Me, obj.Location, New PointF(obj.Location.X + dx, obj.Location.Y + dy))
                    Next
                    mDragFrom = e.Location
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            mDragging = False
            MyBase.OnMouseUp(e)
        End Sub
    End Class

    ''' <summary>The selected objects of a view, each with the object that carries its handles.</summary>
    Public Class GoSelection
        Private ReadOnly mView As GoView
        Private ReadOnly mItems As New List(Of GoObject)
        Private ReadOnly mHandleTargets As New Dictionary(Of GoObject, GoObject)

        Friend Sub New(view As GoView)
            mView = view
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Public Function Contains(obj As GoObject) As Boolean
            Return mItems.Contains(obj)
        End Function

        Public Sub Add(obj As GoObject)
            If obj Is Nothing OrElse mItems.Contains(obj) Then Exit Sub
            mItems.Add(obj)
            obj.AddSelectionHandles(Me, obj.SelectionObject)
            mView.OnSelectionChanged()
        End Sub

        Public Sub Remove(obj As GoObject)
            If Not mItems.Remove(obj) Then Exit Sub
            mHandleTargets.Remove(obj)
            mView.OnSelectionChanged()
        End Sub

        Public Sub Clear()
            If mItems.Count = 0 Then Exit Sub
            mItems.Clear()
            mHandleTargets.Clear()
            mView.OnSelectionChanged()
        End Sub

        Public Function CopyArray() As GoObject()
            Return mItems.ToArray()
        End Function

        Friend Sub SetHandles(owner As GoObject, target As GoObject)
            mHandleTargets(owner) = target
            mView.Invalidate()
        End Sub

        ''' <summary>Eight square handles round a resizable object, a dashed box round any other.</summary>
        Friend Sub PaintHandles(g As Graphics)
            For Each pair As KeyValuePair(Of GoObject, GoObject) In mHandleTargets
                Dim r As RectangleF = pair.Value.Bounds
                If pair.Key.Resizable Then
                    For Each fx As Single In {0, 0.5F, 1}
                        For Each fy As Single In {0, 0.5F, 1}
                            If fx = 0.5F AndAlso fy = 0.5F Then Continue For
                            g.FillRectangle(Brushes.Black, r.X + fx * r.Width - 3, r.Y + fy * r.Height - 3, 6, 6)
                        Next
                    Next
                Else
                    Using p As New Pen(Color.Black) With {.DashStyle = Drawing2D.DashStyle.Dash}
                        g.DrawRectangle(p, r.X - 2, r.Y - 2, r.Width + 4, r.Height + 4)
                    End Using
                End If
            Next
        End Sub
    End Class

    ''' <summary>The context menu of a diagram object: a WinForms ContextMenu opened over the view.</summary>
    Public Class GoContextMenu
        Inherits ContextMenu

        Public Sub New(view As GoView)
        End Sub
    End Class

End Namespace
