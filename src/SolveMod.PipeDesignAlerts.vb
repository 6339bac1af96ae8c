' Checks each pipe's computed results against the design alert limits assigned to it, posts a
' message for each crossed limit and highlights the offending cells in the output grids.
' DispPipeDesignAlerts walks pipes in output-row order, then each alert set the pipe uses, then
' each alert in that set, then each output parameter that alert maps to, reading the value for the
' current analysis type before comparing it. Messages are only built when SetupOutput is true,
' while the main and slurry grid colors are applied on every call, and XTS runs also recolor the
' time-history grid. In a waterhammer run with no solver errors, TransOutFile is opened before the
' pipe loop and closed after it. DispWHDesignAlerts hands its work to DesignAlertMgr instead.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CodeBase.ComponentData
Imports CodeBase.Workspace_Mod

Partial Module SolveMod

#Region "Design Alerts Subs"

    ''' <summary>
    ''' TimeStep is forwarded only in the XTS branch, where it picks which stored step
    ''' GetPipeOutputVars reads; steady and waterhammer reads always pass -1, whatever TimeStep
    ''' holds.
    ''' </summary>
    Private Sub DispPipeDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        'SetupOutput is true the first time this routine is called for this output form.  If showing transient history for one time step,
        'this will be false (for multiple executions)
        Dim MinMax As MaxMinEnum
        Dim NumAlerts As Integer
        Dim j As Integer
        Dim FieldMatch As Boolean
        Dim tempstring As String
        Dim i As Integer
        Dim ParamId As Integer
        Dim SaveMinTime As Integer
        Dim SaveMin As Double
        Dim SaveMax As Double
        Dim SaveMinP As Double
        ' Values are indexed by pipe index, but after each fetch only the entry for the current
        ' pipe i is read.
        Dim PipeVal() As Double
        Dim AlertChainOn As Boolean
        Dim TimeStart As Integer
        ' Receives the single pipe's value history in the XTS branch; entries 0 through TimeStart
        ' are later compared one by one against the limit when coloring the transient grid.
        Dim TimeRangeArray(1) As Double
        Dim CrossAlert As Boolean
        Dim MinTimeString As String
        Dim MaxTimeString As String
        Dim AddAlertToMessage As Boolean
        Dim DischargeIntoJunctionWarning As Boolean
        Dim HeadAlertAlreadyAdded As Boolean
        Dim SkipHeadAlert As Boolean
        Dim InletString As String
        Dim OutletString As String
        Dim UnknownString As String
        Dim UnitAbbrev As String
        Dim TransientFilePipeParamType As transFilePipeEnum
        Dim FirstMessagePass As Boolean
        Dim AlertMessageCode As MessageMgr.messageTypeEnum
        ' Filled once before the pipe loop and only passed on to GetSlurryOutputVars together with
        ' NumPipes.
        Dim PipeRowIndices(MaxPipeIndex) As Integer
        Dim NumPipes As Integer
        Dim NumOutParam As Integer
        Dim NumSlurryParam As Integer
        Dim tempRow As Integer

        ' Both labels start with a space so they can be appended straight after the pipe number
        ' and name in a message, giving the pipe text followed by " Inlet" or " Outlet".
        InletString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Inlet", "", "", "", "", "", "")
        OutletString = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Outlet", "", "", "", "", "", "")
        UnknownString = ""
        FirstMessagePass = True
        HeadAlertAlreadyAdded = False

        'Fill the pipe row array 
        NumPipes = MaxPipeIndex
        ' NumPipes starts at MaxPipeIndex and is passed by reference with the row array, so
        ' whatever count FillPipeArray leaves in it is what the slurry fetch later receives.
        FillPipeArray(ObjSelectEnum.ObjSelectAll, PipeRowIndices, NumPipes, False, -1)

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            'This is so that lines in the transient output file have pipe output variables separated by 'tabs'.
            TransOutFile.OpenFile(False, -1, False)
            ' If the file could not be opened, the sub returns before any alert is checked, so
            ' this call adds no messages and colors no cells.
            If TransOutFile.FileIsOpen = False Then
                Exit Sub
            End If
        End If

        ' Pipes are visited by output row and mapped back to their PipeObj index, so messages are
        ' added in row order rather than index order.
        For PipeRow = 1 To MaxPipeIndex
            i = PipeIndexFromRow(PipeRow)
            ' Cleared for every pipe, so a head message on one pipe never suppresses a parameter
            ' 10 message on the next pipe.
            HeadAlertAlreadyAdded = False
            'This has to be added to an array because the parameter passed to GetPipeOutputVars and GetSlurryOutputVars cannot be 'set' at index returned by PipeIndexFromRow because the passed in values must remain untouched
            If PipeObj(i).NumDesignAlerts > 0 Then
                ' ReDim to the upper bound i makes PipeVal(i) a valid slot for the fetch routines
                ' to fill; pipes with no alerts skip this and never read PipeVal.
                ReDim PipeVal(i)
            End If
            For copysetindex = 1 To PipeObj(i).NumDesignAlerts
                ' The pipe stores alert set IDs, which have to be translated into a position in
                ' DesignAlertSet before the set's parameters can be read.
                Dim daindex As Integer = DesignAlertMgr.GetDAIndexFromSetID(PipeObj(i).get_DesignAlertSetID(copysetindex))
                NumAlerts = DesignAlertMgr.DesignAlertSet(daindex).NumDesignAlertParams
                For j = 1 To NumAlerts
                    ParamId = 0
                    TransientFilePipeParamType = 0
                    FieldMatch = False
                    AlertChainOn = False
                    Dim alertitem As DesignAlert = DesignAlertMgr.DesignAlertSet(daindex).DesignAlertParam(j)
                    MinMax = CType(alertitem.MinMax, MaxMinEnum)
                    ' This flag and SkipHeadAlert are reset per alert, not per output parameter,
                    ' so once set they stay set for the remaining passes of the l loop for the
                    ' same alert.
                    DischargeIntoJunctionWarning = False
                    SkipHeadAlert = False

                    ' The call with index 0 only obtains NumOutParam, the number of output
                    ' parameters the alert maps to; each loop pass calls again with l to get that
                    ' output's ParamId and NumSlurryParam. A count of 0 means nothing is checked
                    ' for this alert.
                    DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypePipeOutput, alertitem.Parameter, 0, MinMax, NumOutParam, ParamId, NumSlurryParam, TransientFilePipeParamType)

                    For l = 1 To NumOutParam
                        DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypePipeOutput, alertitem.Parameter, l, MinMax, NumOutParam, ParamId, NumSlurryParam, TransientFilePipeParamType)
                        Select Case alertitem.Parameter
                            Case 10
                                ' HeadAlertAlreadyAdded is set once a message goes out for ParamId
                                ' 8 or 9 and is cleared when the next pipe starts. From then on, the
                                ' third output of parameter 10 sends no message for any later alert
                                ' on the same pipe. SkipHeadAlert only blocks the message;
                                ' cell coloring below still happens.
                                If HeadAlertAlreadyAdded And l = 3 Then
                                    'This only represents the H70 parameter now, and for flow it is the Q70
                                    SkipHeadAlert = True
                                End If
                            Case 151
                                ' Parameter 151 is evaluated only when the downstream junction is
                                ' a crossing; for any other junction type the flag skips the
                                ' fetch, the message and all coloring for this alert.
                                If Not JctObj(PipeObj(i).DownstreamJctIndex).JctType = JctTypeEnum.JctTypeCrossing Then
                                    DischargeIntoJunctionWarning = True
                                End If
                        End Select

                        ' NumSlurryParam decides which end label follows the pipe name in the
                        ' message: 1 gives the inlet label, 2 the outlet label and any other value
                        ' adds nothing.
                        Select Case NumSlurryParam
                            Case 1
                                tempstring = InletString
                            Case 2
                                tempstring = OutletString
                            Case Else
                                tempstring = UnknownString 'HGL
                        End Select

                        ' A ParamId of 0 skips the whole check; otherwise its sign picks the data
                        ' source, positive for pipe output and negative for slurry output looked
                        ' up by its absolute value.
                        If ParamId <> 0 And Not DischargeIntoJunctionWarning Then
                            'If paramID is zero, then this parameter does not apply - change 1/30/09
                            UnitAbbrev = alertitem.Units
                            Select Case FORMMDI.AnalysisType()
                                Case analysisTypeEnum.analysisTypeSteady, analysisTypeEnum.analysisTypeTransientWH
                                    If ParamId >= 0 Then
                                        GetPipeOutputVars(PipeVal, ParamId, UnitAbbrev, i, False, True, -1, False, 3)
                                        ' A steady or waterhammer run takes the current value, so
                                        ' the current value, the minimum and the maximum are all
                                        ' the same. Example: a value of 120 against a max limit of
                                        ' 100 both adds a message and colors the cell.
                                        SaveMin = PipeVal(i)
                                        SaveMax = SaveMin
                                        SaveMinP = SaveMin
                                    Else
                                        ' Slurry results are read with the absolute ParamId cast
                                        ' to SlurryOutputEnum; ParamId -4, for example, reads
                                        ' slurry output 4. This call also needs the row array
                                        ' filled at the start.
                                        GetSlurryOutputVars(NumPipes, PipeRowIndices, PipeVal, CType(Math.Abs(ParamId), SlurryOutputEnum), UnitAbbrev, i, True, -1, False)
                                        SaveMin = PipeVal(i)
                                        SaveMax = SaveMin
                                        SaveMinP = SaveMin
                                    End If

                                Case analysisTypeEnum.analysisTypeTransientXTS
                                    'XTS
                                    If SetupOutput Then
                                        ' Only on the setup call is the pipe's whole time history
                                        ' read and searched. The min case passes 0 and writes the
                                        ' extreme to SaveMinP, the max case passes 1 and writes it
                                        ' to SaveMax, and the time of that extreme goes to
                                        ' MinTimeString or MaxTimeString for the message text.
                                        GetPipeOutputVarsTimeRangeSinglePipe(TimeRangeArray, TimeStart, ParamId, UnitAbbrev, i, False, True)
                                        Select Case MinMax
                                            Case MaxMinEnum.MinFlag
                                                FindMaxMinLimitInArrayD(TimeRangeArray, TimeStart, 0, 0, SaveMinP, SaveMinTime, 1, MinTimeString, True, alertitem.Value)
                                            Case MaxMinEnum.MaxFlag
                                                FindMaxMinLimitInArrayD(TimeRangeArray, TimeStart, 0, 1, SaveMax, SaveMinTime, 1, MaxTimeString, True, alertitem.Value)
                                        End Select
                                    End If
                                    ' Runs on every XTS call and puts the value at TimeStep into
                                    ' SaveMin, which drives coloring of the main pipe grid;
                                    ' SaveMax and SaveMinP are not touched here.
                                    GetPipeOutputVars(PipeVal, ParamId, UnitAbbrev, i, False, True, TimeStep, True, 3)
                                    SaveMin = PipeVal(i)
                            End Select

                            ' Despite its name this flag only decides main and slurry grid
                            ' coloring; messages depend on CrossAlert below. Both tests are
                            ' strict, so with a min limit of 5 a value of 5 raises nothing while
                            ' 4.9 does, provided it is also above the GetSpecialOutputFlags(0,
                            ' True) result.
                            AddAlertToMessage = False
                            Select Case MinMax
                                Case MaxMinEnum.MinFlag
                                    ' Values at or below the GetSpecialOutputFlags(0, True) result
                                    ' never count as crossing a limit, for min and max alerts
                                    ' alike.
                                    If SaveMin < alertitem.Value And SaveMin > GetSpecialOutputFlags(0, True) Then
                                        AddAlertToMessage = True
                                    End If
                                Case MaxMinEnum.MaxFlag
                                    If SaveMin > alertitem.Value And SaveMin > GetSpecialOutputFlags(0, True) Then
                                        AddAlertToMessage = True
                                    End If
                            End Select

                            ' Messages are built only on the setup call. In XTS they test SaveMinP
                            ' or SaveMax, the extreme over the time range, so a limit crossed at
                            ' any time gives a message even when the value at TimeStep does not
                            ' cross it.
                            If SetupOutput Then
                                CrossAlert = False 'This is a flag to see if the alert is 'crossed'
                                ' Entries are added in a fixed order: parameter name, limit value
                                ' with its display unit when units exist, pipe number and name
                                ' with the end label, and in XTS the bracketed time of the
                                ' extreme.
                                Dim alertliststrings As New List(Of String)
                                Dim addedattimealert As Boolean = False
                                Select Case MinMax
                                    Case MaxMinEnum.MinFlag
                                        If SaveMinP < alertitem.Value And SaveMinP > GetSpecialOutputFlags(0, True) Then
                                            ' A waterhammer run gets the Steady message codes
                                            ' while every other analysis type gets the plain
                                            ' codes; the string list itself is built the same way
                                            ' in both branches.
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                'Transient watershed
                                                If alertitem.Parameter >= 0 Or SlurryMode() = slurrymodeEnum.slurrymodeNone Then
                                                    'For Transient Watershed add alerts for only 'transient file parameters
                                                    alertliststrings.Add(StripAvg(PipeOutputParams(alertitem.Parameter).OutputCtrlName))
                                                    ' The limit is shown with a display unit only when
                                                    ' the alert has units; otherwise just the formatted
                                                    ' number is added.
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(alertitem.Parameter).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                Else
                                                    alertliststrings.Add(StripAvg(SlurryOutputParams(Math.Abs(alertitem.Parameter)).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(alertitem.Parameter)).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                End If
                                                AlertMessageCode = MessageMgr.messageTypeEnum.DAPipeMinSteady
                                            Else
                                                'All other analysis types
                                                If alertitem.Parameter >= 0 Or SlurryMode() = slurrymodeEnum.slurrymodeNone Then
                                                    alertliststrings.Add(StripAvg(PipeOutputParams(alertitem.Parameter).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(alertitem.Parameter).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                Else
                                                    alertliststrings.Add(StripAvg(SlurryOutputParams(Math.Abs(alertitem.Parameter)).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(alertitem.Parameter)).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                End If
                                                AlertMessageCode = MessageMgr.messageTypeEnum.DAPipeMin
                                            End If
                                            ' The time string is appended only in XTS runs, and
                                            ' addedattimealert records that it was, for addMessage
                                            ' to receive.
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                alertliststrings.Add(AddParen(MinTimeString & " " & GetCustomDisplayUnit(UnitTypeEnum.unitsTIME, OutputData.TimeFormat), False))
                                                addedattimealert = True
                                            End If
                                            CrossAlert = True
                                        End If
                                    Case MaxMinEnum.MaxFlag
                                        ' Mirrors the min case with the comparison reversed and
                                        ' SaveMax as the tested value; for a max limit of 100, a
                                        ' peak of 100 adds nothing and a peak of 100.1 adds a
                                        ' message.
                                        If SaveMax > alertitem.Value And SaveMax > GetSpecialOutputFlags(0, True) Then
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                If alertitem.Parameter >= 0 Or SlurryMode() = slurrymodeEnum.slurrymodeNone Then
                                                    alertliststrings.Add(StripAvg(PipeOutputParams(alertitem.Parameter).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(alertitem.Parameter).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                Else
                                                    alertliststrings.Add(StripAvg(SlurryOutputParams(Math.Abs(alertitem.Parameter)).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(alertitem.Parameter)).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                End If
                                                AlertMessageCode = MessageMgr.messageTypeEnum.DAPipeMaxSteady
                                            Else
                                                If alertitem.Parameter >= 0 Or SlurryMode() = slurrymodeEnum.slurrymodeNone Then
                                                    alertliststrings.Add(StripAvg(PipeOutputParams(alertitem.Parameter).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(PipeOutputParams(alertitem.Parameter).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                Else
                                                    alertliststrings.Add(StripAvg(SlurryOutputParams(Math.Abs(alertitem.Parameter)).OutputCtrlName))
                                                    If UnitsExist(alertitem.Units) Then
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value) & " " & GetCustomDisplayUnit(SlurryOutputParams(Math.Abs(alertitem.Parameter)).UnitType, alertitem.Units)))
                                                    Else
                                                        alertliststrings.Add(StripAvg(ToSTR(alertitem.Value)))
                                                    End If
                                                    alertliststrings.Add(PipeObj(i).NumberAndName(False, 1, True) & tempstring)
                                                End If
                                                AlertMessageCode = MessageMgr.messageTypeEnum.DAPipeMax
                                            End If
                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                alertliststrings.Add(AddParen(MaxTimeString & " " & GetCustomDisplayUnit(UnitTypeEnum.unitsTIME, OutputData.TimeFormat), False))
                                                addedattimealert = True
                                            End If
                                            CrossAlert = True
                                        End If
                                End Select

                                If CrossAlert And Not SkipHeadAlert Then
                                    ' The pipe's Number is passed alongside the strings so the
                                    ' message is tied to this pipe, and the time flag tells
                                    ' addMessage whether the list carries a trailing time entry.
                                    MessageManager.addMessage(AlertMessageCode, alertliststrings, PipeObj(i).Number, addedattimealert)
                                    If (ParamId = 8) Or (ParamId = 9) Then
                                        HeadAlertAlreadyAdded = True
                                    End If
                                End If
                            End If

                            ' Coloring is skipped entirely in BatchMode, and it uses
                            ' AddAlertToMessage, so in XTS it reflects the value at TimeStep
                            ' rather than the extreme that drove the message.
                            If AddAlertToMessage And Not DischargeIntoJunctionWarning And Not BatchMode Then
                                ' Only pipes that are shown and already have a grid row are
                                ' colored; a row of 0 or less means the pipe has no row to paint.
                                If (PipeObj(i).ShowInOutput And (PipeObj(i).OutputGridRow > 0)) Then
                                    If ParamId >= 0 Then
                                        For k = 1 To OutputData.NumPipeParamsUsed
                                            ' Every display column whose ParamID matches is
                                            ' painted; with reversed colors the back color is set
                                            ' first and then inverted.
                                            If OutputData.DisplayOrderPipe(k).ParamID = ParamId Then
                                                If OutputData.DesignAlertReverseColors Then
                                                    SetGridCellColor(FORMOutput.GRD_PipeOutput, OutputData.DesignAlertBackColor, PipeObj(i).OutputGridRow, OutputData.DisplayOrderPipe(k).GridColumn)
                                                    SetGridCellColorInvert(FORMOutput.GRD_PipeOutput, True, PipeObj(i).OutputGridRow, OutputData.DisplayOrderPipe(k).GridColumn)
                                                Else
                                                    SetGridCellColor(FORMOutput.GRD_PipeOutput, OutputData.DesignAlertBackColor, PipeObj(i).OutputGridRow, OutputData.DisplayOrderPipe(k).GridColumn)
                                                End If
                                            End If
                                        Next k
                                    Else
                                        For k = 1 To OutputData.NumSlurryParamsUsed
                                            If OutputData.DisplayOrderSlurry(k).ParamID = Math.Abs(ParamId) Then
                                                ' Slurry rows are looked up for the current scenario
                                                ' instead of using OutputGridRow, which belongs to
                                                ' the main pipe grid.
                                                tempRow = GetOutputRowForObjIndex(objtypesEnum.objtypeSlurryOutput, i, ScenarioMgr.CurrentNumber)
                                                If OutputData.DesignAlertReverseColors Then
                                                    SetGridCellColor(FORMOutput.GRD_PipeSlurry, OutputData.DesignAlertBackColor, tempRow, OutputData.DisplayOrderSlurry(k).GridColumn)
                                                    SetGridCellColorInvert(FORMOutput.GRD_PipeSlurry, True, tempRow, OutputData.DisplayOrderSlurry(k).GridColumn)
                                                Else
                                                    SetGridCellColor(FORMOutput.GRD_PipeSlurry, OutputData.DesignAlertBackColor, tempRow, OutputData.DisplayOrderSlurry(k).GridColumn)
                                                End If
                                            End If
                                        Next k
                                    End If
                                End If
                            End If

                            'Color transient cells
                            If CrossAlert And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                ' Transient cells are painted only when this alert's setup pass
                                ' found a crossing; step k maps to row OutputTransGridStartRow
                                ' plus k, so with a start row of 12, step 3 paints row 15.
                                If PipeObj(i).ShowInOutput And PipeObj(i).OutputTransGridStartRow > 0 And Not BatchMode Then
                                    'This code executes when showing the time history for one particular timestep (see subroutine GetPipeGridRowsForOneTimeRange()
                                    For k = 0 To TimeStart
                                        ' Reused per step, so after this loop CrossAlert holds the
                                        ' result for step TimeStart only.
                                        CrossAlert = False
                                        Select Case MinMax
                                            Case MaxMinEnum.MinFlag
                                                ' Each stored step value is compared with the limit,
                                                ' but the special-flag test uses the extreme
                                                ' SaveMinP or SaveMax, not the step value.
                                                If TimeRangeArray(k) < alertitem.Value And SaveMinP > GetSpecialOutputFlags(0, True) Then
                                                    CrossAlert = True
                                                End If
                                            Case MaxMinEnum.MaxFlag
                                                If TimeRangeArray(k) > alertitem.Value And SaveMax > GetSpecialOutputFlags(0, True) Then
                                                    CrossAlert = True
                                                End If
                                        End Select
                                        If CrossAlert Then
                                            'Each time this constraint is crossed, all transient values are red and/or reversed colored
                                            If ParamId >= 0 Then
                                                ' Only pipe parameters, those with ParamId of 0 or
                                                ' more, are painted in the transient grid; slurry
                                                ' parameters get no transient coloring here.
                                                For m = 1 To OutputData.NumPipeTransParamsUsed
                                                    If OutputData.DisplayOrderPipeTrans(m).ParamID = ParamId Then
                                                        tempRow = PipeObj(i).OutputTransGridStartRow + k
                                                        If OutputData.DesignAlertReverseColors Then
                                                            SetGridCellColor(FORMOutput.GRD_TransientPipeOutput, OutputData.DesignAlertBackColor, tempRow, OutputData.DisplayOrderPipeTrans(m).GridColumn)
                                                            SetGridCellColorInvert(FORMOutput.GRD_TransientPipeOutput, True, tempRow, OutputData.DisplayOrderPipeTrans(m).GridColumn)
                                                        Else
                                                            SetGridCellColor(FORMOutput.GRD_TransientPipeOutput, OutputData.DesignAlertBackColor, tempRow, OutputData.DisplayOrderPipeTrans(m).GridColumn)
                                                        End If
                                                    End If
                                                Next m
                                            End If
                                        End If 'End of check crossalert == TRUE
                                    Next k
                                End If
                            End If

                        End If 'ParamID
                    Next l
                    ' Drops the reference to the current alert before the next one is fetched from
                    ' the set.
                    alertitem = Nothing
                Next j
            Next copysetindex
        Next PipeRow

        ' Uses the same test as the open above, so the file is closed only in the case where it
        ' was opened.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH And TransientSolverError = SolverErrorEnum.NO_ERRORS Then
            'file is closed here so that a solution error or other error during run will leave an unterminated file and indicate to user that the file is unusable.
            'The unterminated tag at the bottom of the file is only on the second line of the dummy first column
            TransOutFile.CloseFile(False)
        End If
    End Sub

    ''' <summary>
    ''' Pipe loop and grid coloring are not used here; the alert hits are passed to the message
    ''' manager by DesignAlertMgr itself.
    ''' </summary>
    Friend Sub DispWHDesignAlerts()
        'Check design alerts for watershed
        DesignAlertMgr.AddDAHitsToMessageManager()
    End Sub

#End Region

End Module
