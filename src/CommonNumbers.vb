Imports System.Globalization

''' <summary>
''' Number conversions and small numeric helpers. Numbers in the model file are written with a
''' point as decimal symbol whatever the Windows settings (CDecimalWrite) and read back through
''' CDecimalRead; numbers typed by the user follow the Windows settings.
''' </summary>
Public Module CommonNumbers

    ''' <summary>The decimal symbol of the Windows settings.</summary>
    Public Function GetDecimalSymbol() As String
        Return CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    End Function

    ''' <summary>A number written with the local decimal symbol, made ready for the file (point).</summary>
    Public Function CDecimalWrite(ByVal NumberString As String) As String
        If GetDecimalSymbol() = "." Then Return NumberString
        Return NumberString.Replace(GetDecimalSymbol, ".")
    End Function

    ''' <summary>A number read from the file (point), given the local decimal symbol.</summary>
    Public Function CDecimalRead(ByVal NumberString As String) As String
        If GetDecimalSymbol() = "." Then Return NumberString
        Return NumberString.Replace(".", GetDecimalSymbol)
    End Function

    ''' <summary>
    ''' A value as a Double. FileValue: the text comes from a file and uses a point. Text that is
    ''' no number gives 0 (with a message when ShowErrors).
    ''' </summary>
    Public Function CDouble(ByVal Value As Object, Optional ByVal FileValue As Boolean = False, Optional ByVal ShowErrors As Boolean = False) As Double
        If Value Is Nothing OrElse TypeOf Value Is DBNull Then Return 0.0#
        If Not TypeOf Value Is String Then
            If TypeOf Value Is Boolean Then Return If(CBool(Value), -1.0#, 0.0#)
            Return Convert.ToDouble(Value)
        End If
        Dim Text As String = CStr(Value).Trim
        If Text = "" Then Return 0.0#
        If FileValue Then Text = CDecimalRead(Text)
        Dim Result As Double
        If Double.TryParse(Text, NumberStyles.Float, CultureInfo.CurrentCulture, Result) Then Return Result
        If Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, Result) Then Return Result
        If ShowErrors Then CautionBox("""" & Text & """ is not a number.")
        Return Val(Text)
    End Function

    Public Function CSingle(ByVal Value As Object, Optional ByVal FileValue As Boolean = False, Optional ByVal ShowErrors As Boolean = False) As Single
        Return CSng(CDouble(Value, FileValue, ShowErrors))
    End Function

    Public Function CInteger(ByVal Value As Object, Optional ByVal ShowErrors As Boolean = False) As Integer
        Return CInt(Math.Round(CDouble(Value, False, ShowErrors)))
    End Function

    Public Function CLong(ByVal Value As Object, Optional ByVal ShowErrors As Boolean = False) As Long
        Return CLng(Math.Round(CDouble(Value, False, ShowErrors)))
    End Function

    ''' <summary>A Boolean from the file: True/False, Yes/No or a number (nonzero is True).</summary>
    Public Function CBoolean(ByVal Value As Object) As Boolean
        If Value Is Nothing Then Return False
        If TypeOf Value Is Boolean Then Return CBool(Value)
        Dim Text As String = CStr(Value).Trim
        Select Case Text.ToUpperInvariant
            Case "", "FALSE", "NO", "F", "N" : Return False
            Case "TRUE", "YES", "T", "Y" : Return True
        End Select
        Return CDouble(Text, True) <> 0
    End Function

    ''' <summary>A Boolean for the file, read back by CBoolean.</summary>
    Public Function CBooleanWrite(ByVal Value As Boolean) As String
        Return If(Value, "True", "False")
    End Function

    Public Sub CautionBox(ByVal Message As String)
        ShowMessage(Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Public Sub Incr(ByRef Value As Integer)
        Value += 1
    End Sub

    Public Sub SwapIntegers(ByRef A As Integer, ByRef B As Integer)
        Dim T As Integer = A : A = B : B = T
    End Sub

    Public Sub SwapSingle(ByRef A As Single, ByRef B As Single)
        Dim T As Single = A : A = B : B = T
    End Sub

    Public Function Avg_D(ByVal A As Double, ByVal B As Double) As Double
        Return (A + B) / 2.0#
    End Function

    Public Function Avg_S(ByVal A As Single, ByVal B As Single) As Single
        Return (A + B) / 2.0!
    End Function

    Public Function Maximum(ByVal A As Integer, ByVal B As Integer) As Integer
        Return If(A > B, A, B)
    End Function

    Public Function Maximum(ByVal A As Single, ByVal B As Single) As Single
        Return If(A > B, A, B)
    End Function

    Public Function Maximum(ByVal A As Double, ByVal B As Double) As Double
        Return If(A > B, A, B)
    End Function

    Public Function Minimum(ByVal A As Integer, ByVal B As Integer) As Integer
        Return If(A < B, A, B)
    End Function

    Public Function Minimum(ByVal A As Single, ByVal B As Single) As Single
        Return If(A < B, A, B)
    End Function

    Public Function Minimum(ByVal A As Double, ByVal B As Double) As Double
        Return If(A < B, A, B)
    End Function

    ''' <summary>1 or -1 by the sign of Value; 0 gives 0, or 1 when ZeroIsPositive.</summary>
    Public Function Sign(ByVal Value As Double, Optional ByVal ZeroIsPositive As Boolean = False) As Integer
        If Value > 0 Then Return 1
        If Value < 0 Then Return -1
        Return If(ZeroIsPositive, 1, 0)
    End Function

    Public Function Sqrt(ByVal Value As Double) As Double
        Return Math.Sqrt(Value)
    End Function

    ''' <summary>The whole number nearest to Value, or Value cut down to a whole number.</summary>
    Public Function NearLong(ByVal Value As Double, Optional ByVal RoundToNearest As Boolean = True) As Integer
        If RoundToNearest Then Return CInt(Math.Round(Value))
        ' The small allowance keeps 10.9999999 from becoming 10.
        Return CInt(Math.Floor(Value + 0.000001))
    End Function

    ''' <summary>True when A and B agree to the fraction Closeness (0.99999 = five digits).</summary>
    Public Function NearRealNumbers(ByVal A As Double, ByVal B As Double, Optional ByVal Closeness As Double = 0.99999) As Boolean
        If A = B Then Return True
        If Math.Sign(A) <> Math.Sign(B) Then Return False
        Return Math.Min(Math.Abs(A), Math.Abs(B)) / Math.Max(Math.Abs(A), Math.Abs(B)) >= Closeness
    End Function

    ''' <summary>Y at X on the straight line through (X1, Y1) and (X2, Y2).</summary>
    Public Function Interpolate_Y(ByVal X As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal Y1 As Double, ByVal Y2 As Double) As Double
        If X2 = X1 Then Return Y1
        Return Y1 + (X - X1) * (Y2 - Y1) / (X2 - X1)
    End Function

    ''' <summary>Slope and intercept of the line Y = Slope * X + Intercept through two points.</summary>
    Public Sub GetStraightLineEqn(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double,
                                  ByRef Slope As Double, ByRef Intercept As Double)
        Slope = If(X2 = X1, 0.0#, (Y2 - Y1) / (X2 - X1))
        Intercept = Y1 - Slope * X1
    End Sub

    ''' <summary>
    ''' Least-squares polynomial Y = C(0) + C(1) X + ... + C(Degree) X^Degree through the points
    ''' 1 to NumPoints of X and Y.
    ''' </summary>
    Public Sub PolynomialCurveFitD(ByVal X() As Double, ByVal Y() As Double, ByVal NumPoints As Integer, ByVal Degree As Integer, ByRef C() As Double)
        Dim N As Integer = Degree + 1
        Dim A(N - 1, N) As Double
        For i As Integer = 1 To NumPoints
            For r As Integer = 0 To Degree
                For k As Integer = 0 To Degree
                    A(r, k) += X(i) ^ (r + k)
                Next k
                A(r, N) += Y(i) * X(i) ^ r
            Next r
        Next i
        ' Gaussian elimination with partial pivoting on the normal equations.
        For p As Integer = 0 To N - 1
            Dim Best As Integer = p
            For r As Integer = p + 1 To N - 1
                If Math.Abs(A(r, p)) > Math.Abs(A(Best, p)) Then Best = r
            Next r
            For k As Integer = 0 To N
                Dim T As Double = A(p, k) : A(p, k) = A(Best, k) : A(Best, k) = T
            Next k
            For r As Integer = p + 1 To N - 1
                Dim F As Double = If(A(p, p) = 0, 0.0#, A(r, p) / A(p, p))
                For k As Integer = p To N
                    A(r, k) -= F * A(p, k)
                Next k
            Next r
        Next p
        If C Is Nothing OrElse C.GetUpperBound(0) < Degree Then ReDim Preserve C(Degree)
        For r As Integer = N - 1 To 0 Step -1
            Dim S As Double = A(r, N)
            For k As Integer = r + 1 To N - 1
                S -= A(r, k) * C(k)
            Next k
            C(r) = If(A(r, r) = 0, 0.0#, S / A(r, r))
        Next r
    End Sub

    ''' <summary>
    ''' The smallest positive flow where the pump curve C(0) + C(1) Q + ... (NumCoeffs terms)
    ''' falls to zero head; 0 when the curve has no such point.
    ''' </summary>
    Public Function FindPumpCurveZero(ByVal C() As Single, ByVal NumCoeffs As Integer) As Double
        Dim Head = Function(Q As Double) As Double
                       Dim H As Double = 0.0#
                       For i As Integer = NumCoeffs - 1 To 0 Step -1
                           H = H * Q + C(i)
                       Next i
                       Return H
                   End Function
        If Head(0.0#) <= 0 Then Return 0.0#
        Dim Hi As Double = 1.0#
        Dim Tries As Integer = 0
        Do While Head(Hi) > 0
            Hi *= 2.0# : Tries += 1
            If Tries > 200 Then Return 0.0#
        Loop
        Dim Lo As Double = If(Tries = 0, 0.0#, Hi / 2.0#)
        For i As Integer = 1 To 100
            Dim Mid As Double = (Lo + Hi) / 2.0#
            If Head(Mid) > 0 Then Lo = Mid Else Hi = Mid
        Next i
        Return (Lo + Hi) / 2.0#
    End Function

    ''' <summary>The smallest and largest absolute value of Values(1 to Count), special values left out.</summary>
    Public Sub Find_MaxMin_AbsoluteValues_In_Array(ByVal Values As Object, ByVal Count As Integer, ByRef MinValue As Double, ByRef MaxValue As Double)
        Dim Found As Boolean = False
        For i As Integer = 1 To Count
            Dim V As Double = CDbl(Values(i))
            If V > GetSpecialOutputFlags(0) Then
                V = Math.Abs(V)
                If Not Found Then
                    MinValue = V : MaxValue = V : Found = True
                Else
                    MinValue = Math.Min(MinValue, V) : MaxValue = Math.Max(MaxValue, V)
                End If
            End If
        Next i
        If Not Found Then MinValue = 0.0# : MaxValue = 0.0#
    End Sub

    ''' <summary>The position (1 to Count) of Value in Values, or 0.</summary>
    Public Function GetLocInIntegerArray(ByVal Values() As Integer, ByVal Count As Integer, ByVal Value As Integer) As Integer
        For i As Integer = 1 To Count
            If Values(i) = Value Then Return i
        Next i
        Return 0
    End Function

    ''' <summary>
    ''' Value as text with Digits significant digits. MinValue and MaxValue give the range of the
    ''' column, so that all its values share one format; very large or small ranges use an exponent.
    ''' </summary>
    Public Function FormattedNumber(ByVal Value As Double, Optional ByVal MinValue As Double = Double.NaN,
                                    Optional ByVal MaxValue As Double = Double.NaN, Optional ByVal Digits As Integer = 5) As String
        If Double.IsNaN(MinValue) Then MinValue = Value
        If Double.IsNaN(MaxValue) Then MaxValue = Value
        If Digits < 1 Then Digits = 1
        Dim Largest As Double = Math.Max(Math.Abs(MinValue), Math.Abs(MaxValue))
        If Value = 0 And Largest = 0 Then Return "0"
        If Largest = 0 Then Largest = Math.Abs(Value)
        If Largest >= 10.0# ^ (Digits + 3) Or Largest < 0.0001 Then
            Return Value.ToString("0." & New String("#"c, Math.Max(Digits - 1, 1)) & "E+00")
        End If
        Dim Decimals As Integer = Math.Max(0, Digits - 1 - CInt(Math.Floor(Math.Log10(Largest))))
        Return Value.ToString("F" & Decimals)
    End Function

    ''' <summary>Bit BitNumber (0 is the lowest) of Word: 0 or 1.</summary>
    Public Function GetBit(ByVal BitNumber As Integer, ByVal Word As Long) As Integer
        Return CInt((Word >> BitNumber) And 1L)
    End Function

    ''' <summary>Sets bit BitNumber of Word to BitValue (0 or 1).</summary>
    Public Sub PutBit(ByVal BitValue As Integer, ByVal BitNumber As Integer, ByRef Word As Long)
        If BitValue <> 0 Then
            Word = Word Or (1L << BitNumber)
        Else
            Word = Word And Not (1L << BitNumber)
        End If
    End Sub

    ''' <summary>The CRC-32 of the characters of Text.</summary>
    Public Function GetCRCValue(ByVal Text As String) As Integer
        Dim Crc As UInteger = &HFFFFFFFFUI
        For Each Ch As Char In Text
            Crc = Crc Xor CUInt(AscW(Ch) And &HFF)
            For k As Integer = 1 To 8
                If (Crc And 1UI) <> 0 Then Crc = (Crc >> 1) Xor &HEDB88320UI Else Crc >>= 1
            Next k
        Next
        Return BitConverter.ToInt32(BitConverter.GetBytes(Not Crc), 0)
    End Function

End Module
