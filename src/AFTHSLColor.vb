''' <summary>
''' A colour given by hue, saturation and luminosity on the 0 to 240 scale of the colour dialog. It
''' converts to a Color wherever one is needed.
''' </summary>
Public Class AFTHSLColor

    Public Property Hue As Double
    Public Property Saturation As Double
    Public Property Luminosity As Double

    Public Sub New(ByVal Hue As Double, ByVal Saturation As Double, ByVal Luminosity As Double)
        Me.Hue = Hue
        Me.Saturation = Saturation
        Me.Luminosity = Luminosity
    End Sub

    ''' <summary>
    ''' The RGB colour; the hue wraps round past 240.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal HSL As AFTHSLColor) As Color
        Dim h As Double = (((HSL.Hue Mod 240) + 240) Mod 240) / 240
        Dim s As Double = Math.Max(0, Math.Min(240, HSL.Saturation)) / 240
        Dim l As Double = Math.Max(0, Math.Min(240, HSL.Luminosity)) / 240
        If s = 0 Then Return Color.FromArgb(CInt(l * 255), CInt(l * 255), CInt(l * 255))
        Dim q As Double = If(l < 0.5, l * (1 + s), l + s - l * s)
        Dim p As Double = 2 * l - q
        Return Color.FromArgb(Channel(p, q, h + 1 / 3), Channel(p, q, h), Channel(p, q, h - 1 / 3))
    End Operator

    Private Shared Function Channel(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Integer
        If t < 0 Then t += 1
        If t > 1 Then t -= 1
        Dim v As Double
        If t < 1 / 6 Then
            v = p + (q - p) * 6 * t
        ElseIf t < 1 / 2 Then
            v = q
        ElseIf t < 2 / 3 Then
            v = p + (q - p) * (2 / 3 - t) * 6
        Else
            v = p
        End If
        Return CInt(Math.Round(Math.Max(0, Math.Min(1, v)) * 255))
    End Function

End Class
