' Prepares the network solver: it numbers the junctions that get pressure equations, computes heat
' exchanger exit temperatures and heat rates, mixes junction temperatures by flow-weighted
' enthalpy, resolves stored labels into pipe and junction indexes, and picks relaxation factors.
' The routines share the module-level arrays JctObj, PipeObj and SolverLegObj along with
' SolutionData. The results go into module state such as NEQNS, JctNumOfEqn, FlowRelax and
' PressureRelax. CalcHeatExchangerConditions_Fathom reads a junction's PipeIndex(1) and
' PipeIndex(2) entries, which SetSolverObjConnectionIndexes fills from GetNthPipeIndex.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports DevExpress.XtraCharts
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports DevExpress.XtraGrid
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports Northwoods.Go.Draw
Imports System.Runtime.InteropServices
Imports System.Management

Partial Module SolveMod

#Region "Variables Declaration"

    'The following 2 variables are used with SG347

#End Region

    'This contains an info summary for all legs for the latest pressure and flow solutions

#Region "Pressure Drops and Discharge"

    'After going through the possible options, the impact of flow relaxation is the one that changed.


    Private Sub SetNEQNS()
        ' Numbers the junctions that get a pressure equation. A junction qualifies when more than
        ' one of its legs is open, its pressure and flow are both unknown, it has no topping
        ' entry, its model status is none of the excluded states, and at least one attached leg is
        ' variable. JctNumOfEqn maps equation number to junction, JctEqnNumber maps back, and
        ' NEQNS holds the count. Example: if only junctions 2 and 4 of 1..4 qualify,
        ' JctNumOfEqn(1)=2, JctNumOfEqn(2)=4 and NEQNS=2.
        Dim JctIndex As Integer
        Dim LegIndex As Integer
        Dim NumOfEqn As Integer
        Dim VariableLeg As Boolean

        NumOfEqn = 0
        For JctIndex = 1 To MaxJctIndex
            With JctObj(JctIndex)
                ' Cleared first so a junction that no longer qualifies on a rerun keeps no stale
                ' equation number; zero means the junction has no equation.
                .JctEqnNumber = 0
                'If there is only one pipe or leg, no pressures are needed.
                If .NumLegsAtJct - .NumClosedLegsAtJct > 1 Then
                    'Removing direct dependence on JctPCount.  Now only dependent on leg type.  Therefore, pipes can be dynamically created.
                    If Not IsKnownPressure(JctIndex) And Not IsKnownFlow(JctIndex) And GetToppingArrIndex(JctIndex, 2) = 0 Then
                        ' Each GoTo jumps to the label inside the inner If, so only this junction
                        ' is skipped and the loop carries on with the next one.
                        If .ModelStatus = JctModelStatusEnum.MODEL Then GoTo CycleEquation
                        'Do not allow an equation if specified flow pipe or tank junction.
                        If .ModelStatus = JctModelStatusEnum.FLOWPIPECLOSED Then GoTo CycleEquation
                        If .ModelStatus = JctModelStatusEnum.TANKCLOSED Then GoTo CycleEquation
                        If .ModelStatus = JctModelStatusEnum.FULLYCLOSED Then GoTo CycleEquation
                        ' A gas supply junction whose state is inadequate also gets no equation.
                        If .JctType = JctTypeEnum.GASSUPPLY And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusInadequate Then GoTo CycleEquation

                        'ensure the junction has at least 1 variable leg or before creating a new equation.
                        VariableLeg = False
                        For LegIndex = 1 To .NumLegsAtJct
                            If SolverLegObj(.LegsAtJct(LegIndex)).LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                                VariableLeg = True
                                Exit For
                            End If
                        Next
                        ' Only junctions touching a variable leg take an equation number; ReDim
                        ' Preserve grows JctNumOfEqn by one while keeping earlier entries, so the
                        ' numbers stay consecutive from 1.
                        If VariableLeg Then
                            NumOfEqn = NumOfEqn + 1
                            ReDim Preserve JctNumOfEqn(NumOfEqn)
                            JctNumOfEqn(NumOfEqn) = JctIndex
                            .JctEqnNumber = NumOfEqn
                        End If
CycleEquation:
                    End If
                End If
            End With
        Next JctIndex
        ' NEQNS is a Short, so the count must stay within 32767 or CShort raises an overflow.
        NEQNS = CShort(NumOfEqn)
    End Sub

