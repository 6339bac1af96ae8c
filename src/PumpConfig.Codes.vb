Option Explicit On

''' <summary>Codes of a pump configuration's settings and a helper of its data parsing.</summary>
Partial Friend Class PumpConfig

    ''' <summary>Curve fit types (CurveFitType, NPSHCurveFitType, EffCurveFitType): 0 none, 1 polynomial, 2 measured data.</summary>
    Friend Enum ePumpCurveFitType
        Polynomial = 1
        MeasuredData = 2
    End Enum

    Friend Enum CurveType
        Polynomial = 1
        RawDataInterp = 2
    End Enum

    ''' <summary>How the impeller of a pump varies between configurations (Pump.ImpellerVariationType).</summary>
    Friend Enum Type
        ImpellerSpeed = 0
        ImpellerRatio = 1
        ImpellerSize = 2
    End Enum

    Friend Enum eFlowType
        Volumetric = 0
        Mass = 1
    End Enum

    Friend Enum ePressureType
        Gauge = 0
        AbsolutePressure = 1
    End Enum

    ''' <summary>Pump.PowerType: 0 efficiency data (hydraulic), 1 power data given by the user (brake).</summary>
    Friend Enum ePowerType
        Brake = 1
        Hydraulic = 0
    End Enum

    ''' <summary>True when Values holds a nonzero element from StartIndex to EndIndex (-1: to the upper bound).</summary>
    Friend Function NonZeroElementsExist(ByVal Values() As Single, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As Boolean
        If Values Is Nothing Then Return False
        If EndIndex < 0 OrElse EndIndex > Values.GetUpperBound(0) Then EndIndex = Values.GetUpperBound(0)
        For i As Integer = Math.Max(StartIndex, 0) To EndIndex
            If Values(i) <> 0 Then Return True
        Next
        Return False
    End Function

End Class
