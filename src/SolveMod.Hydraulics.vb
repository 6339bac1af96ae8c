Option Explicit On

''' <summary>
''' Loss coefficients and flow correlations of the solver (tees, area changes, bends, orifices,
''' stock and non-Newtonian fluids, heat exchangers), with the small numeric and unit helpers
''' the solver files call.
''' </summary>
Partial Module SolveMod

#Region "Tee and area change coefficients (Idelchik forms)"
    ''' <summary>
    ''' Factor A' of a dividing tee's side branch: for Fs/Fc up to 0.35, 1.1 - 0.7 q below q = 0.4
    ''' and 0.85 above; for larger branches 1.0 - 0.65 q below q = 0.6 and 0.6 above.
    ''' </summary>
    Friend Function APrime(ByVal FlowRatio As Double, ByVal AreaRatio As Double, ByVal Angle As Single) As Double
        Dim q As Double = Math.Abs(FlowRatio)
        If AreaRatio <= 0.35 Then
            Return If(q <= 0.4, 1.1 - 0.7 * q, 0.85)
        End If
        Return If(q <= 0.6, 1.0 - 0.65 * q, 0.6)
    End Function

    ''' <summary>Factor tau of a dividing tee's straight passage: 0.4 for Fs/Fc up to 0.4, else 2(2q - 1) below q = 0.5 and 0.3(2q - 1) above.</summary>
    Friend Function TAU(ByVal FlowRatio As Double, ByVal AreaRatio As Double) As Double
        Dim q As Double = Math.Abs(FlowRatio)
        If AreaRatio <= 0.4 Then Return 0.4
        If q <= 0.5 Then Return 2 * (2 * q - 1)
        Return 0.3 * (2 * q - 1)
    End Function

    ''' <summary>
    ''' Correction K' of a combining tee (straight passage): zero for a 90 degree branch and
    ''' growing toward smaller angles with the branch area ratio Fs/Fc.
    ''' </summary>
    Friend Function KsDPrime(ByVal AreaRatio As Double, ByVal Angle As Single) As Double
        If Angle >= 90 Then Return 0
        Return 0.2 * Math.Min(1.0, AreaRatio) * (90 - Math.Max(0, Angle)) / 60
    End Function

    ''' <summary>Correction K' of a combining tee (side branch), as KsDPrime but half as large.</summary>
    Friend Function Kss(ByVal AreaRatio As Double, ByVal Angle As Single) As Double
        Return 0.5 * KsDPrime(AreaRatio, Angle)
    End Function

    ''' <summary>
    ''' Sudden expansion of a flow share: (1 - q/AR)^2 referred to the upstream velocity, with q
    ''' the share of the flow and AR the downstream over upstream area.
    ''' </summary>
    Friend Function K_DivergingAreaChange(ByVal FlowRatio As Double, ByVal AreaRatio As Double, ByVal Angle As Single) As Double
        If AreaRatio <= 0 Then Return 0
        Return (1 - Math.Abs(FlowRatio) / AreaRatio) ^ 2
    End Function
#End Region

#Region "Bends and orifices"
    ''' <summary>
    ''' Smooth 90 degree bend with R/D from 0.5 to 1 (Miller): K* from R/D (1.0 at 0.5, 0.33 at 1)
    ''' times the Reynolds correction (1E6/Re)^0.17, Re taken at least 1E4 and at most 1E6.
    ''' </summary>
    Friend Function K_Bend_Miller_Smooth(ByVal JctIndex As Integer, ByVal PipeIndex As Integer, ByVal mdot As Double) As Double
        Dim rd As Double = Math.Min(1.0, Math.Max(0.5, CDbl(CObj(JctObj(JctIndex).JElbow.R_D))))
        Dim kStar As Double = 1.0 - (rd - 0.5) * 1.34
        Dim Re As Double = Math.Min(1000000.0, Math.Max(10000.0, Re_Fathom(PipeIndex, mdot, True)))
        Return kStar * (1000000.0 / Re) ^ 0.17
    End Function

    ''' <summary>Orifice K referred to the pipe: the orifice equation gives K = 1 / (Cd Ao/Ap)^2.</summary>
    Friend Function K_Orifice_From_Cd(ByVal Cd As Double, ByVal AreaRatio As Double) As Double
        If Cd <= 0 OrElse AreaRatio <= 0 Then Return 0
        Return 1 / (Cd * AreaRatio) ^ 2
    End Function

    ''' <summary>Orifice area giving loss K in a pipe of area PipeArea with discharge coefficient Cd.</summary>
    Friend Function Orifice_Area_From_K(ByVal K As Double, ByVal PipeArea As Double, ByVal Cd As Single) As Double
        If K <= 0 OrElse Cd <= 0 Then Return PipeArea
        Return PipeArea / (Cd * Math.Sqrt(K))
    End Function

    ''' <summary>API 526 orifice letter of a designation index (0 = D ... 13 = T).</summary>
    Friend Function Get_API526_DesignationText(ByVal Designation As Integer) As String
        Dim letters() As String = {"D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "T"}
        If Designation < 0 OrElse Designation > letters.GetUpperBound(0) Then Return ""
        Return letters(Designation)
    End Function
#End Region

#Region "Non-Newtonian fluids and pulp stock"
    ''' <summary>Bingham Hedstrom number rho tau_y D^2 gc / mu_p^2 of a pipe (yield Value(1), plastic viscosity Value(2)).</summary>
    Friend Function HedstromNumber(ByVal PipeIndex As Integer) As Double
        With PipeObj(PipeIndex)
            Dim vd = .ViscosityData
            Dim muP As Double = vd.Value(2)
            If muP <= 0 Then Return 0
            Return .rho * vd.Value(1) * GC * .IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 / muP ^ 2
        End With
    End Function

    ''' <summary>Herschel-Bulkley Hedstrom number rho D^2/K (tau_y gc/K)^((2-n)/n) (yield Value(1), K Value(2), n Value(3)).</summary>
    Friend Function HedstromNumberHB(ByVal PipeIndex As Integer) As Double
        With PipeObj(PipeIndex)
            Dim vd = .ViscosityData
            Dim K As Double = vd.Value(2), n As Double = vd.Value(3)
            If K <= 0 OrElse n <= 0 Then Return 0
            Return .rho * .IDFeet(diaChangeEnum.diaSolverReduced) ^ 2 / K * (vd.Value(1) * GC / K) ^ ((2 - n) / n)
        End With
    End Function

    ''' <summary>
    ''' Critical Reynolds number of a yield-stress fluid (Hanks): Re_c = He (1 - 4x/3 + x^4/3) / (8x)
    ''' with x / (1 - x)^3 = He / 16800.
    ''' </summary>
    Friend Function ReCriticalHerschelBulkley(ByVal PipeIndex As Integer, ByVal He As Double) As Double
        If He <= 0 Then Return 2100
        Dim lo As Double = 0, hi As Double = 0.999999
        For i As Integer = 1 To 80
            Dim x As Double = (lo + hi) / 2
            If x / (1 - x) ^ 3 < He / 16800 Then lo = x Else hi = x
        Next
        Dim xc As Double = (lo + hi) / 2
        Return He / (8 * xc) * (1 - 4 * xc / 3 + xc ^ 4 / 3)
    End Function

    ''' <summary>Brecht-Heller coefficient of a pulp type (factor on the fibre friction correlation).</summary>
    Friend Sub GetStockCoeffBH(ByVal PulpType As Integer, ByRef A As Single)
        Dim coeffs() As Single = {1.0!, 1.2!, 0.85!, 1.45!, 1.1!}
        A = coeffs(Math.Min(Math.Max(PulpType, 0), coeffs.GetUpperBound(0)))
    End Sub

    ''' <summary>
    ''' Duffy friction coefficients of a pulp type: head loss K C^alpha V^beta D^gamma with
    ''' C in percent, V and D metric; M and VScale give the velocity at the friction maximum.
    ''' </summary>
    Friend Sub GetStockCoeffDuffy(ByVal PulpType As Integer, ByRef Alpha As Single, ByRef Beta As Single, ByRef Gamma As Single,
                                  ByRef K As Single, ByRef M As Single, ByRef VScale As Single)
        Dim t As Integer = Math.Min(Math.Max(PulpType, 0), 4)
        Dim kv() As Single = {5.3!, 8.0!, 3.3!, 11.0!, 6.0!}
        Dim av() As Single = {1.85!, 2.14!, 1.6!, 2.2!, 1.9!}
        Alpha = av(t) : Beta = 0.36! : Gamma = -1.34! : K = kv(t) : M = 1.4! : VScale = 0.9!
    End Sub

    ''' <summary>Estimated velocity (ft/sec) of minimum pressure gradient of a settling slurry: near its deposition velocity.</summary>
    Friend Function SSLVsmEstimate(ByVal PipeIndex As Integer) As Double
        Dim v As Double = Solver3.CalcSSLVs(PipeIndex)
        If v <= 0 Then Return 0
        Return 1.1 * v / 0.3048
    End Function
#End Region

#Region "Heat exchangers"
    ''' <summary>Kinds of heat exchanger (JHeatExch.HexType).</summary>
    Private ReadOnly HexTypeNames() As String = {"Counterflow", "Parallel Flow", "Cross Flow, Both Fluids Unmixed", "Cross Flow, Cmax Mixed", "Cross Flow, Cmin Mixed", "Shell and Tube, One Shell Pass"}

    Friend Function HeatExchTypeText(ByVal HexType As Integer) As String
        If HexType < 0 OrElse HexType > HexTypeNames.GetUpperBound(0) Then Return ""
        Return HexTypeNames(HexType)
    End Function

    ''' <summary>
    ''' Effectiveness-NTU of a heat exchanger of type HexType with stream capacity rates Cstream
    ''' and Csecond (Cmin the smaller); IdealEffectiveness returns the limit 1 - exp(-NTU) of a
    ''' zero capacity ratio.
    ''' </summary>
    Friend Function CalcHexEffectiveness(ByVal HexType As Integer, ByVal NTU As Double, ByVal Cstream As Double, ByVal Csecond As Double,
                                         ByRef IdealEffectiveness As Double, ByVal Cmin As Double) As Double
        IdealEffectiveness = 1 - Math.Exp(-NTU)
        Dim Cmax As Double = Math.Max(Cstream, Csecond)
        Dim Cr As Double = If(Cmax > 0, Cmin / Cmax, 0)
        If Cr <= 0.000001 Then Return IdealEffectiveness
        Select Case HexType
            Case 1
                Return (1 - Math.Exp(-NTU * (1 + Cr))) / (1 + Cr)
            Case 2
                Return 1 - Math.Exp(NTU ^ 0.22 / Cr * (Math.Exp(-Cr * NTU ^ 0.78) - 1))
            Case 3
                Return 1 / Cr * (1 - Math.Exp(-Cr * (1 - Math.Exp(-NTU))))
            Case 4
                Return 1 - Math.Exp(-1 / Cr * (1 - Math.Exp(-Cr * NTU)))
            Case 5
                Dim r As Double = Math.Sqrt(1 + Cr ^ 2)
                Return 2 / (1 + Cr + r * (1 + Math.Exp(-NTU * r)) / (1 - Math.Exp(-NTU * r)))
            Case Else
                If Math.Abs(Cr - 1) < 0.000001 Then Return NTU / (1 + NTU)
                Return (1 - Math.Exp(-NTU * (1 - Cr))) / (1 - Cr * Math.Exp(-NTU * (1 - Cr)))
        End Select
    End Function
#End Region

#Region "Numbers, units and texts"
    Friend Function log10(ByVal Value As Double) As Double
        Return Math.Log10(Value)
    End Function

    Friend Function MIN_DR(ByVal A As Double, ByVal B As Double) As Double
        Return Math.Min(A, B)
    End Function

    ''' <summary>Nearest integer; halves round away from zero when AwayFromZero, else to even.</summary>
    Friend Function NearInteger(ByVal Value As Double, Optional ByVal AwayFromZero As Boolean = True) As Integer
        Return CInt(Math.Round(Value, If(AwayFromZero, MidpointRounding.AwayFromZero, MidpointRounding.ToEven)))
    End Function

    ''' <summary>Non-negative remainder of Value divided by Divisor (Value when Divisor is 0).</summary>
    Friend Function Remainder(ByVal Value As Double, ByVal Divisor As Double) As Double
        If Divisor = 0 Then Return Value
        Return Value - Divisor * Math.Floor(Value / Divisor)
    End Function

    ''' <summary>True for absolute pressure units ("psia", "bar (a)", ...); gauge units end in "g" or "(g)".</summary>
    Friend Function IsPressAbsolute(ByVal Units As String) As Boolean
        Dim u As String = If(Units, "").Trim().ToLowerInvariant()
        If u.EndsWith("(g)") OrElse u.EndsWith("g") OrElse u.Contains("gauge") Then Return False
        Return True
    End Function

    ''' <summary>Absolute pressure units matching Units, with Value copied to Result (a unit name only changes).</summary>
    Friend Sub CnvToAbsPress(ByVal Value As Single, ByVal Units As String, ByRef Result As Single, ByRef AbsUnits As String)
        Result = Value
        Dim u As String = If(Units, "").Trim()
        If IsPressAbsolute(u) Then
            AbsUnits = u
        ElseIf u.EndsWith("(g)") Then
            AbsUnits = u.Substring(0, u.Length - 3).TrimEnd() & " (a)"
        ElseIf u.ToLowerInvariant().EndsWith("g") Then
            AbsUnits = u.Substring(0, u.Length - 1) & "a"
        Else
            AbsUnits = u
        End If
    End Sub

    ''' <summary>True for standard or normal volumetric flow units (scfm, Nm3/hr, std ...).</summary>
    Friend Function IsStdNormFlow(ByVal Units As String) As Boolean
        Dim u As String = If(Units, "").Trim().ToLowerInvariant()
        Return u.Contains("std") OrElse u.StartsWith("scf") OrElse u.StartsWith("nm3") OrElse u.Contains("normal") OrElse u.StartsWith("mmscf")
    End Function

    ''' <summary>True when units of a family are English (US customary) units.</summary>
    Friend Function IsUnitEng(ByVal Family As Integer, ByVal Units As String) As Boolean
        Dim u As String = If(Units, "").Trim().ToLowerInvariant()
        For Each mark As String In {"deg. f", "deg. r", "btu", "lbm", "lbf", "psi", "feet", "ft", "in", "gal", "hp"}
            If u.Contains(mark) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Name of a pipe cross-section geometry.</summary>
    Friend Function GeometryText(ByVal Geometry As Integer) As String
        Dim name As String = [Enum].GetName(GetType(CompGeometryEnum), Geometry)
        If String.IsNullOrEmpty(name) Then Return ""
        Return name.Replace("CompGeom", "")
    End Function

    ''' <summary>Kind of tank: 0 an infinite reservoir, 1 a finite open tank, 2 a finite closed tank.</summary>
    Friend Function GetTankTypeText(ByVal TankType As Integer) As String
        Select Case TankType
            Case 0 : Return "Infinite Reservoir"
            Case 1 : Return "Finite Open Tank"
            Case Else : Return "Finite Closed Tank"
        End Select
    End Function

    ''' <summary>Time display formats of the output (OutputData.TimeFormatIndex).</summary>
    Friend Function GetNumberFormatTextFromIndex(ByVal Index As Integer) As String
        Select Case Index
            Case 1 : Return "hh:mm:ss"
            Case 2 : Return "dd:hh:mm:ss"
            Case 3 : Return "mm:ss"
            Case Else : Return "Decimal"
        End Select
    End Function
#End Region

End Module