#End Region



    ''' <summary>
    ''' Computes the exit temperature T2 and the heat rate for heat exchanger junctions. With
    ''' JctIndex 0 every junction is scanned, and the inlet flow and temperature are read from the
    ''' exchanger's two pipes, overwriting the caller's mdot1 and T1. Otherwise only that junction
    ''' is handled, using the caller's mdot1 and T1. A first exit temperature comes from the
    ''' HexType; then the path is split into MaxIndex sections that are marched to get
    ''' HeatRateSolver. When several exchangers are scanned, T2 on return belongs to the last one
    ''' processed.
    ''' </summary>
    Private Sub CalcHeatExchangerConditions_Fathom(ByRef JctIndex As Integer, ByVal mdot1 As Double, ByRef T1 As Double, ByRef T2 As Double)
        'Purpose: this sub calculates heat added by the exchanger.

        Dim IJ As Integer
        Dim JC As Integer, L As Integer
        Dim CAPFactor As Single
        Dim CP As Single
        Dim CSECOND As Single
        Dim CSTREAM As Single
        Dim DelT As Double
        Dim effectiveness As Single
        Dim HeatRate As Single
        Dim FlowRate As Double
        Dim NTU As Single
        Dim TC As Double
        Dim TOID As Double
        Dim ID As Integer
        Dim IC As Integer
        Dim CID As Integer
        Dim Enth As Double
        Dim SingleLegIndex As Integer
        Dim IdealEffectiveness As Single
        Dim rho As Double

        Dim ToleranceTint As Single
        Dim ToleranceCalc As Single

        Dim IT As Integer
        Dim EndIterations As Integer
        Dim StartIndex As Integer, EndIndex As Integer

        Dim QAverage, dPavg As Double

        'To iterate between heat rate and exit temperature.
        Dim MaxIndex As Integer
        Dim hexsection As Integer
        Dim effTemperature As Double
        Dim tempToffset As Double

        If JctIndex = 0 Then
            StartIndex = 1
            EndIndex = MaxJctIndex
        Else
            StartIndex = JctIndex
            EndIndex = JctIndex
        End If
        'By default to low value.
        ToleranceTint = 1.0E-04
        ' The convergence tolerance is the smaller of 1e-4 and the global relative
        ' temperature/enthalpy tolerance, so a looser global setting never loosens these loops.
        If RelTemperatureEnthalpyTolerance < ToleranceTint Then
            ToleranceTint = RelTemperatureEnthalpyTolerance
        End If

        ' Each fixed-point loop below stops after more than 500 passes, and the pass count is
        ' checked after the section march.
        EndIterations = 500

        For IJ = StartIndex To EndIndex
            With JctObj(IJ)

                ' Junctions that are not heat exchangers fall through the empty Then branch and
                ' are skipped.
                If Not .JctType = JctTypeEnum.HEATEXCHANGER Then
                Else

                    'turn off all hex connection pipes to eliminate any flow.
                    'Need to turn off the pipes before quitting the loop since these pipes carry flow through the exchanger.
                    JC = .PipeIndex(1)
                    ' L is the end of the first pipe that touches this junction; it is used to
                    ' read that pipe's temperature at the exchanger.
                    L = FindPipeEndpoint(JC, IJ)
                    ID = JctObj(IJ).PipeIndex(2)

                    SingleLegIndex = PipeObj(JC).PipeInWhichLeg
                    ' The leg of the second pipe is transferred only when it differs from the
                    ' first pipe's leg, so a leg holding both pipes is handled once.
                    XferSolutionVars(SingleLegIndex, False, True, False, 0)

                    If PipeObj(ID).PipeInWhichLeg <> SingleLegIndex Then
                        SingleLegIndex = PipeObj(ID).PipeInWhichLeg
                        XferSolutionVars(SingleLegIndex, False, True, False, 0)
                    End If

                    If JctIndex = 0 Then
                        ' In scan mode the first pipe's flow sets the direction. For non-negative
                        ' flow the inlet temperature is that pipe's value at end L; for reverse
                        ' flow it is the second pipe's end-1 value.
                        mdot1 = PipeObj(JC).OutputFlowPipe ', only gives the first connected pipe in jctobj.
                        If mdot1 >= 0 Then
                            T1 = PipeObj(JC).OutputTemperatureStag(L)
                        Else
                            'The inlet is assumed to always be the jctobj index 1 or 2 (only one pipe for heat exchanger.
                            T1 = PipeObj(ID).OutputTemperatureStag(1)
                        End If
                    End If

                    ' The isothermal test uses the second pipe for forward flow and the first pipe
                    ' for reverse flow. An isothermal pipe skips the whole calculation, including
                    ' the HeatRateSolver update.
                    If mdot1 >= 0.0# Then
                        If PipeObj(ID).HeatTransferModel = HT.Isothermal Then GoTo skipExchanger
                    Else
                        If PipeObj(JC).HeatTransferModel = HT.Isothermal Then GoTo skipExchanger
                    End If

                    ' Enth carries a pressure here, the average of the first pipe's end-2 and the
                    ' second pipe's end-1 stagnation pressures, and it is passed as the pressure
                    ' argument of the CP helper.
                    dPavg = Avg_D(PipeObj(JC).OutputPressureStag(2), PipeObj(ID).OutputPressureStag(1))
                    Enth = dPavg
                    ' SpecialConditionSolver 2 passes the inlet temperature straight through and
                    ' leaves HeatRateSolver untouched.
                    If .SpecialConditionSolver = 2 Then
                        T2 = T1
                        GoTo skipExchanger
                    End If
                    Dim SolutionObj As HeatExchanger = .JHeatExch
                    '10-02-2009. . . why assigned here?  extremely small values seems to have caused the problem. Note, OK can put the value back to positive. q still comes out negative.
                    mdot1 = Math.Abs(mdot1)

                    ' Zero flow would divide by zero in T2 = T1 + Q/(mdot*cp), so the temperature
                    ' passes through unchanged.
                    If mdot1 = 0.0# Then
                        T2 = T1
                        GoTo skipExchanger
                    End If

                    CP = CP_Fathom(CSng(T1), Enth, .FluidIndex)

                    'to iterate between flow and exit temperature.
                    If SolutionObj.NumThermalHexSections < 1 Then SolutionObj.NumThermalHexSections = SolutionData.NumHEXThermSections
                    MaxIndex = 1

                    ' HEATRATE, ENTHALPYRISE and HEATRATECURVEFIT set T2 by the balance T2 = T1 +
                    ' Q/(mdot*cp). CONDENSER and EVAPORATOR take a fixed discharge temperature,
                    ' and TEMPERATUREDIFFERENCE adds a scaled rise. Example for HEATRATE: Q =
                    ' 1000, design factor 1, mdot = 10 and cp = 2 give T2 = T1 + 50.
                    Select Case SolutionObj.HexType
                        Case HT.HEATRATE
                            MaxIndex = SolutionObj.NumThermalHexSections
                            HeatRate = SolutionObj.HexHeatRate * SolutionObj.DesignFactorHeatTransfer
                            'If zero flow  cp() = 0
                            If mdot1 <> 0.0# And CP <> 0.0# Then
                                T2 = T1 + (HeatRate / mdot1 / CP)
                            Else
                                'Added 5/16/13
                                T2 = T1
                            End If
                        Case HT.CONDENSER, HT.EVAPORATOR
                            MaxIndex = SolutionObj.NumThermalHexSections
                            T2 = SolutionObj.DischargeTemperatureR
                        Case HT.TEMPERATUREDIFFERENCE
                            MaxIndex = SolutionObj.NumThermalHexSections
                            T2 = T1 + (SolutionObj.TemperatureRiseR * SolutionObj.DesignFactorHeatTransfer)
                        Case HT.ENTHALPYRISE
                            MaxIndex = SolutionObj.NumThermalHexSections
                            ' The heat rate is the enthalpy rise times the flow, so the flow
                            ' cancels in the balance and T2 = T1 + rise*factor/cp.
                            HeatRate = SolutionObj.EnthalpyRise * mdot1 * SolutionObj.DesignFactorHeatTransfer
                            T2 = T1 + (HeatRate / mdot1 / CP)
                        Case HT.HEATRATECURVEFIT
                            MaxIndex = SolutionObj.NumThermalHexSections
                            ' Volumetric curves use mdot divided by the first pipe's density as
                            ' the flow; mass curves use mdot directly.
                            If SolutionObj.HeatRateFlowType = FlowTypeEnum.VOLFLOWTYPE Then
                                rho = PipeObj(JC).rho
                                QAverage = mdot1 / rho

                                FlowRate = QAverage
                            ElseIf SolutionObj.HeatRateFlowType = FlowTypeEnum.MASSFLOWTYPE Then
                                FlowRate = mdot1
                            End If
                            ' Type 1 sums the polynomial c(IC)*FlowRate^IC; for example, constants
                            ' 100 and 2 with FlowRate 5 give 110. Type 2 interpolates a raw data
                            ' set found by file name, used only when its index is positive.
                            If SolutionObj.HeatRateCurveFitType = 1 Then
                                HeatRate = 0.0#
                                For IC = 0 To SolutionObj.NumHeatRateCurveFitConsts - 1
                                    HeatRate = HeatRate + SolutionObj.HeatRateCurveFitConstantSolver(IC) * FlowRate ^ IC
                                Next IC
                            ElseIf SolutionObj.HeatRateCurveFitType = 2 Then
                                CID = ComponentData.RawDataManager.GetDataSetIndex(SolutionObj.HeatRateRawDataFileName)
                                If CID > 0 Then
                                    With ComponentData.RawDataManager.RawDataSetList(CID)
                                        HeatRate = .GetInterpolatedValueSolverUnits(CSng(FlowRate), 1, True, 0, False, False, False)
                                    End With
                                End If
                            End If
                            HeatRate = HeatRate * SolutionObj.DesignFactorHeatTransfer

                            T2 = T1 + HeatRate / mdot1 / CP
                        ' Case a To b covers every enum value from NTUEFFECT through
                        ' HEATRATECOLBURN. The loop iterates because cp depends on the mean of the
                        ' inlet and the outlet guess. Each pass takes Cmin as the smaller of
                        ' mdot*cp and HexCSecond, sets NTU = (U/3600)*A/Cmin, and sets Q =
                        ' eff*Cmin*(HexInletTemp - T1)*factor. Example: U = 3600, A = 2 and Cmin =
                        ' 4 give NTU = 0.5.
                        Case HT.NTUEFFECT To HT.HEATRATECOLBURN, HT.ANSIASME
                            'To get an initial value for CP.
                            TOID = T1
                            IT = 0
                            ToleranceCalc = 1.0E+10
                            Do Until ToleranceCalc < ToleranceTint Or IT > EndIterations

                                IT = IT + 1

                                CSECOND = CSng(Avg_D(T1, TOID))

                                CP = CP_Fathom((CSECOND), Enth, .FluidIndex)
                                CAPFactor = CSng(System.Math.Abs(mdot1) * CP)
                                If CAPFactor < SolutionObj.HexCSecond Then
                                    CSTREAM = CAPFactor 'Minimum
                                Else
                                    CSTREAM = SolutionObj.HexCSecond 'Maximum
                                End If
                                ' A zero or negative Cmin would make NTU divide by zero, so the
                                ' heat rate is set to 0 instead.
                                If CSTREAM > 0.0# Then
                                    NTU = CSng((SolutionObj.HexU / 3600.0) * SolutionObj.HexArea / CSTREAM)
                                    effectiveness = CalcHexEffectiveness(SolutionObj.HexType, NTU, CAPFactor, SolutionObj.HexCSecond, IdealEffectiveness, CSTREAM)

                                    HeatRate = effectiveness * CSTREAM * (SolutionObj.HexInletTemp - T1) * SolutionObj.DesignFactorHeatTransfer
                                Else
                                    'Historically the code just never updated the heat rate as it appeared to have stayed with the user input of 0.  Added 4/11/2011
                                    HeatRate = 0
                                End If

                                ' The outlet guess is clamped by TemperatureLimit before the
                                ' convergence test, so the test measures the change between
                                ' clamped values.
                                TC = T1 + HeatRate / mdot1 / CP
                                TC = TemperatureLimit(TC)

                                ' Relative mode divides the change by the new value and falls back
                                ' to the absolute change when TC is zero, to avoid dividing by
                                ' zero.
                                If SolutionData.TemperatureEnthalpyType = CalculationTypeEnum.RELATIVEVALUE Then
                                    If TC <> 0 Then
                                        ToleranceCalc = CSng(System.Math.Abs((TC - TOID) / TC))
                                    Else
                                        ToleranceCalc = CSng(System.Math.Abs(TC - TOID))
                                    End If
                                Else
                                    ToleranceCalc = CSng(System.Math.Abs(TC - TOID))
                                End If

                                TOID = TC
                            Loop
                            T2 = TC
                    End Select
                    SolutionObj = Nothing
                    ' The first-pass T2 is clamped; then DelT = T1 - T2 is spread evenly over
                    ' MaxIndex sections for the march below.
                    T2 = TemperatureLimit(T2)

                    TC = T2
                    TOID = 0.0#
                    tempToffset = T2
                    effTemperature = T1 ' inlet temperature
                    DelT = T1 - T2
                    With JctObj(IJ).JHeatExch
                        For hexsection = 1 To MaxIndex
                            ' Each section starts from the previous section's exit temperature,
                            ' effTemperature, and steps by DelT/MaxIndex. Example: T1 = 300, T2 =
                            ' 340 and MaxIndex = 4 give DelT = -40 and section exits of 310, 320,
                            ' 330 and 340.
                            TC = effTemperature - DelT / MaxIndex

                            ' QAverage is reused as the section pressure. Interpolate_Y receives
                            ' the section midpoint hexsection - 0.5 on a 0..MaxIndex scale,
                            ' together with the pressures on the two exchanger pipe ends.
                            QAverage = Interpolate_Y(CSng(hexsection - 0.5), 0, MaxIndex, CSng(PipeObj(JC).OutputPressureStag(2)), CSng(PipeObj(ID).OutputPressureStag(1)))

                            Select Case .HexType
                                ' For these types the section temperatures are fixed, and the heat
                                ' rate is rebuilt as the sum of (TC - effTemperature)*cp*mdot over
                                ' the sections. It is reset to zero at section 1.
                                Case HT.CONDENSER, HT.EVAPORATOR, HT.TEMPERATUREDIFFERENCE

                                    If hexsection = 1 Then
                                        HeatRate = 0.0!
                                    End If
                                    CP = CP_Fathom(CSng(Avg_D(effTemperature, TC)), QAverage, JctObj(IJ).FluidIndex)
                                    HeatRate = HeatRate + (TC - effTemperature) * CP * mdot1
                                ' For heat-rate driven types each section gets HeatRate/MaxIndex.
                                ' Its exit temperature is iterated because cp uses the mean of the
                                ' section's inlet and exit. The NTU group has MaxIndex 1, so its
                                ' whole heat rate goes into one section.
                                Case HT.HEATRATE, HT.ENTHALPYRISE, HT.HEATRATECURVEFIT, HT.NTUEFFECT To HT.HEATRATECOLBURN, HT.ANSIASME
                                    IT = 0
                                    ToleranceCalc = 1.0E+10
                                    Do Until ToleranceCalc < ToleranceTint Or IT > EndIterations
                                        IT = IT + 1
                                        TOID = TC

                                        CSECOND = CSng(Avg_D(effTemperature, TC))

                                        CP = CP_Fathom(CSECOND, QAverage, JctObj(IJ).FluidIndex)
                                        ' With zero flow or zero cp, TC keeps its last value, so
                                        ' the change becomes zero and the loop ends on that pass.
                                        If mdot1 <> 0.0# And CP <> 0.0# Then
                                            TC = effTemperature + HeatRate / MaxIndex / mdot1 / CP
                                        End If
                                        TC = TemperatureLimit(TC)

                                        If SolutionData.TemperatureEnthalpyType = CalculationTypeEnum.RELATIVEVALUE Then
                                            If TC <> 0 Then
                                                ToleranceCalc = CSng(System.Math.Abs((TC - TOID) / TC))
                                            Else
                                                ToleranceCalc = CSng(System.Math.Abs(TC - TOID))
                                            End If
                                        Else
                                            ToleranceCalc = CSng(System.Math.Abs(TC - TOID))
                                        End If
                                    Loop
                            End Select
                            effTemperature = TC
                        Next
                        ' T2 becomes the exit temperature of the last section, replacing the
                        ' first-pass value.
                        T2 = TC 'just in case did not exit loop successfully.

                        T2 = TemperatureLimit(T2)

                        ' For heat-rate driven types this stores the first-pass heat rate; for
                        ' fixed-outlet types it stores the section sum.
                        .HeatRateSolver = HeatRate
                    End With
                    ' IT holds the pass count of the last loop that ran. When it exceeds the limit
                    ' the solver error is set, but T2 and HeatRateSolver have still been written.
                    If IT > EndIterations Then
                        SolverError = SolverErrorEnum.HEAT_EXCHANGER_ERROR
                    End If
skipExchanger:
                End If
            End With
        Next IJ
    End Sub

    ''' <summary>
    ''' Sets each junction's stagnation temperature by flow-weighted mixing of the enthalpy carried
    ''' in by inflowing legs. Source flow is added for gas mixing and gas source/sink junctions.
    ''' Only junctions with more than one leg that are not fluid sources, or that are gas mixing
    ''' junctions, are updated. The total enthalpy divided by the total flow is turned back into a
    ''' temperature at the junction pressure. Example: 2 kg/s at enthalpy 100 and 3 kg/s at 200 give
    ''' 160.
    ''' </summary>
    Private Sub CalcJctTemp()
        Dim jctindex As Integer
        Dim LegIndex As Integer
        Dim JctLegIndex As Integer
        Dim PipeIndex As Integer
        Dim flowtotal As Double
        Dim enthalpytotal As Double
        Dim enthalpyValue As Single       'Relocated from inner loop. Defined in scope in possible conflict.
        Dim numpipes As Integer
        Dim TO_T As Double

        For jctindex = 1 To MaxJctIndex
            With JctObj(jctindex)
                flowtotal = 0.0R
                enthalpytotal = 0.0R
                If .NumLegsAtJct > 1 And (JctFluidSource(jctindex) = False Or .JctType = JctTypeEnum.GASMIXING) Then
                    numpipes = 0
                    For JctLegIndex = 1 To .NumLegsAtJct
                        LegIndex = .LegsAtJct(JctLegIndex)
                        ' A leg counts as inflow when its signed connection and its flow share a
                        ' sign. For a positive connection the last pipe's end 2 feeds the
                        ' junction; otherwise the first pipe's end 1 does.
                        If Sign(.LegsAtJctSigned(JctLegIndex)) = Sign(SolverLegObj(LegIndex).FlowLeg) Then
                            numpipes = numpipes + 1
                            If .LegsAtJctSigned(JctLegIndex) > 0 Then
                                PipeIndex = SolverLegObj(LegIndex).LastPipeIndex(False)
                                TO_T = PipeObj(PipeIndex).OutputTemperatureStag(2)
                            Else
                                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                TO_T = PipeObj(PipeIndex).OutputTemperatureStag(1)
                            End If
                            ' The weight is the absolute flow of that end pipe, not the leg flow.
                            ' The CP helper's result is passed into Enthalpy together with the
                            ' temperature and the pipe's average pressure.
                            flowtotal = flowtotal + Abs(PipeObj(PipeIndex).OutputFlowPipe)
                            enthalpyValue = CP_Fathom(CSng(TO_T), PipeObj(PipeIndex).OutputPipePressureAverage(-1), PipeObj(PipeIndex).FluidIndex)
                            enthalpytotal = enthalpytotal + (Abs(PipeObj(PipeIndex).OutputFlowPipe) * Enthalpy(enthalpyValue, TO_T, PipeObj(PipeIndex).OutputPipePressureAverage(-1), (PipeObj(PipeIndex).FluidIndex)))
                        End If
                    Next JctLegIndex

                    'Handle gas mixing type junctions in a special manner. In particular including the impact of the source flow as part of the gas flow into the junction.
                    If .JctType = JctTypeEnum.GASMIXING And .FlowJct > 0.0# Then
                        ' A gas mixing junction with positive source flow adds that flow as one
                        ' more inflow, at the temperature from Temperature_InFlowPipe.
                        numpipes = numpipes + 1
                        flowtotal = flowtotal + .FlowJct
                        'Use the last solver check solution approximations for junction temperature and enthalpy at the time of the last discharge solution check.
                        TO_T = Temperature_InFlowPipe(jctindex)
                        enthalpyValue = CP_Fathom(CSng(TO_T), .OutputPressureStag, JctObj(jctindex).FluidIndex)

                        enthalpytotal = enthalpytotal + (Abs(.FlowJct) * Enthalpy(enthalpyValue, TO_T, .OutputPressureStag, JctObj(jctindex).FluidIndex))
                    ElseIf .JctType = JctTypeEnum.GASSOURCESINK Then
                        numpipes = numpipes + 1
                        flowtotal = flowtotal + .FlowJct 'Flows into GAS SINK are set negative, but Junc.FLOW should remain positive.
                        TO_T = Temperature_InFlowPipe(jctindex)
                        enthalpyValue = CP_Fathom(CSng(TO_T), .OutputPressureStag, JctObj(jctindex).FluidIndex)
                        enthalpytotal = enthalpytotal + (Abs(.FlowJct) * Enthalpy(enthalpyValue, TO_T, .OutputPressureStag, JctObj(jctindex).FluidIndex))
                    End If

                    ' With exactly one inflow its temperature TO_T is used directly, skipping the
                    ' enthalpy round trip. With more, the mean enthalpy is inverted to a
                    ' temperature at the junction pressure.
                    If flowtotal <> 0.0# Then
                        If numpipes = 1 Then
                            JctObj(jctindex).OutputTemperatureStag = TO_T
                        Else
                            enthalpyValue = CSng(enthalpytotal / flowtotal)
                            JctObj(jctindex).OutputTemperatureStag = T_FROM_H_Fathom(enthalpyValue, .OutputPressureStag, JctObj(jctindex).FluidIndex)
                        End If
                        JctObj(jctindex).OutputTemperatureStag = TemperatureLimit(JctObj(jctindex).OutputTemperatureStag)
                    Else

                        ' When no inflow carries flow, a tank plate junction keeps its
                        ' temperature. Other junctions instead weight every leg regardless of
                        ' direction, using leg flows for the total and pipe flows for the enthalpy
                        ' weights.
                        If .JctType = JctTypeEnum.TANKPLATE Then

                        Else

                            JctLegIndex = 1
                            flowtotal = 0.0R
                            enthalpytotal = 0.0R
                            For JctLegIndex = 1 To .NumLegsAtJct
                                LegIndex = .LegsAtJct(JctLegIndex)
                                flowtotal = flowtotal + Abs(SolverLegObj(LegIndex).FlowLeg)
                                If .LegsAtJctSigned(JctLegIndex) > 0 Then
                                    PipeIndex = SolverLegObj(LegIndex).LastPipeIndex(False)
                                    TO_T = PipeObj(PipeIndex).OutputTemperatureStag(2)
                                Else
                                    PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                    TO_T = PipeObj(PipeIndex).OutputTemperatureStag(1)
                                End If
                                enthalpyValue = CP_Fathom(CSng(TO_T), .OutputPressureStag, PipeObj(PipeIndex).FluidIndex)
                                enthalpytotal = enthalpytotal + (Abs(PipeObj(PipeIndex).OutputFlowPipe) * Enthalpy(enthalpyValue, TO_T, .OutputPressureStag, PipeObj(PipeIndex).FluidIndex))
                            Next JctLegIndex

                            ' If every leg flow is zero, the junction takes the temperature of the
                            ' connecting pipe end on its first leg.
                            If flowtotal <> 0.0 Then
                                enthalpyValue = CSng(enthalpytotal / flowtotal)
                                JctObj(jctindex).OutputTemperatureStag = T_FROM_H_Fathom(enthalpyValue, .OutputPressureStag, JctObj(jctindex).FluidIndex)
                            Else
                                LegIndex = .LegsAtJct(1)
                                If .LegsAtJctSigned(1) > 0 Then
                                    PipeIndex = SolverLegObj(LegIndex).LastPipeIndex(False)
                                    JctObj(jctindex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(2)
                                Else
                                    PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                    JctObj(jctindex).OutputTemperatureStag = PipeObj(PipeIndex).OutputTemperatureStag(1)
                                End If
                            End If
                            JctObj(jctindex).OutputTemperatureStag = TemperatureLimit(JctObj(jctindex).OutputTemperatureStag)
                        End If
                    End If
                End If
            End With
        Next jctindex
    End Sub

    ''' <summary>
    ''' Walks each junction's pipes and legs and each pipe's leg membership. The loop bodies do
    ''' nothing, so calling it changes no state.
    ''' </summary>
    Friend Sub DbgPrintLegConnections()

        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim JctPipeIndex As Integer
        Dim NumPipes As Integer
        Dim NumLegs As Integer

        For JctIndex = 1 To MaxJctIndex
            With JctObj(JctIndex)
                NumPipes = .NumberOfPipes
                For JctPipeIndex = 1 To NumPipes
                Next JctPipeIndex
                NumLegs = .NumLegsAtJct
                For JctPipeIndex = 1 To NumLegs
                Next JctPipeIndex
            End With
        Next JctIndex
        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                If Not (PipeObj(PipeIndex).PipeInWhichLeg > 0) Then
                Else
                End If
            End With
        Next PipeIndex

    End Sub

    ''' <summary>
    ''' Resolves labels to array indexes. For pipes, the upstream and downstream junction labels
    ''' become junction indexes; for junctions, PipeIndex(1..NumberOfPipes) is refilled with the Nth
    ''' connected pipe. LocalObjType selects pipes, junctions or both. ObjIndex 0 means all objects
    ''' of that kind; otherwise only that index is handled. With objtypeBoth and a nonzero ObjIndex,
    ''' the same number is used as both a pipe index and a junction index.
    ''' </summary>
    Friend Sub SetSolverObjConnectionIndexes(Optional ByRef LocalObjType As objtypesEnum = objtypesEnum.objtypeBoth, Optional ByRef ObjIndex As Integer = 0)
        'Purpose: to link between objects

        Dim II As Integer
        Dim IJ As Integer, IK As Integer
        Dim name As Integer
        Dim LocalIndex As Integer

        If LocalObjType = objtypesEnum.objtypeBoth Or LocalObjType = objtypesEnum.objtypePipe Then
            If ObjIndex = 0 Then
                IJ = 1
                IK = MaxPipeIndex
            Else
                IJ = ObjIndex
                IK = ObjIndex
            End If

            For LocalIndex = IJ To IK
                With PipeObj(LocalIndex)
                    ' The label is held in an Integer, and JctIndexFromTag turns it into a
                    ' position in JctObj.
                    name = .UpstreamJctLabel
                    .UpstreamJctIndex = JctIndexFromTag(name)
                    'could be flowpipe

                    name = .DownstreamJctLabel
                    .DownstreamJctIndex = JctIndexFromTag(name)
                End With
            Next LocalIndex
        End If


        If LocalObjType = objtypesEnum.objtypeBoth Or LocalObjType = objtypesEnum.objtypeJct Then
            If ObjIndex = 0 Then
                IJ = 1
                IK = MaxJctIndex
            Else
                IJ = ObjIndex
                IK = ObjIndex
            End If

            'moved 20070203
            For LocalIndex = IJ To IK
                With JctObj(LocalIndex)
                    .PipeIndex(0) = 0
                    'without zeroed out, jctpcount could be wrong especially in rebuilt systems [easy reconstruct], etc.

                    For II = 1 To .NumberOfPipes
                        .PipeIndex(II) = GetNthPipeIndex(LocalIndex, II, False)
                    Next II
                End With
            Next LocalIndex
        End If
    End Sub

    ''' <summary>
    ''' Chooses the flow and pressure relaxation factors and resets the flow-change trackers before
    ''' iterating. Auto mode starts from pressure 0.5 and flow 1.0. It lowers flow to 0.02 when
    ''' NumberOfComponentTypes(18) is positive; otherwise it lowers flow to 0.2 when a JctPump
    ''' junction has control state 3 or less, is not a flow pump and has SpecialConditionSolver 0.
    ''' User mode copies both factors from SolutionData. UserRelax is 0 in auto mode and -1 in user
    ''' mode.
    ''' </summary>
    Private Sub SetRelaxationParams(Optional ByRef UpdateFormIterateLocal As Boolean = True)
        Dim JctIndex As Integer
        Dim JctLegIndex As Integer
        Dim CurrentRelaxationText As String
        Dim CurrentTextDetermined As String

        ' The lowest-change trackers start at 1e30 so that the first measured change will be lower
        ' and replace them.
        LowestAbsFlowChange = 1.0E+30!
        LowestRelFlowChange = 1.0E+30!

        With SolutionData

            If .RelaxationType = RelaxationTypeEnum.AUTORELAX Then    'AUTORELAX
                UserRelax = 0
                PressureRelax = 0.5!
                FlowRelax = 1.0!

                If NumberOfComponentTypes(18) > 0 Then
                    FlowRelax = 0.02!
                ElseIf NumberOfComponentTypes(17) > 0 Then

                    'If there is a variable speed pump modelled using a flow curve, use the flow curve relaxation factor, especially if the downstream pressure is fixed (common case).
                    For JctIndex = 1 To NumberOfComponentTypes(17)
                        ' JctLegIndex is reused here to hold the junction index looked up from the
                        ' pump's tag number.
                        JctLegIndex = Workspace_Mod.JctIndexFromTag((JctPump(JctIndex).Number))
                        If PumpCtrlState(JctLegIndex) <= 3 And JctIsFlowPump(JctLegIndex) = False Then
                            If JctObj(JctLegIndex).SpecialConditionSolver = 0 Then
                                FlowRelax = 0.2!
                                Exit For
                            End If
                        End If
                    Next JctIndex
                End If
            Else    'USER DEFINED
                UserRelax = -1
                FlowRelax = .FlowRelaxation
                PressureRelax = .PressureRelaxation
            End If

            ' The relative flow tolerance is copied only when FlowType is nonzero; when it is 0,
            ' RelFlowTolerance keeps its previous value.
            If .FlowType <> 0 Then    'NOT ALLFLOW assumption
                RelFlowTolerance = .RelFlow
            End If

            ' This counter restarts at zero on every call, so iteration counting begins fresh with
            ' the new factors.
            NumIterationsSinceFlowChangeLowered = 0

            If UpdateFormIterateLocal = True Then
                CurrentRelaxationText = FORMSolutionProgress.LBL_Relaxation.Text
                If SolutionData.RelaxationType = RelaxationTypeEnum.AUTORELAX Then
                    CurrentTextDetermined = "Automatic"
                Else
                    CurrentTextDetermined = "Flow Rate = " & ToSTR(FlowRelax) & ", Pressure = " & ToSTR(PressureRelax)
                End If
                ' The progress label is written only when its text differs from the newly built
                ' text.
                If CurrentRelaxationText <> CurrentTextDetermined Then
                    FORMSolutionProgress.LBL_Relaxation.Text = CurrentTextDetermined
                End If
            End If
        End With  'SOLUTIONDATA
    End Sub

End Module
