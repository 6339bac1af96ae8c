' Fills an output array with one valve-summary quantity, chosen by OutType, for a single row or a
' range of rows of the valve summary table. It first decides whether values come from the
' in-memory solver state or from a stored output file at a given time step. It then picks the row
' range from Index. In each handled case, every row calls GetValveSumJctIndexOrValueFromOutFile,
' which returns either a positive junction index, used to compute the value from JctObj and
' PipeObj, or a stored value in tempVal that is only rescaled. Rows that cannot be given a value
' mostly receive a marker from GetSpecialOutputFlags.
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>Get output for a summary (.vas) file</summary>
    ''' <param name="NumDataObjs">[in] Number of entries in output array</param>
    ''' <param name="TempArray">[out] Output</param>
    ''' <param name="Index">[in] The row of the output array that we want to populate or an index to a particular output (e.g., link 10).
    ''' Use the Or possibleValues from GlobalDeclarations.ValveOutputValuesEnum. If Index = -1 set TempArray() values for all rows (for output file) </param>
    Friend Sub GetValveSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer,
                                     Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False)

        ' i walks the rows from StartIndex to EndIndex. Every case writes TempArray(i), and most
        ' also read RowValveIndex(i), so both arrays must be indexable up to EndIndex.
        Dim i As Integer
        ' Index2 holds the pipe end, as returned by FindPipeEndpoint, where pipe 1 touches the
        ' junction. It selects which end's stagnation pressure is read for an open spray relief
        ' valve.
        Dim Index2 As Integer
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        ' UnitsConversion is the Single multiplier from internal units to Units. Most cases set it
        ' once before their loop. The head case rebuilds it for every row because its factor
        ' depends on the row's pipe.
        Dim UnitsConversion As Single
        ' JctIndex is refilled for each row by the lookup helper. PipeIndex is the pipe whose
        ' flow, area or pressure is read. For ordinary valves this is PipeIndex(1), and for a
        ' three-way valve leg it is PipeIndex(2) or PipeIndex(3).
        Dim JctIndex As Integer, PipeIndex As Integer
        ' tempVal receives the stored value for a row when the helper returns no live junction.
        Dim tempVal As Double
        ' DeltaVal is a pressure difference in internal units before it is converted to Units or
        ' turned into head.
        Dim DeltaVal As Double
        ' TempSngl is the inlet or outlet pressure, which ConvertPressure treats as psia.
        Dim TempSngl As Single
        ' JctNumber is 1 for the inlet side and 2 for the outlet side. It picks which junction
        ' elevation sets the ambient pressure.
        Dim JctNumber As Integer
        ' PipeEnd is the three-way valve connection slot (1, 2 or 3) whose pipe supplies the
        ' pressure. Its signed index then decides EndPt.
        Dim PipeEnd As Integer
        ' EndPt is the pipe end, 1 or 2, passed to MaxMinPipePress.
        Dim EndPt As Integer
        ' Ambient is the ambient pressure used for gauge units, and 0 for absolute units. In the
        ' stored-value path it briefly holds an elevation first.
        Dim Ambient As Single
        Dim Cv As Single
        Dim Kv As Single
        ' KFactor is the loss coefficient taken from FinalKFactor or K_From_Cv_Fathom. Cv, Kv,
        ' opening and orifice sizes are all derived from it.
        Dim KFactor As Single
        Dim NegativeCrossFlowWarningMsgThrown As Boolean = False
        ' TempFloat is a Single copy of the orifice area, taken just before the area is turned
        ' into a diameter.
        Dim TempFloat As Single
        ' UseOutFile is a local copy, so the time step logic can change it without writing back to
        ' the caller's ByRef UseOutputFile.
        Dim UseOutFile As Boolean
        ' RowIndex is the row of the junction output table (MSJctOutput) whose elevation is read
        ' to convert stored pressures to gauge units.
        Dim RowIndex As Integer

        ' Determine timestep number
        UseOutFile = UseOutputFile

        ' For steady and analysisTypeTransientWH runs, a full write (Index = -1) reads step 0 from
        ' the output file when UseOutputFile is set; otherwise it reads the latest in-memory
        ' values (-1). TimeStep is ByVal, so these changes stay inside this routine.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady _
                Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' Always use last step for steady result writes. For outputting time histories step is explicitly specified
            If Index = -1 Then
                ' Example: a steady run with Index = -1 and UseOutputFile = True gives TimeStep =
                ' 0 and file reads. With UseOutputFile = False it gives TimeStep = -1 and memory
                ' reads.
                If UseOutputFile Then TimeStep = 0 Else TimeStep = -1
            Else
                ' In these analysis types the caller's UseOutputFile is ignored for single
                ' lookups, which always read the latest in-memory state.
                UseOutFile = False ' if getting a single value from memory for the Analysis Array Model Builder
                TimeStep = -1
            End If
        Else  ' transient, step determined explicity. If we're grabbing latest step for Write Results/View OutputFile must reset timestep to current step because it's calculated.
            ' In other transient runs, a request for the latest step from the file is resolved to
            ' the step on screen. That step comes from the visual report form when it is the
            ' active primary window, and from the output form otherwise.
            If TimeStep = -1 And UseOutFile Then
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then TimeStep = FORMVisual.CurrentStep Else TimeStep = FORMOutput.CurrentStep
            End If
            ' Any explicit step of zero or more forces file reads, even when the caller passed
            ' UseOutputFile = False. Example: TimeStep = 5 with False reads step 5 from the file,
            ' while TimeStep = -1 with False reads memory.
            If TimeStep >= 0 Then UseOutFile = True
        End If

        ' A positive Index fills only that row; for example, Index = 7 gives StartIndex = EndIndex
        ' = 7, so each loop below runs once.
        If Index > 0 Then
            StartIndex = Index
            EndIndex = Index
        ElseIf Index = -1 Then
            StartIndex = 1
            ' -1 covers every valve-summary row, using the count kept by MSValveSumOutput rather
            ' than the caller's NumDataObjs.
            EndIndex = MSValveSumOutput.NumItems
        Else  ' NumDataObjs must be MSValveSumOutput.NumItems > Index 
            StartIndex = 1
            ' Any other Index (0 or below -1) fills rows 1 through NumDataObjs. NumDataObjs is
            ' ByRef but is only read, here.
            EndIndex = NumDataObjs
        End If

        ' With conversion off the factor is 1, so values stay in the solver's internal units. With
        ' conversion on, each case below derives its own factor from Units.
        If ConvertUnits = False Then UnitsConversion = 1.0!

        ' The cases share one pattern. Each sets a unit factor, then for every row fetches the
        ' junction index or stored value, applies the closure checks, and either computes from
        ' solver state or rescales the stored value. Every GoTo label sits on its loop's Next
        ' line, so a GoTo simply moves on to the next row.
        Select Case OutType

            ' Volumetric flow case. Unlike most other cases, closed or blocked rows here report 0
            ' rather than the GetSpecialOutputFlags(3, False) marker.
            Case gTagTypeEnum.gJctFlow_cfs
                ' Flow rates 
                If ConvertUnits Then UnitsConversion = Convert_From_CFS(Units)

                For i = StartIndex To EndIndex
                    ' A positive JctIndex means the row is computed from the live junction.
                    ' Otherwise tempVal already holds this row's value for the chosen step and
                    ' source, and only needs rescaling.
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        ' If crossed flows or relief valves open change in output routine (CalibMod), set to zero here.
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = 0
                            GoTo NextVS1
                        End If
                        ' SpecialConditionSolver 3 blanks only rows with a positive RowValveIndex,
                        ' and 4 only rows with a negative one. For three-way valves the same sign
                        ' picks the leg, so each condition shuts just one leg.
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = 0
                            GoTo NextVS1
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = 0
                            GoTo NextVS1
                        End If
                        ' A spray-type relief valve is handled apart from the pipe flow. When open
                        ' it reports its spray mass flow; when closed it reports 0.
                        If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                ' Most output is for downstream side...it makes more sense than averaging them...
                                ' We divide by the density above the valve to mass flow rate is moved out of the system
                                TempArray(i) = UnitsConversion * JctObj(JctIndex).JReliefValve.MDotSpray / AvgRhoAtJct(JctIndex)
                            Else 'close
                                ' This reports 0 here, where the mass flow case reports the marker
                                ' for the same closed state.
                                TempArray(i) = 0
                            End If
                            GoTo NextVS1
                        End If
                        If JctObj(JctIndex).JctType = JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                            ' A positive row sign selects the leg on PipeIndex(2), and a zero or
                            ' negative sign selects PipeIndex(3).
                            If RowValveIndex(i) > 0 Then PipeIndex = JctObj(JctIndex).PipeIndex(2) Else PipeIndex = JctObj(JctIndex).PipeIndex(3)
                        Else
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        End If
                        ' Pipe mass flow divided by pipe density gives volumetric flow before unit
                        ' scaling. Example: OutputFlowPipe = 10 and rho = 2 give 5 internal units,
                        ' which are then multiplied by UnitsConversion.
                        TempArray(i) = UnitsConversion * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                        GoTo NextVS1
                    Else
                        ' Only stored values above the GetSpecialOutputFlags(0, True) threshold
                        ' are scaled. Values at or below it are copied unscaled.
                        If tempVal > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * tempVal Else TempArray(i) = tempVal
                        GoTo NextVS1
                    End If
