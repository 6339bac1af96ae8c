''' <summary>
''' A three-way valve (type 27): the inline (1) and diverting (2) paths' Cv, Kv and K in the solver and the opening data that give them.
''' </summary>
Public Class ThreeWayValve
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Three-Way Valve"
        mvarMaxNumPipes = 3
    End Sub

    Public Cv1Solver As Double
    Public Cv2Solver As Double
    Public K1Solver As Double
    Public K2Solver As Double
    Public Kv1Solver As Double
    Public Kv2Solver As Double
    Public OpenPctInfo As New RawDataSet
    Public OutputMassFlowAcc1 As Double
    Public OutputMassFlowAcc2 As Double
    Public OutputVolFlowAcc1 As Double
    Public OutputVolFlowAcc2 As Double

    ''' <summary>Percent open at which the Cv of group CvGroup (1 inline, 3 diverting) equals Cv.</summary>
    Public Function GetOpenPctFromCV(ByVal Cv As Double, ByVal CvGroup As Integer) As Double
        If OpenPctInfo.NumDataPoints < 2 Then Return 100
        Return OpenPctInfo.GetInterpolatedXValueFromY(Cv, CvGroup, False, 0, False)
    End Function
    ''' <summary>Flow area (group AreaGroup) at the opening where group CvGroup gives Cv.</summary>
    Public Function GetAreaFromCV(ByVal Cv As Double, ByVal CvGroup As Integer, ByVal AreaGroup As Integer) As Double
        If OpenPctInfo.NumDataPoints < 2 Then Return 0
        Return OpenPctInfo.GetInterpolatedValue(GetOpenPctFromCV(Cv, CvGroup), AreaGroup, False, False, 0)
    End Function

    ''' <summary>
    ''' Sets the solver's Cv, Kv and K of both paths for the opening OpenPct (percent): Cv from
    ''' OpenPctInfo groups 1 and 3, Kv = Cv / 1.156, K = 891 d^4 / Cv^2 on the inlet pipe.
    ''' </summary>
    Public Sub SetSolverLossValue(ByVal OpenPct As Double)
        Cv1Solver = Math.Max(0, OpenPctInfo.GetInterpolatedValue(OpenPct, 1, False, False, 0))
        Cv2Solver = Math.Max(0, OpenPctInfo.GetInterpolatedValue(OpenPct, 3, False, False, 0))
        Kv1Solver = Cv1Solver / 1.156
        Kv2Solver = Cv2Solver / 1.156
        Dim D As Double = 0
        If ParentJctIndex > 0 AndAlso ParentJctIndex <= MaxJctIndex Then
            Dim P As Integer = Math.Abs(JctObj(ParentJctIndex).PipeIndex(1))
            If P > 0 AndAlso P <= MaxPipeIndex Then D = PipeObj(P).IDFeet(diaChangeEnum.diaSolverReduced) * 12
        End If
        K1Solver = If(Cv1Solver > 0, 891.0 * D ^ 4 / Cv1Solver ^ 2, 1.0E+30)
        K2Solver = If(Cv2Solver > 0, 891.0 * D ^ 4 / Cv2Solver ^ 2, 1.0E+30)
    End Sub

End Class
