' Stand-in for the DevExpress bars (DevExpress.XtraBars): bar items, their links, popup menus and
' a bar docked into a standalone dock control, drawn as a WinForms ToolStrip whose buttons raise
' ItemClick. Own code written from the program's callers; only the members they use.

Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraBars

    Public Enum BarItemVisibility
        Always
        Never
        OnlyInCustomizing
        OnlyInRuntime
    End Enum

    Public Enum BarButtonStyle
        [Default]
        Check
        DropDown
    End Enum

    Public Enum BarCanDockStyle
        All
        Floating
        Top
        Bottom
        Left
        Right
        Standalone
    End Enum

    Public Class BarItemImageOptions
        Friend Owner As BarItem
        Private imageValue As Image
        Public Property Image As Image
            Get
                Return imageValue
            End Get
            Set(value As Image)
                imageValue = value
                Owner?.OnChanged()
            End Set
        End Property
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLink
        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item
            Me.Link = link
        End Sub
    End Class

    ''' <summary>One placing of an item on a bar or in a menu.</summary>
    Public Class BarItemLink
        Friend Owner As BarItemLinkCollection
        Private visibleValue As Boolean = True
        Private beginGroupValue As Boolean
        Public ReadOnly Property Item As BarItem

        Friend Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public Property Visible As Boolean
            Get
                Return visibleValue
            End Get
            Set(value As Boolean)
                visibleValue = value
                Owner?.OnChanged()
            End Set
        End Property

        ''' <summary>A separator goes before this link.</summary>
        Public Property BeginGroup As Boolean
            Get
                Return beginGroupValue
            End Get
            Set(value As Boolean)
                beginGroupValue = value
                Owner?.OnChanged()
            End Set
        End Property
    End Class

    ''' <summary>The links of a bar, menu or submenu; a change redraws the owner.</summary>
    Public Class BarItemLinkCollection
        Inherits ObjectModel.Collection(Of BarItemLink)
        Friend Event Changed As EventHandler

        Public Overloads Function Add(item As BarItem) As BarItemLink
            Dim link As New BarItemLink(item)
            MyBase.Add(link)
            Return link
        End Function

        Protected Overrides Sub InsertItem(index As Integer, link As BarItemLink)
            link.Owner = Me
            link.Item.Links.Add(link)
            MyBase.InsertItem(index, link)
            OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Item.Links.Remove(Me(index))
            MyBase.RemoveItem(index)
            OnChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each link As BarItemLink In Me
                link.Item.Links.Remove(link)
            Next
            MyBase.ClearItems()
            OnChanged()
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Puts a ToolStrip item for each shown link into the given list.</summary>
        Friend Sub Render(target As ToolStripItemCollection, asMenu As Boolean)
            target.Clear()
            For Each link As BarItemLink In Me
                ' Only links that are hidden or whose item is set to Never are left out, so an
                ' item set to OnlyInCustomizing still shows in this stub, while DevExpress hides
                ' it outside customization mode.
                If Not link.Visible OrElse link.Item.Visibility = BarItemVisibility.Never Then Continue For
                If link.BeginGroup AndAlso target.Count > 0 Then target.Add(New ToolStripSeparator)
                target.Add(link.Item.CreateStripItem(link, asMenu))
            Next
        End Sub
    End Class

    ''' <summary>A command that bars and menus show through its links.</summary>
    Public MustInherit Class BarItem
        Inherits Component

        Private captionValue As String = ""
        Private enabledValue As Boolean = True
        Private visibilityValue As BarItemVisibility = BarItemVisibility.Always
        Public Property Tag As Object
        Public ReadOnly Property ImageOptions As New BarItemImageOptions
        Public ReadOnly Property SuperTip As New SuperToolTip
        Public ReadOnly Property Links As New List(Of BarItemLink)
        Public Event ItemClick(sender As Object, e As ItemClickEventArgs)

        Public Sub New()
            ImageOptions.Owner = Me
        End Sub

        Public Property Caption As String
            Get
                Return captionValue
            End Get
            Set(value As String)
                captionValue = value
                OnChanged()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return enabledValue
            End Get
            Set(value As Boolean)
                enabledValue = value
                OnChanged()
            End Set
        End Property

        Public Property Visibility As BarItemVisibility
            Get
                Return visibilityValue
            End Get
            Set(value As BarItemVisibility)
                visibilityValue = value
                OnChanged()
            End Set
        End Property

        Friend Sub OnChanged()
            For Each link As BarItemLink In Links.ToArray
                link.Owner?.OnChanged()
            Next
        End Sub

        ''' <summary>What a click on one of the item's links does; then ItemClick is raised.</summary>
        Protected Overridable Sub OnClick(link As BarItemLink)
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, link))
        End Sub

        Friend Overridable Function CreateStripItem(link As BarItemLink, asMenu As Boolean) As ToolStripItem
            Dim stripItem As ToolStripItem = If(asMenu, CType(New ToolStripMenuItem, ToolStripItem), New ToolStripButton)
            stripItem.Text = captionValue
            stripItem.Image = ImageOptions.Image
            stripItem.Enabled = enabledValue
            ' The super tooltip appears here as a plain ToolStrip tooltip of its lines joined by
            ' line breaks, not as the formatted tooltip DevExpress shows.
            stripItem.ToolTipText = SuperTip.ToString
            AddHandler stripItem.Click, Sub() If enabledValue Then OnClick(link)
            Return stripItem
        End Function
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Private downValue As Boolean
        Public Property ButtonStyle As BarButtonStyle

        ''' <summary>Pressed state; kept by Check-style buttons.</summary>
        Public Property Down As Boolean
            Get
                Return downValue
            End Get
            Set(value As Boolean)
                downValue = value
                OnChanged()
            End Set
        End Property

        Protected Overrides Sub OnClick(link As BarItemLink)
            If ButtonStyle = BarButtonStyle.Check Then Down = Not downValue
            MyBase.OnClick(link)
        End Sub

        ''' <summary>The menu that drops down beside a DropDown-style button on a bar.</summary>
        Public Property DropDownControl As PopupMenu

        Friend Overrides Function CreateStripItem(link As BarItemLink, asMenu As Boolean) As ToolStripItem
            If ButtonStyle = BarButtonStyle.DropDown AndAlso DropDownControl IsNot Nothing AndAlso Not asMenu Then
                Dim split As New ToolStripSplitButton(Caption, ImageOptions.Image) With {.Enabled = Enabled}
                AddHandler split.ButtonClick, Sub() OnClick(link)
                ' The split button's menu is built once from the PopupMenu's links as they stand
                ' now; a later change to those links does not redraw it until this bar redraws,
                ' unlike the DevExpress drop-down, which shows the menu's current links when it
                ' opens.
                DropDownControl.ItemLinks.Render(split.DropDownItems, True)
                Return split
            End If
            Dim stripItem As ToolStripItem = MyBase.CreateStripItem(link, asMenu)
            If TypeOf stripItem Is ToolStripButton Then DirectCast(stripItem, ToolStripButton).Checked = downValue
            If TypeOf stripItem Is ToolStripMenuItem Then DirectCast(stripItem, ToolStripMenuItem).Checked = downValue
            Return stripItem
        End Function
    End Class

    ''' <summary>A submenu: its ItemLinks drop down from it.</summary>
    Public Class BarSubItem
        Inherits BarItem

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Public Sub New()
            AddHandler ItemLinks.Changed, Sub() OnChanged()
        End Sub

        Friend Overrides Function CreateStripItem(link As BarItemLink, asMenu As Boolean) As ToolStripItem
            Dim drop As ToolStripDropDownItem = If(asMenu, CType(New ToolStripMenuItem, ToolStripDropDownItem), New ToolStripDropDownButton)
            drop.Text = Caption
            drop.Image = ImageOptions.Image
            drop.Enabled = Enabled
            ItemLinks.Render(drop.DropDownItems, True)
            Return drop
        End Function
    End Class

    ''' <summary>A context menu of item links.</summary>
    Public Class PopupMenu
        Inherits Component

        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
    End Class

    ''' <summary>The place on a form that a standalone bar docks into.</summary>
    Public Class StandaloneBarDockControl
        Inherits Panel
    End Class

    ''' <summary>
    ''' A toolbar. When it is visible and docked into a StandaloneBarDockControl it shows as a
    ''' ToolStrip there, which GetBarControl gives back; otherwise it has no control.
    ''' </summary>
    Public Class Bar
        Inherits Component

        Private ReadOnly strip As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden}
        Private dockControl As StandaloneBarDockControl
        Private visibleValue As Boolean = True
        ''' <summary>
        ''' CanDockStyle is only stored; no stub code reads it, while in DevExpress it limits where
        ''' the bar may be docked.
        ''' </summary>
        Public Property CanDockStyle As BarCanDockStyle = BarCanDockStyle.All
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Public Sub New()
            AddHandler ItemLinks.Changed, Sub() ItemLinks.Render(strip.Items, False)
        End Sub

        Public Property StandaloneBarDockControl As StandaloneBarDockControl
            Get
                Return dockControl
            End Get
            Set(value As StandaloneBarDockControl)
                dockControl = value
                Place()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return visibleValue
            End Get
            Set(value As Boolean)
                visibleValue = value
                Place()
            End Set
        End Property

        Private Sub Place()
            strip.Parent = If(visibleValue, dockControl, Nothing)
            ItemLinks.Render(strip.Items, False)
        End Sub

        Public Function GetBarControl() As Control
            Return If(strip.Parent Is Nothing, Nothing, strip)
        End Function
    End Class

End Namespace
