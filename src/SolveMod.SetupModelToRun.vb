Option Compare Text
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.IO
Imports DevExpress.XtraEditors

Partial Module SolveMod

 
#Region "iteration"
    Friend Sub GetSlurryTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowPipeIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As SlurryOutputEnum, ByRef Index As Integer)
        'Index is an index into the slurry output file, NOT a solver pipe index
        Dim PipeIndex As Integer
        Dim I As Integer
        Dim SP As Double
        Dim StartIndex As Integer
        Dim EndIndex As Integer
        ' Index > 0 gives one row and -1 gives every item in MSSlurryOutput. Zero or other
        ' negative values give rows 1 to NumDataObjs. TempStrArray must be sized to at least
        ' EndIndex.
        If Index > 0 Then
            StartIndex = Index
            EndIndex = Index
        ElseIf Index = -1 Then
            StartIndex = 1
            EndIndex = MSSlurryOutput.NumItems
        Else
            StartIndex = 1
            EndIndex = NumDataObjs
        End If
        ' Only the name output is filled. For any other OutType, TempStrArray is left untouched.
        Select Case OutType
            Case SlurryOutputEnum.slurryoutName
                For I = StartIndex To EndIndex
                    GetSlurryPipeIndexOrValueFromOutFile(Index, I, RowPipeIndex, CInteger(CStr(OutType)), 0, False, PipeIndex, SP)
                    ' A pipe index of zero or less has no pipe, so the not-available text is
                    ' shown.
                    If PipeIndex > 0 Then
                        TempStrArray(I) = PipeObj(PipeIndex).Name
                    Else
                        TempStrArray(I) = Common_Mod.GetSpecialOutputTextNA
                    End If
                Next I
        End Select
    End Sub

    Private Function IsJctABoundary(ByRef JctIndex As Integer) As Boolean
        'If this code is changed, that related code in IsPipeADirectBoundary may need to change also
        IsJctABoundary = False
        With JctObj(JctIndex)
            Select Case .SpecialConditionSolver
                ' A closed junction is never a boundary, whatever its type or curve.
                Case 1
                    '0 means open, 1 means closed 
                Case Else
                    ' A fixed-flow system curve is checked first and makes the junction a
                    ' boundary, even for types that would otherwise be pressure boundaries.
                    If JctObj(JctIndex).SystemCurveIsFixedFlow Then
                        IsJctABoundary = True
                    ElseIf IsJctAPressTypeBoundary(JctIndex) Then
                        IsJctABoundary = True
                    ElseIf .JctType = 3 Then
                        IsJctABoundary = True
                    ElseIf .JctType = 1 Then
                        ' Type 1 is a boundary only when both a nonzero flow and its units are
                        ' given. And does not short-circuit, so both sides are always evaluated.
                        If .JBranch.BoundaryFlow <> 0 And UnitsExist(.JBranch.BoundaryFlowUnits) Then
                            IsJctABoundary = True
                        End If
                    End If
            End Select
        End With
    End Function

    Friend Function IsJctAPressTypeBoundary(ByRef JctIndex As Integer) As Boolean
        'Locations with fixed pressure are used as a boundary condition during 
        'Mass of dissolved gas calculations
        'this boundary type can be overridden if the jct system curve is set to fixed flow
        'this function will not return true if the boundary is overridden.
        IsJctAPressTypeBoundary = False
        With JctObj(JctIndex)
            ' Fixed flow overrides every pressure boundary type below, so this returns False
            ' before the type is examined.
            If .SystemCurveIsFixedFlow Then Exit Function
            Select Case .SpecialConditionSolver
                Case 1
                    Exit Function   '0 means open, 1 means closed 
            End Select
            If .JctType = 2 Then
                'tanks
                If .JTank.IsReferencePressure Then
                    IsJctAPressTypeBoundary = True
                End If
            ElseIf .JctType = 4 Then
                IsJctAPressTypeBoundary = True
            ' And does not short-circuit. IsSubmergedPump and Is_Exit_Type run for every junction
            ' that reaches these tests, whatever its type.
            ElseIf .JctType = 17 And IsSubmergedPump(JctIndex) Then
                ' submerged pumps are boundaries
                IsJctAPressTypeBoundary = True
            ElseIf (.JctType = 8 Or .JctType = 12) And Is_Exit_Type(JctIndex) Then
                IsJctAPressTypeBoundary = True
            ' A relief junction counts as a pressure boundary only when it is an exit type, not
            ' closed, and SpecialCondition is not 5.
            ElseIf .JctType = 21 And Is_Exit_Type(JctIndex) And .GetJctState <> jctstatusEnum.jctstatusClosed And .SpecialCondition <> 5 Then
                IsJctAPressTypeBoundary = True
            ElseIf .JctType = 16 Then
                ' sprays are boundary pressure but not if closed
                If SprayJctIsOpen(JctIndex) Then IsJctAPressTypeBoundary = True
            ElseIf .JctType = 28 Then
                'weirs
                If .JWeir.UseDownstreamAreaData < 0 Then
                    IsJctAPressTypeBoundary = True
                End If
            End If
        End With
    End Function
    
    Private Sub SetupModelToRun(ByRef RunningSolver As Boolean, ByRef ShowFormIterateMessages As Boolean, ByRef ResetLegs As Boolean)
        Dim Success As Boolean
        Dim I As Integer
        ' Junction connector pipes are set up before SetSolverObjConnectionIndexes builds the
        ' connection indexes.
        For I = 1 To MaxPipeIndex
            If PipeObj(I).isJctConnector Then PipeObj(I).SetPipeAsJunctionConnector()
        Next I
        '
        SetSolverObjConnectionIndexes(ComponentData.objtypesEnum.objtypeBoth, 0)
        '
        If ComponentData.SystemData.VariableProperties <> 3 Then             'due to multi fluid we have to reset the ajndex pointer to fluidpvt
            ' In this mode fluid indices are assigned before the solver arrays and model status
            ' are set. The result is not checked here.
            Success = AssignMultiFluidIndices(ShowFormIterateMessages)
        End If
        'This code used to be in SetupSolverOnlyArrays_Fathom
        'It was moved to call it only after selecting multifluid
        'It should be safe to move it because it sets up fluid constants
        SetupTPLimits()
        SetupSolverOnlyArrays_Fathom(ShowFormIterateMessages)
        ResetControllingPumps()
        SetModelStatus(RunningSolver, ShowFormIterateMessages, ResetLegs)
        'Assignmultifluid indices needs to be called after modelstatus so that it looks at active pipes
        If ComponentData.SystemData.VariableProperties = 3 Then             'due to multi fluid we have to reset the ajndex pointer to fluidpvt
            Success = AssignMultiFluidIndices(ShowFormIterateMessages)
            ' On failure the error is recorded and every remaining setup step is skipped.
            If Success = False Then
                SolverError = SolverErrorEnum.MULTIFLUID_ERROR
                Exit Sub
            End If
        End If
        Call Solver3.ChangeProperties()
        If TVSimpleType <> 0 Then SetupCachedFrictionConstants()
        SetupSolutionControl()
        SetJctSpecificData(True, False, True)
        If DemoType = 2 Then
            SetupSystemData(True)
        End If
        UpdatePumpData(True)
        ' Leg status is determined after model status and pump data are set.
        DetermineLegStatus(ShowFormIterateMessages)
        ReCalcJctLossConstants() 'this includes FDS node loss connectors
        'need to do this here because the demand hydrant could be changed by fds, also fds uses demand class in solver3
        ComponentData.DesignAlertMgr.ReMapAllObjectsAndSets()
        ComponentData.DesignAlertMgr.ClearAllDAHitStatus(False) 'need to do this for the solver in case it showed a stop
        If ShowFormIterateMessages Then SetFormIterate()
        ' Pipe orientation is set last, after legs, loss constants and design alerts are in place.
        SetPipeOrientation()
    End Sub
    
    Private Function SolverParameterValue(ByRef ParamVal As Double, Optional ByRef FlowType As Integer = -1, Optional ByRef PressureType As Integer = -1,
                                          Optional ByRef PressureTypeDiffential As Boolean = False, Optional ByRef rho As Single = 0, Optional ByRef TargetElevation As Single = 0) As Double
        'input parameter can be either a pressure or a flowrate depending on paramtype
        'this function changes the value from the input type. i.e. ft3/s to lbm/s if necessary
        If FlowType = 0 Then
            SolverParameterValue = ParamVal * rho
        ElseIf PressureType = 0 Then   'head
            If PressureTypeDiffential Then
                ' The factor is close to 1/144, which converts per square foot to per square inch.
                ' For example, 10 × 62.4 × 0.0069444 ≈ 4.33.
                SolverParameterValue = ParamVal * rho * 0.0069444438888889          'convert to pounds/inches square
            Else
                ' Head is measured relative to TargetElevation, so a head equal to the target
                ' elevation gives zero.
                SolverParameterValue = (ParamVal - TargetElevation) * rho * pCon
            End If
        Else
            ' Any other flow or pressure type passes through unconverted.
            SolverParameterValue = ParamVal
        End If
    End Function
    