NextVS1:            Next

            ' The mass flow case mirrors the volumetric one without dividing by density. A closed
            ' spray relief valve reports the marker instead of 0.
            Case gTagTypeEnum.gJctFlow_lbs  ' Flow rate  
                If ConvertUnits Then UnitsConversion = Convert_from_lbm_s(Units, -1)

                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = 0
                            GoTo NextVS2
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = 0
                            GoTo NextVS2
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = 0
                            GoTo NextVS2
                        End If
                        If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                TempArray(i) = UnitsConversion * JctObj(JctIndex).JReliefValve.MDotSpray
                            Else 'close
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                            GoTo NextVS2
                        End If

                        If JctObj(JctIndex).JctType = JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                            If RowValveIndex(i) > 0 Then PipeIndex = JctObj(JctIndex).PipeIndex(2) Else PipeIndex = JctObj(JctIndex).PipeIndex(3)
                        Else
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        End If
                        ' OutputFlowPipe is used directly as mass flow and scaled by the
                        ' Convert_from_lbm_s factor.
                        TempArray(i) = UnitsConversion * PipeObj(PipeIndex).OutputFlowPipe
                        GoTo NextVS2
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then
                            ' When several scenarios are displayed together and this row's
                            ' scenario is not the current one, a stored value in units accepted by
                            ' IsStdNormFlow becomes the marker. Stored values in other units are
                            ' scaled as usual.
                            If ComponentData.OutputData.MultiScenDisplay = 1 AndAlso MSOutputScenarioIndex(MSValveSumOutput.MSOutScenIndex(i)) <> ComponentData.ScenarioMgr.CurrentNumber Then
                                If IsStdNormFlow(Units) Then  'Can not use other scenario value for Steady flows.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                    GoTo NextVS2
                                End If
                            End If
                            TempArray(i) = UnitsConversion * tempVal
                        Else
                            TempArray(i) = tempVal
                        End If
                        GoTo NextVS2
                    End If

