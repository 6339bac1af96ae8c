''' <summary>
''' A Northwoods GoNode that draws an annotation box: a background shape (rectangle, ellipse or
''' rounded rectangle), an optional image, text aligned by the linked Annotation, and a lock icon
''' when the node cannot be moved. Appearance settings sit in private fields that Paint reads on
''' every redraw. The line-styling properties forward to a companion RENVEVIADiagramAnnotationLine,
''' which holds a back reference to this node and is realigned whenever the node's bounds or
''' location change. The image is loaded from ImagePath and falls back to the project folder. Paint
''' recomputes the text padding from the border width each time it runs.
''' </summary>
<System.Serializable()> Class AFTView_Annotation
    Inherits Northwoods.Go.GoNode


    ''' <summary>
    ''' Model object whose ContentAlignment, ImageStretch, ImageKeepAspect and Selected values steer
    ''' painting; while it is Nothing, Paint draws the shape but skips text and the lock icon.
    ''' </summary>
    Private mAnnotation As Annotation
    ''' <summary>
    ''' Companion line created with the node; the constructor gives it two points and its
    ''' parentAnnotation back reference.
    ''' </summary>
    Private mLine As New RENVEVIADiagramAnnotationLine
    Friend Property Line As RENVEVIADiagramAnnotationLine
        Get
            Return mLine
        End Get
        Set(ByVal value As RENVEVIADiagramAnnotationLine)
            mLine = value
        End Set
    End Property
    ''' <summary>
    ''' The getter exposes the pen's DashStyle as its enum number. The setter builds a fresh pen
    ''' from the line's current color and width, so the value must be a valid DashStyle number.
    ''' </summary>
    Friend Property LineStyle As Integer
        Get
            Return Line.Pen.DashStyle
        End Get
        Set(ByVal value As Integer)
            Dim newpen As New System.Drawing.Pen(Line.PenColor, Line.PenWidth)
            newpen.DashStyle = CType(value, Drawing2D.DashStyle)
            Line.Pen = newpen
        End Set
    End Property
    Friend Property LineThickness As Integer
        Get
            Return Line.PenWidth
        End Get
        Set(ByVal value As Integer)
            Line.PenWidth = value
        End Set
    End Property
    ''' <summary>
    ''' Pen and brush both take the color, so the outline and any filled parts of the line match.
    ''' </summary>
    Friend Property LineColor As Color
        Get
            Return Line.PenColor
        End Get
        Set(ByVal value As Color)

            Line.PenColor = value
            Line.BrushColor = value

        End Set
    End Property
    ''' <summary>
    ''' Maps to the line's ToArrow setting, while ShowEndArrow below maps to FromArrow.
    ''' </summary>
    Friend Property ShowStartArrow As Integer
        Get
            Return Line.ToArrow
        End Get
        Set(ByVal value As Integer)
            Line.ToArrow = value
        End Set
    End Property

    Friend Property ShowEndArrow As Integer
        Get
            Return Line.FromArrow
        End Get
        Set(ByVal value As Integer)
            Line.FromArrow = value
        End Set
    End Property

    ''' <summary>
    ''' One size value is stored tripled into the length, shaft length and width at both ends. The
    ''' getter reads back only ToArrowLength / 3: setting 4 stores 12 everywhere and reads back 4. A
    ''' length of 10 set elsewhere reads back as 3, because the Double 3.33 is converted to Integer.
    ''' </summary>
    Friend Property ArrowSize As Integer
        Get
            Return Line.ToArrowLength / 3
        End Get
        Set(ByVal value As Integer)
            Line.ToArrowLength = value * 3
            Line.ToArrowShaftLength = value * 3
            Line.ToArrowWidth = value * 3
            Line.FromArrowLength = value * 3
            Line.FromArrowShaftLength = value * 3
            Line.FromArrowWidth = value * 3
        End Set
    End Property
    ''' <summary>
    ''' CInt(True) is -1 in VB, so Abs turns the To-end flag into 1 for filled and 0 for hollow. The
    ''' setter treats any nonzero value as filled and applies it to both ends.
    ''' </summary>
    Friend Property ArrowStyle As Integer
        Get
            Return Math.Abs(CInt(Line.ToArrowFilled))
        End Get
        Set(ByVal value As Integer)
            If value = 0 Then
                Line.ToArrowFilled = False
                Line.FromArrowFilled = False
            Else
                Line.ToArrowFilled = True
                Line.FromArrowFilled = True
            End If
        End Set
    End Property

    Friend Property ArrowAngle As Single
        Get
        End Get
        Set(ByVal value As Single)
        End Set
    End Property
    Friend Property AFTAnnotation() As Annotation
        Get
            Return mAnnotation
        End Get
        Set(ByVal value As Annotation)
            mAnnotation = value
        End Set
    End Property


    Private mImagePath As String = ""
    ''' <summary>
    ''' The setter disposes the previous image first, then tries the path as given. If that load
    ''' throws, it keeps only the file name and looks for it in the project folder. If both loads
    ''' fail, Img stays Nothing, and a blank or whitespace path also clears it.
    ''' </summary>
    Property ImagePath() As String
        Get
            Return mImagePath
        End Get
        Set(value As String)
            mImagePath = value
            If Img IsNot Nothing Then
                Img.Dispose()
                Img = Nothing
            End If
            If mImagePath.Trim <> "" Then
                Try

                    Img = New Bitmap(value)
                Catch
                    Try
                        ' For example, "C:\pics\logo.png" splits on backslashes to "logo.png",
                        ' which is then joined to the project's folder path.
                        Dim myparts As String() = value.Split("\"c)
                        Img = New Bitmap(GetFolderPathOnly(ProjectPathName) & "\" & myparts(myparts.Length - 1))
                    Catch
                        Img = Nothing
                    End Try
                End Try
            Else
                Img = Nothing
            End If
        End Set
    End Property
    Public Property Img As Image

    Public Overrides Function Copy() As Northwoods.Go.GoObject
        ' DirectCast assumes the base Copy returns an object of this same runtime type.
        Dim c As AFTView_Annotation = DirectCast(MyBase.Copy(), AFTView_Annotation)
        ' The copy gets its own image, as setting ImagePath releases the old one.
        If Img IsNot Nothing Then c.Img = CType(Img.Clone(), Image)
        Return c
    End Function
    ''' <summary>
    ''' Starts as the workspace diagram's font object, taken when the node is constructed.
    ''' </summary>
    Dim mfont As System.Drawing.Font = FORMWorkspace.DiagramWS.Font
    Property TextFont As Font
        Get
            Return mfont
        End Get
        Set(value As Font)
            mfont = value
        End Set
    End Property
    Dim mBorderStyle As New System.Drawing.Drawing2D.DashStyle
    Property borderStyle As Drawing2D.DashStyle
        Get
            Return mBorderStyle
        End Get
        Set(value As Drawing2D.DashStyle)
            mBorderStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Paint overwrites this on each redraw from the border settings, so a value given through
    ''' Padding lasts only until the next paint.
    ''' </summary>
    Dim mpadding As New Padding(4)
    Friend Property Padding As Padding
        Get
            Return mpadding
        End Get
        Set(value As Padding)
            mpadding = value
        End Set
    End Property
    Dim mBorderColor As Color = Color.Black
    Property borderColor As Color
        Get
            Return mBorderColor
        End Get
        Set(value As Color)
            mBorderColor = value
        End Set
    End Property
    Dim mTextColor As Color = Color.Black
    Property TextColor As Color
        Get
            Return mTextColor
        End Get
        Set(value As Color)
            mTextColor = value
        End Set
    End Property
    Dim mBackgroundColor As Color = Color.White
    Property BackgroundColor As Color
        Get
            Return mBackgroundColor
        End Get
        Set(value As Color)
            mBackgroundColor = value
        End Set
    End Property
    Dim mBorderWidth As Single = 1
    Property BorderWidth As Single
        Get
            Return mBorderWidth
        End Get
        Set(value As Single)
            mBorderWidth = value
        End Set
    End Property
    Dim mBorderShow As Boolean = True
    Property BorderShow As Boolean
        Get
            Return mBorderShow
        End Get
        Set(value As Boolean)
            mBorderShow = value
        End Set
    End Property
    Dim mShowText As Boolean = True
    Property ShowText As Boolean
        Get
            Return mShowText
        End Get
        Set(value As Boolean)
            mShowText = value
        End Set
    End Property
    ''' <summary>
    ''' Paint treats 0 as a rectangle, 1 as an ellipse and 2 as a rounded rectangle. Any other value
    ''' draws no background, border or image, and the text then uses the full bounds plus padding.
    ''' </summary>
    Dim mBorderShape As Integer
    Friend Property BorderShape As Integer
        Get
            Return mBorderShape
        End Get
        Set(value As Integer)
            mBorderShape = value
        End Set
    End Property

    ''' <summary>
    ''' Paint passes twice this value as the corner diameter and insets the image area by a quarter
    ''' of it on each side.
    ''' </summary>
    Dim mBorderCornerRadius As Integer = 10
    Friend Property BorderCornerRadius As Integer
        Get
            Return mBorderCornerRadius
        End Get
        Set(value As Integer)
            mBorderCornerRadius = value
        End Set
    End Property
    Dim mtext As String
    Public Overrides Property Text As String
        Get
            Return mtext
        End Get
        Set(value As String)
            mtext = value
        End Set
    End Property
    ''' <summary>
    ''' The line gets two points at the origin so it exists as a segment before Align places it. It
    ''' is marked not deletable on its own and is given the back reference it needs for alignment.
    ''' </summary>
    Public Sub New()
        lastRect = Bounds
        Selectable = True
        Movable = True
        Resizable = True
        PickableBackground = True
        SkipsUndoManager = False
        mBorderShow = True
        mShowText = True
        Line.AddPoint(0, 0)
        Line.AddPoint(0, 0)
        Line.Movable = True
        Line.ToArrowFilled = True
        Line.FromArrowFilled = True
        Line.Deletable = False
        Line.parentAnnotation = Me
    End Sub

    Private Property Multiline As Boolean

    ''' <summary>
    ''' Returning Me makes the whole node, not a child object, the target of selection handles.
    ''' </summary>
    Public Overrides ReadOnly Property SelectionObject() As Northwoods.Go.GoObject
        Get
            Return Me
        End Get
    End Property

    Public Overrides Sub AddSelectionHandles(ByVal sel As Northwoods.Go.GoSelection, ByVal selectedObj As Northwoods.Go.GoObject)
        ' Passes Me whatever selectedObj is, so handles always surround the node itself.
        MyBase.AddSelectionHandles(sel, Me)
    End Sub


    ''' <summary>
    ''' Each Single is implicitly converted to Integer, which rounds to the nearest whole number.
    ''' </summary>
    Function TOrectangle(ByVal rect As Drawing.RectangleF) As Rectangle

        Return New Rectangle(rect.X, rect.Y, rect.Width, rect.Height)


    End Function
    Dim lastRect As RectangleF
    ''' <summary>
    ''' Painting order is: back reference, shape fill, image, border, text, then lock icon, so the
    ''' border is drawn over the image. rectangle1 is the bounds inset by half the border width so
    ''' the stroke stays inside the node. With 100x50 bounds and a 4-wide border, it becomes 96x46,
    ''' offset by 2.
    ''' </summary>
    Public Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal view As Northwoods.Go.GoView)
        Line.parentAnnotation = Me
        Dim r As RectangleF = Bounds
        Dim rectangle1 As RectangleF = Bounds
        Dim rectangle2 As RectangleF = Bounds
        rectangle1.Inflate(-mBorderWidth / 2, -mBorderWidth / 2)


        If mBorderShow Then
            ' Padding is half the integer border width plus 4. A width of 4 gives 6, a width of 3
            ' gives 3 \ 2 + 4 = 5, and with no border it is 4.
            If Padding.All <> (CInt(mBorderWidth) \ 2) + 4 Then
                mpadding = New Padding((CInt(mBorderWidth) \ 2) + 4)

            End If
            Dim borderpen As Pen = New System.Drawing.Pen(mBorderColor, mBorderWidth)
            Dim backbrush As New SolidBrush(mBackgroundColor)
            borderpen.DashStyle = mBorderStyle
            Select Case mBorderShape
                Case 0
                    rectangle2 = rectangle1
                    g.FillRectangle(backbrush, rectangle1)
                    DrawBitmap(g, rectangle2)
                    g.DrawRectangle(borderpen, rectangle1.X, rectangle1.Y, rectangle1.Width, rectangle1.Height)
                Case 1

                    ' For the ellipse, the image area is the rectangle inscribed in the ellipse,
                    ' shrunk for the pen.
                    rectangle2 = GetEllipseRectangle(Bounds.X, Bounds.Y, Bounds.Width, Bounds.Height, CInt(mBorderWidth))
                    g.FillEllipse(backbrush, rectangle1)
                    DrawBitmap(g, rectangle2)
                    g.DrawEllipse(borderpen, rectangle1)
                Case 2
                    ' With radius 10, the image area starts 2.5 in from each edge and is 5
                    ' narrower and 5 shorter than the bounds.
                    rectangle2 = New RectangleF(Bounds.X + (mBorderCornerRadius / 4), Bounds.Y + (mBorderCornerRadius / 4), Bounds.Width - (mBorderCornerRadius / 2), Bounds.Height - (mBorderCornerRadius / 2))
                    FillRoundedRectangle(g, backbrush, rectangle1.X, rectangle1.Y, rectangle1.Width, rectangle1.Height, mBorderCornerRadius * 2)
                    DrawBitmap(g, rectangle2)
                    DrawRoundedRectangle(g, borderpen, rectangle1.X, rectangle1.Y, rectangle1.Width, rectangle1.Height, mBorderCornerRadius * 2)
            End Select
            borderpen.Dispose()
            backbrush.Dispose()
        Else
            If Padding.All <> 4 Then
                mpadding = New Padding(4)
            End If
        End If
        Try
            ' Exiting here also skips the lock icon, which needs the annotation's Selected flag.
            If AFTAnnotation Is Nothing Then
                Exit Sub
            End If

            If mShowText Then
                Dim sf As New System.Drawing.StringFormat
                ' The two Select blocks split one ContentAlignment into a vertical part
                ' (LineAlignment) and a horizontal part (Alignment).
                Select Case AFTAnnotation.ContentAlignment
                    Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                        sf.LineAlignment = StringAlignment.Far
                    Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft
                        sf.LineAlignment = StringAlignment.Center
                    Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight
                        sf.LineAlignment = StringAlignment.Near
                End Select
                Select Case AFTAnnotation.ContentAlignment
                    Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                        sf.Alignment = StringAlignment.Near
                    Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                        sf.Alignment = StringAlignment.Center
                    Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                        sf.Alignment = StringAlignment.Far
                End Select
                Dim textbrush As New SolidBrush(TextColor)
                If mBorderShape = 1 Then
                    ' rectangle2 is already the inscribed rectangle, and passing it through
                    ' GetEllipseRectangle again nests the text area a further step inside it.
                    g.DrawString(Me.Text, mfont, textbrush, GetEllipseRectangle(rectangle2.X, rectangle2.Y, rectangle2.Width, rectangle2.Height, CInt(mBorderWidth)), sf)
                Else
                    ' The image area is shrunk by the padding. For a 100x50 area with padding 6,
                    ' the text box is 88x38, offset by 6, with coordinates converted to Integer.
                    g.DrawString(Me.Text, mfont, textbrush, New Rectangle(rectangle2.Left + mpadding.Left, rectangle2.Top + mpadding.Top, rectangle2.Width - mpadding.Right - mpadding.Left, rectangle2.Height - mpadding.Top - mpadding.Bottom), sf)
                End If
                textbrush.Dispose()


            End If
            If Movable Then
            Else
                ' And binds tighter than Or, so with the All setting the icon shows in every view,
                ' while the DiagramWS/DiagramVR check applies only to the Selected case. The icon
                ' sits to the left of Location by its own width plus 8, and 4 units higher.
                If (FORMWorkspace.ShowLockState = Workspace_Form.ShowLockStateEnum.All) Or (FORMWorkspace.ShowLockState = Workspace_Form.ShowLockStateEnum.Selected And AFTAnnotation.Selected) And (view.Name = "DiagramWS" Or view.Name = "DiagramVR") Then
                    g.DrawImageUnscaled(FORMWorkspace.LockImage, Location.X - FORMWorkspace.LockImage.Width - 8, Location.Y - 4)
                End If
            End If

        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Without stretching, the image is drawn at its natural size from the node's top-left corner
    ''' and clipped to imgrect. Stretching without keeping aspect fills imgrect. With aspect kept,
    ''' the image is scaled to one side of imgrect, and if the node can be moved and selected, its
    ''' own Width or Height is shrunk to match the image proportions.
    ''' </summary>
    Sub DrawBitmap(ByVal g As Drawing.Graphics, ByVal imgrect As RectangleF)
        Try
            Try



                If Img Is Nothing = False Then
                    If AFTAnnotation Is Nothing OrElse AFTAnnotation.ImageStretch = False Then
                        g.SetClip(imgrect)
                        g.DrawImage(Img, Left, Top, Img.Width, Img.Height)
                        g.ResetClip()


                    Else

                        If AFTAnnotation.ImageKeepAspect Then
                            Dim ratio As Single = imgrect.Height / Img.Height
                            Dim testwith As Single = Img.Width * ratio
                            Dim test As Single
                            Dim test1 As Single
                            ' Example: imgrect 200x100 with a 100x100 image gives ratio 1 and
                            ' width 100, so test is 100 and the node's Width drops by 100. With a
                            ' 400x100 image, the else branch gives ratio 0.5 and height 50, and
                            ' the node's Height drops by 50.
                            If testwith < imgrect.Width Then
                                ratio = imgrect.Height / Img.Height
                                test = imgrect.Width - Img.Width * ratio

                                imgrect.Width = Img.Width * ratio
                                If Movable And Selectable Then Width -= test
                            Else
                                ratio = imgrect.Width / Img.Width
                                test = imgrect.Height - Img.Height * ratio
                                test1 = Img.Height * ratio
                                imgrect.Height = test1
                                If Movable And Selectable Then Height -= test
                            End If


                            g.DrawImage(Img, imgrect)
                        Else
                            g.DrawImage(Img, imgrect)
                        End If
                    End If



                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Moves the rectangle's origin to 0,0. If the request is wider or taller than Img, the whole
    ''' rectangle becomes Img's pixel bounds. That region is then cloned from bmp in bmp's own pixel
    ''' format.
    ''' </summary>
    Private Function CropBitmap(ByRef bmp As Bitmap, ByVal rect As RectangleF) As Bitmap
        rect.X = 0
        rect.Y = 0

        If rect.Width > Img.Width Then
            rect.Width = Img.Width
            rect = Img.GetBounds(GraphicsUnit.Pixel)
        End If
        If rect.Height > Img.Height Then
            rect.Height = Img.Height
            rect = Img.GetBounds(GraphicsUnit.Pixel)
        End If

        Dim cropped As Bitmap

        cropped = bmp.Clone(rect, bmp.PixelFormat)

        Return cropped
    End Function
    ''' <summary>
    ''' Draws four 90-degree arcs in diameter-sized squares at the corners, joined by straight
    ''' edges. GDI+ measures angles clockwise from the x axis, so 180, 270, 0 and 90 give the
    ''' top-left, top-right, bottom-right and bottom-left corners. Paint's Single values are rounded
    ''' into these Integer parameters.
    ''' </summary>
    Friend Sub DrawRoundedRectangle(objGraphics As Drawing.Graphics, p As Pen, m_intxAxis As Integer, _
  m_intyAxis As Integer, m_intWidth As Integer, m_intHeight As Integer, _
  m_diameter As Integer)
        'Create a rectangle to hold the user top/left points and width/height during drawing

        Dim rectF As RectangleF
        Dim circRect As RectangleF

        rectF = New RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)

        'Top Left Corner
        circRect = New RectangleF(rectF.Location, New SizeF(m_diameter, m_diameter))
        objGraphics.DrawArc(p, circRect, 180, 90)   ' draw the arc or corner

        'Now draw top line so it starts from the center of the arc and ends at the center of 
        'the arc on the other end. This allows you to create the illusion of 1 continuous shape.
        objGraphics.DrawLine(p, CSng(m_intxAxis + (m_diameter / 2)), m_intyAxis _
           , m_intxAxis + CSng(m_intWidth - (m_diameter / 2)), m_intyAxis)

        ' Top right corner
        circRect.X = rectF.Right - m_diameter
        objGraphics.DrawArc(p, circRect, 270, 90)

        'right side
        objGraphics.DrawLine(p, m_intxAxis + m_intWidth, m_intyAxis + CInt(m_diameter / 2), _
                   m_intxAxis + m_intWidth, m_intyAxis + m_intHeight - CInt(m_diameter / 2))

        'Bottom right corner
        circRect.Y = rectF.Bottom - m_diameter
        objGraphics.DrawArc(p, circRect, 0, 90)

        'bottom line
        objGraphics.DrawLine(p, m_intxAxis + CInt(m_diameter / 2), _
                  m_intyAxis + m_intHeight, (m_intxAxis + m_intWidth) - CInt(m_diameter / 2), _
                  (m_intyAxis + m_intHeight))

        'bottom left
        circRect.X = rectF.Left
        objGraphics.DrawArc(p, circRect, 90, 90)

        'Left line
        objGraphics.DrawLine(p, m_intxAxis, m_intyAxis + CInt(m_diameter / 2), _
                  m_intxAxis, (m_intyAxis + m_intHeight) - CInt(m_diameter / 2))

    End Sub
    ''' <summary>
    ''' Fills a cross of two rectangles, one full height and narrowed by the diameter, one full
    ''' width and shortened by it, then fills the four corners with quarter pies. Each band is
    ''' widened by 1 so the bands overlap without a gap. For 100x50 with diameter 20, the vertical
    ''' band starts at x+9 and is 81 wide, and the horizontal band starts at y+9 and is 31 high.
    ''' </summary>
    Friend Sub FillRoundedRectangle(objGraphics As Drawing.Graphics, b As Brush, m_intxAxis As Integer, _
 m_intyAxis As Integer, m_intWidth As Integer, m_intHeight As Integer, _
  m_diameter As Integer)
        'Create a rectangle to hold the user top/left points and width/height during drawing
        Dim rectF As RectangleF
        Dim circRect As RectangleF

        rectF = New RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)

        objGraphics.FillRectangle(b, CSng(rectF.Left + (m_diameter / 2)) - 1, rectF.Top, (rectF.Width - m_diameter) + 1, rectF.Height)
        objGraphics.FillRectangle(b, rectF.Left, CSng(rectF.Top + (m_diameter / 2)) - 1, rectF.Width, (rectF.Height - m_diameter) + 1)


        circRect = New RectangleF(rectF.Location, New SizeF(m_diameter, m_diameter))
        objGraphics.FillPie(b, circRect.Left, circRect.Top, circRect.Width, circRect.Height, 180, 90)

        ' Top right corner
        circRect.X = rectF.Right - m_diameter
        objGraphics.FillPie(b, circRect.Left, circRect.Top, circRect.Width, circRect.Height, 270, 90)

        'Bottom right corner
        circRect.Y = rectF.Bottom - m_diameter
        objGraphics.FillPie(b, circRect.Left, circRect.Top, circRect.Width, circRect.Height, 0, 90)

        'bottom left
        circRect.X = rectF.Left
        objGraphics.FillPie(b, circRect.Left, circRect.Top, circRect.Width, circRect.Height, 90, 90)


    End Sub
    ''' <summary>
    ''' Returns the rectangle whose corners touch the ellipse at 45 degrees. The offset from each
    ''' edge is radius*(1-1/√2), about 0.293 of the radius, and the size is radius*√2. Example:
    ''' w=100, h=60, pen 2 gives offsets 14.64 and 8.79 and size 70.71x42.43. Shifting by half the
    ''' pen gives a box at x+15.64, y+9.79, sized 69.71x41.43.
    ''' </summary>
    Friend Function GetEllipseRectangle(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal penWidth As Integer) As RectangleF
        ' Center of Ellipse
        Dim cx, cy As Single
        cx = w / 2.0F
        cy = h / 2.0F

        ' Distance from the CENTER
        Dim dx1, dy1, dx2, dy2 As Single
        dx1 = cx * CSng(1.0 - 1.0 / Math.Sqrt(2.0))
        dy1 = cy * CSng(1.0 - 1.0 / Math.Sqrt(2.0))
        dx2 = cx * CSng(2.0 / Math.Sqrt(2.0))
        dy2 = cy * CSng(2.0 / Math.Sqrt(2.0))

        ' Bounding Rectangle..
        Dim ellipseRect As New RectangleF(New PointF(dx1 + x + penWidth / 2, dy1 + y + penWidth / 2), New SizeF(dx2 - penWidth / 2, dy2 - penWidth / 2))
        Return ellipseRect
    End Function


    ' this method makes the annotation stay with its attached object.
    Protected Overrides Sub OnBoundsChanged(ByVal old As System.Drawing.RectangleF)
        ' Runs on every move or resize, including the Width or Height changes DrawBitmap makes
        ' while painting, and realigns the line before the base class is notified.
        Line.ALign()
        MyBase.OnBoundsChanged(old)
    End Sub
    Overrides Property Location() As PointF
        Get
            Return MyBase.Location
        End Get
        Set(value As PointF)
            ' The line is realigned after the base location is set, so it follows the node's new
            ' position.
            MyBase.Location = value
            Line.ALign()
        End Set
    End Property


End Class
