Imports Northwoods.Go

''' <summary>
''' A text object of the program's diagrams, such as the visual report's title.
''' </summary>
Public Class GoRENVEVIAText
    Inherits GoText
End Class
