''' <summary>
''' Loss coefficients of round tees and wyes in the analytic forms of Idelchik's handbook. q is
''' the flow of the branch over the combined flow, f the area of the branch over the combined
''' area, Angle the angle of the branch in degrees; each coefficient refers to the velocity head
''' of the combined flow.
''' </summary>
Public Module TeeWye_Mod

    Private ReadOnly KsAngles() As Double = {0, 15, 30, 45, 60, 90}
    Private ReadOnly KsValues() As Double = {0, 0.04, 0.16, 0.36, 0.64, 1.0}

    ''' <summary>The coefficient K's of the branch angle (interpolated in the table of angles).</summary>
    Public Function KsPrime(ByVal Angle As Double) As Double
        Angle = Math.Max(0.0#, Math.Min(90.0#, Math.Abs(Angle)))
        For i As Integer = 1 To KsAngles.GetUpperBound(0)
            If Angle <= KsAngles(i) Then Return Interpolate_Y(Angle, KsAngles(i - 1), KsAngles(i), KsValues(i - 1), KsValues(i))
        Next i
        Return KsValues(KsValues.GetUpperBound(0))
    End Function

    ''' <summary>Idelchik's correction A of a converging tee's branch: 1 for f up to 0.35; else 0.9 (1 - q) up to q = 0.4 and 0.55 above.</summary>
    Public Function A_Tee(ByVal q As Double, ByVal f As Double) As Double
        If f <= 0.35 Then Return 1.0#
        Return If(q <= 0.4, 0.9 * (1.0# - q), 0.55)
    End Function

    ''' <summary>Diverging tee, branch: A' [1 + (q/f)² - 2 (q/f) cos α] - K's (q/f)², with A' = 1.</summary>
    Public Function TeeDivergeRoundData(ByVal q As Double, ByVal f As Double, ByVal Angle As Double) As Double
        Dim W As Double = q / f
        Return 1.0# + W ^ 2 - 2.0# * W * Math.Cos(Angle * Math.PI / 180.0#) - KsPrime(Angle) * W ^ 2
    End Function

    ''' <summary>Converging tee, branch: A [1 + (q/f)² - 2 (1 - q)² - 2 (q²/f) cos α].</summary>
    Public Function TeeConvergeBranchRoundData(ByVal q As Double, ByVal f As Double, ByVal Angle As Double) As Double
        Return A_Tee(q, f) * (1.0# + (q / f) ^ 2 - 2.0# * (1.0# - q) ^ 2 - 2.0# * q ^ 2 / f * Math.Cos(Angle * Math.PI / 180.0#))
    End Function

    ''' <summary>Converging tee, straight passage (of the combined area): 1 - (1 - q)² - 2 (q²/f) cos α.</summary>
    Public Function TeeConvergeStraightRoundData(ByVal q As Double, ByVal f As Double, ByVal Angle As Double) As Double
        Return 1.0# - (1.0# - q) ^ 2 - 2.0# * q ^ 2 / f * Math.Cos(Angle * Math.PI / 180.0#)
    End Function

    ''' <summary>
    ''' The branch of a 90 degree tee of equal areas: FlowCase 1 diverging, 2 converging (any other
    ''' value the straight passage of a converging tee).
    ''' </summary>
    Public Function MillerTeeBranchFlow(ByVal FlowCase As Integer, ByVal q As Double) As Double
        Select Case FlowCase
            Case 1 : Return TeeDivergeRoundData(q, 1.0#, 90.0#)
            Case 2 : Return TeeConvergeBranchRoundData(q, 1.0#, 90.0#)
            Case Else : Return TeeConvergeStraightRoundData(q, 1.0#, 90.0#)
        End Select
    End Function

End Module
