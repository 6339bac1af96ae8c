''' <summary>One pump of a pump-vs-system graph: its junction (tag and index) and which of its curves are drawn.</summary>
Public Class GraphMultiPump
    Public Tag As Integer
    Public index As Integer
    Public show As Boolean = True
    Public showFull As Boolean = True
    Public ShowMin As Boolean
    Public showCatalog As Boolean = True
    Public showCorrected As Boolean
    Public showCorrection As Boolean
    Public showAOR As Boolean
    Public showPOR As Boolean
End Class

''' <summary>The pumps of a pump-vs-system graph.</summary>
Public Class GraphMultiPumps
    Inherits List(Of GraphMultiPump)

    Public Function ContainsTag(ByVal Tag As Integer) As Boolean
        Return Exists(Function(P) P.Tag = Tag)
    End Function
End Class
