Imports Northwoods.Go

''' <summary>
''' A junction on a diagram: the node that stands for one junction of the model.
''' </summary>
Public Class AFTView_Junction
    Inherits GoNode

    Public Property AFTJunction As JunctionCommon

End Class
