Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports Fathom.ComponentData

Partial Module SolveMod


    '**************************************************
    '   SolveMod.bas - Have module form for Solver
    '**************************************************

    '#### Recent Versions    #####################################################################
    '## Versions 12.0.0 - 11.7.3 ## Move to new version numbering scheme

#Region "General Archive / Unarchive Procedures"

    ''' <summary>
    ''' Restores one saved block of solver data, chosen by DataType. Each read advances StartPos, so
    ''' the fields must be read in the same order they were written. ArchiveData is used only for
    ''' the transient message list and must be supplied for that type.
    ''' </summary>
    Friend Sub UnarchiveGeneralInfo(ByRef DataType As Integer, ByVal ArchiveSB As System.Text.StringBuilder, Optional ByVal ArchiveData As List(Of Tuple(Of String, Integer)) = Nothing)
        'Unarchive data for this module
        Dim TempStr As String
        Dim Pos As Integer
        Dim InfoStr As String
        Dim ErrCode As Integer, ArchiveStr As String, TempInt As Integer, i As Integer, TempSng As Single
        Dim StartPos As Integer = 1 'Start at beginning of string
        Dim TempJctNum As Integer
        Dim WarningStr As String
        Dim TempStr5_Renamed As String
        Select Case DataType
            Case FileIOSharedMod.DataTypeEnum.GeneralInfo_DT

                ArchiveStr = ArchiveSB.ToString 'This is fast compared to iterative if spacer strings are long
                ModelFileRead_Mod.GetStringData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, StartDateAndTime, ErrCode, True)
                ModelFileRead_Mod.GetSingleData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, Exec_Time, ErrCode)
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TempInt, ErrCode)
                FORMOutput.ClearWarningLevel() 'Allow these warning to show up once again.
                FORMOutput.WarningLevel = TempInt
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TotalPIterations, ErrCode)
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TotalTHIterations, ErrCode)
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TotalFlowIterations, ErrCode)
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TotalOptimizationCalls, ErrCode)
                ' A missing, unreadable or non-positive value leaves -1, meaning no lowered value
                ' was stored.
                FlowRelaxLoweredVal = -1
                ModelFileRead_Mod.GetSingleData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TempSng, ErrCode)
                If TempSng > 0 And ErrCode = 0 Then FlowRelaxLoweredVal = TempSng
                FlowTolLoweredVal = -1
                ModelFileRead_Mod.GetSingleData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TempSng, ErrCode)
                If TempSng > 0 And ErrCode = 0 Then FlowTolLoweredVal = TempSng
                ModelFileRead_Mod.GetStringData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, VersionRunForArchive, ErrCode, True)
                ' A failed read leaves an empty version rather than a partial one.
                If ErrCode Then
                    VersionRunForArchive = ""
                Else
                    VersionRunForArchive = CommonStrings.AddFluidComma(VersionRunForArchive, True)
                End If

            Case FileIOSharedMod.DataTypeEnum.SpecialValve_DT 'Data for Special Valve adjustments in solver
                'Don't need to clear because array gets redimensioned with every save

                ArchiveStr = ArchiveSB.ToString

                ' Each entry is stored as a length followed by that many characters. The array is
                ' filled from index 1.
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, NumSpecialValveChange, ErrCode)
                ' A count of zero or less leaves the array as it was.
                If NumSpecialValveChange > 0 Then
                    ReDim SpecialValveChange(NumSpecialValveChange)
                    For i = 1 To NumSpecialValveChange
                        ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TempInt, ErrCode)
                        ' Text is taken only if the length fits in the rest of the string.
                        ' StartPos is 1-based while Substring is 0-based, hence the -1. A length
                        ' of 5 at StartPos 10 takes characters 10 to 14 and moves StartPos to 16,
                        ' past the separator.
                        If TempInt > 0 And StartPos + TempInt - 1 <= ArchiveStr.Length Then
                            SpecialValveChange(i) = ArchiveStr.Substring(StartPos - 1, TempInt)
                            StartPos += TempInt + 1
                        Else
                            ' A zero, negative or overlong length skips one character and leaves
                            ' that entry Nothing.
                            StartPos += 1
                        End If
                    Next i
                End If

            Case FileIOSharedMod.DataTypeEnum.AutoSized_DT

                If IsAutomatedSizingUsedAny() Then
                    ArchiveStr = ArchiveSB.ToString
                    If Optimization_Mod.OptimizationData.OptimizeLevel > 0 Then 'This doesn't matter if 0 as it will be overwritten by the value calculated in SetOptimizationStep
                        Call Optimization_Mod.UnarchiveGeneralOptInfo(ArchiveStr)
                    End If
                End If

            Case FileIOSharedMod.DataTypeEnum.TransientMessageList_DT
                ErrCode = 0
                Call Solver3.ClearTransientMessagesByTime()
                ' ArchiveData must not be Nothing for this data type.
                For i = 0 To ArchiveData.Count - 1
                    TempStr5_Renamed = ArchiveData(i).Item1
                    If Not String.IsNullOrEmpty(TempStr5_Renamed) Then
                        InfoStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "", "", "")
                        ' The time is the last word before the localized "seconds" word, so "...
                        ' at 12.5 seconds" yields 12.5. Without that word the time is -9999.
                        Pos = TempStr5_Renamed.IndexOf(InfoStr)
                        If Pos < 0 Then
                            TempSng = -9999
                        Else
                            WarningStr = TempStr5_Renamed.Substring(0, Pos).Trim
                            Dim TempArr() As String = WarningStr.Split(New Char() {" "c})
                            WarningStr = TempArr(TempArr.GetLength(0) - 1)
                            TempSng = CommonNumbers.CSingle(WarningStr, False, False)
                        End If
                        TempJctNum = JctIndexFromTag(CommonNumbers.CInteger(CStr(ArchiveData(i).Item2), False))
                        If TempJctNum > 0 Then 'this covers the case when tag could be 0 which will be the case if tag is InvalidInt
                            JctObj(TempJctNum).AddTransientMessage(TempStr5_Renamed, TempSng)
                        End If
                    End If
                Next

            Case FileIOSharedMod.DataTypeEnum.TransientExtrap_DT
                ArchiveStr = ArchiveSB.ToString
                ErrCode = 0
                ' Tags are read until a read fails, which is how the end of the list is found.
                ' Tags of zero or less are skipped.
                Do While ErrCode = 0
                    ModelFileRead_Mod.GetStringData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, TempStr, ErrCode, True)
                    If ErrCode Then Exit Do
                    TempJctNum = CommonNumbers.CInteger(TempStr, False)
                    If TempJctNum > 0 Then
                        i = JctIndexFromTag(TempJctNum)
                        If i > 0 Then JctObj(i).TransientDataExtrapolated = True
                    End If
                Loop

            Case FileIOSharedMod.DataTypeEnum.RunCompleteFlag 'data for flags that denote run completeness
                ArchiveStr = ArchiveSB.ToString

                ' Read in the order written: completion flag, terminating time step, then
                ' terminating time.
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, RunCompleteFlag, ErrCode)
                ModelFileRead_Mod.GetIntegerData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, RunTerminatedTimeStep, ErrCode)
                ModelFileRead_Mod.GetSingleData(ArchiveStr, StartPos, CodeBase.sepTypeEnum.SPACE_SEP, RunTerminatedTime, ErrCode)

        End Select

    End Sub


    ' ================================================================================================================

#End Region


#Region "Solver support Functions (Note these are not self contained (so may not be used else where)"

    ''' <summary>
    ''' Sets pressures in legs from neighbouring junctions, repeating full passes until a pass sets
    ''' none.
    ''' </summary>
    Private Sub UpdateClosedLegPressures()

        Dim LegSolveStatus(), PreviousStatus() As Integer
        Dim LegDirectionKnownCount As Integer
        Dim LoopFlag As Integer, JctIndx As Integer
        Dim LegIndx As Integer, TempLegIndx As Integer, TempCount As Integer, k As Integer
        Dim TempLegSolveStatus As Integer, LegEndIndx As Integer

        'LegSolveStatus is initialized to 0 if it is not possible to solve pressure in that leg at the moment
        '                                    1 if this leg may have pressure solved but it cant move forward
        '                                   -1 if this leg can be solved for pressure
        ReDim LegSolveStatus(NumSolverLegObjs)

        ReDim PreviousStatus(NumSolverLegObjs)
        For LegIndx = 1 To NumSolverLegObjs
            If SolverLegObj(LegIndx).LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                LegSolveStatus(LegIndx) = 0
            ElseIf SolverLegObj(LegIndx).LegType = SolverLegObject.legtypeEnum.legtypeTopping Then
                LegSolveStatus(LegIndx) = 0 'Free surface pipe alone is not enough to close the leg, the Jct is closed if leg is open or closed it doesn, matter
            ElseIf SolverLegObj(LegIndx).LegType = SolverLegObject.legtypeEnum.legtypeSummed And SolverLegObj(LegIndx).FlowLeg = 0.0# Then
                LegSolveStatus(LegIndx) = 0
            Else
                LegSolveStatus(LegIndx) = -1
            End If
            SolverLegObj(LegIndx).LegDoneStatus = 0 'Keep track of which legs have unknown flows and pressures defined at a Jct (Dependent legs)
        Next

        'Keep track of total number of direction known at iteration or loop counter
        LegDirectionKnownCount = 0 'Count of legs with pressure set
        ' Each leg can be set at most twice: once from an end while its status is 0, and once
        ' more, after which it becomes -1. So the loop always ends.
        LoopFlag = -1 'Loop until can no longer solve node's pressure
        Do While LoopFlag <> 0
            LoopFlag = 0

            For LegIndx = 1 To NumSolverLegObjs
                If LegSolveStatus(LegIndx) <> -1 Then 'If not constant pressure in leg then see if we can solve pressures at this Jct
                    For LegEndIndx = 1 To 2 'Each end of leg
                        JctIndx = SolverLegObj(LegIndx).JctIndexAtEndPoint(LegEndIndx) 'Leg's Jct index
                        TempCount = 0 'Number of legs at junction
                        TempLegSolveStatus = 0 'set status of leg.  Set TempLegSolveStatus to -1 if can set status of leg

                        If JctCanSetLegPressure(LegIndx, JctIndx) Then
                            TempLegSolveStatus = -1
                        ElseIf JctObj(JctIndx).SolutionStatus = JctSolutionStatusEnum.SolutionNotPossible Then
                            TempLegSolveStatus = -1
                        ElseIf JctObj(JctIndx).JctType = JctTypeEnum.IncBoundaryJctType And JctObj(JctIndx).SpecialConditionSolver = JctSpecialCondSolverConstant.pdefined Then
                            TempLegSolveStatus = -1
                        ElseIf JctObj(JctIndx).JctType = JunctionData.JctTypeEnum.RelationalJunctionType Then
                            'If the junction is connected to through leg can be solvedthen the other leg cannot be solved
                            If SolverLegObj(LegIndx).JctIndexAtEndPoint(2) = JctIndx Then
                                ' At a relational junction, only the leg whose second end is on
                                ' the junction can be set from it.
                                TempLegSolveStatus = -1
                            End If
                        Else
                            For k = 1 To JctObj(JctIndx).NumLegsAtJct
                                TempLegIndx = JctObj(JctIndx).LegsAtJct(k)
                                If LegIndx <> TempLegIndx Then 'Check that not current leg
                                    If LegSolveStatus(TempLegIndx) = -1 Then 'Leg already has pressure set so don't have to
                                        If JctObj(JctIndx).JctType = Fathom.ComponentData.JctTypeEnum.UniformFlowJctType And JctObj(JctIndx).SpecialConditionSolver >= 3 Then    '#P_MASTER_PRESS or PT_MATCH
                                            If Solver3.ThreeWayValveCanPassPressure(LegIndx, TempLegIndx, JctIndx) Then
                                                TempLegSolveStatus = -1
                                                Exit For 'Enough connected legs have known properties for equality of pressure to be transferred
                                            End If
                                        ElseIf JctObj(JctIndx).JctType = JunctionData.JctTypeEnum.RelationalJunctionType Then
                                            TempLegSolveStatus = 0 'We need to calculate the flow in the leg before the pressure can be calculated.
                                        Else
                                            TempLegSolveStatus = -1
                                            Exit For 'Enough connected legs have known properties for equality of pressure to be transferred
                                        End If
                                    End If
                                End If
                            Next k
                        End If
                        'Special handling of JctTypes 
                        If JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.JctSpecCondCVSolverConstant.HxUsed Then 'HxUsed
                            If JctObj(JctIndx).JctType = JctTypeEnum.IncBoundaryJctType And JctObj(JctIndx).NumberOfPipes > 1 Then
                                'Can solve both pprop and pstat for H_based info for branch Use.
                            ElseIf JctObj(JctIndx).JctType = JctTypeEnum.StorageJctType Then
                                If JctObj(JctIndx).JFlowKnown.UseReferencePressure <> ReferencePressureEnum.GaugePressures Then
                                    'Can solve both pprop and pstat for H_based info for branch Use.
                                Else
                                    TempLegSolveStatus = 0  'Can't solve because must wait until have reference data from jct that is used to do calc.	
                                End If
                            Else
                                TempLegSolveStatus = 0
                            End If
                        ElseIf JctObj(JctIndx).JctType = JctTypeEnum.ControlValveJctType And Not JctIsPDCV(JctIndx) Then 'Standard Jct type
                            If JctObj(JctIndx).ModelStatus = Fathom.ComponentData.ControlValveStatusConstant.statusOPNV Then
                                'Always ok to propagate pressure if open and flow in direction of leg
                            ElseIf JctObj(JctIndx).ModelStatus = Fathom.ComponentData.ControlValveStatusConstant.statusCLSD Then
                            ElseIf JctObj(JctIndx).ModelStatus = Fathom.ComponentData.ControlValveStatusConstant.statusFOPV Or JctObj(JctIndx).ModelStatus = Fathom.ComponentData.ControlValveStatusConstant.statusFCPV Then
                                ' A valve closed by itself blocks pressure transfer. Otherwise it
                                ' passes pressure only if its failure action maintains outlet flow
                                ' direction or it always controls.
                                If IsObjClosedByItself(ComponentData.objtypesEnum.objtypeJct, JctObj(JctIndx).Number, JctObj(JctIndx).JctClosedBy) Then
                                    TempLegSolveStatus = 0  'If closed by itself, then we can't set pressure on legs connected to this Jct
                                ElseIf JctObj(JctIndx).JControlValve.FailureActionInletSolver = Fathom.ComponentData.ControlValveActionConstant.MaintainsOutletFlowDirection Or JctObj(JctIndx).JControlValve.AlwaysControl Then
                                Else
                                    TempLegSolveStatus = 0
                                End If
                            Else
                                TempLegSolveStatus = 0
                            End If
                        ElseIf JctObj(JctIndx).JctType = Fathom.ComponentData.JctTypeEnum.PumpJctType Then
                            ' A pump passes pressure back only when pressure control is on or it
                            ' is submerged.
                            If JctObj(JctIndx).SpecialConditionSolver <> Fathom.ComponentData.CVPumpSolverConstant.pressure_controlled_on And Not IsSubmergedPump(JctIndx) Then
                                TempLegSolveStatus = 0  'Pump does not propagate output pressure to inlet leg
                            ElseIf JctObj(JctIndx).ModelStatus = 5 Then 'Status of being off
                                TempLegSolveStatus = 0  'If pump is off it does not propagate output pressure to inlet leg
                            End If
                        ElseIf JctObj(JctIndx).JctType = Fathom.ComponentData.JctTypeEnum.UniformFlowJctType Then
                            ' At a uniform flow junction, a leg whose first or last pipe is the
                            ' junction's pipe 2 or 3 is not set when the junction's condition
                            ' solves that pipe from the other end.
                            If LegEndIndx = 1 Then
                                'check if leg is already solved (legdonestatus = 1) at a 3 way valve doesn't set pressures ahead
                                If (SolverLegObj(LegIndx).PipeIndex(1) = JctObj(JctIndx).PipeIndex(2)) And ((JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out1) Or (JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out_2)) Then  'UFJ Pipe 2 is on this leg
                                    TempLegSolveStatus = 0 ' If pressure is being solved for from the other end then this leg has pressure known but need flow before pressure can be calculated'UFJ solved from other side of leg
                                ElseIf (SolverLegObj(LegIndx).PipeIndex(1) = JctObj(JctIndx).PipeIndex(3)) And ((JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out_2) Or (JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out_all)) Then 'UFJ pipe 3 is on this leg
                                    TempLegSolveStatus = 0  'UFJ solved from other end of leg
                                End If
                            Else
                                If (SolverLegObj(LegIndx).LastPipeIndex(False) = JctObj(JctIndx).PipeIndex(2)) And ((JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out1) Or (JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out_2)) Then 'UFJ Pipe 2 is on this leg
                                    TempLegSolveStatus = 0  'UFJ solved from other side of leg
                                ElseIf (SolverLegObj(LegIndx).LastPipeIndex(False) = JctObj(JctIndx).PipeIndex(3)) And ((JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out_2) Or (JctObj(JctIndx).SpecialConditionSolver = Fathom.ComponentData.UFJSolverConstant.uflow_out_all)) Then 'UFJ pipe 3 is on this leg
                                    TempLegSolveStatus = 0  'UFJ solved from other end of leg
                                End If
                            End If
                        ElseIf JctObj(JctIndx).JctType = Fathom.ComponentData.JctTypeEnum.ValveJctType Then
                            ' A valve passes pressure only with pressure control on.
                            If JctObj(JctIndx).SpecialConditionSolver <> Fathom.ComponentData.CVPumpSolverConstant.pressure_controlled_on Then
                                TempLegSolveStatus = 0  'Valve (any valve) does not propagate output pressure to inlet leg
                            End If
                        End If

                        ' TempLegSolveStatus is only 0 or -1 (all bits set), so the integer And
                        ' acts as a logical And. A leg is not set again from the end that already
                        ' set it.
                        If TempLegSolveStatus And (LegSolveStatus(LegIndx) <> LegEndIndx) Then 'book says LegSolveStatus(k)=LegDir(j) + 1 but returns it back to default set
                            If JctObj(JctIndx).JctType = Fathom.ComponentData.JctTypeEnum.RelationalJunctionType Then       '(P_MASTER_PRESS), (PT_MATCH)
                                If (JctObj(JctIndx).SolutionStatus = Fathom.ComponentData.JctSolutionStatusEnum.Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given) Then 'to mark those jcts which are forward, will try to change this in the Solver3.UpdateSpecialJctFlowsRelational
                                    If SolverLegObj(LegIndx).JctIndexAtEndPoint(2) = JctIndx Then
                                        JctObj(JctIndx).SolutionStatus = JctSolutionStatusEnum.Q_SecStObj1_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given 'flow is known in this leg so will become back flow leg and will be evaluated later
                                    Else
                                        JctObj(JctIndx).SolutionStatus = JctSolutionStatusEnum.Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj2_Lft_Solved_Rgt_Given 'will be evaluated later
                                    End If
                                ElseIf (JctObj(JctIndx).SolutionStatus = Fathom.ComponentData.JctSolutionStatusEnum.Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj2_Lft_Solved_Rgt_Given) Then
                                    If SolverLegObj(LegIndx).JctIndexAtEndPoint(2) = JctIndx Then
                                        JctObj(JctIndx).SolutionStatus = JctSolutionStatusEnum.SolutionNotPossible ' then it is solved and is old back flow so now it is not possible to solve
                                    End If
                                ElseIf (JctObj(JctIndx).SolutionStatus = Fathom.ComponentData.JctSolutionStatusEnum.Q_SecStObj1_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given) Then
                                    If SolverLegObj(LegIndx).JctIndexAtEndPoint(1) = JctIndx Then
                                        JctObj(JctIndx).SolutionStatus = JctSolutionStatusEnum.SolutionNotPossible  'then it is solved and is old back flow so now it cant be solved
                                    End If
                                End If
                            Else
                                JctObj(JctIndx).SolutionStatus = JctSolutionStatusEnum.SolutionNotPossible 'Jct is no longer needed for pressure solution, get closer to solving model
                            End If
                            ' Solve for Pressure at LegIndx given JctIndx
                            SetLegPressures(LegIndx, JctIndx, LegEndIndx, TempCount) 'PRODUCES TempCount
                            If LegSolveStatus(LegIndx) > 0 Then 'If leg came into iteration as currently having known direction of flow then need to keep track
                                ' TempCount 0 here means SetLegPressures set pressure and flow
                                ' direction. Such a leg is listed once in PreviousStatus, which
                                ' cannot overflow because each leg is listed at most once before
                                ' turning -1.
                                If Not TempCount Then 'Sets pressure & new flow direction
                                    LegDirectionKnownCount = LegDirectionKnownCount + 1
                                    PreviousStatus(LegDirectionKnownCount) = LegIndx 'legindx came into routine as directionknown and still has direction known
                                    SolverLegObj(LegIndx).LegDoneStatus = -1
                                End If
                                ' Forcing -1 retires the leg once its second setting is handled.
                                TempCount = -1
                            Else
                                ' The status now holds the end, 1 or 2, from which pressure was
                                ' set, so the other end can still set it.
                                LegSolveStatus(LegIndx) = LegEndIndx 'Note if we get here, then TempCount is 0 when return
                            End If
                            LoopFlag = -1 'Have solved for at least one leg
                        End If
                        If TempCount Then
                            LegSolveStatus(LegIndx) = -1 'Don't look at this leg again
                            Exit For
                        End If
                    Next LegEndIndx
                End If
            Next LegIndx
        Loop
    End Sub

    '****************************************************************************************************
    ' Most (Checked) If certain Components A or C can provide enough info to determine flow in legs that can be
    ' set to be dependent.  Although component C can only solve flow
    ' for legs with flow known in another leg
    '****************************************************************************************************
    Private Sub UpdateDependentFlows() 'Determines flow values (or  equations) for gate legs and determine flows in dep legs

        Dim TempCount As Integer, LegAtJct As Integer
        Dim RecycleFlag As Boolean
        Dim LoopIndex As Integer, LegIndx As Integer

        '   1.determine leg status
        TempCount = 0

        ' TempCount becomes -1 if any closed, summed or topping leg exists. With none, the routine
        ' returns right after this loop.
        For LegIndx = 1 To NumSolverLegObjs
            Select Case SolverLegObj(LegIndx).LegType
                Case SolverLegObject.legtypeEnum.legtypeClosed, SolverLegObject.legtypeEnum.legtypeSummed, SolverLegObject.legtypeEnum.legtypeTopping
                    SolverLegObj(LegIndx).LegDoneStatus = 0
                    TempCount = -1
                Case Else 'all other legs done because have known flow, or are dependent
                    SolverLegObj(LegIndx).LegDoneStatus = -1
            End Select
        Next

        ' New method
        If Not TempCount Then Exit Sub

        ' make sure juctions are updated
        RecycleFlag = True
        ' Passes repeat until one sets no leg. Each leg goes from 0 to -1 only once, so the loop
        ' ends.
        Do While RecycleFlag = True
            RecycleFlag = False ' set to average case
            For LoopIndex = 1 To NumSolverLegObjs
                With SolverLegObj(LoopIndex)
                    If (.LegType = SolverLegObject.legtypeEnum.legtypeDependent Or .LegType = SolverLegObject.legtypeEnum.legtypeDependentDirect) And .LegDoneStatus = 0 Then

                        '	check for PRV downstream end of current leg

                        If JctIsPRV(.LastJctIndex) Then
                            'Note if flow in leg is reversed the Jct identifification is for an incorrect end
                            'so we don't even need to check if flow is reversed.
                            'gate flow direction is already known (rule out reversed orifice issue
                            LegAtJct = JctObj(.LastJctIndex).LegsAtJct(1)
                            ' The controlling leg is the other of the first two legs at the
                            ' junction, so this relies on those two legs being in positions 1 and
                            ' 2.
                            If LegAtJct = LoopIndex Then LegAtJct = JctObj(.LastJctIndex).LegsAtJct(2)
                            'Get JctIndex controlling flow in this leg.

                        ElseIf JctIsPSV(.FirstJctIndex) Then
                            'check if upstream node is aPSV
                            LegAtJct = JctObj(.FirstJctIndex).LegsAtJct(1)
                            If LegAtJct = LoopIndex Then LegAtJct = JctObj(.FirstJctIndex).LegsAtJct(2)

                        ElseIf JctIsControlDischargePressurePump(.LastJctIndex) Then
                            'check if downstream is controlled node on pressure discharge pump
                            LegAtJct = JctObj(.LastJctIndex).LegsAtJct(1)
                            If LegAtJct = LoopIndex Then LegAtJct = JctObj(.LastJctIndex).LegsAtJct(2)

                        ElseIf JctIsControlSuctionPressurePump(.FirstJctIndex) Then
                            '	check if upstream node is a pump controller JCT
                            LegAtJct = JctObj(.FirstJctIndex).LegsAtJct(1)
                            If LegAtJct = LoopIndex Then LegAtJct = JctObj(.FirstJctIndex).LegsAtJct(2)
                        ElseIf JctObj(.FirstJctIndex).JctType = JunctionData.JctTypeEnum.RelationalJunctionType Then   'If the component jctType is relational then identify the leg which controls flow at the jct.
                            LegAtJct = JctObj(.FirstJctIndex).LegsAtJct(1)
                            If LegAtJct = LoopIndex Then LegAtJct = JctObj(.FirstJctIndex).LegsAtJct(2)
                        Else
                            LegAtJct = 0   ' means that it does not fit a criteria for gate flow
                        End If

                        ' update leg if possible

                        If LegAtJct > 0 Then
                            ' A dependent source leg is used only once its own flow is done, so
                            ' flow is copied only from settled legs.
                            If SolverLegObj(LegAtJct).LegType <> SolverLegObject.legtypeEnum.legtypeDependent Or (SolverLegObj(LegAtJct).LegType = SolverLegObject.legtypeEnum.legtypeDependent And SolverLegObj(LegAtJct).LegDoneStatus = -1) Then
                                .FlowLeg = SolverLegObj(LegAtJct).FlowLeg 'NON-CHECKED, This was copied from below (in if main) and can solve for a circular loop.
                                'Solved
                                .LegDoneStatus = -1
                                RecycleFlag = True 'reloop to reresolve now known leg status
                            End If
                        End If
                    End If
                End With
            Next
        Loop

    End Sub


    ' This Function solves for final flow values in all legs
    Private Sub UpdateFlow(ByRef FlowConvergenceFlag As Boolean, ByRef FlowIterations As Integer, Optional ByRef UpdateIterations As Boolean = True, Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef RunSolverFlag As runsolverEnum = runsolverEnum.runsolverNewRun)

        ' FlowRelax, AbsFlowTolerance and RelFlowTolerance must be set before this is called.
        ' FlowConvergenceFlag comes back False unless the selected flow test passes.
        Dim MaxLegFlowRes As Single
        Dim MaxLegPercentFlowRes As Single
        Dim FlowLeg_Key() As Double
        Dim LastFlow As Double
        Dim ConvergeFlag_Abs As Boolean
        Dim ConvergeFlag_Rel As Boolean
        Dim LegIndx, TempInt, MaxLegAbsFlowResIndx, MaxLegRelFlowResIndx As Integer
        Dim LegObj As SolverLegObject

        ConvergeFlag_Abs = True
        ConvergeFlag_Rel = True
        FlowConvergenceFlag = False  'Assume flows are not converging
        MaxLegAbsFlowResIndx = 0
        MaxLegRelFlowResIndx = 0 'the leg index is at the max change in LegResA and R
        MaxLegFlowRes = 0 'Return absolute and relative flow iteration change
        MaxLegPercentFlowRes = 0

        ' Snapshot of every leg's flow before any leg is updated, so all convergence tests compare
        ' against the previous iteration and not against legs already changed in this pass.
        ReDim FlowLeg_Key(NumSolverLegObjs) 'redims the matrix to number of legs for TempFlowLeg
        For LegIndx = 1 To NumSolverLegObjs
            ' Reset so every leg is eligible for recalculation. A leg skipped below is still
            ' included in the convergence tests.
            SolverLegObj(LegIndx).LegDoneStatus = 0
            FlowLeg_Key(LegIndx) = SolverLegObj(LegIndx).FlowLeg 'Load temp flow leg with last flow leg value for reference
        Next

        For LegIndx = 1 To NumSolverLegObjs  'Calculate new leg flow values if not already solved
            LegObj = SolverLegObj(LegIndx)
            If LegObj.LegDoneStatus = 0 Then
                CalcFlow_Fathom(LegIndx, LastFlow)   'calculate flow in leg in runfathom if not solved
                ' A non-finite flow ends the pass with an error. Legs earlier in the loop keep
                ' their new flows, and none of the updates after the loop run.
                If Double.IsInfinity(LastFlow) Or Double.IsNaN(LastFlow) Then
                    SolverError = SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
                    Exit Sub
                End If
                ' A zero result is stored as exactly zero, with no relaxation toward the previous
                ' flow.
                If LastFlow <> 0.0# Then
                    ' This is under-relaxation: the stored flow is FlowRelax times the new flow
                    ' plus (1 - FlowRelax) times the previous flow. With FlowRelax 0.5, previous
                    ' 10 and new 20 it gives 0.5 * (10 - 20) + 20 = 15. FlowRelax 1 takes the new
                    ' flow unchanged.
                    LegObj.FlowLeg = (1.0# - FlowRelax) * (FlowLeg_Key(LegIndx) - LastFlow) + LastFlow
                ElseIf SolverLegObj(LegIndx).LegType >= SolverLegObject.legtypeEnum.legtypeSummed Then
                    LegObj.FlowLeg = 0.0#  '2.33 20721;  legtypesummeed was never reset to 0 before second PRV leg converged 2 iterations after first leg
                Else
                    LegObj.FlowLeg = 0.0#
                End If
            End If
            If Math.Abs(LegObj.FlowLeg - FlowLeg_Key(LegIndx)) > AbsFlowTolerance Then  'ConvergeFlag is true if Lag in terms of flows it would take to stop remaining Abs error
                ConvergeFlag_Abs = False
            End If
            ' When the previous flow is zero the relative change cannot be formed, so the absolute
            ' change is compared with the relative tolerance instead. For example, previous 10 and
            ' new 10.05 gives a relative change of 0.005.
            If Math.Abs(FlowLeg_Key(LegIndx)) > 0.0# Then 'lag error assumed that iteration to the rel flow tolerance in terms of flows it would take to achieve remaining relative error
                If (Math.Abs((LegObj.FlowLeg - FlowLeg_Key(LegIndx)) / FlowLeg_Key(LegIndx))) > RelFlowTolerance Then
                    ConvergeFlag_Rel = False
                End If
            Else
                If (Math.Abs(LegObj.FlowLeg - FlowLeg_Key(LegIndx))) > RelFlowTolerance Then
                    ConvergeFlag_Rel = False
                End If
            End If
            'Keep track of largest change in flow between iterations (AbIndy to adjust tolerance if need be and RelDy)
            If (Math.Abs(LegObj.FlowLeg - FlowLeg_Key(LegIndx))) >= MaxLegFlowRes Then
                MaxLegFlowRes = Math.Abs(LegObj.FlowLeg - FlowLeg_Key(LegIndx))
                ' Because >= is tested against a start of 0, the first leg always qualifies. This
                ' index is therefore set whenever at least one leg has been looped over.
                MaxLegAbsFlowResIndx = LegIndx
            End If
            If Math.Abs(FlowLeg_Key(LegIndx)) > 0.0# Then
                If (Math.Abs((LegObj.FlowLeg - FlowLeg_Key(LegIndx)) / FlowLeg_Key(LegIndx))) >= MaxLegPercentFlowRes Then
                    MaxLegPercentFlowRes = Math.Abs((LegObj.FlowLeg - FlowLeg_Key(LegIndx)) / FlowLeg_Key(LegIndx))
                    MaxLegRelFlowResIndx = LegIndx
                End If
            Else
                If (Math.Abs(LegObj.FlowLeg - FlowLeg_Key(LegIndx))) >= MaxLegPercentFlowRes Then
                    MaxLegPercentFlowRes = Math.Abs(LegObj.FlowLeg - FlowLeg_Key(LegIndx))
                    MaxLegRelFlowResIndx = LegIndx
                End If
            End If

            ' Cancelling leaves the convergence flag False and skips the dependent-flow, pipe and
            ' junction updates below.
            If CancelSolver() <> 0 Then Exit Sub

            UpdateFormIterateTime() 'Updates clock on FormIterate

            LegObj = Nothing
        Next

        ' abs_rel needs either test to pass and abs_and_rel needs both. A flow type not listed
        ' here leaves the flag False.
        Select Case ComponentData.SolutionData.FlowType
            Case FlowTypeEnum.CompRelative
                FlowConvergenceFlag = ConvergeFlag_Abs
            Case FlowTypeEnum.OutRelative
                FlowConvergenceFlag = ConvergeFlag_Rel
            Case FlowTypeEnum.abs_rel
                If ConvergeFlag_Abs = True Or ConvergeFlag_Rel = True Then
                    FlowConvergenceFlag = True
                End If
            Case FlowTypeEnum.abs_and_rel
                If ConvergeFlag_Abs And ConvergeFlag_Rel Then
                    FlowConvergenceFlag = True
                End If
        End Select

        ' Dependent legs are updated after the convergence tests, so their new flows do not affect
        ' this iteration's convergence result.
        If NumberOfComponentTypes(DataObjNumber.SpecialValveObjCode) > 0 Or NumberOfComponentTypes(DataObjNumber.MixedObjCode) > 0 Or NumberOfComponentTypes(DataObjNumber.AFTPressureRegulatorObjCode) > 0 Or Solver3.ControlledPumpsExist() Then
            UpdateDependentFlows()             ' Update Flows in dependent legs
        End If
        TempInt = 0
        TransferLegFlowToPipe(TempInt)         ' Calculate flows in Pipe
        UpdateStaticPressureJcts(True)          'Update Jct that are taken as constant pressure
        ' Distribute flow

        MaxLegFlowRes = MaxLegFlowRes * Flow_Tol_Factor_Abs
        CheckFlowSolutionProgress(MaxLegFlowRes, MaxLegPercentFlowRes, ShowFormIterateMessages)

        ' Update formiterate and set history array
        If UpdateIterations = True Then
            With GlobalDeclarations.FORMSolutionProgress
                ' The pressure, heat and concentration figures are read back from the text boxes.
                ' They therefore carry the last displayed values, rounded to the display format.
                UpdateFormIterate(TotalPIterations, TotalTHIterations, (TotalFlowIterations + FlowIterations), TotalCIterations, CommonNumbers.CSingle(.TXT_P_Out_Abs.Text, False, False), CommonNumbers.CSingle(.TXT_TH_Out_Abs.Text, False, False), MaxLegFlowRes, CommonNumbers.CSingle(.TXT_Concentration_Out_Abs.Text, False, False), CommonNumbers.CSingle(.TXT_P_Out_Rel.Text, False, False), CommonNumbers.CSingle(.TXT_TH_Out_Rel.Text, False, False), MaxLegPercentFlowRes, CommonNumbers.CSingle(.TXT_Concentration_Out_Rel.Text, False, False))
            End With
            If CancelSolver() = -1 Then Exit Sub

            If ComponentData.SolutionData.KeepHistory = 1 Then
                HistoryNumber = HistoryNumber + 1
                ' History is a ring of entries 1 to 10000, so the array must reach index 10000.
                ' After wrapping, entry 1 does not copy the local counts from entry 10000, because
                ' of the check below.
                If HistoryNumber > 10000 Then HistoryNumber = 1

                With History(HistoryNumber)
                    .HType = "F"
                    ' The total is the count carried from earlier work plus this run's iterations.
                    .Flow_Total = TotalFlowIterations + FlowIterations
                    .P_Total = TotalPIterations
                    .TH_Total = TotalTHIterations
                    If HistoryNumber > 1 Then
                        .P_Local = History(HistoryNumber - 1).P_Local
                        .TH_Local = History(HistoryNumber - 1).TH_Local
                    End If
                    .MaxResAbs = MaxLegFlowRes
                    .MaxResRel = MaxLegPercentFlowRes
                    ' -1 marks that a flow entry has no junction with the largest residual.
                    .MaxJctAbs = -1
                    .MaxJctRel = -1
                    .MaxPipeAbs = PipeObj(SolverLegObj(MaxLegAbsFlowResIndx).PipeIndex(1)).Number
                    .MaxPipeRel = PipeObj(SolverLegObj(MaxLegRelFlowResIndx).PipeIndex(1)).Number
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows elapsed time and the current maximum changes on the progress form. Flow fields change
    ''' only with flow balance on, and heat fields only with energy balance and modelled heat
    ''' transfer. The ByRef arguments are not modified.
    ''' </summary>
    Friend Sub UpdateFormIterate(ByRef P_Iter As Integer, ByRef TH_Iter As Integer, ByRef Q_Iter As Integer, ByRef C_Iter As Integer, ByVal Max_P_Out_Abs As Single, ByVal Max_TH_Out_Abs As Single, ByVal Max_Q_Out_Abs As Single, ByRef Max_C_Out_Abs As Single, ByVal Max_P_Out_Rel As Single, ByVal Max_TH_Out_Rel As Single, ByVal Max_Q_Out_Rel As Single, ByRef Max_C_Out_Rel As Single)

        'Updates info on current iteration
        Const DefaultFormat As String = "0.000E+00"
        ' Updates the clock
        Dim ElapsedSeconds As Single = GetElapsedRunTimeSeconds(SolverTimeElapsed)
        LastDisplayTime = ElapsedSeconds
        With FORMSolutionProgress
            .TXT_Time.Text = TimeDisplay(ElapsedSeconds, False, False, 1, -1)

            If ComponentData.SolutionData.FlowBalance Then
                ' The format gives four significant digits in scientific notation, so 0.0123 shows
                ' as 1.230E-02.
                .TXT_Q_Out_Rel.Text = Format(Max_Q_Out_Rel, DefaultFormat)
                .TXT_Q_Out_Abs.Text = Format(Max_Q_Out_Abs, DefaultFormat)
                .TXT_Q_Iter.Text = CommonStrings.ToSTR(Q_Iter)
            End If
            .TXT_P_Out_Rel.Text = Format(Max_P_Out_Rel, DefaultFormat)
            .TXT_P_Out_Abs.Text = Format(Max_P_Out_Abs, DefaultFormat)
            .TXT_P_Iter.Text = CommonStrings.ToSTR(P_Iter)
            If ComponentData.SolutionData.EnergyBalance And IsHeatTransferModeled() Then
                .TXT_TH_Out_Rel.Text = Format(Max_TH_Out_Rel, DefaultFormat)
                .TXT_TH_Out_Abs.Text = Format(Max_TH_Out_Abs, DefaultFormat)
                .TXT_TH_Iter.Text = CommonStrings.ToSTR(TH_Iter)
            End If

        End With
        ' Lets the form repaint and handle input, including a cancel request, during the solve.
        ' Other event handlers can run at this point.
        System.Windows.Forms.Application.DoEvents()
    End Sub


#End Region

End Module
