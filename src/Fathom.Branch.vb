Option Explicit On

Namespace Global.Fathom

    ''' <summary>
    ''' Boundary data of a branch junction (JunctionCommon.JBranch): an optional boundary flow
    ''' entering (positive) or leaving the network at the junction, with its temperature.
    ''' </summary>
    Public Class Branch
        ''' <summary>Boundary flow as entered, in BoundaryFlowUnits.</summary>
        Public BoundaryFlow As Single
        Public BoundaryFlowUnits As String = ""
        ''' <summary>0 volumetric flow (ModBoundaryFlow.BoundaryFlowFlowrate), 1 mass flow.</summary>
        Public BoundaryFlowType As Integer
        ''' <summary>Boundary mass flow in solver units, set from BoundaryFlow before a run.</summary>
        Public BoundaryFlowSolver As Single
        ''' <summary>Steady boundary flow in solver units that relative transient data scale.</summary>
        Public SteadyFlow As Single
        Public BoundaryTemperature As Single
        Public BoundaryTemperatureUnits As String = ""
        Public TransientExists As Boolean

        Public ReadOnly Property IsThereBoundaryFlow As Boolean
            Get
                Return BoundaryFlow <> 0
            End Get
        End Property
    End Class

    ''' <summary>Component type codes counted by NumberOfComponentTypes for the pump models.</summary>
    Public Class ComponentDefinitions
        Public Const pumpcurve As Integer = 17
        Public Const pumpcurvesimple As Integer = 150
    End Class

End Namespace
