''' <summary>
''' A button with a drop-down part at its right: a click there opens its menu (SplitMenuStrip, or
''' the older SplitMenu), a click elsewhere is the button's own Click.
''' </summary>
Public Class AFTButtonSplit
    Inherits Button

    ''' <summary>
    ''' Width in pixels of the drop-down strip at the right edge; the hit test in OnMouseDown and
    ''' the divider drawn in OnPaint both use it, so they line up.
    ''' </summary>
    Private Const SplitWidth As Integer = 16
    Private mMenuClick As Boolean

    Public Property SplitMenu As ContextMenu
    Public Property SplitMenuStrip As ContextMenuStrip

    Private ReadOnly Property HasMenu As Boolean
        Get
            Return SplitMenuStrip IsNot Nothing OrElse SplitMenu IsNot Nothing
        End Get
    End Property

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Recomputed on every press, so OnClick sees only the latest one; on a 100-pixel-wide
        ' button, a left press at x 84 or more opens the menu.
        mMenuClick = HasMenu AndAlso e.Button = MouseButtons.Left AndAlso e.X >= Width - SplitWidth
        If mMenuClick Then
            If SplitMenuStrip IsNot Nothing Then
                SplitMenuStrip.Show(Me, New Point(0, Height))
            Else
                SplitMenu.Show(Me, New Point(0, Height))
            End If
            Exit Sub
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' The Click that follows a menu press is dropped once and the flag cleared, so Click is
        ' raised only for presses outside the strip.
        If mMenuClick Then
            mMenuClick = False
            Exit Sub
        End If
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not HasMenu Then Exit Sub
        Dim x As Integer = Width - SplitWidth
        Dim y As Integer = Height \ 2
        e.Graphics.DrawLine(SystemPens.ControlDark, x, 4, x, Height - 5)
        ' A downward triangle eight pixels wide, centred four pixels right of the divider's
        ' mid-strip and spanning two pixels above and below the vertical middle.
        Dim Arrow() As Point = {New Point(x + 4, y - 2), New Point(x + 12, y - 2), New Point(x + 8, y + 2)}
        e.Graphics.FillPolygon(If(Enabled, SystemBrushes.ControlText, SystemBrushes.GrayText), Arrow)
    End Sub

End Class
