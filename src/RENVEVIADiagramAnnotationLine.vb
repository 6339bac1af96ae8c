' Provides a diagram link tied to an annotation whose end point, point 1, is pinned to one of nine
' anchor positions on that annotation. Lockpoint computes an anchor from the annotation's bounds
' and border shape. SetInitialLineAlign chooses the anchor nearest the current end, and ALign
' moves the end onto the chosen anchor. The context menu built by GetContextMenu routes each
' choice through setlock, which stores the anchor and realigns. parentAnnotation has to be
' assigned before any of this runs.
Imports Northwoods.Go

Friend Class RENVEVIADiagramAnnotationLine
    Inherits GoLink

    ''' <summary>
    ''' The annotation this line is pinned to. Lockpoint reads its bounds and shape, and
    ''' SetInitialLineAlign does nothing while it is Nothing.
    ''' </summary>
    Friend parentAnnotation As AFTView_Annotation

    ''' <summary>
    ''' 0 is not a ContentAlignment member, so here it means no anchor has been chosen yet. ALign
    ''' checks for it.
    ''' </summary>
    Friend Property lockedalign As ContentAlignment = 0

    ''' <summary>
    ''' Centre and middle-edge anchors always sit on the annotation bounds. Corner anchors follow
    ''' the shape: Rectangle uses the bounds corners, Oval uses the ellipse rectangle's corners, and
    ''' RoundCorner insets each side by BorderCornerRadius / 4. For example, radius 20 and bounds
    ''' (0,0,100,50) give TopLeft (5,5) and BottomRight (95,45).
    ''' </summary>
    Friend ReadOnly Property Lockpoint(al As ContentAlignment) As PointF
        Get
            Dim point As New PointF
            Dim r As RectangleF = parentAnnotation.Bounds
            Dim ellipseR As RectangleF = parentAnnotation.GetEllipseRectangle(r.X, r.Y, r.Width, r.Height, parentAnnotation.BorderWidth)
            Dim quaddR As New RectangleF(CSng(r.X + parentAnnotation.BorderCornerRadius / 4), CSng(r.Y + parentAnnotation.BorderCornerRadius / 4), CSng(r.Width - parentAnnotation.BorderCornerRadius / 2), CSng(r.Height - parentAnnotation.BorderCornerRadius / 2))


            ' An alignment of 0 or an unmatched shape leaves point at (0,0).
            Try
                Select Case parentAnnotation.BorderShape
                    Case AFTView_Annotation.SHAPES.Rectangle
                        Select Case al
                            Case ContentAlignment.BottomCenter : point = New PointF(r.X + r.Width / 2, r.Bottom)
                            Case ContentAlignment.BottomLeft : point = New PointF(r.Left, r.Bottom)
                            Case ContentAlignment.BottomRight : point = New PointF(r.Right, r.Bottom)

                            Case ContentAlignment.MiddleCenter : point = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                            Case ContentAlignment.MiddleLeft : point = New PointF(r.Left, r.Y + r.Height / 2)
                            Case ContentAlignment.MiddleRight : point = New PointF(r.Right, r.Y + r.Height / 2)

                            Case ContentAlignment.TopCenter : point = New PointF(r.X + r.Width / 2, r.Top)
                            Case ContentAlignment.TopLeft : point = New PointF(r.Left, r.Top)
                            Case ContentAlignment.TopRight : point = New PointF(r.Right, r.Top)
                        End Select
                    Case AFTView_Annotation.SHAPES.Oval
                        Select Case al
                            Case ContentAlignment.BottomCenter : point = New PointF(r.X + r.Width / 2, r.Bottom)
                            Case ContentAlignment.BottomLeft : point = New PointF(ellipseR.Left, ellipseR.Bottom)
                            Case ContentAlignment.BottomRight : point = New PointF(ellipseR.Right, ellipseR.Bottom)

                            Case ContentAlignment.MiddleCenter : point = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                            Case ContentAlignment.MiddleLeft : point = New PointF(r.Left, r.Y + r.Height / 2)
                            Case ContentAlignment.MiddleRight : point = New PointF(r.Right, r.Y + r.Height / 2)

                            Case ContentAlignment.TopCenter : point = New PointF(r.X + r.Width / 2, r.Top)
                            Case ContentAlignment.TopLeft : point = New PointF(ellipseR.Left, ellipseR.Top)
                            Case ContentAlignment.TopRight : point = New PointF(ellipseR.Right, ellipseR.Top)
                        End Select
                    Case AFTView_Annotation.SHAPES.RoundCorner         'series of intialized case statments checking for types of shape ending with round corner
                        Select Case al
                            Case ContentAlignment.BottomCenter : point = New PointF(r.X + r.Width / 2, r.Bottom)
                            Case ContentAlignment.BottomLeft : point = New PointF(quaddR.Left, quaddR.Bottom)
                            Case ContentAlignment.BottomRight : point = New PointF(quaddR.Right, quaddR.Bottom)

                            Case ContentAlignment.MiddleCenter : point = New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                            Case ContentAlignment.MiddleLeft : point = New PointF(r.Left, r.Y + r.Height / 2)
                            Case ContentAlignment.MiddleRight : point = New PointF(r.Right, r.Y + r.Height / 2)

                            Case ContentAlignment.TopCenter : point = New PointF(r.X + r.Width / 2, r.Top)
                            Case ContentAlignment.TopLeft : point = New PointF(quaddR.Left, quaddR.Top)
                            Case ContentAlignment.TopRight : point = New PointF(quaddR.Right, quaddR.Top)
                        End Select
                End Select
            Catch ex As Exception
            End Try
            Return point
        End Get
    End Property

    ''' <summary>
    ''' Setting Visible also sets Printable, so a hidden line is left out of printing too.
    ''' </summary>
    Public Overrides Property Visible As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(value As Boolean)
            MyBase.Visible = value
            Printable = value
        End Set
    End Property

    Function getSnapRect(p As PointF) As RectangleF
        ' A 40 by 40 square centred on p: a point counts as near when it is within 20 pixels on
        ' both axes.
        Dim r As New RectangleF(p.X - 20, p.Y - 20, 40, 40)
        Return r
    End Function
    Public Sub setlock(m As Object, e As System.EventArgs)   'An alternative method for setting locks in a context menu
        Dim temp As MenuItem = DirectCast(m, MenuItem)
        ' The match is on the caption text, so these strings must stay identical to the captions
        ' added in GetContextMenu.
        Select Case temp.Text
            Case "Top Left"
                lockedalign = ContentAlignment.TopLeft
            Case "Top Center"
                lockedalign = ContentAlignment.TopCenter
            Case "Top Right"
                lockedalign = ContentAlignment.TopRight
            Case "Middle Left"
                lockedalign = ContentAlignment.MiddleLeft
            Case "Middle Center"
                lockedalign = ContentAlignment.MiddleCenter
            Case "Middle Right"
                lockedalign = ContentAlignment.MiddleRight
            Case "Bottom Left"
                lockedalign = ContentAlignment.BottomLeft
            Case "Bottom Center"
                lockedalign = ContentAlignment.BottomCenter
            Case "Bottom Right"
                lockedalign = ContentAlignment.BottomRight
        End Select
        FORMWorkspace.TimerRightMouseDown.Stop()
        FORMWorkspace.ToolTipPropertiesShown = True


        ' Moves the end point onto the new anchor right away.
        ALign()
    End Sub
    ''' <summary>
    ''' Nine choices in three rows, separated by "-" entries, and every choice goes to setlock.
    ''' </summary>
    Public Overrides Function GetContextMenu(view As GoView) As GoContextMenu
        Dim mnuAlignLine As New GoContextMenu(view)
        mnuAlignLine.MenuItems.Add("Top Left", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("Top Center", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("Top Right", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("-")

        mnuAlignLine.MenuItems.Add("Middle Left", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("Middle Center", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("Middle Right", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("-")

        mnuAlignLine.MenuItems.Add("Bottom Left", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("Bottom Center", AddressOf setlock)
        mnuAlignLine.MenuItems.Add("Bottom Right", AddressOf setlock)

        Return mnuAlignLine
    End Function

    Public Overrides Sub SetPoint(i As Integer, p As PointF)

        ' Negative coordinates are clamped to 0 for every point, including anchors from Lockpoint.
        ' For example, (-5, 12) becomes (0, 12).
        If p.X < 0 Then p.X = 0
        If p.Y < 0 Then p.Y = 0
        MyBase.SetPoint(i, p)

    End Sub

    Friend Sub SetInitialLineAlign()
        If parentAnnotation Is Nothing Then Exit Sub
        Dim link_point As PointF = GetPoint(1)

        ' The enum values come back in ascending order, so the top anchors are tested first, then
        ' the middle ones, then the bottom ones. When snap squares overlap on a small annotation,
        ' the first match wins.
        For Each ints As Integer In [Enum].GetValues((New ContentAlignment).GetType)

            ' Example: TopLeft at (5,5) gives a square from -15 to 25 on each axis, so an end at
            ' (20,18) locks to TopLeft.
            If getSnapRect(Lockpoint(CType(ints, ContentAlignment))).Contains(link_point) Then
                lockedalign = CType(ints, ContentAlignment)
                Exit Sub
            End If
        Next
        ' No anchor is near enough; BottomCenter is chosen. The point is moved in neither case:
        ' ALign moves it.
        lockedalign = ContentAlignment.BottomCenter
    End Sub

    Friend Sub ALign()
        ' On first use the anchor is chosen from where the end already lies, falling back to
        ' BottomCenter when no anchor is near.
        If lockedalign = 0 Then SetInitialLineAlign()
        SetPoint(1, Lockpoint(lockedalign))

    End Sub
    Public Overrides Sub Paint(g As Drawing.Graphics, view As GoView)
        MyBase.Paint(g, view)

    End Sub

    Public Overrides Sub DoMove(view As GoView, origLoc As PointF, newLoc As PointF)
        ' Dragging the line when it is the only selected object does nothing. It moves only as
        ' part of a larger selection.
        If view.Selection.Count = 1 Then Exit Sub

        MyBase.DoMove(view, origLoc, newLoc)
    End Sub
End Class