NextVS2:            Next

            ' Pressure drop case. Live rows are converted with ConvertPressure, so the factor set
            ' here is used only for stored values.
            Case gTagTypeEnum.gJctDeltaP_psia
                ' Special case for junctions.  
                If ConvertUnits Then UnitsConversion = Convert_From_psid(Units)

                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' From this case on, closure and blocked-leg checks give the
                            ' GetSpecialOutputFlags(3, False) marker rather than 0.
                            If .SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(.JctClosedBy) Then ' closed by a special condition but not an AccFile
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                GoTo NextVS3
                            End If
                            If .SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                GoTo NextVS3
                            End If
                            If .SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                GoTo NextVS3
                            End If
                            If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                                If ReliefValveJctIsOpen(JctIndex) Then
                                    ' For an open spray relief valve, the drop is the stagnation
                                    ' pressure at pipe 1's end touching the junction minus the
                                    ' junction's exit pressure P_Exit.
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    Index2 = FindPipeEndpoint(PipeIndex, JctIndex)
                                    DeltaVal = PipeObj(PipeIndex).OutputPressureStag(Index2) - P_Exit(JctIndex)
                                    TempArray(i) = ConvertPressure(DeltaVal, "", Units, -1)
                                Else 'close
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                                GoTo NextVS3
                            End If

                            If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                                ' For ordinary valves the drop is the junction drop DP_Jct minus
                                ' DP_JctHydro for the same junction.
                                DeltaVal = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)

                            Else ' 3 Way Valve
                                If RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                End If

                                ' For a three-way leg, the RJct resistance is multiplied by the
                                ' leg flow squared. Squaring drops the direction, so the next line
                                ' restores it. Example: flow -3 and resistance 2 give 2 × 9 = 18,
                                ' which becomes -18.
                                DeltaVal = RJct(JctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(PipeIndex).OutputFlowPipe ^ 2
                                If PipeObj(PipeIndex).OutputFlowPipe < 0 Then DeltaVal = -DeltaVal
                            End If
                            ' Drops at or below the threshold become the marker. Only drops above
                            ' it are converted, or passed through unchanged when conversion is
                            ' off.
                            If DeltaVal > GetSpecialOutputFlags(0, True) Then
                                If ConvertUnits Then
                                    TempArray(i) = ConvertPressure(DeltaVal, "", Units, -1)
                                Else
                                    TempArray(i) = DeltaVal
                                End If
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                        GoTo NextVS3
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = UnitsConversion * tempVal
                        Else
                            TempArray(i) = tempVal
                        End If
                    End If
NextVS3:            Next

            ' Head loss case. It uses the same selection as the pressure drop case, then
            ' multiplies each pressure difference by PToH for the row's pipe and G. When
            ' converting, it also multiplies by Convert_From_Feet(Units).
            Case gTagTypeEnum.gJctDeltaH_ft

                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(.JctClosedBy) Then ' closed by a special condition but not an AccFile
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                GoTo NextVS4
                            End If
                            If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                GoTo NextVS4
                            End If
                            If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                GoTo NextVS4
                            End If
                            If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                                If ReliefValveJctIsOpen(JctIndex) Then
                                    PipeIndex = .PipeIndex(1)
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    Index2 = FindPipeEndpoint(PipeIndex, JctIndex)
                                    DeltaVal = PipeObj(PipeIndex).OutputPressureStag(Index2) - P_Exit(JctIndex)
                                    ' use 1 as density so it gives -- delta h ft -- not delta psi
                                    If ConvertUnits Then
                                        ' Because PToH depends on the pipe, the factor is rebuilt
                                        ' here for every row. Example: PToH = 2.3 and a drop of 10
                                        ' give an unconverted head of 23.
                                        UnitsConversion = Convert_From_Feet(Units) * PToH(PipeIndex, G)
                                    Else
                                        UnitsConversion = PToH(PipeIndex, G)
                                    End If
                                    TempArray(i) = UnitsConversion * DeltaVal
                                Else 'close
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                                GoTo NextVS4
                            End If

                            If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                                ' Pipe 1 is chosen only so PToH has a pipe. The drop itself comes
                                ' from the junction arrays.
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                DeltaVal = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)

                            Else ' 3 Way Valve
                                If RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                End If
                                ' The sign is restored exactly as in the pressure drop case, so
                                ' reverse flow on a leg yields a negative head loss.
                                DeltaVal = RJct(JctIndex, PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, 0, -1, 0, False, False) * PipeObj(PipeIndex).OutputFlowPipe ^ 2
                                If PipeObj(PipeIndex).OutputFlowPipe < 0 Then DeltaVal = -DeltaVal
                            End If
                            If DeltaVal > GetSpecialOutputFlags(0, True) Then
                                ' use 1 as density so it gives -- delta h ft -- not delta psi
                                If ConvertUnits Then
                                    UnitsConversion = Convert_From_Feet(Units) * PToH(PipeIndex, G)
                                Else
                                    UnitsConversion = PToH(PipeIndex, G)
                                End If
                                TempArray(i) = UnitsConversion * DeltaVal
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                        GoTo NextVS4
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then
                            ' Stored head values take their factor from Convert_From_Feet, set for
                            ' each row.
                            UnitsConversion = Convert_From_Feet(Units)
                            TempArray(i) = UnitsConversion * tempVal
                        Else
                            TempArray(i) = tempVal
                        End If
                    End If
