' Fills a caller's array with one pump-summary result per row for a chosen output type. Each value
' comes either from the live junction, pipe and pump objects of the current solution or from
' stored results for a time step or scenario row. The routine first settles whether stored results
' are read and at which step, then fixes the row range. It then takes a per-type branch that
' derives each value, converts it with a factor held in SFlow, and substitutes special output
' values for pumps that are ignored, closed, of the wrong kind or lacking data. Some types call
' the routine recursively: the NPSH margins combine NPSHA and NPSHR, and the reliability factors
' reuse percent of BEP and each other.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports Northwoods.Go

Partial Module SolveMod

    ''' <summary>
    ''' TempArray is written only at indices BeginLoop to EndLoop, so it must be sized to the
    ''' largest row used; other entries keep whatever the caller put there. TimeStep is ByVal and is
    ''' adjusted locally. UseOutputFile is only read: a local copy holds the adjusted choice, and
    ''' the recursive calls receive the caller's original UseOutputFile, not that copy.
    ''' </summary>
    Friend Sub GetPumpSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As pumpsumOutputEnum, ByRef Units As String, ByRef Index As Integer, ByRef ViscDataExist As Boolean, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False)

        'This routine will get pump output vars from Result Struct or Output File
        Dim tmpUseOutputFile As Boolean = UseOutputFile
        ' For steady and transient waterhammer analyses the caller's TimeStep is ignored. With
        ' Index = -1 the step becomes 0 when stored results are requested and -1 otherwise. Any
        ' other Index forces in-memory results with TimeStep -1, even if UseOutputFile was True.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then
                ' Only the step changes here; tmpUseOutputFile keeps the caller's UseOutputFile,
                ' so TimeStep 0 and reading stored results always go together.
                If UseOutputFile Then TimeStep = 0 Else TimeStep = -1
            Else
                tmpUseOutputFile = False
                ' A single-row request in these analyses always reads the live objects. This is
                ' also what the recursive reliability calls rely on, since they pass a positive
                ' row as Index.
                TimeStep = -1
            End If
        Else
            ' For other analysis types, a caller that asks for stored results without naming a
            ' step gets the step shown in the visual report window when that is the active primary
            ' window, and otherwise the output window's current step.
            If TimeStep = -1 And tmpUseOutputFile Then
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then TimeStep = FORMVisual.CurrentStep Else TimeStep = FORMOutput.CurrentStep
            End If
            ' Any non-negative step, whether passed in or picked above, forces reading stored
            ' results. For example, in these analyses TimeStep 5 with UseOutputFile False still
            ' reads stored results for step 5.
            If TimeStep >= 0 Then tmpUseOutputFile = True
        End If

        ' SFlow is the multiplicative unit-conversion factor for the current output type, and
        ' despite its name it also scales pressures, heads, powers, costs and ratios. It is a
        ' Single, so every factor is held at single precision before it multiplies a Double.
        Dim SFlow As Single
        Dim Value As Double
        Dim i, BeginLoop, EndLoop, JctIndex, TempInt As Integer
        Dim sValue As Double
        Dim PipeIndex As Integer
        ' DH is used as scratch: in the percent-of-BEP and RFq branches it holds a volumetric
        ' flow, not a head.
        Dim DH As Double
        Dim VF As Single
        ' DP holds a pressure difference in the DP and DH branches, and the running product of
        ' three reliability factors in the RFt branch.
        Dim DP As Double
        Dim TempSingle As Single
        Dim JctNum As Integer
        ' For example, Index = 4 loops over i = 4 only. Index = -1 with 12 multi-scenario rows
        ' loops 1 to 12. Index = 0 with NumDataObjs = 7 loops 1 to 7.
        If Index > 0 Then
            BeginLoop = Index
            EndLoop = Index
        ElseIf Index = -1 Then
            BeginLoop = 1
            EndLoop = MSPumpSumOutput.NumItems
        Else
            BeginLoop = 1
            EndLoop = NumDataObjs
        End If

        'For linear conversions, we only need to know the conversion factor once, rather
        'than getting this value every time in the loop, so if ConvertUnits is False, the
        'resulting values will not change in the loop, since they are multiplied by 1.
        If ConvertUnits = False Then SFlow = CSng(1)

        ' Each branch walks the same row range and, for each row, calls
        ' GetPumpSumJctIndexOrValueFromOutFile. When it hands back a positive JctIndex, the value
        ' is computed from the live objects; otherwise the returned Value is used. In most
        ' branches, Values at or below GetSpecialOutputFlags(0, True) are copied through unscaled,
        ' so special output values are not multiplied by a conversion factor.
        Select Case OutType
            Case pumpsumOutputEnum.pumpsumVolumeFlow
                ' Volume flow is scaled from cubic feet per second. With ConvertUnits False, a
                ' first-pipe flow of 10 and a density of 62.4 give 10 / 62.4 = 0.160.
                If ConvertUnits Then SFlow = Convert_From_CFS(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    ' A positive JctIndex means the row is computed from JctObj and PipeObj.
                    ' Otherwise Value is scaled without the threshold test, so any special value
                    ' read here is multiplied too.
                    If JctIndex > 0 Then
                        ' Ignored pumps and pumps with a non-empty JctClosedBy report zero flow
                        ' rather than a special output value. The later branches handle this case
                        ' differently.
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = 0
                        Else
                            ' Flow is taken from the pipe listed first in the junction's
                            ' PipeIndex. Every live branch that needs a flow uses this same
                            ' first-pipe lookup.
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            TempArray(i) = SFlow * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                        End If
                    Else
                        TempArray(i) = SFlow * Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumMassFlow
                ' Mass flow uses the same first-pipe flow as the volume case but without dividing
                ' by density, and is scaled from lbm/s. For example, with a factor of 1, a flow of
                ' 10 is reported as 10.
                If ConvertUnits Then SFlow = Convert_from_lbm_s(Units, -1)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = 0
                        Else
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            TempArray(i) = SFlow * PipeObj(PipeIndex).OutputFlowPipe
                        End If
                    Else
                        'If the scenario is inactive, we will show output from the last run scenario, but 
                        'in some cases (standard norm flows) the special output value will be assigned 
                        'instead, making the results look better.
                        If ComponentData.OutputData.MultiScenDisplay = 1 AndAlso MSOutputScenarioIndex(MSPumpSumOutput.MSOutScenIndex(i)) <> ComponentData.ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = SFlow * Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumDP
                ' In the DP branch SFlow only scales values read from stored results. Live values
                ' are converted with ConvertPressure, using the same arguments as the other
                ' pressure conversions in this routine.
                If ConvertUnits Then SFlow = Convert_From_psid(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' Ignored pumps get GetSpecialOutputFlags(3, False). Check-valve
                            ' pumps, fixed or controlled flow pumps, and all remaining pumps each
                            ' derive DP differently below.
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Then
                                ' When DP_Jct is at or below the threshold it is itself a special
                                ' value. It is then stored as is, without conversion.
                                DP = DP_Jct(JctIndex)
                                'See if the value has changed since the last special condition. If so
                                'change the output to only reflect the upstream DP.
                                If DP > GetSpecialOutputFlags(0, True) Then
                                    ' The reported rise is the negated junction pressure
                                    ' difference after removing its hydrostatic part. For example,
                                    ' DP_Jct = -50 and DP_JctHydro = 2 give -(-50 - 2) = 52.
                                    sValue = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                                    If ConvertUnits Then
                                        TempArray(i) = ConvertPressure(CSng(sValue), "", Units, -1)
                                    Else
                                        TempArray(i) = sValue
                                    End If
                                Else
                                    TempArray(i) = DP
                                End If
                            ' Fixed-flow and controlled-flow pumps follow the same rule as
                            ' check-valve pumps: the rise comes from the solved junction
                            ' difference rather than from PumpDP.
                            ElseIf .JPump.IsFixedFlowPump Or .JPump.IsControlFlowPump Then
                                DP = DP_Jct(JctIndex)
                                'See if the value has changed since the last special condition. If so
                                'change the output to only reflect the upstream DP.
                                If DP > GetSpecialOutputFlags(0, True) Then
                                    sValue = -(DP - DP_JctHydro(JctIndex))
                                    If ConvertUnits Then
                                        TempArray(i) = ConvertPressure(CSng(sValue), "", Units, -1)
                                    Else
                                        TempArray(i) = sValue
                                    End If
                                Else
                                    TempArray(i) = DP
                                End If
                            Else
                                ' Source-category pumps also use the solved junction difference.
                                ' All other pumps get their rise from PumpDP evaluated at the
                                ' first pipe's flow.
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                If JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                    sValue = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                                Else
                                    sValue = PumpDP(JctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False, -1)
                                End If
                                If ConvertUnits Then
                                    TempArray(i) = ConvertPressure(CSng(sValue), "", Units, -1)
                                Else
                                    TempArray(i) = sValue
                                End If
                            End If
                        End With
                    Else
                        ' Stored DP values above the threshold are scaled from psid; special
                        ' values pass through unchanged.
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumDH
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' Head needs a factor for each pump, so SFlow is recomputed inside the
                        ' loop for every live row. PToH converts pressure to head for the first
                        ' pipe at gravity G and, when converting, is multiplied by the feet
                        ' factor. For example, with ConvertUnits False, a rise of 10 and a PToH of
                        ' 2 give 20.
                        If ConvertUnits Then SFlow = Convert_From_Feet(Units) * PToH(PipeIndex, G) Else SFlow = PToH(PipeIndex, G)
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ' The branch order mirrors the DP case. Computed rises are multiplied
                            ' by SFlow, while a special DP_Jct value is stored unscaled.
                            ElseIf .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Then
                                DP = DP_Jct(JctIndex)
                                'See if the value has changed since the last special condition. If so
                                'change the output to only reflect the upstream DP.
                                If DP > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = SFlow * -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                                Else
                                    TempArray(i) = DP
                                End If
                            ElseIf .JPump.IsFixedFlowPump Or .JPump.IsControlFlowPump Then
                                DP = DP_Jct(JctIndex)
                                'See if the value has changed since the last special condition. If so
                                'change the output to only reflect the upstream DP.
                                If DP > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = SFlow * -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                                Else
                                    TempArray(i) = DP
                                End If
                            Else
                                If JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                    TempArray(i) = SFlow * -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                                Else
                                    TempArray(i) = SFlow * PumpDP(JctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False, -1)
                                End If
                            End If
                        End With
                    Else
                        ' For stored values the pressure-to-head step is skipped and only the feet
                        ' factor applies, so the stored value is treated as a head already.
                        If ConvertUnits Then SFlow = Convert_From_Feet(Units) Else SFlow = CSng(1)
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumOverallEff, pumpsumOutputEnum.pumpsumPumpEff, pumpsumOutputEnum.pumpsumMotorEff, pumpsumOutputEnum.pumpsumVFDEff
                ' The four efficiency types share this branch, scaled from a decimal fraction.
                ' GetPowerEffValueAt receives OutType and chooses which efficiency to return.
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        With JctObj(JctIndex)
                            ' Ignored, check-valve and closed pumps get the special output value.
                            ' Source pumps then report only pump efficiency; their overall, motor
                            ' and VFD efficiencies are replaced by the special output value.
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(.JctClosedBy) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                If .JPump.PumpCategory = Pump.CategoryEnum.Source And OutType <> pumpsumOutputEnum.pumpsumPumpEff Then
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Else
                                    With JctObj(JctIndex).JPump
                                        ' The curve data are refreshed from the solver impeller
                                        ' values and the current speed from GetPumpSpeed just
                                        ' before GetPowerEffValueAt reads them. This order must be
                                        ' kept.
                                        VF = GetPumpSpeed(JctIndex, False)
                                        .UpdatePumpCurveData(.ImpellerSizeSolver, .ImpellerRatioSolver, VF, .PumpCH, .PumpCQ, .PumpCE)
                                    End With
                                    TempArray(i) = .JPump.GetPowerEffValueAt(OutType, PipeIndex, ViscDataExist, False, True, True)
                                    ' Only values above the threshold are scaled. After the With
                                    ' block, any live result below zero is replaced by
                                    ' GetSpecialOutputFlags(3, False).
                                    If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                                End If
                            End If
                        End With
                        'Ignore Special Conditions when checking for negative flows
                        If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3, False)

                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumSpeed
                ' Speed is reported as a decimal fraction. Ignored and check-valve pumps show zero
                ' rather than a special value. Only pumps whose PumpType is NULL get a computed
                ' speed; every other type gets the special output value.
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Then
                                TempArray(i) = CDbl(0)
                            ElseIf .JPump.PumpType <> Pump.TypeEnum.NULL Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                ' A source pump with ModelStatus 12 reports its first-pipe flow
                                ' divided by NoLoadMassFlow; for example, a flow of 6 over 8 gives
                                ' 0.75. All other pumps report GetPumpSpeed.
                                If JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source AndAlso JctObj(JctIndex).ModelStatus = 12 Then 'source
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    TempArray(i) = SFlow * PipeObj(PipeIndex).OutputFlowPipe / JctObj(JctIndex).JPump.NoLoadMassFlow
                                Else
                                    TempArray(i) = SFlow * GetPumpSpeed(JctIndex, False)
                                End If
                            End If
                        End With
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumOverallPower, pumpsumOutputEnum.pumpsumIdealPower, pumpsumOutputEnum.pumpsumShaftPower, pumpsumOutputEnum.pumpsumMotorPower
                ' The four power types share this branch, scaled from Btu/s. Ignored and
                ' check-valve pumps get the special output value, and source pumps report only
                ' overall power.
                If ConvertUnits Then SFlow = Convert_From_Btu_p_s(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                If JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source And OutType <> pumpsumOutputEnum.pumpsumOverallPower Then
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Else
                                    ' A source pump with ModelStatus 12 reports zero power. Other
                                    ' source pumps pass GetPumpPower the flow through one pump of
                                    ' the parallel set; for example, a first-pipe flow of 30 with
                                    ' NumberParallelPumps = 3 passes 10.
                                    If JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                        With JctObj(JctIndex).JPump
                                            If JctObj(JctIndex).ModelStatus = 12 Then 'source
                                                TempArray(i) = 0
                                            Else
                                                TempArray(i) = .GetPumpPower(CSng(PipeObj(PipeIndex).OutputFlowPipe / .NumberParallelPumps))
                                            End If
                                        End With
                                    Else
                                        With JctObj(JctIndex).JPump
                                            ' Regular pumps refresh their curve data for the
                                            ' current speed before GetPowerEffValueAt, as in the
                                            ' efficiency branch. Here its last three arguments are
                                            ' False instead of True.
                                            VF = GetPumpSpeed(JctIndex, False)
                                            .UpdatePumpCurveData(.ImpellerSizeSolver, .ImpellerRatioSolver, VF, .PumpCH, .PumpCQ, .PumpCE)
                                        End With
                                        TempArray(i) = JctObj(JctIndex).JPump.GetPowerEffValueAt(OutType, PipeIndex, ViscDataExist, False, False, False)
                                    End If
                                    ' After scaling, negative live results are replaced by the
                                    ' special output value, except for source pumps, whose
                                    ' negative power is kept.
                                    If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                                End If
                            End If
                        End With
                        'Ignore Special Conditions when checking for negative flows
                        If TempArray(i) < 0 AndAlso Not JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumBEP
                ' The best efficiency point is scaled with the volumetric flow factor, so GetBEP's
                ' result is treated as a flow. Only NULL-type, non-source pumps that are not
                ' ignored, check-valve or closed get a value, and GetBEP is asked for no speed
                ' adjustment.
                If ConvertUnits Then SFlow = Convert_From_CFS(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(.JctClosedBy) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .JPump.PumpType <> Pump.TypeEnum.NULL Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = .JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                            End If
                        End With
                        'Ignore Special Conditions when checking for negative flows
                        If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumPctBEP
                ' Percent of BEP divides the pump's volumetric flow by its BEP flow and scales the
                ' fraction with the decimal factor. For example, with a factor of 1, a flow of 0.8
                ' over a BEP of 1.0 gives 0.8.
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(.JctClosedBy) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .JPump.PumpType <> Pump.TypeEnum.NULL Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                ' Mass flow divided by density gives the volumetric flow, computed
                                ' as in the volume-flow branch.
                                DH = PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                                TempArray(i) = .JPump.GetBEP(Graph.AORPORProcessor.PumpSpeedEnum.None)
                                ' The zero test prevents a division by zero. A BEP at or below the
                                ' threshold, or equal to zero, yields the special output value.
                                If TempArray(i) > GetSpecialOutputFlags(0, True) And TempArray(i) <> 0 Then
                                    TempArray(i) = CDbl(SFlow * DH / TempArray(i))
                                Else
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With
                        'Ignore Special Conditions when checking for negative flows
                        If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumNPSHA
                ' Here SFlow only scales stored values; live NPSHA is converted per row below.
                If ConvertUnits Then SFlow = Convert_From_Feet(Units)

                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        ' NPSHA needs vapor data for the junction's fluid. Without it the row gets
                        ' the special output value before the ignored or check-valve tests are
                        ' reached.
                        If VaporDataExists(JctObj(JctIndex).FluidIndex) Then
                            If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                ' When G is nonzero the feet result is scaled by the feet factor.
                                ' When G is zero it goes through ConvertPressure instead.
                                TempArray(i) = CalcNPSHA(JctIndex, False) 'this routine returns value in feet
                                If ConvertUnits Then
                                    If G <> 0 Then
                                        TempArray(i) = Convert_From_Feet(Units) * TempArray(i)
                                    Else
                                        TempArray(i) = ConvertPressure(CSng(TempArray(i)), "", Units, -1)
                                    End If
                                End If
                            End If
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumNPSHR
                ' NPSHR uses the same feet factor for stored values and excludes ignored,
                ' check-valve, closed and source pumps.
                If ConvertUnits Then SFlow = Convert_From_Feet(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' When UnitsExist accepts NominalNPSHUnits, NominalNPSHFeet is used
                            ' and scaled by the feet factor. Only without it does NPSHDataExists
                            ' decide whether CalcNPSHR is evaluated; with neither source the row
                            ' gets the special output value.
                            If UnitsExist(JctObj(JctIndex).JPump.NominalNPSHUnits) Then
                                If ConvertUnits Then SFlow = Convert_From_Feet(Units)
                                TempArray(i) = SFlow * JctObj(JctIndex).JPump.NominalNPSHFeet
                            ElseIf NPSHDataExists(JctIndex) Then
                                TempArray(i) = CalcNPSHR(JctIndex) 'this routine returns value in feet
                                If ConvertUnits Then
                                    If G <> 0 Then
                                        TempArray(i) = Convert_From_Feet(Units) * TempArray(i)
                                    Else
                                        TempArray(i) = ConvertPressure(CSng(TempArray(i)), "", Units, -1)
                                    End If
                                End If
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumCH
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        ' PumpCH is reported only when the caller passed ViscDataExist True. No
                        ' conversion is applied, and stored values are copied as read, special
                        ' values included.
                        If ViscDataExist Then
                            If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = JctObj(JctIndex).JPump.PumpCH
                            End If
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumCQ
                ' Same rules as the PumpCH branch, reporting PumpCQ.
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If ViscDataExist Then
                            If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = JctObj(JctIndex).JPump.PumpCQ
                            End If
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumCE
                ' Same rules as the PumpCH branch, reporting PumpCE.
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If ViscDataExist Then
                            If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(i) = JctObj(JctIndex).JPump.PumpCE
                            End If
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumVolumeFlowAcc
                ' Accumulated volume is scaled from cubic feet. Steady analyses give the special
                ' output value for every row. TimeStep is the value adjusted at the top, so it is
                ' 0 only when stored results are read, and that step is reported as zero.
                If ConvertUnits Then SFlow = Convert_From_Feet_Cubed(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0
                        ElseIf JctIndex > 0 Then
                            ' Live rows read the accumulator kept on the pump object. Values above
                            ' the threshold are scaled and special values are not.
                            TempArray(i) = JctObj(JctIndex).JPump.OutputVolFlowAcc
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                        Else
                            If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumMassFlowAcc
                ' Same pattern as accumulated volume, using OutputMassFlowAcc and a factor from
                ' lbm.
                If ConvertUnits Then SFlow = Convert_From_lbm(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0
                        ElseIf JctIndex > 0 Then
                            TempArray(i) = JctObj(JctIndex).JPump.OutputMassFlowAcc
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                        Else
                            If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumOverallPowerAcc
                ' Accumulated overall power is scaled from kW-hr. The ideal, shaft and motor
                ' variants below follow the same pattern, each with its own accumulator on the
                ' pump.
                If ConvertUnits Then SFlow = Convert_From_kW_hr(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0
                        ElseIf JctIndex > 0 Then
                            TempArray(i) = JctObj(JctIndex).JPump.OutputOverallPowerAcc
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                        Else
                            If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumIdealPowerAcc
                If ConvertUnits Then SFlow = Convert_From_kW_hr(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0
                        ElseIf JctIndex > 0 Then
                            TempArray(i) = JctObj(JctIndex).JPump.OutputIdealPowerAcc
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                        Else
                            If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumShaftPowerAcc
                If ConvertUnits Then SFlow = Convert_From_kW_hr(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0
                        ElseIf JctIndex > 0 Then
                            TempArray(i) = JctObj(JctIndex).JPump.OutputShaftPowerAcc
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                        Else
                            If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumMotorPowerAcc
                If ConvertUnits Then SFlow = Convert_From_kW_hr(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(i) = 0
                        ElseIf JctIndex > 0 Then
                            TempArray(i) = JctObj(JctIndex).JPump.OutputMotorPowerAcc
                            If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * TempArray(i)
                        Else
                            If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                        End If
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumNPSHMarginAbsolute
                If JctIndex > 0 AndAlso JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Else
                    ' The margin comes from two recursive calls that fill temporary arrays with
                    ' NPSHA and NPSHR for the same rows, units and step. Both are therefore in the
                    ' requested units before they are subtracted.
                    Dim NPSHAtemp(NumDataObjs) As Double
                    Dim NPSHRtemp(NumDataObjs) As Double
                    Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, NPSHAtemp, pumpsumOutputEnum.pumpsumNPSHA, Units, Index, ViscDataExist, ConvertUnits, TimeStep, UseOutputFile)
                    Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, NPSHRtemp, pumpsumOutputEnum.pumpsumNPSHR, Units, Index, ViscDataExist, ConvertUnits, TimeStep, UseOutputFile)
                    For i = BeginLoop To EndLoop
                        ' Both inputs must be above the threshold; otherwise the row gets the
                        ' special output value. For example, NPSHA 30 and NPSHR 12 give a margin
                        ' of 18.
                        If NPSHAtemp(i) > GetSpecialOutputFlags(0, True) And NPSHRtemp(i) > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = CDbl(NPSHAtemp(i) - NPSHRtemp(i))
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Next i
                End If
            Case pumpsumOutputEnum.pumpsumEnergyCost
                ' Live energy cost exists only for steady analyses: the junction's operation cost
                ' times the currency factor. Transient live rows get the special output value, and
                ' stored values are scaled without the threshold test.
                If ConvertUnits Then SFlow = Convert_From_USDollars(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            TempArray(i) = JctObj(JctIndex).GetCostForType(optobjCostTypeEnum.optobjCostTypeOperation) * SFlow
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(i) = SFlow * Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumNPSHMarginRatio
                If JctIndex > 0 AndAlso JctObj(JctIndex).JPump.PumpCategory = Pump.CategoryEnum.Source Then
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Else
                    Dim NPSHAtemp(NumDataObjs) As Double
                    Dim NPSHRtemp(NumDataObjs) As Double
                    ' For the ratio, both inputs are requested with ConvertUnits False, so they
                    ' stay in feet and the quotient has no units.
                    Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, NPSHAtemp, pumpsumOutputEnum.pumpsumNPSHA, Units, Index, ViscDataExist, False, TimeStep, UseOutputFile)
                    Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, NPSHRtemp, pumpsumOutputEnum.pumpsumNPSHR, Units, Index, ViscDataExist, False, TimeStep, UseOutputFile)
                    For i = BeginLoop To EndLoop
                        ' The extra zero test prevents division by a zero NPSHR. For example,
                        ' NPSHA 30 over NPSHR 12 gives 2.5.
                        If NPSHAtemp(i) > GetSpecialOutputFlags(0, True) And NPSHRtemp(i) > GetSpecialOutputFlags(0, True) And NPSHRtemp(i) <> 0 Then
                            TempArray(i) = CDbl(NPSHAtemp(i) / NPSHRtemp(i))
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Next i
                End If
            Case pumpsumOutputEnum.pumpsumRFr
                ' RFr depends only on the pump's speed ratio through CalcRFr and is scaled as a
                ' decimal. Ignored, check-valve and closed pumps, and pumps rejected by
                ' IsPumpOKForReliability, get the special output value; RFq, RFd and RFt use the
                ' same gate.
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf Not IsPumpOKForReliability(JctIndex) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = SFlow * CalcRFr(JctObj(JctIndex).JPump.GetSpeedRatio)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumRFq
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf Not IsPumpOKForReliability(JctIndex) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' Passing i as Index restricts the nested loop to row i, so only
                            ' TempArray(i) receives percent of BEP as a decimal. The lines below
                            ' read it and then overwrite the same slot with RFq.
                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumPctBEP, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            ' CalcRFq also needs the flow in gal/min: mass flow over density gives
                            ' cubic feet per second, and the CFS factor for gal/min converts that.
                            DH = PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * Convert_From_CFS("gal/min")
                            TempArray(i) = SFlow * CalcRFq(TempArray(i), DH)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumRFd
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf Not IsPumpOKForReliability(JctIndex) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' RFd combines the speed ratio with the impeller diameter ratio in
                            ' CalcRFd.
                            TempArray(i) = SFlow * CalcRFd(JctObj(JctIndex).JPump.GetSpeedRatio, JctObj(JctIndex).JPump.GetImpellerDiameterRatio)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumRFt
                If ConvertUnits Then SFlow = Convert_From_decimal(Units)
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCIgnore Or JctObj(JctIndex).SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf Not IsPumpOKForReliability(JctIndex) Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            ' RFt is the product of RFr, RFq and RFd. Each comes from a recursive
                            ' single-row call that overwrites TempArray(i), so each result is
                            ' folded into DP before the next call. For example, 0.9 × 0.8 × 0.95 =
                            ' 0.684 before SFlow is applied.
                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumRFr, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
                            DP = TempArray(i)
                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumRFq, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
                            DP *= TempArray(i)
                            Call GetPumpSumOutputVars(NumDataObjs, RowPumpIndex, TempArray, pumpsumOutputEnum.pumpsumRFd, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
                            DP *= TempArray(i)
                            TempArray(i) = SFlow * DP
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            Case pumpsumOutputEnum.pumpsumPStaticIn, pumpsumOutputEnum.pumpsumPStaticOut, pumpsumOutputEnum.pumpsumPStagIn, pumpsumOutputEnum.pumpsumPStagOut
                ' Static and stagnation pressures at inlet and outlet share this branch. Pressures
                ' are handled in psia and converted with an ambient offset when the target units
                ' are not absolute.
                Dim PInOut As Single
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, OutType, TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        'Get Pressure from the Jct in the form of PSIA
                        Select Case OutType
                            ' InOutJctPress picks the pressure with codes 1 to 4. TempInt records
                            ' whether the inlet (1) or outlet (2) side applies, which later
                            ' selects the junction elevation for the ambient pressure.
                            Case pumpsumOutputEnum.pumpsumPStaticIn
                                PInOut = InOutJctPress(JctIndex, 1)
                                TempInt = 1
                            Case pumpsumOutputEnum.pumpsumPStaticOut
                                PInOut = InOutJctPress(JctIndex, 2)
                                TempInt = 2
                            Case pumpsumOutputEnum.pumpsumPStagIn
                                PInOut = InOutJctPress(JctIndex, 3)
                                TempInt = 1
                            Case pumpsumOutputEnum.pumpsumPStagOut
                                PInOut = InOutJctPress(JctIndex, 4)
                                TempInt = 2
                        End Select

                        If PInOut > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                ' Non-absolute units take their offset from GetPAmbientAt at the
                                ' selected side's junction elevation; absolute units use an offset
                                ' of zero.
                                If Not IsPressAbsolute(Units) Then
                                    TempSingle = CSng(GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(TempInt), 0))
                                Else
                                    TempSingle = 0
                                End If
                                ' ConvertPressure receives the psia value, the target units and
                                ' the ambient offset computed just above.
                                TempArray(i) = ConvertPressure(PInOut, "psia", Units, TempSingle)
                            Else
                                TempArray(i) = PInOut
                            End If
                        ElseIf JctObj(JctIndex).ModelStatus >= 8 Then
                            'Reset the special value to "new"
                            TempArray(i) = GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' Stored pressures above the threshold are converted; special values and
                        ' unconverted requests are copied as read.
                        If Value > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                If Not IsPressAbsolute(Units) Then
                                    ' For stored results, the ambient offset must also come from
                                    ' stored results. The pump row is mapped to its junction row,
                                    ' through MSJctOutput by tag and scenario when Index is -1,
                                    ' and directly from RowPumpIndex otherwise.
                                    Select Case OutType
                                        Case pumpsumOutputEnum.pumpsumPStaticIn
                                            TempInt = 1
                                        Case pumpsumOutputEnum.pumpsumPStaticOut
                                            TempInt = 2
                                        Case pumpsumOutputEnum.pumpsumPStagIn
                                            TempInt = 1
                                        Case pumpsumOutputEnum.pumpsumPStagOut
                                            TempInt = 2
                                    End Select
                                    If Index = -1 Then
                                        JctNum = MSJctOutput.GetRowFromTag(MSPumpSumOutput.ObjTag(i), MSPumpSumOutput.ScenIndex(i))
                                    Else
                                        JctNum = RowPumpIndex(i)
                                    End If

                                    If TempInt = 1 Then
                                        ' TempSingle receives the stored ambient pressure for the
                                        ' inlet or outlet side and becomes the offset passed to
                                        ' ConvertPressure.
                                        Call GetJctIndexOrValueFromOutFile(Index, JctNum, eResultFlxCmp.ePAmbientAtIn, TimeStep, tmpUseOutputFile, JctIndex, TempSingle)
                                    Else
                                        Call GetJctIndexOrValueFromOutFile(Index, JctNum, eResultFlxCmp.ePAmbientAtOut, TimeStep, tmpUseOutputFile, JctIndex, TempSingle)
                                    End If
                                Else
                                    TempSingle = 0
                                End If
                                TempArray(i) = ConvertPressure(CSng(Value), "psia", Units, TempSingle)
                            Else
                                TempArray(i) = Value
                            End If
                        Else
                            TempArray(i) = Value
                        End If
                    End If
                Next i
            ' Accelerated head is reported only for pumps of category Pump with CalcPDAccHead set.
            ' Ignored, check-valve and other-category junctions get the special output value, and
            ' SFlow is set per row from the feet factor.
            Case pumpsumOutputEnum.pumpsumPDAccHead
                For i = BeginLoop To EndLoop
                    Call GetPumpSumJctIndexOrValueFromOutFile(Index, i, RowPumpIndex, CInteger(OutType), TimeStep, tmpUseOutputFile, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        If ConvertUnits Then SFlow = Convert_From_Feet(Units) Else SFlow = CSng(1)
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = SpecialConditionEnum.SCIgnore Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .SpecialConditionSolver = SpecialConditionEnum.SCCheckValve Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf .JPump.PumpCategory <> Pump.CategoryEnum.Pump Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = Pump.CategoryEnum.Pump And Not .JPump.CalcPDAccHead) Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            ElseIf (.JPump.PumpCategory = Pump.CategoryEnum.Pump And .JPump.OutputAccHeadTotal = 4.0) Then
                                TempArray(i) = GetSpecialOutputFlags(4, False)
                            Else
                                TempArray(i) = SFlow * .JPump.OutputAccHeadTotal
                            End If
                        End With
                    Else
                        ' Stored values use the feet factor. When ConvertUnits is False, SFlow
                        ' keeps the 1 assigned before the Select, so values pass through
                        ' unchanged.
                        If ConvertUnits Then SFlow = Convert_From_Feet(Units)
                        If Value > GetSpecialOutputFlags(0, True) Then TempArray(i) = SFlow * Value Else TempArray(i) = Value
                    End If
                Next i
            ' Output types without a branch fill every row in range with the special output value,
            ' so each requested row still gets an entry.
            Case Else
                For i = BeginLoop To EndLoop
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Next i
        End Select
    End Sub

End Module
