''' <summary>
''' An orifice (type 12): its loss (K or Cd with flow area), the orifice type and, for an exit orifice, the back pressure and temperature.
''' </summary>
Public Class Orifice
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Orifice"
        mvarMaxNumPipes = 2
    End Sub

    Public BackPressure As Single
    Public BackPressureType As Integer
    Public BackPressureUnits As String = ""
    Public BackTemperature As Single
    Public BackTemperatureUnits As String = ""
    Public ExitType As Integer
    Public FlowAreaSolver As Double
    Public FlowAreaUnits As String = ""
    Public OrificeType As Integer
    Public Enum OrificeLossTypeEnum
        lossCd = 0
        lossK = 1
    End Enum
    Public Enum OrificeTypeEnum
        OrificeFixedLoad = 0
    End Enum

End Class
