' Prepares solver inputs and the progress display from the model's shared junction, pipe and leg
' arrays. Junction settings drive most of it: per-branch K values are copied into the pipe-end KLJ
' loss arrays, and starting junction flows are seeded from control valve, known-flow, jet pump and
' pump data. Chains of legs are followed through junctions that join exactly two legs, and a scan
' of solver leg types reports whether any set or summed flow exists. A display routine writes
' convergence tolerances, relaxation and optimization settings into the solution progress form.
' The routines pass nothing to each other; every result goes into module-level arrays, objects or
' form controls.
Partial Friend Module SolveMod

    ''' <summary>
    ''' Only junction types 1, 2, 4, 16 and 24 are handled; for any other type the KLJ arrays keep
    ''' whatever they already held. K_In and K_Out are read by branch slot, so they must be stored
    ''' in the same branch order as PipeIndex.
    ''' </summary>
    Private Sub SetPipeSpecificJctKValues(ByVal JctIndex As Integer)
        'When an explicit K_In and K_Out are supplied for a pipe
        'connected to the junction, those values are used to form the
        'KLJ arrays instead of the default entry and exit formula.

        If EXE_Mode = True Then On Error Resume Next

        Dim BranchIndex As Integer
        Dim PipeIndex As Integer
        With JctObj(JctIndex)
            Select Case .JctType
                Case 1, 2, 4, 16, 24
                    For BranchIndex = 1 To .NumberOfPipes
                        PipeIndex = JctObj(JctIndex).PipeIndex(BranchIndex)
                        ' A positive signed index marks this junction as the pipe's downstream
                        ' end. The pairing is mirrored at the upstream end, so K_Out lands in the
                        ' slot for flow passing from the pipe into the junction and K_In in the
                        ' slot for flow passing from the junction into the pipe, whichever end the
                        ' junction is. Values are narrowed to Single by CSng.
                        If JctObj(JctIndex).PipeIndexSigned(BranchIndex) > 0 Then
                            KLJ_DownJctFlowPositive(PipeIndex) = CSng(.SpecificJunctionType.K_Out(BranchIndex))
                            KLJ_DownJctFlowNegative(PipeIndex) = CSng(.SpecificJunctionType.K_In(BranchIndex))
                        Else
                            KLJ_UpJctFlowPositive(PipeIndex) = CSng(.SpecificJunctionType.K_In(BranchIndex))
                            KLJ_UpJctFlowNegative(PipeIndex) = CSng(.SpecificJunctionType.K_Out(BranchIndex))
                        End If
                    Next BranchIndex

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Walks outward from AnchorJct, away from OrigLeg, passing through each junction that joins
    ''' exactly two legs and calling SetLegSelected on every leg it crosses. The ByRef parameters
    ''' are never assigned here. A stop condition met at the current junction ends the walk before
    ''' the next leg is selected. If the anchor itself qualifies, for example a type 2 junction
    ''' without a fixed-flow curve, nothing is selected.
    ''' </summary>
    Private Sub SetFlowPathLegs(ByRef OrigLeg As Integer, ByRef AnchorJct As Integer, ByRef ObjectType As Integer)
        Dim PrevLeg As Integer
        Dim OrigJct As Integer
        Dim NewLeg As Integer
        Dim NewJct As Integer
        ' Allocated fresh and zero-filled on each call, with slots 0 to NumSolverLegObjs. A leg is
        ' marked -1 once it is selected, so a ring of two-leg junctions ends when the walk comes
        ' back to a marked leg. Slot 0 exists, so the lookup is valid even before the zero-leg
        ' test.
        Dim FlowPathLeg(NumSolverLegObjs) As Integer

        PrevLeg = OrigLeg  'Initialize the current leg
        OrigJct = AnchorJct
        If OrigJct = 0 Then Exit Sub
        ' Re-tested for each junction reached, so a junction with one leg or with three or more
        ' legs ends the walk.
        Do While JctObj(OrigJct).NumLegsAtJct = 2
            'Tries to find a leg at the junction that has not been searched.
            NewLeg = JctObj(OrigJct).LegsAtJct(1)  'get a leg connected to old Jct
            ' Takes whichever of the two legs is not the one just arrived by. For example, with
            ' LegsAtJct = (7, 12) and PrevLeg = 7, NewLeg becomes 12; with PrevLeg = 12, NewLeg
            ' stays 7.
            If NewLeg = PrevLeg Then NewLeg = JctObj(OrigJct).LegsAtJct(2)
            'Make sure that this leg is not already part of a solver leg object.
            If FlowPathLeg(NewLeg) = -1 Then Exit Do
            'Don't add the dead-end leg to the selection.
            If NewLeg = 0 Then Exit Do
            'Exit at these junctions unless their system curve is a fixed flow.
            If (JctObj(OrigJct).JctType = 2 Or JctObj(OrigJct).JctType = 4) And Not JctObj(OrigJct).SystemCurveIsFixedFlow Then Exit Do
            'Exit if there is an external flow source coming in at the junction
            If JctObj(OrigJct).JctType = 1 Then
                ' VB's And evaluates both operands, so BoundaryFlow is read even when no units are
                ' set. The walk stops only when units exist and the flow is nonzero.
                If UnitsExist(JctObj(OrigJct).JBranch.BoundaryFlowUnits) And JctObj(OrigJct).JBranch.BoundaryFlow <> 0 Then
                    Exit Do
                End If
            End If
            SetLegSelected(NewLeg, ObjectType)
            'Get new leg into the leg indicator array
            FlowPathLeg(NewLeg) = -1
            PrevLeg = NewLeg
            'get the other end junction of the leg
            NewJct = SolverLegObj(PrevLeg).GetOtherJctIndex(OrigJct)
            ' Stops when the leg's other end reports the same junction, rather than looping at one
            ' junction.
            If NewJct = OrigJct Then Exit Sub
            OrigJct = NewJct
            'we've got a new junction, so continue so long as it's not zero
            If OrigJct = 0 Then Exit Sub
        Loop
    End Sub

    ''' <summary>
    ''' Returns at the first leg whose type is summed, set, set-internal or set-external. If no leg
    ''' matches, or NumSolverLegObjs is zero, the function falls through and returns the default
    ''' False.
    ''' </summary>
    Private Function SetFlowsExist() As Boolean
        'Look for the first actual flow in any leg, if found FlowSetExists=true.
        Dim LegIndex As Integer
        For LegIndex = 1 To NumSolverLegObjs
            With SolverLegObj(LegIndex)
                If .LegType = SolverLegObject.legtypeEnum.legtypeSummed Or _
                        .LegType = SolverLegObject.legtypeEnum.legtypeSet Or _
                        .LegType = SolverLegObject.legtypeEnum.legtypeSetInternal Or _
                        .LegType = SolverLegObject.legtypeEnum.legtypeSetExternal Then
                    SetFlowsExist = True
                    Exit For
                End If
            End With
        Next LegIndex
    End Function

    Friend Sub SetFormIterate()
        Dim FlowType As String
        Dim FlowUnits As String
        ' Fifteen spaces, used to indent each label's second line under its first.
        Dim Dash As String = "".PadLeft(15)
        Dim TmpVal As Single
        Dim PresType As String
        Dim PresUnits As String
        Dim PresConvResult As Single
        Dim OptUnits As String
        Dim First As Boolean
        Dim Index As Integer
        ' Unit-category index passed to GetCustomDisplayUnit. It matches the PreferredUnits slot
        ' used: 4 for volumetric flow, 5 for mass flow, and later 0 for head and 6 for pressure.
        ' Despite its name, it is reused for the pressure label.
        Dim NumFlowUnits As Integer = -1

        If ParameterData.FlowType = 0 Then
            FlowType = "Vol. Flow Rate: "
            FlowUnits = ParameterData.PreferredUnits(4)
            NumFlowUnits = 4
        Else
            FlowType = "Mass Flow Rate: "
            FlowUnits = ParameterData.PreferredUnits(5)
            NumFlowUnits = 5
        End If
        With FORMSolutionProgress.LBL_Flow
            ' ParameterData picks the label wording, while SolutionData.FlowType picks which
            ' tolerance is shown: 0 absolute only, 1 relative only, 2 either one (OR), 3 both
            ' (AND). Any other value leaves the label text unchanged. Absolute values use the
            ' solution's own units; the "Not used" text in case 1 uses the preferred units.
            Select Case SolutionData.FlowType
                Case 0
                    .Text = FlowType & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & GetCustomDisplayUnit(NumFlowUnits, SolutionData.FlowUnits) & " Absolute Change"
                    .Text &= vbCrLf & Dash & "Not used (Relative Change)"
                Case 1
                    .Text = FlowType & Format(SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                    .Text &= vbCrLf & Dash & "Not used (Absolute Change " & GetCustomDisplayUnit(NumFlowUnits, FlowUnits) & ")"
                Case 2
                    .Text = FlowType & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & GetCustomDisplayUnit(NumFlowUnits, SolutionData.FlowUnits) & " Absolute Change"
                    .Text &= vbCrLf & Dash & "OR " & Format(SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
                Case 3
                    .Text = FlowType & Format(SolutionData.AbsFlow, "0.0#####E+00") & " " & GetCustomDisplayUnit(NumFlowUnits, SolutionData.FlowUnits) & " Absolute Change"
                    .Text &= vbCrLf & Dash & "AND " & Format(SolutionData.RelFlow, "0.0#####E+00") & " Relative Change"
            End Select
        End With
        With FORMSolutionProgress.LBL_Pressure
            If ParameterData.PressureType = 0 Then
                PresType = "Head: "
                PresUnits = ParameterData.PreferredUnits(0)
                NumFlowUnits = 0
            Else
                PresType = "Pressure: "
                TmpVal = 1
                ' Called with a value of 1 so that PresUnits receives a unit name. Only case 1
                ' below displays PresUnits; the other cases use SolutionData.PressureUnits.
                CnvToAbsPress(TmpVal, ParameterData.PreferredUnits(6), PresConvResult, PresUnits)
                NumFlowUnits = 6
            End If
            Select Case SolutionData.PressureType
                Case 0
                    .Text = PresType & Format(SolutionData.AbsPressure, "0.0#####E+00") & " " & GetCustomDisplayUnit(NumFlowUnits, SolutionData.PressureUnits) & " Absolute Change"
                    .Text &= vbCrLf & Dash & "Not used (Relative Change)"
                Case 1
                    .Text = PresType & Format(SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                    .Text &= vbCrLf & Dash & "Not used (Absolute Change " & GetCustomDisplayUnit(NumFlowUnits, PresUnits) & ")"
                Case 2
                    .Text = PresType & Format(SolutionData.AbsPressure, "0.0#####E+00") & " " & GetCustomDisplayUnit(NumFlowUnits, SolutionData.PressureUnits) & " Absolute Change"
                    .Text &= vbCrLf & Dash & "OR " & Format(SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
                Case 3
                    .Text = "" & PresType & Format(SolutionData.AbsPressure, "0.0#####E+00") & " " & GetCustomDisplayUnit(NumFlowUnits, SolutionData.PressureUnits) & " Absolute Change"
                    .Text &= vbCrLf & Dash & "AND " & Format(SolutionData.RelPressure, "0.0#####E+00") & " Relative Change"
            End Select
        End With
        With FORMSolutionProgress.LBL_TemperatureEnthalpy
            ' Without heat transfer, only the bare heading is shown. With heat transfer, the same
            ' four-way tolerance layout as flow and pressure is used, with category 7 units.
            If IsHeatTransferModeled() = True Then
                Select Case SolutionData.TemperatureEnthalpyType
                    Case 0
                        .Text = "" & "Temperature: " & Format(SolutionData.AbsTemperatureEnthalpy, "0.0#####E+00") & " " & GetCustomDisplayUnit(7, SolutionData.TemperatureEnthalpyUnits) & " Absolute Change"
                        .Text &= vbCrLf & Dash & "Not used (Relative Change)"
                    Case 1
                        .Text = "" & "Temperature: " & Format(SolutionData.RelTemperatureEnthalpy, "0.0#####E+00") & " Relative Change"
                        .Text &= vbCrLf & Dash & "Not used (Absolute Change " & GetCustomDisplayUnit(7, ParameterData.PreferredUnits(7)) & ")"
                    Case 2
                        .Text = "" & "Temperature: " & Format(SolutionData.AbsTemperatureEnthalpy, "0.0#####E+00") & " " & GetCustomDisplayUnit(7, SolutionData.TemperatureEnthalpyUnits) & " Absolute Change"
                        .Text &= vbCrLf & Dash & "OR " & Format(SolutionData.RelTemperatureEnthalpy, "0.0#####E+00") & " Relative Change"
                    Case 3
                        .Text = "" & "Temperature: " & Format(SolutionData.AbsTemperatureEnthalpy, "0.0#####E+00") & " " & GetCustomDisplayUnit(7, SolutionData.TemperatureEnthalpyUnits) & " Absolute Change"
                        .Text &= vbCrLf & Dash & "AND " & Format(SolutionData.RelTemperatureEnthalpy, "0.0#####E+00") & " Relative Change"
                End Select
            Else
                .Text = "" & "Temperature: "
            End If
        End With
        With FORMSolutionProgress
            ' GSC use takes priority over automated sizing. When neither applies, the optimization
            ' labels are left as they were, but the maximum iteration and relaxation labels below
            ' are always rewritten.
            If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
                .LBL_Optimization.Text = "GSC Calls To Solver:"
                .TXT_Opt_Iter.Text = "1"
                .TXT_Cost.Text = ""
                .TXT_BestCost.Text = ""
            ElseIf IsAutomatedSizingUsedAny() = True Then
                .LBL_Optimization.Text = "Sizing Calls To Solver:"
                'Check if the optimization level is met
                If OptimizationData.OptimizeLevel >= 4 Then
                    .TXT_Opt_Iter.Text = "1"
                End If
                .TXT_Cost.Text = ""
                .TXT_BestCost.Text = ""
                'Level 2 shows user costs in a specific units.
                If OptimizationData.OptimizeLevel >= 2 Then SetUserCostReportUnits()

                If OptimizationData.OptimizeLevel >= 3 Then
                    Select Case OptimizationData.ObjectiveCategory
                        Case optobjCategoryEnum.optobjCatMonetary
                            ' For any other category OptUnits is still unassigned, and an
                            ' unassigned String concatenates as empty, so the label gets no
                            ' suffix.
                            OptUnits = " (Objective Cost Units - " & GetCustomDisplayUnit(CostSettings.UserCostUnits) & ")"
                        Case optobjCategoryEnum.optobjCatEngineering
                            OptUnits = " (Objective Units - " & GetCustomDisplayUnit(CostSettings.UserCostUnits) & ")"
                    End Select
                    .LBL_Optimization.Text &= OptUnits
                End If
                'Level 4 shows optimization method and objective cost types.
                If OptimizationData.OptimizeLevel >= 4 Then
                    .LBL_OptMethodHeader.Visible = True
                    .LBL_OptObjHeader.Visible = True
                    .LBL_OptMethod.Visible = True
                    .LBL_OptObj.Visible = True
                    If OptimizationData.OptimizeLevel = 4 Then
                        OptUnits = "Continuous"
                    Else
                        OptUnits = "Discrete"
                    End If
                    OptUnits &= " - Objective Costs Include: "
                    If OptimizationData.NumObjectiveCostTypes > 0 Then
                        First = True
                        ' The First flag puts a comma before every name except the first. For
                        ' example, two cost types A and B give "Objective Costs Include: A, B".
                        For Index = 1 To OptimizationData.NumObjectiveCostTypes
                            If Not First Then OptUnits &= ", "
                            First = False
                            OptUnits &= GetObjectiveCostTypeName(OptimizationData.ObjectiveCostType(Index), False)
                        Next Index
                    Else
                        OptUnits &= "None"
                    End If
                    .LBL_OptObj.Text = OptUnits
                    .LBL_OptMethod.Text = GetOptimizationMethodText(OptimizationData.Method, False)
                    If IsGATypeMethod() Then
                        .LBL_OptMethod.Text &= " - Population = " & ToSTR(OptimizationData.GACtrlData(2).ParamVal)
                        ' The population is always appended for GA-type methods. Generations is
                        ' appended only when GACtrlData(5) rounds to zero or below.
                        If NearLong(OptimizationData.GACtrlData(5).ParamVal, True) <= 0 Then
                            .LBL_OptMethod.Text &= ", Generations = " & ToSTR(NearLong(OptimizationData.GACtrlData(3).ParamVal, True))
                        End If

                    End If
                Else
                    .LBL_OptMethodHeader.Visible = False
                    .LBL_OptObjHeader.Visible = False
                    .LBL_OptMethod.Visible = False
                    .LBL_OptObj.Visible = False
                End If
            End If
            .LBL_MaxIter.Text = ToSTR(maxIter)
            If SolutionData.RelaxationType = 0 Then
                .LBL_Relaxation.Text = "Automatic"
            Else
                .LBL_Relaxation.Text = "Flow Rate = " & ToSTR(FlowRelax) & ", Pressure = " & ToSTR(PressureRelax)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Seeds FlowJct for every junction from 1 to MaxJctIndex. Junction types 9, 3, 18 and 17 are
    ''' set from their own settings; any other type keeps its existing FlowJct. Volumetric settings
    ''' are multiplied by a density, and mass settings go through Convert_To_lbm_s, so all seeded
    ''' values are on a mass basis. Model status is applied last and can zero any seed.
    ''' </summary>
    Private Sub ResetJctFlows()
        Dim JctIndex As Integer
        For JctIndex = 1 To MaxJctIndex
            Select Case JctObj(JctIndex).JctType
                Case 9
                    With JctObj(JctIndex).JControlValve
                        Select Case .ValveType
                            ' Only valve type 2 is seeded; other valve types keep their previous
                            ' FlowJct unless the override below applies. ControlType 0 is
                            ' volumetric and uses the junction's average density. ValveState 2
                            ' forces zero afterwards.
                            Case 2
                                If UnitsExist(.ControlUnits) Then
                                    If .ControlType = 0 Then
                                        JctObj(JctIndex).FlowJct = AvgRhoAtJct(JctIndex) * .ControlValue * Convert_To_CFS(.ControlUnits)
                                    Else
                                        JctObj(JctIndex).FlowJct = .ControlValue * Convert_To_lbm_s(.ControlUnits, -1)
                                    End If
                                Else
                                    JctObj(JctIndex).FlowJct = 0
                                End If
                                If .ValveState = 2 Then JctObj(JctIndex).FlowJct = 0
                            Case Else
                        End Select
                        ' The override runs after the valve-type step, so an active high-flow
                        ' override replaces the flow even when ValveState 2 has just zeroed it.
                        Select Case .OverrideState
                            Case cvoverrideStateEnum.cvoverrideStateOverrideActive
                                Select Case .OverrideFunction
                                    Case cvoverrideFunctionEnum.cvoverrideFunctionHighFlow
                                        JctObj(JctIndex).FlowJct = .OverrideControlSolver
                                    Case Else
                                        'No other cases currently supported
                                End Select
                            Case Else
                                'Do nothing
                        End Select
                    End With
                Case 3
                    With JctObj(JctIndex).JFlowKnown
                        If UnitsExist(.FlowUnits) Then
                            ' FlowSolver is used with no further conversion, and Position 1
                            ' reverses the sign. For example, FlowSolver 5 gives -5.
                            JctObj(JctIndex).FlowJct = .FlowSolver
                            Select Case .Position
                                Case 0
                                    'Do nothing
                                Case 1
                                    JctObj(JctIndex).FlowJct = -JctObj(JctIndex).FlowJct
                            End Select
                        Else
                            JctObj(JctIndex).FlowJct = 0
                        End If
                    End With
                Case 18
                    With JctObj(JctIndex).JJetPump
                        If UnitsExist(.SupplyFlowUnits) Then
                            Select Case .SupplyFlowType
                                Case 0 'Volume Flow Rate
                                    ' Density is taken from the first pipe connected to the
                                    ' junction.
                                    JctObj(JctIndex).FlowJct = PipeObj(JctObj(JctIndex).PipeIndex(1)).rho * .SupplyFlow * Convert_To_CFS(.SupplyFlowUnits)
                                Case 1 'Mass Flow Rate
                                    JctObj(JctIndex).FlowJct = .SupplyFlow * Convert_To_lbm_s(.SupplyFlowUnits, -1)
                            End Select
                        Else
                            JctObj(JctIndex).FlowJct = 0
                        End If
                    End With
                Case 17
                    With JctObj(JctIndex).JPump
                        If .PumpType = 1 And UnitsExist(.DesignFlowHeadUnits) Then
                            ' Design flow is converted to mass using the first pipe's density,
                            ' then scaled by the parallel pump count and the slurry multiplier.
                            ' For example, 2 in cubic feet per second with rho 62.4, three pumps
                            ' and multiplier 1 gives 374.4.
                            JctObj(JctIndex).FlowJct = .DesignFlowHead * (PipeObj(JctObj(JctIndex).PipeIndex(1)).rho * Convert_To_CFS(.DesignFlowHeadUnits)) * .NumberParallelPumps
                            JctObj(JctIndex).FlowJct = JctObj(JctIndex).FlowJct * .SlurryFlowMultiplier
                        ElseIf .PumpType = 2 And UnitsExist(.DesignFlowHeadUnits) Then
                            JctObj(JctIndex).FlowJct = .DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits, -1) * .NumberParallelPumps
                            JctObj(JctIndex).FlowJct = JctObj(JctIndex).FlowJct * .SlurryFlowMultiplier
                        ' Types 3 and 4 with units, and type 5 in every case, leave FlowJct
                        ' unchanged. Types 3 and 4 without units fall through to the Else branch.
                        ElseIf .PumpType = 3 And UnitsExist(.DesignFlowHeadUnits) Then
                        ElseIf .PumpType = 4 And UnitsExist(.DesignFlowHeadUnits) Then
                        ElseIf .PumpType = 5 Then
                        Else
                            If UnitsExist(.PressureUnits) And UnitsExist(.FlowUnits) Then
                                ' Pressure-controlled pumps keep their existing flow. Only a
                                ' flow-controlled pump is seeded, from PumpControlFlow times the
                                ' slurry multiplier.
                                If .IsControlDischargePressurePump = True Or .IsControlSuctionPressurePump = True Then
                                    'Do Nothing
                                ElseIf .IsControlFlowPump = True Then
                                    JctObj(JctIndex).FlowJct = .PumpControlFlow
                                    JctObj(JctIndex).FlowJct = JctObj(JctIndex).FlowJct * .SlurryFlowMultiplier
                                End If
                            End If
                        End If
                    End With
            End Select
            ' Runs after the type-specific seeding, so a junction with ModelStatus 1, 3 or 4
            ' always ends with zero flow, whatever its settings.
            If JctObj(JctIndex).ModelStatus = 1 Then
                JctObj(JctIndex).FlowJct = 0
            ElseIf JctObj(JctIndex).ModelStatus = 3 Or JctObj(JctIndex).ModelStatus = 4 Then
                JctObj(JctIndex).FlowJct = 0
            End If
        Next JctIndex
    End Sub

End Module
