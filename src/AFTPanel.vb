''' <summary>
''' A banner panel: its Caption drawn at TextAlign over a vertical gradient between the "normal"
''' colours, or the "hover" colours while the pointer is over it.
''' </summary>
Public Class AFTPanel
    Inherits Panel

    Private mCaption As String = ""
    Private mTextAlign As ContentAlignment = ContentAlignment.MiddleLeft
    ''' <summary>
    ''' Set by OnMouseEnter and cleared by OnMouseLeave; it chooses which colour pair
    ''' OnPaintBackground uses.
    ''' </summary>
    Private mHover As Boolean

    ''' <summary>
    ''' All four colours start Empty, and while either colour of the active pair is Empty the panel
    ''' paints the ordinary Panel background instead of a gradient.
    ''' </summary>
    Public Property GradientButtonNormalLight As Color = Color.Empty
    Public Property GradientButtonNormalDark As Color = Color.Empty
    Public Property GradientButtonHoverLight As Color = Color.Empty
    Public Property GradientButtonHoverDark As Color = Color.Empty

    Public Sub New()
        ' Each hover change and each caption change repaints the whole panel, so double buffering
        ' keeps that from flickering, and ResizeRedraw stretches the gradient to the new size.
        DoubleBuffered = True
        ResizeRedraw = True
    End Sub

    Public Property Caption As String
        Get
            Return mCaption
        End Get
        Set(ByVal value As String)
            mCaption = value
            Invalidate()
        End Set
    End Property

    Public Property TextAlign As ContentAlignment
        Get
            Return mTextAlign
        End Get
        Set(ByVal value As ContentAlignment)
            mTextAlign = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim Light As Color = If(mHover, GradientButtonHoverLight, GradientButtonNormalLight)
        Dim Dark As Color = If(mHover, GradientButtonHoverDark, GradientButtonNormalDark)
        ' A zero width or height is caught here because a LinearGradientBrush cannot be built on
        ' an empty rectangle.
        If Light.IsEmpty OrElse Dark.IsEmpty OrElse Width = 0 OrElse Height = 0 Then
            MyBase.OnPaintBackground(e)
            Exit Sub
        End If
        Using Fill As New Drawing2D.LinearGradientBrush(ClientRectangle, Light, Dark, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(Fill, ClientRectangle)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If mCaption = "" Then Exit Sub
        Dim Flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
        ' Two passes turn one ContentAlignment into a horizontal and a vertical flag; for example,
        ' BottomRight falls to Case Else in both and gets Right Or Bottom.
        Select Case mTextAlign
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : Flags = Flags Or TextFormatFlags.Left
            Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : Flags = Flags Or TextFormatFlags.HorizontalCenter
            Case Else : Flags = Flags Or TextFormatFlags.Right
        End Select
        Select Case mTextAlign
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : Flags = Flags Or TextFormatFlags.Top
            Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : Flags = Flags Or TextFormatFlags.VerticalCenter
            Case Else : Flags = Flags Or TextFormatFlags.Bottom
        End Select
        ' With SingleLine and EndEllipsis, a caption too wide for the panel is cut with "..."
        ' instead of wrapping.
        TextRenderer.DrawText(e.Graphics, mCaption, Font, ClientRectangle, ForeColor, Flags)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' Invalidate makes the background switch to the hover colours at once, and the base call
        ' still raises MouseEnter for handlers.
        mHover = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        mHover = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

End Class
