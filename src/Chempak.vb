Option Explicit On

''' <summary>
''' The program's access to the Chempak fluid library (stubs/Chempak stands in for it). Property
''' requests go through AFTGetChempakPropertyPT; a request the library cannot answer returns 0
''' with its error code in ErrorFlag, and range errors (ChempakErrorConstants) are counted for
''' the warning that CheckChempakPropertyRange writes after a run.
''' </summary>
Public Class Chempak

    Friend Shared RangeErrorCount As Integer

    ''' <summary>
    ''' Property PropertyIndex (SolveMod.ChempakConstants: 0 pressure, 1 temperature, 2 density,
    ''' 3 enthalpy, ..., 6 viscosity, 7 conductivity) at pressure P and temperature T of the set-up
    ''' fluid. KnownState -1 asks for a saturation value.
    ''' </summary>
    Public Shared Function AFTGetChempakPropertyPT(ByVal PropertyIndex As Integer, ByVal P As Double, ByVal T As Double, ByVal KnownState As Integer,
                                                   ByRef ErrorFlag As Integer, ByRef SpecialFlag As Integer, ByVal SolverUnits As Boolean, ByVal FluidNumber As Integer) As Double
        Dim value As Double = ChempakLibrary.PropertyPT(PropertyIndex, P, T, KnownState, ErrorFlag)
        If ErrorFlag >= SolveMod.ChempakErrorConstants.CP_LOWTEMPERATURE_ERROR AndAlso ErrorFlag <= SolveMod.ChempakErrorConstants.CP_HIGHPRESSURE_ERROR Then
            RangeErrorCount += 1
        End If
        SpecialFlag = SolveMod.ChempakSpecialEnum.NO_SPECIAL
        Return value
    End Function

End Class
