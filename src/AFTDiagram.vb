Imports System.Drawing.Printing
Imports Northwoods.Go

''' <summary>
''' The program's diagram view (the workspace and the visual report draw on it). Print prints its
''' document on pages set by AFTPageConfiguration: paper, orientation, margins, scaling and, for an
''' export, the file it goes to. With AFTCustomPagePrinting the document's objects are laid out
''' one under another down the pages (printed text sections); AFTCustomPrintSectionNewPage starts
''' each section (AFTSectionStarts) on a new page. A PDF export is written with PDFsharp.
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
    ''' <summary>The objects that start a printed section (the rest of a section follows them).</summary>
    Public ReadOnly AFTSectionStarts As New HashSet(Of GoObject)

    Private mNextObject As Integer
    Private mPage As Integer

    ''' <summary>Prints the pages, or with ExportAs pdf writes them as the pages of the PDF file Filename.</summary>
    Public Sub Print()
        mNextObject = 0
        mPage = 0
        If AFTPageConfiguration.ExportAs = Printer_Mod.ExportEnum.pdf Then
            SavePdf()
            Exit Sub
        End If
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
            AddHandler Page.PrintPage, AddressOf PrintOnePage
            Page.Print()
        End Using
    End Sub

    ''' <summary>Draws the pages as pictures at 200 dots an inch, one PDF page each, the size of the paper.</summary>
    Private Sub SavePdf()
        Dim PageSize As Size = PaperSizeOf(AFTPageConfiguration.PaperKind)
        If AFTPageConfiguration.Landscape Then PageSize = New Size(PageSize.Height, PageSize.Width)
        Dim Margins As New Rectangle(CInt(AFTPageConfiguration.marginLeft * 100), CInt(AFTPageConfiguration.marginTop * 100),
                                     PageSize.Width - CInt((AFTPageConfiguration.marginLeft + AFTPageConfiguration.marginRight) * 100),
                                     PageSize.Height - CInt((AFTPageConfiguration.marginTop + AFTPageConfiguration.marginBottom) * 100))
        Using Pdf As New PdfSharp.Pdf.PdfDocument
            Pdf.Options.CompressContentStreams = False
            Dim MorePages As Boolean = True
            Do While MorePages
                Using Picture As New Bitmap(PageSize.Width * 2, PageSize.Height * 2), Canvas As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Picture), Stream As New IO.MemoryStream
                    Canvas.Clear(Color.White)
                    Canvas.ScaleTransform(2, 2)
                    Dim Args As New PrintPageEventArgs(Canvas, Margins, New Rectangle(Point.Empty, PageSize), Nothing)
                    PrintOnePage(Me, Args)
                    MorePages = Args.HasMorePages
                    Picture.Save(Stream, Imaging.ImageFormat.Jpeg)
                    Stream.Position = 0
                    Dim PdfPage As PdfSharp.Pdf.PdfPage = Pdf.AddPage()
                    PdfPage.Width = PdfSharp.Drawing.XUnit.FromInch(PageSize.Width / 100)
                    PdfPage.Height = PdfSharp.Drawing.XUnit.FromInch(PageSize.Height / 100)
                    Using Gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(PdfPage), Image As PdfSharp.Drawing.XImage = PdfSharp.Drawing.XImage.FromStream(Stream)
                        Gfx.DrawImage(Image, 0, 0, PdfPage.Width.Point, PdfPage.Height.Point)
                    End Using
                End Using
            Loop
            Pdf.Save(AFTPageConfiguration.Filename)
        End Using
    End Sub

    ''' <summary>The width of a page inside its margins at the page scaling, in the units the document's objects are laid out in.</summary>
    Friend Function PrintableWidth() As Single
        With AFTPageConfiguration
            Dim Paper As Size = PaperSizeOf(.PaperKind)
            Return (If(.Landscape, Paper.Height, Paper.Width) - (.marginLeft + .marginRight) * 100) / (.Scaling / 100)
        End With
    End Function

    ''' <summary>The size of a paper in hundredths of an inch (letter when the kind is not listed).</summary>
    Private Shared Function PaperSizeOf(ByVal Kind As PaperKind) As Size
        Select Case Kind
            Case PaperKind.Legal : Return New Size(850, 1400)
            Case PaperKind.A4 : Return New Size(827, 1169)
            Case PaperKind.A3 : Return New Size(1169, 1654)
            Case PaperKind.Tabloid : Return New Size(1100, 1700)
            Case Else : Return New Size(850, 1100)
        End Select
    End Function

    ''' <summary>
    ''' One page. A diagram at its scaling is spread over as many pages across and down as it
    ''' needs, left to right and then down; printed sections go one under another.
    ''' </summary>
    Private Sub PrintOnePage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim Objects As New List(Of GoObject)
        For Each Item As GoObject In Document
            If Item.Visible AndAlso Item.Printable Then Objects.Add(Item)
        Next Item
        Dim Scale As Single = AFTPageConfiguration.Scaling / 100
        Dim PageWidth As Single = e.MarginBounds.Width / Scale
        Dim PageHeight As Single = e.MarginBounds.Height / Scale
        e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
        e.Graphics.ScaleTransform(Scale, Scale)
        If Not AFTCustomPagePrinting Then
            Dim Extent As RectangleF = RectangleF.Empty
            For Each Item As GoObject In Objects
                Extent = If(Extent.IsEmpty, Item.Bounds, RectangleF.Union(Extent, Item.Bounds))
            Next Item
            Dim Across As Integer = Math.Max(1, CInt(Math.Ceiling(Extent.Right / PageWidth)))
            Dim Down As Integer = Math.Max(1, CInt(Math.Ceiling(Extent.Bottom / PageHeight)))
            e.Graphics.SetClip(New RectangleF(0, 0, PageWidth, PageHeight))
            e.Graphics.TranslateTransform(-(mPage Mod Across) * PageWidth, -(mPage \ Across) * PageHeight)
            For Each Item As GoObject In Objects
                Item.Paint(e.Graphics, Me)
            Next Item
            mPage += 1
            e.HasMorePages = mPage < Across * Down
            Exit Sub
        End If
        Dim Top As Single = 0
        Do While mNextObject < Objects.Count
            Dim Item As GoObject = Objects(mNextObject)
            If Top > 0 AndAlso ((AFTCustomPrintSectionNewPage AndAlso AFTSectionStarts.Contains(Item)) OrElse Top + Item.Height > PageHeight) Then Exit Do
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