NextVS4:            Next
            Case gTagTypeEnum.gJctInPress_psi, gTagTypeEnum.gJctOutPress_psi
                ' keep track of pipe number.  If the control valve is at the limit then don't count
                '  the small pressure difference going from the Junction to the pipe that initiates
                '  the next region.
                For i = StartIndex To EndIndex
                    ' Inlet and outlet pressure case. The value for each row depends on whether
                    ' the junction is a three-way valve, a live junction of another type, or a
                    ' stored value.
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        ' For a three-way valve, the pressure is read at one end of a connected
                        ' pipe through MaxMinPipePress, not from junction arrays.
                        If JctObj(JctIndex).JctType = JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                            If OutType = gTagTypeEnum.gJctInPress_psi Then JctNumber = 1 Else JctNumber = 2
                            If OutType = gTagTypeEnum.gJctInPress_psi Then
                                ' For the inlet, a positive PipeIndexSigned(1) selects pipe 1.
                                ' Otherwise the row sign picks pipe 2 or 3. The chosen slot's
                                ' signed index then reads end 2 when positive and end 1 otherwise.
                                If JctObj(JctIndex).PipeIndexSigned(1) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    PipeEnd = 1
                                ElseIf RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    PipeEnd = 2
                                ElseIf RowValveIndex(i) < 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    PipeEnd = 3
                                End If
                                ' Example: PipeIndexSigned(1) = -4 with RowValveIndex(i) = 3
                                ' selects slot 2. A positive PipeIndexSigned(2) then reads that
                                ' pipe's end 2.
                                If JctObj(JctIndex).PipeIndexSigned(PipeEnd) > 0 Then EndPt = 2 Else EndPt = 1
                                TempSngl = MaxMinPipePress(PipeIndex, EndPt, False, False)

                            Else
                                ' The outlet mirrors the inlet. A negative PipeIndexSigned(1)
                                ' selects pipe 1; otherwise the row sign picks pipe 2 or 3. The
                                ' chosen slot is read at end 1 when its signed index is negative
                                ' and at end 2 otherwise.
                                If JctObj(JctIndex).PipeIndexSigned(1) < 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    PipeEnd = 1
                                ElseIf RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    PipeEnd = 2
                                ElseIf RowValveIndex(i) < 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    PipeEnd = 3
                                End If
                                If JctObj(JctIndex).PipeIndexSigned(PipeEnd) < 0 Then EndPt = 1 Else EndPt = 2
                                TempSngl = MaxMinPipePress(PipeIndex, EndPt, False, False)
                            End If
                            ' Gauge units need the ambient pressure at this side's junction
                            ' elevation. Absolute units pass an ambient of 0 to ConvertPressure.
                            If ConvertUnits Then
                                If Not IsPressAbsolute(Units) Then
                                    Ambient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(JctNumber), 0)
                                Else
                                    Ambient = 0
                                End If
                                TempArray(i) = ConvertPressure(TempSngl, "psia", Units, Ambient)
                            Else
                                TempArray(i) = TempSngl
                            End If
                        Else 'not a 3 Way Valve
                            ' Other valves take side 1 of InOutJctPress for the inlet and side 2
                            ' for the outlet.
                            If OutType = gTagTypeEnum.gJctInPress_psi Then
                                TempSngl = InOutJctPress(JctIndex, 1)
                                JctNumber = 1
                            Else
                                TempSngl = InOutJctPress(JctIndex, 2)
                                JctNumber = 2
                            End If
                            If TempSngl > GetSpecialOutputFlags(0, True) Then
                                If ConvertUnits Then
                                    If Not IsPressAbsolute(Units) Then
                                        Ambient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(JctNumber), 0)
                                    Else
                                        Ambient = 0
                                    End If
                                    TempArray(i) = ConvertPressure(TempSngl, "psia", Units, Ambient)
                                Else
                                    TempArray(i) = TempSngl
                                End If
                            Else
                                ' A pressure at or below the threshold gives
                                ' GetSpecialOutputFlags(4, False) once ModelStatus has reached
                                ' JMS_MODEL_COMPLETED or beyond. Before that it gives
                                ' GetSpecialOutputFlags(3, False), so the two markers distinguish
                                ' these states.
                                If JctObj(JctIndex).ModelStatus >= JctModelStatusEnum.JMS_MODEL_COMPLETED Then
                                    TempArray(i) = GetSpecialOutputFlags(4, False)
                                Else
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End If
                        GoTo NextVS5
                    Else
                        ' Stored pressures are treated as psia. For gauge units, the junction
                        ' elevation is read back from the junction output for the same step and
                        ' source, then turned into an ambient pressure.
                        If tempVal > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                If Not IsPressAbsolute(Units) Then
                                    Select Case OutType
                                        Case gTagTypeEnum.gJctInPress_psi
                                            JctNumber = 1
                                        Case gTagTypeEnum.gJctOutPress_psi
                                            JctNumber = 2
                                    End Select
                                    ' A full write maps the valve row to its junction output row
                                    ' through the row's tag and scenario. Other calls use
                                    ' RowValveIndex(i) directly as that row.
                                    If Index = -1 Then
                                        RowIndex = MSJctOutput.GetRowFromTag(MSValveSumOutput.ObjTag(i), MSValveSumOutput.ScenIndex(i))
                                    Else
                                        RowIndex = RowValveIndex(i)
                                    End If
                                    ' get ambient pressure based on jct elevation. 
                                    If JctNumber = 1 Then
                                        ' This call overwrites JctIndex; the next row fetches it
                                        ' again before use. The elevation read here goes into Ambient
                                        ' and is then turned into the ambient pressure at that elevation.
                                        GetJctIndexOrValueFromOutFile(Index, RowIndex, ComponentDataEnumType.JctElev, TimeStep, UseOutFile, JctIndex, Ambient)
                                    Else
                                        ' Outlet rows read the second elevation field, matching
                                        ' JctNumber = 2 in the live path.
                                        GetJctIndexOrValueFromOutFile(Index, RowIndex, ComponentDataEnumType.JctElev2, TimeStep, UseOutFile, JctIndex, Ambient)
                                    End If
                                    ' Up to this line Ambient held the elevation; from here on it
                                    ' holds the ambient pressure at that elevation.
                                    Ambient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, Ambient, 0)
                                Else
                                    Ambient = 0
                                End If
                                TempArray(i) = ConvertPressure(tempVal, "psia", Units, Ambient)
                            Else
                                TempArray(i) = tempVal
                            End If
                        Else
                            TempArray(i) = tempVal
                        End If
                    End If
