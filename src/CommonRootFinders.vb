''' <summary>Root finders driven by the caller, who evaluates the function at the points asked for.</summary>
Public Class CommonRootFinders

    Public Enum RootFinderErrorEnum
        RS_ERR_NONE
        RS_ERR_ROOT_NOT_FOUND
        RS_ERR_MAX_EVAL
    End Enum

    ''' <summary>
    ''' Brent's method for f(x) = Target. The caller loops: x = GetNextEvaluation, then
    ''' AddEvaluation(x, f(x)) (or AddErroredEvaluation(x) when f fails), until IterationComplete.
    ''' First NumScanPoints points between XLow and XHigh (spaced by ratio when the range spans
    ''' more than two decades) are scanned for a change of sign; with ExpandBracket the scan goes
    ''' on outward to XLowerLimit and XUpperLimit. Brent's iteration then narrows the bracket
    ''' until |f - Target| &lt;= FunctionTolerance or the bracket is within Accuracy (relative).
    ''' When complete, GetNextEvaluation gives the root found.
    ''' </summary>
    Public Class Brent

        Private Enum PhaseEnum
            Scan
            Solve
            Done
        End Enum

        Private ReadOnly Target, FunctionTolerance, Accuracy As Double
        Private ReadOnly MaxEvaluations As Integer
        Private ReadOnly ScanPoints As New Queue(Of Double)
        Private ReadOnly ExpandBracket As Boolean
        Private ReadOnly XLowerLimit, XUpperLimit As Double
        Private ScanLow, ScanHigh As Double
        Private Phase As PhaseEnum = PhaseEnum.Scan
        Private ErrorCode As RootFinderErrorEnum = RootFinderErrorEnum.RS_ERR_NONE
        Private NumEvaluations As Integer
        Private NextX As Double
        Private HavePrevious As Boolean
        Private PrevX, PrevG As Double
        Private A, B, C, FA, FB, FC, D, E As Double

        Public Sub New(ByVal Target As Double, ByVal FunctionTolerance As Double, ByVal XLow As Double, ByVal XLowerLimit As Double,
                       ByVal XHigh As Double, ByVal MaxEvaluations As Integer, ByVal Accuracy As Double, ByVal ExpandBracket As Boolean,
                       ByVal NumScanPoints As Integer, ByVal XUpperLimit As Double)
            Me.Target = Target
            Me.FunctionTolerance = FunctionTolerance
            Me.MaxEvaluations = MaxEvaluations
            Me.Accuracy = Accuracy
            Me.ExpandBracket = ExpandBracket
            Me.XLowerLimit = XLowerLimit
            Me.XUpperLimit = XUpperLimit
            ScanLow = XLow : ScanHigh = XHigh
            NumScanPoints = Math.Max(NumScanPoints, 2)
            Dim ByRatio As Boolean = XLow > 0 AndAlso XHigh / XLow > 100.0#
            For i As Integer = 0 To NumScanPoints - 1
                Dim F As Double = i / (NumScanPoints - 1)
                ScanPoints.Enqueue(If(ByRatio, XLow * (XHigh / XLow) ^ F, XLow + (XHigh - XLow) * F))
            Next i
            NextX = ScanPoints.Dequeue
        End Sub

        Public Function GetNextEvaluation(Optional ByVal Restart As Boolean = False) As Double
            Return NextX
        End Function

        Public Sub AddEvaluation(ByVal X As Double, ByVal Value As Double)
            NumEvaluations += 1
            Dim G As Double = Value - Target
            If Phase = PhaseEnum.Scan Then
                If Math.Abs(G) <= FunctionTolerance Then
                    NextX = X
                    Finish(RootFinderErrorEnum.RS_ERR_NONE)
                ElseIf HavePrevious AndAlso Math.Sign(G) <> Math.Sign(PrevG) Then
                    A = PrevX : FA = PrevG : B = X : FB = G
                    C = B : FC = FB
                    Phase = PhaseEnum.Solve
                    Advance()
                Else
                    HavePrevious = True : PrevX = X : PrevG = G
                    NextScanPoint()
                End If
            ElseIf Phase = PhaseEnum.Solve Then
                FB = G
                Advance()
            End If
            If Phase <> PhaseEnum.Done AndAlso NumEvaluations >= MaxEvaluations Then Finish(RootFinderErrorEnum.RS_ERR_MAX_EVAL)
        End Sub

        ''' <summary>A point where the function could not be evaluated: skipped while scanning, bisected while solving.</summary>
        Public Sub AddErroredEvaluation(ByVal X As Double)
            NumEvaluations += 1
            If Phase = PhaseEnum.Scan Then
                NextScanPoint()
            ElseIf Phase = PhaseEnum.Solve Then
                NextX = (X + A) / 2.0#
            End If
            If Phase <> PhaseEnum.Done AndAlso NumEvaluations >= MaxEvaluations Then Finish(RootFinderErrorEnum.RS_ERR_MAX_EVAL)
        End Sub

        Public Function IterationComplete(ByRef ErrorCode As RootFinderErrorEnum) As Boolean
            ErrorCode = Me.ErrorCode
            Return Phase = PhaseEnum.Done
        End Function

        Private Sub Finish(ByVal Code As RootFinderErrorEnum)
            ErrorCode = Code
            Phase = PhaseEnum.Done
        End Sub

        Private Sub NextScanPoint()
            If ScanPoints.Count = 0 AndAlso ExpandBracket Then
                ' Widen the scan by doubling the range outward, within the limits.
                If ScanLow > XLowerLimit Then
                    ScanLow = Math.Max(XLowerLimit, ScanLow - (ScanHigh - ScanLow))
                    ScanPoints.Enqueue(ScanLow)
                    HavePrevious = False
                ElseIf ScanHigh < XUpperLimit Then
                    ScanHigh = Math.Min(XUpperLimit, ScanHigh + (ScanHigh - ScanLow))
                    ScanPoints.Enqueue(ScanHigh)
                End If
            End If
            If ScanPoints.Count = 0 Then
                Finish(RootFinderErrorEnum.RS_ERR_ROOT_NOT_FOUND)
            Else
                NextX = ScanPoints.Dequeue
            End If
        End Sub

        ''' <summary>One step of Brent's method from the bracket [B, C] after FB is known; sets NextX.</summary>
        Private Sub Advance()
            If Math.Sign(FB) = Math.Sign(FC) AndAlso FB <> 0 Then
                C = A : FC = FA : D = B - A : E = D
            End If
            If Math.Abs(FC) < Math.Abs(FB) Then
                A = B : B = C : C = A
                FA = FB : FB = FC : FC = FA
            End If
            Dim Tol As Double = 2.0# * 0.0000000000000003 * Math.Abs(B) + 0.5 * Accuracy * Math.Max(Math.Abs(B), 1.0#)
            Dim XM As Double = 0.5 * (C - B)
            If Math.Abs(XM) <= Tol OrElse Math.Abs(FB) <= FunctionTolerance Then
                NextX = B
                Finish(RootFinderErrorEnum.RS_ERR_NONE)
                Exit Sub
            End If
            If Math.Abs(E) >= Tol AndAlso Math.Abs(FA) > Math.Abs(FB) Then
                ' Inverse quadratic interpolation, or the secant step when only two points differ.
                Dim S As Double = FB / FA
                Dim P, Q As Double
                If A = C Then
                    P = 2.0# * XM * S : Q = 1.0# - S
                Else
                    Dim QQ As Double = FA / FC, R As Double = FB / FC
                    P = S * (2.0# * XM * QQ * (QQ - R) - (B - A) * (R - 1.0#))
                    Q = (QQ - 1.0#) * (R - 1.0#) * (S - 1.0#)
                End If
                If P > 0 Then Q = -Q
                P = Math.Abs(P)
                If 2.0# * P < Math.Min(3.0# * XM * Q - Math.Abs(Tol * Q), Math.Abs(E * Q)) Then
                    E = D : D = P / Q
                Else
                    D = XM : E = D
                End If
            Else
                D = XM : E = D
            End If
            A = B : FA = FB
            B += If(Math.Abs(D) > Tol, D, If(XM >= 0, Tol, -Tol))
            NextX = B
        End Sub

    End Class

End Class
