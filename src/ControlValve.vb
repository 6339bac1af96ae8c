''' <summary>
''' A control valve (type 9): pressure or flow control, its full open loss, opening data (percent open vs Cv and area), override and failure settings.
''' </summary>
Public Class ControlValve
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Control Valve"
        mvarMaxNumPipes = 2
    End Sub

    Public AlwaysControl As Boolean
    Public ClosedType As Integer
    Public ControlType As Integer
    Public ControlUnits As String = ""
    Public ControlValue As Single
    Public CvKvFromTable As Boolean
    Public FailureActionInlet As Integer
    Public FailureActionInletSolver As Integer
    Public FailureActionOutlet As Integer
    Public FailureActionOutletSolver As Integer
    Public FlowControlSolver As Double
    Public FlowControlSteady As Single
    Public FullOpenLoss As Single
    Public FullOpenXt As Single
    Public LastFlow As Double
    Public LastPressure As Double
    Public OpenPctInfo As New RawDataSet
    Public OverrideAtSteady As Boolean
    Public OverrideControlSolver As Double
    Public OverrideFunction As Integer
    Public OverrideStagnation As Boolean
    Public OverrideState As Integer
    Public OverrideType As Integer
    Public PressureControlSolver As Double
    Public PressureControlSteady As Single
    Public PrSet As Double
    Public SolverFailureState As CVFailedCause
    Public Stagnation As Integer
    Public TransientParameter_Cv As Boolean
    Public TransientState As Integer
    Public UseDefaultFailureAction As Boolean
    Public ValveAddedPressure As Double
    Public ValveFailed As Boolean
    Public ValveFailureTime As Double
    Public ValveType As Integer
    Public Enum ControlValveTypeEnum
        BackPressure = 0
        BXControl = 1
        FlowControl = 2
        PressureControl = 3
    End Enum
    Public Enum PressureControlLocationEnum
        LocationAfterJct = 0
    End Enum
    Public Enum ValveTypeEnum
        valvetypeFCV = 0
        valvetypePRV = 1
        valvetypePSV = 2
        valvetypeRUPTUREDISK = 3
    End Enum

    ''' <summary>
    ''' Starts a new review of the valve against the present solution: the failure found before is
    ''' cleared, so that the solver's state check decides it anew; a failure it finds dates from
    ''' ReviewTime (seconds).
    ''' </summary>
    Public Sub ReviewValveCondition(ByVal ReviewTime As Double)
        ValveFailed = False
        SolverFailureState = CVFailedCause.CVFailedNone
        ValveFailureTime = ReviewTime
    End Sub

    ''' <summary>
    ''' K of the fully open valve referred to the inlet pipe: FullOpenLoss is a Cv (gpm/psi^0.5)
    ''' unless LossType says K; K = 891 d^4 / Cv^2 with d in inches. VelFullOpen returns the inlet
    ''' pipe's velocity (ft/s) at its present flow.
    ''' </summary>
    Public Function FullyOpenK(ByVal JctIndex As Integer, ByRef VelFullOpen As Double) As Double
        Dim PipeIndex As Integer = Math.Abs(JctObj(JctIndex).PipeIndex(1))
        If PipeIndex <= 0 Then Return 0
        With PipeObj(PipeIndex)
            Dim D As Double = .IDFeet(diaChangeEnum.diaSolverReduced) * 12
            If .rho > 0 AndAlso .Area > 0 Then VelFullOpen = Math.Abs(.OutputFlowPipe) / .rho / .Area
            If LossType = 1 Then Return FullOpenLoss
            If FullOpenLoss <= 0 Then Return 0
            Return 891.0 * D ^ 4 / FullOpenLoss ^ 2
        End With
    End Function

    ''' <summary>Pressure drop (psid) of the fully open valve at velocity Vel with the K correction KFactor.</summary>
    Public Function GetFullOpenDP(ByVal Vel As Double, ByVal KFactor As Double) As Double
        Dim V As Double
        Dim K As Double = FullyOpenK(ParentJctIndex, V)
        Dim Rho As Double = JctObj(ParentJctIndex).rho
        Return K * KFactor * Rho * Vel * Math.Abs(Vel) / (2 * 32.17404) / 144.0
    End Function

    ''' <summary>Percent open at which the valve's Cv (OpenPctInfo group 1) equals Cv.</summary>
    Public Function GetOpenPctFromCV(ByVal Cv As Double) As Double
        If OpenPctInfo.NumDataPoints < 2 Then Return 100
        Return OpenPctInfo.GetInterpolatedXValueFromY(Cv, 1, False, 0, False)
    End Function

    ''' <summary>Flow area (OpenPctInfo group 2) at the opening that gives Cv.</summary>
    Public Function GetAreaFromCV(ByVal Cv As Double) As Double
        If OpenPctInfo.NumDataPoints < 2 Then Return 0
        Return OpenPctInfo.GetInterpolatedValue(GetOpenPctFromCV(Cv), 2, False, False, 0)
    End Function

    ''' <summary>Copies the override settings into the solver's override value and state.</summary>
    Public Sub SetupOverrideData()
        OverrideControlSolver = If(UnitsExist(ControlUnits), ControlValue * Units_Mod.GetConversionFactor(-1, ControlUnits, ""), ControlValue)
        OverrideState = If(OverrideAtSteady, 1, 0)
    End Sub


End Class