NextVS5:            Next

            ' Cv case. Coefficients are not unit converted, and stored values are copied as they
            ' are.
            Case gTagTypeEnum.gJctLossCoeff_Cv
                ' Cv for control valve
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then

                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS6
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS6
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS6
                        End If
                        If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                ' For an open spray relief valve with LossType gRelKCalc, the loss
                                ' value times its multiplier is taken as Cv. With gRelKv it is
                                ' taken as Kv and converted. Any other type derives Cv from
                                ' RSpray.
                                If JctObj(JctIndex).JReliefValve.LossType = gKTypeEnum.gRelKCalc Then
                                    Cv = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                ElseIf JctObj(JctIndex).JReliefValve.LossType = gKTypeEnum.gRelKv Then
                                    Kv = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                    Cv = Kv_To_Cv(Kv)
                                Else

                                    If JctObj(JctIndex).JReliefValve.RSpray < 0 Then 'It is flow based equation.
                                        Cv = GetSpecialOutputFlags(3, False)
                                    Else
                                        ' Cv is the inverse square root of RSpray times the
                                        ' average junction density times two fixed factors.
                                        ' Example: if that product is 0.25, Cv = (1 / 0.25) ^ 0.5
                                        ' = 2.
                                        Cv = (1 / (JctObj(JctIndex).JReliefValve.RSpray * AvgRhoAtJct(JctIndex) * 62.375 * 4.964028560100001E-06)) ^ 0.5
                                    End If
                                End If
                                ' Any negative Cv, whatever branch produced it, is reported as the
                                ' marker.
                                If Cv < 0 Or NegativeCrossFlowWarningMsgThrown Then 'meaning under pressurized some where else.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Else
                                    TempArray(i) = Cv
                                End If
                            Else 'close
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                            GoTo NextVS6
                        End If

                        ' Ordinary valves take Cv from the junction's final K on pipe 1 at the
                        ' reduced diameter. Three-way valves use the solver's Cv for the leg
                        ' chosen by the row sign.
                        If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            KFactor = FinalKFactor(JctIndex, False)
                            Cv = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                        Else ' 3 Way Valve
                            If RowValveIndex(i) > 0 Then
                                Cv = JctObj(JctIndex).JThreeWayValve.Cv1Solver
                            Else
                                Cv = JctObj(JctIndex).JThreeWayValve.Cv2Solver
                            End If
                        End If
                        ' A closed junction reports 0.0 rather than the marker. Because this test
                        ' comes first, a closed valve with a negative Cv still reads 0.0.
                        If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                            TempArray(i) = 0.0
                        ElseIf Cv < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = Cv
                        End If
                        GoTo NextVS6
                    Else
                        TempArray(i) = tempVal
                    End If
NextVS6:            Next
            ' Kv case. It mirrors the Cv case, but each Cv is passed through Cv_To_Kv, and gRelKv
            ' relief valves use their loss value directly as Kv.
            Case gTagTypeEnum.gJctLossCoeff_Cv2
                ' Cv for control valve
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then

                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS6a
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS6a
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS6a
                        End If
                        If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                If JctObj(JctIndex).JReliefValve.LossType = gKTypeEnum.gRelKCalc Then
                                    Cv = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                    Kv = Cv_To_Kv(Cv)
                                ElseIf JctObj(JctIndex).JReliefValve.LossType = gKTypeEnum.gRelKv Then
                                    Kv = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaSolver) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                Else

                                    If JctObj(JctIndex).JReliefValve.RSpray < 0 Then 'It is flow based equation.
                                        Kv = GetSpecialOutputFlags(3, False)
                                    Else
                                        ' Cv is derived from RSpray with the same formula as in
                                        ' the Cv case before conversion to Kv.
                                        Cv = (1 / (JctObj(JctIndex).JReliefValve.RSpray * AvgRhoAtJct(JctIndex) * 62.375 * 4.964028560100001E-06)) ^ 0.5
                                        Kv = Cv_To_Kv(Cv)
                                    End If
                                End If
                                If Kv < 0 Or NegativeCrossFlowWarningMsgThrown Then 'meaning under pressurized some where else.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Else
                                    TempArray(i) = Kv
                                End If

                            Else 'close
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If

                            GoTo NextVS6a
                        End If

                        If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            KFactor = FinalKFactor(JctIndex, False)
                            Cv = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                            ' The Kv of an ordinary valve comes from the same reduced-diameter Cv
                            ' as in the Cv case, converted after the fact.
                            Kv = Cv_To_Kv(Cv)

                        Else ' 3 Way Valve
                            If RowValveIndex(i) > 0 Then
                                Cv = JctObj(JctIndex).JThreeWayValve.Cv1Solver
                            Else
                                Cv = JctObj(JctIndex).JThreeWayValve.Cv2Solver
                            End If
                            Kv = Cv_To_Kv(Cv)

                        End If
                        ' The order is the same as in the Cv case: closed gives 0.0, and only then
                        ' does a negative Kv give the marker.
                        If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                            TempArray(i) = 0.0
                        ElseIf Kv < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(i) = Kv
                        End If
                        GoTo NextVS6a
                    Else
                        TempArray(i) = tempVal
                    End If
