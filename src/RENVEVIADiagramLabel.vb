Imports Northwoods.Go

''' <summary>
''' The label (name or number) that a pipe or junction shows beside it on a diagram.
''' </summary>
Friend Class RENVEVIADiagramLabel
    Inherits GoText
End Class
