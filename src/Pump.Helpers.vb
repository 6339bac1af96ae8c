Option Explicit On

''' <summary>
''' Helpers of the pump model: curve interpolation between impeller sizes, change-code
''' arithmetic of the Change command, slurry flow multiplier, sorting and text lines.
''' </summary>
Partial Friend Class Pump

    ''' <summary>Decimal symbol of the user's regional settings.</summary>
    Friend ReadOnly Property DecimalSymbol As String
        Get
            Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End Get
    End Property

    ''' <summary>
    ''' Value at X of the quadratic through (X1, Y1), (X2, Y2) and (X3, Y3) (Lagrange form).
    ''' Coincident abscissas fall back to a straight line through the outer points.
    ''' </summary>
    Friend Function Interpolate_Quadratic(ByVal X As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal X3 As Double,
                                          ByVal Y1 As Double, ByVal Y2 As Double, ByVal Y3 As Double) As Double
        If X1 = X2 OrElse X2 = X3 OrElse X1 = X3 Then
            If X3 = X1 Then Return Y1
            Return Y1 + (Y3 - Y1) * (X - X1) / (X3 - X1)
        End If
        Return Y1 * (X - X2) * (X - X3) / ((X1 - X2) * (X1 - X3)) _
             + Y2 * (X - X1) * (X - X3) / ((X2 - X1) * (X2 - X3)) _
             + Y3 * (X - X1) * (X - X2) / ((X3 - X1) * (X3 - X2))
    End Function

    ''' <summary>True when a polynomial has a nonzero constant among its first NumConsts.</summary>
    Friend Function PolyDataExists(ByVal NumConsts As Integer, ByVal Consts() As Single) As Boolean
        For i As Integer = 0 To Math.Min(NumConsts, Consts.Length) - 1
            If Consts(i) <> 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sorts Values descending over 1 to Count and moves the paired integers with them.
    ''' </summary>
    Friend Sub SortSingleArrayWithIntegerDescending(ByRef Values() As Single, ByRef Paired() As Integer, ByVal Count As Integer)
        For i As Integer = 2 To Count
            Dim v As Single = Values(i), p As Integer = Paired(i), j As Integer = i - 1
            Do While j >= 1 AndAlso Values(j) < v
                Values(j + 1) = Values(j) : Paired(j + 1) = Paired(j) : j -= 1
            Loop
            Values(j + 1) = v : Paired(j + 1) = p
        Next
    End Sub

    ''' <summary>
    ''' Zero-based position of the Nth occurrence of Character in Text; a negative N counts from
    ''' the end (-1 the last). -1 when there is no such occurrence.
    ''' </summary>
    Friend Function FindNthCharacterOccurrence(ByVal Text As String, ByVal Character As String, ByVal N As Integer) As Integer
        Dim positions As New List(Of Integer)
        Dim p As Integer = Text.IndexOf(Character, StringComparison.Ordinal)
        Do While p >= 0
            positions.Add(p)
            p = Text.IndexOf(Character, p + 1, StringComparison.Ordinal)
        Loop
        If N > 0 AndAlso N <= positions.Count Then Return positions(N - 1)
        If N < 0 AndAlso -N <= positions.Count Then Return positions(positions.Count + N)
        Return -1
    End Function

    ''' <summary>
    ''' Factor from the pump's flow to the flow the solver carries when the pipe holds a settling
    ''' slurry and the pump's flow is given for the carrier liquid (SlurryFlowType 1): volumetric
    ''' and positive-displacement flows scale by 1 / (1 - Cvd), mass flows are unchanged.
    ''' </summary>
    Friend Function GetSlurryFlowMultiplier(ByVal JctIndex As Integer, ByVal PipeIndex As Integer, ByVal SlurryFlowType As Integer, ByVal Mode As Integer) As Single
        If SlurryFlowType = 0 OrElse PipeIndex <= 0 OrElse Mode = SLURRY_MASS_FLOWRATE Then Return 1.0!
        Dim cvd As Double = PipeObj(PipeIndex).SLROutput_Cvd
        If cvd <= 0 OrElse cvd >= 1 Then Return 1.0!
        Return CSng(1 / (1 - cvd))
    End Function

    ''' <summary>Transient pump features are shown only with the transient (XTS) module.</summary>
    Friend Function ShowTransientFeatures() As Boolean
        Return XTSEnabled
    End Function

    ''' <summary>After a linked pump's data were copied: rebuilds its adjusted curves.</summary>
    Friend Sub DoFinalJctSpecXfer(ByVal FormJct As JunctionCommon, ByVal JctIndex As Integer)
        If JctIndex <= 0 Then Exit Sub
        With JctObj(JctIndex).JPump
            .UpdatePumpCurveData(.ImpellerSizeSolver, .LastImpellerRatio, .Speed, .PumpCH, .PumpCQ, .PumpCE)
        End With
    End Sub

#Region "Text lines"
    Friend Function DerateMethodText(ByVal Method As Integer) As String
        Select Case Method
            Case Enums.SlurryDerateMethodEnum.SlurryDerateHRWallingford
                Return "HR Wallingford"
            Case Else
                Return "None"
        End Select
    End Function

    Friend Function SlurryFlowText(ByVal SlurryFlowType As Integer) As String
        Return If(SlurryFlowType = 0, "Slurry Flow", "Carrier Flow")
    End Function

    Friend Function GetPumpFourQuadText(ByVal Source As Integer, ByVal ShortText As Boolean) As String
        Select Case Source
            Case 0
                Return If(ShortText, "Library", "Library Data")
            Case Else
                Return If(ShortText, "User", "User Specified Data")
        End Select
    End Function

    Friend Function GetSteadyStatePumpCurveText(ByVal RatedConditions As Integer) As String
        Return If(RatedConditions = 0, "Steady-State Operating Point", "Best Efficiency Point")
    End Function

    ''' <summary>Transient model of a centrifugal pump, as the summary reports it.</summary>
    Friend Function GetTransientTypeText() As String
        If TransientModel = clsPump.optTransModelEnum.optTransModelNone Then Return "None"
        Return [Enum].GetName(GetType(clsPump.optTransModelEnum), TransientModel).Replace("optTransModel", "")
    End Function

    ''' <summary>The pump's curve line of the popup and file text: kind, pressure and flow types, units.</summary>
    Friend Function PopupCommonString(ByVal Kind As Integer, ByVal PressureType As Integer, ByVal FlowType As Integer, ByVal PressureUnitsText As String, ByVal FlowUnitsText As String) As String
        Return ToSTR(Kind) & Sep() & ToSTR(PressureType) & Sep() & ToSTR(FlowType) & Sep() & PressureUnitsText & Sep() & FlowUnitsText
    End Function

    Private Function Sep() As String
        Return If(DecimalSymbol = ",", ":", ",")
    End Function
#End Region

End Class