NextVS6a:           Next
            Case gTagTypeEnum.gJctLossCoeff_K
                ' loss Value for control valve
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)

                        ' Besides the usual closure checks, a junction whose ModelStatus is
                        ' JMS_MODEL_CV_LESS_1 also gets the marker in this case.
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Or
                        JctObj(JctIndex).ModelStatus = JctModelStatusEnum.JMS_MODEL_CV_LESS_1 Then ' closed by a special condition or flow is way far inside pump curve but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS7
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS7
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS7
                        End If
                        If ReliefValveType(JctIndex) = DeviceOperateEnum.DeviceOperateSpray Then
                            If ReliefValveJctIsOpen(JctIndex) Then
                                ' For an open spray relief valve with LossType gRelKMinor, the
                                ' input-diameter loss value times its multiplier is used.
                                ' Otherwise a negative RSpray gives the marker and any other
                                ' RSpray uses FinalKFactor.
                                If JctObj(JctIndex).JReliefValve.LossType = gKTypeEnum.gRelKMinor Then
                                    KFactor = JctObj(JctIndex).JReliefValve.LossValue(diaChangeEnum.diaInput) * JctObj(JctIndex).JReliefValve.LossMultiplierValue
                                Else
                                    If JctObj(JctIndex).JReliefValve.RSpray < 0 Then 'It is flow based equation.
                                        KFactor = GetSpecialOutputFlags(3, False)
                                    Else
                                        KFactor = FinalKFactor(JctIndex, False)
                                    End If
                                End If
                                TempArray(i) = KFactor
                            Else 'close
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                            GoTo NextVS7
                        End If

                        ' Unlike the Cv and Kv cases, a closed junction reports the marker here
                        ' instead of 0.0.
                        If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                                TempArray(i) = CDouble(ToSTR(FinalKFactor(JctIndex, False)), False, False)
                            Else ' 3 Way Valve
                                If RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    ' Three-way legs convert the solver's leg Cv to K on that
                                    ' leg's own pipe.
                                    TempArray(i) = K_From_Cv_Fathom(PipeIndex, JctObj(JctIndex).JThreeWayValve.Cv1Solver)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    TempArray(i) = K_From_Cv_Fathom(PipeIndex, JctObj(JctIndex).JThreeWayValve.Cv2Solver)
                                End If
                            End If
                            ' A negative K from either path becomes the marker.
                            If (TempArray(i) < 0) Then TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                        GoTo NextVS7
                    Else
                        TempArray(i) = tempVal
                    End If
NextVS7:            Next

            ' Percent open case. GetOpenPctFromCV gives a percentage, which is divided by 100 and
            ' then multiplied by the factor. With unknown units the factor is 100, so 40 stays 40.
            ' With conversion off it is 1, so 40 becomes 0.4.
            Case gTagTypeEnum.gJctPerValvOpen_pct
                ' Percent valve open for control valve
                If ConvertUnits Then
                    If UnitsExist(Units) Then UnitsConversion = Convert_From_decimal(Units) Else UnitsConversion = 100
                Else
                    UnitsConversion = 1
                End If
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then


                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS8
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS8
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS8
                        End If
                        ' Only control valves, plain valves and three-way valves are looked up on
                        ' an opening curve. Any other junction type gets the marker.
                        Select Case JctObj(JctIndex).JctType
                            Case JctObjectTypeEnum.JCTYPE_CONTROL_VALVE
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, True)
                                ' The valve's LossType decides whether the curve is searched with
                                ' Kv or Cv. Both are derived from the final K at pipe 1's reduced
                                ' diameter.
                                If JctObj(JctIndex).JControlValve.LossType = gKTypeEnum.gCVKv Then
                                    Kv = Kv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    TempArray(i) = JctObj(JctIndex).JControlValve.GetOpenPctFromCV(Kv)
                                Else
                                    Cv = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    TempArray(i) = JctObj(JctIndex).JControlValve.GetOpenPctFromCV(Cv)
                                End If

                                ' Values at or below the threshold skip scaling, so only real
                                ' percentages are divided by 100.
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * TempArray(i) / 100.0

                            Case JctObjectTypeEnum.JCTYPE_VALVE
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, True)
                                If JctObj(JctIndex).JValve.LossType = gKTypeEnum.gCVKv Then
                                    Kv = Kv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    TempArray(i) = JctObj(JctIndex).JValve.GetOpenPctFromCV(Kv)
                                Else
                                    Cv = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    TempArray(i) = JctObj(JctIndex).JValve.GetOpenPctFromCV(Cv)
                                End If

                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * TempArray(i) / 100.0

                            Case JctObjectTypeEnum.JCTYPE_3WAY_VALVE
                                If RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    ' Three-way legs search with the solver Cv when LossType is
                                    ' gRelKCalc and with the solver Kv otherwise. The second
                                    ' argument is 1 for positive rows and 3 for the others.
                                    If JctObj(JctIndex).JThreeWayValve.LossType = gKTypeEnum.gRelKCalc Then
                                        Cv = JctObj(JctIndex).JThreeWayValve.Cv1Solver
                                        TempArray(i) = JctObj(JctIndex).JThreeWayValve.GetOpenPctFromCV(Cv, 1)
                                    Else
                                        Kv = JctObj(JctIndex).JThreeWayValve.Kv1Solver
                                        TempArray(i) = JctObj(JctIndex).JThreeWayValve.GetOpenPctFromCV(Kv, 1)
                                    End If
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    If JctObj(JctIndex).JThreeWayValve.LossType = gKTypeEnum.gRelKCalc Then
                                        Cv = JctObj(JctIndex).JThreeWayValve.Cv2Solver
                                        TempArray(i) = JctObj(JctIndex).JThreeWayValve.GetOpenPctFromCV(Cv, 3)
                                    Else
                                        Kv = JctObj(JctIndex).JThreeWayValve.Kv2Solver
                                        TempArray(i) = JctObj(JctIndex).JThreeWayValve.GetOpenPctFromCV(Kv, 3)
                                    End If
                                End If
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * TempArray(i) / 100.0

                            Case Else ' not possible to get value for other Jct types
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select
                        GoTo NextVS8
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * tempVal Else TempArray(i) = tempVal
                    End If
