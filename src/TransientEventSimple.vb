''' <summary>How the conditions of a multi-condition event combine.</summary>
Public Enum TransientEventOperatorEnum
    opAND = 0
    opOR = 1
    opNOT = 2
End Enum

''' <summary>
''' A single transient event condition: a parameter (time, pressure, flow ... at a pipe end or
''' a junction), a comparison and the value it is compared with, in solver units.
''' </summary>
Public Class TransientEventSimple
    Public Class EventData
        Public EventParameter As Integer
        Public EventOperator As Integer
        Public EventValue As Single
        Public EventValueUnits As String = ""
        Public EventValueSolver As Double?
        Public EventFirstObjectIndex As Integer
        Public EventFirstLocation As Integer?
        Public EventSecondObjectIndex As Integer
        Public EventSecondLocation As Integer?
    End Class

    Public Name As String = ""
    Public Data As New EventData

    ''' <summary>Converts the event value to solver units ("" target units are the solver's).</summary>
    Public Sub SetupSolverValue()
        With Data
            .EventValueSolver = If(UnitsExist(.EventValueUnits), .EventValue * Units_Mod.GetConversionFactor(-1, .EventValueUnits, ""), .EventValue)
        End With
    End Sub
End Class
