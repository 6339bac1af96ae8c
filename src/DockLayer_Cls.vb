Imports DevExpress.XtraBars.Docking2010.Views.Tabbed

''' <summary>
''' The document layer of the main window: each primary window (workspace, model data, output,
''' graphs, visual report, sizing) is an MDI child held as one document of TabbedView1. A document
''' whose Properties.AllowActivate is False cannot be brought to the front.
''' </summary>
Friend Class DockLayer_Cls

    Friend ReadOnly TabbedView1 As New TabbedView
    Private ReadOnly Group As New DocumentGroup
    Private ReadOnly Documents As New Dictionary(Of PrimaryWindowEnum, Document)

    Friend Sub New()
        TabbedView1.DocumentGroups.Add(Group)
    End Sub

    ''' <summary>Makes the window an MDI child of Parent and its document.</summary>
    Friend Sub AddWindow(ByVal Window As PrimaryWindowEnum, ByVal Child As Form, ByVal Parent As Form)
        If Child Is Nothing Then Exit Sub
        Child.MdiParent = Parent
        Documents(Window) = New Document With {.Control = Child}
    End Sub

    Friend Function GetDocument(ByVal Window As PrimaryWindowEnum) As Document
        If Not Documents.ContainsKey(Window) Then Documents(Window) = New Document
        Return Documents(Window)
    End Function

    ''' <summary>The primary window that shows the form, or -1 when none does.</summary>
    Friend Function WindowOf(ByVal Child As Object) As Integer
        For Each Pair As KeyValuePair(Of PrimaryWindowEnum, Document) In Documents
            If Pair.Value.Control IsNot Nothing AndAlso Pair.Value.Control Is Child Then Return Pair.Key
        Next
        Return -1
    End Function

    ''' <summary>Shows the window's form maximized in front, unless its document may not be activated.</summary>
    Friend Function Activate(ByVal Window As PrimaryWindowEnum) As Boolean
        Dim Doc As Document = GetDocument(Window)
        If Doc.Control Is Nothing OrElse Doc.Properties.AllowActivate = DevExpress.Utils.DefaultBoolean.False Then Return False
        Dim Child As Form = CType(Doc.Control, Form)
        Child.Show()
        Child.Activate()
        Child.WindowState = FormWindowState.Maximized
        Group.SelectedDocument = Doc
        Return True
    End Function

End Class
