' Provides helpers that enable, query and dock DevExpress bars through the control hosting each
' bar. It also provides two bar item subclasses that map the RENVEVIABarItem properties onto
' DevExpress members. Enabled passes straight through, and Visible is stored both in the item's
' Visibility and on each placed link. Text and ToolTipText go to Caption, Image to
' ImageOptions.Image, UserData to Tag, and Delimiter to BeginGroup on each link. The button item
' maps Checked and Pressed onto its Down state, while the submenu item keeps them fixed at False.
Option Explicit On
Option Strict On

Imports DevExpress.XtraBars

Module AFTBarModule
    ''' <summary>
    ''' Does nothing when the bar has no hosting control yet, so the call is harmless before the bar
    ''' is shown.
    ''' </summary>
    Friend Sub AFTBarEnable(tb As Bar, enabled As Boolean)
        Dim ctl As Control = tb.GetBarControl()
        If ctl Is Nothing Then
        Else
            ctl.Enabled = enabled
        End If
    End Sub
    ''' <summary>
    ''' A bar with no hosting control reports False.
    ''' </summary>
    Friend Function AFTBarEnabled(tb As Bar) As Boolean
        Dim ctl As Control = tb.GetBarControl
        If ctl Is Nothing Then
            Return False
        Else
            Return ctl.Enabled
        End If
    End Function

    ''' <summary>
    ''' Makes the toolbar dock only in the given standalone dock control and gives that control a
    ''' fixed height of 30 pixels.
    ''' </summary>
    Friend Sub AddToolBar(barDockControlTop As DevExpress.XtraBars.StandaloneBarDockControl, toolbar As Bar)
        toolbar.CanDockStyle = BarCanDockStyle.Standalone
        toolbar.StandaloneBarDockControl = barDockControlTop
        toolbar.Visible = True
        barDockControlTop.Height = 30
    End Sub

End Module
''' <summary>
''' Button item exposing the RENVEVIABarItem properties, mapped onto DevExpress members.
''' </summary>
Public Class AFTBarButtonItem
    Inherits BarButtonItem
    Implements RENVEVIABarItem
    ''' <summary>
    ''' Passes straight through to the DevExpress Enabled state.
    ''' </summary>
    Friend Property Enabled As Boolean Implements RENVEVIABarItem.Enabled
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value

        End Set
    End Property

    ''' <summary>
    ''' Visibility values other than Always and Never, such as the customization-only and
    ''' runtime-only ones, read as visible.
    ''' </summary>
    Friend Property Visible As Boolean Implements RENVEVIABarItem.Visible
        Get
            Select Case Me.Visibility
                Case BarItemVisibility.Always
                    Return True
                Case BarItemVisibility.Never
                    Return False
            End Select
            Return True
        End Get
        Set(ByVal Value As Boolean)
            ' The FORMMDI check avoids a null dereference before the main form exists.
            If FORMMDI Is Nothing Then
            Else
                ' For ts_File the item itself stays Always visible, and only its links are shown
                ' or hidden.
                If Me Is FORMMDI.ts_File Then
                    Me.Visibility = BarItemVisibility.Always
                    For Each lnk As BarItemLink In Links
                        lnk.Visible = Value
                    Next
                    Exit Property
                End If
            End If
            If Value Then
                Me.Visibility = BarItemVisibility.Always
            Else
                Me.Visibility = BarItemVisibility.Never
            End If
            ' Links are the places where this item appears on bars and menus; each one is switched
            ' to match, so the item shows or hides everywhere at once.
            For Each lnk As BarItemLink In Links
                lnk.Visible = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Checked and Pressed both read and write the same Down state.
    ''' </summary>
    Friend Property Checked As Boolean
        Get
            Return MyBase.Down
        End Get
        Set(ByVal Value As Boolean)
            ' Switches the button to check style first, the style in which the Down state is kept
            ' and shown.
            If Not Me.ButtonStyle = BarButtonStyle.Check Then
                Me.ButtonStyle = BarButtonStyle.Check
            End If

            MyBase.Down = Value
        End Set
    End Property
    Friend Property Pressed As Boolean


        Get
            Return MyBase.Down
        End Get
        Set(ByVal Value As Boolean)
            If Not Me.ButtonStyle = BarButtonStyle.Check Then
                Me.ButtonStyle = BarButtonStyle.Check
            End If
            MyBase.Down = Value

        End Set
    End Property


    ''' <summary>
    ''' Overloads hides the base Text member; callers using the interface or this type reach
    ''' Caption.
    ''' </summary>
    Public Overloads Property Text As String Implements RENVEVIABarItem.Text
        Get
            Return Caption
        End Get
        Set(ByVal Value As String)
            Caption = Value
        End Set
    End Property

    Public Overloads Property Image As Image
        Get
            Return ImageOptions.Image
        End Get
        Set(ByVal Value As Image)
            ImageOptions.Image = Value
        End Set
    End Property

    Public Overloads Property UserData As Object Implements RENVEVIABarItem.UserData
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal Value As Object)
            MyBase.Tag = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes Caption, the same field as Text.
    ''' </summary>
    Friend Property ToolTipText As String
        Get
            Return Caption
        End Get
        Set(ByVal Value As String)
            Caption = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting marks a group separator before each of this item's links.
    ''' </summary>
    Public Property Delimiter As Boolean Implements RENVEVIABarItem.Delimiter
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Boolean)
            For Each lnk As BarItemLink In Links
                lnk.BeginGroup = Value
            Next

        End Set

    End Property


