Option Strict Off
Option Explicit On

Partial Module SolveMod
  '-----------------------------------------------------------------------------------
  'These variables are Private to the SolveMod module, used for grid/graph output
  '-----------------------------------------------------------------------------------

  'Object Output Class Variables Holding the output data for each object (Pipes, Junctions, Pumps, Valves, Heat Exchangers)

  '-----------------------------------------------------------------------------------


  'This function returns the DispText for the RowIndex of the Grid with ObjType requested - adds the closed symbol if a component is Closed
  Friend Function GetRowTextWithSpclCondSymbol(ByRef ObjType As objtypesEnum, ByRef Row As Integer, ByRef UseOutputFile As Boolean, ByRef TimeStep As Integer) As String
    'ObjType - the Object Type for the object (Pipe, Jct, Valve, etc.)
    'the Row index of the object
    'UseOutputFile - used to determine if the data should be extracted from memory or from the transient file
    Dim SpclCondRowText As String = "" 'of RowHeader - text about Closed, Variable Open, etc.
    Dim OutputTypeValue As Integer

    Dim MultiScenDisplayString As String


    If OutputData.MultiScenDisplay = MultiScenarioDisplayTypeEnum.MultiScenDisplayNone Then
      MultiScenDisplayString = ""
    Else
      MultiScenDisplayString = "    " '4 spaces for headers
    End If

    'Adds the Special Conditions type
    'Checks first if it is using Output file
    'If so, it checks if the specific special condition is met based on ObjType output data
    'If not, it checks if the solver flagged a special condition to exist (this is faster than reading the output file data)

    Dim RowText As String
    Dim ObjIndex As Integer

    Select Case ObjType
      Case objtypesEnum.objtypePipe
        RowText = MSPipeOutput.DispText(Row)
        ' The solver flags in memory are used only for the current state (TimeStep below zero)
        ' when no file is requested. Any other time step, or UseOutputFile, reads the status
        ' stored in the transient output file.
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSPipeOutput.CurrentScenarioObjIndex(Row)
          If PipeObj(ObjIndex).SpecialConditionSolver = PipeSpecCondEnum.scpipeClosed Then
            SpclCondRowText = WorkspacePref.ClosedPipeSymbol.ToString.Trim ' ClosedSymbol
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypePipe, Row, PipeOutputTypeEnum.ptypePSpecCondStatus, TimeStep)
          If OutputTypeValue = PipeSpecCondEnum.scpipeClosed Then
            SpclCondRowText = WorkspacePref.ClosedPipeSymbol.ToString.Trim ' ClosedSymbol
          End If
        End If
      Case objtypesEnum.objtypeJct
        RowText = MSJctOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSJctOutput.CurrentScenarioObjIndex(Row)
          If JctObj(ObjIndex).SpecialConditionSolver = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol 
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypeJct, Row, JctOutputTypeEnum.jtypeJSpecCondStatus, TimeStep)
          If OutputTypeValue = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        End If

      Case objtypesEnum.objtypePumpSummary
        RowText = MSPumpSumOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSPumpSumOutput.CurrentScenarioObjIndex(Row)
          'pumps use the junction special condition
          If JctObj(ObjIndex).SpecialConditionSolver = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypePumpSummary, Row, JctOutputTypeEnum.jtypeJSpecCondStatus, TimeStep)
          If OutputTypeValue = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        End If

      Case objtypesEnum.objtypeValveSummary
        RowText = MSValveSumOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ' The valve summary value is a signed junction index whose sign gives the direction
          ' shown in this row. Abs is needed for the JctObj lookup. A positive row counts only
          ' scjctPrValveClosePos, and a negative row counts only scjctPrValveCloseNeg.
          ObjIndex = MSValveSumOutput(Row)
          OutputTypeValue = JctObj(System.Math.Abs(ObjIndex)).SpecialConditionSolver
          If ObjIndex > 0 Then
            If OutputTypeValue = JctSpecCondEnum.scjctClosed Or OutputTypeValue = JctSpecCondEnum.scjctPrValveClosePos Then
              SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
            End If
          Else
            If OutputTypeValue = JctSpecCondEnum.scjctClosed Or OutputTypeValue = JctSpecCondEnum.scjctPrValveCloseNeg Then
              SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
            End If
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypeValveSummary, Row, JctOutputTypeEnum.jtypeJSpecCondStatus, TimeStep)
          If OutputTypeValue = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          ElseIf OutputTypeValue = JctSpecCondEnum.scjctPrValveClosePos And MSValveSumOutput(Row) > 0 Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          ElseIf OutputTypeValue = JctSpecCondEnum.scjctPrValveCloseNeg And MSValveSumOutput(Row) < 0 Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        End If

      Case objtypesEnum.objtypeHexSummary
        RowText = MSHexSumOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSHexSumOutput.CurrentScenarioObjIndex(Row)
          'heat exchangers use the junction special condition
          If JctObj(ObjIndex).SpecialConditionSolver = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypeHexSummary, Row, JctOutputTypeEnum.jtypeJSpecCondStatus, TimeStep)
          If OutputTypeValue = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        End If

      Case objtypesEnum.objtypeTankSummary
        RowText = MSTankSumOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSTankSumOutput.CurrentScenarioObjIndex(Row)
          'tanks use the junction special condition
          If JctObj(ObjIndex).SpecialConditionSolver = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypeTankSummary, Row, JctOutputTypeEnum.jtypeJSpecCondStatus, TimeStep)
          If OutputTypeValue = JctSpecCondEnum.scjctClosed Then
            SpclCondRowText = WorkspacePref.ClosedJctSymbol.ToString.Trim 'ClosedSymbol
          End If
        End If

      Case objtypesEnum.objtypePipeOptOutput
        RowText = MSOptPipeOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSOptPipeOutput.CurrentScenarioObjIndex(Row)
          If PipeObj(ObjIndex).SpecialConditionSolver = PipeSpecCondEnum.scpipeClosed Then
            SpclCondRowText = WorkspacePref.ClosedPipeSymbol.ToString.Trim ' ClosedSymbol
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypePipeOptOutput, Row, PipeOutputTypeEnum.ptypePSpecCondStatus, TimeStep)
          If OutputTypeValue = PipeSpecCondEnum.scpipeClosed Then
            SpclCondRowText = WorkspacePref.ClosedPipeSymbol.ToString.Trim ' ClosedSymbol
          End If
        End If

      Case objtypesEnum.objtypeSlurryOutput
        RowText = MSSlurryOutput.DispText(Row)
        'Adds the Special Conditions type
        If UseOutputFile = False And TimeStep < 0 Then
          ObjIndex = MSSlurryOutput.CurrentScenarioObjIndex(Row)
          If PipeObj(ObjIndex).SpecialConditionSolver = PipeSpecCondEnum.scpipeClosed Then
            SpclCondRowText = WorkspacePref.ClosedPipeSymbol.ToString.Trim ' ClosedSymbol
          End If
        Else
          OutputTypeValue = GetSpecCondAndStatus(objtypesEnum.objtypeSlurryOutput, Row, PipeOutputTypeEnum.ptypePSpecCondStatus, TimeStep)
          If OutputTypeValue = PipeSpecCondEnum.scpipeClosed Then
            SpclCondRowText = WorkspacePref.ClosedPipeSymbol.ToString.Trim ' ClosedSymbol
          End If
        End If

    End Select
    ' Example: with multi-scenario display on, a closed symbol "#" and DispText " P1 " give "
    ' #P1". Rows that are not closed get no symbol because SpclCondRowText stays empty.
    Return MultiScenDisplayString & SpclCondRowText & RowText.Trim 'Adds the Special Condition Description
  End Function


  'this function returns the special conditions and status of an object at a specific time step
  Friend Function GetSpecCondAndStatus(ByRef ObjType As objtypesEnum, ByRef OutputRow As Integer, ByRef OutputType As Integer, ByVal TimeStep As Integer) As Integer
    'OutputType - Identifies the OutputType for the object (Pipe=PipeOutputTypeEnum, Jct=JctOutputTypeEnum, etc.)


    Dim TransientOutputFileIndex As Integer 'used to identify the File used to extract the value
    Dim ExternalObjIndex As Integer 'used to identify the index of the object when written to the transient ouput file
    Dim ObjTransType As TransObjTypeEnum
    Dim OutputValue As Single

    Dim UseOutputFile As Boolean = True

    ' TimeStep is ByVal, so clamping a negative step to 0 reads step 0 without changing the
    ' caller's value.
    If TimeStep < 0 Then
      TimeStep = 0
    End If

    ' Row 0 means the object has no output row. The same 0 is returned when no status value passes
    ' the check below.
    If OutputRow = 0 Then 'There is no output row
      Return 0
    End If
    Select Case ObjType
      Case objtypesEnum.objtypePipe
        ObjTransType = TransObjTypeEnum.TransObjTypePipe
        TransientOutputFileIndex = MSPipeOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSPipeOutput(OutputRow)
      Case objtypesEnum.objtypeJct
        ObjTransType = TransObjTypeEnum.TransObjTypeJct
        TransientOutputFileIndex = MSJctOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSJctOutput(OutputRow)
      Case objtypesEnum.objtypePumpSummary
        ObjTransType = TransObjTypeEnum.TransObjTypeJct
        TransientOutputFileIndex = MSPumpSumOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSPumpSumOutput(OutputRow)
      Case objtypesEnum.objtypeValveSummary
        ObjTransType = TransObjTypeEnum.TransObjTypeJct
        TransientOutputFileIndex = MSValveSumOutput.MSOutScenIndex(OutputRow)
        ' Abs drops the direction sign so the file is read by junction index.
        ExternalObjIndex = System.Math.Abs(MSValveSumOutput(OutputRow))
      Case objtypesEnum.objtypeHexSummary
        ObjTransType = TransObjTypeEnum.TransObjTypeJct
        TransientOutputFileIndex = MSHexSumOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSHexSumOutput(OutputRow)
      Case objtypesEnum.objtypeTankSummary
        ObjTransType = TransObjTypeEnum.TransObjTypeJct
        TransientOutputFileIndex = MSTankSumOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSTankSumOutput(OutputRow)
      Case objtypesEnum.objtypePipeOptOutput
        ObjTransType = TransObjTypeEnum.TransObjTypePipe
        TransientOutputFileIndex = MSOptPipeOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSOptPipeOutput(OutputRow)
      Case objtypesEnum.objtypeSlurryOutput
        ObjTransType = TransObjTypeEnum.TransObjTypePipe
        TransientOutputFileIndex = MSSlurryOutput.MSOutScenIndex(OutputRow)
        ExternalObjIndex = MSSlurryOutput(OutputRow)
    End Select
    ' Slot 0 reads GlobalDeclarations.TransOutFile; any other slot reads MSOutputTransFile at that
    ' slot.
    Dim TransFileIndex As Integer = MSOutputTransFileIndex(TransientOutputFileIndex)
    If TransFileIndex = 0 Then ' the global output transfile
      OutputValue = GlobalDeclarations.TransOutFile.GetSingleValue(ObjTransType, ExternalObjIndex, OutputType, 0, TimeStep, "None", True, 0)
    Else
      OutputValue = MSOutputTransFile(TransFileIndex).GetSingleValue(ObjTransType, ExternalObjIndex, OutputType, 0, TimeStep, "None", True, 0)
    End If
    ' Only values above GetSpecialOutputFlags(0, True) are converted to a status; anything at or
    ' below it is returned as 0.
    If OutputValue > GetSpecialOutputFlags(0, True) Then
      Return CInteger(CStr(OutputValue), False)
    Else
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Returns 0 when the slot is outside 0 to MSOutputNumScenarios or its file is Nothing, so
  ''' callers must treat 0 as not found.
  ''' </summary>
  Friend Function GetTransFileIndexFromTag(ByRef TransFileIndex As Integer, ByRef ObjectType As GlobalDeclarations.TransObjTypeEnum, ByRef Tag As Integer, Optional ByVal SuggestedIndex As Integer = 0) As Integer
    Dim ReturnIndex As Integer = 0
    If TransFileIndex = 0 Then ' global file
      If GlobalDeclarations.TransOutFile IsNot Nothing Then
        ReturnIndex = GlobalDeclarations.TransOutFile.GetObjIndexFromTag(ObjectType, Tag, SuggestedIndex)
      End If
    ElseIf TransFileIndex > 0 And TransFileIndex <= MSOutputNumScenarios Then
      If MSOutputTransFile(TransFileIndex) IsNot Nothing Then
        ReturnIndex = MSOutputTransFile(TransFileIndex).GetObjIndexFromTag(ObjectType, Tag, SuggestedIndex)
      End If
    End If
    Return ReturnIndex

  End Function

  ''' <summary>
  ''' True only for an open relief junction with an in-line valve whose loss type is linear or Cv.
  ''' Other loss types, closed junctions and non-relief junctions return False.
  ''' </summary>
  Private Function JctIsInternalReliefValveCvVariableOpen(ByRef JctIndex As Integer) As Boolean
    Dim ReturnValue As Boolean = False
    If JctObj(JctIndex).JctType = JuncType.jrelief And JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusOpen Then
      If JctObj(JctIndex).JReliefValve.ValveType = ValveTypeEnum.ValveInLine Then
        Select Case JctObj(JctIndex).JReliefValve.LossType
          Case ValveLossTypeEnum.ValveLossLinear, ValveLossTypeEnum.ValveLossCvValve
            ReturnValue = True 'Cv Liner or Cv Relationship Not a variable open relief and both must be countered as net flow passes through them
          Case Else
            ReturnValue = False  'Is an agumented flow relief, flow passes through pipe not the relief
        End Select
      End If
    End If
    Return ReturnValue
  End Function
  ''' <summary>
  ''' Skipped when full cost info is shown or costing is off. Otherwise it leaves monetary cost data
  ''' with a single operation cost type. With monetary data and NumCostTypes 0, nothing is added.
  ''' </summary>
  Private Sub CheckOptCostConsistency()
    'this function is called to ensure that any option menu changes are consistent with the costing method
    If ShowFullCostInfo() Then Exit Sub
    With CostSettings
      If .CostLevel = OptimizationCostEnum.optCostNone Then
        Exit Sub
      End If
      If .CostDataType <> optobjCategoryEnum.optobjCatMonetary Then
        .CostDataType = optobjCategoryEnum.optobjCatMonetary
        .NumCostTypes = 1
        ' NumCostTypes is set before the write, so this always fills CostType(1).
        .CostType(.NumCostTypes) = optobjCostTypeEnum.optobjCostTypeOperation
      ElseIf .NumCostTypes > 1 Then
        .NumCostTypes = 1
        .CostType(.NumCostTypes) = optobjCostTypeEnum.optobjCostTypeOperation
      ElseIf .NumCostTypes = 1 Then
        If .CostType(1) <> optobjCostTypeEnum.optobjCostTypeOperation Then
          .CostType(1) = optobjCostTypeEnum.optobjCostTypeOperation
        End If
      End If
    End With
  End Sub

  'Any Print ordering that is changed has to be changed in all of the main grids in Output Data
  'So if it is changed in the MSOutput object, It has to be changed in the PrintSortTable
  Friend Sub ReOrderMSOutputObj(ByRef ObjType As objtypesEnum, ByRef RefRowOrder() As Integer)
    'this subroutine reorders the PipeGrid or JctGrid during a plot or print operation
    Select Case ObjType
      ' Pipe and junction objects of the current scenario store their grid row, so OutputGridRow
      ' must be rewritten after ReOrderGridInfo. The summary grids keep no such back-reference.
      Case objtypesEnum.objtypePipe
        MSPipeOutput.ReOrderGridInfo(RefRowOrder)
        'Add the Grid Output Row Stage For Changing Properties Set Up
        Dim ScenNumber As Integer = ScenarioMgr.CurrentNumber ' ScenarioNumber
        With MSPipeOutput
          For i As Integer = 1 To .NumItems
            If .ScenIndex(i) = ScenNumber Then
              PipeObj(MSPipeOutput(i)).OutputGridRow = i
            End If
          Next i
        End With
      Case objtypesEnum.objtypeJct
        MSJctOutput.ReOrderGridInfo(RefRowOrder)
        'Add the Grid Output Row Stage For Changing Properties Set Up
        Dim ScenNumber As Integer = ScenarioMgr.CurrentNumber ' ScenarioNumber
        With MSJctOutput
          For i As Integer = 1 To .NumItems
            If .ScenIndex(i) = ScenNumber Then
              JctObj(MSJctOutput(i)).OutputGridRow = i
            End If
          Next i
        End With

      Case objtypesEnum.objtypePumpSummary
        MSPumpSumOutput.ReOrderGridInfo(RefRowOrder)
      Case objtypesEnum.objtypeValveSummary
        MSValveSumOutput.ReOrderGridInfo(RefRowOrder)
      Case objtypesEnum.objtypeHexSummary
        MSHexSumOutput.ReOrderGridInfo(RefRowOrder)
      Case objtypesEnum.objtypeTankSummary
        MSTankSumOutput.ReOrderGridInfo(RefRowOrder)
      Case objtypesEnum.objtypeSlurryOutput
        MSSlurryOutput.ReOrderGridInfo(RefRowOrder)
      Case objtypesEnum.objtypeCostReport
        'no reorder item info
      Case objtypesEnum.objtypePipeOptOutput
        'no reorder item info
    End Select
  End Sub

  ''' <summary>
  ''' Only pumps controlling discharge or suction pressure with ControlIfExceeded of 1 or more are
  ''' cleared; other pumps keep IsPumpControlling.
  ''' </summary>
  Private Sub ResetControllingPumps()
    For JctIndex As Integer = 1 To MaxJctIndex
      If JctObj(JctIndex).JctType = JuncType.pump Then
        With JctObj(JctIndex).JPump
          If (.IsControlDischargePressurePump Or .IsControlSuctionPressurePump) And .ControlIfExceeded >= 1 Then
            .IsPumpControlling = False
          End If
        End With
      End If
    Next JctIndex
  End Sub

  ''' <summary>
  ''' Outside the access or optimization condition, SolverFailed is left untouched. Inside it,
  ''' SolverFailed is cleared to 0 before the check so an earlier failure does not persist.
  ''' </summary>
  Private Sub SetSolverFailedStatus()
    'call the function to check for fatal solver errors and sets the solver failed variable to the error type
    'System can only set solverfailed to true if the user has gsc access level
    If FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Or OptimizationData.OptimizeLevel >= OptimizationLevelEnum.optStage2 Then
      SolverFailed = 0
      If FatalSolverErrorExists() Then
        SolverFailed = SolverError
      End If
    End If
  End Sub

  ''' <summary>
  ''' Recursive depth-first walk away from StartingJct. JctDoneStatus is not reset here, so each
  ''' junction is counted at most once per caller reset. NumBound and NumPress are ByRef running
  ''' totals that the caller must zero first.
  ''' </summary>
  Private Sub CheckForBoundaries(ByRef StartingJct As Integer, ByRef StartingLeg As Integer, ByRef NumBound As Integer, ByRef NumPress As Integer)
    'this starts with a leg and counts the boundaries reachable from the leg's other end
    Dim OtherJct As Integer
    With SolverLegObj(StartingLeg)
      .LegDoneStatus = 1
      OtherJct = .GetOtherJctIndex(StartingJct)
    End With
    With JctObj(OtherJct)
      If .JctDoneStatus = 0 Then
        .JctDoneStatus = 1
        If IsJctABoundary(OtherJct) Then
          NumBound = NumBound + 1
        End If
        If IsJctAPressTypeBoundary(OtherJct) Then
          NumPress = NumPress + 1
        End If
        Dim NextLeg As Integer
        For LegInd As Integer = 1 To .NumLegsAtJct
          NextLeg = .LegsAtJct(LegInd)
          If SolverLegObj(NextLeg).LegDoneStatus = 0 And NextLeg <> StartingLeg Then
            CheckForBoundaries(OtherJct, NextLeg, NumBound, NumPress)
          End If
        Next LegInd
      End If
    End With
  End Sub
  ''' <summary>
  ''' Recursive depth-first search. Each call pushes LegIndex and the junction it was entered from
  ''' onto the shared path, and pops them on return. LegDoneStatus is not cleared on backtrack, so
  ''' within one search each leg is followed at most once. LoopFound is overwritten at each closure,
  ''' so it reflects only the most recent one.
  ''' </summary>
  Private Sub CheckForLoop(ByRef JctIndex As Integer, ByRef LegIndex As Integer, ByRef StartingJct As Integer, ByRef LoopFound As Boolean)

    'this starts with a leg and follows the attached legs looking for a path back to the starting junction
    SolverLegObj(LegIndex).LegDoneStatus = 1

    'keep track of the path of legs that are being explored for loops
    NumLegsBeingChecked = NumLegsBeingChecked + 1
    LegsBeingChecked(NumLegsBeingChecked) = LegIndex
    LegCheckedStartJctIndex(NumLegsBeingChecked) = JctIndex

    Dim NextJct As Integer = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)
    If NextJct = StartingJct Then 'Loop Found

      'See if this loop already exists
      LoopFound = True 'initialize to true for a new loop
      For LoopInd As Integer = 1 To NumSolverLoopObjs
        ' A loop reached again from another starting junction or leg matches an existing loop here
        ' and is not added twice.
        If SolverLoopObj(LoopInd).CheckLoop(NumLegsBeingChecked, LegsBeingChecked) = True Then
          LoopFound = False 'loop already found
          Exit For
        End If
      Next LoopInd

      If LoopFound = True Then 'Only add a new loop if it is not a duplicate
        NumSolverLoopObjs = NumSolverLoopObjs + 1
        ReDim Preserve SolverLoopObj(NumSolverLoopObjs)
        SolverLoopObj(NumSolverLoopObjs) = New Loop_Cls
        'Add all leg numbers to the loop in the forward direction

        Dim StartJctIndexForLeg As Integer = StartingJct
        ' Walks the path from StartingJct and records each leg's direction: 1 when its endpoint 1
        ' is the current junction, else 2, then moves to the leg's other end. Example: legs 5 (3
        ' to 7) and 9 (3 to 7) starting at junction 3 give leg 5 with 1, then at junction 7 leg 9
        ' with 2, ending back at 3.
        For ArrayPosInd As Integer = 1 To NumLegsBeingChecked

          With SolverLegObj(LegsBeingChecked(ArrayPosInd))
            If .JctIndexAtEndPoint(1) = StartJctIndexForLeg Then
              SolverLoopObj(NumSolverLoopObjs).AddLeg(LegsBeingChecked(ArrayPosInd), 1)
              StartJctIndexForLeg = SolverLegObj(LegsBeingChecked(ArrayPosInd)).JctIndexAtEndPoint(2)
            Else
              SolverLoopObj(NumSolverLoopObjs).AddLeg(LegsBeingChecked(ArrayPosInd), 2)
              StartJctIndexForLeg = SolverLegObj(LegsBeingChecked(ArrayPosInd)).JctIndexAtEndPoint(1)
            End If
          End With

        Next ArrayPosInd


      End If

    Else
      'the leg array can get huge while searching for a leg that has already been added,
      'so the junctions already on the path are checked here
      Dim NewJunction As Boolean = False
      ' Starts at 2 because entry 1 holds StartingJct, and reaching StartingJct is handled as a
      ' closed loop above. NewJunction is set True when NextJct already begins a leg on the
      ' current path, which stops the search from circling a loop that does not pass through
      ' StartingJct.
      For JctArrayInd As Integer = 2 To NumLegsBeingChecked
        If NextJct = LegCheckedStartJctIndex(JctArrayInd) Then
          NewJunction = True
          Exit For
        End If
      Next JctArrayInd

      If NewJunction = False Then
        'look for new legs to go to
        Dim NextLeg As Integer
        For LegInd As Integer = 1 To JctObj(NextJct).NumLegsAtJct
          NextLeg = JctObj(NextJct).LegsAtJct(LegInd)
          'look at legs that haven't been done yet and ignore the path legs back to the original start leg
          If SolverLegObj(NextLeg).LegDoneStatus = 0 And NextLeg <> LegIndex Then
            'on the first call of this subroutine the value of LoopFound gets passed to this subroutine, 
            'no new legs have been done or any loops found yet
            CheckForLoop(NextJct, NextLeg, StartingJct, LoopFound)
          End If
        Next LegInd
      End If
    End If

    'remove this leg from the path being checked
    LegsBeingChecked(NumLegsBeingChecked) = 0
    LegCheckedStartJctIndex(NumLegsBeingChecked) = 0
    NumLegsBeingChecked = NumLegsBeingChecked - 1
  End Sub
  ''' <summary>
  ''' LoopIndex 0 prints every loop; any other value prints only that loop.
  ''' </summary>
  Friend Sub dbgPrintAllLoopObjs(Optional ByRef IncludeFullLegInfo As Boolean = False, Optional ByRef LoopIndex As Integer = 0)
    Dim StartLoop As Integer
    Dim EndLoop As Integer
    If LoopIndex = 0 Then
      StartLoop = 1
      EndLoop = NumSolverLoopObjs
    Else
      StartLoop = LoopIndex
      EndLoop = LoopIndex
    End If

    Dim LoopInd As Integer
    For LoopInd = StartLoop To EndLoop
      SolverLoopObj(LoopInd).dbgPrintLoopInfo(IncludeFullLegInfo)
    Next LoopInd

  End Sub
  Private Sub DetermineIsolatedLoops()
    'this subroutine determines a) loops that are isolated from any other loop and b) whether a loop has pressure in it
    ClearSolverLoopObjs()
    Dim StartingLeg As Integer
    Dim StartingJct As Integer

    Dim JctInd As Integer
    Dim LegInd As Integer
    Dim LoopInd As Integer
    Dim Ind2 As Integer
    Dim Ind3 As Integer

    Dim LoopFound As Boolean

    ' Loop searches start only at junctions with more than two pipes. Legs with LegType 8 or above
    ' are never starting legs.
    For JctInd = 1 To MaxJctIndex  'find intersection points
      If JctObj(JctInd).NumberOfPipes > 2 Then
        For LegInd = 1 To JctObj(JctInd).NumLegsAtJct
          StartingLeg = JctObj(JctInd).LegsAtJct(LegInd)
          If SolverLegObj(StartingLeg).LegType < 8 Then

            StartingJct = JctInd
            LoopFound = False 'set to true if a loop is found

            ' Done flags and the path are reset for every starting leg, so each search is
            ' independent and may find the same loop again; the duplicate check then drops it.
            For Ind2 = 1 To NumSolverLegObjs
              SolverLegObj(Ind2).LegDoneStatus = 0
            Next Ind2
            ReDim LegsBeingChecked(NumSolverLegObjs)
            ReDim LegCheckedStartJctIndex(NumSolverLegObjs)
            NumLegsBeingChecked = 0
            'try to find a loop starting with this leg
            CheckForLoop(JctInd, StartingLeg, StartingJct, LoopFound)
          End If
        Next LegInd
      End If
    Next JctInd

    'see if loops are isolated from other loops and if pressure is in the loop
    For LoopInd = 1 To NumSolverLoopObjs
      Dim NumBoundaries As Integer = 0
      Dim NumNoPressure As Integer = 0

      'set all flags to false to allow exploration from all junctions in the loop
      For JctInd = 1 To MaxJctIndex
        JctObj(JctInd).JctDoneStatus = 0
      Next JctInd

      For Ind2 = 1 To SolverLoopObj(LoopInd).NumLegs
        StartingLeg = SolverLoopObj(LoopInd)(Ind2)
        StartingJct = SolverLegObj(StartingLeg).JctIndexAtEndPoint(SolverLoopObj(LoopInd).StartingEndpoint(Ind2))

        'look for boundaries
        Dim NumLoopPressureBoundaries As Integer = 0

        With JctObj(StartingJct)
          If .NumOpenLegsAtJct > 2 Then
            For LegIndex As Integer = 1 To .NumLegsAtJct
              Dim LeavingLegIndex As Integer = .LegsAtJct(LegIndex)
              ' Only legs outside the loop (position 0) with LegType below 8 lead away from it.
              If SolverLegObj(LeavingLegIndex).LegType < 8 And SolverLoopObj(LoopInd).LegPositionInLoop(LeavingLegIndex) = 0 Then

                'reset legs to ok to explore found paths
                For Ind3 = 1 To NumSolverLegObjs
                  SolverLegObj(Ind3).LegDoneStatus = 0
                Next Ind3
                'Set the Loop legs to Done, so they are not picked up as loops
                For Ind3 = 1 To SolverLoopObj(LoopInd).NumLegs
                  ' Loop legs are marked done so the boundary walk cannot come back through the
                  ' loop itself.
                  SolverLegObj(SolverLoopObj(LoopInd)(Ind3)).LegDoneStatus = 1
                Next Ind3

                ReDim LegsBeingChecked(NumSolverLegObjs)
                ReDim LegCheckedStartJctIndex(NumSolverLegObjs)
                NumLegsBeingChecked = 0

                Dim TmpNumBoundaries As Integer = 0
                Dim TmpNumLoopPressureBoundaries As Integer = 0
                CheckForBoundaries(StartingJct, LeavingLegIndex, TmpNumBoundaries, TmpNumLoopPressureBoundaries)

                If TmpNumBoundaries > 0 Then
                  'the leg leaving the loop at startingjct eventually ends up with a boundary (Reservoir, Tank, or constant pressure Junction)
                  NumBoundaries = NumBoundaries + 1
                End If
                'TmpNumLoopPressureBoundaries is used to determine when an actual pressure equation is required for this leg
                '           to decide flow directions in the isolated loop
                If TmpNumLoopPressureBoundaries > 0 Then
                  ' NumNoPressure rises at most once per loop junction, so it counts junctions
                  ' with at least one leaving leg that reaches a pressure-type boundary.
                  ' PressureJctIndex keeps the last such junction.
                  If NumLoopPressureBoundaries = 0 Then NumNoPressure = NumNoPressure + 1
                  NumLoopPressureBoundaries = NumLoopPressureBoundaries + 1
                  SolverLoopObj(LoopInd).PressureJctIndex = StartingJct 'There are multiple pressure starting points
                End If

              End If
            Next LegIndex
          End If

        End With

      Next Ind2

      'set the looptype to no pressure if no pressure boundaries are found for any of the legs
      If NumNoPressure = 0 Then
        SolverLoopObj(LoopInd).LoopType = Loop_Cls.looptypeEnum.looptypeNoPressure

      ElseIf NumNoPressure = 1 Then 'may have pressure
        If NumBoundaries = 1 Then
          SolverLoopObj(LoopInd).LoopType = Loop_Cls.looptypeEnum.looptypeSetPressure
        Else
          SolverLoopObj(LoopInd).LoopType = Loop_Cls.looptypeEnum.looptypeCalcPressure
        End If

      ElseIf NumNoPressure >= 2 Then
        SolverLoopObj(LoopInd).LoopType = Loop_Cls.looptypeEnum.looptypeNotIsolated

      End If
    Next LoopInd
  End Sub


End Module
