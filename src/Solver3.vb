Option Explicit On

''' <summary>
''' Solver routines that the solver files call both as Solver3.X and unqualified: fluid and
''' valve coefficients, non-Newtonian and slurry friction factors, events and messages of a run.
''' Pressures are psia/psid, flows lbm/sec, lengths feet, temperatures deg. R.
''' </summary>
Public Module Solver3

    ' dP[psid] = mdot^2 / (Cv^2 rho 62.375 CvFlowFactor): Cv in gpm/sqrt(psi), 448.83 gpm per ft3/sec
    Private Const CvFlowFactor As Double = 4.964028560100001E-06
    Private Const WaterDensity As Double = 62.375
    Private Const gc As Double = 32.174
    Private Const KvPerCv As Double = 0.865

#Region "Messages of a run"
    ''' <summary>Adds a line to the iteration window's message list (and the debug file).</summary>
    Friend Sub AddMessageToIterateForm(ByVal Message As String)
        Try
            FORMSolutionProgress.LST_Message.Items.Add(Message)
        Catch ex As Exception
            Debug.WriteLine(Message)
        End Try
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then WriteDebugLineToFile(Message)
    End Sub

    ''' <summary>Adds a line to the batch run's status messages (BatchErrorArray, from 1), which RunBatch shows at the end.</summary>
    Friend Sub AddStringToBatchErrorArray(ByVal ErrorText As String)
        NumBatchErrorArray += 1
        If BatchErrorArray Is Nothing OrElse BatchErrorArray.Length <= NumBatchErrorArray Then ReDim Preserve BatchErrorArray(NumBatchErrorArray)
        BatchErrorArray(NumBatchErrorArray) = ErrorText
    End Sub

    ''' <summary>Text of a transient event of a junction: what happened, then the time after the first colon (where the output rewrites it).</summary>
    Friend Function BuildEventMessage(ByVal JctIndex As Integer, ByVal EventTime As Single, ByVal Description As String) As String
        Return JctObj(JctIndex).NumberAndName(True, 1, False) & " " & Description & " at time: " & ToSTR(EventTime) & " " & TransientControl.TimeUnits
    End Function

    ''' <summary>Removes the transient messages of every junction before a run.</summary>
    Friend Sub ClearTransientMessagesByTime()
        For j As Integer = 1 To MaxJctIndex
            JctObj(j).ClearTransientMessages()
        Next
    End Sub

    ''' <summary>True when any junction has transient events defined.</summary>
    Friend Function CheckEventsExist() As Boolean
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctHasEvents Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' How long before the current time step an event of a junction began. Events are tested
    ''' once per time step and begin at the step that detects them, so the offset is zero.
    ''' </summary>
    Friend Function GetEventStartTime(ByVal JctIndex As Integer, ByVal EventIndex As Integer) As Single
        Return 0.0!
    End Function
#End Region

