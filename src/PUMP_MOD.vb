' Evaluates one Pump's performance at a given total flow: pressure rise, pressure rise when run as
' a turbine, shaft power, efficiency, best-efficiency-point flow and required NPSH. Each curve
' method divides the flow by NumberParallelPumps. It then reads either a polynomial in that
' per-pump flow or a RawDataSet lookup for an adjusted impeller configuration. When
' ImpellerSizeSolver lies strictly between two configurations, it blends the two bracketing
' results with Interpolate_Quadratic over diameter. GetPumpPower and GetPumpEfficiency call
' GetPumpDP, and call each other depending on PowerType. The Try-wrapped methods log any exception
' through CommonFiles.WriteLog and then return 0, because their result is only assigned as the
' last step.
Option Strict Off
Option Explicit On
Partial Friend Class Pump

    ''' <summary>
    ''' Returns the pressure rise across the whole pump bank at total flow mdot. Parallel pumps
    ''' share the flow, so they only shrink the flow the curve sees. Series stages add head, so the
    ''' per-stage value is multiplied by NumberSeriesPumps at the end. Example: 2 parallel pumps at
    ''' mdot 8 evaluate the curve at 4; with 2 series stages, a curve head of 92 returns 184.
    ''' </summary>
    Public Function GetPumpDP(ByVal mdot As Single) As Single
        Dim mdotpump As Single
        Dim targSpeed As Integer, targSpeedPlus1 As Integer
        Dim targDensity As Double
        Dim dpsolved As Single
        Dim dpMinus1 As Single
        Dim dpPlus1 As Single
        Dim speedRange As Single
        Dim ImpellerSizeSolverPlus As Single
        Dim i As Integer
        Dim pumpcfu As PumpConfig
        Dim rdsa As RawDataSet
        Try
            'Finds number of design mode ramp (ie, which goes through selected design point)
            mdotpump = mdot / NumberParallelPumps

            ' Solving for "normalized" pump head, based on normalized flow
            If PumpType = PumpCurveModels.ConstantHP Or PumpType = PumpCurveModels.ConstantKWHP Then
                ' Constant-power models ignore flow. The rise is split per series stage here and
                ' multiplied back at the end, so the returned value is PressureRiseSolver times
                ' PumpCH for any series count; e.g. 50 with PumpCH 1 returns 50.
                dpsolved = CSng(PressureRiseSolver / NumberSeriesPumps * PumpCH)

            Else
                ' Three cases by diameter. At or below configuration 1, or at any diameter when
                ' the impeller is not variable, configuration 1 is used alone. At or above
                ' configuration NumImpellersAtRPM, that one is used alone. Anything between is
                ' blended from two neighbours; the search below treats the configurations as
                ' indexed from 1 in increasing diameter.
                If (ImpellerSizeSolver <= (mvarPumpConfigAdjusted(1).ImpellerDiaSolver) Or ImpellerVariationType = PumpImpellerVariationTypeEnum.NoVariableImpeller) Then
                    ' A normalized curve fit is a polynomial in per-pump flow, the sum of
                    ' CurveFitConstantSolver(k) times mdotpump^k for k from 0 to
                    ' NumCurveFitConsts-1. Otherwise the NormalizedHead column of the adjusted raw
                    ' data is interpolated at the same flow.
                    If (mvarPumpConfigAdjusted(1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(1)

                        dpsolved = 0

                        ' Worked example: constants 100, 0 and -0.5 at mdotpump 4 give 100 + 0 -
                        ' 0.5*16 = 92. With NumCurveFitConsts of 0 the loop never runs and the
                        ' head stays 0.
                        For targSpeed = 0 To pumpcfu.NumCurveFitConsts - 1
                            dpsolved = dpsolved + pumpcfu.CurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                        Next targSpeed
                        ' Clearing the local pumpcfu leaves the entry in mvarPumpConfigAdjusted in
                        ' place for later calls.
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(1)
                        dpsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NormalizedHead, True, 0, False, False, False)
                    End If
                ElseIf (ImpellerSizeSolver >= (mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver)) Then
                    If (mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(NumImpellersAtRPM)
                        dpsolved = 0

                        For targSpeed = 0 To pumpcfu.NumCurveFitConsts - 1
                            ' Interpolation is for chumps!
                            dpsolved = dpsolved + pumpcfu.CurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                        Next targSpeed
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(NumImpellersAtRPM)
                        dpsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NormalizedHead, True, RawDataCellsY.QValue, False, False, False)
                    End If
                Else
                    ' Short-circuits to the pump configuration just larger than the target impeller diameter
                    targSpeed = 1
                    ' Scans upward from index 1 to the first configuration whose diameter is at
                    ' least the target. This branch runs only when the target is above
                    ' configuration 1 and below configuration NumImpellersAtRPM, so the loop stops
                    ' at index 2 or higher and never passes the largest. Example: diameters 10, 12
                    ' and 14 with target 13 stop at index 3.
                    Do Until (ImpellerSizeSolver <= mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver)
                        targSpeed = targSpeed + 1
                    Loop
                    ' Keeps targSpeed at 2 or more so that targSpeedPlus1, one below it, is a
                    ' valid index.
                    If targSpeed = 1 Then targSpeed = 2
                    ' targSpeedPlus1 is the smaller bracketing configuration; dpMinus1 comes from
                    ' it and dpPlus1 from targSpeed. In the example it is index 2 (diameter 12). A
                    ' target exactly equal to an interior diameter, such as 12, stops the search
                    ' on that index and makes it the upper end of the bracket.
                    targSpeedPlus1 = targSpeed - 1

                    ' Each end of the bracket picks its own source, so one end may use a
                    ' polynomial while the other uses raw data.
                    If (mvarPumpConfigAdjusted(targSpeedPlus1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(targSpeedPlus1)
                        dpMinus1 = 0

                        For i = 0 To pumpcfu.NumCurveFitConsts - 1
                            dpMinus1 = dpMinus1 + pumpcfu.CurveFitConstantSolver(i) * mdotpump ^ i
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(targSpeedPlus1)
                        dpMinus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NormalizedHead, True, RawDataCellsY.QValue, False, False, False)
                    End If

                    If (mvarPumpConfigAdjusted(targSpeed).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(targSpeed)
                        dpPlus1 = 0

                        For i = 0 To pumpcfu.NumCurveFitConsts - 1
                            ' Interpolation is for chumps!
                            dpPlus1 = dpPlus1 + pumpcfu.CurveFitConstantSolver(i) * mdotpump ^ i
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(targSpeed)
                        dpPlus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NormalizedHead, True, RawDataCellsY.QValue, False, False, False)
                    End If
                    ' speedRange is the middle head passed to the quadratic, taken from Avg_S of
                    ' the two bracket heads. In the example, 90 at diameter 12 and 110 at diameter
                    ' 14 give 100.
                    speedRange = Avg_S(dpPlus1, dpMinus1)

                    ' The quadratic needs a third point, so one is made between the two bracketing
                    ' impellers: at the middle of the gap with the average of the two curves, so
                    ' the head varies linearly in diameter between the bracket values.
                    ImpellerSizeSolverPlus = (mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver + 0.5 * (mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver - mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver))

                    ' Arguments are the target diameter, then three diameters in order (small end,
                    ' midpoint, large end), then their heads in the same order. In the example
                    ' these pair 12, 13 and 14 with 90, 100 and 110.
                    dpsolved = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver, ImpellerSizeSolverPlus, mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver, dpMinus1, speedRange, dpPlus1))
                End If
            End If

            ' GetPumpPower and GetPumpEfficiency divide by NumberSeriesPumps, or allow for it,
            ' when they turn this value into feet of head.
            GetPumpDP = dpsolved * NumberSeriesPumps
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Pressure change for the pump used as a turbine. Unless treatAsCoupled is True, a junction
    ''' whose ModelStatus is PumpAsTurbine uses a no-load curve that is quadratic in volumetric
    ''' flow. Otherwise configuration 1's normal head curve is used, with no impeller blending. Both
    ''' results are multiplied by NumberSeriesPumps, and 0 is returned on exception.
    ''' </summary>
    Public Function GetPumpAsTurbineDP(ByVal mdotTurbine As Single, Optional ByVal treatAsCoupled As Boolean = False) As Single
        Dim mdotpump As Single
        Dim targSpeed As Integer, targSpeedPlus1 As Integer
        Dim targDensity As Double
        Dim dpsolved As Single
        Dim dpMinus1 As Single
        Dim dpPlus1 As Single
        Dim speedRange As Single
        Dim ImpellerSizeSolverPlus As Single
        Dim i As Integer
        Dim pumpcfu As CodeBase.PumpConfig
        Dim rdsa As RawDataSet
        Dim PumpNoLoadHead As Double
        Dim PumpDens As Single
        Try

            'Finds number of design mode ramp (ie, which goes through selected design point)
            mdotpump = mdotTurbine / NumberParallelPumps

            ' Solving for "normalized" pump head, based on normalized flow
            If treatAsCoupled = False AndAlso JctObj(ParentJctIndex).ModelStatus = FathomModelStates.PumpAsTurbine Then
                ' getDensity(0) converts the mass flow to a volumetric one and then converts head
                ' back to pressure.
                PumpDens = getDensity(0)
                ' The no-load head uses the whole mdotTurbine, not the per-pump share. Example:
                ' NoLoadCurveConstant 0.01, mdot 124.8 and density 62.4 give 0.01 * 2^2 = 0.04.
                PumpNoLoadHead = Me.NoLoadCurveConstant * ((mdotTurbine / PumpDens) ^ 2)
                ' Head times density times GravityImperial is a value per square foot; dividing by
                ' 144 converts it to per square inch.
                dpsolved = PumpNoLoadHead * PumpDens * GravityImperial / 144

            Else
                ' In the coupled or non-turbine state only configuration 1's curve is read,
                ' whatever ImpellerSizeSolver is.
                If (mvarPumpConfigAdjusted(1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                    pumpcfu = mvarPumpConfigAdjusted(1)
                    dpsolved = 0
                    For targSpeed = 0 To pumpcfu.NumCurveFitConsts - 1
                        dpsolved = dpsolved + pumpcfu.CurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                    Next targSpeed
                    pumpcfu = Nothing
                Else
                    rdsa = mvarRawDataAdjusted(1)
                    dpsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NormalizedHead, True, 0, False, False, False)
                End If

            End If
            GetPumpAsTurbineDP = dpsolved * NumberSeriesPumps
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns shaft power for the whole bank at total flow mdot. The constant-power types and
    ''' PowerType 0 build power from head, flow and efficiency. Any other PowerType reads a power
    ''' curve, blended over diameter as in GetPumpDP. The per-pump, per-stage value is scaled by
    ''' both counts at the end, and 0 is returned on exception.
    ''' </summary>
    Public Overloads Function GetPumpPower(ByVal mdot As Single) As Single
        Dim mdotpump As Single
        Dim targSpeed As Integer, targSpeedPlus1 As Integer
        Dim BHPsolved As Single
        Dim BHPMinus1 As Single
        Dim BHPPlus1 As Single
        Dim speedRange As Single
        Dim ImpellerSizeSolverPlus As Single
        Dim i As Integer
        Dim pumpcfu As CodeBase.PumpConfig
        Dim rdsa As RawDataSet
        Dim BHPpsi As Double
        Dim effd As Double
        Dim PumpHeadFt As Single
        Try
            'Finds number of design mode ramp (ie, which goes through selected design point)
            mdotpump = mdot / NumberParallelPumps

            ' ConstantHP and ConstantKWHP take head from the fixed PressureRiseSolver. ConstantKWQ
            ' and ConstantKWNoVar take it from GetPumpDP at this flow.
            If PumpType = PumpCurveModels.ConstantHP Or PumpType = PumpCurveModels.ConstantKWHP Then
                ' BHPpsi = H/P,ft * mdot/parallels , so for element need to adjust for # of series
                BHPpsi = PressureRiseSolver / NumberSeriesPumps / GetHtoP() * mdotpump
                ' GetPumpEfficiency applies the same factor 0.00128506746 to its hydraulic power,
                ' so the ratio it forms against this method's result is consistent.
                BHPsolved = BHPpsi * 0.00128506746
                ' A non-positive nominal efficiency leaves the hydraulic value undivided.
                ' Otherwise it is divided by NominalEfficiencyDecimal and then by PumpCE; e.g. 10
                ' with 0.8 and 1.0 gives 12.5.
                If NominalEfficiencyDecimal > 0 Then
                    BHPsolved = BHPsolved / NominalEfficiencyDecimal
                    BHPsolved = BHPsolved / PumpCE
                End If
            ElseIf PumpType = PumpCurveModels.ConstantKWQ Or PumpType = PumpCurveModels.ConstantKWNoVar Then
                ' GetPumpDP already includes NumberSeriesPumps, so the next line divides it back
                ' out to get per-stage head before multiplying by per-pump flow. With GetHtoP
                ' taken as 1, 184 over 2 series gives 92.
                PumpHeadFt = GetPumpDP(mdot) / GetHtoP() ' ft
                BHPpsi = PumpHeadFt / NumberSeriesPumps * mdotpump
                BHPsolved = BHPpsi * 0.00128506746
                If NominalEfficiencyDecimal > 0 Then
                    BHPsolved = BHPsolved / NominalEfficiencyDecimal
                    BHPsolved = BHPsolved / PumpCE
                End If
            Else ' Constant Efficiency
                '   this method calculates pump power using whole pump dp & eff and part flow

                If PowerType = 0 Then
                    ' PowerType 0 needs efficiency data on configuration 1 and a positive flow.
                    ' Without either, BHPsolved stays 0 and the method returns 0.
                    If mvarPumpConfigAdjusted(1).EfficiencyDataExists Then
                        If mdot > 0 Then
                            PumpHeadFt = GetPumpDP(mdot) / GetHtoP() ' ft
                            BHPpsi = PumpHeadFt / NumberSeriesPumps * mdotpump
                            BHPsolved = BHPpsi * 0.00128506746

                            ' Here PumpType is not a constant-power type and PowerType is 0, so
                            ' GetPumpEfficiency takes its curve branch and never calls back. Its
                            ' PowerType 1 branch calls this method, which then lands in the curve
                            ' Else below. The two methods therefore never recurse into each other.
                            effd = GetPumpEfficiency(mdot)

                            ' A zero efficiency leaves the hydraulic value undivided rather than
                            ' dividing by zero.
                            If effd <> 0 Then
                                BHPsolved = BHPsolved / effd
                            End If
                        End If
                    End If
                Else
                    ' for pump with small imp vary this may be OK, for large imp vary really need to use head from full imp dia imcluding all stages
                    ' might make better approx to downweight head form full imp, ie 1 imp + n pumps dia < 2 imp
                    ' also need to include BEP_Flow &| RatedFlow

                    If (ImpellerSizeSolver <= (mvarPumpConfigAdjusted(1).ImpellerDiaSolver) Or ImpellerVariationType = PumpImpellerVariationTypeEnum.NoVariableImpeller) Then
                        ' Power-curve branch: the same three diameter cases as GetPumpDP, reading
                        ' the PowerValue column when a configuration has no normalized fit.
                        If (mvarPumpConfigAdjusted(1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                            pumpcfu = mvarPumpConfigAdjusted(1)
                            BHPsolved = 0

                            For targSpeed = 0 To pumpcfu.NumCurveFitConsts - 1
                                BHPsolved = BHPsolved + pumpcfu.CurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                            Next targSpeed
                            pumpcfu = Nothing
                        Else
                            rdsa = mvarRawDataAdjusted(1)
                            BHPsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.PowerValue, True, 0, False, False, False)
                        End If
                    ElseIf (ImpellerSizeSolver >= (mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver)) Then
                        If (mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                            pumpcfu = mvarPumpConfigAdjusted(NumImpellersAtRPM)
                            BHPsolved = 0

                            For targSpeed = 0 To pumpcfu.NumCurveFitConsts - 1
                                ' Interpolation is for chumps!
                                BHPsolved = BHPsolved + pumpcfu.CurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                            Next targSpeed
                            pumpcfu = Nothing
                        Else
                            rdsa = mvarRawDataAdjusted(NumImpellersAtRPM)
                            BHPsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.PowerValue, True, RawDataCellsY.QValue, False, False, False)
                        End If
                    Else
                        ' Short-circuits to the pump configuration just larger than the target impeller diameter
                        targSpeed = 1
                        ' Same bracket search as GetPumpDP: it stops at the first configuration at
                        ' least as large as the target, and targSpeedPlus1 is the next smaller
                        ' one.
                        Do Until (ImpellerSizeSolver <= mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver)
                            targSpeed = targSpeed + 1
                        Loop
                        If targSpeed = 1 Then targSpeed = 2
                        targSpeedPlus1 = targSpeed - 1

                        If (mvarPumpConfigAdjusted(targSpeedPlus1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                            pumpcfu = mvarPumpConfigAdjusted(targSpeedPlus1)
                            BHPMinus1 = 0

                            For i = 0 To pumpcfu.NumCurveFitConsts - 1
                                BHPMinus1 = BHPMinus1 + pumpcfu.CurveFitConstantSolver(i) * mdotpump ^ i
                            Next
                            pumpcfu = Nothing
                        Else
                            rdsa = mvarRawDataAdjusted(targSpeedPlus1)
                            BHPMinus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.PowerValue, True, RawDataCellsY.QValue, False, False, False)
                        End If

                        If (mvarPumpConfigAdjusted(targSpeed).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                            pumpcfu = mvarPumpConfigAdjusted(targSpeed)
                            BHPPlus1 = 0

                            For i = 0 To pumpcfu.NumCurveFitConsts - 1
                                ' Interpolation is for chumps!
                                BHPPlus1 = BHPPlus1 + pumpcfu.CurveFitConstantSolver(i) * mdotpump ^ i
                            Next
                            pumpcfu = Nothing
                        Else
                            rdsa = mvarRawDataAdjusted(targSpeed)
                            BHPPlus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.PowerValue, True, RawDataCellsY.QValue, False, False, False)
                        End If
                        ' Example: power 20 at the smaller diameter and 30 at the larger give 25
                        ' at the midpoint diameter.
                        speedRange = Avg_S(BHPPlus1, BHPMinus1)

                        ' Power uses the same averaged midpoint at the middle of the gap as head.
                        ImpellerSizeSolverPlus = (mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver + 0.5 * (mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver - mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver))

                        BHPsolved = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver, ImpellerSizeSolverPlus, mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver, BHPMinus1, speedRange, BHPPlus1))
                    End If
                End If
            End If

            ' Per-pump power is multiplied by every series stage and every parallel pump; e.g. 10
            ' per pump with 2 series and 3 parallel returns 60. Head does not grow with the
            ' parallel count, but power does.
            GetPumpPower = CSng(BHPsolved * NumberSeriesPumps * NumberParallelPumps)
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns one pump's efficiency as a fraction, with no series or parallel scaling. The
    ''' constant-power types use the nominal value times PumpCE. PowerType 1 divides hydraulic power
    ''' by GetPumpPower. Otherwise the efficiency curve is read and blended over diameter like the
    ''' other curves.
    ''' </summary>
    Public Overloads Function GetPumpEfficiency(ByVal mdot As Single, Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Single
        Dim mdotpump As Single
        Dim targSpeed As Integer, targSpeedPlus1 As Integer
        Dim EFFsolved As Single
        Dim EFFMinus1 As Single
        Dim EFFPlus1 As Single
        Dim speedRange As Single
        Dim ImpellerSizeSolverPlus As Single
        Dim i As Integer
        Dim pumpcfu As CodeBase.PumpConfig
        Dim rdsa As RawDataSet
        Dim pumpPower As Double
        Dim pumpHead As Single
        Dim pumpEff As Double
        Try
            'Finds number of design mode ramp (ie, which goes through selected design point)
            mdotpump = mdot / NumberParallelPumps

            ' The default of 1 is kept by every path that cannot compute a value: non-positive
            ' nominal efficiency, no efficiency data, non-positive flow, or zero power.
            EFFsolved = 1.0!

            ' All four constant-power types return the same product GetPumpPower divides by; e.g.
            ' 0.8 and 0.95 give 0.76.
            If PumpType = PumpCurveModels.ConstantHP _
                Or PumpType = PumpCurveModels.ConstantKWHP _
                Or PumpType = PumpCurveModels.ConstantKWQ _
                Or PumpType = PumpCurveModels.ConstantKWNoVar Then

                If NominalEfficiencyDecimal > 0 Then
                    EFFsolved = NominalEfficiencyDecimal * PumpCE
                End If

            ElseIf PowerType = 1 Then ' pump power specified by user, so use eff specified, if nominal speed get eff from curve
                ' num series not needed as H & mdot see the same # series
                If mvarPumpConfigAdjusted(1).EfficiencyDataExists Then
                    If mdot > 0 Then
                        ' Head here still includes all series stages and mdot is the total flow,
                        ' so pumpPower covers the whole bank, as GetPumpPower's result does.
                        ' Example: 100 ft at mdot 2 gives about 0.257; if GetPumpPower returns
                        ' 0.514, the efficiency is 0.5.
                        pumpHead = GetPumpDP(mdot) / GetHtoP() ' ft 

                        pumpPower = pumpHead * mdot * 0.00128506746

                        ' pumpEff receives the bank's shaft power from GetPumpPower, which takes
                        ' its curve branch here. A zero result leaves the default of 1.
                        pumpEff = GetPumpPower(mdot)
                        If pumpEff <> 0 Then
                            EFFsolved = CSng(pumpPower / pumpEff)
                        End If
                    End If
                End If
            Else

                ' Curve branch: NumEffCurveFitConsts and EffCurveFitConstantSolver form a
                ' polynomial in per-pump flow; otherwise the EfficiencyValue column is read from
                ' raw data.
                If (ImpellerSizeSolver <= (mvarPumpConfigAdjusted(1).ImpellerDiaSolver) Or ImpellerVariationType = PumpImpellerVariationTypeEnum.NoVariableImpeller) Then
                    If (mvarPumpConfigAdjusted(1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(1)
                        EFFsolved = 0

                        For targSpeed = 0 To pumpcfu.NumEffCurveFitConsts - 1
                            EFFsolved = EFFsolved + pumpcfu.EffCurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(1)
                        EFFsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.EfficiencyValue, True, 0, False, False, False)
                    End If
                ElseIf (ImpellerSizeSolver >= (mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver)) Then
                    If (mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(NumImpellersAtRPM)
                        EFFsolved = 0

                        For targSpeed = 0 To pumpcfu.NumEffCurveFitConsts - 1
                            EFFsolved = EFFsolved + pumpcfu.EffCurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(NumImpellersAtRPM)
                        EFFsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.EfficiencyValue, True, RawDataCellsY.QValue, False, False, False)
                    End If
                Else
                    ' Short-circuits to the pump configuration just below the target impeller diameter (and the next one above it)
                    targSpeed = 1
                    ' Unlike GetPumpDP, this search stops on the largest configuration at or below
                    ' the target, so targSpeed is the lower bracket and targSpeedPlus1 the upper.
                    ' It ends before NumImpellersAtRPM because the target is below that diameter
                    ' here. Example: diameters 10, 12 and 14 with target 13, or exactly 12, give
                    ' indexes 2 and 3. For 12, GetPumpDP would use 1 and 2, but both put 12 at an
                    ' end of the bracket.
                    Do Until (ImpellerSizeSolver < mvarPumpConfigAdjusted(targSpeed + 1).ImpellerDiaSolver)
                        targSpeed = targSpeed + 1
                    Loop
                    targSpeedPlus1 = targSpeed + 1

                    If (mvarPumpConfigAdjusted(targSpeed).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(targSpeed)
                        EFFMinus1 = 0

                        For i = 0 To pumpcfu.NumEffCurveFitConsts - 1
                            EFFMinus1 = EFFMinus1 + pumpcfu.EffCurveFitConstantSolver(i) * mdotpump ^ i
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(targSpeed)
                        EFFMinus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.EfficiencyValue, True, RawDataCellsY.QValue, False, False, False)
                    End If

                    If (mvarPumpConfigAdjusted(targSpeedPlus1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(targSpeedPlus1)
                        EFFPlus1 = 0

                        For i = 0 To pumpcfu.NumEffCurveFitConsts - 1
                            ' Interpolation is for chumps!
                            EFFPlus1 = EFFPlus1 + pumpcfu.EffCurveFitConstantSolver(i) * mdotpump ^ i
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(targSpeedPlus1)
                        EFFPlus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.EfficiencyValue, True, RawDataCellsY.QValue, False, False, False)
                    End If

                    ' Like head, power and NPSH, efficiency varies linearly in diameter between the
                    ' two bracketing curves.
                    EFFsolved = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver, 0.5 * (mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver + mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver), mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver, EFFMinus1, Avg_S(EFFPlus1, EFFMinus1), EFFPlus1))

                End If
            End If

            ' An exception skips this assignment, so the logged path returns 0, not the default of
            ' 1.
            GetPumpEfficiency = EFFsolved
        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the best-efficiency-point flow for the bank. The flow is converted by FlowType with
    ''' Convert_To_CFS or Convert_To_lbm_s, then scaled by impeller factor, speed factor,
    ''' NumberParallelPumps and PumpCQ. Non-CurveFit pumps and missing BEP data return the
    ''' NaO_WPNotDefined flag from GetSpecialOutputFlags. There is no Try block here, so exceptions
    ''' reach the caller.
    ''' </summary>
    Public Function GetBEP(Optional ByVal PumpSpeed As Graph.AORPORProcessor.PumpSpeedEnum = Graph.AORPORProcessor.PumpSpeedEnum.None) As Single
        Dim BEPFlow As Single
        Dim ImpellerSizeFactor As Single
        Dim PumpSpeedFactor As Single
        Dim PumpFlowTemp As Single
        Dim BEPflowSmallImp As Single
        Dim BEPflowLargeImp As Single
        Dim minImpIndex As Integer
        Dim lrgImpIndex As Integer
        Dim D1 As Single

        If PumpType <> CodeBase.PumpCurveModels.CurveFit Then
            BEPFlow = GetSpecialOutputFlags((GetSpecialOutputFlagsEnum.NaO_WPNotDefined), False)
        Else

            D1 = CSng(getDensity(0)) ' uses default density if QCWP, else density at H-grade
            ' This sets ImpellerSizeFactor only for NoVariableImpeller and
            ' ConstantSpeedVariableImpeller. The VariableSpeedVariableImpeller case sets it per
            ' configuration further down.
            Select Case ImpellerVariationType
                Case PumpImpellerVariationTypeEnum.NoVariableImpeller
                    ImpellerSizeFactor = 1.0
                Case PumpImpellerVariationTypeEnum.ConstantSpeedVariableImpeller
                    ImpellerSizeFactor = ImpellerRatioSolver
            End Select

            'Pump Speed
            Select Case PumpSpeed
                Case Graph.AORPORProcessor.PumpSpeedEnum.None 'Note that this is the original process used for methods other than APED.
                    PumpSpeedFactor = GetPumpSpeed(ParentJctIndex, False)
                ' MinSpeed uses the current speed from GetPumpSpeed when MinPumpSpeed is not
                ' positive. FullSpeed uses a factor of 1.
                Case Graph.AORPORProcessor.PumpSpeedEnum.MinSpeed
                    If MinPumpSpeed > 0.0 Then
                        PumpSpeedFactor = MinPumpSpeed
                    Else
                        PumpSpeedFactor = GetPumpSpeed(ParentJctIndex, False)
                    End If
                Case Graph.AORPORProcessor.PumpSpeedEnum.FullSpeed
                    PumpSpeedFactor = 1.0
            End Select

            Select Case ImpellerVariationType
                Case PumpImpellerVariationTypeEnum.NoVariableImpeller, PumpImpellerVariationTypeEnum.ConstantSpeedVariableImpeller
                    ' The user-entered BEP is used only when mvarBEP_Flow is positive. It scales
                    ' linearly with both factors; e.g. ratio 0.9, speed 0.8 and BEP 100 give 72
                    ' before unit conversion, parallels and PumpCQ.
                    If mvarBEP_Flow > 0 Then 'Now using user defined BEP_Flow
                        'Convert to rated units.
                        Select Case FlowType
                            Case PumpFlowTypes.VolumeFlowValue
                                BEPFlow = ImpellerSizeFactor * PumpSpeedFactor * BEP_Flow * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ 'NOTE THAT BEP_Flow is converted into rated units too!!!
                            Case PumpFlowTypes.MassFlowValue
                                ' The mass-flow path divides by D1 and applies RefDensityRatio.
                                ' When D1 is not positive, BEPFlow stays 0 instead of taking the
                                ' not-defined flag.
                                If D1 > 0.0 Then
                                    BEPFlow = ImpellerSizeFactor * PumpSpeedFactor * BEP_Flow / D1 * Convert_To_lbm_s(FlowUnits, -1) * NumberParallelPumps * PumpCQ * JctObj(ParentJctIndex).RefDensityRatio(D1)
                                End If
                        End Select
                    Else
                        BEPFlow = GetSpecialOutputFlags((GetSpecialOutputFlagsEnum.NaO_WPNotDefined), False)
                    End If
                Case PumpImpellerVariationTypeEnum.VariableSpeedVariableImpeller
                    ' For variable speed and impeller, BEPCalc comes from the unadjusted
                    ' configuration while diameters come from the adjusted one. The flow is scaled
                    ' by the target diameter over that configuration's diameter, e.g. 9 over 10
                    ' gives 0.9.
                    If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Then
                        minImpIndex = 1
                        lrgImpIndex = 1
                        ImpellerSizeFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(minImpIndex).ImpellerDiaSolver)
                        PumpFlowTemp = mvarPumpConfigUnadjusted(minImpIndex).BEPCalc
                        ' A non-positive BEPCalc returns the not-defined flag rather than a scaled
                        ' zero.
                        If PumpFlowTemp > 0 Then
                            Select Case FlowType
                                Case PumpFlowTypes.VolumeFlowValue
                                    BEPFlow = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                                Case PumpFlowTypes.MassFlowValue
                                    If D1 > 0.0 Then
                                        BEPFlow = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp / D1 * Convert_To_lbm_s(FlowUnits, -1) * NumberParallelPumps * PumpCQ
                                    End If
                            End Select
                        Else
                            BEPFlow = GetSpecialOutputFlags((GetSpecialOutputFlagsEnum.NaO_WPNotDefined), False)
                        End If
                    ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                        minImpIndex = NumImpellersAtRPM
                        lrgImpIndex = NumImpellersAtRPM
                        ImpellerSizeFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(lrgImpIndex).ImpellerDiaSolver)
                        PumpFlowTemp = mvarPumpConfigUnadjusted(lrgImpIndex).BEPCalc
                        If PumpFlowTemp > 0 Then
                            Select Case FlowType
                                Case PumpFlowTypes.VolumeFlowValue
                                    BEPFlow = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                                Case PumpFlowTypes.MassFlowValue
                                    If D1 > 0.0 Then
                                        BEPFlow = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp / D1 * Convert_To_lbm_s(FlowUnits, -1) * NumberParallelPumps * PumpCQ
                                    End If
                            End Select
                        Else
                            BEPFlow = GetSpecialOutputFlags((GetSpecialOutputFlagsEnum.NaO_WPNotDefined), False)
                        End If
                    Else
                        ' Short-circuit to largest minimum impeller before reaching target size
                        minImpIndex = 1
                        ' Same search as GetPumpEfficiency: minImpIndex is the largest
                        ' configuration at or below the target, and lrgImpIndex is the next one
                        ' up.
                        Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(minImpIndex + 1).ImpellerDiaSolver
                            minImpIndex = minImpIndex + 1
                        Loop
                        lrgImpIndex = minImpIndex + 1

                        ' Get small imp flow
                        ImpellerSizeFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(minImpIndex).ImpellerDiaSolver)
                        ' The small bracket's BEP is scaled up to the target by its own ratio,
                        ' e.g. 13/12 for a target of 13 over a 12 impeller.
                        PumpFlowTemp = mvarPumpConfigUnadjusted(minImpIndex).BEPCalc
                        Select Case FlowType
                            Case PumpFlowTypes.VolumeFlowValue
                                BEPflowSmallImp = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                            Case PumpFlowTypes.MassFlowValue
                                If D1 > 0.0 Then
                                    BEPflowSmallImp = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp / D1 * Convert_To_lbm_s(FlowUnits, -1) * NumberParallelPumps * PumpCQ
                                End If
                        End Select
                        ' Get large imp flow
                        ImpellerSizeFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(lrgImpIndex).ImpellerDiaSolver)
                        ' The large bracket is scaled down by its own ratio, e.g. 13/14 for a 14
                        ' impeller.
                        PumpFlowTemp = mvarPumpConfigUnadjusted(lrgImpIndex).BEPCalc
                        Select Case FlowType
                            Case PumpFlowTypes.VolumeFlowValue
                                BEPflowLargeImp = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp * Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                            Case PumpFlowTypes.MassFlowValue
                                If D1 > 0.0 Then
                                    BEPflowLargeImp = ImpellerSizeFactor * PumpSpeedFactor * PumpFlowTemp / D1 * Convert_To_lbm_s(FlowUnits, -1) * NumberParallelPumps * PumpCQ
                                End If
                        End Select
                        ' Both scaled flows must be positive. A non-positive BEPCalc, or a
                        ' non-positive D1 on the mass-flow path, leaves a bracket at or below 0
                        ' and returns the flag. Otherwise Interpolate_Y blends the two flows by
                        ' diameter between the bracket ends.
                        If BEPflowLargeImp > 0 And BEPflowSmallImp > 0 Then
                            BEPFlow = Interpolate_Y(ImpellerSizeSolver, mvarPumpConfigAdjusted(minImpIndex).ImpellerDiaSolver, mvarPumpConfigAdjusted(lrgImpIndex).ImpellerDiaSolver, BEPflowSmallImp, BEPflowLargeImp)
                        Else
                            BEPFlow = GetSpecialOutputFlags((GetSpecialOutputFlagsEnum.NaO_WPNotDefined), False)
                        End If
                    End If
            End Select
        End If

        GetBEP = BEPFlow

    End Function
    ''' <summary>
    ''' Returns one pump's required NPSH at total flow mdot, using per-pump flow and no series or
    ''' parallel scaling. ConstantHP pumps return NominalNPSHFeet. Every other type reads NPSH
    ''' curves with the same three diameter cases as the other curve methods. Returns 0 on
    ''' exception.
    ''' </summary>
    Public Overloads Function GetPumpNPSH(ByVal mdot As Single) As Single

        Dim mdotpump As Single

        Dim targSpeed As Integer, targSpeedPlus1 As Integer
        Dim targDensity As Double
        Dim NPSHsolved As Single
        Dim NPSHMinus1 As Single
        Dim NPSHPlus1 As Single
        Dim speedRange As Single
        Dim ImpellerSizeSolverPlus As Single
        Dim i As Integer
        Dim pumpcfu As CodeBase.PumpConfig
        Dim rdsa As RawDataSet
        Try
            'Finds number of design mode ramp (ie, which goes through selected design point)
            mdotpump = mdot / NumberParallelPumps

            ' Only ConstantHP skips the curves. ConstantKWHP, ConstantKWQ and ConstantKWNoVar
            ' still read NPSH curves here, though GetPumpDP and GetPumpEfficiency bypass curves
            ' for them.
            If PumpType <> PumpCurveModels.ConstantHP Then
                ' Configuration 1 is used alone at or below its diameter, or whenever
                ' ImpellerVariationType is 1 or less as a number.
                If ImpellerSizeSolver <= (mvarPumpConfigAdjusted(1).ImpellerDiaSolver) Or ImpellerVariationType <= 1 Then
                    If (mvarPumpConfigAdjusted(1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(1)
                        NPSHsolved = 0

                        ' The polynomial uses NPSHCurveFitConstantSolver over powers of per-pump
                        ' flow; e.g. coefficients 5 and 0.1 at flow 10 give 6.
                        For targSpeed = 0 To pumpcfu.NumNPSHCurveFitConsts - 1
                            NPSHsolved = NPSHsolved + pumpcfu.NPSHCurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(1)
                        NPSHsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NPSH, True, 0, False, False, False)
                    End If
                ElseIf (ImpellerSizeSolver >= (mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver)) Then
                    If (mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(NumImpellersAtRPM)
                        NPSHsolved = 0

                        For targSpeed = 0 To pumpcfu.NumNPSHCurveFitConsts - 1
                            NPSHsolved = NPSHsolved + pumpcfu.NPSHCurveFitConstantSolver(targSpeed) * mdotpump ^ targSpeed
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(NumImpellersAtRPM)
                        NPSHsolved = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NPSH, True, RawDataCellsY.QValue, False, False, False)
                    End If
                Else
                    ' Short-circuits to the pump configuration just below the target impeller diameter (and the next one above it)
                    targSpeed = 1
                    ' Lower-bracket search as in GetPumpEfficiency: targSpeed is the largest
                    ' diameter at or below the target, and targSpeedPlus1 the next one up.
                    Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(targSpeed + 1).ImpellerDiaSolver
                        targSpeed = targSpeed + 1
                    Loop
                    targSpeedPlus1 = targSpeed + 1

                    If (mvarPumpConfigAdjusted(targSpeed).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(targSpeed)
                        NPSHMinus1 = 0

                        For i = 0 To pumpcfu.NumNPSHCurveFitConsts - 1
                            NPSHMinus1 = NPSHMinus1 + pumpcfu.NPSHCurveFitConstantSolver(i) * mdotpump ^ i
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(targSpeed)
                        NPSHMinus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NPSH, True, RawDataCellsY.QValue, False, False, False)
                    End If

                    If (mvarPumpConfigAdjusted(targSpeedPlus1).CurveFitType = PumpCurveFitTypes.QydNormalizedCurveFit) Then
                        pumpcfu = mvarPumpConfigAdjusted(targSpeedPlus1)
                        NPSHPlus1 = 0

                        For i = 0 To pumpcfu.NumNPSHCurveFitConsts - 1
                            ' Interpolation is for chumps!
                            NPSHPlus1 = NPSHPlus1 + pumpcfu.NPSHCurveFitConstantSolver(i) * mdotpump ^ i
                        Next
                        pumpcfu = Nothing
                    Else
                        rdsa = mvarRawDataAdjusted(targSpeedPlus1)
                        NPSHPlus1 = rdsa.GetInterpolatedValueSolverUnits(mdotpump, RawDataCellsY.NPSH, True, RawDataCellsY.QValue, False, False, False)
                    End If
                    ' Example: NPSH 8 at the smaller diameter and 12 at the larger give 10 at the
                    ' midpoint.
                    speedRange = Avg_S(NPSHPlus1, NPSHMinus1)

                    ' The midpoint of the gap between the two bracketing impellers, as for head.
                    ImpellerSizeSolverPlus = (mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver + 0.5 * (mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver - mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver))

                    ' Argument order matches GetPumpDP: small diameter, midpoint, large diameter,
                    ' then their three NPSH values.
                    NPSHsolved = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(targSpeed).ImpellerDiaSolver, ImpellerSizeSolverPlus, mvarPumpConfigAdjusted(targSpeedPlus1).ImpellerDiaSolver, NPSHMinus1, speedRange, NPSHPlus1))
                End If
            Else
                ' for PumpType HP need to use NPSH spec by user
                NPSHsolved = CSng(NominalNPSHFeet)
            End If

            GetPumpNPSH = NPSHsolved

        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try
    End Function
End Class