NextVS8:            Next
            ' Flow area case. The area comes from the valve's opening table in that table's
            ' YUnits(2) units. It is turned into square feet with Convert_To_Feet_Squared, then
            ' into Units.
            Case gTagTypeEnum.gJctAvalvArea_ft2

                If ConvertUnits Then UnitsConversion = Convert_From_Feet_Squared(Units)
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then


                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS9
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS9
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS9
                        End If
                        Select Case JctObj(JctIndex).JctType
                            Case JctObjectTypeEnum.JCTYPE_CONTROL_VALVE
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, False)
                                Cv = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                If Cv < 0 Then
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Else
                                    ' An area needs a table with at least two points and
                                    ' recognised area units in YUnits(2). Otherwise the row gets
                                    ' the marker.
                                    If JctObj(JctIndex).JControlValve.OpenPctInfo.NumDataPoints >= 2 And UnitsExist(JctObj(JctIndex).JControlValve.OpenPctInfo.YUnits(2)) Then
                                        If JctObj(JctIndex).JControlValve.LossType = gKTypeEnum.gCVKv Then
                                            Kv = Cv_To_Kv(Cv)
                                            TempArray(i) = JctObj(JctIndex).JControlValve.GetAreaFromCV(Kv)
                                        Else
                                            TempArray(i) = JctObj(JctIndex).JControlValve.GetAreaFromCV(Cv)
                                        End If
                                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                            ' Example: a table area of 50 with a square-feet
                                            ' factor of 0.02 gives 1 square foot, which is then
                                            ' multiplied by UnitsConversion.
                                            TempArray(i) = UnitsConversion * TempArray(i) * Convert_To_Feet_Squared(JctObj(JctIndex).JControlValve.OpenPctInfo.YUnits(2))
                                        End If
                                    Else
                                        TempArray(i) = GetSpecialOutputFlags(3, False)
                                    End If
                                End If
                            Case JctObjectTypeEnum.JCTYPE_VALVE
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, False)
                                If JctObj(JctIndex).JValve.LossType = gKTypeEnum.gCVKv Then
                                    ' For Kv-type plain valves, Kv is kept for the table search,
                                    ' while its Cv equivalent is used only for the negative check.
                                    Kv = Kv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                    Cv = Kv_To_Cv(Kv)
                                Else
                                    Cv = Cv_From_K_Fathom(PipeIndex, KFactor, diaChangeEnum.diaSolverReduced)
                                End If
                                If Cv < 0 Then
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Else
                                    If JctObj(JctIndex).JValve.OpenPctInfo.NumDataPoints >= 2 And UnitsExist(JctObj(JctIndex).JValve.OpenPctInfo.YUnits(2)) Then
                                        If JctObj(JctIndex).JValve.LossType = gKTypeEnum.gCVKv Then
                                            TempArray(i) = JctObj(JctIndex).JValve.GetAreaFromCV(Kv)
                                        Else
                                            TempArray(i) = JctObj(JctIndex).JValve.GetAreaFromCV(Cv)

                                        End If
                                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * TempArray(i) * Convert_To_Feet_Squared(JctObj(JctIndex).JValve.OpenPctInfo.YUnits(2))
                                    Else
                                        TempArray(i) = GetSpecialOutputFlags(3, False)
                                    End If
                                End If
                            Case JctObjectTypeEnum.JCTYPE_3WAY_VALVE
                                If RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    Cv = JctObj(JctIndex).JThreeWayValve.Cv1Solver
                                    ' Three-way legs pass the values 1 and 2 to GetAreaFromCV for
                                    ' positive rows and 3 and 4 for the others.
                                    TempArray(i) = JctObj(JctIndex).JThreeWayValve.GetAreaFromCV(Cv, 1, 2)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    Cv = JctObj(JctIndex).JThreeWayValve.Cv2Solver
                                    TempArray(i) = JctObj(JctIndex).JThreeWayValve.GetAreaFromCV(Cv, 3, 4)
                                End If

                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = TempArray(i) * Convert_To_Feet_Squared(JctObj(JctIndex).JThreeWayValve.OpenPctInfo.YUnits(2))
                                    ' The leg area is first converted to square feet and only then
                                    ' scaled to Units.
                                    TempArray(i) = UnitsConversion * TempArray(i)
                                End If

                            Case Else ' not possible to get value for other Jct types
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select
                        GoTo NextVS9
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * tempVal Else TempArray(i) = tempVal
                    End If
NextVS9:            Next

            ' Orifice area case. The area is derived from the loss coefficient rather than read
            ' from a table.
            Case gTagTypeEnum.gOrificeArea_ft2
                ' keep track of pipe number.  If the control valve is at the limit then don't count
                '  the small pressure difference going from the Junction to the pipe that initiates
                '  the next region.
                If ConvertUnits Then UnitsConversion = Convert_From_Feet_Squared(Units)
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS10
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS10
                        End If
                        If JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                            GoTo NextVS10
                        End If

                        ' Ordinary valves use their final K on pipe 1. Three-way legs convert the
                        ' leg's solver Cv to K on that leg's pipe.
                        If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            KFactor = FinalKFactor(JctIndex, False)
                        Else
                            If RowValveIndex(i) > 0 Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                KFactor = K_From_Cv_Fathom(PipeIndex, JctObj(JctIndex).JThreeWayValve.Cv1Solver)
                            Else
                                PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                KFactor = K_From_Cv_Fathom(PipeIndex, JctObj(JctIndex).JThreeWayValve.Cv2Solver)
                            End If
                            ' A positive leg K is multiplied by the square of the pipe's solver
                            ' area over its reduced area; for example, a ratio of 2 multiplies K
                            ' by 4. A zero or negative K passes unchanged.
                            If KFactor > 0 Then
                                KFactor = KFactor * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver) / PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)) ^ 2
                            End If

                        End If
                        ' Orifice_Area_From_K turns K into an area using the pipe's reduced area
                        ' and the fixed 0.6 argument. Results at or below the threshold are left
                        ' unscaled.
                        TempArray(i) = Orifice_Area_From_K(KFactor, PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 0.6!)
                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = UnitsConversion * TempArray(i)
                        End If
                        GoTo NextVS10
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * tempVal Else TempArray(i) = tempVal
                    End If