#End Region

#Region "run solver file"

    Friend Function GetRepeatTransientTime(ByRef CurrentTime As Single, ByRef TransientData As RawDataSet) As Single
        With TransientData
            'If a transient is repeating, but has only one point, then the problem(normally) is in the hydeng code.
            'It expects at least two points to extrapolate, and this loop that calulates the start time gives the same time each iteration
            'of the loop.   This causes the standstill to return no solution.
            'One could possibly remove the standstill code and just use hydeng (since its algorithm would handle most all longer trandients(slow))
            'This is but a problem with datasets that repeat and have a single point
            If CurrentTime > .MaxXSolver - .MinXSolver Then
                ' The time is folded into one period of length MaxXSolver - MinXSolver and shifted
                ' back to start at MinXSolver. For example, with MinXSolver = 2, MaxXSolver = 12
                ' and CurrentTime = 25, the period is 10 and the result is 5 + 2 = 7. Times not
                ' beyond one period are returned unchanged.
                GetRepeatTransientTime = Remainder(CurrentTime, .MaxXSolver - .MinXSolver) + .MinXSolver
            Else
                GetRepeatTransientTime = CurrentTime
            End If
        End With
    End Function
    
    Friend Function NumberOfJctEventMessages() As Integer
        Dim J As Integer
        ' The result is 0 when there are no junctions.
        NumberOfJctEventMessages = 0
        For J = 1 To MaxJctIndex
            NumberOfJctEventMessages = NumberOfJctEventMessages + JctObj(J).NumTransientMessages
        Next J
    End Function
    
