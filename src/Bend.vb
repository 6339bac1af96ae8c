''' <summary>
''' A bend or elbow (type 6): angle, radius ratio, equivalent length and 3-K data.
''' </summary>
Public Class Bend
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Bend"
        mvarMaxNumPipes = 2
    End Sub

    Public Angle As Single
    Public Darby3KLossType As Integer
    Public ElbowType As Integer
    Public EquivLengthLossType As Integer
    Public LossValueUser2 As Single
    Public R_D As Single

    ''' <summary>Standard L/D by EquivLengthLossType: standard 90, long radius 90, 45, close return 180.</summary>
    Private Shared ReadOnly StandardLoverD() As Single = {30, 20, 16, 50}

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
