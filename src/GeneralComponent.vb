''' <summary>
''' A general component (type 19): a loss given as K, Cv or a curve fit of pressure drop against flow.
''' </summary>
Public Class GeneralComponent
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "General Component"
        mvarMaxNumPipes = 2
    End Sub



End Class
