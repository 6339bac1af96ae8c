''' <summary>
''' How a page is printed or exported: paper, orientation, margins (inches) and scaling, the frame
''' line, the title box (its font, height, middle text, position and picture) and, for an export,
''' the file and the kind of export.
''' </summary>
Public Class AFTPageConfiguration

    Public Property BoxFont As Font = New Font("Arial", 8)
    Public Property BoxHeight As Single = 0.5
    Public Property BoxMiddleText As String = ""
    Public Property BoxPosition As Integer
    Public Property ImagePath As String = ""
    Public Property StretchImage As Boolean
    Public Property Landscape As Boolean
    Public Property LineColor As Color = Color.Black
    Public Property LineStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Public Property LineWidth As Single = 1
    Public Property marginTop As Single = 0.5
    Public Property marginBottom As Single = 0.5
    Public Property marginLeft As Single = 0.5
    Public Property marginRight As Single = 0.5
    Public Property PaperKind As Printing.PaperKind = Printing.PaperKind.Letter
    Public Property Scaling As Single = 100
    Public Property Filename As String = ""
    Public Property ExportAs As Integer

    Public Function Clone() As AFTPageConfiguration
        Dim Copy As AFTPageConfiguration = DirectCast(MemberwiseClone(), AFTPageConfiguration)
        Copy.BoxFont = DirectCast(BoxFont.Clone(), Font)
        Return Copy
    End Function

End Class
