Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod

#Region "Arrays for storing FathomObjects"

#End Region

#Region "Solver Control Variables"
#End Region

#Region "Solver Setup Info"

    'this 2-d array locates the constant of that term for a particular juction

#End Region

#Region "Solver Debug Info"


#End Region

#Region "SolverSubroutines - called from SolutionMod"
    ''' <summary>
    ''' One pressure pass: applies relaxed corrections to each equation's junction, tests absolute
    ''' and relative convergence, updates progress and history, and may exit early on non-finite
    ''' pressure or cancel.
    ''' </summary>
    Private Sub UpdatePressures(ByRef FVctr() As Double, ByRef PConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef FlowIterations As Integer, Optional ByRef UpdateIterations As Boolean = True)
        'equation counter, junction counter
        Dim i As Integer, j As Integer
        Dim Q As Single, RMaxAbs As Single, RMaxRel As Single 'for determing convergence
        Dim JRelMax As Integer, JAbsMax As Integer
        Dim HT As Single, HR As Single, Qr As Single, Ct As Single, Cr As Single
        ' flags to determine if equations are converged using both the absolute and relative approaches
        Dim AbsConv As Boolean = True
        Dim RelConv As Boolean = True
        ' time and iteration of the last progress form update
        Static IterateUpdateTime As Single
        Static IterateUpdateIteration As Integer
        'Pressure_Tol_Factor_Abs is the tolerance factor for the summation of absolute pressure residuals.
        PConvergenceFlag = False

        'calculate pressure solver residuals
        RMaxAbs = 0.0#
        Dim NewPressureTolerance As Single
        If ComponentData.SolutionData.UseExhaustivePressureTolerance Then
            ' Exhaustive mode makes only the relative tolerance 100 times tighter, for example
            ' 1E-4 to 1E-6. The absolute tolerance is unchanged.
            NewPressureTolerance = RelPressureTolerance * 0.01
        Else
            NewPressureTolerance = RelPressureTolerance
        End If
        For i = 1 To NEQNS
            j = JctNumOfEqn(i)
            ' Relaxed correction step. Example: PressureRelax 0.5 and FVctr(i) 10 lower the
            ' stagnation pressure by 5.
            JctObj(j).OutputPressureStag = JctObj(j).OutputPressureStag - PressureRelax * FVctr(i)

            ' A non-finite pressure stops the update at once with a convergence error.
            ' PConvergenceFlag stays False, and later junctions keep their old pressures.
            If Double.IsInfinity(JctObj(j).OutputPressureStag) Or Double.IsNaN(JctObj(j).OutputPressureStag) Then
                SolverError = SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                Exit Sub
            End If

            'determine if both types of residuals satisfy convergence criteria

            If Abs(PressureRelax * FVctr(i)) > AbsPressureTolerance Then AbsConv = False


            ' Relative residual is taken against the pressure just updated. At exactly zero
            ' pressure the raw correction is compared with the relative tolerance instead.
            If Abs(JctObj(j).OutputPressureStag) > 0.0# Then
                If Abs(PressureRelax * FVctr(i) / JctObj(j).OutputPressureStag) > NewPressureTolerance Then RelConv = False
            Else
                If Abs(PressureRelax * FVctr(i)) > NewPressureTolerance Then RelConv = False
            End If

            If Abs(PressureRelax * FVctr(i)) > RMaxAbs Then
                JAbsMax = j
                RMaxAbs = Abs(PressureRelax * FVctr(i))
            End If
            If Abs(JctObj(j).OutputPressureStag) > 0.0# Then
                If Abs(PressureRelax * FVctr(i) / JctObj(j).OutputPressureStag) > RMaxRel Then
                    JRelMax = j
                    RMaxRel = Abs(PressureRelax * FVctr(i) / JctObj(j).OutputPressureStag)
                End If
            Else
                If Abs(PressureRelax * FVctr(i)) > RMaxRel Then
                    JRelMax = j
                    RMaxRel = Abs(PressureRelax * FVctr(i))
                End If
            End If
        Next i

        ' combine flags as described by user in the UI
        Select Case ComponentData.SolutionData.PressureType
            ' A PressureType outside 0 to 3 leaves PConvergenceFlag False, so pressure never
            ' converges.
            Case 0 ' absolute residuals used
                PConvergenceFlag = AbsConv
            Case 1 ' relative residuals used
                PConvergenceFlag = RelConv
            Case 2 ' absolute or relative residuals used (OR logic)
                If AbsConv = True Or RelConv = True Then
                    PConvergenceFlag = True
                End If
            Case 3 ' absolute and relative residuals used (AND logic)
                If AbsConv = True And RelConv = True Then
                    PConvergenceFlag = True
                End If
        End Select

        ' Scaling comes after the convergence test, so it changes only the reported and recorded
        ' maximum, never convergence.
        RMaxAbs *= Pressure_Tol_Factor_Abs


        If UpdateIterations Then
            'update iterate form
            If PIterations > IterateUpdateIteration + 50 Or _
                Microsoft.VisualBasic.DateAndTime.Timer > IterateUpdateTime + 1 _
                Or PIterations = 1 Or PConvergenceFlag Then
                ' Timer counts seconds since midnight. After midnight the time rule cannot fire
                ' until the 50 iteration rule resets this value.
                IterateUpdateTime = Microsoft.VisualBasic.DateAndTime.Timer
                IterateUpdateIteration = PIterations
                'keep the other residuals shown on the progress form
                With FORMSolutionProgress
                    ' Residuals this routine does not own are read back from the form so
                    ' UpdateFormIterate redisplays them unchanged.
                    Q = CommonNumbers.CSingle(.TXT_Q_Out_Abs.Text, False, False)
                    Qr = CommonNumbers.CSingle(.TXT_Q_Out_Rel.Text, False, False)
                    HT = CommonNumbers.CSingle(.TXT_TH_Out_Abs.Text, False, False)
                    HR = CommonNumbers.CSingle(.TXT_TH_Out_Rel.Text, False, False)
                    Ct = CommonNumbers.CSingle(.TXT_Concentration_Out_Abs.Text, False, False)
                    Cr = CommonNumbers.CSingle(.TXT_Concentration_Out_Rel.Text, False, False)
                End With
                UpdateFormIterate(TotalPIterations + PIterations, TotalTHIterations, TotalFlowIterations + FlowIterations, TotalCIterations, RMaxAbs, HT, Q, Ct, RMaxRel, HR, Qr, Cr)
                ' A cancel returns before DoEvents and before this iteration's history record is
                ' written.
                If CancelSolver() = -1 Then Exit Sub
                ' Form events, including the cancel button, are processed during this call.
                System.Windows.Forms.Application.DoEvents()
            End If


            'update history
            If ComponentData.SolutionData.KeepHistory = 1 Then
                HistoryNumber += 1
                ' History is a ring of 10000 entries, restarting at 1. History must be dimensioned
                ' to at least 10000.
                If HistoryNumber > 10000 Then HistoryNumber = 1
                With History(HistoryNumber)
                    .HType = "P"
                    .Flow_Total = TotalFlowIterations + FlowIterations
                    .TH_Total = TotalTHIterations
                    ' Temperature local count is carried from the previous record so each record
                    ' shows both counters. It is not carried on the first slot after a wrap.
                    If HistoryNumber > 1 Then .TH_Local = History(HistoryNumber - 1).TH_Local
                    .P_Total = TotalPIterations + PIterations
                    .P_Local = PIterations
                    .MaxResAbs = RMaxAbs
                    .MaxResRel = RMaxRel
                    ' JAbsMax and JRelMax stay 0 when no correction was above zero, for example
                    ' when NEQNS is 0.
                    If JAbsMax > 0 Then
                        .MaxJctAbs = JctObj(JAbsMax).Number
                    Else
                        .MaxJctAbs = 0
                    End If
                    If JRelMax > 0 Then
                        .MaxJctRel = JctObj(JRelMax).Number
                    Else
                        .MaxJctRel = 0
                    End If
                    ' -1 marks that these maxima come from junctions, not pipes.
                    .MaxPipeAbs = -1
                    .MaxPipeRel = -1
                End With

            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds each solver leg's pump and jet pump pressure gains from the current leg flows.
    ''' </summary>
    Private Sub UpdatePumpDPArrays(Optional ByVal ReadingArchive As Boolean = False)
        Dim j As Integer, m As Integer, LegNumber As Integer
        Dim PumpObj As Pump
        Dim IgnoreBool As Boolean

        If ComponentData.NumberOfComponentTypes(ComponentIndex.ctPump) > 0 Then
            ' Viscosity constants are refreshed before any pump DP is evaluated, and only when
            ' pumps exist.
            UpdateViscConst(False)
        End If

        ' DP totals are accumulated with +=, so every leg is cleared first. Several pumps in one
        ' leg add together.
        ZeroPumpDPInLegs()

        For j = 1 To ComponentData.NumberOfComponentTypes(ComponentIndex.ctPump)
            PumpObj = JctPump(j).JPump
            m = PumpObj.ParentJctIndex
            ' Flow-specified pumps and pumps at or above the control limit contribute no pressure
            ' gain.
            If JctIsFlowPump(m) Or PumpCtrlState(m) >= PumpCtrlLimitOn Then GoTo NextPumpDJ
            LegNumber = JctObj(m).JctInWhichLeg
            ' Pumps not assigned to a solver leg are skipped.
            If LegNumber <= 0 Then GoTo NextPumpDJ
            With SolverLegObj(LegNumber)
                ' Do the opposite for generator mode - consistent with convention used elsewhere
                If JctObj(m).JPump.PumpCategory = PumpCategoryEnum.GeneratorMode Then
                    ' Generator mode adds turbine DP here. Its sign is reversed later in GetLegDP.
                    .PumpDPArray = .PumpDPArray + PumpAsTurbineDP(m, .FlowLeg)    'Assume all turbine in same direction on end of leg (make negative in GetLegDP)
                Else
                    .PumpDPArray = .PumpDPArray + PumpDP(m, .FlowLeg, IgnoreBool, False)
                End If
            End With
