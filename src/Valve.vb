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


    ''' <summary>Equivalent length L/D (group 2) and the 3-K constant (group 3) of the fitting.</summary>
    Public Property LossValue2(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Return mvarLossValue(1)
        End Get
        Set(ByVal value As Single)
            mvarLossValue(1) = value
        End Set
    End Property
    Public Property LossValue3(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Return mvarLossValue(2)
        End Get
        Set(ByVal value As Single)
            mvarLossValue(2) = value
        End Set
    End Property

    ''' <summary>Diameter (inches) of the junction's first pipe, for the friction-factor based losses.</summary>
    Private Function FirstPipeDiameterInches(ByVal DiaType As diaChangeEnum) As Double
        If ParentJctIndex <= 0 OrElse ParentJctIndex > MaxJctIndex Then Return 0
        Dim P As Integer = Math.Abs(JctObj(ParentJctIndex).PipeIndex(1))
        If P <= 0 OrElse P > MaxPipeIndex Then Return 0
        Return PipeObj(P).IDFeet(DiaType) * 12
    End Function

    ''' <summary>
    ''' Recomputes K from the equivalent length: L/D from the standard table for
    ''' EquivLengthLossType (or the user's LossValueUser2), times the fully turbulent friction
    ''' factor of the first pipe's diameter.
    ''' </summary>
    Public Sub UpdateLossFactor(ByVal DiaType As diaChangeEnum)
        Dim LD As Single = LossValueUser2
        If EquivLengthLossType >= 0 AndAlso EquivLengthLossType <= StandardLoverD.GetUpperBound(0) AndAlso LD <= 0 Then LD = StandardLoverD(EquivLengthLossType)
        LossValue2 = LD
        Dim D As Double = FirstPipeDiameterInches(DiaType)
        If D > 0 AndAlso LD > 0 Then LossValue = CSng(FittingLossItem.f_t(D) * LD)
    End Sub
End Class
