''' <summary>
''' A jet pump (type 18): supply pressure and the pressure ratios at zero and maximum flow ratio.
''' </summary>
Public Class JetPump
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Jet Pump"
        mvarMaxNumPipes = 3
    End Sub

    Public JetPumpSupplyPressure As Single
    Public MaxFlowRatio As Single
    Public PRatioMaxFlowRatio As Single
    Public PRatioZeroFlowRatio As Single
    Public SupplyFlow As Single
    Public SupplyFlowType As Integer
    Public SupplyFlowUnits As String = ""
    Public SupplyPressure As Single
    Public SupplyPressureType As Integer
    Public SupplyPressureUnits As String = ""
    Public SupplyTemperature As Single
    Public SupplyTemperatureUnits As String = ""

End Class
