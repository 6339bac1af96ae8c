''' <summary>
''' The renderer of the program's flat tool strips: the professional look without the strip's
''' bottom border line.
''' </summary>
Public Class TSRenderer
    Inherits ToolStripProfessionalRenderer

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
    End Sub

End Class
