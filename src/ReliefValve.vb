''' <summary>
''' A relief valve (type 21): crack, overpressure and blowdown settings, the valve type (inline, exit, tank, vacuum breaker), its Cv data and remote sensing.
''' </summary>
Public Class ReliefValve
    Inherits JctTypeBase

    ''' <summary>
    ''' Sets the display name of the junction type and limits it to two connected pipes through the
    ''' inherited mvarMaxNumPipes.
    ''' </summary>
    Public Sub New()
        JctTypeName = "Relief Valve"
        mvarMaxNumPipes = 2
    End Sub

    ''' <summary>
    ''' Entered values are Single, each paired with a units string of the same stem (CrackPressure
    ''' with CrackPressureUnits); every units string starts as empty text, not Nothing, so it can be
    ''' joined or compared without a null check.
    ''' </summary>
    Public API526Designation As String = ""
    Public BackPressure As Single
    Public BackPressureSolver As Double
    Public BackPressureUnits As String = ""
    Public Balanced As Boolean
    Public BlowdownPressure As Single
    Public BlowdownPressureUnits As String = ""
    Public CdADataSource As Integer
    Public ClosingType As Integer
    Public CrackPressure As Single
    Public CrackPressureType As Integer
    Public CrackPressureUnits As String = ""
    Public DPValve As Double
    Public FlowArea As Single
    Public FlowAreaSolver As Double
    Public FlowAreaUnits As String = ""
    Public InternalBalancedRelaxation As Double
    Public MaxCv As Double
    Public MDotSpray As Double
    Public OpenedOnHighPressure As Boolean
    Public OpenedOnLowPressure As Boolean
    Public OpeningType As Integer
    Public OverPressure As Single
    Public OverPressureUnits As String = ""
    Public PrBlowdown As Double
    Public PrBlowdownDiff As Double
    Public PrCrack As Double
    Public PrCrackDiff As Double
    Public PrCrackLow As Double
    Public PrOverpressure As Double
    Public PrOverpressureDiff As Double
    ''' <summary>
    ''' Created with each valve, so every instance holds a Cv data set of its own rather than a
    ''' shared or null one.
    ''' </summary>
    Public RawDataSetCv As New RawDataSet
    Public RemoteLocationType As Integer
    Public RemotePipeNumber As Integer
    Public RemoteSetpointHigh As Single
    Public RemoteSetpointHighUnits As String = ""
    Public RemoteSetpointLow As Single
    Public RemoteSetpointLowUnits As String = ""
    Public RSpray As Double
    Public UseRemoteSensing As Boolean
    Public UseSurgeAnticipation As Boolean
    Public ValveType As Integer
    Public VariableDataType As Integer
    Public Enum PRSVTypeEnum
        PRSV = 0
    End Enum
    Public Enum ReliefValveTypeEnum
        ContinuousVent = 0
    End Enum

    ''' <summary>
    ''' The two closing types; ClosingType is an Integer field, so a closing type held there is its
    ''' number 0 or 1.
    ''' </summary>
    Public Enum reliefValveClosingType
        closingTypeStandard = 0
        closingTypePiston = 1
    End Enum
End Class
