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

    ''' <summary>K from the equivalent length of the standard table (JctTypeBase.UpdateLossFactorFromLoverD).</summary>
    Public Sub UpdateLossFactor(ByVal DiaType As diaChangeEnum)
        UpdateLossFactorFromLoverD(DiaType, StandardLoverD, EquivLengthLossType, LossValueUser2)
    End Sub
End Class
