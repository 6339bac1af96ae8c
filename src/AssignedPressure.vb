''' <summary>An assigned pressure junction (type 4): the pressure (static or stagnation) and temperature it holds.</summary>
Public Class AssignedPressure
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Assigned Pressure"
        mvarMaxNumPipes = 25
    End Sub

    Public Pressure As Single
    Public PressureSolver As Double
    Public PressureSteady As Double
    Public LastPressure As Double
    Public Stagnation As Integer
    Public Temperature As Single
    Public TemperatureUnits As String = ""
    Public TemperatureSolver As Double

    ''' <summary>The solver's pressure (psia, from its units; as psia where it has none) and temperature (deg. R; the system temperature when none is given) at the start of a run.</summary>
    Public Sub SetupInitialSolverData()
        PressureSolver = If(UnitsExist(PressureUnits), Units_Mod.ConvertPressure(Pressure, PressureUnits, "", -1), Pressure)
        PressureSteady = PressureSolver
        If UnitsExist(TemperatureUnits) Then
            TemperatureSolver = Units_Mod.ConvertTemperature(Temperature, TemperatureUnits, "")
        Else
            TemperatureSolver = Units_Mod.ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "")
        End If
    End Sub

    Public Overrides Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        MyBase.InitializeJctType(JctName, MaxNumPipes, SpcCond)
        BalanceEnergy = True
        JctHasPipeValues = True
    End Sub
End Class
