Option Strict On
Imports System.Collections.Generic
Imports System.Windows.Forms
Friend Class ExportControl

    Friend Property Export As Boolean
    Friend Property Name As String
    Friend Property CTRL As Control
    ''' <summary>
    ''' Minus one means the entry has not been numbered yet; ReIndexControls assigns the real value.
    ''' </summary>
    Friend Property index As Integer = -1
    Friend Property Children As New List(Of ExportControl)

    Sub New(ByVal sName As String, ByVal bExport As Boolean, ByVal cCTRL As Control)

        Name = sName
        Export = bExport
        CTRL = cCTRL

    End Sub

End Class
Friend Class ExportControls
    Inherits List(Of ExportControl)

    ''' <summary>
    ''' Each call appends four more groups (General, Pipes, Junctions, Special) without clearing
    ''' earlier ones.
    ''' </summary>
    Public Sub AddPrintformat(ByVal PF As PrintFormatProps)
        Dim Prefix As String 'Used to append to interface type
        Dim cGeneral As ExportControl
        Dim cPipes As ExportControl
        Dim cJunctions As ExportControl
        Dim cSpecial As ExportControl

        Prefix = PF.ParentForm.Name.Substring(0, 1)

        cGeneral = New ExportControl(Prefix & " General", True, Nothing) 'Dialog Box Groupings (General Tab Controls)
        cPipes = New ExportControl(Prefix & " Pipes", True, Nothing) 'Pipes Table Grouping
        cJunctions = New ExportControl(Prefix & " Junctions", True, Nothing) 'Junctions Table Grouping
        cSpecial = New ExportControl(Prefix & " Special", True, Nothing) 'All other tables and charts

        ' An exception partway leaves each group holding only the children added before it, and
        ' the groups are still appended below.
        Try
            'Put all of the Controls used in the printformats together so we know their index
            For Each pGeneral As PrintInfo In PF.General.Values
                If pGeneral.Selected = False Then Continue For 'They removed it in the collection method
                If pGeneral.TabPage Is Nothing Then Continue For
                If pGeneral.TabPage.Controls.Count <= 0 Then Continue For
                If pGeneral.TabPage.Controls(0) Is Nothing Then Continue For
                ' Only the first control on the tab page is exported. Pages with no controls are
                ' skipped, and the other three loops follow the same rule.
                Dim cpGen As New ExportControl(pGeneral.Text, True, pGeneral.TabPage.Controls(0))
                cGeneral.Children.Add(cpGen)
            Next
            For Each pPipe As PrintInfo In PF.Pipe.Values
                If pPipe.Selected = False Then Continue For 'They removed it in the collection method
                If pPipe.TabPage Is Nothing Then Continue For
                If pPipe.TabPage.Controls.Count <= 0 Then Continue For
                If pPipe.TabPage.Controls(0) Is Nothing Then Continue For
                Dim cPipe As New ExportControl(pPipe.Text, True, pPipe.TabPage.Controls(0))
                cPipes.Children.Add(cPipe)
            Next
            For Each pJun As PrintInfo In PF.Junction.Values
                If pJun.Selected = False Then Continue For 'They removed it in the collection method
                If pJun.TabPage Is Nothing Then Continue For
                If pJun.TabPage.Controls.Count <= 0 Then Continue For
                If pJun.TabPage.Controls(0) Is Nothing Then Continue For
                Dim cJun As New ExportControl(pJun.Text, True, pJun.TabPage.Controls(0))
                cJunctions.Children.Add(cJun)
            Next
            For Each pSpec As PrintInfo In PF.Special.Values
                If pSpec.Selected = False Then Continue For 'They removed it in the collection method
                If pSpec.TabPage Is Nothing Then Continue For
                If pSpec.TabPage.Controls.Count <= 0 Then Continue For
                If pSpec.TabPage.Controls(0) Is Nothing Then Continue For
                Dim cSpec As New ExportControl(pSpec.Text, True, pSpec.TabPage.Controls(0))
                cSpecial.Children.Add(cSpec)
            Next
        Catch ex As Exception
            'Who cares, maybe a fatal exception but what are we going to do with it?
        End Try
        ' All four groups are added even when they have no children, so indexes always count them.
        Me.Add(cGeneral) 'This is the order that they are going to be printed in
        Me.Add(cPipes)
        Me.Add(cJunctions)
        Me.Add(cSpecial)
    End Sub
    ''' <summary>
    ''' Numbers depth first, each group before its own children, one level deep. Starting at 0 with
    ''' General holding two pages and Pipes one gives General 0, its pages 1 and 2, Pipes 3, and its
    ''' page 4.
    ''' </summary>
    Public Sub ReIndexControls(ByVal StartIndex As Integer)
        For Each ec As ExportControl In Me
            ec.index = StartIndex
            StartIndex += 1
            For Each kidc As ExportControl In ec.Children
                kidc.index = StartIndex
                StartIndex += 1
            Next
        Next
    End Sub


End Class
