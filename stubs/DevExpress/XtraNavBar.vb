' Stand-in for the DevExpress navigation bar (DevExpress.XtraNavBar) that the start page and the
' sizing panel use: a column of groups, each a caption over a container of controls, that expand
' and collapse. Own code written from the program's callers; only the members they use.

Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar.ViewInfo

Namespace DevExpress.XtraNavBar

    ''' <summary>
    ''' Only three hit kinds exist here. The DevExpress enumeration also covers links, caption
    ''' buttons and other parts of the bar.
    ''' </summary>
    Public Enum NavBarHitTest
        None
        GroupCaption
        GroupClient
    End Enum

    Public Class NavBarGroupEventArgs
        Inherits EventArgs
        Public ReadOnly Property Group As NavBarGroup
        Public Sub New(group As NavBarGroup)
            Me.Group = group
        End Sub
    End Class

    Public Class NavBarHitInfo
        Public Property Group As NavBarGroup
        Public Property HitTest As NavBarHitTest
    End Class

    Public Class NavBarAppearances
        Public ReadOnly Property GroupBackground As New AppearanceObject
    End Class

    ''' <summary>The controls shown under a group's caption while it is expanded.</summary>
    Public Class NavBarGroupControlContainer
        Inherits Panel
    End Class

    ''' <summary>
    ''' Holds nothing of its own here, while the DevExpress NavBarItem carries a caption, images and
    ''' a link-click event.
    ''' </summary>
    Public Class NavBarItem
        Inherits Component
    End Class

    ''' <summary>
    ''' One group of a NavBarControl. Changing Expanded lays the bar out again and raises its
    ''' GroupExpanded or GroupCollapsed.
    ''' </summary>
    Public Class NavBarGroup
        Inherits Component

        Friend NavBar As NavBarControl
        Private captionValue As String = ""
        Private expandedValue As Boolean
        Private visibleValue As Boolean = True
        Private clientHeightValue As Integer
        Private smallImageValue As Image
        Public Property ControlContainer As NavBarGroupControlContainer

        Public Property Caption As String
            Get
                Return captionValue
            End Get
            Set(value As String)
                captionValue = value
                NavBar?.LayoutGroups()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return expandedValue
            End Get
            Set(value As Boolean)
                If expandedValue = value Then Return
                expandedValue = value
                NavBar?.OnGroupExpandedChanged(Me)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return visibleValue
            End Get
            Set(value As Boolean)
                visibleValue = value
                NavBar?.LayoutGroups()
            End Set
        End Property

        ''' <summary>Height of the container while expanded; 0 keeps the container's own height.</summary>
        Public Property GroupClientHeight As Integer
            Get
                Return clientHeightValue
            End Get
            Set(value As Integer)
                clientHeightValue = value
                NavBar?.LayoutGroups()
            End Set
        End Property

        Public Property SmallImage As Image
            Get
                Return smallImageValue
            End Get
            Set(value As Image)
                smallImageValue = value
                NavBar?.Invalidate()
            End Set
        End Property
    End Class

    Public Class NavBarGroupCollection
        Inherits ObjectModel.Collection(Of NavBarGroup)
        Private ReadOnly owner As NavBarControl

        Friend Sub New(owner As NavBarControl)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, group As NavBarGroup)
            group.NavBar = owner
            MyBase.InsertItem(index, group)
            owner.LayoutGroups()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).NavBar = Nothing
            MyBase.RemoveItem(index)
            owner.LayoutGroups()
        End Sub
    End Class

    ''' <summary>
    ''' A column of groups: each visible group shows its caption and, while expanded, its control
    ''' container below it. A mouse press on a caption goes first to MouseDown's handlers, then
    ''' makes that group the active one (raising ActiveGroupChanged); if neither changed the group,
    ''' the press toggles it.
    ''' </summary>
    Public Class NavBarControl
        Inherits ScrollableControl

        ''' <summary>
        ''' A fixed caption height for every group. DevExpress sizes group captions from the paint
        ''' style, font and image.
        ''' </summary>
        Private Const CaptionHeight As Integer = 24
        Private updating As Integer
        Private activeGroupValue As NavBarGroup
        Private ReadOnly captionBounds As New Dictionary(Of NavBarGroup, Rectangle)
        Public ReadOnly Property Groups As NavBarGroupCollection
        Public ReadOnly Property Appearance As New NavBarAppearances
        Public Event GroupExpanded(sender As Object, e As NavBarGroupEventArgs)
        Public Event GroupCollapsed(sender As Object, e As NavBarGroupEventArgs)
        Public Event ActiveGroupChanged(sender As Object, e As NavBarGroupEventArgs)
        Public Event CustomDrawBackground(sender As Object, e As CustomDrawObjectEventArgs)
        Public Event CustomDrawGroupClientBackground(sender As Object, e As CustomDrawObjectEventArgs)

        Public Sub New()
            Groups = New NavBarGroupCollection(Me)
            AutoScroll = True
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property ActiveGroup As NavBarGroup
            Get
                Return activeGroupValue
            End Get
            Set(value As NavBarGroup)
                If value Is activeGroupValue Then Return
                activeGroupValue = value
                RaiseEvent ActiveGroupChanged(Me, New NavBarGroupEventArgs(value))
            End Set
        End Property

        Public Sub BeginUpdate()
            updating += 1
        End Sub

        Public Sub EndUpdate()
            updating = Math.Max(0, updating - 1)
            LayoutGroups()
        End Sub

        Public Function CalcHitInfo(pt As Point) As NavBarHitInfo
            Dim info As New NavBarHitInfo
            For Each pair In captionBounds
                If pair.Value.Contains(pt) Then
                    info.Group = pair.Key
                    info.HitTest = NavBarHitTest.GroupCaption
                ElseIf pair.Key.Expanded AndAlso pair.Key.ControlContainer IsNot Nothing AndAlso pair.Key.ControlContainer.Bounds.Contains(pt) Then
                    info.Group = pair.Key
                    info.HitTest = NavBarHitTest.GroupClient
                End If
            Next
            Return info
        End Function

        Friend Sub OnGroupExpandedChanged(group As NavBarGroup)
            LayoutGroups()
            If group.Expanded Then
                RaiseEvent GroupExpanded(Me, New NavBarGroupEventArgs(group))
            Else
                RaiseEvent GroupCollapsed(Me, New NavBarGroupEventArgs(group))
            End If
        End Sub

        ''' <summary>Places the captions and the expanded groups' containers one under another.</summary>
        Friend Sub LayoutGroups()
            If updating > 0 Then Return
            Dim y As Integer = AutoScrollPosition.Y
            captionBounds.Clear()
            For Each group As NavBarGroup In Groups
                Dim container = group.ControlContainer
                If Not group.Visible Then
                    If container IsNot Nothing Then container.Visible = False
                    Continue For
                End If
                captionBounds(group) = New Rectangle(0, y, ClientSize.Width, CaptionHeight)
                y += CaptionHeight
                If container IsNot Nothing Then
                    If container.Parent IsNot Me Then Controls.Add(container)
                    container.Visible = group.Expanded
                    If group.Expanded Then
                        Dim h As Integer = If(group.GroupClientHeight > 0, group.GroupClientHeight, container.Height)
                        container.SetBounds(0, y, ClientSize.Width, h)
                        y += h
                    End If
                End If
            Next
            AutoScrollMinSize = New Size(0, y - AutoScrollPosition.Y)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim hit = CalcHitInfo(e.Location)
            Dim wasExpanded As Boolean = hit.Group IsNot Nothing AndAlso hit.Group.Expanded
            MyBase.OnMouseDown(e)
            If hit.HitTest <> NavBarHitTest.GroupCaption OrElse hit.Group.Expanded <> wasExpanded Then Return
            ActiveGroup = hit.Group
            If hit.Group.Expanded = wasExpanded Then hit.Group.Expanded = Not wasExpanded
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutGroups()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim args As New CustomDrawObjectEventArgs(e.Graphics, ClientRectangle)
            RaiseEvent CustomDrawBackground(Me, args)
            Dim client = Appearance.GroupBackground
            For Each pair In captionBounds
                Dim r = pair.Value
                ControlPaint.DrawButton(e.Graphics, r, ButtonState.Flat)
                Dim x As Integer = r.Left + 6
                If pair.Key.SmallImage IsNot Nothing Then
                    e.Graphics.DrawImage(pair.Key.SmallImage, x, r.Top + (r.Height - 16) \ 2, 16, 16)
                    x += 20
                End If
                TextRenderer.DrawText(e.Graphics, If(pair.Key.Expanded, "- ", "+ ") & pair.Key.Caption, Font,
                                      New Rectangle(x, r.Top, r.Right - x, r.Height), ForeColor, TextFormatFlags.VerticalCenter)
                Dim container = pair.Key.ControlContainer
                If pair.Key.Expanded AndAlso container IsNot Nothing Then
                    If client.Options.UseBackColor Then container.BackColor = client.BackColor
                    RaiseEvent CustomDrawGroupClientBackground(Me, New CustomDrawObjectEventArgs(e.Graphics, container.Bounds))
                End If
            Next
            MyBase.OnPaint(e)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraNavBar.ViewInfo
    ''' <summary>
    ''' Unlike the DevExpress class, these arguments have no Handled flag. A CustomDrawBackground or
    ''' CustomDrawGroupClientBackground handler can draw, but the default captions and containers
    ''' are always painted as well.
    ''' </summary>
    Public Class CustomDrawObjectEventArgs
        Inherits EventArgs
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public Sub New(graphics As Graphics, bounds As Rectangle)
            Me.Graphics = graphics
            Me.Bounds = bounds
        End Sub
    End Class
End Namespace
