' Stand-in for the DevExpress utility types (DevExpress.Utils, DevExpress.Utils.Win) that the
' program uses: three-state booleans, appearance settings, super tooltips and the flyout panel.
' Own code written from the program's callers; only the members they use.

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True]
        [False]
        [Default]
    End Enum

    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    ''' <summary>Which appearance settings are in force.</summary>
    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property WordWrap As WordWrap
    End Class

    ''' <summary>Colours and text settings of one element; the owner reads them when it paints.</summary>
    Public Class AppearanceObject
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
    End Class

    ''' <summary>A tooltip of several lines; its text is the lines joined.</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of String)
        Public Overrides Function ToString() As String
            Return String.Join(vbCrLf, Items)
        End Function
    End Class

    Public Class HyperlinkClickEventArgs
        Inherits EventArgs
        Public Property Link As String
    End Class

    Public Class FlyoutPanelOptions
        Public Property AnimationType As Win.PopupToolWindowAnimation
        Public Property CloseOnOuterClick As Boolean
    End Class

    ''' <summary>A panel that pops up beside its owner control; hidden until shown.</summary>
    Public Class FlyoutPanel
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Public ReadOnly Property Options As New FlyoutPanelOptions
        Public Property OwnerControl As Control

        Public Sub New()
            Visible = False
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The client area of a FlyoutPanel.</summary>
    Public Class FlyoutPanelControl
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize

        Public Property FlyoutPanel As FlyoutPanel

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils.Win
    Public Enum PopupToolWindowAnimation
        Slide
        Fade
    End Enum
End Namespace
