Option Compare Text

Partial Module SolveMod

#Region " TEMPERATURE CHANGE ARRAYS "
    ' Set in CalcFinalDT
#End Region

#Region " PRIVATE METHODS "
    ''' <summary>
    ''' Checks tank-summary design alerts for every listed junction. SetupOutput controls the
    ''' time-series reads and the messages. TimeStep picks the step used for current values.
    ''' </summary>
    Private Sub DispTankDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'Loops through tank design alerts.  If exceeded or failed, then message is issued

        Dim MaxMinType As MaxMinEnum
        Dim JctArraySta As Integer
        Dim JctArrayIndex As Integer
        Dim JctArray(MaxJctIndex) As Integer
        Dim ParamID As Integer
        Dim OutType As Integer
        Dim ParamFlags As Integer
        Dim DA_Index As Integer
        Dim DA_ParamIndex As Integer
        Dim NumDAParams As Integer
        Dim NumOutputs As Integer
        Dim NumOutputsDummy As Integer
        Dim OutputIndex As Integer
        Dim DAStr As String
        Dim LocStr As String = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream", "", "", "", "", "", "")
        Dim LocStr2 As String = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream", "", "", "", "", "", "")
        Dim NoStr As String = ""
        Dim FixLen As Boolean = True
        Dim ReturnMultiDim As Boolean
        Dim MinMaxFound As Boolean
        Dim SkipParam As Boolean
        Dim Value() As Double
        Dim ParamValue As Double
        Dim MaxOutValue As Double
        Dim MinOutValue As Double
        Dim MinUnits As String
        Dim MinTime As String
        Dim MaxTime As String
        Dim LimitIndex As Integer
        Dim DA_Issued As Boolean
        Dim TimeSerDALimit(1) As Double
        Dim TimeStepNum As Integer
        Dim NumPoints As Integer
        Dim DAOutside As Boolean
        Dim InitMinMaxTime As Boolean
        Dim IndxPt As Integer
        Dim TimeIndex As Integer
        Dim MinIndex As Integer
        Dim I As Integer
        Dim JunctionRow As Integer
        Dim JunctionParam As Integer
        Dim TransRow As Integer

        Call FillJctArray(ObjSelectEnum.ObjSelectAll, JctArray, JctArraySta, True, -1, 2)
        ' FillJctArray returns the count in JctArraySta. With none, nothing is opened, posted or
        ' coloured.
        If JctArraySta = 0 Then Exit Sub

        Dim OffSetColumn As Integer = 0

        ' This condition must stay the same as the one guarding CloseFile at the end, so that a
        ' file opened here is also closed. If opening fails, the routine leaves before any alert
        ' is checked, so nothing needs closing.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            ' Open transient output file for transient condensing simulations
            Call TransOutFile.OpenFile(False, -1, False)
            If Not TransOutFile.FileIsOpen Then Exit Sub
        End If

        'Get min and max jct indexes
        For IndxPt = 1 To JctArraySta
            JctArrayIndex = JctArray(IndxPt)

            If JctObj(JctArrayIndex).NumDesignAlerts > 0 Then
                ' Only Value(1) is read, so JctArrayIndex must be at least 1. The array is
                ' rebuilt, and so cleared, for each junction that has alerts.
                ReDim Value(JctArrayIndex)
            End If

            For DA_Index = 1 To JctObj(JctArrayIndex).NumDesignAlerts
                'this gets the assoc TS, even tho var is mis-named. got lazy.
                NumPoints = DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctArrayIndex)(DA_Index)) 'Index of DA dataset


                ' Check and Issue Alert Message if appropriate
                If DesignAlertMgr.DesignAlertSet(NumPoints).DASetObjType = objtypesEnum.objtypeTankSummary Then
                    NumDAParams = DesignAlertMgr.DesignAlertSet(NumPoints).NumDesignAlertParams 'Num DA Params in alert

                    For DA_ParamIndex = 1 To NumDAParams

                        ParamID = 0
                        ParamFlags = 0
                        ReturnMultiDim = False
                        MinMaxFound = False

                        'get the DA param that has the index of the dataset and it's param # (list on the DA)
                        With DesignAlertMgr.DesignAlertSet(NumPoints).DesignAlertParam(DA_ParamIndex)
                            MaxMinType = .MinMax
                            SkipParam = False
                            InitMinMaxTime = False

                            'Get num of output params for this Design Alert parameter (i.e.,MaxOutput)
                            DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeTankSummary, .Parameter, 0, MaxMinType, NumOutputs, ParamID, OutType, ParamFlags)

                            For OutputIndex = 1 To NumOutputs
                                'go through each output flag
                                'and get the param, output type from the alert dataset param
                                DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeTankSummary, .Parameter, OutputIndex, MaxMinType, NumOutputsDummy, ParamID, OutType, ParamFlags)

                                ' OutType picks the location suffix added after the junction name
                                ' in the message.
                                Select Case OutType
                                    Case ExceedAtObjEnum.ExceedAtObj_US
                                        DAStr = LocStr
                                    Case ExceedAtObjEnum.ExceedAtObj_DS
                                        DAStr = LocStr2
                                    Case Else
                                        DAStr = NoStr
                                End Select

                                If ParamID <> 0 And Not SkipParam Then 'if paramID index exists
                                    MinUnits = .Units 'Preset min units=DA alert parameter units
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady, analysisTypeEnum.analysisTypeTransientWH
                                            If ParamID >= 0 Then 'this the main parameter index
                                                Call GetTankSumOutputVars(1, New Integer() {0, JctArrayIndex}, Value, ParamID, MinUnits, 1, True, TimeStep, False)
                                            End If  'end param is an Output with a Parameter array
                                            ' A steady or waterhammer run takes the current value,
                                            ' so min and max are equal and the message test below
                                            ' agrees with DAOutside.
                                            ParamValue = Value(1)
                                            MaxOutValue = ParamValue
                                            MinOutValue = ParamValue
                                        Case analysisTypeEnum.analysisTypeTransientXTS
                                            If SetupOutput Then
                                                Call GetTankOutputVarsTimeRangeSingleTank(TimeSerDALimit, TimeStepNum, ParamID, MinUnits, JctArrayIndex, True)
                                                Select Case MaxMinType
                                                    Case MaxMinEnum.MinFlag
                                                        Call FindMaxMinLimitInArrayD(TimeSerDALimit, TimeStepNum, 0, MaxMinEnum.MinFlag, MinOutValue, LimitIndex, 1, MinTime, True, .Value)
                                                        'Check is highest value for time series is less than min value for DA Set then alert is issued
                                                    Case MaxMinEnum.MaxFlag
                                                        Call FindMaxMinLimitInArrayD(TimeSerDALimit, TimeStepNum, 0, MaxMinEnum.MaxFlag, MaxOutValue, LimitIndex, 1, MaxTime, True, .Value)
                                                        'Check is highest value for time series is greater than max value for DA Set then alert is issued
                                                End Select
                                            End If
                                            'Get most current value to do Daily averaging
                                            Call GetTankSumOutputVars(1, New Integer() {0, JctArrayIndex}, Value, ParamID, MinUnits, 1, True, TimeStep, True)
                                            ' The last argument True fetches the value at
                                            ' TimeStep. Summary-grid colouring follows the current
                                            ' step, while the message follows the extreme over the
                                            ' whole series.
                                            ParamValue = Value(1)
                                    End Select

                                    DAOutside = False
                                    Select Case MaxMinType
                                        Case MaxMinEnum.MinFlag
                                            ' Values at or below GetSpecialOutputFlags(0, True)
                                            ' never count as outside the limit, for minimum or
                                            ' maximum alerts.
                                            If (ParamValue < .Value) And ParamValue > GetSpecialOutputFlags(0, True) Then
                                                DAOutside = True
                                            End If
                                        Case MaxMinEnum.MaxFlag
                                            If (ParamValue > .Value) And ParamValue > GetSpecialOutputFlags(0, True) Then
                                                DAOutside = True
                                            End If
                                    End Select

                                    ' Messages are built only when SetupOutput is set. The grid
                                    ' colouring below runs either way.
                                    If SetupOutput Then
                                        'Preset Flags
                                        DA_Issued = False
                                        ' A new list for each output keeps one alert's strings out
                                        ' of the next message. The message gets the parameter
                                        ' name, the limit, the junction with its location, and for
                                        ' XTS the time, in that order.
                                        Dim Str As New List(Of String)
                                        Dim bAddDayMsgS As Boolean = False
                                        Dim mmsStramemtEnum As MessageMgr.messageTypeEnum
                                        Select Case MaxMinType
                                            Case MaxMinEnum.MinFlag
                                                If (MinOutValue < .Value) And MinOutValue > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then 'check if this is the main param
                                                            Str.Add(StripAvg(TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            Str.Add(ToSTR(.Value) & " " & GetCustomDisplayUnit(TankSumOutputParams(.Parameter).UnitType, .Units))
                                                            Str.Add(JctObj(JctArrayIndex).NumberAndName(False, 1, True) & DAStr)
                                                            mmsStramemtEnum = MessageMgr.messageTypeEnum.DAReservoirMinSteady
                                                        End If 'end param is an Output with a Parameter array
                                                    Else
                                                        If .Parameter >= 0 Then 'check if this is the main param
                                                            Str.Add(StripAvg(TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            Str.Add(ToSTR(.Value) & " " & GetCustomDisplayUnit(TankSumOutputParams(.Parameter).UnitType, .Units))
                                                            Str.Add(JctObj(JctArrayIndex).NumberAndName(False, 1, True) & DAStr)

                                                            mmsStramemtEnum = MessageMgr.messageTypeEnum.DAReservoirMin
                                                        End If 'end param is an Output with a Parameter array
                                                    End If  'end steady vs transient

                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        Str.Add(AddParen(MinTime & " " & GetCustomDisplayUnit(UnitTypeEnum.unitsTIME, OutputData.TimeFormat), False))
                                                        bAddDayMsgS = True
                                                    End If


                                                    DA_Issued = True
                                                End If
                                            Case MaxMinEnum.MaxFlag
                                                If (MaxOutValue > .Value) And MaxOutValue > GetSpecialOutputFlags(0, True) Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then 'check if this is the main param
                                                            Str.Add(StripAvg(TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            ' Unlike the minimum branch, this branch shows the
                                                            ' limit without units when UnitsExist is false.
                                                            If UnitsExist(.Units) Then
                                                                Str.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(TankSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                Str.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            Str.Add(JctObj(JctArrayIndex).NumberAndName(False, 1, True) & DAStr)
                                                            mmsStramemtEnum = MessageMgr.messageTypeEnum.DAReservoirMaxSteady
                                                        End If 'end param is an Output with a Parameter array
                                                    Else 'daily avg
                                                        If .Parameter >= 0 Then 'check if this is the main param
                                                            Str.Add(StripAvg(TankSumOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(.Units) Then
                                                                Str.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(TankSumOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                Str.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            Str.Add(JctObj(JctArrayIndex).NumberAndName(False, 1, True) & DAStr)

                                                            mmsStramemtEnum = MessageMgr.messageTypeEnum.DAReservoirMax
                                                        End If 'end param is an Output with a Parameter array
                                                    End If  'end steady vs transient

                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        Str.Add(AddParen(MaxTime & " " & GetCustomDisplayUnit(UnitTypeEnum.unitsTIME, OutputData.TimeFormat), False))
                                                        bAddDayMsgS = True
                                                    End If

                                                    DA_Issued = True
                                                End If
                                        End Select

                                        'Set flag for issuing messages and design alert flags
                                        If DA_Issued And Not InitMinMaxTime Then
                                            MessageManager.addMessage(mmsStramemtEnum, Str, JctObj(JctArrayIndex).Number, bAddDayMsgS)
                                        End If 'end alert is issued


                                    End If 'end SetupOutput

                                    ' Nothing is coloured in BatchMode or for junctions hidden
                                    ' from output.
                                    If DAOutside And Not SkipParam And Not BatchMode Then
                                        If JctObj(JctArrayIndex).ShowInOutput Then

                                            If ParamID >= 0 Then
                                                'determine index for output grid

                                                '*** Could speed this up by keeping track of grid index of each junction when filling grid. Try later.
                                                JunctionRow = 0
                                                ' Rows from 1 are searched, and RowData holds the
                                                ' junction index. JunctionRow stays 0 when the
                                                ' junction is not listed, and then no cell is
                                                ' coloured.
                                                For MinIndex = 1 To FORMOutput.GRDLST_Summary(7).Rows - 1
                                                    'Note that grid cell contents=junction index
                                                    If FORMOutput.GRDLST_Summary(7).RowData(MinIndex) = JctArrayIndex Then
                                                        JunctionRow = MinIndex
                                                        Exit For
                                                    End If
                                                Next

                                                If JunctionRow > 0 Then
                                                    'Set cell corresponding to parameter to the inverse of the  default background color

                                                    'first find column index of variable in tank sum output parameter list

                                                    For I = 1 To OutputData.NumTankSumParamsUsed
                                                        If OutputData.DisplayOrderTankSum(I).ParamID = ParamID Then

                                                            JunctionParam = OutputData.DisplayOrderTankSum(I).GridColumn + OffSetColumn

                                                            ' Both modes set the alert back colour. Reverse mode
                                                            ' then also inverts the cell.
                                                            If OutputData.DesignAlertReverseColors Then
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(7), OutputData.DesignAlertBackColor, JunctionRow, JunctionParam)
                                                                SetGridCellColorInvert(FORMOutput.GRDLST_Summary(7), True, JunctionRow, JunctionParam)
                                                            Else
                                                                SetGridCellColor(FORMOutput.GRDLST_Summary(7), OutputData.DesignAlertBackColor, JunctionRow, JunctionParam)
                                                            End If
                                                        End If
                                                    Next I

                                                End If 'end if valid junction row
                                            End If 'end if main param
                                        End If 'end if junction show in output
                                    End If 'end if design alert exceeded

                                    'Transient Tank Time Trace Check Design Alerts

                                    If DA_Issued And (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
                                        If JctObj(JctArrayIndex).ShowInOutput And (JctObj(JctArrayIndex).OutputSumTransGridStartRow > 0) And Not BatchMode Then

                                            For TimeIndex = 0 To TimeStepNum
                                                DAOutside = False

                                                Select Case MaxMinType
                                                    Case MaxMinEnum.MinFlag
                                                        ' Each step is tested against the limit on its own
                                                        ' value, but the special-flag test uses the series
                                                        ' extreme found earlier, not the step's value.
                                                        If (TimeSerDALimit(TimeIndex) < .Value) And MinOutValue > GetSpecialOutputFlags(0, True) Then
                                                            DAOutside = True
                                                        End If
                                                    Case MaxMinEnum.MaxFlag
                                                        If (TimeSerDALimit(TimeIndex) > .Value) And MaxOutValue > GetSpecialOutputFlags(0, True) Then
                                                            DAOutside = True
                                                        End If
                                                End Select

                                                If DAOutside Then
                                                    'Set flag for issuing messages and design alert flags
                                                    If ParamID >= 0 Then 'check if this is the main param
                                                        'Determine column index of special output in transient sum datagrid
                                                        For I = 1 To OutputData.NumTankTransSumParamsUsed
                                                            If OutputData.DisplayOrderTankTrans(I).ParamID = ParamID Then
                                                                ' Grid 8 has one row per time step under each tank,
                                                                ' starting at OutputSumTransGridStartRow. With start
                                                                ' row 40, step 3 lands in row 43. The loop covers
                                                                ' TimeStepNum + 1 steps, counting from 0.
                                                                TransRow = JctObj(JctArrayIndex).OutputSumTransGridStartRow + TimeIndex
                                                                If OutputData.DesignAlertReverseColors Then
                                                                    SetGridCellColor(FORMOutput.GRDLST_Summary(8), OutputData.DesignAlertBackColor, TransRow, OutputData.DisplayOrderTankTrans(I).GridColumn)
                                                                    SetGridCellColorInvert(FORMOutput.GRDLST_Summary(8), True, TransRow, OutputData.DisplayOrderTankTrans(I).GridColumn)
                                                                Else
                                                                    SetGridCellColor(FORMOutput.GRDLST_Summary(8), OutputData.DesignAlertBackColor, TransRow, OutputData.DisplayOrderTankTrans(I).GridColumn)
                                                                End If
                                                            End If
                                                        Next
                                                    End If 'end if main param
                                                End If
                                            Next

                                        End If 'end if junction show in output
                                    End If

                                End If 'end param exists
                            Next

                        End With
                    Next
                End If 'End of tank summary DA test
            Next

        Next

        'Close design alert datafile
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            Call TransOutFile.CloseFile(False)
        End If

    End Sub
    Private Sub AdjHeadsEqual()
    End Sub
    Private Function AvgJctDynPress(ByRef JctIndex As Integer) As Single

        Dim Count As Integer

        Dim PipeIndex As Integer
        Dim PipeAreaAvg As Single
        Dim PipeDensAvg As Single

        ' Plain junctions report zero dynamic pressure.
        If JctObj(JctIndex).JctType = JctTypeEnum.Junction Then
            AvgJctDynPress = 0
            Exit Function
        End If

        Count = 0
        AvgJctDynPress = 0
        PipeAreaAvg = 0
        PipeDensAvg = 0

        For Count = 1 To JctObj(JctIndex).NumberOfPipes

            PipeIndex = JctObj(JctIndex).PipeIndex(Count)
            With PipeObj(PipeIndex)
                If JctObj(JctIndex).PipeIndexSigned(Count) > 0 Then
                    'If flow coming in
                    PipeAreaAvg = PipeAreaAvg + Math.Abs(.OutputFlowPipe / (.rho * .Area(diaChangeEnum.diaSolverReduced)))
                ElseIf JctObj(JctIndex).PipeIndexSigned(Count) < 0 Then
                    'If flow going out
                    PipeAreaAvg = PipeAreaAvg + Math.Abs(.OutputFlowPipe / (.rho * .Area(diaChangeEnum.diaSolverReduced)))
                End If
                PipeDensAvg = PipeDensAvg + .rho

            End With
        Next

        ' Velocity and density are averaged over all NumberOfPipes, including connections with
        ' PipeIndexSigned of zero, which add density but no velocity. Example: mean density 62.4
        ' and mean velocity 10 give 0.5 * 62.4 * 100 = 3120, then * 0.0069444438888889 / 32.17404
        ' ≈ 0.673. A junction with no pipes gives 0/0, so NaN.
        AvgJctDynPress = 0.5 * ((PipeDensAvg / JctObj(JctIndex).NumberOfPipes) * ((PipeAreaAvg / JctObj(JctIndex).NumberOfPipes) ^ 2)) * 0.0069444438888889 / 32.17404
    End Function
    Private Sub CalcFinalDT()

        'Calcs temperature change based on upstream or downstream junction

        Dim PipeIndex As Integer
        Dim StartJct As Integer
        Dim EndJct As Integer


        'Skip zero flow pipes

        ReDim DT_In(MaxPipeIndex)
        ReDim DT_Out(MaxPipeIndex)
        For PipeIndex = 1 To MaxPipeIndex
            Call GetPipeUpDownJcts(PipeIndex, StartJct, EndJct)

            DT_In(PipeIndex) = 0
            DT_Out(PipeIndex) = 0

            ' Zero-flow pipes, and pipes whose start junction has SpecialConditionSolver = 1, keep
            ' both changes at zero.
            If Not PipeObj(PipeIndex).OutputFlowPipe = 0 Then
                If Not JctObj(StartJct).SpecialConditionSolver = 1 Then

                    ' After the nonzero check, this branch needs strictly positive flow. At most
                    ' one of DT_In and DT_Out is set for a pipe. DT_In uses the pipe's station 1
                    ' temperature and DT_Out its station 2 temperature.
                    If (JctObj(StartJct).JctType = JctTypeEnum.DeSuperheater_General _
                                Or JctObj(StartJct).JctType = JctTypeEnum.CombinationJct) _
                                And PipeObj(PipeIndex).OutputFlowPipe >= 0 Then

                        DT_In(PipeIndex) = JctObj(StartJct).OutputTemperatureStag - PipeObj(PipeIndex).OutputTemperatureStag(1)
                    ElseIf JctObj(EndJct).JctType = JctTypeEnum.CombinationJct _
                                    And (PipeObj(PipeIndex).OutputFlowPipe < 0) Then

                        DT_Out(PipeIndex) = JctObj(EndJct).OutputTemperatureStag - PipeObj(PipeIndex).OutputTemperatureStag(2)
                    End If
                End If 'end special condition
            End If  'end nonzero flow
        Next 'number of pipe indexes
    End Sub
    Private Sub GetSlurryPipeIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, ByRef RowPipeIndex() As Integer, ByRef OutType As Integer, ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, ByRef PipeIndex As Integer, ByRef TransValue As Double)
        'Converts a slurry row in the output data to:
        '   the pipe index for the current scenario
        '   the value from the transient output file
        Dim TransientScenarioIndex As Integer
        ' Zero selects TransOutFile below unless a later step changes it.
        TransientScenarioIndex = 0

        ' Index -1 is the setup pass: pipe and file index come from the multi-scenario slurry
        ' table. Any other Index takes the pipe from RowPipeIndex.
        If Index = -1 Then 'Setup output arrays
            'Get trans file index for row
            'Get Slurry Pipe Index
            PipeIndex = MSSlurryOutput(OutputRow)
            ' In the setup pass the file index is taken as stored, without the open checks made
            ' for other Index values.
            TransientScenarioIndex = MSOutputTransFileIndex(MSSlurryOutput.MSOutScenIndex(OutputRow))
        Else 'Output Routine to Get Point
            PipeIndex = RowPipeIndex(OutputRow) 'Get Pipe Index for point
        End If

        'If PipeIndex = 0 then invalid Index or Row Index
        If PipeIndex > 0 Then ' get data once

            If GetDataFromTransientFile Then

                If Index >= 0 Then 'look up transient output file and do safety check
                    ' Fallback order: the current scenario's file if it is open, else TransOutFile
                    ' if it is open (index 0), else -1, which yields the special flag value below.
                    TransientScenarioIndex = GetCurrentScenarioTransOutFileIndex()
                    'Do safety check
                    If TransientScenarioIndex > 0 Then
                        ' The Then branch is empty, so the index is reset only when the file is
                        ' not open.
                        If MSOutputTransFile(TransientScenarioIndex).FileIsOpen Then Else TransientScenarioIndex = 0
                    End If
                    If TransientScenarioIndex = 0 Then
                        If TransOutFile.FileIsOpen Then Else TransientScenarioIndex = -1
                    End If
                End If

                If TransientScenarioIndex = 0 Then
                    TransValue = TransOutFile.GetSingleValue(TransObjTypeEnum.TransObjTypeSlurry, PipeIndex, OutType, 0, TimeStep, "None", True, 0)
                ElseIf TransientScenarioIndex > 0 Then
                    TransValue = MSOutputTransFile(TransientScenarioIndex).GetSingleValue(TransObjTypeEnum.TransObjTypeSlurry, PipeIndex, OutType, 0, TimeStep, "None", True, 0)
                Else
                    TransValue = GetSpecialOutputFlags(3, False) 'Special condition for pipes with large scenario dependency and no transient
                End If
                PipeIndex = 0 'Signal No Pipe for this Scenario
            Else
                'LOOKS LIKE PROGRAM NEVER GETS HERE FOR SLURRY FLOW
                TransValue = 0
                ' Only the setup pass resolves the pipe here. A text-only output row that belongs
                ' to another scenario returns -1.
                If Index = -1 Then
                    PipeIndex = MSSlurryOutput.CurrentScenarioObjIndex(OutputRow)
                    If SlurryOutputParams(OutType).TextOnlyOutput Then
                        If MSSlurryOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then
                            PipeIndex = -1
                        End If
                    End If
                End If
            End If
        Else
            TransValue = GetSpecialOutputFlags(3, False) 'Special condition for pipes with large scenario dependency and no transient
            PipeIndex = 0 'Value is not add to posted message when no output in transient output file
        End If

    End Sub
    ''' <summary>
    ''' First-guess flow for a solver leg, written to NewFlow.
    ''' </summary>
    Private Sub CalcFlow_Fathom(ByRef Leg As Integer, ByRef NewFlow As Double)

        With SolverLegObj(Leg)

            Select Case .LegType
                Case SolverLegObject.legtypeEnum.leg_Dam

                    ' Driving pressure for the leg: the end-to-end stagnation pressure difference
                    ' plus the pump, jet pump, added and hydrostatic terms.
                    Dim Dp As Double = JctObj(.FirstJctIndex).OutputPressureStag - JctObj(.LastJctIndex).OutputPressureStag _
                                     + .PumpDPArray _
                                     + .JetPumpDPArray _
                                     + .AddedTYPressureInLeg _
                                     + .LegDP_Hydro

                    If .FlowLeg < 0 Then Dp = -Dp

                    If .FlowLeg <> 0 Then
                        ' For a dam leg the sign flip above and the product with FlowLeg cancel,
                        ' so the guess always takes the sign of the unflipped Dp. With Dp = 50 and
                        ' RLeg = 2 it is +5 whichever way the leg flows. Change both lines
                        ' together or neither.
                        NewFlow = Math.Sign(Dp * .FlowLeg) * Math.Sqrt(Math.Abs(Dp / .RLeg))
                    Else
                        If .RLeg = 0 Then
                            NewFlow = 0
                        Else
                            NewFlow = Math.Sign(Dp) * Math.Sqrt(Math.Abs(Dp / .RLeg))
                        End If
                    End If

                ' Pump and orifice legs start from zero flow. Other leg types reuse the current
                ' flow.
                Case SolverLegObject.legtypeEnum.leg_Pump, SolverLegObject.legtypeEnum.leg_Orifice
                    NewFlow = 0
                Case Else
                    NewFlow = .FlowLeg 'Use current flow out of valve as initial guess
            End Select

        End With
    End Sub
#End Region

#Region " SOLVER FIELDS "

#End Region

End Module