NextVS10:           Next
            ' Diameter case. The orifice area is computed as in the area case and then turned into
            ' a diameter.
            Case gTagTypeEnum.gOrificeDiameter_ft
                ' Diam of control valve
                If ConvertUnits Then UnitsConversion = Convert_From_Feet(Units)
                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or Not String.IsNullOrEmpty(JctObj(JctIndex).JctClosedBy) Then ' closed by a special condition but not an AccFile
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = 3 And RowValveIndex(i) > 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctIndex).SpecialConditionSolver = 4 And RowValveIndex(i) < 0 Then
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JctIndex).JctType <> JctObjectTypeEnum.JCTYPE_3WAY_VALVE Then
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                KFactor = FinalKFactor(JctIndex, False)
                            Else
                                If RowValveIndex(i) > 0 Then
                                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    KFactor = K_From_Cv_Fathom(PipeIndex, JctObj(JctIndex).JThreeWayValve.Cv1Solver)
                                Else
                                    PipeIndex = JctObj(JctIndex).PipeIndex(3)
                                    KFactor = K_From_Cv_Fathom(PipeIndex, JctObj(JctIndex).JThreeWayValve.Cv2Solver)
                                End If

                                If KFactor > 0 Then
                                    KFactor = KFactor * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolver) / PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)) ^ 2
                                End If
                            End If
                            ' The area is computed here in internal units and becomes a diameter
                            ' only in the step below.
                            TempArray(i) = Orifice_Area_From_K(KFactor, PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced), 0.6!)
                        End If
                        If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                            TempFloat = TempArray(i)
                            ' The diameter is d = sqrt(4A/π). Example: an area of 3.1415927 gives
                            ' 4/π × π = 4, whose root is 2, which is then multiplied by the
                            ' Convert_From_Feet factor.
                            TempArray(i) = UnitsConversion * (4 / 3.1415927 * TempFloat) ^ 0.5
                        End If
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then TempArray(i) = UnitsConversion * tempVal Else TempArray(i) = tempVal
                    End If
                Next

            ' Accumulated volume case. In steady runs every row gets the marker. Example: an
            ' analysisTypeTransientWH full write from the file sets TimeStep = 0 above, so every
            ' row here reads 0.0.
            Case gTagTypeEnum.gJctOutFlowAcc_cf
                ' Accumulated volumetric flow for output file
                If ConvertUnits Then UnitsConversion = Convert_From_Feet_Cubed(Units)

                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    ' can only be done on writes to output file if transient and TimeStep > 0.  If TimeStep = 0 then all control valves have 1 = 100% open at TIMESTEP = zero
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(i) = 0.0
                    ElseIf JctIndex > 0 Then
                        ' Each valve type keeps its own accumulator. Three-way valves keep one per
                        ' leg, chosen by the row sign.
                        Select Case JctObj(JctIndex).JctType
                            Case JctObjectTypeEnum.JCTYPE_CONTROL_VALVE
                                TempArray(i) = JctObj(JctIndex).JControlValve.OutputVolFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_CHECK_VALVE
                                TempArray(i) = JctObj(JctIndex).JCheckValve.OutputVolFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_RELIEF_VALVE
                                TempArray(i) = JctObj(JctIndex).JReliefValve.OutputVolFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_VALVE
                                TempArray(i) = JctObj(JctIndex).JValve.OutputVolFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_3WAY_VALVE
                                If RowValveIndex(i) > 0 Then
                                    TempArray(i) = JctObj(JctIndex).JThreeWayValve.OutputVolFlowAcc1
                                Else
                                    TempArray(i) = JctObj(JctIndex).JThreeWayValve.OutputVolFlowAcc2
                                End If
                        End Select
                        ' Only accumulated values above the threshold are scaled to Units.
                        If (TempArray(i) > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = UnitsConversion * TempArray(i)
                        End If
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = UnitsConversion * tempVal
                        Else
                            TempArray(i) = tempVal
                        End If
                    End If
                Next
            ' Accumulated mass case. It follows the same order as the volume case: steady gives
            ' the marker, step 0 gives 0.0, then the live accumulator or the stored value is used.
            Case gTagTypeEnum.gJctOutFlowAcc_lb
                ' Accumulated mass flow for output file
                If ConvertUnits Then UnitsConversion = Convert_From_lbm(Units)

                For i = StartIndex To EndIndex
                    GetValveSumJctIndexOrValueFromOutFile(Index, i, RowValveIndex, OutType, TimeStep, UseOutFile, JctIndex, tempVal)
                    ' can only be done on writes to output file if transient and TimeStep > 0.  If TimeStep = 0 then all control valves have 1 = 100% open at TIMESTEP = zero
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(i) = 0.0
                    ElseIf JctIndex > 0 Then
                        ' Live accumulators are read per valve type, with the three-way leg again
                        ' chosen by the row sign.
                        Select Case JctObj(JctIndex).JctType
                            Case JctObjectTypeEnum.JCTYPE_CONTROL_VALVE
                                TempArray(i) = JctObj(JctIndex).JControlValve.OutputMassFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_CHECK_VALVE
                                TempArray(i) = JctObj(JctIndex).JCheckValve.OutputMassFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_RELIEF_VALVE
                                TempArray(i) = JctObj(JctIndex).JReliefValve.OutputMassFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_VALVE
                                TempArray(i) = JctObj(JctIndex).JValve.OutputMassFlowAcc
                            Case JctObjectTypeEnum.JCTYPE_3WAY_VALVE
                                If RowValveIndex(i) > 0 Then
                                    TempArray(i) = JctObj(JctIndex).JThreeWayValve.OutputMassFlowAcc1
                                Else
                                    TempArray(i) = JctObj(JctIndex).JThreeWayValve.OutputMassFlowAcc2
                                End If
                        End Select
                        If (TempArray(i) > GetSpecialOutputFlags(0, True)) Then
                            TempArray(i) = UnitsConversion * TempArray(i)
                        End If
                    Else
                        If tempVal > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = UnitsConversion * tempVal
                        Else
                            TempArray(i) = tempVal
                        End If
                    End If
                Next

            ' Any OutType not handled above fills the whole row range with the
            ' GetSpecialOutputFlags(3, False) marker, without calling the lookup helper.
            Case Else
                For i = StartIndex To EndIndex
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Next

        End Select
    End Sub
End Module
