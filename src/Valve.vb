''' <summary>
''' A valve (type 8): its loss (K, Cv, Kv, equivalent length or library fitting), exit and back pressure data and opening data.
''' </summary>
Public Class Valve
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Valve"
        mvarMaxNumPipes = 2
    End Sub

    Public AddLossID As Integer
    Public AddLossIndex As Integer
    Public BackPressure As Single
    Public BackPressureType As Integer
    Public BackPressureUnits As String = ""
    Public BackTemperature As Single
    Public BackTemperatureUnits As String = ""
    Public Darby3KLossType As Integer
    Public EquivLengthLossType As Integer
    Public ExitType As Integer
    Public LastKv As Double
    Public LossValueUser2 As Single
    Public OpenPctInfo As New RawDataSet
    Public SteadyCv As Double
    Public SteadyK As Double
    Public SteadyKv As Double
    Public ValveSource As Integer

    ''' <summary>Standard L/D by EquivLengthLossType: gate, globe, angle, ball, butterfly, plug, swing check, lift check.</summary>
    Private Shared ReadOnly StandardLoverD() As Single = {8, 340, 150, 3, 45, 18, 100, 600}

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


    ''' <summary>K from the equivalent length of the standard table (JctTypeBase.UpdateLossFactorFromLoverD).</summary>
    Public Sub UpdateLossFactor(ByVal DiaType As diaChangeEnum)
        UpdateLossFactorFromLoverD(DiaType, StandardLoverD, EquivLengthLossType, LossValueUser2)
    End Sub
End Class
