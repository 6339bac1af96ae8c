' Builds the text-only cells of the pump and heat exchanger summary tables, and holds solver setup
' helpers: topping junction lookups, a recursive isolation test for a junction, pre-run solver
' state setup and cached pipe friction constants. Each text filler chooses a row range from Index,
' resolves each row to a junction through the out-file lookup, then writes localized text or the
' not-applicable marker into the caller's string array. SetupInitialSolverData must run before
' solving: it checks fluid data, prepares events and temperature and pressure limits, then passes
' setup to every junction and pipe. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text

Partial Module SolveMod

#Region "  Code Scope: Public "

#Region "        Variables: Public Scope "


#End Region

#Region "        Methods: Public Scope "

    ''' <summary>
    ''' Fills TempStrArray with text-only pump summary values for the output type requested; numeric
    ''' pump outputs are not written here, and unknown types get the not-applicable text.
    ''' </summary>
    Friend Sub GetPumpSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempStrArray() As String,
                                      ByRef OutType As pumpsumOutputEnum, ByRef Index As Integer)
#If TRACE_ON Then
        Trace.WriteLine("Entering GetPumpSumTextOnlyVars")
#End If

        Dim i As Integer
        Dim ii As Integer
        ' Index picks the rows: a positive Index fills only that row, -1 fills rows 1 to
        ' MSPumpSumOutput.NumItems, and any other value fills rows 1 to NumDataObjs. For example,
        ' Index = 4 writes only TempStrArray(4), so the array must reach at least ii.
        If Index > 0 Then
            i = Index
            ii = Index
        ElseIf Index = -1 Then
            i = 1
            ii = MSPumpSumOutput.NumItems
        Else
            i = 1
            ii = NumDataObjs
        End If

        Dim JctIndex As Integer
        Dim OutValue As Double
        Dim DataObjNum As Integer

        Select Case OutType
            Case pumpsumOutputEnum.pumpsumName
                For DataObjNum = i To ii
                    ' The lookup returns the row's junction through JctIndex; a value of zero or
                    ' less means no junction for that row, and the row shows the not-applicable
                    ' text. OutValue is not used by this routine.
                    GetPumpSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowPumpIndex, CInteger(OutType),
                                                         Nothing, Nothing, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        TempStrArray(DataObjNum) = JctObj(JctIndex).Name
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next
            Case pumpsumOutputEnum.pumpsumNumPumps
                For DataObjNum = i To ii
                    GetPumpSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowPumpIndex, CInteger(OutType),
                                                         Nothing, Nothing, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex).JPump
                            ' Parallel count is checked first, so a pump with both counts above 1
                            ' shows only the parallel count, e.g. 3 parallel pumps give "3" plus
                            ' the localized word for parallel. With neither count above 1 the cell
                            ' shows "1".
                            If .NumberParallelPumps > 1 Then
                                TempStrArray(DataObjNum) = ToSTR(.NumberParallelPumps) & " " &
                                    LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "parallel")
                            ElseIf .NumberSeriesPumps > 1 Then
                                TempStrArray(DataObjNum) = ToSTR(.NumberSeriesPumps) & " " &
                                    LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "series")
                            Else
                                TempStrArray(DataObjNum) = "1"
                            End If
                        End With
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next

            Case pumpsumOutputEnum.pumpsumImpellerInfo
                For DataObjNum = i To ii
                    GetPumpSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowPumpIndex, CInteger(OutType),
                                                         Nothing, Nothing, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex).JPump
                            ' Pumps that are not curve pumps, and curve pumps that run as
                            ' turbines, get the special flag-3 text instead of an impeller size.
                            If .PumpType <> PumpTypeEnum.pumptypeCurve Then
                                TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                            ElseIf .PumpCategory = PumpClsCategoryEnum.pumpcategoryPumpAsTurbine Then
                                TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                            ElseIf .ImpellerVariationType = 0 Then 'no variation
                                ' The config count and current config are checked before
                                ' PumpConfig is indexed with CurrentConfig.
                                If .NumConfigs >= 1 And .CurrentConfig >= 1 Then
                                    If UnitsExist(.PumpConfig(.CurrentConfig).ImpellerDiaUnits) Then
                                        TempStrArray(DataObjNum) = ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " &
                                            .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                                    Else
                                        TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                                    End If
                                Else
                                    TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                                End If
                            ElseIf .ImpellerVariationType = 1 Then 'trim
                                If .NumConfigs >= 1 And .CurrentConfig >= 1 Then
                                    If UnitsExist(.PumpConfig(.CurrentConfig).ImpellerDiaUnits) Then
                                        TempStrArray(DataObjNum) = ToSTR(.PumpConfig(.CurrentConfig).ImpellerDia) & " " &
                                            .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                                        ' In trim mode the base text is the configured diameter
                                        ' and units. When GSC variable type 3 is in use, the
                                        ' solver's ratio is prefixed, e.g. a ratio of 0.925 with a
                                        ' 10 in impeller gives "92.5% of 10 in".
                                        If JctObj(JctIndex).IsGSCVariableTypeUsed(3) Then
                                            TempStrArray(DataObjNum) = Format(.ImpellerRatioSolver * 100,
                                                                              "####.#") & "% of " & TempStrArray(DataObjNum)
                                        Else
                                            ' Without GSC variable type 3, the prefix appears only
                                            ' when the solver ratio differs from 1, and the
                                            ' printed percentage comes from ImpellerRatio.
                                            If .ImpellerRatioSolver <> 1.0 Then TempStrArray(DataObjNum) = Format(
                                                .ImpellerRatio * 100, "####.#") & "% of " & TempStrArray(DataObjNum)
                                        End If
                                    Else
                                        ' When the config has no diameter units, only the solver
                                        ' ratio as a percentage is shown.
                                        TempStrArray(DataObjNum) = Format((.ImpellerRatioSolver) * 100, "####.#") & "%"
                                    End If
                                Else
                                    TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                                End If
                            ' Scale mode shows a size, not a ratio: under GSC the solver size is
                            ' multiplied by the factor from Convert_From_Feet for the config's
                            ' units; otherwise the entered size is shown with the localized word
                            ' for interpolated. Variation types other than 0, 1 and 2 write
                            ' nothing, so the cell keeps its prior content.
                            ElseIf .ImpellerVariationType = 2 Then 'scale
                                If JctObj(JctIndex).IsGSCVariableTypeUsed(3) Then
                                    TempStrArray(DataObjNum) = FormatStandard(.ImpellerSizeSolver * Convert_From_Feet(.PumpConfig(.CurrentConfig).ImpellerDiaUnits), True) & " " &
                                                               .PumpConfig(.CurrentConfig).ImpellerDiaUnits
                                Else
                                    TempStrArray(DataObjNum) = ToSTR(.ImpellerSize) & " " & .PumpConfig(.CurrentConfig).ImpellerDiaUnits & " " &
                                                               LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "interpolated")

                                End If
                            End If

                        End With
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next
            Case pumpsumOutputEnum.pumpsumModel
                For DataObjNum = i To ii
                    GetPumpSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowPumpIndex, CInteger(OutType),
                                                         Nothing, Nothing, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        ' Maps the pump type to a localized label; curve pumps that run as
                        ' turbines get their own label. A pump type not listed here writes nothing
                        ' to the cell.
                        Select Case JctObj(JctIndex).JPump.PumpType
                            Case PumpTypeEnum.pumptypeCurve
                                If JctObj(JctIndex).JPump.PumpCategory = PumpClsCategoryEnum.pumpcategoryPumpAsTurbine Then
                                    TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO,
                                                                                         "Pump As Turbine Curve")
                                Else
                                    TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO,
                                                                                         "Pump Curve")
                                End If
                            Case PumpTypeEnum.pumptypeFixedVolFlow
                                TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Vol. Flow")
                            Case PumpTypeEnum.pumptypeFixedMassFlow
                                TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Mass Flow")
                            Case PumpTypeEnum.pumptypeFixedHeadRise
                                TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Head Rise")
                            Case PumpTypeEnum.pumptypeFixedPressureRise
                                TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Pressure Rise")
                            Case PumpTypeEnum.pumptypeFixedPressureRatio
                                TempStrArray(DataObjNum) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Compression Ratio")
                        End Select
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next

            ' The steady curve type is always reported as not applicable by this routine.
            Case pumpsumOutputEnum.pumpsumSteadyCurveType
                For DataObjNum = i To ii
                    TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                Next
            Case Else
                For DataObjNum = i To ii
                    TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                Next
        End Select
