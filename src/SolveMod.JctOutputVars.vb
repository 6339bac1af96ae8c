' Fills an array with one junction result per row, chosen by the numeric OutType code, for a
' single junction, for every row counted by MSJctOutput.NumItems, or for every junction up to
' MaxJctIndex. The opening block decides which time step applies and whether rows come from the
' output file. Each Select Case branch then loops over the row range and calls
' GetJctIndexOrValueFromOutFile, which tells it whether a live junction object applies or whether
' the stored value idm does. Live rows are computed from JctObj and PipeObj state. Values at or
' below GetSpecialOutputFlags(0) are treated as markers and passed through unconverted. Rows with
' no usable result receive GetSpecialOutputFlags(3, False).
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolveMod

    ''' <summary>
    ''' Only TempArray(BeginIndex) through TempArray(EndIndex) are written, so the caller must size
    ''' the array to at least EndIndex; other entries keep whatever they held. TimeStep is ByVal, so
    ''' the adjustments below stay local to this call. ConvertUnits False returns unconverted
    ''' numbers; when it is True, Units names the target unit for every conversion call below.
    ''' </summary>
    Friend Sub GetJctOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False, Optional ByRef PrimaryWindow As Integer = 3, Optional ByVal CallFromRun As Boolean = True)
        'Gets particular output variables for all junctions

        Dim ConvFactor As Single

        ' Set for each row by GetJctIndexOrValueFromOutFile. A value above zero means live
        ' junction data is used; otherwise idm carries the row's value.
        Dim JctIndex As Integer 'Actual Jct being referenced
        Dim pScalar As Double
        ' Process is a Single, so DP_Jct results and the differences built from it carry Single
        ' precision before they reach the Double array.
        Dim Process As Single

        Dim BeginIndex As Integer ' First Jct being referenced
        Dim EndIndex As Integer ' Last Jct being referenced
        Dim b As Integer ' General loop variable
        ' Receives the row's stored value from GetJctIndexOrValueFromOutFile and is used whenever
        ' JctIndex is not above zero.
        Dim idm As Double

        Dim pPipeIndex As Integer
        ' Holds the sign multiplier applied to pipe flow in codes 29 and 30.
        Dim PctFlowDown As Integer
        Dim velMag As Double
        ' Receives the result of GetJctRestrictedArea and is passed on to Velocity and StaticPress
        ' in codes 45 and 49.
        Dim OutPressDrop As Single
        ' Gravity value for code 11, taken from G with a fallback when G is zero.
        Dim gavity As Single
        Dim pAmbient As Single
        Dim flowopt As Integer
        Dim TempF As Double
        Dim T1F As Single
        Dim T2F As Single
        Dim AvgTemp As Single
        Dim Press As Double
        Dim CPval As Single
        Dim pEndpointIndex As Integer
        Dim GradeLine As Double
        Dim FFactor As Single

        ' Working on a local copy lets the rules below switch file use on or off without changing
        ' the caller's ByRef UseOutputFile.
        Dim UseOutFile As Boolean
        UseOutFile = UseOutputFile

        ' For analysisTypeSteady and analysisTypeTransientWH there is a single result set. A
        ' whole-network request (Index = -1) reads step 0 of the output file when UseOutputFile is
        ' set, and live data (step -1) otherwise.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then
                'We are after the whole network, so grab all the data
                'If we try to do this for a Branch select, Branch_Select_Operation
                'will use the wrong values.
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                'This is for a branch graph, so don't use the output file
                UseOutFile = False
                TimeStep = -1
            End If
        Else
            'For transient calculations
            If TimeStep = -1 And UseOutFile Then
                If PrimaryWindow = 5 Then
                    TimeStep = FORMVisual.CurrentStep
                Else
                    TimeStep = FORMOutput.CurrentStep
                End If
            End If
            ' Any non-negative step forces file reads. For example, TimeStep 12 with UseOutputFile
            ' False still reads step 12 from the file.
            If TimeStep >= 0 Then UseOutFile = True
        End If

        'Determine the range of calculations we need
        If Index > 0 Then
            BeginIndex = Index
            EndIndex = Index
        ElseIf Index = -1 Then
            BeginIndex = 1
            EndIndex = MSJctOutput.NumItems
        Else
            BeginIndex = 1
            EndIndex = MaxJctIndex
        End If

        ' ConvFactor starts at 0 as a Single local and is pinned to 1 here when no conversion is
        ' wanted. Every branch that multiplies by ConvFactor sets it from Units when ConvertUnits
        ' is True, so the multiplier is always either 1 or a real factor.
        If ConvertUnits = False Then
            ConvFactor = 1
        End If
        ' VB does not fall through between Case blocks. The empty branches (12, 13, 17 to 21, 34,
        ' 46 to 48 and 50) therefore write nothing and leave TempArray as passed, whereas codes
        ' matching no Case at all are filled with the flag value by Case Else.
        Select Case OutType
            ' Codes 1 to 4 read InOutJctPress slots 1 to 4. Slots 1 and 3 pair with ambient
            ' pressure at JctElevation(1), and slots 2 and 4 with JctElevation(2).
            Case 1
                For b = BeginIndex To EndIndex
                    ' Fills JctIndex and idm for row b; every branch below starts with this call.
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then  ' Vars are stored in the Jct object
                        pScalar = InOutJctPress(JctIndex, 1)
                    Else  ' Pressure wasn't in the variable object, just grab it from the output file
                        pScalar = idm
                    End If

                    ' Only real values are converted; a value at or below GetSpecialOutputFlags(0)
                    ' is copied unchanged so the marker survives. Units that are not absolute need
                    ' the local ambient pressure, while absolute units use 0.
                    If pScalar > GetSpecialOutputFlags(0) And ConvertUnits Then
                        'determine pambient based on elevation
                        If Not IsPressAbsolute(Units) Then
                            If JctIndex > 0 Then
                                ' Live rows compute ambient pressure from the junction's first
                                ' elevation.
                                pAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1))
                            Else
                                ' Stored rows re-query the same row as output code 64, the saved
                                ' ambient pressure at the first elevation, so the conversion uses
                                ' the value stored with that row. This call also overwrites
                                ' JctIndex.
                                GetJctIndexOrValueFromOutFile(Index, b, 64, TimeStep, UseOutFile, JctIndex, pAmbient)
                            End If
                        Else
                            pAmbient = 0
                        End If
                        ' pScalar is narrowed with CSng before conversion, so the result carries
                        ' Single precision.
                        TempArray(b) = ConvertPressure(CSng(pScalar), "", Units, pAmbient)
                    Else
                        TempArray(b) = pScalar
                    End If
                Next b
            ' Same as code 1 but with slot 2. Ambient pressure comes from the second elevation, or
            ' from code 65 for stored rows.
            Case 2
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then  ' Vars are stored in the Jct object
                        pScalar = InOutJctPress(JctIndex, 2)
                    Else  ' Pressure wasn't in the variable object, just grab it from the output file
                        pScalar = idm
                    End If

                    If pScalar > GetSpecialOutputFlags(0) And ConvertUnits Then
                        'determine pambient based on elevation
                        If Not IsPressAbsolute(Units) Then
                            If JctIndex > 0 Then
                                pAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2))
                            Else
                                GetJctIndexOrValueFromOutFile(Index, b, 65, TimeStep, UseOutFile, JctIndex, pAmbient)
                            End If
                        Else
                            pAmbient = 0
                        End If
                        TempArray(b) = ConvertPressure(CSng(pScalar), "", Units, pAmbient)
                    Else
                        TempArray(b) = pScalar
                    End If
                Next b
            ' Slot 3, using first-elevation ambient pressure and code 64 for stored rows, as code
            ' 1 does.
            Case 3
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then  ' Vars are stored in the Jct object
                        pScalar = InOutJctPress(JctIndex, 3)
                    Else  ' Pressure wasn't in the variable object, just grab it from the output file
                        pScalar = idm
                    End If

                    If pScalar > GetSpecialOutputFlags(0) And ConvertUnits Then
                        'determine pambient based on elevation
                        If Not IsPressAbsolute(Units) Then
                            If JctIndex > 0 Then
                                pAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1))
                            Else
                                GetJctIndexOrValueFromOutFile(Index, b, 64, TimeStep, UseOutFile, JctIndex, pAmbient)
                            End If
                        Else
                            pAmbient = 0
                        End If
                        TempArray(b) = ConvertPressure(CSng(pScalar), "", Units, pAmbient)

                    Else
                        TempArray(b) = pScalar
                    End If

                Next b
            ' Slot 4, using second-elevation ambient pressure and code 65 for stored rows, as code
            ' 2 does.
            Case 4
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then  ' Vars are stored in the Jct object
                        pScalar = InOutJctPress(JctIndex, 4)
                    Else  ' Pressure wasn't in the variable object, just grab it from the output file
                        pScalar = idm
                    End If

                    If pScalar > GetSpecialOutputFlags(0) And ConvertUnits Then
                        'determine pambient based on elevation
                        If Not IsPressAbsolute(Units) Then
                            If JctIndex > 0 Then
                                pAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2))
                            Else
                                GetJctIndexOrValueFromOutFile(Index, b, 65, TimeStep, UseOutFile, JctIndex, pAmbient)
                            End If
                        Else
                            pAmbient = 0
                        End If
                        TempArray(b) = ConvertPressure(CSng(pScalar), "", Units, pAmbient)

                    Else
                        TempArray(b) = pScalar
                    End If

                Next b
            ' Starts from DP_Jct or the stored value. For a live junction with exactly two pipes,
            ' each pipe's dynamic pressure is subtracted after multiplying by the sign of its
            ' PipeIndexSigned. Example: DP_Jct 10, pipe 1 dynamic 2 with a positive signed index,
            ' and pipe 2 dynamic 3 with a negative one, gives 10 - 2 + 3 = 11.
            Case 5
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        Process = DP_Jct(JctIndex)
                    Else
                        Process = idm
                    End If

                    ' The marker test here ignores ConvertUnits. Unlike codes 1 to 4,
                    ' ConvertPressure receives no ambient pressure argument.
                    If Process > GetSpecialOutputFlags(0) Then
                        If JctIndex > 0 Then
                            With JctObj(JctIndex)
                                If .NumberOfPipes = 2 Then
                                    pPipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    Process = Process - DynPressureInPipe_Fathom(PipeObj(pPipeIndex).OutputFlowPipe, pPipeIndex) * CommonNumbers.Sign(JctObj(JctIndex).PipeIndexSigned(1))
                                    pPipeIndex = JctObj(JctIndex).PipeIndex(2)
                                    Process = Process - DynPressureInPipe_Fathom(PipeObj(pPipeIndex).OutputFlowPipe, pPipeIndex) * CommonNumbers.Sign(JctObj(JctIndex).PipeIndexSigned(2))
                                End If
                            End With
                        End If

                        If ConvertUnits Then
                            TempArray(b) = ConvertPressure(Process, "", Units)
                        Else
                            TempArray(b) = Process
                        End If
                    Else
                        ' Marker values are split: those above GetSpecialOutputFlags(2) become the
                        ' GetSpecialOutputFlags(3, False) flag, and lower ones are kept as they
                        ' are.
                        If Process > GetSpecialOutputFlags(2) Then
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(b) = Process
                        End If
                    End If
                Next b
            ' Reports DP_Jct or the stored value without the two-pipe dynamic correction of code
            ' 5.
            Case 6
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        Process = DP_Jct(JctIndex)
                    Else
                        Process = idm
                    End If


                    If Process > GetSpecialOutputFlags(0) And ConvertUnits Then
                        TempArray(b) = ConvertPressure(Process, "", Units)
                    Else
                        TempArray(b) = Process
                    End If
                Next b
            ' Codes 7 to 10 pass the code itself to GetJctGradeLine, which returns the matching
            ' grade line. Convert_From_Feet supplies the multiplier, and marker values skip it.
            Case 7, 8, 9, 10
                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)

                    If JctIndex > 0 Then
                        GradeLine = GetJctGradeLine(JctIndex, OutType)
                        If GradeLine > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * GradeLine
                        Else
                            TempArray(b) = GradeLine
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' The live value is a pressure difference converted to head, which is why the feet
            ' factor applies.
            Case 11 ' Change in pressure above or below Steady State Pressure

                gavity = G
                ' When G is zero the fixed value 32.17404 is used, so PToH never receives zero.
                If gavity = 0 Then gavity = 32.17404


                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)

                    If JctIndex > 0 Then

                        ' DP_Jct minus DP_JctHydro is turned into head with PToH on the junction's
                        ' first pipe, then scaled. Example with ConvFactor 1: DP_Jct 15,
                        ' DP_JctHydro 5 and a PToH factor of 2 give 20.
                        Process = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                        If Process > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * Process * PToH(JctObj(JctIndex).PipeIndex(1), gavity)
                        Else
                            TempArray(b) = Process
                        End If
                    Else
                        ' Stored rows are taken as already in head and are only scaled by the feet
                        ' factor, and only when converting.
                        If idm > GetSpecialOutputFlags(0) And ConvertUnits Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If


                Next b
            Case 12
            Case 13

            ' Code 14 reports inlet temperature. During a run, every live junction uses
            ' InOutJctTemp. Outside a run, junction types 4, 3 and 2 with a pipe count other than
            ' 1 take the TemperatureSolver of their JPresKnown, JFlowKnown or JTank data instead.
            Case 14
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        If CallFromRun Then
                            TempF = InOutJctTemp(JctIndex, "Inlet")
                        Else
                            Select Case JctObj(JctIndex).JctType
                                Case 4
                                    If JctObj(JctIndex).NumberOfPipes = 1 Then
                                        TempF = InOutJctTemp(JctIndex, "Inlet")
                                    Else
                                        TempF = JctObj(JctIndex).JPresKnown.TemperatureSolver
                                    End If
                                Case 3
                                    If JctObj(JctIndex).NumberOfPipes = 1 Then
                                        TempF = InOutJctTemp(JctIndex, "Inlet")
                                    Else
                                        TempF = JctObj(JctIndex).JFlowKnown.TemperatureSolver
                                    End If
                                Case 2
                                    If JctObj(JctIndex).NumberOfPipes = 1 Then
                                        TempF = InOutJctTemp(JctIndex, "Inlet")
                                    Else
                                        TempF = JctObj(JctIndex).JTank.TemperatureSolver
                                    End If
                                Case Else
                                    TempF = InOutJctTemp(JctIndex, "Inlet")
                            End Select
                        End If
                    Else
                        TempF = idm
                    End If


                    ' ConvertTemperature handles the offset between scales itself, so there is no
                    ' factor here; marker values skip it.
                    If TempF > GetSpecialOutputFlags(0) And ConvertUnits Then
                        TempArray(b) = ConvertTemperature(TempF, "", Units)
                    Else
                        TempArray(b) = TempF
                    End If
                Next b

            ' Code 15 reports outlet temperature. Outside a run, types 4, 3 and 2 take their
            ' TemperatureSolver whatever their pipe count, unlike code 14's single-pipe rule.
            Case 15
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        If CallFromRun Then
                            TempF = InOutJctTemp(JctIndex, "Outlet")
                        Else
                            Select Case JctObj(JctIndex).JctType
                                Case 4
                                    TempF = JctObj(JctIndex).JPresKnown.TemperatureSolver
                                Case 3
                                    TempF = JctObj(JctIndex).JFlowKnown.TemperatureSolver
                                Case 2
                                    TempF = JctObj(JctIndex).JTank.TemperatureSolver
                                Case Else
                                    TempF = InOutJctTemp(JctIndex, "Outlet")
                            End Select
                        End If
                    Else
                        TempF = idm
                    End If

                    If TempF > GetSpecialOutputFlags(0) And ConvertUnits Then
                        TempArray(b) = ConvertTemperature(TempF, "", Units)
                    Else
                        TempArray(b) = TempF
                    End If
                Next b
            ' Code 16 gives outlet minus inlet temperature. Both readings are converted to Units
            ' before subtracting, so scale offsets cancel. Example: 70 in and 85 out give 15 in
            ' any unit sharing the same degree size.
            Case 16
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        ' TempArray(b) briefly holds the converted inlet temperature so the outlet
                        ' reading can be subtracted from it.
                        TempF = InOutJctTemp(JctIndex, "Inlet")
                        If TempF > GetSpecialOutputFlags(0) Then
                            If ConvertUnits Then
                                TempF = ConvertTemperature(TempF, "", Units)
                            End If
                            TempArray(b) = TempF
                            TempF = InOutJctTemp(JctIndex, "Outlet")
                            'avoid proceeding to difference of inlet and outlet
                            'temperature when output temperatures are not computed (pressure and flow jcts)
                            If TempF > GetSpecialOutputFlags(0) Then
                                If ConvertUnits Then
                                    TempF = ConvertTemperature(TempF, "", Units)
                                End If
                                TempArray(b) = TempF - TempArray(b)
                            Else
                                ' When the outlet reading is a marker, that marker replaces the
                                ' stored inlet value, so the row shows the marker rather than a
                                ' partial result.
                                TempArray(b) = TempF
                            End If
                        Else
                            TempArray(b) = TempF
                        End If
                    Else
                        ' Stored rows already hold the difference, so they take a delta factor
                        ' from Convert_From_DeltaRankine instead of ConvertTemperature.
                        If ConvertUnits Then
                            ConvFactor = Convert_From_DeltaRankine(Units)
                        End If
                        TempArray(b) = ConvFactor * idm
                    End If
                Next b
            Case 17
            Case 18
            Case 19
            Case 20
            Case 21
            ' Codes 27 and 28 report flow imbalance: code 27 is mass (flowopt 1,
            ' Convert_from_lbm_s) and code 28 is volumetric (flowopt 0, Convert_From_CFS).
            Case 27, 28
                Select Case OutType
                    Case 28
                        If ConvertUnits Then
                            ConvFactor = Convert_From_CFS(Units)
                        End If
                        flowopt = 0 'VOLUMETRIC
                    Case 27
                        If ConvertUnits Then
                            ConvFactor = Convert_from_lbm_s(Units)
                        End If
                        flowopt = 1 'MASS
                End Select
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)

                    If JctIndex > 0 Then
                        ' FlowImbalance is negated before scaling, so a positive imbalance appears
                        ' as a negative output value.
                        TempArray(b) = -ConvFactor * FlowImbalance(JctIndex, flowopt)
                    Else
                        ' While all scenarios are displayed, a stored mass row belonging to a
                        ' scenario other than the current one is flagged instead of scaled when
                        ' IsStdNormFlow is True for Units.
                        If OutType = 27 AndAlso ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayTypeEnum.AllScenarios AndAlso MSOutputScenarioIndex(MSJctOutput.MSOutScenIndex(b)) <> ComponentData.ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(b) = ConvFactor * idm
                        End If
                    End If
                Next b
            ' Codes 29 and 30 report the flow through the junction taken from one attached pipe:
            ' mass for 29 and volumetric for 30.
            Case 29, 30
                If OutType = 30 Then
                    If ConvertUnits Then 'Otherwise, Convert_From_CFS returns unity anyway
                        ConvFactor = Convert_From_CFS(Units)
                    End If
                    flowopt = 0 'VOLUMETRIC
                Else
                    If ConvertUnits Then 'Otherwise, Convert_from_lbm_s returns unity anyway
                        ConvFactor = Convert_from_lbm_s(Units)
                    End If
                    flowopt = 1 'MASS
                End If

                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            'If more than 2 pipes are attached, don't compute flow.
                            If .NumberOfPipes <= 2 Then
                                If (.JctType = 2 Or .JctType = 4) And .NumberOfPipes = 2 Then
                                    TempArray(b) = GetSpecialOutputFlags(3, False)
                                ElseIf .JctType = 16 And .JctEqnNumber > 0 Then
                                    TempArray(b) = GetSpecialOutputFlags(3, False)
                                ElseIf .JctType = 1 And .NumberOfPipes = 2 And JctObj(JctIndex).FlowJct <> 0 Then
                                    TempArray(b) = GetSpecialOutputFlags(3, False)
                                ElseIf ReliefValveType(JctIndex) = 3 Then
                                    TempArray(b) = GetSpecialOutputFlags(3, False)
                                Else
                                    ' Otherwise the first pipe's flow is used, with a sign of 1
                                    ' except for type 16.
                                    pPipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    ' For type 16 the sign follows PipeIndexSigned. If pipe 1 has
                                    ' a nonzero SpecialConditionSolver or lies in a closed leg,
                                    ' pipe 2 and its sign are used instead, provided pipe 2 exists
                                    ' and its SpecialConditionSolver is 0.
                                    If .JctType = 16 Then
                                        PctFlowDown = Math.Sign(JctObj(JctIndex).PipeIndexSigned(1))
                                        If PipeObj(pPipeIndex).SpecialConditionSolver <> 0 OrElse SolverLegObj(PipeObj(pPipeIndex).PipeInWhichLeg).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                                            If JctObj(JctIndex).PipeIndex(2) > 0 Then
                                                If PipeObj(JctObj(JctIndex).PipeIndex(2)).SpecialConditionSolver = 0 Then
                                                    pPipeIndex = JctObj(JctIndex).PipeIndex(2)
                                                    PctFlowDown = Math.Sign(JctObj(JctIndex).PipeIndexSigned(2))
                                                End If
                                            End If
                                        End If
                                    Else
                                        PctFlowDown = 1
                                    End If
                                    If flowopt = 0 Then 'volumetric
                                        ' Volumetric flow is pipe flow divided by density.
                                        ' Example: OutputFlowPipe 10 and rho 50 give 0.2 before
                                        ' the factor and sign are applied.
                                        TempArray(b) = ConvFactor * PipeObj(pPipeIndex).OutputFlowPipe / PipeObj(pPipeIndex).rho * PctFlowDown
                                    Else
                                        TempArray(b) = ConvFactor * PipeObj(pPipeIndex).OutputFlowPipe * PctFlowDown
                                    End If

                                End If
                            Else
                                TempArray(b) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        ' Stored rows are scaled only when converting and above the marker
                        ' threshold. Code 29 applies the same other-scenario check as code 27.
                        If idm > GetSpecialOutputFlags(0) And ConvertUnits Then
                            If OutType = 29 AndAlso ComponentData.OutputData.MultiScenDisplay = MultiScenDisplayTypeEnum.AllScenarios AndAlso MSOutputScenarioIndex(MSJctOutput.MSOutScenIndex(b)) <> ComponentData.ScenarioMgr.CurrentNumber AndAlso IsStdNormFlow(Units) Then
                                TempArray(b) = GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(b) = ConvFactor * idm
                            End If
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Code 35 reports a heat rate: (outlet minus inlet temperature) times specific heat
            ' times the first pipe's flow, scaled by Convert_From_Btu_p_s. Example: 100 in, 110
            ' out, CP 1 and flow 2 give 20 before the factor.
            Case 35
                If ConvertUnits Then
                    ConvFactor = Convert_From_Btu_p_s(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)

                    If JctIndex > 0 Then
                        ' The flag value is written when heat transfer is not modeled, or when
                        ' either temperature is a marker.
                        If Not IsHeatTransferModeled() Then
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        Else
                            T1F = InOutJctTemp(JctIndex, "Inlet")
                            T2F = InOutJctTemp(JctIndex, "Outlet")
                            If T1F > GetSpecialOutputFlags(0) And T2F > GetSpecialOutputFlags(0) Then	 'Added to avoid error when no data computed.
                                pPipeIndex = JctObj(JctIndex).PipeIndex(1)
                                ' Specific heat is evaluated at the mean of both temperatures and
                                ' the first pipe's average pressure, for that pipe's fluid.
                                AvgTemp = CommonNumbers.Avg_D(T1F, T2F)
                                Press = PipeObj(pPipeIndex).OutputPipePressureAverage
                                CPval = CP_Fathom(AvgTemp, Press, PipeObj(pPipeIndex).FluidIndex)
                                TempArray(b) = ConvFactor * (T2F - T1F) * CPval * PipeObj(pPipeIndex).OutputFlowPipe
                            Else
                                TempArray(b) = GetSpecialOutputFlags(3, False)
                            End If
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            Case 34

            ' Code 36 reports the first elevation. Type 2 junctions report their JTank initial
            ' liquid elevation instead. Both are scaled from feet.
            Case 36
                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .JctType = 2 Then
                                TempArray(b) = ConvFactor * .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                            Else
                                TempArray(b) = ConvFactor * .JctElevation(1)
                            End If
                        End With
                    Else
                        TempArray(b) = ConvFactor * idm
                    End If
                Next b
            ' Code 38 reports FinalKFactor unconverted. Negative values on types 9 and 28, and
            ' type 17 pumps in the flow-limited category, are replaced by the flag value.
            Case 38
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)

                    If JctIndex > 0 Then
                        TempArray(b) = FinalKFactor(JctIndex)
                        If TempArray(b) < 0 AndAlso (JctObj(JctIndex).JctType = 9 Or JctObj(JctIndex).JctType = 28) Then
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctIndex).JctType = 17 AndAlso JctObj(JctIndex).JPump.PumpCategory = PumpInOutType.PUMPINOUT_FLOW_LIMITED Then
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(b) = idm
                    End If
                Next b

            ' Code 43 reports cost. The category and cost type come from OptimizationData when
            ' automated sizing is used anywhere, and from CostSettings otherwise.
            Case 43
                If ConvertUnits Then
                    ConvFactor = 1
                End If
                Dim PComponentType As ComponentData.objtypesEnum

                Dim CostCategory As Optimization_Mod.optobjCategoryEnum
                Dim CostType As GlobalDeclarations.optobjCostTypeEnum

                If IsAutomatedSizingUsedAny() Then
                    CostCategory = OptimizationData.ObjectiveCategory
                    CostType = OptimizationData.ObjectiveCostType(1)
                Else
                    CostCategory = CostSettings.CostDataType
                    CostType = CostSettings.CostType(1)
                End If

                ' Engineering costs take a factor specific to the cost type. Monetary costs are
                ' converted from US dollars.
                If CostCategory = Optimization_Mod.optobjCategoryEnum.optobjCatEngineering Then
                    'Get conversion factor for this cost type
                    If ConvertUnits Then
                        ConvFactor = Optimization_Mod.GetEngUnitConversionFactor(CostType, Units)
                    End If
                ElseIf CostCategory = Optimization_Mod.optobjCategoryEnum.optobjCatMonetary Then
                    ' When Units is not a monetary unit, the preferred monetary unit is used
                    ' instead. That unit is also written into the junction display entry for code
                    ' 43, which changes shared display settings as a side effect of this call.
                    If IsUnitsInFamily(ComponentData.UnitsFamilyCodeEnum.UNITS_FAMILY_MONETARY_VALUE_CODE, Units) = False Then
                        If ConvertUnits Then
                            ConvFactor = Convert_From_USDollars(ComponentData.ParameterData.PreferredUnits(ComponentData.UnitsFamilyCodeEnum.UNITS_FAMILY_MONETARY_VALUE_CODE))
                        End If
                        PComponentType = ComponentData.objtypesEnum.objtypeJct
                        Dim pos As Integer = GetOutputParameterOrder(PComponentType, 43)
                        ComponentData.OutputData.DisplayOrderJct(pos).OutputDisplayUnits = ComponentData.ParameterData.PreferredUnits(ComponentData.UnitsFamilyCodeEnum.UNITS_FAMILY_MONETARY_VALUE_CODE)
                    Else
                        If ConvertUnits Then
                            ConvFactor = Convert_From_USDollars(Units)
                        End If
                    End If
                End If

                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        ' Only junctions with JctOptimizationLevel of 1 or more report
                        ' CostTypeAmount(0); others receive the flag value.
                        If JctObj(JctIndex).JctOptimizationLevel >= 1 Then
                            TempArray(b) = ConvFactor * JctObj(JctIndex).CostTypeAmount(0)
                        Else
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Code 45 reports static pressure at the junction's restricted area. It uses the first
            ' pipe's stagnation pressure at the endpoint that touches this junction, together with
            ' that pipe's flow, its density and GetJctRestrictedArea.
            Case 45
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        pPipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' FindPipeEndpoint picks which end of the first pipe meets this junction,
                        ' which selects the stagnation pressure entry.
                        pEndpointIndex = FindPipeEndpoint(pPipeIndex, JctIndex)
                        OutPressDrop = GetJctRestrictedArea(JctIndex)

                        With PipeObj(pPipeIndex)
                            velMag = Velocity(.OutputFlowPipe, .rho, OutPressDrop)
                            If OutPressDrop > 0 Then
                                pScalar = StaticPress(.OutputPressureStag(pEndpointIndex), .OutputFlowPipe, OutPressDrop, .rho)
                            End If
                        End With

                        ' The pressure is reported only when the computed velocity is above the
                        ' marker threshold; otherwise the flag value is written. ConvertPressure
                        ' receives no ambient argument.
                        If velMag > GetSpecialOutputFlags(0) Then
                            If ConvertUnits Then
                                TempArray(b) = ConvertPressure(CSng(pScalar), "", Units)
                            Else
                                TempArray(b) = pScalar
                            End If
                        Else
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) And ConvertUnits Then
                            TempArray(b) = ConvertPressure(CSng(idm), "", Units)
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b

            Case 46
            Case 47
            Case 48
            Case 49
                ' Code 49 reports the velocity of the first pipe's flow through the junction's
                ' restricted area, scaled by Convert_From_FPS, or the flag value when that
                ' velocity is a marker.
                If ConvertUnits Then
                    ConvFactor = Convert_From_FPS(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)

                    If JctIndex > 0 Then
                        pPipeIndex = JctObj(JctIndex).PipeIndex(1)
                        OutPressDrop = GetJctRestrictedArea(JctIndex)

                        With PipeObj(pPipeIndex)
                            velMag = Velocity(.OutputFlowPipe, .rho, OutPressDrop)
                        End With

                        If velMag > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * velMag
                        Else
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) And ConvertUnits Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b

            Case 50
            Case 51
                ' Code 51 matches code 36, but junctions other than type 2 report their second
                ' elevation.
                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .JctType = 2 Then
                                TempArray(b) = ConvFactor * .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                            Else
                                TempArray(b) = ConvFactor * .JctElevation(2)
                            End If
                        End With
                    Else
                        TempArray(b) = ConvFactor * idm
                    End If
                Next b

            ' Code 52 reports DP_Jct minus DP_JctHydro. The subtraction happens only after DP_Jct
            ' passes the marker test, so a marker is kept intact instead of being shifted.
            Case 52
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        Process = DP_Jct(JctIndex)
                        If Process > GetSpecialOutputFlags(0) Then
                            Process = Process - DP_JctHydro(JctIndex)
                            If ConvertUnits Then
                                TempArray(b) = ConvertPressure(Process, "", Units)
                            Else
                                TempArray(b) = Process
                            End If
                        Else
                            TempArray(b) = Process
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) And ConvertUnits Then
                            TempArray(b) = ConvertPressure(CSng(idm), "", Units)
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Code 53 obtains a multiplier by converting one unit of pressure, then scales
            ' DP_JctHydro or the stored value by it, with no marker test.
            Case 53
                If ConvertUnits Then
                    ConvFactor = ConvertPressure(1, "", Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        TempArray(b) = ConvFactor * DP_JctHydro(JctIndex)
                    Else
                        TempArray(b) = ConvFactor * idm
                    End If
                Next b
            ' Code 54 copies the design factor with no conversion.
            Case 54
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        TempArray(b) = JctObj(JctIndex).DesignFactor
                    Else
                        TempArray(b) = idm
                    End If
                Next b
            ' Codes 55 to 58 report accumulated quantities. Steady analyses always get the flag
            ' value, step 0 always reports 0, and other rows are scaled only when above the marker
            ' threshold. Code 55 is accumulated mass, scaled by Convert_From_lbm.
            Case 55
                If ConvertUnits Then
                    ConvFactor = Convert_From_lbm(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(b) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(b) = 0
                    ElseIf JctIndex > 0 Then
                        If JctObj(JctIndex).OutputMassFlowAcc > GetSpecialOutputFlags(0) Then
                            ' A live value at or below the flag is written unconverted, so the row
                            ' shows the flag. The same holds for cases 56 to 58.
                            TempArray(b) = JctObj(JctIndex).OutputMassFlowAcc
                            TempArray(b) = ConvFactor * TempArray(b)
                        Else
                            TempArray(b) = JctObj(JctIndex).OutputMassFlowAcc
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Code 56 applies the same rules to accumulated volume, scaled by
            ' Convert_From_Feet_Cubed.
            Case 56
                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet_Cubed(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(b) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(b) = 0
                    ElseIf JctIndex > 0 Then
                        If JctObj(JctIndex).OutputVolFlowAcc > GetSpecialOutputFlags(0) Then
                            TempArray(b) = JctObj(JctIndex).OutputVolFlowAcc
                            TempArray(b) = ConvFactor * TempArray(b)
                        Else
                            TempArray(b) = JctObj(JctIndex).OutputVolFlowAcc
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Code 57 applies the same rules to the accumulated mass in OutputMassFlowThruAcc.
            Case 57
                If ConvertUnits Then
                    ConvFactor = Convert_From_lbm(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(b) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(b) = 0
                    ElseIf JctIndex > 0 Then
                        If JctObj(JctIndex).OutputMassFlowThruAcc > GetSpecialOutputFlags(0) Then
                            TempArray(b) = JctObj(JctIndex).OutputMassFlowThruAcc
                            TempArray(b) = ConvFactor * TempArray(b)
                        Else
                            TempArray(b) = JctObj(JctIndex).OutputMassFlowThruAcc
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Code 58 applies the same rules to the accumulated volume in OutputVolFlowThruAcc.
            Case 58
                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet_Cubed(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(b) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(b) = 0
                    ElseIf JctIndex > 0 Then
                        If JctObj(JctIndex).OutputVolFlowThruAcc > GetSpecialOutputFlags(0) Then
                            TempArray(b) = JctObj(JctIndex).OutputVolFlowThruAcc
                            TempArray(b) = ConvFactor * TempArray(b)
                        Else
                            TempArray(b) = JctObj(JctIndex).OutputVolFlowThruAcc
                        End If
                    Else
                        If idm > GetSpecialOutputFlags(0) Then
                            TempArray(b) = ConvFactor * idm
                        Else
                            TempArray(b) = idm
                        End If
                    End If
                Next b
            ' Codes 59 to 62 copy status values (ModelStatus, SolutionStatus,
            ' SpecialConditionSolver, GetJctState) with no conversion or marker test.
            Case 59
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        TempArray(b) = JctObj(JctIndex).ModelStatus
                    Else
                        TempArray(b) = idm
                    End If
                Next b
            Case 60
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        TempArray(b) = JctObj(JctIndex).SolutionStatus
                    Else
                        TempArray(b) = idm
                    End If
                Next b
            Case 61
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        TempArray(b) = JctObj(JctIndex).SpecialConditionSolver
                    Else
                        TempArray(b) = idm
                    End If
                Next b
            Case 62
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        TempArray(b) = JctObj(JctIndex).GetJctState()
                    Else
                        TempArray(b) = idm
                    End If
                Next b
            ' Code 63 gives the JControlValve ValveType for type 9 junctions and 0 for every other
            ' live junction.
            Case 63
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        Select Case JctObj(JctIndex).JctType
                            Case 9
                                TempArray(b) = JctObj(JctIndex).JControlValve.ValveType
                            Case Else
                                TempArray(b) = 0
                        End Select
                    Else
                        TempArray(b) = idm

                    End If
                Next b
            ' Codes 64 and 65 report ambient pressure at the first and second elevation. These are
            ' the codes that codes 1 to 4 read back for stored rows. Conversion here has no marker
            ' test and no ambient argument.
            Case 64
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        pScalar = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1))
                    Else
                        pScalar = idm
                    End If
                    If ConvertUnits Then
                        TempArray(b) = ConvertPressure(CSng(pScalar), "", Units)
                    Else
                        TempArray(b) = pScalar
                    End If
                Next b
            Case 65
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        pScalar = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(2))
                    Else
                        pScalar = idm
                    End If
                    If ConvertUnits Then
                        TempArray(b) = ConvertPressure(CSng(pScalar), "", Units)
                    Else
                        TempArray(b) = pScalar
                    End If
                Next b

            ' Code 66 reports an equivalent length: K times the first pipe's reduced diameter
            ' divided by its friction factor, scaled from feet. Example: K 0.5, diameter 1 and
            ' friction factor 0.02 give 25.
            Case 66
                If ConvertUnits Then
                    ConvFactor = Convert_From_Feet(Units)
                End If
                For b = BeginIndex To EndIndex
                    GetJctIndexOrValueFromOutFile(Index, b, OutType, TimeStep, UseOutFile, JctIndex, idm)
                    If JctIndex > 0 Then
                        pPipeIndex = JctObj(JctIndex).PipeIndex(1)
                        If pPipeIndex > 0 Then
                            With PipeObj(pPipeIndex)
                                ' The friction factor is evaluated at the first pipe's current
                                ' output flow.
                                FFactor = f_factor(pPipeIndex, .OutputFlowPipe, -1, False, -1, True, -1)
                            End With
                        End If

                        ' Type 9 is flagged. Type 8 valves with an equivalent-length source and
                        ' type 6 elbows of ElbowType 5 report LossValueUser2 directly. ElbowType 4
                        ' takes K from FinalKFactor, and all others take it from
                        ' JctConstant(JctIndex, 0).
                        If JctObj(JctIndex).JctType = 9 Then
                            TempArray(b) = GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JctIndex).JctType = 8 Then
                                If JctObj(JctIndex).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                                    TempArray(b) = JctObj(JctIndex).JValve.LossValueUser2 * ConvFactor
                                Else
                                    With PipeObj(pPipeIndex)
                                        ' A zero friction factor or zero flow gives the flag
                                        ' value, which also keeps the division from using a zero
                                        ' denominator.
                                        If FFactor <> 0 And .OutputFlowPipe <> 0 Then
                                            TempArray(b) = JctConstant(JctIndex, 0) * PipeObj(pPipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) / FFactor * ConvFactor
                                        Else
                                            TempArray(b) = GetSpecialOutputFlags(3, False)
                                        End If
                                    End With
                                End If
                            Else
                                If JctObj(JctIndex).JctType = 6 Then

                                    If JctObj(JctIndex).JElbow.ElbowType = 5 Then
                                        TempArray(b) = JctObj(JctIndex).JElbow.LossValueUser2 * ConvFactor
                                    ElseIf JctObj(JctIndex).JElbow.ElbowType = 4 Then
                                        If FFactor <> 0 And PipeObj(pPipeIndex).OutputFlowPipe <> 0 Then
                                            TempArray(b) = FinalKFactor(JctIndex) * PipeObj(pPipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) / FFactor * ConvFactor
                                        Else
                                            TempArray(b) = GetSpecialOutputFlags(3, False)
                                        End If
                                    Else
                                        With PipeObj(pPipeIndex)
                                            If FFactor <> 0 And .OutputFlowPipe <> 0 Then
                                                TempArray(b) = JctConstant(JctIndex, 0) * PipeObj(pPipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) / FFactor * ConvFactor
                                            Else
                                                TempArray(b) = GetSpecialOutputFlags(3, False)
                                            End If
                                        End With

                                    End If
                                Else
                                    With PipeObj(pPipeIndex)
                                        If FFactor <> 0 And .OutputFlowPipe <> 0 Then
                                            TempArray(b) = JctConstant(JctIndex, 0) * PipeObj(pPipeIndex).IDFeet(diaChangeEnum.diaSolverReduced) / FFactor * ConvFactor
                                        Else
                                            TempArray(b) = GetSpecialOutputFlags(3, False)
                                        End If
                                    End With
                                End If
                            End If
                        End If
                    Else
                        TempArray(b) = idm
                    End If
                Next b
            ' Unrecognized codes fill the whole row range with the flag value without consulting
            ' the output file.
            Case Else
                For b = BeginIndex To EndIndex
                    TempArray(b) = GetSpecialOutputFlags(3, False)
                Next b
        End Select


    End Sub

End Module
