' Checks each junction's design alert thresholds against solved results, reports the thresholds
' that are crossed through the message manager, and colours the matching output grid cells. The
' junction routine walks junctions in output-row order, then each junction-type alert set assigned
' to that junction, then each parameter of the set, then each vector element that parameter maps
' to. Steady and waterhammer runs supply a single value per element. Time-series transient runs
' supply both the extreme over the whole time range and the value at the given time step. Messages
' are built only when SetupOutput is True, and grid colouring is skipped in batch mode; Option
' Compare Text makes string comparisons here case-insensitive.
Option Compare Text

Partial Module SolveMod

    '****************************************************************************************
    '*  This module contains functions associated with solving the network solutions
    '****************************************************************************************

    Private Sub DispJctDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        '***********************************************************************************************************
        '*  Dim variables
        '***********************************************************************************************************
        Dim JctNum As Integer
        ' Loop counters: i walks the alert sets assigned to the junction, j walks the parameters
        ' of one set, and k walks either display-order columns or critical-value rows, depending
        ' on the block.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        ' Position of the alert set inside DesignAlertMgr.DesignAlertSet, translated from the set
        ' ID that the junction stores.
        Dim AlertIndex As Integer
        ' First receives an output of GetCalcOutputParamIDFromAlertParam for the current vector
        ' element. In the grid-colouring block it is then reused as the row of this junction in
        ' its type-specific output grid.
        Dim ParamIndex As Integer
        Dim JctParamID As Integer
        Dim VecParamID As Integer
        Dim UpDownStreamIndex As Integer
        Dim VecIndex As Integer
        Dim NumJcts As Integer
        Dim OK As Boolean
        Dim Alert As Boolean         'True if critical steady value found or if critical transient value from earlier time step found
        Dim AltAlert As Boolean      'True if transient value in current time step found
        Dim NewAlert As Boolean      'True if critical transient value found in this time step
        ' Reset to False for every alert parameter. A True value would keep the message from being
        ' passed to MessageManager.addMessage.
        Dim SteadyAlert As Boolean
        ' Reset to False for every alert parameter. Data is loaded and cells are coloured only
        ' while it is False.
        Dim JctDataOutput As Boolean
        Dim AlertYUnits As String
        ' Filled by FindMaxMinLimitInArrayD for the max and min cases respectively. The transient
        ' message shows it in parentheses followed by the time display unit.
        Dim CurrentUpperUnits As String
        Dim CurrentLowerUnits As String
        Dim JctAnalysis As Boolean
        Dim AlertAnalysis As Boolean
        Dim OutputType As MessageMgr.messageTypeEnum
        Dim FormatStr As String
        Dim NumAlertParams As Integer
        Dim VecSize As Integer
        ' Count returned by GetJctOutputVarsTimeRangeSingleJunction. The transient grid loop runs
        ' k from 0 to this count, so each k is a row offset from the junction's first transient
        ' row.
        Dim NumCriticalValues As Integer
        Dim CriticalValueIndex As Integer
        Dim MaxMinFlag As MaxMinEnum
        Dim CriticalValue(1) As Double
        ' Indexed by junction number. It is ReDim'd per junction so that element JctNum exists
        ' before GetJctOutputVars writes into it.
        Dim NetResults() As Double
        Dim CurrentValue As Double
        ' The values the message test reads. For steady and waterhammer runs both equal the
        ' current value. For time-series runs with SetupOutput they hold the extreme found over
        ' the time range.
        Dim CurrentMax As Double
        Dim CurrentMin As Double
        Dim MsgStrings As List(Of String)

        Dim JctUpstreamMsg As String
        Dim JctDownstreamMsg As String
        Dim JctOtherMsg As String

        ' Suffixes are appended directly after the junction number and name, so each carries a
        ' leading space. JctOtherMsg is empty, so elements that are neither upstream nor
        ' downstream get no suffix.
        JctUpstreamMsg = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Upstream")
        JctDownstreamMsg = " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Downstream")
        JctOtherMsg = ""

        '***********************************************************************************************************
        '*  Set flags
        '***********************************************************************************************************

        JctAnalysis = True
        AlertAnalysis = False

        '***********************************************************************************************************
        '*  Create list of Junctions
        '***********************************************************************************************************

        Dim JctOrder(MaxJctIndex) As Integer                'Junction index array
        NumJcts = MaxJctIndex
        Call FillJctArray(ObjSelectEnum.ObjSelectAll, JctOrder, NumJcts)

        '***********************************************************************************************************
        '*  For transient runs, open transient data files as necessary
        '***********************************************************************************************************

        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH _
                    And TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            ' Waterhammer results are read from TransOutFile, which is opened only when the
            ' transient solver reported no errors. If the open fails, control jumps to
            ' ErrorHandler and the sub exits before any junction is checked, which also skips the
            ' close step below.
            TransOutFile.OpenFile()
            If (Not TransOutFile.FileIsOpen) Then GoTo Errorhandler
        End If

        '******************************************************************************************
        '*  Loop thru junctions
        '*
        '*  This loop loads the results vector into the data structure
        '******************************************************************************************

        For JctRow As Integer = 1 To MaxJctIndex

            ' Rows are mapped to junction numbers, so junctions are processed in output-row order.
            ' JctNum is the index used for JctObj and NetResults throughout the body.
            JctNum = JctIndexFromRow(JctRow)

            '******************************************************************************************
            '*  Dimension results vector
            '******************************************************************************************

            If JctObj(JctNum).NumDesignAlerts > 0 Then
                ' Sizing to JctNum guarantees that element JctNum exists, and ReDim clears any
                ' value left by the previous junction. Junctions with no alerts skip this, and the
                ' loop below does not run for them.
                ReDim NetResults(JctNum)
            End If

            '******************************************************************************************
            '*  Loop thru alert index array
            '******************************************************************************************
            For i = 1 To JctObj(JctNum).NumDesignAlerts

                'Get index of this alert
                AlertIndex = DesignAlertMgr.GetDAIndexFromSetID(JctObj(JctNum).DesignAlertIndex(i))

                '******************************************************************************************
                '*  Get alert parameters
                '******************************************************************************************

                If DesignAlertMgr.DesignAlertSet(AlertIndex).DASetObjType = objtypesEnum.objtypeJct Then

                    ' Reached only for alert sets whose object type is junction. Sets of any other
                    ' type attached to this junction are passed over without output.
                    NumAlertParams = DesignAlertMgr.DesignAlertSet(AlertIndex).NumDesignAlertParams
                    For j = 1 To NumAlertParams

                        '******************************************************************************************
                        '*  Initialize alarm parameters
                        '******************************************************************************************

                        JctParamID = 0
                        ' Clearing the IDs and flags for each parameter keeps values from the
                        ' previous parameter out of this parameter's checks.
                        VecParamID = 0
                        OK = False
                        Alert = False


                        '******************************************************************************************
                        '*  Get number of columns to be output; 1 for steady output, up to 3 for transient
                        '******************************************************************************************

                        With DesignAlertMgr.DesignAlertSet(AlertIndex).DesignAlertParam(j)

                            ' MinFlag raises an alert when the value falls below the threshold
                            ' .Value. MaxFlag raises one when the value rises above it.
                            MaxMinFlag = .MinMax
                            JctDataOutput = False
                            SteadyAlert = False

                            ' This call uses vector index 0 and is made only to learn VecSize, the
                            ' number of output values the alert parameter maps to. The loop below
                            ' then asks for each element from 1 up to that size.
                            Call DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeJct, _
                                                                                   .Parameter, 0, MaxMinFlag, _
                                                                                   VecSize, JctParamID, _
                                                                                   UpDownStreamIndex, VecParamID)

                            For VecIndex = 1 To VecSize

                                ' For each element this call fills in the junction output
                                ' parameter ID and UpDownStreamIndex. Index 1 selects the Upstream
                                ' suffix, 2 selects Downstream, and any other value selects no
                                ' suffix.
                                Call DesignAlertMgr.GetCalcOutputParamIDFromAlertParam(objtypesEnum.objtypeJct, _
                                                                                       .Parameter, VecIndex, MaxMinFlag, _
                                                                                       ParamIndex, JctParamID, UpDownStreamIndex, VecParamID)
                                Select Case UpDownStreamIndex
                                    Case 1
                                        FormatStr = JctUpstreamMsg
                                    Case 2
                                        FormatStr = JctDownstreamMsg
                                    Case Else
                                        FormatStr = JctOtherMsg
                                End Select

                                '******************************************************************************************
                                '*  Load output vars
                                '******************************************************************************************

                                If JctParamID <> 0 And Not JctDataOutput Then

                                    '============================================================================================================================
                                    '= Get data for this parameter
                                    '============================================================================================================================
                                    AlertYUnits = .Units

                                    ' Entered only when JctParamID is nonzero. For steady and
                                    ' waterhammer runs a negative ID skips the load, so
                                    ' CurrentValue takes whatever NetResults(JctNum) already holds
                                    ' for this junction.
                                    Select Case FORMMDI.AnalysisType
                                        Case analysisTypeEnum.analysisTypeSteady, analysisTypeEnum.analysisTypeTransientWH

                                            If JctParamID >= 0 Then Call GetJctOutputVars(NetResults, _
                                                                                          JctParamID, AlertYUnits, JctNum)
                                            ' A steady or waterhammer run takes the current value,
                                            ' so the minimum and maximum used by the message test
                                            ' below are that same value.
                                            CurrentValue = NetResults(JctNum)
                                            CurrentMax = CurrentValue
                                            CurrentMin = CurrentValue

                                        Case analysisTypeEnum.analysisTypeTransientXTS

                                            ' Only when output is being set up, the values over
                                            ' the time range are gathered into CriticalValue.
                                            ' FindMaxMinLimitInArrayD then finds the minimum or
                                            ' maximum in the direction of the alert, checked
                                            ' against the threshold .Value. It also returns the
                                            ' matching index and the string later shown beside the
                                            ' time unit.
                                            If SetupOutput Then
                                                Call GetJctOutputVarsTimeRangeSingleJunction(CriticalValue, NumCriticalValues, JctParamID, AlertYUnits, JctNum, True)
                                                Select Case MaxMinFlag
                                                    Case MaxMinEnum.MinFlag
                                                        Call FindMaxMinLimitInArrayD(CriticalValue, NumCriticalValues, 0, MaxMinEnum.FindMin, _
                                                                                     CurrentMin, CriticalValueIndex, 1, CurrentLowerUnits, True, _
                                                                                     .Value)
                                                    Case MaxMinEnum.MaxFlag
                                                        Call FindMaxMinLimitInArrayD(CriticalValue, NumCriticalValues, 0, MaxMinEnum.FindMax, _
                                                                                     CurrentMax, CriticalValueIndex, 1, CurrentUpperUnits, True, _
                                                                                     .Value)
                                                End Select
                                            End If

                                            ' The value at the requested TimeStep is read
                                            ' separately. It drives the Alert state and the output
                                            ' grid colour, while the range extreme found above
                                            ' drives the message.
                                            Call GetJctOutputVars(NetResults, _
                                                                  JctParamID, AlertYUnits, JctNum, True, TimeStep, True)
                                            CurrentValue = NetResults(JctNum)

                                    End Select


                                    '============================================================================================================================
                                    '= Check if in "Alert" state
                                    '============================================================================================================================

                                    Alert = False
                                    ' An alert needs the value to be past the threshold and also
                                    ' above GetSpecialOutputFlags(), so flagged results at or
                                    ' below that value never alert. Example: with MinFlag and
                                    ' threshold 20, a value of 15 alerts; with MaxFlag and
                                    ' threshold 20, the same 15 does not.
                                    Select Case MaxMinFlag
                                        Case MaxMinEnum.MinFlag             'Should be "Alert" if lower than threshold
                                            If CurrentValue < .Value And CurrentValue > GetSpecialOutputFlags() Then
                                                Alert = True
                                            End If

                                        Case MaxMinEnum.MaxFlag             'Should be "Alert" if higher than threshold
                                            If CurrentValue > .Value And CurrentValue > GetSpecialOutputFlags() Then
                                                Alert = True
                                            End If

                                    End Select

                                    '============================================================================================================================
                                    '= Check if "Alert" has been newly entered
                                    '============================================================================================================================

                                    If SetupOutput Then         'Only do this when writing to the output grid and batch output file

                                        ' A fresh list and cleared flags for each vector element
                                        ' keep strings and alert states from one element out of
                                        ' the next element's message.
                                        NewAlert = False
                                        MsgStrings = New List(Of String)
                                        AltAlert = False

                                        Select Case MaxMinFlag

                                            Case MaxMinEnum.MinFlag             'Was (now no longer) "Alert"  if natural output was greater than the threshold
                                                ' Messages hold the output parameter name, the
                                                ' threshold with its display unit when units exist,
                                                ' and the junction number and name with its suffix.
                                                ' Waterhammer runs use the DAJctMinSteady type, and
                                                ' other runs use DAJctMin. Each string has "Avg"
                                                ' stripped by StripAvg.
                                                If CurrentMin < .Value And CurrentMin > GetSpecialOutputFlags() Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            MsgStrings.Add(StripAvg(JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(CStr(.Units)) Then
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value) & " " & GetCustomDisplayUnit(JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            MsgStrings.Add(JctObj(JctNum).NumberAndName() & _
                                                                           FormatStr)
                                                        End If
                                                        OutputType = MessageMgr.messageTypeEnum.DAJctMinSteady
                                                    Else
                                                        If .Parameter >= 0 Then
                                                            MsgStrings.Add(StripAvg(JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(CStr(.Units)) Then
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value) & " " & _
                                                                                        GetCustomDisplayUnit(JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            ' For time-series runs, the time of the extreme is
                                                            ' added in parentheses to the end of the junction
                                                            ' string, with the time display unit from
                                                            ' OutputData.TimeFormat.
                                                            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                                MsgStrings.Add(JctObj(JctNum).NumberAndName() & _
                                                                               FormatStr & _
                                                                               " " & AddParen(CurrentLowerUnits & " " & GetCustomDisplayUnit(unittypesEnum.unitsTIME, OutputData.TimeFormat)))
                                                            Else
                                                                MsgStrings.Add(JctObj(JctNum).NumberAndName() & _
                                                                               FormatStr)
                                                            End If
                                                        End If

                                                        OutputType = MessageMgr.messageTypeEnum.DAJctMin
                                                    End If
                                                    NewAlert = True
                                                End If

                                            Case MaxMinEnum.MaxFlag             'Was (now no longer) "Alert" if output was less than the threshold
                                                ' Same pattern as the minimum case, with the
                                                ' DAJctMaxSteady and DAJctMax types. For time-series
                                                ' runs, however, the time of the extreme becomes a
                                                ' separate fourth string, and AltAlert is set so
                                                ' that addMessage receives True.
                                                If CurrentMax > .Value And CurrentMax > GetSpecialOutputFlags() Then
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                                                        If .Parameter >= 0 Then
                                                            MsgStrings.Add(StripAvg(JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(CStr(.Units)) Then
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value) & " " & _
                                                                                        GetCustomDisplayUnit(JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            MsgStrings.Add(JctObj(JctNum).NumberAndName() & _
                                                                           FormatStr)
                                                        End If

                                                        OutputType = MessageMgr.messageTypeEnum.DAJctMaxSteady

                                                    Else
                                                        If .Parameter >= 0 Then
                                                            MsgStrings.Add(StripAvg(JctOutputParams(.Parameter).OutputCtrlName))
                                                            If UnitsExist(CStr(.Units)) Then
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value) & " " & _
                                                                                        GetCustomDisplayUnit(JctOutputParams(.Parameter).UnitType, .Units)))
                                                            Else
                                                                MsgStrings.Add(StripAvg(ToSTR(.Value)))
                                                            End If
                                                            MsgStrings.Add(JctObj(JctNum).NumberAndName() & _
                                                                           FormatStr)
                                                        End If
                                                        OutputType = MessageMgr.messageTypeEnum.DAJctMax
                                                    End If
                                                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                                        MsgStrings.Add(AddParen(CurrentUpperUnits & " " & GetCustomDisplayUnit(unittypesEnum.unitsTIME, OutputData.TimeFormat)))
                                                        AltAlert = True
                                                    End If
                                                    NewAlert = True

                                                End If
                                        End Select

                                        ' One message is sent per vector element that crossed its
                                        ' threshold. It carries the junction number so the message
                                        ' can refer back to that junction.
                                        If NewAlert And Not SteadyAlert Then

                                            Call MessageManager.addMessage(OutputType, MsgStrings, _
                                                                           JctObj(JctNum).Number, AltAlert)

                                        End If

                                    End If

                                    '============================================================================================================================
                                    '= Set colors in grid
                                    '============================================================================================================================

                                    If Alert And Not JctDataOutput And Not BatchMode Then
                                        ' Colouring follows the time-step Alert state, not the
                                        ' range extreme. The junction must be shown in the output
                                        ' and must have a grid row above 0.
                                        If JctObj(JctNum).ShowInOutput And JctObj(JctNum).OutputGridRow > 0 Then

                                            'Change cell color if parameter is in output grid
                                            If JctParamID >= 0 Then
                                                ' Every display-order column whose parameter ID
                                                ' matches is coloured in grid 0. With reverse
                                                ' colours, the cell gets the alert back colour and
                                                ' is then inverted; otherwise it gets the back
                                                ' colour only.
                                                For k = 1 To OutputData.NumJctParamsUsed
                                                    If OutputData.DisplayOrderJct(k).ParamID = JctParamID Then
                                                        If OutputData.DesignAlertReverseColors Then
                                                            Call SetGridCellColor( _
                                                                FORMOutput.GRDLST_JunctionOutput(0), _
                                                                OutputData.DesignAlertBackColor, _
                                                                JctObj(JctNum).OutputGridRow, _
                                                                OutputData.DisplayOrderJct(k).GridColumn)
                                                            Call SetGridCellColorInvert( _
                                                                FORMOutput.GRDLST_JunctionOutput(0), _
                                                                True, _
                                                                JctObj(JctNum).OutputGridRow, _
                                                                OutputData.DisplayOrderJct(k).GridColumn)
                                                        Else
                                                            Call SetGridCellColor( _
                                                                FORMOutput.GRDLST_JunctionOutput(0), _
                                                                OutputData.DesignAlertBackColor, _
                                                                JctObj(JctNum).OutputGridRow, _
                                                                OutputData.DisplayOrderJct(k).GridColumn)
                                                        End If

                                                        'Change cell color of transient grid also
                                                        Dim JctType As Integer = JctObj(JctNum).JctType
                                                        ' Reused as the row index in the grid for this
                                                        ' junction's type. The search starts at row 1, and
                                                        ' if no row's RowData equals JctNum the index stays
                                                        ' 0, so the colour is applied at row 0.
                                                        ParamIndex = 0
                                                        For m As Integer = 1 To FORMOutput.GRDLST_JunctionOutput(JctType).Rows - 1 'Get row index of JctNum within output grid
                                                            If FORMOutput.GRDLST_JunctionOutput(JctType).RowData(m) = JctNum Then
                                                                ParamIndex = m
                                                                Exit For
                                                            End If
                                                        Next

                                                        If OutputData.DesignAlertReverseColors Then
                                                            Call SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(JctType), OutputData.DesignAlertBackColor, ParamIndex, OutputData.DisplayOrderJct(k).GridColumn)
                                                            Call SetGridCellColorInvert(FORMOutput.GRDLST_JunctionOutput(JctType), True, ParamIndex, OutputData.DisplayOrderJct(k).GridColumn)
                                                        Else
                                                            Call SetGridCellColor(FORMOutput.GRDLST_JunctionOutput(JctType), OutputData.DesignAlertBackColor, ParamIndex, OutputData.DisplayOrderJct(k).GridColumn)
                                                        End If

                                                    End If
                                                Next k
                                            End If      'If JctParamID >= 0 Then...
                                        End If          'If JctObj(JctNum).ShowInOutput And JctObj(JctNum).OutputGridRow > 0 Then...
                                    End If              'If Alert And Not JctDataOutput Then...

                                    '============================================================================================================================
                                    '= If transient, change grid only if alert state is newly reached
                                    '============================================================================================================================

                                    If NewAlert And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                                        ' The transient table is coloured only when a message was
                                        ' just built for this element. The junction also needs a
                                        ' transient start row above 0, and batch mode must be off.
                                        If JctObj(JctNum).ShowInOutput And JctObj(JctNum).OutputTransGridStartRow > 0 And (Not BatchMode) Then

                                            'Change cell color if parameter is in output grid
                                            For k = 0 To NumCriticalValues

                                                'Check all params in array - if any "in range", set the color
                                                OK = False
                                                ' Each time-range value is tested on its own, so
                                                ' only the rows whose value crosses the threshold
                                                ' are coloured. The check against the special flags
                                                ' uses the range extreme rather than the row's own
                                                ' value.
                                                Select Case MaxMinFlag
                                                    Case MaxMinEnum.MinFlag             'Should be "Alert" if lower than threshold
                                                        If CriticalValue(k) < .Value _
                                                            And CurrentMin > GetSpecialOutputFlags() Then OK = True

                                                    Case MaxMinEnum.MaxFlag             'Should be "Alert" if higher than threshold
                                                        If CriticalValue(k) > .Value _
                                                            And CurrentMax > GetSpecialOutputFlags() Then OK = True

                                                End Select

                                                If OK Then
                                                    If JctParamID >= 0 Then
                                                        For m As Integer = 1 To OutputData.NumJctTransParamsUsed
                                                            If OutputData.DisplayOrderJctTrans(m).ParamID = JctParamID Then
                                                                ' Row offset from the junction's first transient
                                                                ' row. For example, a start row of 12 and k = 3 give
                                                                ' row 15, and k = 0 is the start row itself.
                                                                Dim TransJctGridRow As Integer = JctObj(JctNum).OutputTransGridStartRow + k
                                                                If OutputData.DesignAlertReverseColors Then
                                                                    Call SetGridCellColor( _
                                                                        FORMOutput.GRD_JunctionTransient, _
                                                                        OutputData.DesignAlertBackColor, _
                                                                        TransJctGridRow, _
                                                                        OutputData.DisplayOrderJctTrans(m).GridColumn)
                                                                    Call SetGridCellColorInvert( _
                                                                        FORMOutput.GRD_JunctionTransient, _
                                                                        True, _
                                                                        TransJctGridRow, _
                                                                        OutputData.DisplayOrderJctTrans(m).GridColumn)
                                                                Else
                                                                    Call SetGridCellColor( _
                                                                        FORMOutput.GRD_JunctionTransient, _
                                                                        OutputData.DesignAlertBackColor, _
                                                                        TransJctGridRow, _
                                                                        OutputData.DisplayOrderJctTrans(m).GridColumn)
                                                                End If
                                                            End If
                                                        Next m
                                                    End If
                                                End If
                                            Next k

                                        End If
                                    End If
                                End If
                            Next VecIndex

                        End With

                    Next j
                End If
            Next i

        Next JctRow

        '******************************************************************************************
        '*  For transient runs, close data input files
        '******************************************************************************************

        If (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH _
                    And TransientSolverError = SolverErrorEnum.NO_ERRORS) Then
            ' Closes the file under the same condition that opened it, so a run that did not open
            ' it never closes it.
            TransOutFile.CloseFile()
        End If


' Reached both by normal fall-through after the close and by the jump taken when the transient
' file cannot be opened.
ErrorHandler:
        Exit Sub


    End Sub

    ''' <summary>
    ''' Takes the same optional setup flag and time step as the junction routine. Its body is empty,
    ''' so a call returns without any output.
    ''' </summary>
    Private Sub DispForceSetsDesignAlerts(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

    End Sub

End Module
