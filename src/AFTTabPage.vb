Namespace Global.AFT
    ''' <summary>
    ''' A page of the program's tab control.
    ''' </summary>
    Public Class AFTTabPage
        Inherits DevExpress.XtraTab.XtraTabPage
    End Class
End Namespace
