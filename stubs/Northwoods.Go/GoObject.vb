' Stand-in for the diagram objects of Northwoods.Go (GoDiagram for WinForms): GoObject, GoNode, GoLink
' and GoText as the workspace and visual-report diagrams use them. Objects have bounds in document
' coordinates, the flags the program sets, and the Overridable hooks that the program's annotation,
' callout-line and legend classes override (Paint, DoMove, OnBoundsChanged, AddSelectionHandles,
' SelectionObject, GetContextMenu, Location, Text, Visible, SetPoint). Drawing is plain: outlines,
' polylines with arrowheads, and text.

Namespace Northwoods.Go

    Public Class GoObject
        Private mBounds As RectangleF
        Private mVisible As Boolean = True
        Friend mLayer As GoLayer

        Public Property Selectable As Boolean = True
        Public Property Movable As Boolean = True
        Public Property Resizable As Boolean = True
        Public Property Deletable As Boolean = True
        Public Property Printable As Boolean = True
        Public Property PickableBackground As Boolean
        Public Property SkipsUndoManager As Boolean

        ''' <summary>The document the object was added to, Nothing while it is in none.</summary>
        Public ReadOnly Property Document As GoDocument
            Get
                Return If(mLayer Is Nothing, Nothing, mLayer.Document)
            End Get
        End Property

        ''' <summary>Setting new bounds calls OnBoundsChanged with the old ones and repaints the views.</summary>
        Public Property Bounds As RectangleF
            Get
                Return mBounds
            End Get
            Set(value As RectangleF)
                If value = mBounds Then Exit Property
                Dim old As RectangleF = mBounds
                mBounds = value
                OnBoundsChanged(old)
                Changed()
            End Set
        End Property

        Public Property Left As Single
            Get
                Return mBounds.X
            End Get
            Set(value As Single)
                Bounds = New RectangleF(value, mBounds.Y, mBounds.Width, mBounds.Height)
            End Set
        End Property

        Public Property Top As Single
            Get
                Return mBounds.Y
            End Get
            Set(value As Single)
                Bounds = New RectangleF(mBounds.X, value, mBounds.Width, mBounds.Height)
            End Set
        End Property

        Public Property Width As Single
            Get
                Return mBounds.Width
            End Get
            Set(value As Single)
                Bounds = New RectangleF(mBounds.X, mBounds.Y, value, mBounds.Height)
            End Set
        End Property

        Public Property Height As Single
            Get
                Return mBounds.Height
            End Get
            Set(value As Single)
                Bounds = New RectangleF(mBounds.X, mBounds.Y, mBounds.Width, value)
            End Set
        End Property

        Public ReadOnly Property Bottom As Single
            Get
                Return mBounds.Bottom
            End Get
        End Property

        ''' <summary>The top left corner; setting it moves the object without resizing it.</summary>
        Public Overridable Property Location As PointF
            Get
                Return mBounds.Location
            End Get
            Set(value As PointF)
                Bounds = New RectangleF(value, mBounds.Size)
            End Set
        End Property

        Public Overridable Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                If mVisible = value Then Exit Property
                mVisible = value
                Changed()
            End Set
        End Property

        ''' <summary>The object that carries the selection handles when this one is selected.</summary>
        Public Overridable ReadOnly Property SelectionObject As GoObject
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Draws the outline of the bounds.</summary>
        Public Overridable Sub Paint(g As Graphics, view As GoView)
            g.DrawRectangle(Pens.Gray, mBounds.X, mBounds.Y, mBounds.Width, mBounds.Height)
        End Sub

        ''' <summary>Moves the object by the distance from origLoc to newLoc (the view drags with this).</summary>
        Public Overridable Sub DoMove(view As GoView, origLoc As PointF, newLoc As PointF)
            Location = New PointF(Location.X + newLoc.X - origLoc.X, Location.Y + newLoc.Y - origLoc.Y)
        End Sub

        Protected Overridable Sub OnBoundsChanged(old As RectangleF)
        End Sub

        ''' <summary>Marks selectedObj as the object whose handles show this object's selection in sel.</summary>
        Public Overridable Sub AddSelectionHandles(sel As GoSelection, selectedObj As GoObject)
            sel.SetHandles(Me, selectedObj)
        End Sub

        ''' <summary>The menu a right click on the object opens; Nothing for none.</summary>
        Public Overridable Function GetContextMenu(view As GoView) As GoContextMenu
            Return Nothing
        End Function

        Public Overridable Function ContainsPoint(p As PointF) As Boolean
            Return mBounds.Contains(p)
        End Function

        ''' <summary>A copy of the object that belongs to no document.</summary>
        Public Overridable Function Copy() As GoObject
            Dim c As GoObject = DirectCast(MemberwiseClone(), GoObject)
            c.mLayer = Nothing
            Return c
        End Function

        Friend Sub Changed()
            If mLayer IsNot Nothing Then mLayer.Document.RaiseChanged()
        End Sub
    End Class

    ''' <summary>A node: an object with text, drawn as its outline and its text.</summary>
    Public Class GoNode
        Inherits GoObject

        Private mText As String = ""

        Public Overridable Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                If mText = value Then Exit Property
                mText = value
                Changed()
            End Set
        End Property

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            MyBase.Paint(g, view)
            If Not String.IsNullOrEmpty(Text) Then g.DrawString(Text, view.Font, Brushes.Black, Bounds)
        End Sub
    End Class

    ''' <summary>A line through a list of points, with optional arrowheads at either end.</summary>
    Public Class GoLink
        Inherits GoObject

        Private mPoints As New List(Of PointF)
        Private mUpdatingBounds As Boolean

        Public Property Pen As Pen = New Pen(Color.Black, 1)
        Public Property BrushColor As Color = Color.Black
        Public Property FromArrow As Boolean
        Public Property ToArrow As Boolean
        Public Property FromArrowFilled As Boolean
        Public Property ToArrowFilled As Boolean
        Public Property FromArrowLength As Single = 10
        Public Property ToArrowLength As Single = 10
        Public Property FromArrowShaftLength As Single = 8
        Public Property ToArrowShaftLength As Single = 8
        Public Property FromArrowWidth As Single = 8
        Public Property ToArrowWidth As Single = 8

        ''' <summary>Colour of the pen; the width and dash style stay.</summary>
        Public Property PenColor As Color
            Get
                Return Pen.Color
            End Get
            Set(value As Color)
                Dim p As Pen = DirectCast(Pen.Clone(), Pen)
                p.Color = value
                Pen = p
                Changed()
            End Set
        End Property

        Public Property PenWidth As Single
            Get
                Return Pen.Width
            End Get
            Set(value As Single)
                Dim p As Pen = DirectCast(Pen.Clone(), Pen)
                p.Width = value
                Pen = p
                Changed()
            End Set
        End Property

        Public ReadOnly Property PointsCount As Integer
            Get
                Return mPoints.Count
            End Get
        End Property

        Public Sub AddPoint(x As Single, y As Single)
            mPoints.Add(New PointF(x, y))
            UpdateBounds()
        End Sub

        Public Function GetPoint(i As Integer) As PointF
            Return mPoints(i)
        End Function

        Public Overridable Sub SetPoint(i As Integer, p As PointF)
            mPoints(i) = p
            UpdateBounds()
        End Sub

        Private Sub UpdateBounds()
            If mPoints.Count = 0 Then Exit Sub
            Dim x1 As Single = mPoints.Min(Function(p) p.X), y1 As Single = mPoints.Min(Function(p) p.Y)
            Dim x2 As Single = mPoints.Max(Function(p) p.X), y2 As Single = mPoints.Max(Function(p) p.Y)
            mUpdatingBounds = True
            Bounds = New RectangleF(x1, y1, x2 - x1, y2 - y1)
            mUpdatingBounds = False
            Changed()
        End Sub

        ''' <summary>Bounds set from outside move the points with them.</summary>
        Protected Overrides Sub OnBoundsChanged(old As RectangleF)
            If Not mUpdatingBounds Then
                Dim dx As Single = Bounds.X - old.X, dy As Single = Bounds.Y - old.Y
                For i As Integer = 0 To mPoints.Count - 1
                    mPoints(i) = New PointF(mPoints(i).X + dx, mPoints(i).Y + dy)
                Next
            End If
            MyBase.OnBoundsChanged(old)
        End Sub

        Public Overrides Sub DoMove(view As GoView, origLoc As PointF, newLoc As PointF)
            For i As Integer = 0 To mPoints.Count - 1
                mPoints(i) = New PointF(mPoints(i).X + newLoc.X - origLoc.X, mPoints(i).Y + newLoc.Y - origLoc.Y)
            Next
            UpdateBounds()
        End Sub

        ''' <summary>Near the line: within a few pixels of one of its segments.</summary>
        Public Overrides Function ContainsPoint(p As PointF) As Boolean
            Dim tolerance As Single = Math.Max(4, Pen.Width)
            For i As Integer = 1 To mPoints.Count - 1
                Dim a As PointF = mPoints(i - 1), b As PointF = mPoints(i)
                Dim dx As Single = b.X - a.X, dy As Single = b.Y - a.Y
                Dim len2 As Single = dx * dx + dy * dy
                Dim t As Single = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2)))
                Dim ex As Single = a.X + t * dx - p.X, ey As Single = a.Y + t * dy - p.Y
                If ex * ex + ey * ey <= tolerance * tolerance Then Return True
            Next
            Return False
        End Function

        Public Overrides Function Copy() As GoObject
            Dim c As GoLink = DirectCast(MyBase.Copy(), GoLink)
            c.mPoints = New List(Of PointF)(mPoints)
            c.Pen = DirectCast(Pen.Clone(), Pen)
            Return c
        End Function

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            If mPoints.Count < 2 Then Exit Sub
            g.DrawLines(Pen, mPoints.ToArray())
            Dim n As Integer = mPoints.Count
            If ToArrow Then PaintArrow(g, mPoints(n - 2), mPoints(n - 1), ToArrowLength, ToArrowWidth, ToArrowFilled)
            If FromArrow Then PaintArrow(g, mPoints(1), mPoints(0), FromArrowLength, FromArrowWidth, FromArrowFilled)
        End Sub

        ''' <summary>An arrowhead with its tip on the end point, pointing along the last segment.</summary>
        Private Sub PaintArrow(g As Graphics, fromPt As PointF, tip As PointF, length As Single, width As Single, filled As Boolean)
            Dim dx As Double = tip.X - fromPt.X, dy As Double = tip.Y - fromPt.Y
            Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
            If d = 0 Then Exit Sub
            dx /= d : dy /= d
            Dim bx As Double = tip.X - dx * length, by As Double = tip.Y - dy * length
            Dim head() As PointF = {tip, New PointF(CSng(bx - dy * width / 2), CSng(by + dx * width / 2)), New PointF(CSng(bx + dy * width / 2), CSng(by - dx * width / 2))}
            If filled Then
                Using b As New SolidBrush(BrushColor)
                    g.FillPolygon(b, head)
                End Using
            Else
                g.DrawPolygon(Pen, head)
            End If
        End Sub
    End Class

    ''' <summary>A line of text; its bounds follow the text.</summary>
    Public Class GoText
        Inherits GoObject

        Private mText As String = ""
        Private mFont As Font = New Font("Microsoft Sans Serif", 8.25F)

        Public Property TextColor As Color = Color.Black

        Public Overridable Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = If(value, "")
                Fit()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Fit()
            End Set
        End Property

        Private Sub Fit()
            Dim s As Size = TextRenderer.MeasureText(mText, mFont)
            Bounds = New RectangleF(Left, Top, s.Width, s.Height)
        End Sub

        Public Overrides Sub Paint(g As Graphics, view As GoView)
            Using b As New SolidBrush(TextColor)
                g.DrawString(mText, mFont, b, Location)
            End Using
        End Sub
    End Class

End Namespace
