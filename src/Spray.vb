''' <summary>
''' A spray discharge (type 16): its CdA or K-fire (sprinkler) loss and the exit pressure and temperature it discharges to.
''' </summary>
Public Class Spray
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Spray Discharge"
        mvarMaxNumPipes = 1
    End Sub

    Public CdASolver As Double
    Public ExitFlowrate As Double
    Public ExitPressure As Single
    Public ExitPressureSolver As Double
    Public ExitPressureType As Integer
    Public ExitPressureUnits As String = ""
    Public ExitTemperature As Single
    Public ExitTemperatureUnits As String = ""
    Public FlowAreaUnits As String = ""
    Public KFireFactor As Single
    Public KFireSolver As Double
    Public LastCdA As Double
    Public RSpray As Double
    Public SpargerHolesSolver As Double
    Public SprayCdA As Single
    Public SprinklerCdA As Single
    Public SteadyCdA As Double
    Public SteadyKFire As Double
    Public Enum SprayLossTypeEnum
        lossCdA = 0
        Sprinkler = 1
    End Enum

End Class