#If TRACE_ON Then
        Trace.WriteLine("Leaving GetPumpSumTextOnlyVars")
#End If
    End Sub
    ''' <summary>
    ''' Heat exchanger counterpart of the pump routine, with the same Index rules for the row range.
    ''' OutType is an Integer here, so each case compares it with the enum converted by CInt.
    ''' </summary>
    Friend Sub GetHexSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempStrArray() As String,
                                     ByRef OutType As Integer, ByRef Index As Integer)
#If TRACE_ON Then
        Trace.WriteLine("Entering GetHexSumTextOnlyVars")
#End If

        Dim i As Integer
        Dim ii As Integer
        If Index > 0 Then
            i = Index
            ii = Index
        ElseIf Index = -1 Then
            i = 1
            ii = MSHexSumOutput.NumItems
        Else
            i = 1
            ii = NumDataObjs
        End If

        Dim JctIndex As Integer
        Dim OutValue As Double

        Select Case OutType
            Case CInt(HexSumOutputEnum.HexSumName)
                For DataObjNum As Integer = i To ii
                    GetHexSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowHexIndex, OutType, Nothing, Nothing, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        TempStrArray(DataObjNum) = JctObj(JctIndex).Name
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next
            Case CInt(HexSumOutputEnum.HexSumThermalLink)
                For DataObjNum As Integer = i To ii
                    GetHexSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowHexIndex, OutType, Nothing, Nothing, JctIndex, OutValue)
                    ' When heat transfer is not modeled, the thermal link cell is not applicable
                    ' even if the row has a junction.
                    If Not IsHeatTransferModeled() Then
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    ElseIf JctIndex > 0 Then
                        ' A link is shown only when a link number is set and the junction has no
                        ' special condition. The linked exchanger is found by
                        ' LinkThermalToHexIndex and shown by its number and name.
                        If JctObj(JctIndex).JHeatExch.LinkThermalToHexNumber > 0 And
                            JctObj(JctIndex).SpecialCondition = SpecialConditionEnum.JctSpecConditionNone Then
                            TempStrArray(DataObjNum) =
                                JctObj(JctObj(JctIndex).JHeatExch.LinkThermalToHexIndex).NumberAndName(True, 1, True)
                        Else
                            TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                        End If
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next
            Case CInt(HexSumOutputEnum.HexSumHexType)
                For DataObjNum As Integer = i To ii
                    GetHexSumJctIndexOrValueFromOutFile(Index, DataObjNum, RowHexIndex, OutType, Nothing, Nothing, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        ' The exchanger type is only meaningful with heat transfer modeled;
                        ' otherwise the special flag-3 text is shown.
                        If IsHeatTransferModeled() Then
                            TempStrArray(DataObjNum) = HeatExchTypeText(JctObj(JctIndex).JHeatExch.HexType)
                        Else
                            TempStrArray(DataObjNum) = GetSpecialOutputText(GetSpecialOutputFlags(3, False))
                        End If
                    Else
                        TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                    End If
                Next
            Case Else 'just in case more special output arises (I add one to this enum)
                For DataObjNum As Integer = i To ii
                    TempStrArray(DataObjNum) = GetSpecialOutputTextNA()
                Next
        End Select

#If TRACE_ON Then
        Trace.WriteLine("Leaving GetHexSumTextOnlyVars")
#End If
    End Sub


    ''' <summary>
    ''' Linear search returning the 1-based position of the first entry equal to JctIndex. Mode 1
    ''' searches ToppingJctIndex and mode 2 searches SetToppingJctIndex. The result is 0 when
    ''' nothing matches or the mode is neither 1 nor 2. Example: SetToppingJctIndex = {7, 12} with
    ''' JctIndex 12 in mode 2 returns 2.
    ''' </summary>
    Friend Function GetToppingArrIndex(ByRef JctIndex As Integer, ByRef ActualOrDownstream As Integer) As Integer
        'actualOrDownstream should be a constant set to 1 or 2.
        GetToppingArrIndex = 0 'this function identifies the jct index's location in the array
        If ActualOrDownstream = 1 Then
            For cnt As Integer = 1 To NumToppingJcts
                If ToppingJctIndex(cnt) = JctIndex Then
                    GetToppingArrIndex = cnt
                    Exit For
                End If
            Next
        ElseIf ActualOrDownstream = 2 Then
            For cnt As Integer = 1 To NumToppingJcts
                If SetToppingJctIndex(cnt) = JctIndex Then
                    GetToppingArrIndex = cnt
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Prints the debug contents of one solver leg, or of every leg from 1 to NumSolverLegObjs when
    ''' LegNumber is 0.
    ''' </summary>
    Friend Sub DbgPrintAllLegObjs(Optional ByRef LegNumber As Integer = 0)
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        If LegNumber = 0 Then
            StartIndex = 1
            EndIndex = NumSolverLegObjs
        Else
            StartIndex = LegNumber
            EndIndex = LegNumber
        End If
        For cnt As Integer = StartIndex To EndIndex
            SolverLegObj(cnt).dbgPrintObjsInLeg()
        Next
    End Sub

    Private Sub DbgPrintClosedLegs()
        For cnt As Integer = 1 To NumSolverLegObjs
            If SolverLegObj(cnt).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
            End If
        Next
    End Sub
#End Region

#End Region

#Region "  Code Scope: Private "




#Region "        Methods: Private Scope "

    ''' <summary>
    ''' Depth-first walk from JctIndex along LegIndex. It returns False as soon as any reachable
    ''' junction is a boundary, and True when every reachable unvisited leg has been walked without
    ''' finding one. Example: junction A, leg 1, junction B, leg 2, boundary C gives False.
    ''' </summary>
    Private Function IsPresJctIsolated(ByRef JctIndex As Integer, ByRef LegIndex As Integer) As Boolean
        Dim OtherJctIndex As Integer
        Dim NextLegIndex As Integer

        ' The leg is marked done before recursing, so loops in the network end the walk. Legs
        ' already at status 1 count as visited, so statuses must be cleared before a fresh search.
        SolverLegObj(LegIndex).LegDoneStatus = 1
        OtherJctIndex = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)
        Dim IsBoundary As Boolean = IsJctABoundary(OtherJctIndex)
        If IsBoundary Then
            ' The boundary junction found is marked done as a side effect, even though the search
            ' stops here.
            JctObj(OtherJctIndex).JctDoneStatus = 1
            Return False
        Else
            For LegCnt As Integer = 1 To JctObj(OtherJctIndex).NumLegsAtJct
                NextLegIndex = JctObj(OtherJctIndex).LegsAtJct(LegCnt)
                If SolverLegObj(NextLegIndex).LegDoneStatus = 0 Then
                    ' One path reaching a boundary is enough to prove the junction is not
                    ' isolated, so the loop returns at once; recursion depth grows with the length
                    ' of the path walked.
                    Dim IsIsolated As Boolean = IsPresJctIsolated(OtherJctIndex, NextLegIndex)
                    If Not IsIsolated Then Return False
                End If
            Next
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True if JctIndex appears in SetToppingJctIndex. The argument is an Object, so each
    ''' comparison with the Integer entry is late-bound.
    ''' </summary>
    Private Function IsSetToppingJct(ByRef JctIndex As Object) As Boolean
        Dim cnt As Integer
        IsSetToppingJct = False
        For cnt = 1 To NumToppingJcts
            If SetToppingJctIndex(cnt) = JctIndex Then
                IsSetToppingJct = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Prepares global and per-object solver state before a run. Fluid checks come first and return
    ''' early with SolverError set, before any other state is touched.
    ''' </summary>
    Private Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum, Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim cnt As Integer
        Dim PipeCnt As Integer
        Dim JctIndex As Integer

        ' SolverError is passed by reference here, and the mole-percent-water error it may set is
        ' checked first. The not-found lists are checked in this order, so only the first error
        ' found is reported.
        ConfigureProjectFluidCompositionArrays(SolverError)

        If SolverError = SolverErrorEnum.REFPROP_MIXTURE_MOLE_PERCENT_WATER Then
            Return
        ElseIf SystemFluidIRsNotFound.Count > 0 Then
            SolverError = SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_INTERNAL
            Return
        ElseIf MixtureFluidIRsNotFound.Count > 0 Then
            SolverError = SolverErrorEnum.REFPROP_MIXTURE_COMPONENT_NOT_FOUND
            Return
        ElseIf ConvectionFluidsNotFound.Count > 0 Then
            SolverError = SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_EXTERNAL
            Return
        End If

        ' FIRST DO MULTI-EVENT SETUP
        SetupMultiEventsForSolver()
        ' Temperature and pressure limits are reset before junction setup below.
        SetupTPLimits()

        NumFiniteTanks = 0
        ' Counts tanks whose TankType is 1 or more as finite tanks; NumFiniteTanks starts at zero
        ' on each call.
        For cnt = 1 To NumberOfComponentTypes(CInt(ComponentTypesEnum.PlantComponentTank))
            With JctTank(cnt).JTank
                If .TankType >= 1 Then NumFiniteTanks = NumFiniteTanks + 1
            End With
        Next

        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            TransientSolverError = SolverErrorEnum.NO_ERRORS
            DeltaTime = TransientControl.TimeStepSeconds
            With TransientControl
                TransientStartTimeSeconds = .StartTimeSeconds
                TransientStopTimeSeconds = .StopTimeSeconds
                ' With difference method 1, the absolute tolerance is also stored in feet,
                ' converted from its entered units.
                If .DifferenceMethod = 1 Then .AbsoluteToleranceFt = .AbsoluteTolerance * Convert_To_Feet(.AbsoluteToleranceUnits)
            End With
            AllowExtrapolation = (GeneralPref.ExtrapolateData <> 0)
            If ClearMessagesFlag Then Solver3.ClearTransientMessagesByTime()
            ' A time format is filled in only when none is set, preferring the time step units
            ' over the general time units. The time index and label updates follow it.
            If EmptyString(OutputData.TimeFormat) Then
                If UnitsExist(TransientControl.TimeStepUnits) Then
                    OutputData.TimeFormat = TransientControl.TimeStepUnits
                Else
                    OutputData.TimeFormat = TransientControl.TimeUnits
                End If
            End If
            UpdateTimeIndex()
            UpdateTimeLabelTooltip(3)
            UpdateTimeFormatting()
            UpdateTimeLabelSize(3)
        End If

        ' GSC solver bounds are set up before the per-junction setup loop.
        If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then GSCManager.SetupBoundsSolver()

        ' Every junction, then every pipe, receives the solver type; junctions also receive the
        ' message-clearing flag.
        For JctIndex = 1 To MaxJctIndex
            JctObj(JctIndex).SetupInitialSolverData(SolverType, ClearMessagesFlag)
        Next
        For PipeCnt = 1 To MaxPipeIndex
            PipeObj(PipeCnt).SetupInitialSolverData(SolverType)
        Next

        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' Events are checked only for transient runs; steady runs always have EventsExist
            ' False.
            EventsExist = Solver3.CheckEventsExist()
        Else
            EventsExist = False
        End If

    End Sub
    ''' <summary>
    ''' Computes friction constants for every pipe, reusing results between pipes that share an
    ''' MST() key. Pipes whose solver roughness type is not absolute are always computed fresh and
    ''' never stored. For absolute roughness, the first pipe with a key computes and registers
    ''' itself. Later pipes with the same key copy from it only if RoughnessType and Roughness also
    ''' match; otherwise they compute fresh and do not replace the stored source. The Dictionary
    ''' uses its default comparer, not Option Compare Text.
    ''' </summary>
    Private Sub SetupCachedFrictionConstants()
        Dim PipeLookup As New Dictionary(Of String, Integer)
        Dim CopyFromPipeIndex As Integer
        For PipeIndex As Integer = 1 To MaxPipeIndex
            If PipeObj(PipeIndex).RoughnessTypeSelect(diaChangeEnum.diaSolver) <> PipeRoughTypeEnum.Absolute Then
                CalcFrictionFactorConstants(PipeIndex)
            ElseIf PipeLookup.ContainsKey(PipeObj(PipeIndex).MST()) Then
                CopyFromPipeIndex = PipeLookup.Item(PipeObj(PipeIndex).MST())
                If PipeObj(PipeIndex).RoughnessType = PipeObj(CopyFromPipeIndex).RoughnessType _
                    AndAlso PipeObj(PipeIndex).Roughness = PipeObj(CopyFromPipeIndex).Roughness Then
                    CalcFrictionFactorConstants(PipeIndex, CopyFromPipeIndex)
                Else
                    CalcFrictionFactorConstants(PipeIndex)
                End If
            Else
                CalcFrictionFactorConstants(PipeIndex)
                PipeLookup.Add(PipeObj(PipeIndex).MST(), PipeIndex)
            End If
        Next
    End Sub
    ''' <summary>
    ''' CopyFromPipeIndex 0 means compute from this pipe's own properties. Any other value copies
    ''' every constant from that pipe, which must already be computed.
    ''' </summary>
    Private Sub CalcFrictionFactorConstants(PipeIndex As Integer, Optional CopyFromPipeIndex As Integer = 0)
        Dim ThisPipe As Pipe_Cls = PipeObj(PipeIndex)

        If CopyFromPipeIndex = 0 Then
            ' Since Re = mass flow * D / (A * mu), ReynoldsConstant = mu * A / D turns a Reynolds
            ' number into a mass flow and back: mass flow = Re * ReynoldsConstant. The transition
            ' flows below use this.
            ThisPipe.ReynoldsConstant = ThisPipe.mu * ThisPipe.Area(diaChangeEnum.diaSolverReduced) / ThisPipe.IDFeet(diaChangeEnum.diaSolverReduced)

            ThisPipe.RelativeRoughness = ThisPipe.eps(diaChangeEnum.diaSolver) / ThisPipe.IDFeet(diaChangeEnum.diaSolverReduced)
            ThisPipe.TransLaminar_MassFlow = SystemData.ReTransLam * ThisPipe.ReynoldsConstant
            ThisPipe.TransTurbulent_MassFlow = SystemData.ReTransTurb * ThisPipe.ReynoldsConstant

            ' Each correlation's C constant holds ReynoldsConstant so that the Reynolds term can
            ' be built from mass flow. For Swamee, 5.74 / Re^0.9 equals C / massflow^0.9; for
            ' Haaland and Colebrook it is C / massflow. The A constants are the inverse outer
            ' multipliers, and B is the relative roughness term over 3.7.
            ThisPipe.SwameeConstant_A = 1.0F / 2.0F
            ThisPipe.SwameeConstant_B = ThisPipe.RelativeRoughness / 3.7
            ThisPipe.SwameeConstant_C = 5.74 * ThisPipe.ReynoldsConstant ^ 0.9

            ThisPipe.HaalandConstant_A = 1.0F / 1.8F
            ThisPipe.HaalandConstant_B = (ThisPipe.RelativeRoughness / 3.7) ^ 1.11
            ThisPipe.HaalandConstant_C = 6.9 * ThisPipe.ReynoldsConstant

            ThisPipe.ColebrookConstant_A = 1.0F / 2.0F
            ThisPipe.ColebrookConstant_B = ThisPipe.RelativeRoughness / 3.7
            ThisPipe.ColebrookConstant_C = 2.51 * ThisPipe.ReynoldsConstant

            'Transitions
            Dim f_lam As Single = 64.0F / SystemData.ReTransLam
            ' f_factor is called only after all of this pipe's constants and transition flows
            ' above have been stored.
            Dim f_Turb As Single = f_factor(ThisPipe.PipeIndex, ThisPipe.TransTurbulent_MassFlow, -1, False, -1, True, -1)
            ThisPipe.Colebrook_Trans_Slope = (f_Turb - f_lam) / (ThisPipe.TransTurbulent_MassFlow - ThisPipe.TransLaminar_MassFlow)
            ThisPipe.Colebrook_Trans_Intercept = f_lam - ThisPipe.Colebrook_Trans_Slope * ThisPipe.TransLaminar_MassFlow
        Else
            'copy everything.  This gives constants for pipes with same roughnesses a speed boost.
            ThisPipe.ReynoldsConstant = PipeObj(CopyFromPipeIndex).ReynoldsConstant
            ThisPipe.RelativeRoughness = PipeObj(CopyFromPipeIndex).RelativeRoughness
            ThisPipe.TransLaminar_MassFlow = PipeObj(CopyFromPipeIndex).TransLaminar_MassFlow
            ThisPipe.TransTurbulent_MassFlow = PipeObj(CopyFromPipeIndex).TransTurbulent_MassFlow

            ThisPipe.SwameeConstant_A = PipeObj(CopyFromPipeIndex).SwameeConstant_A
            ThisPipe.SwameeConstant_B = PipeObj(CopyFromPipeIndex).SwameeConstant_B
            ThisPipe.SwameeConstant_C = PipeObj(CopyFromPipeIndex).SwameeConstant_C

            ThisPipe.HaalandConstant_A = PipeObj(CopyFromPipeIndex).HaalandConstant_A
            ThisPipe.HaalandConstant_B = PipeObj(CopyFromPipeIndex).HaalandConstant_B
            ThisPipe.HaalandConstant_C = PipeObj(CopyFromPipeIndex).HaalandConstant_C

            ThisPipe.ColebrookConstant_A = PipeObj(CopyFromPipeIndex).ColebrookConstant_A
            ThisPipe.ColebrookConstant_B = PipeObj(CopyFromPipeIndex).ColebrookConstant_B
            ThisPipe.ColebrookConstant_C = PipeObj(CopyFromPipeIndex).ColebrookConstant_C

            ThisPipe.Colebrook_Trans_Slope = PipeObj(CopyFromPipeIndex).Colebrook_Trans_Slope
            ThisPipe.Colebrook_Trans_Intercept = PipeObj(CopyFromPipeIndex).Colebrook_Trans_Intercept
        End If
        ThisPipe = Nothing

    End Sub

    ''' <summary>
    ''' Resets the global temperature and pressure limits to built-in defaults, then overrides each
    ''' one with the user's value converted from its units. This happens only when units are set and
    ''' the value is above -10000. A value at or below -10000 keeps the default.
    ''' </summary>
    Friend Sub SetupTPLimits()
        With SolutionData
            MaxTemperatureLimit = 10000.0#
            MinTemperatureLimit = 0.00001
            If UnitsExist(.MaxMinTemperatureLimitUnits) Then
                If .MaxTemperatureLimit > -10000 Then MaxTemperatureLimit = ConvertTemperature(.MaxTemperatureLimit,
                                                                                               .MaxMinTemperatureLimitUnits, "")
                If .MinTemperatureLimit > -10000 Then MinTemperatureLimit = ConvertTemperature(.MinTemperatureLimit,
                                                                                               .MaxMinTemperatureLimitUnits, "")
            End If
            MaxPressureLimit = 100000.0#
            MinPressureLimit = 0.001
            If UnitsExist(.MaxMinPressureLimitUnits) Then
                If .MaxPressureLimit > -10000 Then MaxPressureLimit = ConvertPressure(.MaxPressureLimit,
                                                                                      .MaxMinPressureLimitUnits, "", -1)
                If .MinPressureLimit > -10000 Then MinPressureLimit = ConvertPressure(.MinPressureLimit,
                                                                                      .MaxMinPressureLimitUnits, "", -1)
            End If
        End With
        ' Limits are enforced again after every setup call, whatever an earlier run set.
        IgnoreTPLimits = False
    End Sub

#End Region

#End Region

End Module
