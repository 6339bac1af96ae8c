Imports System.Drawing.Printing
Imports Northwoods.Go

''' <summary>
''' The program's diagram view (the workspace and the visual report draw on it). Print prints its
''' document on pages set by AFTPageConfiguration: paper, orientation, margins, scaling and, for an
''' export, the file it goes to. With AFTCustomPagePrinting the document's objects are laid out
''' one under another down the pages (printed text sections); AFTCustomPrintSectionNewPage starts
''' each object on a new page.
''' </summary>
Partial Public Class AFTDiagram
    Inherits GoView

    Public Enum AFTPipeDrawStyleEnum
        line = 0
        Isometric = 1
    End Enum

    Public Property AFTCustomPagePrinting As Boolean
    Public Property AFTCustomPrintSectionNewPage As Boolean
    Public Property AFTPageConfiguration As New AFTPageConfiguration

    Private mNextObject As Integer

    Public Sub Print()
        Using Page As New PrintDocument
            With AFTPageConfiguration
                Page.DefaultPageSettings.Landscape = .Landscape
                For Each Size As PaperSize In Page.PrinterSettings.PaperSizes
                    If Size.Kind = .PaperKind Then Page.DefaultPageSettings.PaperSize = Size
                Next Size
                Page.DefaultPageSettings.Margins = New Margins(CInt(.marginLeft * 100), CInt(.marginRight * 100), CInt(.marginTop * 100), CInt(.marginBottom * 100))
                If .Filename <> "" Then
                    Page.PrinterSettings.PrintToFile = True
                    Page.PrinterSettings.PrintFileName = .Filename
                End If
            End With
            mNextObject = 0
            AddHandler Page.PrintPage, AddressOf PrintOnePage
            Page.Print()
        End Using
    End Sub

    Private Sub PrintOnePage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim Objects As New List(Of GoObject)
        For Each Item As GoObject In Document
            If Item.Visible AndAlso Item.Printable Then Objects.Add(Item)
        Next Item
        Dim Scale As Single = AFTPageConfiguration.Scaling / 100
        e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
        e.Graphics.ScaleTransform(Scale, Scale)
        If Not AFTCustomPagePrinting Then
            For Each Item As GoObject In Objects
                Item.Paint(e.Graphics, Me)
            Next Item
            e.HasMorePages = False
            Exit Sub
        End If
        Dim Top As Single = 0
        Dim PageHeight As Single = e.MarginBounds.Height / Scale
        Do While mNextObject < Objects.Count
            Dim Item As GoObject = Objects(mNextObject)
            If Top > 0 AndAlso (AFTCustomPrintSectionNewPage OrElse Top + Item.Height > PageHeight) Then Exit Do
            Dim State As Drawing2D.GraphicsState = e.Graphics.Save()
            e.Graphics.TranslateTransform(-Item.Left, Top - Item.Top)
            Item.Paint(e.Graphics, Me)
            e.Graphics.Restore(State)
            Top += Item.Height
            mNextObject += 1
        Loop
        e.HasMorePages = mNextObject < Objects.Count
    End Sub

End Class