#End Region

#Region "SolverLegObjs"
    Friend Sub ClearSolverLegObjs()
        Dim I As Integer
        For I = 1 To NumSolverLegObjs
            SolverLegObj(I) = Nothing
        Next I
        ' The count is reset so the next CreateLegsRecursive call starts again with a fresh ReDim.
        SolverLegObj = Nothing
        NumSolverLegObjs = 0
    End Sub
    
    Friend Sub ClearSolverLoopObjs()
        Dim I As Integer
        For I = 1 To NumSolverLoopObjs
            SolverLoopObj(I) = Nothing
        Next I
        SolverLoopObj = Nothing
        NumSolverLoopObjs = 0
    End Sub

    Private Sub CreateLegsRecursive(ByRef StartJctIndex As Integer, ByRef StartPipeIndex As Integer, ByRef PipeDone() As Boolean, ByRef JctDone() As Boolean, _
                                   ByRef IncludeClosed As Boolean, ByRef ReverseLegFlag As Boolean) '04262013 item 28 added function
        'Purpose: This function recursively creates legs.
        'Called from: CreateLegs
        Dim PrevJctIndex, NextJctIndex As Integer
        Dim PrevPipeIndex, NextPipeIndex As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim LastPipeIsReversed As Boolean
        Dim EncounteredEndPoint As Boolean
        Dim IsReversed As Boolean
        Dim I As Integer
        Dim PumpStageInThisLeg As Boolean
        Dim ThisLegIndex As Integer
        '
        NumSolverLegObjs += 1
        ThisLegIndex = NumSolverLegObjs
        If NumSolverLegObjs = 1 Then
            ReDim SolverLegObj(NumSolverLegObjs)
        Else
            ReDim Preserve SolverLegObj(NumSolverLegObjs)
        End If
        SolverLegObj(NumSolverLegObjs) = New SolverLegObject
        With SolverLegObj(NumSolverLegObjs)
            If StartJctIndex > 0 Then
                .AddJct(JctObj(StartJctIndex).Number, StartJctIndex, 0)
                JctDone(StartJctIndex) = True
                ' A pump whose control state is at or below PUMP_CLOSED marks the leg as holding a
                ' stopped pump.
                If JctObj(StartJctIndex).JctType = 17 And PumpCtrlState(StartJctIndex) <= PumpStatusEnum.PUMP_CLOSED Then .IsAPumpInLeg = True 'pump is off
            End If
            If StartPipeIndex > 0 Then
                ' A pipe is stored with a negative index when the leg runs against its
                ' upstream-to-downstream direction. With StartJctIndex = 0 the start pipe is
                ' always taken as forward.
                If PipeObj(StartPipeIndex).UpstreamJctIndex = StartJctIndex Or StartJctIndex = 0 Then
                    .AddPipe(PipeObj(StartPipeIndex).Number, StartPipeIndex)
                Else
                    .AddPipe(PipeObj(StartPipeIndex).Number, -StartPipeIndex)
                    LastPipeIsReversed = True
                End If
                PipeDone(StartPipeIndex) = True
                ' A single closed pipe is enough to mark the whole leg closed.
                If PipeObj(StartPipeIndex).PipeClosedBy <> "" Then .LegType = SolverLegObject.legtypeEnum.legtypeClosed
            End If
            NextJctIndex = StartJctIndex
            NextPipeIndex = StartPipeIndex
            Do
                If NextPipeIndex > 0 Then
                    PrevJctIndex = NextJctIndex
                    PrevPipeIndex = NextPipeIndex
                    NextJctIndex = PipeObj(NextPipeIndex).GetOtherJctIndex(PrevJctIndex)
                Else
                    PrevJctIndex = 0
                    PrevPipeIndex = 0
                    NextJctIndex = 0
                End If
                If NextJctIndex > 0 Then
                    With JctObj(NextJctIndex)
                        SolverLegObj(NumSolverLegObjs).AddJct(JctObj(NextJctIndex).Number, NextJctIndex, NextPipeIndex)
                        JctDone(NextJctIndex) = True
                        If .JctType = 17 And PumpCtrlState(NextJctIndex) <= PumpStatusEnum.PUMP_CLOSED Then SolverLegObj(NumSolverLegObjs).IsAPumpInLeg = True  'pump is off
                        EncounteredEndPoint = JctAtLegEndPoint(NextJctIndex, IncludeClosed)
                        ' A junction with a single pipe is a dead end, and one joining three or
                        ' more is a branch whose pressure balances the legs that meet there, so the
                        ' leg stops there even when JctAtLegEndPoint says otherwise.
                        If EncounteredEndPoint = False Then If .NumberOfPipes <> 2 Then EncounteredEndPoint = True
                        If Not EncounteredEndPoint Then
                            NextPipeIndex = 0
                            ' Only the first unvisited pipe that is open, or any pipe when
                            ' IncludeClosed is set, continues the leg. The other pipes are left
                            ' for later legs.
                            For I = 1 To .NumberOfPipes
                                IsReversed = False
                                PipeIndex = GetNthPipeIndex(NextJctIndex, I, IsReversed)
                                If PipeIndex <> NextPipeIndex Then
                                    If Not (PipeIndex <= 0) Then
                                        If Not PipeDone(PipeIndex) Then
                                            If PipeObj(PipeIndex).PipeClosedBy = "" Or IncludeClosed Then
                                                NextPipeIndex = PipeIndex
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            Next I
                            ' If no usable pipe remains, this junction is treated as the end of
                            ' the leg.
                            If NextPipeIndex = 0 Then
                                EncounteredEndPoint = True
                            Else
                                If PipeObj(NextPipeIndex).UpstreamJctIndex = NextJctIndex Then
                                    SolverLegObj(NumSolverLegObjs).AddPipe(PipeObj(NextPipeIndex).Number, NextPipeIndex)
                                Else
                                    SolverLegObj(NumSolverLegObjs).AddPipe(PipeObj(NextPipeIndex).Number, -NextPipeIndex)
                                    LastPipeIsReversed = True
                                End If
                                PipeDone(NextPipeIndex) = True
                                If PipeObj(NextPipeIndex).PipeClosedBy <> "" Then SolverLegObj(NumSolverLegObjs).LegType = SolverLegObject.legtypeEnum.legtypeClosed
                            End If
                        Else
                            ' At an end point, each unvisited pipe that GetNthPipeIndex returns as
                            ' negative starts a new leg from this junction. Recursion depth grows
                            ' with the number of legs chained this way.
                            For I = 1 To .NumberOfPipes
                                IsReversed = True
                                PipeIndex = GetNthPipeIndex(NextJctIndex, I, IsReversed) 'note: pipeindex is negative
                                If PipeIndex <> NextPipeIndex Then
                                    If Not (PipeIndex >= 0) Then
                                        PipeIndex = System.Math.Abs(PipeIndex)
                                        If Not PipeDone(PipeIndex) Then
                                            If PipeObj(PipeIndex).PipeClosedBy = "" Or IncludeClosed Then
                                                CreateLegsRecursive(NextJctIndex, PipeIndex, PipeDone, JctDone, IncludeClosed, ReverseLegFlag)
                                            End If
                                        End If
                                    End If
                                End If
                            Next I
                        End If
                    End With
                End If
            Loop While EncounteredEndPoint = False And NextJctIndex <> 0
            '
            'After creating the leg check for bad leg conditions 
            'make all the pipes flow into the relief node or pump suction node
            'The variable lastpipeisreversed is used to greatly improve performance. It indicates there are possibly reversed pipes
            'in a leg with a pump.  This only checks pumps that are below onstage
            If Not PumpStageInThisLeg Then
                ' This With block refers to the leg built by this call. Recursive calls above add
                ' further legs and raise NumSolverLegObjs.
                With SolverLegObj(ThisLegIndex)
                    If .NumPipes > 0 Then
                        ' When both end pipes run against the leg direction, the whole leg is
                        ' reversed so its pipes run forward.
                        If .PipeIndexSigned(1) < 0 And .PipeIndexSigned(.NumPipes) < 0 Then PumpStageInThisLeg = True
                        If .PipeIndexSigned(1) < 0 And Not PumpStageInThisLeg Then
                            JctIndex = .JctIndexAtEndPoint(1)   '01312019 removed _ var error for 2019
                            If JctIndex > 0 Then
                                Select Case JctObj(JctIndex).JctType
                                    Case 9, 17
                                        PumpStageInThisLeg = True
                                    Case 21
                                        If JctObj(JctIndex).JReliefValve.ValveType = 1 And JctObj(JctIndex).SpecialCondition <> 5 Then 'this is a leg that relief valve open, and the next jct is a tank regardless if flow is in or out
                                            PumpStageInThisLeg = True
                                        End If
                                    ' A free surface junction with one pipe and Position = 0 is
                                    ' reversed so that flow runs into it.
                                    Case 3 'If the junction is a free surface then it should be reversed so that flow comes into it
                                        If JctObj(JctIndex).JFlowKnown.Position = 0 And JctObj(JctIndex).NumberOfPipes = 1 Then PumpStageInThisLeg = True
                                End Select
                            End If
                        End If
                        If .PipeIndexSigned(.NumPipes) < 0 And Not PumpStageInThisLeg Then
                            JctIndex = .JctIndexAtEndPoint(2)   '01312019 removed _ var error for 2019
                            If JctIndex > 0 Then
                                Select Case JctObj(JctIndex).JctType
                                    Case 9, 17
                                        PumpStageInThisLeg = True
                                    Case 21
                                        If JctObj(JctIndex).JReliefValve.ValveType = 1 And JctObj(JctIndex).SpecialCondition <> 5 Then 'this is a leg that relief valve open, and the next jct is a tank regardless if flow is in or out
                                            PumpStageInThisLeg = True
                                        End If
                                    Case 3 'If the junction is a free surface then it should be reversed so that flow comes into it
                                        If JctObj(JctIndex).JFlowKnown.Position = 0 And JctObj(JctIndex).NumberOfPipes = 1 Then PumpStageInThisLeg = True
                                End Select
                            End If
                        End If
                        ' LastPipeIsReversed is set only when a pipe was added with a negative
                        ' index. Without one, the full scan for a pump is skipped.
                        If LastPipeIsReversed And Not PumpStageInThisLeg Then 'if we see any pipe direction change, then a pump could be in the leg, otherwise then the easy part is done
                            For I = 1 To .NumPipes
                                If .PipeIndexSigned(I) < 0 Then
                                    If .JctIndex(I) > 0 Then 'this condition could be logically satisfied even if dentry were blank
                                        Select Case JctObj(.JctIndex(I)).JctType
                                            Case 17 'pump
                                                PumpStageInThisLeg = True
                                        End Select
                                    End If
                                    If PumpStageInThisLeg Then Exit For
                                End If
                            Next I
                        End If
                    End If
                End With
            End If
        End With
        If PumpStageInThisLeg Then 'if a pump is in the leg then reverse it so that all pipes flow into the relief or pump suction
            ' ReverseLeg is applied to the leg built by this call, the same one examined above.
            SolverLegObj(ThisLegIndex).ReverseLeg()
        End If
    End Sub
    
    Private Sub DispGenOptWarnings(ByRef List1 As System.Windows.Forms.ListBox)
        Dim JctIndex As Integer
        Dim PipeIndex As Integer
        Dim DP As Single
        Dim J As Integer
        For J = 1 To MaxJctIndex
            ' Junctions are visited in sorted row order, so messages follow the display order.
            ' JctIndexFromRow must be filled for rows 1 to MaxJctIndex.
            JctIndex = JctIndexFromRow(J)
            If JctObj(JctIndex).JctType = 10 And JctObj(JctIndex).SpecialConditionSolver = 0 Then
                ' Only the first pipe of the junction is examined.
                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                If PipeIndex > 0 Then
                    ' An open check valve (SpecialConditionSolver = 0) with negative flow in its
                    ' first pipe raises the warning.
                    If PipeObj(PipeIndex).OutputFlowPipe < 0 Then Call MessageManager.addMessage(MessageMgr.messageTypeEnum.ChkValveNegPressure, (New List(Of String) From {JctObj(JctIndex).NumberAndName(False, 1, False)}), JctObj(JctIndex).Number, False)
                End If
            ElseIf JctObj(JctIndex).JctType = 21 And JctObj(JctIndex).SpecialConditionSolver = SpecialJctsEnum.SPEC_NO_DATA Then
                PipeIndex = JctObj(JctIndex).PipeIndex(1)
                If PipeIndex > 0 Then
                    If PipeObj(PipeIndex).OutputPressureStag(2) >= JctObj(JctIndex).JReliefValve.PrCrack Then Call MessageManager.addMessage(MessageMgr.messageTypeEnum.ReliefValveUpstreamPressureAboveCracking, (New List(Of String) From {JctObj(JctIndex).NumberAndName(False, 1, False)}), JctObj(JctIndex).Number, False)
                End If
            ElseIf JctObj(JctIndex).JctType = 9 And JctObj(JctIndex).SpecialConditionSolver = SpecialJctsEnum.SPEC_NO_DATA Then
                ' Flow control valves are excluded from the added-pressure warning.
                If Not (JctObj(JctIndex).JControlValve.ValveType = ControlValveTypes.FlowControlValve_Enum) Then
                    DP = DP_Jct(JctIndex)
                    If DP < 0 Then
                        ' A negative drop warns only when its size exceeds the threshold from
                        ' GetSpecialOutputFlags.
                        If System.Math.Abs(DP) > Common_Mod.GetSpecialOutputFlags(0, True) Then
                            Call MessageManager.addMessage(MessageMgr.messageTypeEnum.CtrlValveAddedPressure, (New List(Of String) From {JctObj(JctIndex).NumberAndName(False, 1, False)}), JctObj(JctIndex).Number, False)
                        End If
                    End If
                End If
            End If
        Next J
    End Sub

#End Region

End Module
