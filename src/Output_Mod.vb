' Supplies the output side of the program with warning-level labels, clears and looks up
' output-parameter selections per object type, maps a requested time to a stored transient time
' step, and picks output file names that no scenario already uses. The parameter lookups share the
' module-level OutputData display-order arrays and their used counts. GetOutputUnitsForType calls
' GetOutputParameterOrder to find a parameter's position before reading its units. File naming
' builds candidates from the project name stub plus a counter and checks each one against every
' scenario's stored names. OutputFileNameDifferentFromInput and OutputFileNameWithoutExtension
' decide whether an existing output name can be reused. Option Compare Text makes every = and <>
' string comparison here case-insensitive, so file names that differ only in case count as equal.
Option Compare Text

Partial Module Output_Mod


#Region "PUBLIC DECLARATIONS"

	''' <summary>
	''' Returns the display label for a warning level; any value outside the eight listed members
	''' yields "Unknown Warning Level" rather than an empty string.
	''' </summary>
	Friend Function GetWarningLevelText(ByVal WarningLevel As warninglevelEnum) As String
        Select Case WarningLevel
            Case warninglevelEnum.warninglevelNone
                GetWarningLevelText = "None"
            Case warninglevelEnum.warninglevelInfo
                GetWarningLevelText = "Information"
            Case warninglevelEnum.warninglevelCaution
                GetWarningLevelText = "Caution"
            Case warninglevelEnum.warninglevelRecommendation
                GetWarningLevelText = "Recommendation"
            Case warninglevelEnum.warninglevelWarning
                GetWarningLevelText = "Warning"
            Case warninglevelEnum.warninglevelCritical
                GetWarningLevelText = "Critical"
            Case warninglevelEnum.warninglevelError
                GetWarningLevelText = "Error"
            Case warninglevelEnum.warninglevelDesignAlert
                GetWarningLevelText = "Design Alert"
            Case Else
                GetWarningLevelText = "Unknown Warning Level"
        End Select

    End Function


	''' <summary>
	''' Resets the Selected flag on each slot of the output-parameter array that matches ObjType, so
	''' a new selection can start from nothing. Each loop runs from 1 to a fixed count for that
	''' type, for example 174 for pipe tables and 16 for tank and force tables. Index 0 is never
	''' touched, and each array must hold at least that many elements. ObjType is passed ByRef but
	''' is only read.
	''' </summary>
	Friend Sub ClearOutParamSelected(ByRef ObjType As objtypesEnum)

		Dim I As Integer

		' SET ALL PARAMS TO FALSE AS NOT SELECTED

        Select Case ObjType

            Case objtypesEnum.objtypePipe
                For I = 1 To 174
                    PipeOutputParams(I).Selected = False
                Next I

            Case objtypesEnum.objtypePipeTransient
                For I = 1 To 174
                    PipeTransOutputParams(I).Selected = False
                Next I

            Case objtypesEnum.objtypePipeHTOutput
                For I = 1 To 30
                    PipeHTOutputParams(I).Selected = False
                Next I

            Case objtypesEnum.objtypePipeOptOutput
                For I = 1 To 19
                    PipeOptOutputParams(I).Selected = False
                Next I

            Case objtypesEnum.objtypeJct
                For I = 1 To 66
                    JctOutputParams(I).Selected = False
                Next I

            Case objtypesEnum.objtypeJctTransient
                For I = 1 To 66
                    JctTransOutputParams(I).Selected = False
                Next I

            Case objtypesEnum.objtypePumpSummary
                For I = 1 To 47
                    PumpSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypePumpTransient
                For I = 1 To 47
                    PumpTransSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeValveSummary
                For I = 1 To 25
                    ValveSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeValveTransient
                For I = 1 To 25
                    ValveTransSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeHexSummary
                For I = 1 To 22
                    HexSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeHexTransient
                For I = 1 To 22
                    HexTransSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeTankSummary
                For I = 1 To 16
                    TankSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeTankTransient
                For I = 1 To 16
                    TankTransSumOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeSlurryOutput
                For I = 1 To 52
                    SlurryOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeSlurryTransient
                For I = 1 To 52
                    SlurryTransOutputParams(I).Selected = False
                Next

            Case objtypesEnum.objtypeForceSet
                For I = 1 To 16
                    ForceSumOutputParams(I).Selected = False
                Next

            ' Types with no selection array here, such as cost report or internal pipe output,
            ' change nothing and are only logged.
            Case Else
                Call WriteLog()
        End Select

	End Sub

    ''' <summary>
    ''' Finds which LocalDisplay entry is shown in grid column CheckColumn by scanning positions 1
    ''' through NumParamsUsed and returning the first match, or 0 when no entry uses that column.
    ''' For example, if entries 1 to 3 have GridColumn 4, 2 and 7 and CheckColumn is 2, the result
    ''' is 2.
    ''' </summary>
    Friend Function GetDisplayIndexFromColumn(ByRef NumParamsUsed As Integer, ByRef LocalDisplay() As OutputDisplayStruct, ByRef CheckColumn As Integer) As Integer

        ' In EXE_Mode a runtime error, such as NumParamsUsed going past the array bound, skips to
        ' the next statement instead of propagating, so the function still returns the match found
        ' so far or 0.
        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer
        Dim I As Integer

        Index = 0

        For I = 1 To NumParamsUsed
            If LocalDisplay(I).GridColumn = CheckColumn Then
                Index = I
                Exit For
            End If
        Next I

        GetDisplayIndexFromColumn = Index

    End Function

	Friend Function GetNearestTimeStep(ByRef Time As Single, Optional ByRef GetActualSimulationTime As Boolean = False) As Integer

        '**************************************************************************************************
        ' THIS ROUTINE GETS THE NEAREST RESULT TIME STEP TO A SPECIFIED TIME. 
        ' Note: The times of the simulation may not match exactly with the output frequency of the 
        ' time step files. Therefore, this function find the nearest time step in the time step files.
        ' TIMES ARE IN seconds.
        '
        ' NOTE: a Time.AUX and a Time.BIN file may both exist if both transient summary and as
        ' well as time series results were chosen. !!!!!
        '*********************************************************************************************

        Dim TestTimeStepIndex As Integer
        Dim TimeSeriesIndex As Integer

        With TransientControl

            ' A zero step size would make the divisions below meaningless, so the first step,
            ' index 0, is returned at once.
            If .TimeStepSeconds = 0 Then
                GetNearestTimeStep = 0
                Exit Function
            End If

            ' For transient summary only, every time step saved.
            If .Frequency = 1 Or GetActualSimulationTime Then

                ' The time elapsed since the transient start is divided by the step size and
                ' passed through NearLong to get a step index. The index is then capped at
                ' TotalTimeSteps, so a time past the end maps to the last step.
                TestTimeStepIndex = NearLong((Time - .StartTimeSeconds) / .TimeStepSeconds, True)

                If TestTimeStepIndex > .TotalTimeSteps Then TestTimeStepIndex = .TotalTimeSteps

            Else
                ' TIME SERIES only stores results at specified frequency.

                TestTimeStepIndex = NearLong((Time - .StartTimeSeconds) / .TimeStepSeconds, True)
                ' Converting to a count of saved records and back puts the index on a multiple of
                ' Frequency, because only those steps are stored in the time series file.
                TimeSeriesIndex = NearLong(TestTimeStepIndex / .Frequency, True)
                TestTimeStepIndex = TimeSeriesIndex * .Frequency

                ' If snapping pushed the index past the last step, one Frequency interval is taken
                ' off. For example, with TotalTimeSteps 100 and Frequency 30, a snapped 120
                ' becomes 90, the last stored multiple within range.
                If TestTimeStepIndex > .TotalTimeSteps Then TestTimeStepIndex = TestTimeStepIndex - .Frequency

            End If

        End With

        ' A time before StartTimeSeconds gives a negative index; clamping it to 0 returns the
        ' first step on both paths.
        If TestTimeStepIndex < 0 Then TestTimeStepIndex = 0

        GetNearestTimeStep = TestTimeStepIndex

    End Function

    ''' <summary>
    ''' Builds a transient output name from the project name stub, then "_F", a counter and ".OUT".
    ''' It returns the first candidate, for counter 1 to 10000, that no scenario already uses as its
    ''' TransientOutputFileName.
    ''' </summary>
    Friend Function GetAvailableTransientOutputFilename() As String

        Dim InFileName As String
        Dim Index As Integer
        Dim FileNameSTR As String
        Dim FileStub As String
        Dim ExistingNames As List(Of String)
        Dim UseName As Boolean

        InFileName = ProjectName
        FileStub = FileNameWithoutExtension(InFileName)

        ' Get existing file names
        ExistingNames = New List(Of String)

        ' Scenario names are collected once, from 1 to NumScenarios, so each candidate check below
        ' is a single list lookup.
        For Index = 1 To ScenarioMgr.NumScenarios
            ' Stored names and candidates both go through ToUpperAFT because List.Contains uses
            ' default string equality, which Option Compare Text does not make case-insensitive.
            ExistingNames.Add(ToUpperAFT(ScenarioMgr.Scenario(Index).TransientOutputFileName))
        Next

        ' Counters are tried in rising order, so the lowest free number wins: if scenarios hold
        ' the names for counters 1 and 2, the name for counter 3 is returned.
        For Index = 1 To 10000

            FileNameSTR = FileStub & "_F" & ToSTR(Index) & ".OUT"

            UseName = Not ExistingNames.Contains(ToUpperAFT(FileNameSTR))

            If UseName Then
                GetAvailableTransientOutputFilename = FileNameSTR
                Exit For
            End If

        Next Index

        ' A For loop that ends without Exit For leaves Index at 10001, which means every candidate
        ' was taken; the function then logs and returns Nothing.
        If Index = 10001 Then
            Call WriteLog()
        End If

    End Function

    ''' <summary>
    ''' Returns a scenario output name ending in "." &amp; Extension. It first tries to reuse the
    ''' active scenario's transient output name. Otherwise it uses the project stub followed by "_"
    ''' and the lowest counter not already used as any scenario's ScenarioOutputFileName.
    ''' </summary>
    Friend Function GetAvailableOutputFilename(ByRef Extension As String) As String

        ' PURPOSE: Get filename stub with new number; i.e., increment last number in file name

        Dim InFileName As String 'ProjectFileName
        Dim Index As Integer
        Dim ScenarioIndex As Integer
        Dim FileNameSTR As String
        Dim FileStub As String
        Dim UseName As Boolean

        ' Reuse is considered only when the active scenario has a transient output name and that
        ' name, with its extension and last "_" suffix removed, matches the project stub.
        If Not EmptyString(ScenarioMgr.ActiveScenario.TransientOutputFileName) Then
            ' Still use imput output name if it is only because the output name was automatically created.
            If OutputFileNameDifferentFromInput(ScenarioMgr.ActiveScenario.TransientOutputFileName) = False Then
                ' The stub kept here still carries its "_" suffix, and it is reused only if no
                ' scenario's ScenarioOutputFileName equals it, ignoring case. For example, with
                ' project stub Pipe, the transient name Pipe_2.out gives stub Pipe_2, which is
                ' returned as Pipe_2.txt when free.
                FileStub = FileNameWithoutExtension(ScenarioMgr.ActiveScenario.TransientOutputFileName)
                UseName = False
                For Index = 1 To ScenarioMgr.NumScenarios
                    If FileStub = ScenarioMgr.Scenario(Index).ScenarioOutputFileName Then
                        UseName = True
                        Exit For
                    End If
                Next Index
                If UseName = False Then
                    GetAvailableOutputFilename = FileStub & "." & Extension
                    Exit Function
                End If
            End If
        End If

        InFileName = ProjectName
        FileStub = FileNameWithoutExtension(InFileName)

        ' Candidates are compared with ScenarioOutputFileName without an extension; Extension is
        ' appended only to the name that is returned.
        For Index = 1 To 10000

            FileNameSTR = FileStub & "_" & ToSTR(Index)

            UseName = False
            For ScenarioIndex = 1 To ScenarioMgr.NumScenarios
                If FileNameSTR = ScenarioMgr.Scenario(ScenarioIndex).ScenarioOutputFileName Then
                    UseName = True
                    Exit For
                End If
            Next ScenarioIndex

            If UseName = False Then
                GetAvailableOutputFilename = FileNameSTR & "." & Extension
                Exit For
            End If

        Next Index

        ' Index goes past 10000 only when every counter was taken; the result is then Nothing,
        ' which GetAvailableSizingDebugFileName checks for.
        If Index > 10000 Then
            Call WriteLog()
        End If

    End Function

    ''' <summary>
    ''' Produces the sizing debug file name by putting "siz_aft_" in front of the next available
    ''' .txt output name, so Pipe_1.txt becomes siz_aft_Pipe_1.txt. When no automated sizing is in
    ''' use, the function falls through and returns Nothing.
    ''' </summary>
    Friend Function GetAvailableSizingDebugFileName() As String

        If IsAutomatedSizingUsedAny() Then

            Dim Name0 As String
            Dim Name1 As String = "txt"
            Name0 = GetAvailableOutputFilename(Name1)

            Dim Name As String = ""

            ' Nothing comes back when GetAvailableOutputFilename found no free name; that case and
            ' an empty result both fall back to the fixed name siz_aft.txt.
            If Name0 Is Nothing Then
                Return "siz_aft.txt"
            ElseIf Name0.Length > 0 Then
                Name = Name & "siz_aft_" & Name0
                Return Name
            Else
                Return "siz_aft.txt"
            End If

        End If


    End Function

    ''' <summary>
    ''' Returns a parameter's OutputDisplayUnits by first finding its position in the matching
    ''' OutputData display-order list through GetOutputParameterOrder. The result stays "None" when
    ''' the parameter is not in the list, which gives position 0, or when the type has no case here.
    ''' </summary>
    Friend Function GetOutputUnitsForType(ByRef ObjType As objtypesEnum, ByRef CheckParamID As Integer) As String

        Dim ParamIndex As Integer

        GetOutputUnitsForType = "None"

        Select Case ObjType

            Case objtypesEnum.objtypePipe
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePipe, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipe(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypePipeTransient
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePipeTransient, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeTrans(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeJct
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeJct, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderJct(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeJctTransient
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeJctTransient, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderJctTrans(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypePumpSummary
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePumpSummary, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPumpSum(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypePumpTransient
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePumpTransient, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPumpTrans(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeValveSummary
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeValveSummary, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderValveSum(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeValveTransient
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeValveTransient, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderValveTrans(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeHexSummary
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeHexSummary, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderHexSum(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeHexTransient
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeHexTransient, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderHexTrans(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeTankSummary
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeTankSummary, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderTankSum(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeTankTransient
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeTankTransient, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderTankTrans(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypePipeOptOutput
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePipeOptOutput, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeOpt(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypePipeHTOutput
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePipeHTOutput, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeHT(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeCostReport
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeCostReport, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderCostReport(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypePipeInternal
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypePipeInternal, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderPipeInternal(ParamIndex).OutputDisplayUnits

            Case objtypesEnum.objtypeForceSet
                ParamIndex = GetOutputParameterOrder(objtypesEnum.objtypeForceSet, CheckParamID)
                If ParamIndex > 0 Then GetOutputUnitsForType = OutputData.DisplayOrderForceSum(ParamIndex).OutputDisplayUnits

            ' Any type without a display-order case here is only logged, and "None" is returned.
            Case Else
                Call WriteLog()
                'BAD ERROR HERE!!!

        End Select

    End Function

    ''' <summary>
    ''' Returns the 1-based position of CheckParamID in the display-order list for ObjType, scanning
    ''' only the first Num...ParamsUsed entries, or 0 when the ID is absent. If an ID appears twice,
    ''' the first match wins. The position indexes the same DisplayOrder array that
    ''' GetOutputUnitsForType reads.
    ''' </summary>
    Friend Function GetOutputParameterOrder(ByRef ObjType As objtypesEnum, ByRef CheckParamID As Integer) As Integer

        ' As in GetDisplayIndexFromColumn, errors in EXE_Mode are skipped, and the position found
        ' so far, or 0, is returned.
        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer
        Dim ParamIndex As Integer

        Index = 0

        With OutputData

            Select Case ObjType

                Case objtypesEnum.objtypePipe
                    For ParamIndex = 1 To .NumPipeParamsUsed
                        If .DisplayOrderPipe(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypePipeTransient
                    For ParamIndex = 1 To .NumPipeTransParamsUsed
                        If .DisplayOrderPipeTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeJct
                    For ParamIndex = 1 To .NumJctParamsUsed
                        If .DisplayOrderJct(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeJctTransient
                    For ParamIndex = 1 To .NumJctTransParamsUsed
                        If .DisplayOrderJctTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypePumpSummary
                    For ParamIndex = 1 To .NumPumpSumParamsUsed
                        If .DisplayOrderPumpSum(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypePumpTransient
                    For ParamIndex = 1 To .NumPumpTransSumParamsUsed
                        If .DisplayOrderPumpTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeValveSummary
                    For ParamIndex = 1 To .NumValveSumParamsUsed
                        If .DisplayOrderValveSum(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeValveTransient
                    For ParamIndex = 1 To .NumValveTransSumParamsUsed
                        If .DisplayOrderValveTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeHexSummary
                    For ParamIndex = 1 To .NumHexSumParamsUsed
                        If .DisplayOrderHexSum(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeHexTransient
                    For ParamIndex = 1 To .NumHexTransSumParamsUsed
                        If .DisplayOrderHexTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeTankSummary
                    For ParamIndex = 1 To .NumTankSumParamsUsed
                        If .DisplayOrderTankSum(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeTankTransient
                    For ParamIndex = 1 To .NumTankTransSumParamsUsed
                        If .DisplayOrderTankTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypePipeOptOutput
                    For ParamIndex = 1 To .NumPipeOptParamsUsed
                        If .DisplayOrderPipeOpt(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypePipeHTOutput
                    For ParamIndex = 1 To .NumPipeHTParamsUsed
                        If .DisplayOrderPipeHT(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeCostReport
                    For ParamIndex = 1 To .NumCostReportParamsUsed
                        If .DisplayOrderCostReport(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeSlurryOutput
                    For ParamIndex = 1 To .NumSlurryParamsUsed
                        If .DisplayOrderSlurry(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeSlurryTransient
                    For ParamIndex = 1 To .NumSlurryTransParamsUsed
                        If .DisplayOrderSlurryTrans(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                Case objtypesEnum.objtypeForceSet
                    For ParamIndex = 1 To .NumForceSumParamsUsed
                        If .DisplayOrderForceSum(ParamIndex).ParamID = CheckParamID Then
                            Index = ParamIndex
                            Exit For
                        End If
                    Next ParamIndex

                ' Annotation, invalid, timing, summary-table and range-set types have no parameter
                ' list, so they leave the result at 0 without logging.
                Case objtypesEnum.objtypePipeJctAnnotation

                Case objtypesEnum.objtypeInvalidParam

                Case objtypesEnum.objtypeInvalidID

                Case objtypesEnum.objtypeInvalidRelationshipID

                Case objtypesEnum.objtypeInvalidName

                Case objtypesEnum.objtypeNumModElements

                Case objtypesEnum.objtypeCalcTime

                Case objtypesEnum.objtypeSummaryTables

                Case objtypesEnum.objtypePumpTransient

                Case objtypesEnum.objtypeInvalidOutput

                Case objtypesEnum.objtypePipeRangeSet

            End Select

        End With

        '-----------------------------------------------------------------------

        GetOutputParameterOrder = Index

    End Function

    ''' <summary>
    ''' Reports whether an output name departs from the project name. It compares the project stub
    ''' with the output name after removing the extension and everything from the last "_". For
    ''' project stub Pipe, Pipe_3.out reduces to Pipe and gives False, while Tank.out gives True;
    ''' case is ignored under Option Compare Text.
    ''' </summary>
    Friend Function OutputFileNameDifferentFromInput(ByRef LocalOutFileName As String) As Boolean

        ' NOTE: BINARY INPUT AND OUTPUT! Don't change!

        Dim InFileName As String
        Dim OutFileName As String

        InFileName = ProjectName
        'Remove path
        InFileName = FileNameWithoutExtension(InFileName)

        'Remove path and extension
        OutFileName = OutputFileNameWithoutExtension(LocalOutFileName, True)

        If InFileName <> OutFileName Then
            OutputFileNameDifferentFromInput = True
        Else
            OutputFileNameDifferentFromInput = False
        End If

    End Function

    ''' <summary>
    ''' Removes the extension by cutting at the last "." and, when WithoutStub is True, also cuts at
    ''' the last "_" that remains. Whatever follows the underscore is removed, not only digits, so
    ''' Model_A.out becomes Model. An empty name skips both loops and returns empty, and a name with
    ''' no "." or "_" comes back unchanged.
    ''' </summary>
    Friend Function OutputFileNameWithoutExtension(ByRef FileName As String, Optional ByRef WithoutStub As Boolean = False) As String

        Dim ShortFileName As String
        Dim SpotChar As String
        Dim LenFileName As Integer
        Dim I As Integer
        Dim FoundPosition As Integer

        ShortFileName = FileName

        'Remove the extension if there is one.
        LenFileName = ShortFileName.Length - 1
        FoundPosition = -1

        ' Scanning backward finds the last dot, so a.b.out yields a.b rather than a.
        For I = LenFileName To 0 Step -1
            SpotChar = ShortFileName.Substring(I, 1)
            If SpotChar = "." Then
                FoundPosition = I
                Exit For
            End If
        Next I

        If FoundPosition >= 0 Then
            ShortFileName = ShortFileName.Substring(0, FoundPosition)
        End If

        ' When only the extension needs to go, the underscore pass is skipped.
        If WithoutStub = False Then
            OutputFileNameWithoutExtension = ShortFileName
            Exit Function
        End If

        'Remove a "_ and following numbers.
        LenFileName = ShortFileName.Length - 1
        FoundPosition = -1

        For I = LenFileName To 0 Step -1
            SpotChar = ShortFileName.Substring(I, 1)
            If SpotChar = "_" Then
                FoundPosition = I
                Exit For
            End If
        Next I

        If FoundPosition >= 0 Then
            ShortFileName = ShortFileName.Substring(0, FoundPosition)
        End If


        OutputFileNameWithoutExtension = ShortFileName

    End Function

    ''' <summary>
    ''' Builds a default output path only when OutputFilePathName is empty or Err still holds an
    ''' error number; otherwise it returns Nothing. Outside batch mode the project path's extension
    ''' is replaced by "." &amp; EXT. In batch mode a new name comes from
    ''' GetAvailableOutputFilename.
    ''' </summary>
    Friend Function CreateDefaultOutfileName(Optional ByRef EXT As String = "dat") As String

        If String.IsNullOrEmpty(OutputFilePathName) Or Err.Number > 0 Then

            'here in case is not stored in fps file dialog
            If BatchMode = False Then 'Usual input directly from command line
                'We know what folder the input was taken from.
                Dim Index As Integer
                Index = ProjectPathName.Length
                ' Walks Index back from the end until the character at 1-based position Index is a
                ' dot. For C:\w\net.fth, which has length 12, the dot is at position 9, so
                ' Substring(0, 8) gives C:\w\net and the result is C:\w\net.dat. With no dot, the
                ' walk stops at 1 and only "." & EXT remains.
                Do Until ProjectPathName.Substring(Index - 1, 1) = "." Or Index = 1
                    Index = Index - 1
                Loop

                CreateDefaultOutfileName = ProjectPathName.Substring(0, Index - 1) + "." + EXT

            Else
                CreateDefaultOutfileName = GetAvailableOutputFilename(EXT)
            End If

        End If

    End Function

#End Region 'PUBLIC DECLARATIONS


End Module
