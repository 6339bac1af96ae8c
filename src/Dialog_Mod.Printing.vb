Imports C1.Win.C1FlexGrid.Classic
Imports System.Drawing.Printing

''' <summary>Printing of the window that Print_Form.PrimaryWindow names.</summary>
Partial Module Dialog_Mod

    ''' <summary>
    ''' Prints the window Print_Form.PrimaryWindow names with the settings of Print_Form, which is
    ''' shown first unless this is a batch run: the workspace or visual report diagram, the graph,
    ''' or the sections of the model data or output report. ExportAs picks the page configuration.
    ''' With no printer installed the user is told so and nothing is printed.
    ''' </summary>
    Friend Sub PrintReport(Optional ByVal ExportAs As Printer_Mod.ExportEnum = Printer_Mod.ExportEnum.none)
        If Not BatchMode AndAlso Print_Form.ShowDialog(FORMMDI) <> DialogResult.OK Then Exit Sub
        If ExportAs = Printer_Mod.ExportEnum.none AndAlso PrinterSettings.InstalledPrinters.Count = 0 Then
            ShowMessage("No printer is installed, so nothing can be printed. Install a printer, or save the output as a PDF file.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Select Case Print_Form.PrimaryWindow
            Case 1
                PrintDiagram(FORMWorkspace.DiagramWS, ExportAs)
            Case 5
                PrintDiagram(FORMVisual.DiagramVR, ExportAs)
            Case 4
                PrintGraph()
            Case 2
                PrintTextReport(Nothing, FORMInput.PrintFormat, ExportAs)
            Case Else
                FORMOutput.SetupPrintFormatting()
                If FORMOutput.PrintFormat.PrintModelDataExtra Then
                    FORMInput.SetupPrintFormatting()
                    PrintTextReport(FORMInput.PrintFormat, FORMOutput.PrintFormat, ExportAs)
                Else
                    PrintTextReport(Nothing, FORMOutput.PrintFormat, ExportAs)
                End If
        End Select
    End Sub

    ''' <summary>Prints a diagram on the pages of ExportAs, leaving the grid out unless Print_Form asks for it.</summary>
    Private Sub PrintDiagram(ByVal Diagram As AFTDiagram, ByVal ExportAs As Printer_Mod.ExportEnum)
        Dim GridStyle As Northwoods.Go.GoViewGridStyle = Diagram.GridStyle
        If Not Print_Form.PrintGrid Then Diagram.GridStyle = Northwoods.Go.GoViewGridStyle.None
        Try
            Diagram.AFTCustomPagePrinting = False
            Diagram.AFTPageConfiguration = PrintPageConfigs(ExportAs).Clone()
            Diagram.Print()
        Finally
            Diagram.GridStyle = GridStyle
        End Try
    End Sub

    ''' <summary>The text sections of a report, each model data section first when ModelData is given.</summary>
    Private Sub PrintTextReport(ByVal ModelData As PrintFormatProps, ByVal Report As PrintFormatProps, ByVal ExportAs As Printer_Mod.ExportEnum)
        Dim Pages As New AFTDiagram
        Dim YHeader As Single = 10
        Pages.AFTCustomPagePrinting = True
        Pages.AFTCustomPrintSectionNewPage = Report.PrintSectionNewPage
        Pages.AFTPageConfiguration = PrintPageConfigs(ExportAs).Clone()
        For Each Format As PrintFormatProps In {ModelData, Report}
            If Format Is Nothing Then Continue For
            SetContent(Format.General, Pages, YHeader, Report.Font)
            SetContent(Format.Pipe, Pages, YHeader, Report.Font)
            SetContent(Format.Junction, Pages, YHeader, Report.Font)
        Next
        Pages.Print()
    End Sub

    ''' <summary>Prints the graph of the graph results window on one page.</summary>
    Private Sub PrintGraph()
        Using Picture As New Bitmap(Math.Max(1, FORMGraph.Width), Math.Max(1, FORMGraph.Height)), Page As New PrintDocument
            FORMGraph.DrawToBitmap(Picture, New Rectangle(Point.Empty, Picture.Size))
            Page.DefaultPageSettings.Landscape = PrintPageConfigs(Printer_Mod.ExportEnum.none).Landscape
            AddHandler Page.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                           Dim Scale As Single = Math.Min(e.MarginBounds.Width / Picture.Width, e.MarginBounds.Height / Picture.Height)
                                           e.Graphics.DrawImage(Picture, e.MarginBounds.Left, e.MarginBounds.Top, Picture.Width * Scale, Picture.Height * Scale)
                                       End Sub
            Page.Print()
        End Using
    End Sub

    ''' <summary>
    ''' Adds the chosen sections to the pages, one text line an object from YHeader down: the
    ''' section's title, then the lines of its table (a list's items, a grid's rows in columns, a
    ''' tree's nodes), then a blank line.
    ''' </summary>
    Friend Sub SetContent(ByVal Sections As Dictionary(Of String, PrintInfo), ByVal Pages As AFTDiagram, ByRef YHeader As Single, ByVal TextFont As Font)
        For Each Section As PrintInfo In Sections.Values
            If Not (Section.Selected AndAlso Section.Show) OrElse Section.TabPage Is Nothing OrElse Section.TabPage.Controls.Count = 0 Then Continue For
            Dim Lines As New List(Of String) From {"*** " & Section.Text & " ***", ""}
            Dim Content As Control = Section.TabPage.Controls(0)
            If TypeOf Content Is ListBox Then
                For Each Item As Object In DirectCast(Content, ListBox).Items
                    Lines.Add(Item.ToString)
                Next
            ElseIf TypeOf Content Is C1FlexGridClassic Then
                Lines.AddRange(GridLines(DirectCast(Content, C1FlexGridClassic), CInt(Pages.PrintableWidth * 10 / TextRenderer.MeasureText(New String("0"c, 10), TextFont).Width)))
            ElseIf TypeOf Content Is DevExpress.XtraTreeList.TreeList Then
                For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In DirectCast(Content, DevExpress.XtraTreeList.TreeList).Nodes
                    Lines.Add(Node.GetDisplayText(0))
                Next
            Else
                Lines.Add(Content.Text)
            End If
            Lines.Add("")
            For i As Integer = 0 To Lines.Count - 1
                Dim Text As New Northwoods.Go.GoText With {.Font = TextFont, .Text = If(Lines(i) = "", " ", Lines(i))}
                Text.Location = New PointF(0, YHeader)
                Pages.Document.Add(Text)
                If i = 0 Then Pages.AFTSectionStarts.Add(Text)
                YHeader += Text.Height
            Next
        Next
    End Sub

    ''' <summary>
    ''' The rows of a grid as text, each shown column as wide as its widest cell. The columns that do
    ''' not fit in MaxChars characters go on in further column groups below, each led by the first
    ''' column, as SaveOutputGrid writes them.
    ''' </summary>
    Private Function GridLines(ByVal Grid As C1FlexGridClassic, ByVal MaxChars As Integer) As List(Of String)
        Dim Widths(Grid.Cols - 1) As Integer
        For c As Integer = 0 To Grid.Cols - 1
            For r As Integer = 0 To Grid.Rows - 1
                Widths(c) = Math.Max(Widths(c), CellText(Grid, r, c).Length + 2)
            Next
            If Widths(c) = 2 Then Widths(c) = 0
        Next
        Dim Lines As New List(Of String)
        Dim First As Integer = 1
        Do
            Dim Last As Integer = First - 1
            Dim Used As Integer = Widths(0)
            Do While Last + 1 < Grid.Cols AndAlso (Last < First OrElse Used + Widths(Last + 1) <= MaxChars)
                Last += 1
                Used += Widths(Last)
            Loop
            If First > 1 Then Lines.Add("")
            For r As Integer = 0 To Grid.Rows - 1
                Dim Row As New System.Text.StringBuilder(CellText(Grid, r, 0).PadRight(Widths(0)))
                For c As Integer = First To Last
                    Row.Append(CellText(Grid, r, c).PadRight(Widths(c)))
                Next
                Lines.Add(Row.ToString.TrimEnd)
            Next
            First = Last + 1
        Loop While First < Grid.Cols
        Return Lines
    End Function

    Private Function CellText(ByVal Grid As C1FlexGridClassic, ByVal Row As Integer, ByVal Col As Integer) As String
        Return If(Grid.TextMatrix(Row, Col), "").Replace(vbCrLf, " ").Trim
    End Function

End Module
