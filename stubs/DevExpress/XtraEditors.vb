' Stand-in for the DevExpress editors (DevExpress.XtraEditors, DevExpress.XtraEditors.ButtonPanel)
' that the program uses: the label with HTML links, the split container and the button-panel
' button contract. Own code written from the program's callers; only the members they use.

Imports System.Text.RegularExpressions
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    ''' <summary>
    ''' A label whose text may hold &lt;b&gt;, &lt;br&gt; and &lt;href=ID&gt;...&lt;/href&gt; tags: the tags are
    ''' taken out of the shown text, a br breaks the line, each href becomes a link, and a click on it raises
    ''' HyperlinkClick with its ID. Text gives back the text as it was set.
    ''' </summary>
    Public Class LabelControl
        Inherits LinkLabel

        Private rawText As String = ""
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Event HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs)

        Public Shadows Property Text As String
            Get
                Return rawText
            End Get
            Set(value As String)
                rawText = If(value, "")
                Dim shown As New System.Text.StringBuilder
                Dim found As New List(Of LinkLabel.Link)
                Dim linkStart As Integer = -1
                Dim linkID As String = Nothing
                Dim last As Integer = 0
                For Each m As Match In Regex.Matches(rawText, "<(/?)(\w+)(?:=([^>]*))?>")
                    shown.Append(rawText, last, m.Index - last)
                    last = m.Index + m.Length
                    If m.Groups(2).Value.ToLower = "br" Then shown.Append(vbCrLf)
                    If m.Groups(2).Value.ToLower = "href" Then
                        If m.Groups(1).Value = "" Then
                            linkStart = shown.Length
                            linkID = m.Groups(3).Value
                        ElseIf linkStart >= 0 Then
                            found.Add(New LinkLabel.Link(linkStart, shown.Length - linkStart, linkID))
                            linkStart = -1
                        End If
                    End If
                Next
                shown.Append(rawText, last, rawText.Length - last)
                MyBase.Text = shown.ToString
                Links.Clear()
                For Each l As LinkLabel.Link In found
                    Links.Add(l)
                Next
            End Set
        End Property

        Protected Overrides Sub OnLinkClicked(e As LinkLabelLinkClickedEventArgs)
            MyBase.OnLinkClicked(e)
            RaiseEvent HyperlinkClick(Me, New HyperlinkClickEventArgs With {.Link = CStr(e.Link.LinkData)})
        End Sub
    End Class

    ''' <summary>One side of a SplitContainerControl; with ShowCaption its Text heads it.</summary>
    Public Class SplitGroupPanel
        Inherits Panel

        Private showCaptionValue As Boolean
        Public Property ShowCaption As Boolean
            Get
                Return showCaptionValue
            End Get
            Set(value As Boolean)
                showCaptionValue = value
                Padding = New Padding(0, If(value, Font.Height + 4, 0), 0, 0)
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If showCaptionValue Then TextRenderer.DrawText(e.Graphics, Text, Font, New Point(2, 2), ForeColor)
        End Sub
    End Class

    ''' <summary>
    ''' A split container whose two sides are SplitGroupPanels; SplitterPosition is the size of the
    ''' first side, kept inside the container.
    ''' </summary>
    Public Class SplitContainerControl
        Inherits SplitContainer

        Public Shadows ReadOnly Property Panel1 As New SplitGroupPanel With {.Dock = DockStyle.Fill}
        Public Shadows ReadOnly Property Panel2 As New SplitGroupPanel With {.Dock = DockStyle.Fill}

        Public Sub New()
            MyBase.Panel1.Controls.Add(Panel1)
            MyBase.Panel2.Controls.Add(Panel2)
            Panel1MinSize = 0
            Panel2MinSize = 0
        End Sub

        Public Property SplitterPosition As Integer
            Get
                Return SplitterDistance
            End Get
            Set(value As Integer)
                Dim room As Integer = If(Orientation = Orientation.Horizontal, Height, Width) - SplitterWidth
                SplitterDistance = Math.Max(0, Math.Min(value, room))
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraEditors.ButtonPanel

    ''' <summary>What a panel button shows and holds.</summary>
    Public Class ButtonProperties
        Public Event Changed As EventHandler
        Private captionValue As String = ""
        Private checkedValue As Boolean
        Private enabledValue As Boolean = True
        Private visibleValue As Boolean = True
        Private imageValue As Image
        Public Property Tag As Object

        Public Property Caption As String
            Get
                Return captionValue
            End Get
            Set(value As String)
                captionValue = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return checkedValue
            End Get
            Set(value As Boolean)
                If checkedValue = value Then Return
                checkedValue = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return enabledValue
            End Get
            Set(value As Boolean)
                enabledValue = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return visibleValue
            End Get
            Set(value As Boolean)
                visibleValue = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Image As Image
            Get
                Return imageValue
            End Get
            Set(value As Image)
                imageValue = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    Public Interface IBaseButton
        ReadOnly Property Properties As ButtonProperties
        ReadOnly Property IsChecked As Boolean
    End Interface

End Namespace
