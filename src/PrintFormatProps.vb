''' <summary>
''' What a window prints or exports: its output tables in four groups (general, pipe, junction,
''' special), each a PrintInfo by key, the font and the page options.
''' </summary>
Public Class PrintFormatProps
    Public ParentForm As Form
    Public Font As Font
    Public PrintModelDataExtra As Boolean
    Public PrintSectionNewPage As Boolean
    Public General As New Dictionary(Of String, PrintInfo)
    Public Pipe As New Dictionary(Of String, PrintInfo)
    Public Junction As New Dictionary(Of String, PrintInfo)
    Public Special As New Dictionary(Of String, PrintInfo)
End Class

''' <summary>One printable table: its title, the tab page that holds it and whether it is shown and chosen.</summary>
Public Class PrintInfo
    Public Text As String = ""
    Public TabPage As Control
    Public Show As Boolean = True
    Public Selected As Boolean = True
End Class
