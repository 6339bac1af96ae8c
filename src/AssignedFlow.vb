''' <summary>
''' An assigned flow junction (type 3): the flow it supplies or takes (Position: inlet or outlet), its temperature and slurry multiplier.
''' </summary>
Public Class AssignedFlow
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Assigned Flow"
        mvarMaxNumPipes = 1
    End Sub

    Public Flow As Single
    Public FlowSolver As Double
    Public Position As Integer
    Public SlurryFlowMultiplier As Single = 1
    Public SteadyFlow As Double
    Public Temperature As Single
    Public TemperatureSolver As Double
    Public TemperatureUnits As String = ""
    Public UseReferencePressure As Boolean
    Public Enum JunctionPositionEnum
        positionInlet = 0
        positionOutlet = 1
    End Enum

End Class
