Option Strict On
Option Explicit On

''' <summary>Real roots of polynomials used by the solver's loss models.</summary>
Public Module PolynomialRoot_Mod

    ''' <summary>
    ''' Real roots of A*x^3 + B*x^2 + C*x + D = 0. NumRoots is 1 or 3 (a double root is
    ''' counted twice); with three real roots X1 &lt;= X2 &lt;= X3. With A = 0 the quadratic
    ''' (or linear) equation is solved instead.
    ''' </summary>
    Public Sub CUBIC(ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal D As Double,
                     ByRef X1 As Double, ByRef X2 As Double, ByRef X3 As Double, ByRef NumRoots As Integer)
        X1 = 0 : X2 = 0 : X3 = 0 : NumRoots = 0
        If A = 0 Then
            If B = 0 Then
                If C <> 0 Then X1 = -D / C : NumRoots = 1
                Exit Sub
            End If
            Dim disc As Double = C * C - 4 * B * D
            If disc < 0 Then Exit Sub
            Dim r1 As Double = (-C - Math.Sqrt(disc)) / (2 * B)
            Dim r2 As Double = (-C + Math.Sqrt(disc)) / (2 * B)
            X1 = Math.Min(r1, r2) : X2 = Math.Max(r1, r2) : NumRoots = 2
            Exit Sub
        End If
        Dim a1 As Double = B / A, a2 As Double = C / A, a3 As Double = D / A
        Dim Q As Double = (a1 * a1 - 3 * a2) / 9
        Dim R As Double = (2 * a1 * a1 * a1 - 9 * a1 * a2 + 27 * a3) / 54
        If R * R < Q * Q * Q Then
            Dim theta As Double = Math.Acos(R / Math.Sqrt(Q * Q * Q))
            Dim s As Double = -2 * Math.Sqrt(Q)
            Dim roots(2) As Double
            roots(0) = s * Math.Cos(theta / 3) - a1 / 3
            roots(1) = s * Math.Cos((theta + 2 * Math.PI) / 3) - a1 / 3
            roots(2) = s * Math.Cos((theta - 2 * Math.PI) / 3) - a1 / 3
            Array.Sort(roots)
            X1 = roots(0) : X2 = roots(1) : X3 = roots(2) : NumRoots = 3
        Else
            Dim AA As Double = -Math.Sign(R) * Math.Pow(Math.Abs(R) + Math.Sqrt(R * R - Q * Q * Q), 1.0 / 3.0)
            Dim BB As Double = If(AA = 0, 0.0, Q / AA)
            X1 = (AA + BB) - a1 / 3
            NumRoots = 1
        End If
    End Sub

End Module
