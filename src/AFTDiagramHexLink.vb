Imports Northwoods.Go

''' <summary>
''' The link between the two sides of a heat exchanger on a diagram. A visual report copy keeps the
''' workspace link it was made from.
''' </summary>
Public Class AFTDiagramHexLink
    Inherits GoLink

    Public Property ParentAFTDiagramHexLink As AFTDiagramHexLink

End Class