NextPumpDJ:
        Next j

        For j = 1 To ComponentData.NumberOfComponentTypes(ComponentIndex.ctJetPump)
            With JctJetPump(j).JJetPump
                m = .ParentJctIndex
                ' A jet pump's gain is booked to the leg that holds its second pipe.
                LegNumber = PipeObj(JctJetPump(j).PipeIndex(2)).PipeInWhichLeg
                With SolverLegObj(LegNumber)
                    .JetPumpDPArray = .JetPumpDPArray + JetPumpDP(m)
                End With
            End With
        Next j


    End Sub
    Private Sub ZeroPumpDPInLegs(Optional ByRef LegIndex As Integer = -1)
        Dim i As Integer, StartLeg As Integer, EndLeg As Integer
        ' -1 (the default) clears every leg. Any other value clears only that leg.
        If LegIndex = -1 Then
            StartLeg = 1
            EndLeg = NumSolverLegObjs
        Else
            StartLeg = LegIndex
            EndLeg = LegIndex
        End If
        For i = StartLeg To EndLeg
            SolverLegObj(i).PumpDPArray = 0.0#
            SolverLegObj(i).JetPumpDPArray = 0.0#
        Next i
    End Sub
    ''' <summary>
    ''' Sets RSpray for spray and open relief valve junctions from current exit flow, curve or raw
    ''' data, K or Cv, and DesignFactor when several pipes are connected.
    ''' </summary>
    Private Sub UpdateSprayJcts_Fathom()
        Dim ExitFlow As Single, i As Integer, K As Double
        Dim JJ As Integer, M As Integer, RawPd As Single, RawExistJ As Integer, Units As String
        Dim FlowRate As Single, RhoQd As Single
        Dim CP2P1 As Single
        Dim j As Integer

        ' cycle through spray and relief valve junctions
        ' set spray coefficient based on total flowrate leaving junctions
        For i = 1 To MaxJctIndex
            ' Junctions driven as GSC variables keep their coefficients and are skipped here.
            If GSCManager.IsJctaGSCVariable(JctObj(i).Number) Then Continue For
            If JctObj(i).JctType = JunctionCommon.jcttypeEnum.jctSpray Then
                If JctObj(i).JSpray.LossType = SprayLossCurve Then
                    ExitFlow = SumFlowAtJct(i)
                    With JctObj(i).JSpray
                        ' Q or M?
                        If .FlowType = RawXVarCode.MDot Then
                            RhoQd = Solver3.AvgRhoAtJct(i)
                        Else
                            RhoQd = 1.0#
                        End If
                        If .CurveFitType = RawCurveFitType.Polynomial Then
                            ' Zero exit flow cannot be divided into the curve, so RSpray is set to
                            ' -1 instead of being evaluated.
                            If ExitFlow = 0.0# Then
                                .RSpray = -1.0#
                            ElseIf ExitFlow = 0.0# And JctConstant(i, 2.0#) = 0.0# Then
                                .RSpray = 1.0#
                            Else
                                ' Q or M?
                                .RSpray = 0.0#
                                For JJ = 0 To 4
                                    ' Coefficient is the polynomial divided by flow squared:
                                    ' RSpray = sum of JctConstant(i,JJ) / RhoQd^JJ *
                                    ' ExitFlow^(JJ-2), so RSpray * ExitFlow^2 gives back the
                                    ' curve. With mass flow, dividing by Rho^JJ puts the curve in
                                    ' volumetric terms. Example: constants (0, 0, 2, 0, 0) give
                                    ' RSpray = 2 at any nonzero flow.
                                    .RSpray = .RSpray + JctConstant(i, JJ) / (RhoQd ^ JJ) * ExitFlow ^ (JJ - 2)
                                Next JJ
                                'fathom1020 coefficent is entered as resistance shared by the pipes. For actual resistance coefficent, it should multiple number of pipe in parallels 
                                If JctObj(i).NumberOfPipes > 1 Then
                                    .RSpray = .RSpray * JctObj(i).DesignFactor
                                    'fathom1752 
                                    'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                                    'drops across pipes legs are not the same for nonnewtonian fluid
                                    If ComponentData.SystemData.VariableProperties = 1 Or ComponentData.SystemData.ViscosityData.NonNewtonianOption <> 0 Then
                                        j = 1
                                        ' Nonnewtonian correction uses the first pipe with nonzero
                                        ' flow. If every pipe has zero flow, the search falls back
                                        ' to pipe 1.
                                        Do While (PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = 0.0#)
                                            j = j + 1
                                            If j > JctObj(i).NumberOfPipes Then j = 1 : Exit Do
                                        Loop
                                        M = JctObj(i).PipeIndex(j)
                                        .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , ExitFlow)
                                    End If
                                End If

                            End If
                        ElseIf .CurveFitType = RawCurveFitType.RawXYData Then
                            CP2P1 = 1.0#
                            If .FlowType = RawXVarCode.MDot Then
                                FlowRate = ExitFlow / Solver3.AvgRhoAtJct(i)
                            Else
                                FlowRate = ExitFlow
                            End If
                            RawExistJ = ComponentData.RawDataManager.GetDataSetIndex(JctObj(i).RawDataFileName)
                            If RawExistJ > 0 Then
                                With ComponentData.RawDataManager(RawExistJ)
                                    ' Curve is looked up at volumetric flow, but the coefficient
                                    ' below divides by ExitFlow squared. Example: RawPd 100 at
                                    ' ExitFlow 5 gives RSpray 4.
                                    RawPd = .GetInterpolatedValueSolverUnits(FlowRate)
                                End With
                                Units = ComponentData.RawDataManager(RawExistJ).YUnits(1)
                                If IsUnitsInFamily(UnitFamilyCode.kPressure, Units) Then
                                    RawPd = CP2P1 * RawPd
                                Else
                                    'raw data is in unit of head to change it to pressure(psf)
                                    RawPd = CP2P1 * RawPd * HToP(JctObj(i).PipeIndex(1), G)

                                End If
                                If ExitFlow <> 0.0# Then
                                    .RSpray = RawPd / (ExitFlow ^ 2.0#)
                                    'fathom1020 coefficent is entered as resistance shared by the pipes. For actual resistance coefficent, it should multiple number of pipe in parallels 
                                    If JctObj(i).NumberOfPipes > 1 Then
                                        .RSpray = .RSpray * JctObj(i).DesignFactor
                                        'fathom1752 
                                        'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                                        'drops across pipes legs are not the same for nonnewtonian fluid
                                        If ComponentData.SystemData.VariableProperties = 1 Or ComponentData.SystemData.ViscosityData.NonNewtonianOption <> 0 Then
                                            j = 1
                                            Do While (PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = 0.0#)
                                                j = j + 1
                                                If j > JctObj(i).NumberOfPipes Then j = 1 : Exit Do
                                            Loop
                                            M = JctObj(i).PipeIndex(j)
                                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , ExitFlow)
                                        End If
                                    End If
                                Else
                                    .RSpray = -1.0#
                                End If
                            Else
                                ' -1 is also the result when the junction's raw data set is not
                                ' found.
                                .RSpray = -1.0#
                            End If
                        End If
                    End With
                ElseIf (JctObj(i).JSpray.LossType = SprayLossK Or JctObj(i).JSpray.LossType = SprayLossCv) And _
                       (JctObj(i).JctEqnNumber <> 0) And SprayJctIsOpen(i) Then
                    j = 1
                    Do While (PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = 0.0#)
                        j = j + 1
                        If j > JctObj(i).NumberOfPipes Then j = 1 : Exit Do
                    Loop
                    M = JctObj(i).PipeIndex(j)
                    With JctObj(i).JSpray
                        'K factor is entered with respect to specifice pipe (1(1146)), the K factor of junciton (.RSpray) should be multiplied by num of openning per each pipe
                        .RSpray = 1.0# / (2.0# * (.CdASolver * .SpargerHolesSolver) ^ 2.0# * Solver3.AvgRhoAtJct(i) * 32.17404 / 0.0069444438888889)
                        If JctObj(i).NumberOfPipes > 1 Then
                            .RSpray = JctObj(i).DesignFactor * .RSpray
                        End If
                        'fathom1752 
                        'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                        'drops across pipes legs are not the same for nonnewtonian fluid

                        .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , SumFlowAtJct(i))

                    End With
                End If
                ' Recorded for every spray junction, including ones whose RSpray was not
                ' recalculated in this pass.
                JctObj(i).JSpray.ExitFlowrate = SumFlowAtJct(i)
            ElseIf (ReliefValveType(i) = 3) And Not ((JctObj(i).SpecialCondition = 5)) And JctObj(i).GetJctState() = jctstatusEnum.jctstatusOpen Then
                If JctObj(i).JReliefValve.LossType = ReliefValveCurve Then
                    ExitFlow = SumFlowAtJct(i)
                    JctObj(i).JReliefValve.MDotSpray = ExitFlow

                    With JctObj(i).JReliefValve
                        ' Q or M?
                        If .FlowType = RawXVarCode.MDot Then
                            RhoQd = Solver3.AvgRhoAtJct(i)
                        Else
                            RhoQd = 1.0#
                        End If
                        If .CurveFitType = RawCurveFitType.Polynomial Then
                            If ExitFlow = 0.0# Then
                                .RSpray = -1.0#
                            ElseIf ExitFlow = 0.0# And JctConstant(i, 2.0#) = 0.0# Then
                                .RSpray = 1.0#
                            Else
                                ' Q or M?
                                .RSpray = 0.0#
                                For JJ = 0 To 4
                                    .RSpray = .RSpray + JctConstant(i, JJ) / (RhoQd ^ JJ) * ExitFlow ^ (JJ - 2)
                                Next JJ
                                'fathom1020 coefficent is entered as resistance shared by the pipes. For actual resistance coefficent, it should multiple number of pipe in parallels 
                                If JctObj(i).NumberOfPipes > 1 Then
                                    .RSpray = .RSpray * JctObj(i).DesignFactor
                                    'fathom1752 
                                    'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                                    'drops across pipes legs are not the same for nonnewtonian fluid
                                    If ComponentData.SystemData.VariableProperties = 1 Or ComponentData.SystemData.ViscosityData.NonNewtonianOption <> 0 Then

                                        j = 1
                                        Do While (PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = 0.0#)
                                            j = j + 1
                                            If j > JctObj(i).NumberOfPipes Then j = 1 : Exit Do
                                        Loop
                                        M = JctObj(i).PipeIndex(j)
                                        .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , ExitFlow)
                                    End If
                                End If

                            End If
                        ElseIf .CurveFitType = RawCurveFitType.RawXYData Then
                            CP2P1 = 1.0#
                            If .FlowType = RawXVarCode.MDot Then
                                FlowRate = ExitFlow / Solver3.AvgRhoAtJct(i)
                            Else
                                FlowRate = ExitFlow
                            End If
                            RawExistJ = ComponentData.RawDataManager.GetDataSetIndex(JctObj(i).RawDataFileName)
                            If RawExistJ > 0 Then
                                With ComponentData.RawDataManager(RawExistJ)
                                    RawPd = .GetInterpolatedValueSolverUnits(FlowRate)
                                End With
                                Units = ComponentData.RawDataManager(RawExistJ).YUnits(1)
                                If IsUnitsInFamily(UnitFamilyCode.kPressure, Units) Then
                                    RawPd = CP2P1 * RawPd
                                Else
                                    'raw data is in unit of head to change it to pressure(psf)
                                    RawPd = CP2P1 * RawPd * HToP(JctObj(i).PipeIndex(1), G)

                                End If
                                If ExitFlow <> 0.0# Then
                                    .RSpray = RawPd / (ExitFlow ^ 2.0#)
                                    'fathom1020 coefficent is entered as resistance shared by the pipes. For actual resistance coefficent, it should multiple number of pipe in parallels 
                                    If JctObj(i).NumberOfPipes > 1 Then
                                        .RSpray = .RSpray * JctObj(i).DesignFactor
                                        'fathom1752 
                                        'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                                        'drops across pipes legs are not the same for nonnewtonian fluid
                                        If ComponentData.SystemData.VariableProperties = 1 Or ComponentData.SystemData.ViscosityData.NonNewtonianOption <> 0 Then
                                            j = 1
                                            Do While (PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = 0.0#)
                                                j = j + 1
                                                If j > JctObj(i).NumberOfPipes Then j = 1 : Exit Do
                                            Loop
                                            M = JctObj(i).PipeIndex(j)
                                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , ExitFlow)
                                        End If
                                    End If
                                Else
                                    .RSpray = -1.0#
                                End If
                            Else
                                .RSpray = -1.0#
                            End If
                        End If
                    End With
                ElseIf JctObj(i).JReliefValve.LossType = ReliefValvePump Or JctObj(i).JReliefValve.LossType = ReliefValveTurbine Then
                    'get exiting flow
                    ExitFlow = SumFlowAtJct(i)
                    JctObj(i).JReliefValve.MDotSpray = ExitFlow
                    'fathom1719
                    'verify liquid level before calculating coeff to prevent Nan in jct constant A which is dependent upon delta P
                    For j = 1 To JctObj(i).NumLegsAtJct
                        M = JctObj(i).LegsAtJct(j)
                        ' Leg solution variables must be loaded before GetReliefValveDP, or the
                        ' delta P used in the junction constant can be NaN.
                        XferSolutionVars(M, False, True, False)
                    Next j
                    'get pressure drop
                    'get orifice area - this could be determined from k, iterate k on it
                    'determine k from line size, flow, and pressure drop
                    'get k from flow and dp in relevant leg.
                    RawPd = GetReliefValveDP(i, 1, True)
                    ' Zero or negative pressure drop cannot give a K factor, so -1 is stored
                    ' instead.
                    If RawPd <= 0.0# Then
                        JctObj(i).JReliefValve.RSpray = -1.0#
                    Else
                        With JctObj(i).JReliefValve


                            ' Second pipe is used when its signed index is positive; otherwise the
                            ' first pipe sets area and density.
                            If JctObj(i).PipeIndexSigned(2) > 0 Then            ' Is there enough flow for this to be neg?
                                M = JctObj(i).PipeIndex(2)
                            Else
                                M = JctObj(i).PipeIndex(1)
                            End If
                            K = FindKFactorReliefValve(i, .LossType, ExitFlow, RawPd, M)
                            ' K is turned into a junction coefficient using pipe M's reduced area
                            ' and density, scaled by DesignFactor even for a single pipe.
                            .RSpray = JctObj(i).DesignFactor * K * 0.5 * 0.0069444438888889 / (32.17404 * GetRhoAtJct(i, M) * PipeObj(M).Area(diaChangeEnum.diaSolverReduced) ^ 2.0#)
                            'fathom1020 coefficent is entered as resistance shared by the pipes. For actual resistance coefficent, it should multiple number of pipe in parallels 
                            'fathom1752 
                            'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                            'drops across pipes legs are not the same for nonnewtonian fluid
                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , ExitFlow)
                        End With
                    End If
                Else

                    'Assume line size is the same upstream and downstream
                    If JctObj(i).JctEqnNumber <> 0 AndAlso (JctObj(i).JReliefValve.LossType = ReliefValveFixedK Or JctObj(i).JReliefValve.LossType = 7 Or JctObj(i).JReliefValve.LossType = 1) Then
                        j = 1
                        Do While (PipeObj(JctObj(i).PipeIndex(j)).OutputFlowPipe = 0.0#)
                            j = j + 1
                            If j > JctObj(i).NumberOfPipes Then j = 1 : Exit Do
                        Loop
                        M = JctObj(i).PipeIndex(j)

                        With JctObj(i).JReliefValve
                            'reset to the state before sprayer is active
                            'the K factor(RSpray) should be nunltiplied by num of openning per each pipe
                            'fathom1752 
                            'the spray coefficient (RSpray) for polynomial must be updated accoriding to the perssure drop across each leg when variable viscosity solver is on 
                            'drops across pipes legs are not the same for nonnewtonian fluid


                            If .LossType = ReliefValveFixedK Then
                                .RSpray = 1.0# / ((.LossValue(diaChangeEnum.diaSolver) * .LossMultiplierValue) ^ 2.0# * Solver3.AvgRhoAtJct(i) * 62.375 * 4.964028560100001E-06)
                            ElseIf .LossType = 7 Then
                                ' Loss type 7 holds a Kv value and is converted to Cv before use.
                                .RSpray = 1.0# / ((Kv_To_Cv(.LossValue(diaChangeEnum.diaSolver)) * .LossMultiplierValue) ^ 2.0# * Solver3.AvgRhoAtJct(i) * 62.375 * 4.964028560100001E-06)
                            Else
                                ' Any other loss type here (1) is a K factor turned into Cv on
                                ' pipe M's reduced diameter.
                                .RSpray = 1.0# / ((Solver3.Cv_From_K_Fathom(M, .LossValue(diaChangeEnum.diaSolver), diaChangeEnum.diaSolverReduced) * .LossMultiplierValue) ^ 2.0# * Solver3.AvgRhoAtJct(i) * 62.375 * 4.964028560100001E-06)
                            End If

                            'fathom1020 coefficent is entered as resistance shared by the pipes. For actual resistance coefficent, it should multiple number of pipe in parallels 
                            If JctObj(i).NumberOfPipes > 1 Then
                                .RSpray = JctObj(i).DesignFactor * .RSpray
                            End If

                            .RSpray = .RSpray * GetKCorrectForNonnewtonian(i, M, .LossType, , SumFlowAtJct(i))

                        End With
                    End If
                    ' Runs for every relief valve falling into this branch, including those that
                    ' matched no loss type, so MDotSpray always follows the current flow.
                    ExitFlow = SumFlowAtJct(i)
                    JctObj(i).JReliefValve.MDotSpray = ExitFlow
                End If

            End If
        Next i
    End Sub

    ''' <summary>
    ''' One energy pass: recalculates temperatures and tests the change against the tolerances,
    ''' following the same absolute, relative, OR and AND rules as pressure.
    ''' </summary>
    Private Sub UpdateTemperatures(ByRef TemperatureConvergenceFlag As Boolean, ByRef PIterations As Integer, ByRef THIterations As Integer, ByRef FlowIterations As Integer)
        Dim i As Integer
        ' Junction temperatures are kept before the energy pass so the change can be measured
        ' afterwards.
        Dim TmpTemperatures(MaxJctIndex) As Double 'Local variable array to hold temperatures
        Dim RMaxAbs As Single, RMaxRel As Single
        Dim TRelMax As Integer, TAbsMax As Integer
        Dim AbsConv As Boolean = True
        Dim RelConv As Boolean = True
        TemperatureConvergenceFlag = False
        RMaxAbs = 0.0#
        For i = 1 To MaxJctIndex
            TmpTemperatures(i) = JctObj(i).OutputTemperatureStag
        Next i
        ' Order matters: energy, then properties from the new energies, volume balance, pump data,
        ' and finally junction temperatures.
        CalcPipeJctEnergy(True)
        Solver3.ChangeProperties()
        UpdateVolBalJcts()

        UpdatePumpData(False)
        CalcJctTemp()
        For i = 1 To MaxJctIndex
            Select Case JctObj(i).ModelStatus
                ' Junctions with these model states are left out of both convergence tests and the
                ' maxima.
                Case 1, 3, 4, 5
                    GoTo NextTemperaturei
            End Select


            If Abs(JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) > AbsTemperatureEnthalpyTolerance Then AbsConv = False
            ' Relative change here is taken against the previous temperature, unlike pressure,
            ' which uses the new value. A zero previous temperature falls back to the raw change.
            If Abs(TmpTemperatures(i)) > 0.0# Then
                If Abs((JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) / TmpTemperatures(i)) > RelTemperatureEnthalpyTolerance Then RelConv = False
            Else
                If Abs(JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) > RelTemperatureEnthalpyTolerance Then RelConv = False
            End If

            If Abs(JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) > RMaxAbs Then
                RMaxAbs = Abs(JctObj(i).OutputTemperatureStag - TmpTemperatures(i))
                TAbsMax = i
            End If
            If Abs(TmpTemperatures(i)) > 0.0# Then
                If Abs((JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) / TmpTemperatures(i)) > RMaxRel Then
                    RMaxRel = Abs((JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) / TmpTemperatures(i))
                    TRelMax = i
                End If
            Else
                If Abs(JctObj(i).OutputTemperatureStag - TmpTemperatures(i)) > RMaxRel Then
                    RMaxRel = Abs(JctObj(i).OutputTemperatureStag - TmpTemperatures(i))
                    TRelMax = i
                End If
            End If
NextTemperaturei:
        Next i

        ' combine flags as described by user in the UI
        Select Case ComponentData.SolutionData.TemperatureEnthalpyType
            ' A type outside 0 to 3 leaves TemperatureConvergenceFlag False.
            Case 0 ' absolute residuals used
                TemperatureConvergenceFlag = AbsConv
            Case 1 ' relative residuals used
                TemperatureConvergenceFlag = RelConv
            Case 2 ' absolute or relative residuals used (OR logic)
                If AbsConv = True Or RelConv = True Then
                    TemperatureConvergenceFlag = True
                End If
            Case 3 ' absolute and relative residuals used (AND logic)
                If AbsConv = True And RelConv = True Then
                    TemperatureConvergenceFlag = True
                End If
        End Select
        'update iterate form
        UpdateFormIterate(TotalPIterations, TotalTHIterations + THIterations, TotalFlowIterations + FlowIterations, TotalCIterations, CommonNumbers.CSingle(FORMSolutionProgress.TXT_P_Out_Abs.Text, False, False), RMaxAbs, CommonNumbers.CSingle(FORMSolutionProgress.TXT_Q_Out_Abs.Text, False, False), CommonNumbers.CSingle(FORMSolutionProgress.TXT_Concentration_Out_Abs.Text, False, False), CommonNumbers.CSingle(FORMSolutionProgress.TXT_P_Out_Rel.Text, False, False), RMaxRel, CommonNumbers.CSingle(FORMSolutionProgress.TXT_Q_Out_Rel.Text, False, False), CommonNumbers.CSingle(FORMSolutionProgress.TXT_Concentration_Out_Rel.Text, False, False))
        If CancelSolver() = -1 Then Exit Sub

        'update history
        If ComponentData.SolutionData.KeepHistory = 0 Then Exit Sub
        HistoryNumber += 1
        If HistoryNumber > 10000 Then HistoryNumber = 1
        With History(HistoryNumber)
            .HType = "T"
            .TH_Local = THIterations
            .TH_Total = TotalTHIterations + THIterations
            .Flow_Total = TotalFlowIterations + FlowIterations
            .P_Total = TotalPIterations
            ' Pressure local count is carried forward, except on the first slot after a wrap.
            If HistoryNumber > 1 Then .P_Local = History(HistoryNumber - 1).P_Local
            .MaxResAbs = RMaxAbs
            .MaxResRel = RMaxRel
            If TAbsMax > 0 Then
                .MaxJctAbs = JctObj(TAbsMax).Number
            Else
                .MaxJctAbs = 0
            End If
            If TRelMax > 0 Then
                .MaxJctRel = JctObj(TRelMax).Number
            Else
                .MaxJctRel = 0
            End If
            .MaxPipeAbs = -1
            .MaxPipeRel = -1
        End With
    End Sub


#End Region
End Module
