' Stand-in for the DevExpress tab control (DevExpress.XtraTab): a WinForms TabControl of
' XtraTabPages that keeps every page in TabPages, hidden ones too, and shows those whose
' PageVisible and TabVisible are set. Own code written from the program's callers; only the
' members they use.

Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraTab

    Public Enum TabHeaderLocation
        Top
        Bottom
        Left
        Right
    End Enum

    Public Class PageAppearance
        Public ReadOnly Property PageClient As New AppearanceObject
    End Class

    Public Class XtraTabPage
        Inherits TabPage

        Friend Owner As XtraTabControl
        Private pageVisibleValue As Boolean = True
        Private tabVisibleValue As Boolean = True
        Private imageValue As Image
        Public ReadOnly Property Appearance As New PageAppearance

        ''' <summary>Whether the page is shown in its tab control at all.</summary>
        Public Property PageVisible As Boolean
            Get
                Return pageVisibleValue
            End Get
            Set(value As Boolean)
                pageVisibleValue = value
                Owner?.SyncPages()
            End Set
        End Property

        ''' <summary>Whether the page's tab is shown; a page without its tab cannot be reached.</summary>
        Public Property TabVisible As Boolean
            Get
                Return tabVisibleValue
            End Get
            Set(value As Boolean)
                tabVisibleValue = value
                Owner?.SyncPages()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return imageValue
            End Get
            Set(value As Image)
                imageValue = value
                Owner?.ShowImage(Me)
            End Set
        End Property

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            Dim client = Appearance.PageClient
            If client.Options.UseBackColor AndAlso Not client.BackColor.IsEmpty Then
                Using brush As New SolidBrush(client.BackColor)
                    e.Graphics.FillRectangle(brush, ClientRectangle)
                End Using
            Else
                MyBase.OnPaintBackground(e)
            End If
        End Sub
    End Class

    ''' <summary>All pages of an XtraTabControl in order, shown or not.</summary>
    Public Class XtraTabPageCollection
        Inherits ObjectModel.Collection(Of XtraTabPage)
        Private ReadOnly owner As XtraTabControl

        Friend Sub New(owner As XtraTabControl)
            Me.owner = owner
        End Sub

        Public Sub AddRange(pages As XtraTabPage())
            For Each page As XtraTabPage In pages
                Add(page)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, page As XtraTabPage)
            If Contains(page) Then Return
            page.Owner = owner
            MyBase.InsertItem(index, page)
            owner.SyncPages()
            owner.ShowImage(page)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            owner.SyncPages()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each page As XtraTabPage In Me
                page.Owner = Nothing
            Next
            MyBase.ClearItems()
            owner.SyncPages()
        End Sub
    End Class

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private syncing As Boolean
        Private headerLocationValue As TabHeaderLocation
        Private showTabHeaderValue As DefaultBoolean = DefaultBoolean.Default
        Public Shadows ReadOnly Property TabPages As XtraTabPageCollection
        ''' <summary>
        ''' This is kept but never read, so setting it changes nothing. In DevExpress it sets the
        ''' space between tab headers.
        ''' </summary>
        Public Property TabsSpacing As Integer

        Public Sub New()
            TabPages = New XtraTabPageCollection(Me)
        End Sub

        Public Property HeaderLocation As TabHeaderLocation
            Get
                Return headerLocationValue
            End Get
            Set(value As TabHeaderLocation)
                headerLocationValue = value
                Alignment = {TabAlignment.Top, TabAlignment.Bottom, TabAlignment.Left, TabAlignment.Right}(value)
            End Set
        End Property

        ''' <summary>False hides the row of tabs; the pages stay and can be selected from code.</summary>
        Public Property ShowTabHeader As DefaultBoolean
            Get
                Return showTabHeaderValue
            End Get
            Set(value As DefaultBoolean)
                showTabHeaderValue = value
                If value = DefaultBoolean.False Then
                    Appearance = TabAppearance.FlatButtons
                    ItemSize = New Size(0, 1)
                    SizeMode = TabSizeMode.Fixed
                Else
                    Appearance = TabAppearance.Normal
                    SizeMode = TabSizeMode.Normal
                End If
            End Set
        End Property

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                If value IsNot Nothing AndAlso MyBase.TabPages.Contains(value) Then SelectedTab = value
            End Set
        End Property

        ''' <summary>Index of the selected page among all pages, hidden ones included.</summary>
        Public Property SelectedTabPageIndex As Integer
            Get
                Return TabPages.IndexOf(SelectedTabPage)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < TabPages.Count Then SelectedTabPage = TabPages(value)
            End Set
        End Property

        ''' <summary>Shows the pages whose PageVisible and TabVisible are set, in collection order.</summary>
        Friend Sub SyncPages()
            If syncing Then Return
            syncing = True
            Dim selected = SelectedTab
            ' A page whose tab is hidden is taken out of the underlying TabPages, so it cannot be
            ' selected even from code. A DevExpress page with TabVisible off stays selectable from
            ' code.
            Dim wanted As List(Of TabPage) = TabPages.Where(Function(p) p.PageVisible AndAlso p.TabVisible).Cast(Of TabPage).ToList
            For Each page As TabPage In MyBase.TabPages.Cast(Of TabPage).ToList
                If Not wanted.Contains(page) Then MyBase.TabPages.Remove(page)
            Next
            For i As Integer = 0 To wanted.Count - 1
                If i >= MyBase.TabPages.Count OrElse MyBase.TabPages(i) IsNot wanted(i) Then
                    If MyBase.TabPages.Contains(wanted(i)) Then MyBase.TabPages.Remove(wanted(i))
                    MyBase.TabPages.Insert(i, wanted(i))
                End If
            Next
            If selected IsNot Nothing AndAlso MyBase.TabPages.Contains(selected) Then SelectedTab = selected
            syncing = False
        End Sub

        Friend Sub ShowImage(page As XtraTabPage)
            If page.Image Is Nothing Then Return
            If ImageList Is Nothing Then ImageList = New ImageList
            Dim key As String = "page" & TabPages.IndexOf(page)
            ImageList.Images.RemoveByKey(key)
            ImageList.Images.Add(key, page.Image)
            page.ImageKey = key
        End Sub

        ''' <summary>A page put in through Controls joins TabPages too.</summary>
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page = TryCast(e.Control, XtraTabPage)
            If Not syncing AndAlso page IsNot Nothing AndAlso Not TabPages.Contains(page) Then TabPages.Add(page)
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing here, whereas the DevExpress control uses them to
        ''' bracket its initialization.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
