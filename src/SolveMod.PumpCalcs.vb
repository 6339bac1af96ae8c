Option Explicit On

''' <summary>
''' Pump results of the solver: NPSH available and required, temperature rise, controlled
''' speed, viscosity and slurry corrections, reliability factors. Pressures psia/psid, heads
''' feet, flows lbm/sec, temperatures deg. R.
''' </summary>
Partial Module SolveMod

    ' psid per foot of head per (lbm/ft3) per (ft/sec2): 1 / (144 * 32.174)
    Friend Const PsiPerFtHead As Double = 0.0002158399718807119

    ''' <summary>Suction pipe of a pump junction (the pipe that flows in) and the end of that pipe at the pump.</summary>
    Private Sub PumpSuctionPipe(ByVal JctIndex As Integer, ByRef PipeIndex As Integer, ByRef PipeEnd As Integer)
        PipeIndex = JctObj(JctIndex).GetUpstreamPipeIndex(True)
        PipeEnd = If(PipeIndex > 0, FindPipeEndpoint(PipeIndex, JctIndex), 0)
    End Sub

    ''' <summary>
    ''' Net positive suction head available (feet): (p suction - p vapor) / (rho g), with the
    ''' suction stagnation pressure (static pressure with StaticOnly), or for a submerged pump the
    ''' submergence pressure. Gravity is the solver's G.
    ''' </summary>
    Friend Function CalcNPSHA(ByVal JctIndex As Integer, Optional ByVal StaticOnly As Boolean = False) As Double
        Dim p, pe As Integer
        PumpSuctionPipe(JctIndex, p, pe)
        If p <= 0 OrElse pe <= 0 Then Return GetSpecialOutputFlags(3, False)
        Dim suction As Double
        With JctObj(JctIndex).JPump
            If .SubmergedPump Then
                suction = Units_Mod.ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1.0!)
            ElseIf StaticOnly Then
                suction = PipeObj(p).OutputPressureStatic(pe)
            Else
                suction = PipeObj(p).OutputPressureStag(pe)
            End If
        End With
        Return NPSHFromPressures(suction, PipeObj(p).VP(pe), PipeObj(p).rho, G)
    End Function

    ''' <summary>NPSH (feet) of a suction pressure above the vapor pressure (psia) for density rho and gravity g.</summary>
    Friend Function NPSHFromPressures(ByVal SuctionPressure As Double, ByVal VaporPressure As Double, ByVal rho As Double, ByVal Gravity As Double) As Double
        If rho <= 0 OrElse Gravity <= 0 Then Return 0
        Return (SuctionPressure - VaporPressure) / (rho * Gravity * PsiPerFtHead)
    End Function

    ''' <summary>True when the pump's current configuration has an NPSH required curve or a nominal NPSH.</summary>
    Friend Function NPSHDataExists(ByVal JctIndex As Integer) As Boolean
        With JctObj(JctIndex).JPump
            If .NominalNPSH > 0 Then Return True
            If .CurrentConfig < 1 OrElse .CurrentConfig > .NumConfigs Then Return False
            Return .PumpConfig(.CurrentConfig).NPSHCurveFitType > 0
        End With
    End Function

    ''' <summary>NPSH required (feet) at the pump's flow, per pump, from its current configuration's curve.</summary>
    Friend Function CalcNPSHR(ByVal JctIndex As Integer) As Double
        Dim p, pe As Integer
        PumpSuctionPipe(JctIndex, p, pe)
        If p <= 0 Then Return GetSpecialOutputFlags(3, False)
        With JctObj(JctIndex).JPump
            If .PumpConfig(.CurrentConfig).NPSHCurveFitType = 0 Then Return .NominalNPSHFeet
            Dim mdotPump As Double = Math.Abs(PipeObj(p).OutputFlowPipe) / Math.Max(1, .NumberParallelPumps)
            Dim flow As Double
            If .FlowType = Pump.PumpFlowTypes.MassFlowValue Then
                flow = mdotPump * Units_Mod.Convert_from_lbm_s(.FlowUnits, -1)
            Else
                flow = mdotPump / PipeObj(p).rho * Units_Mod.Convert_From_CFS(.FlowUnits)
            End If
            ' The pump's LocalG is a ratio to standard gravity, G is in ft/s2.
            Return .CalcNPSHR(.CurrentConfig, flow, CSng(PipeObj(p).rho), CSng(G / 32.17404))
        End With
    End Function

    ''' <summary>
    ''' Outlet temperature of a pump: the inlet temperature plus the heating by the power the
    ''' pump loses, dT = H (1/eta - 1) / (778.17 cp) with H the head rise (feet) and cp in
    ''' Btu/lbm-R; ThermalEffType other than 0 puts ThermalPercentage percent of the lost power
    ''' into the fluid.
    ''' </summary>
    Friend Sub CalcPumpTempRise(ByVal JctIndex As Integer, ByVal mdot As Double, ByVal TIn As Double, ByRef TOut As Double, ByVal RunningSolver As Boolean)
        TOut = TIn
        Dim p, pe As Integer
        PumpSuctionPipe(JctIndex, p, pe)
        If p <= 0 OrElse mdot <= 0 Then Exit Sub
        With JctObj(JctIndex).JPump
            Dim eta As Double = .GetPumpEfficiency(CSng(mdot))
            If eta > 1 Then eta /= 100
            If eta <= 0 OrElse eta >= 1 Then Exit Sub
            Dim share As Double = If(.ThermalEffType = 0, 1.0, .ThermalPercentage / 100)
            Dim head As Double = .GetPumpDP(CSng(mdot)) / (PipeObj(p).rho * PsiPerFtHead * 32.174)
            Dim cp As Double = Solver3.CP_Fathom(CSng(TIn), CSng(PipeObj(p).OutputPressureStag(pe)), JctObj(JctIndex).FluidIndex)
            If cp <= 0 Then Exit Sub
            TOut = TIn + share * head * (1 / eta - 1) / (778.17 * cp)
        End With
    End Sub

    ''' <summary>
    ''' Speed (fraction of rated) at which a controlled pump gives the pressure rise across it in
    ''' the current solution at its current flow, by the affinity laws dP(Q, s) = s^2 dP1(Q/s);
    ''' found by bisection between 1 % and 200 % speed.
    ''' </summary>
    Friend Function CalcCtrlPumpSpeed(ByVal JctIndex As Integer, ByVal Iteration As Integer) As Single
        Dim p, pe As Integer
        PumpSuctionPipe(JctIndex, p, pe)
        If p <= 0 Then Return 1.0!
        Dim mdot As Double = Math.Abs(PipeObj(p).OutputFlowPipe)
        Dim needed As Double = InOutJctPress(JctIndex, 4) - InOutJctPress(JctIndex, 3)
        With JctObj(JctIndex).JPump
            Dim lo As Double = 0.01, hi As Double = 2.0
            If needed <= 0 Then Return CSng(lo)
            For i As Integer = 1 To 60
                Dim s As Double = (lo + hi) / 2
                Dim dp As Double = s * s * .GetPumpDP(CSng(mdot / s))
                If dp < needed Then lo = s Else hi = s
            Next
            Return CSng((lo + hi) / 2)
        End With
    End Function

    ''' <summary>
    ''' Viscosity corrections of a centrifugal pump (ANSI/HI 9.6.7): parameter
    ''' B = 16.5 nu^0.5 H^0.0625 / (Q^0.375 N^0.25) with nu in cSt, H feet, Q gpm at BEP, N rpm;
    ''' CQ = exp(-0.165 (log10 B)^3.15), CH = 1 - (1 - CQ)(Q/QBEP)^0.75, CE = B^-(0.0547 B^0.69).
    ''' </summary>
    Friend Sub GetViscosityConstants(ByVal Flow As Double, ByVal FlowBEP As Double, ByVal HeadBEP As Double, ByVal Viscosity As Double,
                                     ByVal rho As Double, ByVal RPM As Double, ByRef CH As Single, ByRef CQ As Single, ByRef CE As Single, ByRef CEAtBEP As Single)
        CH = 1 : CQ = 1 : CE = 1 : CEAtBEP = 1
        If FlowBEP <= 0 OrElse HeadBEP <= 0 OrElse RPM <= 0 OrElse rho <= 0 Then Exit Sub
        Dim nu As Double = Viscosity / rho * 92903.04
        Dim B As Double = 16.5 * nu ^ 0.5 * HeadBEP ^ 0.0625 / (FlowBEP ^ 0.375 * RPM ^ 0.25)
        If B <= 1 Then Exit Sub
        If B > 40 Then B = 40
        CQ = CSng(Math.Exp(-0.165 * Math.Log10(B) ^ 3.15))
        CH = CSng(1 - (1 - CQ) * (Math.Abs(Flow) / FlowBEP) ^ 0.75)
        CE = CSng(B ^ -(0.0547 * B ^ 0.69))
        CEAtBEP = CE
    End Sub

    ''' <summary>Slurry efficiency ratio from the head ratio: fines (percent) move it toward 1.</summary>
    Friend Function GetWarmanERFromHR(ByVal HR As Single, ByVal PercentFines As Single) As Single
        Dim fines As Double = Math.Min(100, Math.Max(0, PercentFines)) / 100
        Return CSng(HR + (1 - HR) * fines)
    End Function

    ''' <summary>Reliability factors apply to centrifugal pumps with a pump curve.</summary>
    Friend Function IsPumpOKForReliability(ByVal JctIndex As Integer) As Boolean
        With JctObj(JctIndex).JPump
            Return .PumpType = PumpCurveModels.CurveFit AndAlso .PumpCategory = Pump.PumpCategoryEnum.Dynamic AndAlso .GetBEP() > 0
        End With
    End Function

    ''' <summary>Reliability factor of speed: 1 up to rated speed, falling with the square of overspeed.</summary>
    Friend Function CalcRFr(ByVal SpeedRatio As Single) As Double
        If SpeedRatio <= 1 Then Return 1
        Return 1 / SpeedRatio ^ 2
    End Function

    ''' <summary>Reliability factor of the operating point: 1 at the BEP, falling with (1 - Q/QBEP)^2; larger pumps (gpm) fall faster.</summary>
    Friend Function CalcRFq(ByVal FractionOfBEP As Double, ByVal FlowGPM As Double) As Double
        Dim size As Double = If(FlowGPM > 5000, 1.5, 1.0)
        Return Math.Max(0, 1 - size * (1 - FractionOfBEP) ^ 2)
    End Function

    ''' <summary>Reliability factor of a trimmed impeller at a speed: impeller ratio times the speed factor.</summary>
    Friend Function CalcRFd(ByVal SpeedRatio As Single, ByVal ImpellerRatio As Single) As Double
        Return Math.Min(1, Math.Max(0, ImpellerRatio)) * CalcRFr(SpeedRatio)
    End Function

    ''' <summary>
    ''' True when the pump's current configuration has a usable head curve: polynomial constants
    ''' with a positive shutoff head, or a measured-data set of at least two points.
    ''' </summary>
    Friend Function PumpCurveOK(ByVal JctIndex As Integer, ByVal Messages As List(Of String), ByVal ConfigIndex As Integer, ByVal ShowMessage As Boolean) As Boolean
        With JctObj(JctIndex).JPump
            If .PumpType <> PumpCurveModels.CurveFit Then Return True
            Dim c As Integer = If(ConfigIndex > 0, ConfigIndex, .CurrentConfig)
            If c < 1 OrElse c > .NumConfigs Then Return False
            With .PumpConfig(c)
                Select Case .CurveFitType
                    Case PumpConfig.ePumpCurveFitType.Polynomial
                        Return .NumCurveFitConsts > 0 AndAlso .CurveFitConstant(0) > 0
                    Case PumpConfig.ePumpCurveFitType.MeasuredData
                        Dim k As Integer = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        Return k > 0 AndAlso RawDataManager(k).NumDataPoints > 1
                End Select
            End With
        End With
        Return False
    End Function

End Module
