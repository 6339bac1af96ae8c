' Writes optimization debug rows, registers unique pipe and size entries for automated sizing, and
' refreshes solver state from archived pipe flows, all through the module-wide PipeObj, JctObj,
' SolverLegObj, PipeSizeRange and UniquePipeSet data. WriteOptDebug has two independent branches,
' one for pipe sizing and one for GSC, and each writes a delimited text file. Within a run, the
' first call must pass FirstItem True so the file is recreated with header rows; every later call
' appends one data row and closes the file again. ReadArchiveDataIntoSolver copies stored pipe
' flows onto solver legs, then calls a fixed sequence of pressure, pump, energy and valve updates,
' including UpdateStaticPressureJcts. IncreaseInitalFlowRates scales variable leg flows and
' refreshes the same dependent arrays.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Module SolveMod

    '+******************************************************************************
    '                   Module SolverMod
    '
    '       Module to calculate Head, Pressure, Flows in a piping network.
    '+******************************************************************************
    '
    '-------------------------------------------------------------------
    '= Leg Array:
    '-------------------------------------------------------------------
    '   SolverLegObj is an array of Solver Leg structures for the
    '       thermohydraulic system.  Beginning with Version 8, it
    '       replaces the older LegObj() array.
    '-------------------------------------------------------------------
    '   NumSolverLegObjs = Number of individual Legs in the fluid system.
    '-------------------------------------------------------------------

    Friend Sub WriteOptDebug(Optional ByRef FirstItem As Boolean = False)
        Dim FileNum As Integer
        Dim OutStr As String
        Dim OutStr2 As String
        Dim Sep As String
        Dim FilePath As String
        Dim VarIndex, RowIndex As Integer
        Dim ConstraintValue As Single
        Dim DiscreteFlag, PSRangeNum, SizeIndex As Integer
        Dim MoreSizes As Boolean
        Dim ConvFactor As Single
        Dim FileName As String

        ' DiscreteFlag starts at 1, which means "not yet decided". It is later overwritten with
        ' CInt of a Boolean, which gives -1 for True and 0 for False, so only -1 prints "Yes" in
        ' the Discrete? column.
        If OptimizationUse = OptimizationUseEnum.OptimizationUseOptimize Then
            DiscreteFlag = 1
            ' The rounded control parameter chooses the delimiter. A value of 0 turns the output
            ' off, 1 gives commas and 3 gives tabs.
            Select Case NearLong(OptimizationData.DOTCtrlData(19).ParamVal, True)
                Case 0
                    Exit Sub
                Case 1
                    Sep = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
                Case 3
                    Sep = GetSepTypeCharacter(sepTypeEnum.sepTypeTab)
            End Select
            ' Rows are written only at optimize level 4 or above. Level 5 also writes the table of
            ' valid discrete sizes before the per-call header.
            If OptimizationData.OptimizeLevel < 4 Then Exit Sub
            FileName = GetAvailableSizingDebugFileName()
            FilePath = BuildFilePath(FileName, 7, 0)
            FileNum = FreeFile()
            ' Every diameter, width and height column is converted from feet to the preferred
            ' units by this one factor, and the size table header names those units.
            ConvFactor = GetConversionFactor(10, "feet", ComponentData.ParameterData.PreferredUnits(10))
            ' Output mode recreates the file and writes the headers, so FirstItem True must come
            ' first in a run. Append mode adds rows under the existing headers.
            If FirstItem Then
                FileOpen(FileNum, FilePath, OpenMode.Output)
                If OptimizationData.OptimizeLevel = 5 Then
                    ' The title plus four separators fills the first five cells. Pipe columns
                    ' therefore start in column 6, the same column as after "Solver Call", "Cost",
                    ' "Objective", "Design Requirements" and "Discrete?" in the per-call rows.
                    OutStr = "Valid Discrete Sizes - Diameter Units (" & ComponentData.ParameterData.PreferredUnits(10) & ")"
                    OutStr = OutStr & Sep & Sep & Sep & Sep
                    ' A pipe gets a column only if OptimizeFlag >= 4 and LinkData is not positive.
                    ' A rectangular duct (Geometry 4) gets one column for an optimized width and
                    ' one for an optimized height, each labelled with its own design variable
                    ' number. The same filter is repeated in the size table, the per-call header
                    ' and the data row so the columns stay aligned.
                    For RowIndex = 1 To MaxPipeIndex
                        With PipeObj(PipeIndexFromRow(RowIndex))
                            If .OptimizeFlag >= 4 Then
                                If Not (.LinkData > 0) Then
                                    If .Geometry <> 4 Then
                                        OutStr = OutStr & Sep & ToSTR(.Number)
                                        If Not (.LinkData > 0) Then OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableNum) & ")"
                                    Else
                                        If .RectWidthOptimized Then
                                            OutStr = OutStr & Sep & ToSTR(.Number)
                                            If Not (.LinkData > 0) Then OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableNum) & ")"
                                        End If
                                        If .RectHeightOptimized Then
                                            OutStr = OutStr & Sep & ToSTR(.Number)
                                            If Not (.LinkData > 0) Then OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableNum2) & ")"
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    Next RowIndex
                    PrintLine(FileNum, OutStr)
                    ' Row N of the size table lists the N-th discrete size for every column, and a
                    ' range with fewer sizes leaves an empty cell. For example, with ranges of 3
                    ' and 5 sizes, rows 1–3 fill both columns and rows 4–5 fill only the second.
                    ' Pass 6 finds no sizes, clears MoreSizes and prints nothing, which ends the
                    ' loop.
                    SizeIndex = 0
                    MoreSizes = True
                    Do While MoreSizes
                        MoreSizes = False
                        SizeIndex += 1
                        OutStr = Sep & Sep & Sep & Sep
                        For RowIndex = 1 To MaxPipeIndex
                            With PipeObj(PipeIndexFromRow(RowIndex))
                                If .OptimizeFlag >= 4 Then
                                    If Not (.LinkData > 0) Then
                                        If Not (.LinkData > 0) Then
                                            PSRangeNum = GetPipeSizeRangeNumber(.PipeSizeRangeName)
                                            If .Geometry <> 4 Then
                                                ' The UBound comparison treats the list's upper
                                                ' bound as the last valid size, and reading starts
                                                ' from index 1.
                                                If SizeIndex <= UBound(PipeSizeRange(PSRangeNum).DiscreteSizeList, 1) Then
                                                    MoreSizes = True
                                                    OutStr = OutStr & Sep & Format(PipeSizeRange(PSRangeNum).DiscreteSizeList(SizeIndex).TrueDiameter * ConvFactor, "####0.0000")
                                                Else
                                                    OutStr &= Sep
                                                End If
                                            Else
                                                ' For rectangular ducts, the width and height lists
                                                ' are checked separately, so a duct adds two cells
                                                ' per row whichever list runs out first.
                                                If SizeIndex <= UBound(PipeSizeRange(PSRangeNum).DiscreteWidthList, 1) Then
                                                    MoreSizes = True
                                                    OutStr = OutStr & Sep & Format(PipeSizeRange(PSRangeNum).DiscreteWidthList(SizeIndex).TrueDuctWidth * ConvFactor, "####0.0000")
                                                Else
                                                    OutStr &= Sep
                                                End If
                                                If SizeIndex <= UBound(PipeSizeRange(PSRangeNum).DiscreteHeightList, 1) Then
                                                    MoreSizes = True
                                                    OutStr = OutStr & Sep & Format(PipeSizeRange(PSRangeNum).DiscreteHeightList(SizeIndex).TrueDuctHeight * ConvFactor, "####0.0000")
                                                Else
                                                    OutStr &= Sep
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End With
                        Next RowIndex
                        If MoreSizes Then PrintLine(FileNum, OutStr)
                    Loop
                    ' The blank line separates the size table from the per-call header.
                    PrintLine(FileNum, "")
                End If
                OutStr = "Solver Call"
                ' The cost column header shows the objective scale factor currently in effect.
                OutStr = OutStr & Sep & "Cost (" & ToSTR(OptimizationData.ObjScaleFactor) & ")"
                OutStr = OutStr & Sep & "Objective"
                OutStr = OutStr & Sep & "Design Requirements"
                OutStr = OutStr & Sep & "Discrete?"
                For RowIndex = 1 To MaxPipeIndex
                    With PipeObj(PipeIndexFromRow(RowIndex))
                        If .OptimizeFlag >= 4 Then
                            If Not (.LinkData > 0) Then
                                If .Geometry <> 4 Then
                                    OutStr = OutStr & Sep & ToSTR(.Number)
                                    If Not (.LinkData > 0) Then OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableNum) & ")"
                                Else
                                    If .RectWidthOptimized Then
                                        OutStr = OutStr & Sep & ToSTR(.Number)
                                        If Not (.LinkData > 0) Then OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableNum) & ")"
                                    End If
                                    If .RectHeightOptimized Then
                                        OutStr = OutStr & Sep & ToSTR(.Number)
                                        If Not (.LinkData > 0) Then OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableNum2) & ")"
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next RowIndex
                PrintLine(FileNum, OutStr)
            Else
                FileOpen(FileNum, FilePath, OpenMode.Append)
            End If
            ' The row label is Normal for status 0 and Continuous for status 1. Status 2 gives
            ' Discrete, unless Method is 4 and PenaltyPhase is 0, in which case the label is
            ' Continuous. The number is TotalOptimizationCalls + 1, so the row being written
            ' counts itself, and the function call count follows after " - ".
            Select Case CurrentOptimizationStatus
                Case 0
                    OutStr = "Normal " & ToSTR(TotalOptimizationCalls + 1)
                Case 1
                    OutStr = "Continuous " & ToSTR(TotalOptimizationCalls + 1)
                Case 2
                    If OptimizationData.Method = 4 And PenaltyPhase = 0 Then
                        OutStr = "Continuous " & ToSTR(TotalOptimizationCalls + 1)
                    Else
                        OutStr = "Discrete " & ToSTR(TotalOptimizationCalls + 1)
                    End If
            End Select
            OutStr = OutStr & " - " & ToSTR(GetFunctionCalls())
            ' When optimizer iterations count as function calls, the label gets "(*)", or "(**)"
            ' in discrete status with design variable 0 discrete. DiscreteFlag then becomes -1 or
            ' 0, which stops the check further down from overriding it.
            If OptimizationData.OptIterIsFunctionCall Then
                DiscreteFlag = CInt(DesignVariableIsDiscrete(0))
                If CurrentOptimizationStatus = 2 And DesignVariableIsDiscrete(0) Then
                    OutStr &= " (**)"
                Else
                    OutStr &= " (*)"
                End If
            End If
            ' The cost and objective cells use GetObjectiveValue indices 2 and 3, in the same
            ' order as the header. Comma output passes the numbers through CDecimalWrite as
            ' strings, while tab output uses ToSTR directly.
            If Sep = "," Then
                OutStr = OutStr & Sep & CDecimalWrite(CStr(GetObjectiveValue(2, True)))
                OutStr = OutStr & Sep & CDecimalWrite(CStr(GetObjectiveValue(3, True)))
            Else
                OutStr = OutStr & Sep & ToSTR(GetObjectiveValue(2, True))
                OutStr = OutStr & Sep & ToSTR(GetObjectiveValue(3, True))
            End If
            ' The printed number is whatever ConstraintValue holds after ConstraintViolated
            ' returns, labelled "Violated" or "OK" by the function's result.
            If ConstraintViolated(ConstraintValue, True) Then
                OutStr = OutStr & Sep & "Violated (" & ToSTR(ConstraintValue) & ")"
            Else
                OutStr = OutStr & Sep & "OK (" & ToSTR(ConstraintValue) & ")"
            End If
            ' A flag still at 1 means the function-call branch did not set it. For example, with
            ' status 2 and OptIterIsFunctionCall False, the flag becomes CInt(True) = -1 and the
            ' row prints "Yes". With status 1, the flag stays 1 and the cell is left empty.
            If CurrentOptimizationStatus = 2 And DiscreteFlag = 1 Then
                DiscreteFlag = CInt(DesignVariableIsDiscrete(0))
            End If
            If DiscreteFlag = -1 Then
                OutStr = OutStr & Sep & "Yes"
            Else
                OutStr &= Sep
            End If
            ' The data cells hold the solver's current diameter, or the optimized duct width and
            ' height, converted and formatted to four decimals in the header's column order.
            For RowIndex = 1 To MaxPipeIndex
                With PipeObj(PipeIndexFromRow(RowIndex))
                    If .OptimizeFlag >= 4 Then
                        If Not (.LinkData > 0) Then
                            If .Geometry <> 4 Then
                                OutStr = OutStr & Sep & Format(.IDFeet(diaChangeEnum.diaSolver) * ConvFactor, "####0.0000")
                            Else
                                If .RectWidthOptimized Then OutStr = OutStr & Sep & Format(.DuctWidthFeet(diaChangeEnum.diaSolver) * ConvFactor, "####0.0000")
                                If .RectHeightOptimized Then OutStr = OutStr & Sep & Format(.DuctHeightFeet(diaChangeEnum.diaSolver) * ConvFactor, "####0.0000")
                            End If
                        End If
                    End If
                End With
            Next RowIndex
            PrintLine(FileNum, OutStr)
            ' The file is closed after each row, so every row written so far stays on disk between
            ' calls.
            FileClose(FileNum)
            ' A full cost dump follows for calls whose 1-based number lies inside the configured
            ' window, inclusive at both ends. This uses the same number shown in the row label.
            If TotalOptimizationCalls + 1 >= OptDebugControl.CostDebugStartIter And TotalOptimizationCalls + 1 <= OptDebugControl.CostDebugEndIter Then
                dbgPrintAllCosts(True)
            End If
        End If

        ' The GSC branch takes its delimiter from its own control parameter, with the same codes,
        ' and writes nothing unless GSCEnabled is set. Its file path is built from OptAFTFileName
        ' rather than from a sizing debug name.
        If OptimizationUse = OptimizationUseEnum.OptimizationUseGSC Then
            Select Case NearLong(GSCData.DOTCtrlData(19).ParamVal, True)
                Case 0
                    Exit Sub
                Case 1
                    Sep = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
                Case 3
                    Sep = GetSepTypeCharacter(sepTypeEnum.sepTypeTab)
            End Select
            If Not GSCEnabled Then Exit Sub
            FilePath = BuildFilePath(OptAFTFileName, 7, 0)
            FileNum = FreeFile()
            If FirstItem Then
                FileOpen(FileNum, FilePath, OpenMode.Output)
                OutStr = "Solver Call"
                OutStr = OutStr & Sep & "Objective"
                ' The second header row starts with one separator, so its first "Scaled" lands in
                ' column 3. That is the first variable column after "Solver Call" and "Objective".
                ' Goal columns get no label in this row.
                OutStr2 &= Sep
                For VarIndex = 1 To GSCManager.NumVariables
                    With GSCManager.VariableObj(VarIndex)
                        ' Only applied variables with LinkTag 0 get columns, two each, carrying
                        ' the same index and design variable number. These hold the scaled and
                        ' unscaled values written below.
                        If .LinkTag = 0 And .Apply Then
                            OutStr = OutStr & Sep & ToSTR(VarIndex)
                            OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableIndex) & ")"
                            OutStr = OutStr & Sep & ToSTR(VarIndex)
                            OutStr = OutStr & " (DV #" & ToSTR(.DesignVariableIndex) & ")"
                            OutStr2 = OutStr2 & Sep & "Scaled" & Sep & "Unscaled"
                        End If
                    End With
                Next VarIndex
                For VarIndex = 1 To GSCManager.NumGoals
                    With GSCManager.GoalObj(VarIndex)
                        If .Apply Then OutStr = OutStr & Sep & "Goal #" & ToSTR(VarIndex)
                    End With
                Next VarIndex
                PrintLine(FileNum, OutStr)
                PrintLine(FileNum, OutStr2)
            Else
                FileOpen(FileNum, FilePath, OpenMode.Append)
            End If
            ' GSC rows are always labelled Continuous. They hold one objective value (index 3),
            ' two values per variable and one per applied goal.
            OutStr = "Continuous " & ToSTR(TotalOptimizationCalls + 1)
            OutStr = OutStr & " - " & ToSTR(GetFunctionCalls())
            If GSCData.OptIterIsFunctionCall Then OutStr &= " (*)"
            If Sep = "," Then
                OutStr = OutStr & Sep & CDecimalWrite(CStr(GetObjectiveValue(3, True)))
            Else
                OutStr = OutStr & Sep & ToSTR(GetObjectiveValue(3, True))
            End If
            For VarIndex = 1 To GSCManager.NumVariables
                With GSCManager.VariableObj(VarIndex)
                    If .LinkTag = 0 And .Apply Then
                        ' The variable filter matches the header's. Both values are narrowed to
                        ' Single before FormatStandard formats them.
                        OutStr = OutStr & Sep & FormatStandard(CSng(GetDesignVariableValue(.DesignVariableIndex)), True)
                        OutStr = OutStr & Sep & FormatStandard(CSng(GetDesignVariableValueUnscaled(.DesignVariableIndex)), True)
                    End If
                End With
            Next VarIndex
            For VarIndex = 1 To GSCManager.NumGoals
                With GSCManager.GoalObj(VarIndex)
                    If .Apply Then
                        OutStr = OutStr & Sep & FormatStandard(.GetCurrentSolverValue(), True)
                    End If
                End With
            Next VarIndex
            PrintLine(FileNum, OutStr)
            FileClose(FileNum)
        End If
    End Sub

    Private Sub UpdateLinkedParameters()
        ' All the work is done by UpdateDesignVariables.
        Call UpdateDesignVariables()
    End Sub

    ''' <summary>
    ''' Builds UniquePipeSet, the registry of pipe and size entries that pipes and discrete sizes
    ''' point back to through their UniquePipeIndex fields.
    ''' </summary>
    Private Sub SetUniquePipes()
        Dim i, ArrayEntry, NewLossIndex As Integer
        Dim LossID As Long
        Dim LossInList As Integer
        Dim PSRangeNum As Integer
        Dim PipeRangeDone() As Boolean
        ' With automated sizing in use, the first pass merges additional loss IDs into each size
        ' range. The second pass registers each range's discrete sizes once and registers other
        ' pipes that have a material individually. Without automated sizing, only user-specified
        ' constraint pipes are registered.
        If IsAutomatedSizingUsedAny() Then
            'if it will be used, allocate uniquepipelist
            UniquePipeSet = Nothing
            ' A fresh manager replaces any earlier one, so every UniquePipeIndex is reassigned
            ' below from the new entries.
            UniquePipeSet = New UniquePipeManager
            'look over automated pipe list and get list of
            For i = 1 To MaxPipeIndex
                With PipeObj(i)
                    ' Only discrete or dependent pipes that carry at least one additional loss
                    ' contribute. A range number of 0, meaning the name was not found, is skipped.
                    If .AddLossObj.NumAddLosses > 0 _
                    And .IsPipeDiscreteOrDependent Then
                        PSRangeNum = GetPipeSizeRangeNumber(.PipeSizeRangeName)
                        If PSRangeNum > 0 Then
                            For LossElem = 1 To .AddLossObj.NumAddLosses
                                LossID = .AddLossObj.LossID(LossElem)
                                'now check to see if its in list of addlosses
                                'for pipesizerange
                                With PipeSizeRange(PSRangeNum)
                                    ' This is a linear search, and 0 means the ID is absent. For
                                    ' example, a range list {5, 9} and pipe losses {9, 12} give
                                    ' {5, 9, 12}. Each new ID grows the array by one with ReDim
                                    ' Preserve, which keeps earlier entries, and is stored
                                    ' narrowed by CInt.
                                    LossInList = 0
                                    For ListElem = 1 To .NumAddLosses
                                        If .AddLossID(ListElem) = LossID Then
                                            LossInList = ListElem
                                            Exit For
                                        End If
                                    Next
                                    If LossInList = 0 Then
                                        .NumAddLosses += 1
                                        ReDim Preserve .AddLossID(.NumAddLosses)
                                        .AddLossID(.NumAddLosses) = CInt(LossID)
                                    End If
                                End With

                            Next
                        End If
                    End If
                End With
            Next
            'now call addpipe with material size and type values with strings from sizerange
            'and addlosses also if any
            'Create Label for each discrete size
            ReDim PipeRangeDone(NumberOfProjectPipeSizeRanges)
            ' PipeRangeDone is sized to the number of project size ranges, so any valid range
            ' number can index it.
            If NumberOfProjectPipeSizeRanges > 0 Then
                ReDim PipeRangeDone(NumberOfProjectPipeSizeRanges)
            End If
            For i = 1 To MaxPipeIndex
                With PipeObj(i)
                    ' Because of the ElseIf, a discrete or dependent pipe below optimize level 4
                    ' falls through and is registered individually if it has a material.
                    If .IsPipeDiscreteOrDependent _
                    And OptimizationData.OptimizeLevel >= 4 Then
                        PSRangeNum = GetPipeSizeRangeNumber(.PipeSizeRangeName)
                        If PSRangeNum > 0 Then
                            ' PipeRangeDone makes each range's sizes register only once. For
                            ' example, if three pipes share range 2, the first adds its sizes and
                            ' the other two skip it.
                            If Not PipeRangeDone(PSRangeNum) Then
                                With PipeSizeRange(PSRangeNum)
                                    For DiscIndex = 1 To .NumDiscreteSizes
                                        ' Range entries pass the negated range number and 0 where
                                        ' pipe entries pass the pipe number and pipe index, which
                                        ' keeps the two kinds apart. The returned entry is stored
                                        ' on the discrete size, not on the pipe.
                                        ArrayEntry = UniquePipeSet.AddPipe(.Material, _
                                                                           .DiscreteSizeList(DiscIndex).MSize, _
                                                                           .DiscreteSizeList(DiscIndex).MType, _
                                                                           -PSRangeNum, 0)
                                        .DiscreteSizeList(DiscIndex).UniquePipeIndex = ArrayEntry
                                        'Note: there is no need to check here for predefined loss because
                                        'for aut sized pipes only general types of loss are
                                        'checked for
                                        For LossElem = 1 To .NumAddLosses
                                            ' Each discrete size entry receives every loss ID
                                            ' gathered for its range in the first pass.
                                            NewLossIndex = UniquePipeSet.Item(ArrayEntry).AddNewAddLossID(.AddLossID(LossElem))
                                        Next
                                    Next
                                    PipeRangeDone(PSRangeNum) = True
                                End With
                            End If
                        End If

                    ElseIf Not EmptyString(.Material) Then
                        'For now, save all user-specified values
                        'OR all revised general.
                        ArrayEntry = UniquePipeSet.AddPipe(.Material, .Size, .MaterialType, _
                                                            .Number, i)
                        ' The pipe keeps its own entry, and its own additional losses are attached
                        ' to it next.
                        .UniquePipeIndex = ArrayEntry

                        For Elem = 1 To .AddLossObj.NumAddLosses
                            NewLossIndex = UniquePipeSet.Item(ArrayEntry).AddNewAddLossID(.AddLossObj.LossID(Elem))
                        Next
                    End If
                End With
            Next i
        Else
            UniquePipeSet = Nothing
            UniquePipeSet = New UniquePipeManager
            'See if any non-automated pipes are UserSpec'd opt constraints.
            For i = 1 To MaxPipeIndex
                With PipeObj(i)
                    ' Without automated sizing, a pipe is registered only if it has a material and
                    ' its optimize flag marks it as a user-specified constraint.
                    If Not EmptyString(.Material) _
                    And .OptimizeFlag = GlobalDeclarations.optConstraintSpecEnum.optConstSpecUserSpecified Then
                        ArrayEntry = UniquePipeSet.AddPipe(.Material, .Size, .MaterialType, _
                                                            .Number, i)
                        .UniquePipeIndex = ArrayEntry
                        For Elem = 1 To .AddLossObj.NumAddLosses
                            NewLossIndex = UniquePipeSet.Item(ArrayEntry).AddNewAddLossID(.AddLossObj.LossID(Elem))
                        Next
                    End If
                End With
            Next i
        End If
    End Sub

    ''' <summary>
    ''' check for violations in non-newtonian limits applied to fully turbulent behavior
    ''' </summary>
    ''' <remarks>dead</remarks>
    Private Sub ChkNonNewtonianLimits_DEAD()
    End Sub

    ''' <summary>
    ''' The result is mass flow divided by density times area. For example, 10 / (1000 × 0.01) gives
    ''' 1. A zero or negative area returns the special output flag value instead of dividing.
    ''' </summary>
    Friend Function Velocity(ByRef mdot As Double, ByRef rho As Single, ByRef Area As Single) As Double
        If Area > 0 Then
            Return mdot / (rho * Area)
        Else
            Return GetSpecialOutputFlags(0, True)
        End If
    End Function

    ''' <summary>
    ''' reads solver data into solver object, using pipe data from archive.
    ''' in current solve, no need to calculate pipe data afresh for valves...
    ''' use data from archive.
    ''' </summary>
    Friend Sub ReadArchiveDataIntoSolver()
        ' Each leg takes the output flow of its first pipe, and the sign of the stored index sets
        ' the direction. For example, index -7 with a pipe 7 flow of 3 gives a leg flow of -3. All
        ' later steps then run on these archived flows.
        Dim i, PipeIndex As Integer
        Dim iCVState As Integer
        Dim FailedCause As CVFailedCause
        Dim CPSL As Pipe_Cls
        For i = 1 To NumSolverLegObjs
            ' index of first pipe connected to this leg
            PipeIndex = SolverLegObj(i).PipeIndexSigned(1)
            CPSL = PipeObj(Math.Abs(PipeIndex))
            If PipeIndex > 0 Then
                SolverLegObj(i).FlowLeg = CPSL.OutputFlowPipe
            Else
                PipeIndex = Math.Abs(PipeIndex)
                SolverLegObj(i).FlowLeg = -CPSL.OutputFlowPipe
            End If
            ' Clearing CPSL drops only the local reference, so the pipe stays in PipeObj.
            CPSL = Nothing
        Next i
        ' Diameter-dependent arrays are rebuilt first, then resistances, leg hydrostatic pressures
        ' and closed leg pressures are updated from the copied flows.
        SetupSolverOnlyArrays_DiameterDependent()

        RUpdate(True, 0)
        CalcLegHydroPress()

        UpdateClosedLegPressures()
        ' Pump DP arrays are updated when either pump type is present, by summing the two counts.
        If ComponentData.NumberOfComponentTypes(GeneralComponentType.PosDisplacePump) + ComponentData.NumberOfComponentTypes(GeneralComponentType.Pump) > 0 Then
            UpdatePumpDPArrays(True)
        End If

        ' Passing False leaves boundary and pump output pressures untouched. Control valves still
        ' get PrSet recomputed, and override valves still write OutputPressureStag.
        UpdateStaticPressureJcts(False)
        If IsHeatTransferModeled() Then
            CalcPipeJctEnergy(False, False)
        End If
        ' For each junction control valve, the valve reviews its condition, then the state change
        ' check reports a failure cause, which is stored as the valve's solver failure state.
        For i = 1 To ComponentData.NumberOfComponentTypes(GeneralComponentType.JctCtrlVlv)
            With JctControlValve(i).JControlValve
                .ReviewValveCondition(0)
                ControlValveStateChange(JctControlValve(i).JctIndex, iCVState, FailedCause, 0)
                .SolverFailureState = FailedCause
            End With
        Next
        ' Positive displacement pump acceleration head is computed last, only when such pumps
        ' exist.
        If ComponentData.NumberOfComponentTypes(GeneralComponentType.PosDisplacePump) > 0 Then
            CalcPDPumpAccHead()
        End If

    End Sub

    ''' <summary>
    ''' Adds the adjacent pipe's dynamic pressure to stagnation-specified control valves, boundaries
    ''' and pumps. This turns their set pressures into the solver's values.
    ''' </summary>
    Private Sub UpdateStaticPressureJcts(Optional ByVal UpdateJctOutPressures As Boolean = True)
        Dim jct As Integer
        Dim PipeIndex As Integer
        For jct = 1 To MaxJctIndex
            Select Case JctObj(jct).JctType
                ' In normal state, an inlet control valve uses the dynamic pressure in its second
                ' pipe and an outlet control valve uses its first pipe. PrSet is the control
                ' pressure plus that dynamic pressure.
                Case JunctionType.JctTypeCtrlValve

                    With JctObj(jct).JControlValve
                        'This code is ONLY called for re-solve of first cv valve state change
                        'don't do this unless the valve is at the nominal state.
                        If .OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                            Select Case .ValveType
                                Case ValveOperationType.InletControl, ValveOperationType.OutletControl
                                    If .Stagnation = ValveStagnationType.Stagnation Then
                                        Select Case .ValveType
                                            Case ValveOperationType.InletControl
                                                PipeIndex = JctObj(jct).PipeIndex(2)
                                            Case ValveOperationType.OutletControl
                                                PipeIndex = JctObj(jct).PipeIndex(1)
                                        End Select
                                        .PrSet = .PressureControlSolver + _
                                            DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                                        If UpdateJctOutPressures Then
                                            JctObj(jct).OutputPressureStag = .PrSet
                                        End If
                                    End If

                            End Select
                        Else
                            ' In override state, an inlet override adds the ambient pressure at
                            ' the junction's first elevation onto the existing control value. An
                            ' outlet override rebuilds the value from ControlValue through
                            ' ConvertPressure. The pipe is then chosen by OverrideFunction, and
                            ' its dynamic pressure is added and written as the output pressure
                            ' whatever the update flag.
                            Select Case .OverrideFunction
                                Case cvoverrideFunctionEnum.cvoverrideFunctionInletPressure, _
                                    cvoverrideFunctionEnum.cvoverrideFunctionOutletPressure
                                    If .OverrideStagnation = ValveStagnationType.Stagnation Then
                                        Select Case .OverrideType
                                            Case ValveOperationType.InletControl
                                                .OverrideControlSolver += GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(jct).JctElevation(1), 0)
                                            Case ValveOperationType.OutletControl
                                                .OverrideControlSolver = ConvertPressure(.ControlValue, .ControlUnits, "", -1)
                                        End Select
                                        Select Case .OverrideFunction
                                            Case cvoverrideFunctionEnum.cvoverrideFunctionInletPressure
                                                PipeIndex = JctObj(jct).PipeIndex(2)
                                            Case cvoverrideFunctionEnum.cvoverrideFunctionOutletPressure
                                                PipeIndex = JctObj(jct).PipeIndex(1)
                                        End Select
                                        .OverrideControlSolver += DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                                        JctObj(jct).OutputPressureStag = .OverrideControlSolver
                                    End If

                            End Select
                        End If

                    End With

                ' A stagnation boundary (flag 1) gets its output pressure set to the solver
                ' pressure plus the dynamic pressure in its first pipe, only when updating is
                ' requested.
                Case JunctionType.JctTypeBoundary
                    With JctObj(jct).JPresKnown
                        If .Stagnation = 1 Then  '1 for stagnation, 0 for static
                            If UpdateJctOutPressures Then
                                JctObj(jct).OutputPressureStag = .PressureSolver
                                PipeIndex = JctObj(jct).PipeIndex(1)
                                JctObj(jct).OutputPressureStag += DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex)
                            End If

                        End If
                    End With
                ' A stagnation pump other than flow control or positive displacement uses its
                ' first pipe for discharge control. For pressure difference control, it uses its
                ' first pipe if submerged and its second otherwise. Its output pressure is written
                ' only when its control state is 5 or higher and updating is requested.
                Case JunctionType.JctTypePump
                    If JctIsControlOrFlowPump(jct, True) Then
                        With JctObj(jct).JPump
                            If .ControlPressureStagnation = PumpHeadStagnation.Stagnation And Not (.ControlType = PumpControlType.FlowControl) And Not (.ControlType = PumpControlType.PositiveDisplacement) Then
                                Select Case .ControlType
                                    Case PumpControlType.PressureDifferenceControl, PumpControlType.DynamicPressureDifferenceControl
                                        If IsSubmergedPump(jct) Then
                                            PipeIndex = JctObj(jct).PipeIndex(1)
                                        Else
                                            PipeIndex = JctObj(jct).PipeIndex(2)
                                        End If

                                    Case PumpControlType.DischargePressureControl, PumpControlType.DynPressureControl
                                        PipeIndex = JctObj(jct).PipeIndex(1)
                                End Select
                                If PumpCtrlState(jct) >= 5 And UpdateJctOutPressures Then
                                    JctObj(jct).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex))
                                End If

                            End If
                        End With
                    End If
            End Select
        Next

    End Sub

    '+-------------------------------------------------------------------------------
    '  SUBROUTINE IncreaseInitalFlowRates (V 5.5)
    '
    '   Because the solver was failing to find a solution under some conditions,
    '   when the initial flow guess was too low, IncreaseInitalFlowRates monotonically
    '   increases the flow, as a multiplier of the initial flow set by the user.  This
    '   code is utilized in LevelLoop when convergence fails.  The counter for the
    '   number of tries is incremented and this code increase the initial flow rate
    '   with that number of tries, quadratically.
    '+-------------------------------------------------------------------------------

    Private Sub IncreaseInitalFlowRates()
        ' The counter is incremented before use. If it was 0 beforehand, the first call multiplies
        ' by 1, the second by 4 and the third by 9.
        Dim leg As Integer
        NumTriesToFindNonConvergedFlowSolution += 1
        For leg = 1 To NumSolverLegObjs
            With SolverLegObj(leg)
                If .LegType = SolverLegObject.legtypeEnum.legtypeVariable Then
                    ' The current leg flow is multiplied, so the factors compound. For example, a
                    ' flow of 2 becomes 2, then 8, then 72 across three calls, and only variable
                    ' legs change.
                    .FlowLeg *= (NumTriesToFindNonConvergedFlowSolution) ^ 2
                    TransferLegFlowToPipe(leg)
                End If
            End With
        Next leg
        ' Energy, pump DP arrays and volume balance junctions are recomputed so they reflect the
        ' scaled flows.
        CalcPipeJctEnergy(True, False)
        UpdatePumpDPArrays(False)
        Call UpdateVolBalJcts()
    End Sub


End Module
