' Fills one column of a heat exchanger summary table by writing one value per requested row into
' TempArray, chosen by OutType and optionally converted into Units. Each row is first resolved by
' GetHexSumJctIndexOrValueFromOutFile. That call yields either a positive junction index or a
' stored Value read from the output file for the chosen time step. With a junction index, the
' result is computed from the live solver arrays JctObj and PipeObj and the junction pressure and
' temperature helpers. The analysis type, Index and UseOutputFile decide the source and the row
' range before the Select Case runs. Rows that cannot be produced receive whatever
' GetSpecialOutputFlags(3, False) returns, and GetSpecialOutputFlags(0, True) is the threshold
' above which a number is treated as real and scaled.
Option Strict Off
Option Explicit On

Imports Config
Imports System.Math
Imports DevExpress.Spreadsheet.Export
Imports DevExpress.Utils.Gesture
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames

#Region "SolveMod"
Partial Module SolveMod

#Region "Hexesim GetHexSumOutputVars"
    '**************************************************************************************************************************
	Friend Sub GetHexSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False)
        'This routine gets the appropriate value(s) for the current/selected column of data.
        ' NOTE: NumDataObjs IS LEFT OVER FROM NETSIM
        Dim j As Integer, JctIndex As Integer, PipeIndex As Integer
        ' Factor is a Single, so conversion factors carry single precision even though the results
        ' are Double. It starts at zero. Every case that multiplies by Factor assigns it first
        ' when ConvertUnits is True, and it is set to 1 below when ConvertUnits is False.
        Dim DeltaP As Double, Value As Double, Factor As Single = Nothing, OutValue As Double
        Dim startindex As Integer, endindex As Integer
        ' deltaF is used only by the velocity case, to hold the flow per open tube.
        Dim deltaF As Single
        ' Working copy of UseOutputFile, so the caller's flag is never altered and the source
        ' choice below affects only this call.
        Dim LocalUseOutput As Boolean

        ' Scratch array indexed by junction number. It is filled by GetJctOutputVars in the second
        ' delta temperature case, which then reads back only the entry at JctIndex.
        Dim TempArray2() As Double = New Double(MaxJctIndex) {}

        '*****************************
        LocalUseOutput = UseOutputFile

        '*****************************
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' In steady and waterhammer transient runs, Index = -1 fills the whole list. The file
            ' is then read at step 0 when UseOutputFile is set, and at -1 otherwise.
            If Index = -1 Then
                'SOLUTION INDEX IS LEFT OVER FROM NETSIM
                If UseOutputFile Then 'must use 0 index at least for first loop later
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                ' In these analyses, a single row or an explicit count is always taken from the
                ' live solver data and never from the file.
                LocalUseOutput = False
                TimeStep = -1
            End If
        Else
            ' In other analyses, a caller that asks for file output without a step gets the step
            ' currently shown by the active window, either the visual report or the output window.
            ' Because TimeStep is passed ByVal, this choice never reaches the caller.
            If TimeStep = -1 And LocalUseOutput Then
                If FORMMDI.PrimaryWindowActive = PrimaryWindowEnum.VISUAL_REPORT_WINDOW Then
                    TimeStep = FORMVisual.CurrentStep
                Else
                    TimeStep = FORMOutput.CurrentStep
                End If
            End If

            ' Any step of zero or more forces file reading here, even if the caller passed
            ' UseOutputFile as False.
            If TimeStep >= 0 Then
                LocalUseOutput = True
            End If
        End If

        ' A positive Index fills only that row, so Index = 3 writes only TempArray(3). Index = -1
        ' fills rows 1 to MSHexSumOutput.NumItems, and zero or any other negative value fills rows
        ' 1 to NumDataObjs. TempArray must be large enough to reach endindex.
        If Index > 0 Then
            startindex = Index
            endindex = Index
        ElseIf Index = -1 Then
            startindex = 1 'NOTE for Index=-1, NumDataObjs is = reqdcount set in the calling param list
            endindex = MSHexSumOutput.NumItems
        Else
            startindex = 1
            'NumDataObjs has total # in list
            endindex = NumDataObjs
        End If

        ' Without conversion, every Factor product below becomes a plain copy of the base value.
        If Not ConvertUnits Then
            Factor = 1
        End If
        '*****************************************

        Select Case OutType
            Case OutputType.outputTypeFlow
                '-----------------------------
                'GPM Flow In kg/s flow
                '-----------------------------
                If ConvertUnits Then
                    Factor = Convert_From_CFS(Units)
                End If
                ' Each pass resolves row j either to a junction index or to a stored Value.
                ' JctIndex > 0 selects the live solver path, and anything else uses Value as read.
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        ' A junction with SpecialConditionSolver = 1, or with any non-empty
                        ' JctClosedBy, reports zero instead of the pipe's flow. Or evaluates both
                        ' tests.
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).JctClosedBy <> vbNullString Then
                            TempArray(j) = 0
                        Else
                            ' Only the first connected pipe supplies the flow and the density. The
                            ' pipe carries mass flow, so dividing by rho gives volume flow:
                            ' OutputFlowPipe 10 and rho 2 give 5 before Factor.
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            TempArray(j) = Factor * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                        End If
                    Else
                        ' File values are scaled directly here, without the threshold test that
                        ' most later cases apply.
                        TempArray(j) = Factor * Value
                    End If

                Next


            Case OutputType.outputTypeMassFlow
                '-----------------------------
                'lb/s Flow In kg/s
                '-----------------------------
                If ConvertUnits Then
                    ' Factor converts lbm/s into Units and is applied to both live and file
                    ' values.
                    Factor = Convert_from_lbm_s(Units, -1)
                End If
                ' The same junction-or-file split and the same closed-junction zero rule as the
                ' volume flow case apply, but without the division by density.
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).JctClosedBy <> vbNullString Then
                            TempArray(j) = 0
                        Else
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            TempArray(j) = Factor * PipeObj(PipeIndex).OutputFlowPipe
                        End If
                    Else
                        'setup to see if Standard Volume or Standard Density is used, and adjust
                        If ComponentData.OutputData.MultiScenDisplay = GlobalDeclarations.eMultiScenDisplay.MultiScenAlterations _
                           AndAlso MSOutputScenarioIndex(MSHexSumOutput.MSOutScenIndex(j)) <> ComponentData.ScenarioMgr.CurrentNumber _
                           AndAlso IsStdNormFlow(Units) Then
                            ' In the multi-scenario alterations display, a row whose scenario is
                            ' not the current scenario gets the not-available value when Units is
                            ' a standard volume or standard density unit, instead of a converted
                            ' number.
                            TempArray(j) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(j) = Factor * Value
                        End If
                    End If

                Next

            ' Length is accepted, but nothing is written, so the requested rows of TempArray keep
            ' whatever they held on entry.
            Case OutputType.outputTypeLength

            Case OutputType.outputTypeDeltaStatic
                '-----------------------------
                'Pressure psid in Pascals
                'Pressure item 20    kPa
                'Pressure item 21    kPa
                'Pressure item 22    kPa
                '-----------------------------
                If ConvertUnits Then
                    ' Factor is used only for values read from the file. Live junction differences
                    ' go through ConvertPressure instead.
                    Factor = Convert_From_psid(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    'get deltaP for the Pipe index (PipeIndex), if possible (if not set to sense pressure ut use Jct index
                    'to get the correct values. If the jct has no pipe,  assume no loss and set I value from the jct index.
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).JctClosedBy <> vbNullString Then
                            TempArray(j) = 0
                        Else
                            'output
                            DeltaP = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                            ' The static drop is the junction's total drop minus its hydrostatic
                            ' part. Only a result above the threshold is converted, and anything
                            ' at or below it becomes the not-available value.
                            If DeltaP > GetSpecialOutputFlags(0, True) Then
                                If ConvertUnits Then
                                    TempArray(j) = ConvertPressure(DeltaP, "", Units, -1)
                                Else
                                    TempArray(j) = DeltaP
                                End If
                            Else
                                TempArray(j) = GetSpecialOutputFlags(3, False)
                            End If
                        End If
                    Else
                        ' File values at or below the threshold are copied unchanged rather than
                        ' multiplied, so a special flag stored in the file is not scaled. The same
                        ' pattern recurs in the cases below.
                        If Value > GetSpecialOutputFlags(0, True) Then
                            TempArray(j) = Factor * Value
                        Else
                            TempArray(j) = Value
                        End If
                    End If

                Next

            Case OutputType.outputTypeDeltaElev
                '-----------------------------
                'Pressure FtHd in Meters
                '-----------------------------
                If ConvertUnits Then
                    ' This feet factor is used for file values. Live junctions build their own
                    ' factor inside the loop.
                    Factor = Convert_From_Feet(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    'get deltaP for the Pipe index (PipeIndex), if possible (if not set to sense pressure ut use Jct index
                    'to get the correct values. If the jct has no pipe,  assume no loss and set I value from the jct index.
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).JctClosedBy <> vbNullString Then
                            TempArray(j) = 0
                        Else
                            'output
                            DeltaP = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                            ' Only a drop above the threshold is turned into head. At or below it,
                            ' the row gets the not-available value.
                            If DeltaP > GetSpecialOutputFlags(0, True) Then
                                'Find the pipe that is on the low pressure side ...the inlet
                                'we will use the pipe with the  higher flow direction to get the density
                                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                If ConvertUnits Then
                                    ' PToH for the first connected pipe turns the pressure
                                    ' difference into head. The factor therefore depends on that
                                    ' pipe and is reassigned for each junction inside the loop.
                                    Factor = Convert_From_Feet(Units) * PToH(PipeIndex, G)
                                Else
                                    Factor = PToH(PipeIndex, G)
                                End If
                                TempArray(j) = Factor * DeltaP
                            Else
                                TempArray(j) = GetSpecialOutputFlags(3, False)
                            End If

                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            TempArray(j) = Factor * Value
                        Else
                            TempArray(j) = Value
                        End If
                    End If

                Next
                '-----------------------------------
            Case OutputType.outputTypeDeltaT
                '-----------------------------
                'DELTA TEMPERATURE deg delta F in K
                '-----------------------------
                If ConvertUnits Then
                    ' Factor converts a Rankine difference into Units. It is applied only to file
                    ' values, since live temperatures are converted one by one.
                    Factor = Convert_From_DeltaRankine(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            If ConvertUnits Then
                                ' Each absolute temperature is converted from deg. R before
                                ' subtracting, so the scale offset cancels. An inlet of 600 R and
                                ' an outlet of 580 R become about 140.3 F and 120.3 F, a
                                ' difference of 20.
                                TempArray(j) = ConvertTemperature(InOutJctTemp(JctIndex, "Inlet", False), "deg. R", Units) - ConvertTemperature(InOutJctTemp(JctIndex, "Outlet", False), "deg. R", Units)
                            Else
                                TempArray(j) = InOutJctTemp(JctIndex, "Inlet", False) - InOutJctTemp(JctIndex, "Outlet", False)
                            End If
                        Else
                            ' Without heat transfer modeled, no temperature change is reported for
                            ' the junction.
                            TempArray(j) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            TempArray(j) = Factor * Value
                        Else
                            TempArray(j) = Value
                        End If
                    End If

                Next

            Case OutputType.outputTypeDeltaT2
                '-----------------------------
                'DELTA TEMPERATURE deg delta F in K
                '-----------------------------
                If ConvertUnits Then
                    Factor = Convert_From_DeltaRankine(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            ' Two calls to GetJctOutputVars, with output codes 12 and 13, each
                            ' fill TempArray2 at JctIndex. Both results must exceed the threshold,
                            ' or the row becomes the not-available value.
                            GetJctOutputVars(TempArray2, 12, Units, JctIndex, ConvertUnits, -1, False, 3, True)
                            OutValue = TempArray2(JctIndex)
                            If OutValue > GetSpecialOutputFlags(0, True) Then
                                GetJctOutputVars(TempArray2, 13, Units, JctIndex, ConvertUnits, -1, False, 3, True)
                                If TempArray2(JctIndex) > GetSpecialOutputFlags(0, True) Then
                                    ' The subtraction and then the negation leave the first result
                                    ' minus the second. For example, 150 and 120 give -30 and then
                                    ' 30.
                                    OutValue = TempArray2(JctIndex) - OutValue
                                    OutValue = -OutValue
                                Else
                                    OutValue = GetSpecialOutputFlags(3, False)
                                End If
                            Else
                                OutValue = GetSpecialOutputFlags(3, False)
                            End If
                            ' GetJctOutputVars is itself passed Units and ConvertUnits, so Factor
                            ' is not applied to live junctions in this case.
                            TempArray(j) = OutValue
                        Else
                            TempArray(j) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            TempArray(j) = Factor * Value
                        Else
                            TempArray(j) = Value
                        End If
                    End If
                Next

            Case OutputType.outputTypeInStagTemp
                '-----------------------------
                'TEMPERATURE deg F in K
                '-----------------------------
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        ' The sign of the first pipe's flow picks the source. Zero or positive
                        ' flow reads element 1 of the second pipe's stagnation temperature, and
                        ' negative flow reads element 2 of the first pipe's. Live and file values
                        ' alike then go through ConvertTemperature from deg. R.
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        'value is index of Pipe at source of flow
                        'need index of the pipe at the higher flow HC direction
                        If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                            OutValue = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputTemperatureStag(1)
                        Else
                            OutValue = PipeObj(PipeIndex).OutputTemperatureStag(2)
                        End If
                    Else
                        OutValue = Value
                    End If
                    If ConvertUnits Then
                        TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units)
                    Else
                        TempArray(j) = OutValue
                    End If

                Next

            Case OutputType.outputTypeInTemp
                '-----------------------------
                'TEMPERATURE deg F in K
                '-----------------------------
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' When the pipe's project fluid has FluidType 0, the row gets the
                        ' not-available value. Continue For skips the conversion step, so that
                        ' value is never treated as a temperature.
                        If ComponentData.SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).FluidType = 0 Then
                            TempArray(j) = GetSpecialOutputFlags(3, False)
                            Continue For
                        End If
                        'value is index of Pipe at source of flow
                        'need index of the pipe at the higher flow HC direction
                        If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                            OutValue = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputTemperatureStatic(1)
                        Else
                            OutValue = PipeObj(PipeIndex).OutputTemperatureStatic(2)
                        End If
                    Else
                        OutValue = Value
                    End If
                    If ConvertUnits Then
                        TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units)
                    Else
                        TempArray(j) = OutValue
                    End If

                Next

            Case OutputType.outputTypeOutStagTemp
                '-----------------------------
                'TEMPERATURE deg F in K
                '-----------------------------
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' This mirrors the inlet case: zero or positive flow reads element 2 of
                        ' the first pipe, and negative flow reads element 1 of the second pipe.
                        If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                            OutValue = PipeObj(PipeIndex).OutputTemperatureStag(2)
                        Else
                            OutValue = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputTemperatureStag(1)
                        End If
                    Else
                        OutValue = Value
                    End If
                    If ConvertUnits Then
                        TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units)
                    Else
                        TempArray(j) = OutValue
                    End If

                Next

            Case OutputType.outputTypeOutTemp
                '-----------------------------
                'TEMPERATURE deg F in K
                '-----------------------------
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' The same FluidType 0 rule as for the inlet static temperature applies,
                        ' with Continue For skipping the conversion.
                        If ComponentData.SystemData.ProjectFluid(PipeObj(PipeIndex).FluidIndex).FluidType = 0 Then
                            TempArray(j) = GetSpecialOutputFlags(3, False)
                            Continue For
                        End If

                        If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                            OutValue = PipeObj(PipeIndex).OutputTemperatureStatic(2)
                        Else
                            OutValue = PipeObj(JctObj(JctIndex).PipeIndex(2)).OutputTemperatureStatic(1)
                        End If
                    Else
                        OutValue = Value
                    End If
                    If ConvertUnits Then
                        TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units)
                    Else
                        TempArray(j) = OutValue
                    End If

                Next

            Case OutputType.outputTypeHeatFlow
                '-----------------------------
                'HEAT FLOW/TRANSFER Btu/s in J/s
                '-----------------------------
                If ConvertUnits Then
                    ' Factor converts the heat rate into Units and is applied to both live and
                    ' file values.
                    Factor = Convert_From_Btu_p_s(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' The heat rate is reported only when heat transfer is modeled, the first
                        ' pipe has non-zero flow and SpecialCondition is 0. And evaluates every
                        ' operand, so PipeObj(PipeIndex) is read even when heat transfer is off.
                        If IsHeatTransferModeled() And PipeObj(PipeIndex).OutputFlowPipe <> 0 And JctObj(JctIndex).SpecialCondition = 0 Then
                            ' The inlet and outlet temperatures are held as Single. Both must be
                            ' above the threshold before HeatRateSolver is reported.
                            Dim TIn As Single, TOut As Single
                            TIn = InOutJctTemp(JctIndex, "Inlet", False)
                            TOut = InOutJctTemp(JctIndex, "Outlet", False)
                            If TIn > GetSpecialOutputFlags(0, True) And TOut > GetSpecialOutputFlags(0, True) Then
                                TempArray(j) = Factor * JctObj(JctIndex).JHeatExch.HeatRateSolver
                            Else
                                TempArray(j) = GetSpecialOutputFlags(3, False)
                            End If
                        Else
                            TempArray(j) = GetSpecialOutputFlags(3, False)

                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            TempArray(j) = Factor * Value
                        Else
                            TempArray(j) = Value
                        End If
                    End If

                Next

            Case OutputType.outputTypeVelocity
                '-----------------------------
                'VELOCITY ft/s in m/s
                '-----------------------------
                If ConvertUnits Then
                    Factor = Convert_From_FPS(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        ' Tube velocity is computed only for LossType 4. Every other loss type
                        ' gets the not-available value.
                        If JctObj(JctIndex).JHeatExch.LossType = 4 Then
                            With JctObj(JctIndex).JHeatExch
                                If .PctBlockedTubes > 0 Then
                                    ' The flow is shared among the open tubes of one pass. Flow
                                    ' 12, 100 tubes, 2 passes and 20 percent blocked give 100 / 2
                                    ' * 80 / 100 = 40 tubes, so 0.3 per tube. Abs makes the result
                                    ' independent of flow direction.
                                    deltaF = Abs(PipeObj(PipeIndex).OutputFlowPipe) / (.TotalNumTubes / .NumPasses * (100 - .PctBlockedTubes) / 100)
                                Else
                                    deltaF = Abs(PipeObj(PipeIndex).OutputFlowPipe) / (.TotalNumTubes / .NumPasses)
                                End If
                                ' Dividing the per-tube mass flow by the reduced tube area and by
                                ' the first pipe's density gives a velocity, which Factor then
                                ' converts.
                                TempArray(j) = Factor * deltaF / (.HexTubeObj.Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                            End With
                        Else
                            TempArray(j) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            TempArray(j) = Factor * Value
                        Else
                            TempArray(j) = Value
                        End If
                    End If

                Next
            Case OutputType.outputTypeOutSecondTemp
                '-----------------------------
                'TEMPERATURE deg F in K
                'For a single Jct - get the second pass outlet temp (H)
                'we have to calculate this from the heat exch
                '-----------------------------
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex).JHeatExch
                            ' HexType values 0, 7, 8, 10, 11 and 12 have no second-side outlet
                            ' here, and values 1 to 6 and 9 compute one. Any other value is logged
                            ' and gets the not-available value.
                            Select Case .HexType
                                Case 0, 7, 8, 10, 11, 12
                                    'only valid for double pipe, plate and frame
                                    TempArray(j) = GetSpecialOutputFlags(3, False)

                                Case 1, 2, 3, 4, 5, 6, 9
                                    'For Water Coils and Water Coolers, the 2nd pass is only correct to use for no heat exchange
                                    'if there is heat exchange, then the second inlet temp should be used, because it wouldn't make sense to use
                                    'the second pass heat trasfer as the 2nd Pass
                                    '(This flow probably wouldn't make sense in the first place)

                                    'It may be helpful to add a secondary output value that shows the outlet temp of the second fluid

                                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                                    ' With no flow, or with HexCSecond at zero, the second outlet
                                    ' equals the second inlet, and the zero test also keeps the
                                    ' division below from running. Otherwise, HeatRateSolver
                                    ' divided by HexCSecond is subtracted: 100, 5 and an inlet of
                                    ' 500 give 480.
                                    If PipeObj(PipeIndex).OutputFlowPipe = 0 Or .HexCSecond = 0 Then
                                        OutValue = .SecondInletTempSolver
                                    Else
                                        OutValue = -.HeatRateSolver / .HexCSecond + .SecondInletTempSolver
                                    End If

                                    If ConvertUnits Then
                                        TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units)
                                    Else
                                        TempArray(j) = OutValue
                                    End If

                                ' An unexpected HexType is written to the log, and the row still
                                ' receives the not-available value, so the rest of the column
                                ' fills normally.
                                Case Else
                                    'we have an error condition...report it
                                    WriteLog()
                                    TempArray(j) = GetSpecialOutputFlags(3, False)

                            End Select
                        End With
                    Else
                        ' A file value above the threshold is converted as an absolute temperature
                        ' from deg. R. Otherwise, it is copied unchanged.
                        If Value > GetSpecialOutputFlags(0, True) Then
                            OutValue = Value
                            If ConvertUnits Then TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units) Else TempArray(j) = OutValue
                        Else
                            TempArray(j) = Value
                        End If
                    End If
                Next

            Case OutputType.outputTypeInAccVolFlow
                If ConvertUnits Then
                    ' Factor converts cubic feet into Units for the accumulated volume.
                    Factor = Convert_From_Feet_Cubed(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    ' Accumulated quantities are reported only outside steady runs. Steady runs
                    ' get the not-available value on every row, whatever the source.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(j) = GetSpecialOutputFlags(3, False)
                    Else
                        ' Step 0 reports zero. A waterhammer run with Index = -1 and UseOutputFile
                        ' set has TimeStep forced to 0 above, so every row is zero in that case.
                        If TimeStep = 0 Then
                            TempArray(j) = 0
                        Else
                            If JctIndex > 0 Then
                                TempArray(j) = JctObj(JctIndex).JHeatExch.OutputVolFlowAcc
                                ' The accumulated junction value is scaled only if it is above the
                                ' threshold, so a flag value passes through unchanged.
                                If TempArray(j) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(j) = Factor * TempArray(j)
                                End If
                                'otherwise no adjustment (i.e. N/A)
                            Else
                                If Value > GetSpecialOutputFlags(0, True) Then
                                    TempArray(j) = Factor * Value
                                Else
                                    TempArray(j) = Value
                                End If
                            End If
                        End If
                    End If
                Next
            Case OutputType.outputTypeInAccMassFlow
                '-----------------------------------------
                'ACCUMALATED mass flow Lb kg (cum)
                '---------------------------------------
                If ConvertUnits Then
                    ' Factor converts lbm into Units. The steady, step 0 and threshold rules are
                    ' the same as in the accumulated volume case.
                    Factor = Convert_From_lbm(Units)
                End If
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(j) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(j) = 0
                        Else
                            If JctIndex > 0 Then
                                TempArray(j) = JctObj(JctIndex).JHeatExch.OutputMassFlowAcc
                                If TempArray(j) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(j) = Factor * TempArray(j)
                                End If
                                'otherwise no adjustment (i.e. N/A)
                            Else
                                If Value > GetSpecialOutputFlags(0, True) Then
                                    TempArray(j) = Factor * Value
                                Else
                                    TempArray(j) = Value
                                End If
                            End If
                        End If
                    End If
                Next
            Case OutputType.outputTypeInAccEnergy
                If ConvertUnits Then
                    Factor = Convert_From_kW_hr(Units) * Convert_To_kW_hr("Btu")
                End If
                ' Same rules as the accumulated volume case, with Factor turning the Btu total
                ' into the energy unit.
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(j) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            TempArray(j) = 0
                        Else
                            If JctIndex > 0 Then
                                TempArray(j) = JctObj(JctIndex).JHeatExch.OutputEnergyAcc

                                If TempArray(j) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(j) = Factor * TempArray(j)
                                    'otherwise no adjustment (i.e. N/A)
                                End If
                            Else
                                If Value > GetSpecialOutputFlags(0, True) Then
                                    TempArray(j) = Factor * Value
                                Else
                                    TempArray(j) = Value
                                End If
                            End If
                        End If
                    End If
                Next
            Case OutputType.outputTypeInSecondTemp
                '-----------------------------
                'TEMPERATURE deg F in K
                ' ASSUMES THAT THE JCT IS A HEAT EXCHANGER and extracts the 2nd pass temp from the object data
                '-----------------------------
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex).JHeatExch
                            Select Case .HexType
                                Case 0, 7, 8, 10, 11, 12
                                    'only valid for double pipe, plate and frame
                                    TempArray(j) = GetSpecialOutputFlags(3, False)

                                Case 1, 2, 3, 4, 5, 6, 9
                                    ' HexType values 1 to 6 and 9 report SecondInletTempSolver as
                                    ' an absolute temperature from deg. R. The other HexType
                                    ' groups are handled as in the second outlet case.
                                    OutValue = .SecondInletTempSolver
                                    If ConvertUnits Then
                                        TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units)
                                    Else
                                        TempArray(j) = OutValue
                                    End If

                                Case Else
                                    'we have an error condition...report it
                                    WriteLog()
                                    TempArray(j) = GetSpecialOutputFlags(3, False)

                            End Select
                        End With
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            OutValue = Value
                            If ConvertUnits Then TempArray(j) = ConvertTemperature(OutValue, "deg. R", Units) Else TempArray(j) = OutValue
                        Else
                            TempArray(j) = Value
                        End If
                    End If
                Next

            Case OutputType.outputTypeDeltaTLMTD
                For j = startindex To endindex
                    GetHexSumJctIndexOrValueFromOutFile(Index, j, RowHexIndex, OutType, TimeStep, LocalUseOutput, JctIndex, Value)
                    If JctIndex > 0 Then
                        With JctObj(JctIndex).JHeatExch
                            Select Case .HexType
                                Case 0, 7, 8, 10, 11, 12
                                    'only valid for double pipe, plate and frame
                                    TempArray(j) = GetSpecialOutputFlags(3, False)

                                Case 1, 2, 3, 4, 5, 6, 9
                                    ' GetLMTDHex yields a temperature difference, so it is scaled
                                    ' by the Rankine difference factor rather than passed through
                                    ' ConvertTemperature, which handles absolute temperatures.
                                    OutValue = GetLMTDHex(JctIndex)
                                    If ConvertUnits Then
                                        TempArray(j) = OutValue * Convert_From_DeltaRankine(Units)
                                    Else
                                        TempArray(j) = OutValue
                                    End If

                                Case Else
                                    'we have an error condition...report it
                                    WriteLog()
                                    TempArray(j) = GetSpecialOutputFlags(3, False)

                            End Select
                        End With
                    Else
                        If Value > GetSpecialOutputFlags(0, True) Then
                            OutValue = Value
                            ' A file value above the threshold is scaled by the same difference
                            ' factor here, and Factor is not used anywhere in this case.
                            TempArray(j) = OutValue * Convert_From_DeltaRankine(Units)
                        Else
                            TempArray(j) = Value
                        End If
                    End If
                Next

            Case Else
                'Includes the following:
                'jctOutputTypeAccMass, jctOutputTypeAccMassLost,
                'jct output flow, jct output heat,jct output accumulated flow

                'Setting values to the invalid value ("?", -9998 or whatever)
                For j = startindex To endindex '***NOT SUPPORTED in HEXSIM
                    ' Every other OutType, including the junction types listed above, writes the
                    ' not-available value to each row of the chosen range.
                    TempArray(j) = GetSpecialOutputFlags(3, False)
                Next
        End Select

	End Sub

#End Region

End Module
#End Region
