''' <summary>
''' The program's tab control; its pages can be found by their key (name or caption).
''' </summary>
Public Class AFTTab
    Inherits DevExpress.XtraTab.XtraTabControl

    ''' <summary>
    ''' Whether the row of tabs is shown.
    ''' </summary>
    Public Property ShowTabs As Boolean
        Get
            Return ShowTabHeader <> DevExpress.Utils.DefaultBoolean.False
        End Get
        Set(ByVal value As Boolean)
            ShowTabHeader = If(value, DevExpress.Utils.DefaultBoolean.True, DevExpress.Utils.DefaultBoolean.False)
        End Set
    End Property

    ''' <summary>
    ''' The page whose name (or else caption) is Key, or Nothing.
    ''' </summary>
    Public Function TabPageFromKey(ByVal Key As String) As DevExpress.XtraTab.XtraTabPage
        For Each Page As DevExpress.XtraTab.XtraTabPage In TabPages
            If Page.Name = Key Then Return Page
        Next Page
        For Each Page As DevExpress.XtraTab.XtraTabPage In TabPages
            If Page.Text = Key Then Return Page
        Next Page
        Return Nothing
    End Function

End Class