#Region "Fluid and coefficients"
    ''' <summary>Average density of the pipes connected to a junction (lbm/ft3).</summary>
    Friend Function AvgRhoAtJct(ByVal JctIndex As Integer) As Double
        Dim sum As Double = 0, n As Integer = 0
        With JctObj(JctIndex)
            For i As Integer = 1 To .NumberOfPipes
                Dim p As Integer = .PipeIndex(i)
                If p > 0 AndAlso PipeObj(p).rho > 0 Then sum += PipeObj(p).rho : n += 1
            Next
            If n > 0 Then Return sum / n
            Return .rho
        End With
    End Function

    ''' <summary>Specific heat (Btu/lbm-R) of a project fluid at temperature T (deg. R) and pressure P (psia).</summary>
    Friend Function CP_Fathom(ByVal T As Single, ByVal P As Single, ByVal FluidIndex As Integer) As Single
        If FluidIndex < 1 Then FluidIndex = 1
        With ComponentData.SystemData.ProjectFluid(FluidIndex)
            If ChempakFluidIndex() = FluidIndex Then
                Dim errFlag As Integer, special As Integer
                Return CSng(Chempak.AFTGetChempakPropertyPT(ChempakConstants.CP_SPECHEAT_P, P, T, 0, errFlag, special, True, 1))
            End If
            Return CSng(.GetSpecificHeatValue(T, P) * Convert_To_Btu_p_lbm_R(.SpecificHeatUnits))
        End With
    End Function

    ''' <summary>K factor (referred to the pipe's flow area) of a valve with flow coefficient Cv.</summary>
    Friend Function K_From_Cv_Fathom(ByVal PipeIndex As Integer, ByVal Cv As Double) As Double
        If Cv <= 0 Then Return 0
        Dim A As Double = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
        Return 2 * gc * 144 * A ^ 2 / (Cv ^ 2 * WaterDensity * CvFlowFactor)
    End Function

    ''' <summary>Flow coefficient Cv of a loss K referred to the pipe's area at DiaChange.</summary>
    Friend Function Cv_From_K_Fathom(ByVal PipeIndex As Integer, ByVal K As Double, Optional ByVal DiaChange As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        If K <= 0 Then Return 0
        Dim A As Double = PipeObj(PipeIndex).Area(DiaChange)
        Return Math.Sqrt(2 * gc * 144 * A ^ 2 / (K * WaterDensity * CvFlowFactor))
    End Function

    Friend Function K_From_Kv_Fathom(ByVal PipeIndex As Integer, ByVal Kv As Double) As Double
        Return K_From_Cv_Fathom(PipeIndex, Kv_To_Cv(Kv))
    End Function

    Friend Function Kv_From_K_Fathom(ByVal PipeIndex As Integer, ByVal K As Double, Optional ByVal DiaChange As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        Return Cv_To_Kv(Cv_From_K_Fathom(PipeIndex, K, DiaChange))
    End Function

    ''' <summary>Kv (m3/hr at 1 bar) of a Cv (gpm at 1 psi).</summary>
    Friend Function Cv_To_Kv(ByVal Cv As Double) As Double
        Return Cv * KvPerCv
    End Function

    Friend Function Kv_To_Cv(ByVal Kv As Double) As Double
        Return Kv / KvPerCv
    End Function

    ''' <summary>
    ''' K of a weir junction from its last solution: the stagnation pressure drop from the
    ''' inflow pipe to the junction over the dynamic pressure of that pipe's flow.
    ''' </summary>
    Friend Function GetWeirKValue(ByVal JctIndex As Integer) As Single
        With JctObj(JctIndex)
            Dim p As Integer = .PipeIndex(1)
            If p <= 0 OrElse PipeObj(p).OutputFlowPipe = 0 Then Return 0
            Dim ep As Integer = FindPipeEndpoint(p, JctIndex)
            With PipeObj(p)
                Return CSng(Math.Abs(2 * gc * 144 * (.OutputPressureStag(ep) - JctObj(JctIndex).OutputPressureStag) * .rho * .Area(diaChangeEnum.diaSolverReduced) ^ 2 / .OutputFlowPipe ^ 2))
            End With
        End With
    End Function
#End Region

#Region "Non-Newtonian and slurry friction factors (Darcy)"
    ''' <summary>Mean velocity (ft/sec) and inner diameter (ft) of a pipe at a mass flow.</summary>
    Private Sub PipeVelocity(ByVal PipeIndex As Integer, ByVal mdot As Double, ByRef V As Double, ByRef D As Double)
        With PipeObj(PipeIndex)
            D = .IDFeet(diaChangeEnum.diaSolverReduced)
            V = Math.Abs(mdot) / (.rho * .Area(diaChangeEnum.diaSolverReduced))
        End With
    End Sub

    ''' <summary>Model constants of a pipe's viscosity data (Value(1), Value(2), Value(3)).</summary>
    Private Sub ModelConstants(ByVal PipeIndex As Integer, ByRef C1 As Double, ByRef C2 As Double, ByRef C3 As Double)
        Dim vd = If(SystemData.VariableProperties = VariablePropertiesTypeEnum.VariablePropertiesToggleOn, SystemData.ViscosityData, PipeObj(PipeIndex).ViscosityData)
        C1 = vd.Value(1) : C2 = vd.Value(2) : C3 = vd.Value(3)
    End Sub

    ''' <summary>Newtonian Darcy factor: 64/Re laminar, Churchill over all regimes with the pipe's roughness.</summary>
    Private Function fNewtonian(ByVal Re As Double, ByVal RelRough As Double) As Double
        If Re <= 0 Then Return 0
        Dim A As Double = (2.457 * Math.Log(1 / ((7 / Re) ^ 0.9 + 0.27 * RelRough))) ^ 16
        Dim B As Double = (37530 / Re) ^ 16
        Return 8 * ((8 / Re) ^ 12 + 1 / (A + B) ^ 1.5) ^ (1 / 12.0)
    End Function

    ''' <summary>Power-law fluid (K = Value(1) lbm-s^(n-2)/ft, n = Value(2)): Metzner-Reed Re, Dodge-Metzner turbulent.</summary>
    Friend Function fPowerLaw(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        Dim V, D, K, n, x As Double
        PipeVelocity(PipeIndex, mdot, V, D)
        ModelConstants(PipeIndex, K, n, x)
        If V <= 0 OrElse K <= 0 OrElse n <= 0 Then Return 0
        Dim ReMR As Double = PipeObj(PipeIndex).rho * V ^ (2 - n) * D ^ n / (K * 8 ^ (n - 1) * ((3 * n + 1) / (4 * n)) ^ n)
        Dim fLam As Double = 16 / ReMR
        Dim ReCrit As Double = 6464 * n / (1 + 3 * n) ^ 2 * (2 + n) ^ ((2 + n) / (1 + n))
        If ReMR <= ReCrit Then Return CSng(4 * fLam)
        Dim fF As Double = 0.0791 / ReMR ^ 0.25
        For i As Integer = 1 To 50
            Dim nextF As Double = (1 / (4 / n ^ 0.75 * Math.Log10(ReMR * fF ^ (1 - n / 2)) - 0.4 / n ^ 1.2)) ^ 2
            If Math.Abs(nextF - fF) < 0.000001 * fF Then fF = nextF : Exit For
            fF = nextF
        Next
        Return CSng(4 * fF)
    End Function

    ''' <summary>Bingham plastic (yield stress Value(1) lbf/ft2, plastic viscosity Value(2) lbm/ft-s): Darby-Melson.</summary>
    Friend Function fBinghamPlastic(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        Dim V, D, TauY, MuP, x As Double
        PipeVelocity(PipeIndex, mdot, V, D)
        ModelConstants(PipeIndex, TauY, MuP, x)
        If V <= 0 OrElse MuP <= 0 Then Return 0
        Dim rho As Double = PipeObj(PipeIndex).rho
        Dim Re As Double = rho * V * D / MuP
        Dim He As Double = rho * TauY * gc * D ^ 2 / MuP ^ 2
        Return CSng(4 * BinghamFanning(Re, He))
    End Function

    Private Function BinghamFanning(ByVal Re As Double, ByVal He As Double) As Double
        Dim fL As Double = 16 / Re * (1 + He / (6 * Re))
        Dim a As Double = -1.47 * (1 + 0.146 * Math.Exp(-0.000029 * He))
        Dim fT As Double = 10 ^ a * Re ^ -0.193
        Dim m As Double = 1.7 + 40000 / Re
        Return (fL ^ m + fT ^ m) ^ (1 / m)
    End Function

    ''' <summary>Herschel-Bulkley (yield Value(1) lbf/ft2, K Value(2), n Value(3)): Bingham form on the Metzner-Reed Re.</summary>
    Friend Function fHerschelBulkley(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        Dim V, D, TauY, K, n As Double
        PipeVelocity(PipeIndex, mdot, V, D)
        ModelConstants(PipeIndex, TauY, K, n)
        If V <= 0 OrElse K <= 0 OrElse n <= 0 Then Return 0
        Dim rho As Double = PipeObj(PipeIndex).rho
        Dim ReMR As Double = rho * V ^ (2 - n) * D ^ n / (K * 8 ^ (n - 1) * ((3 * n + 1) / (4 * n)) ^ n)
        Dim HeHB As Double = rho * D ^ 2 / K * (TauY * gc / K) ^ ((2 - n) / n)
        Return CSng(4 * BinghamFanning(ReMR, HeHB))
    End Function

    ''' <summary>Delivered volume concentration and solids/liquid density ratio of a slurry pipe.</summary>
    Private Sub SlurryData(ByVal PipeIndex As Integer, ByRef Cv As Double, ByRef S As Double)
        With PipeObj(PipeIndex)
            Cv = Math.Max(0.0, CDbl(.SLROutput_Cvd))
            S = Math.Max(1.0, CDbl(.SolidsDensityRatioFunction))
        End With
    End Sub

    ''' <summary>Carrier-liquid Darcy factor of a pipe at a mass flow (Churchill, the pipe's roughness).</summary>
    Private Function fCarrier(ByVal PipeIndex As Integer, ByVal mdot As Double) As Double
        With PipeObj(PipeIndex)
            Dim D As Double = .IDFeet(diaChangeEnum.diaSolverReduced)
            Return fNewtonian(Re_Fathom(PipeIndex, mdot, False), .RoughnessSelect(diaChangeEnum.diaSolver) / D)
        End With
    End Function

    ''' <summary>
    ''' Settling slurry, Wilson-Addie-Clift: the excess gradient (i - iw) = 0.22 Cv (S - 1) (V/V50)^-1.7
    ''' added to the carrier's Darcy factor, with V50 from CalcSSLVs.
    ''' </summary>
    Friend Function fWilsonAddieClift(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        Dim V, D, Cv, S As Double
        PipeVelocity(PipeIndex, mdot, V, D)
        SlurryData(PipeIndex, Cv, S)
        Dim fw As Double = fCarrier(PipeIndex, mdot)
        Dim V50 As Double = CalcSSLVs(PipeIndex) / 0.3048
        If V <= 0 OrElse V50 <= 0 OrElse Cv <= 0 Then Return CSng(fw)
        Dim excess As Double = 0.22 * Cv * (S - 1) * (V / V50) ^ -1.7
        Return CSng(fw + excess * 2 * gc * D / V ^ 2)
    End Function

    ''' <summary>Two-layer model: carrier friction plus a sliding-bed term that falls with (V/Vdep)^2.</summary>
    Friend Function fSRC2LayerModel(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        Dim V, D, Cv, S As Double
        PipeVelocity(PipeIndex, mdot, V, D)
        SlurryData(PipeIndex, Cv, S)
        Dim fw As Double = fCarrier(PipeIndex, mdot)
        Dim Vdep As Double = CalcSSLVs(PipeIndex) / 0.3048
        If V <= 0 OrElse Vdep <= 0 OrElse Cv <= 0 Then Return CSng(fw)
        Dim bed As Double = 0.5 * Cv * (S - 1) * Math.Min(1.0, (Vdep / V) ^ 2)
        Return CSng(fw + bed * 2 * gc * D / V ^ 2)
    End Function

    ''' <summary>Non-settling slurry scaled from a power law: the power-law factor on the pipe's own constants.</summary>
    Friend Function fNSLScaleUp(ByVal PipeIndex As Integer, ByVal mdot As Double) As Single
        Return fPowerLaw(PipeIndex, mdot)
    End Function

    ''' <summary>
    ''' Deposition (50 % stratification) velocity of a settling slurry in m/sec, Durand form
    ''' V = FL sqrt(2 g D (S - 1)) with FL = 1.3 Cv^0.125; the no-data flag when the pipe holds no solids.
    ''' </summary>
    Friend Function CalcSSLVs(ByVal PipeIndex As Integer) As Double
        Dim Cv, S As Double
        SlurryData(PipeIndex, Cv, S)
        If Cv <= 0 OrElse S <= 1 Then Return GetSpecialOutputFlags(3, False)
        Dim Dm As Double = PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) * 0.3048
        Return 1.3 * Cv ^ 0.125 * Math.Sqrt(2 * 9.80665 * Dm * (S - 1))
    End Function
#End Region

#Region "Network questions"
    ''' <summary>False when a junction blocks flow: closed by a special condition or a closed check valve.</summary>
    Friend Function CanFlowGoThroughJct(ByVal JctIndex As Integer) As Boolean
        With JctObj(JctIndex)
            If .SpecialConditionSolver = 1 OrElse Not String.IsNullOrEmpty(.JctClosedBy) Then Return False
            If .GetJctState = jctstatusEnum.jctstatusClosed Then Return False
        End With
        Return True
    End Function

    ''' <summary>True when any pump has a flow or pressure controller.</summary>
    Friend Function ControlledPumpsExist() As Boolean
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctType = 17 AndAlso JctObj(j).JPump.ControlType <> Pump.None Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The control valve least able to hold its set point: the open-state control valve with the
    ''' smallest margin between its available and its required pressure drop (0 when none).
    ''' </summary>
    Friend Function WeakestControlValve() As Integer
        Dim best As Integer = 0
        Dim bestMargin As Double = Double.MaxValue
        For j As Integer = 1 To MaxJctIndex
            If JctObj(j).JctType <> 9 OrElse JctObj(j).SpecialConditionSolver <> 0 Then Continue For
            Dim margin As Double = JctObj(j).OutputPressureStag - JctObj(j).JControlValve.PrSet
            If margin < bestMargin Then bestMargin = margin : best = j
        Next
        Return best
    End Function

    ''' <summary>A three-way valve passes pressure between two of its legs when both legs are open.</summary>
    Friend Function ThreeWayValveCanPassPressure(ByVal LegIndex As Integer, ByVal OtherLegIndex As Integer, ByVal JctIndex As Integer) As Boolean
        Return SolverLegObj(LegIndex).LegType < SolverLegObject.legtypeEnum.legtypeClosed AndAlso
               SolverLegObj(OtherLegIndex).LegType < SolverLegObject.legtypeEnum.legtypeClosed AndAlso
               CanFlowGoThroughJct(JctIndex)
    End Function

    ''' <summary>Refreshes the pipes' density and viscosity from the junction states of the last solution.</summary>
    Friend Sub ChangeProperties()
        SolveMod.UpdatePipeFluidProperties()
    End Sub

    ''' <summary>Sizing text of a pipe's link: its optimize flag, and the pipe it follows when linked.</summary>
    Friend Function GetPipeLinkCSGText(ByVal OptimizeFlag As Integer, ByVal LinkData As Integer, ByVal PipeIndex As Integer) As String
        If LinkData > 0 Then Return "Linked to P" & LinkData
        Select Case OptimizeFlag
            Case 0 : Return "Ignore"
            Case 1 : Return "Sized"
            Case 2 : Return "Sized (Size/Cost Only)"
            Case Else : Return "Cost Only"
        End Select
    End Function
#End Region

End Module