End Class

''' <summary>
''' Submenu item with the same RENVEVIABarItem mapping as AFTBarButtonItem.
''' </summary>
Public Class AFTBarSubItem
    Inherits BarSubItem
    Implements RENVEVIABarItem
    ''' <summary>
    ''' Same pass-through as the button item's Enabled.
    ''' </summary>
    Friend Property Enabled As Boolean Implements RENVEVIABarItem.Enabled
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as the button item's Visible, including the ts_File case and the per-link update.
    ''' </summary>
    Friend Property Visible As Boolean Implements RENVEVIABarItem.Visible
        Get
            Select Case Me.Visibility
                Case BarItemVisibility.Always
                    Return True
                Case BarItemVisibility.Never
                    Return False
            End Select
            Return True
        End Get
        Set(ByVal Value As Boolean)
            If FORMMDI Is Nothing Then
            Else
                If Me Is FORMMDI.ts_File Then
                    Me.Visibility = BarItemVisibility.Always
                    For Each lnk As BarItemLink In Links
                        lnk.Visible = Value
                    Next
                    Exit Property
                End If
            End If
            If Value Then
                Me.Visibility = BarItemVisibility.Always
            Else
                Me.Visibility = BarItemVisibility.Never
            End If
            For Each lnk As BarItemLink In Links
                lnk.Visible = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' A submenu has no down state, so this reads False and ignores writes; Pressed below behaves
    ''' the same way.
    ''' </summary>
    Friend Property Checked As Boolean
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Friend Property Pressed As Boolean
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Returns ItemLinks, the entries inside this submenu, unlike Links, which are the places where
    ''' the submenu itself appears. Assignments are ignored.
    ''' </summary>
    Friend Property CommandLinks As BarItemLinkCollection
        Get
            Return ItemLinks
        End Get
        Set(ByVal Value As BarItemLinkCollection)

        End Set
    End Property
    Public Overloads Property Text As String Implements RENVEVIABarItem.Text
        Get
            Return Caption
        End Get
        Set(ByVal Value As String)
            Caption = Value

        End Set
    End Property

    Public Overloads Property Image As Image
        Get
            Return ImageOptions.Image
        End Get
        Set(ByVal Value As Image)
            ImageOptions.Image = Value
        End Set
    End Property

    Public Overloads Property UserData As Object Implements RENVEVIABarItem.UserData
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal Value As Object)
            MyBase.Tag = Value
        End Set
    End Property
    Friend Property ToolTipText As String
        Get
            Return Caption
        End Get
        Set(ByVal Value As String)
            Caption = Value
        End Set
    End Property
    ''' <summary>
    ''' As on the button item, setting starts a group at each link of this submenu.
    ''' </summary>
    Public Property Delimiter As Boolean Implements RENVEVIABarItem.Delimiter
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Boolean)
            For Each lnk As BarItemLink In Links
                lnk.BeginGroup = Value
            Next

        End Set

    End Property
End Class
