''' <summary>
''' A weir (type 28): a tank-like junction whose upstream and downstream liquid levels are set
''' by the notch; PipeDepthFt(1) and PipeDepthFt(2) are the depths over the downstream and
''' upstream pipes.
''' </summary>
Public Class Weir
    Inherits Tank

    Public Sub New()
        JctTypeName = "Weir"
        mvarMaxNumPipes = 2
    End Sub

    Public NotchElevation As Single
    Public NotchElevationUnits As String = "feet"
    Public LiquidUpElevationFt As Double
    Public LiquidDownElevationFt As Double

    ''' <summary>Depth (feet) of liquid over the pipe at position Side: 1 takes the downstream level, 2 the upstream level.</summary>
    Public Overrides Function PipeDepthFt(ByVal Side As Integer, Optional ByVal PipeIndex As Integer = -1) As Double
        If PipeIndex >= 0 Then Return MyBase.PipeDepthFt(Side, PipeIndex)
        Dim Level As Double = If(Side = 2, LiquidUpElevationFt, LiquidDownElevationFt)
        Return Level - PipeElevFt(Side, 0, True)
    End Function
End Class
