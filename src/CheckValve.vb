''' <summary>
''' A check valve (type 10): its open loss, the closing flow or pressure, and the disk data of the swing-check and translating-disk inertia models.
''' </summary>
Public Class CheckValve
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Check Valve"
        mvarMaxNumPipes = 2
    End Sub

    Public CloseFlowrateSolver As Double
    Public DeltaPressureSolver As Double
    Public DiskAreaFt2 As Double
    Public DiskWeightLbf As Double
    Public FullCloseLengthFt As Double
    Public LastKv As Double
    Public LengthToCGFt As Double
    Public LossValueUser As Single
    Public SpringConstant As Single
    Public SteadyCV As Double
    Public SteadyKv As Double
    Public SteadyTheta As Double
    Public SteadyXPos As Double
    Public SwingCheckValveClosedOnTorque As Boolean
    Public ThetaMax As Single
    Public ThetaMin As Single
    Public ThetaS As Single
    Public TransCheckValveClosedOnForce As Boolean
    Public ValveInertiaModel As Integer
    Public ValveOrientationAngle As Single
    Public ZeroForceLengthFt As Double

    ''' <summary>How the disk's inertia is modelled (ValveInertiaModel).</summary>
    Public Enum checkvalveInertiaType
        NoInertia = 0
        SwingCheck = 1
        TranslatingDisk = 2
    End Enum

    ''' <summary>Cv of the disk by angle (degrees) for a swing check and by lift (feet) for a translating disk.</summary>
    Public CvVsThetaData As New RawDataSet
    Public CvVsLengthData As New RawDataSet

    ''' <summary>Slope b and intercept m of the Cv line (Cv = b x + m) on the data segment that holds X.</summary>
    Private Shared Sub LineConstants(ByVal Data As RawDataSet, ByVal X As Double, ByRef m As Double, ByRef b As Double)
        Dim N As Integer = Data.NumDataPoints
        If N < 2 Then
            b = 0 : m = If(N = 1, Data.YValue(1, 1), 0)
            Exit Sub
        End If
        Dim i As Integer = 1
        While i < N - 1 AndAlso Data.XValue(i + 1) < X : i += 1 : End While
        Dim X1 As Double = Data.XValue(i), X2 As Double = Data.XValue(i + 1)
        Dim Y1 As Double = Data.YValue(i, 1), Y2 As Double = Data.YValue(i + 1, 1)
        b = If(X2 <> X1, (Y2 - Y1) / (X2 - X1), 0)
        m = Y1 - b * X1
    End Sub

    Public Sub GetCvThetaLineConstants(ByVal JctIndex As Integer, ByVal Theta As Double, ByRef mIndep As Double, ByRef bIndep As Double)
        LineConstants(CvVsThetaData, Theta, mIndep, bIndep)
    End Sub
    Public Sub GetCvLengthLineConstants(ByVal JctIndex As Integer, ByVal XPos As Double, ByRef mIndep As Double, ByRef bIndep As Double)
        LineConstants(CvVsLengthData, XPos, mIndep, bIndep)
    End Sub

End Class
