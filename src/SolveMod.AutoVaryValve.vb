' Assigns stagnation pressures to pipe runs in isolated solver legs, and adds a few solver helpers
' for output rows, scenario display and cancelling a run. UpdateIsolatedRefPressures walks each
' isolated leg pipe by pipe and groups consecutive pipes marked PipeIsolatedRunHasStagnantRef into
' runs. For each run it picks one reference pressure, taken either from an already solved junction
' at the run's edge or from the first pipe in the run with its own reference pressure. It then
' passes the run to SetIsolatedPipeRunPressure, which spreads that pressure outward in both
' directions and applies elevation head across pipes and junctions. The outer loop repeats while
' any pass set a run, because a junction solved in one pass can seed a neighbouring run in the
' next. Reference pressures that went unused are gathered, shown in a dialog, and reported through
' SolverError.
Imports System
Imports Microsoft.VisualBasic
Partial Module SolveMod

    ''' <summary>
    ''' IsolatedLegList is read from index 1 to NumIsolatedLegs. Inside the walk,
    ''' FirstPipeInRunJctIndex, LastPipeInRunJctIndex and RefPressureIndex hold 1-based positions in
    ''' the leg's pipe sequence, not junction indexes. Zero in any of them means no run or no
    ''' reference is open.
    ''' </summary>
    Private Sub UpdateIsolatedRefPressures(ByVal NumIsolatedLegs As Integer, ByRef IsolatedLegList() As Integer)

        Dim FirstJctIndex As Integer
        Dim PipeIndex As Integer
        Dim LegIndex As Integer
        Dim OtherJctIndex As Integer
        Dim LastJctIndex As Integer
        Dim FirstPipeInRunJctIndex As Integer
        Dim LastPipeInRunJctIndex As Integer
        Dim JctPressure As Double
        Dim i As Integer
        Dim PipeIsBeingSet(0 To NumSolverLegObjs) As Integer
        Dim CurrentLegIsPartiallyUnsolved As Integer
        Dim RefPressure As Single
        Dim RefPressureEndpoint As Integer
        Dim RefPressureApplied As Boolean
        Dim RefPressureIndex As Integer
        Dim CurrentPipeIndex As Integer
        Dim TempPipeIndex As Integer
        ' This is a 1-based list of pipe indexes whose reference pressure was not used, and
        ' element 0 is never used. It grows by one with ReDim Preserve, and each pipe is added
        ' only once after a linear search.
        Dim DuplicateRefPressureIndexes() As Integer
        Dim NumDuplicateRefPressures As Integer
        Dim s() As String
        Dim TotalRefPressureErrors As Integer
        Dim Index As Integer
        Dim NumAddMsgs As Integer
        Dim NumEndMsgs As Integer
        Dim ErIndex As Integer
        Dim PipeNum As Integer
        Dim GenInfo As General_Info_Form


        For Index = 1 To NumSolverLegObjs
            PipeIsBeingSet(Index) = 0
        Next Index
        NumDuplicateRefPressures = 0

        ' Starting at -1 makes the loop run at least once. Each pass resets it to 0, and any pass
        ' that applies a run sets it back to -1, which forces one more pass over all legs.
        TotalRefPressureErrors = -1
        Do While TotalRefPressureErrors <> 0
            TotalRefPressureErrors = 0
            For ErIndex = 1 To NumIsolatedLegs
                LegIndex = IsolatedLegList(ErIndex)
                RefPressureApplied = True
                FirstJctIndex = SolverLegObj(LegIndex).FirstJctIndex
                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                CurrentPipeIndex = 1
                LastJctIndex = SolverLegObj(LegIndex).LastJctIndex
                ' If the leg's first junction is already solved and the first pipe starts a
                ' stagnant run, that junction seeds the run at sequence position 1, on the pipe
                ' end that touches it.
                If JctObj(FirstJctIndex).SolutionStatus = SolutionStatusEnum.JctSolved And PipeObj(PipeIndex).SolutionStatus = SolutionStatusEnum.PipeIsolatedRunHasStagnantRef Then
                    FirstPipeInRunJctIndex = 1
                    LastPipeInRunJctIndex = 1
                    RefPressureIndex = CurrentPipeIndex
                    RefPressureEndpoint = FindPipeEndpoint(PipeIndex, FirstJctIndex)
                    If JctObj(FirstJctIndex).SpecificJunctionType.JctHasPipeValues Then
                        ' Junctions with per-pipe elevations move the junction pressure down to
                        ' the pipe's connection point. For example, a junction at elevation 10
                        ' with a pipe connecting at 4 adds HToP × 6.
                        JctPressure = JctObj(FirstJctIndex).OutputPressureStag + (HToP(PipeIndex, G, True, False) * (JctObj(FirstJctIndex).JctElevation(1) - JctObj(FirstJctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number)))
                    Else
                        JctPressure = JctObj(FirstJctIndex).OutputPressureStag
                    End If
                Else
                    FirstPipeInRunJctIndex = 0
                    LastPipeInRunJctIndex = 0
                    RefPressureIndex = 0
                End If
                ' CurrentPipeIndex must stay in step with PipeIndex, so that a position passed to
                ' SetIsolatedPipeRunPressure names the same pipe through
                ' SolverLegObj(LegIndex).PipeIndex.
                Do
                    If PipeObj(PipeIndex).SolutionStatus = SolutionStatusEnum.PipeIsolatedRunHasStagnantRef Then
                        If FirstPipeInRunJctIndex = 0 Then FirstPipeInRunJctIndex = CurrentPipeIndex
                        LastPipeInRunJctIndex = CurrentPipeIndex
                        ' A pipe counts as carrying its own reference pressure only when it has
                        ' reference pressure units. The first such pipe in an open run becomes the
                        ' reference, and later ones are treated as duplicates.
                        If CommonStrings.UnitsExist(PipeObj(PipeIndex).ReferencePressureUnits) Then
                            If RefPressureIndex = 0 Then
                                RefPressureIndex = CurrentPipeIndex
                                If PipeObj(PipeIndex).ReferencePressureType = PressureTypeEnum.AbsolutePressure Then
                                    ' An absolute reference is converted through Convert_To_Feet
                                    ' and then scaled by the pipe's own HToP factor.
                                    JctPressure = PipeObj(PipeIndex).ReferencePressure * Convert_To_Feet(PipeObj(PipeIndex).ReferencePressureUnits) * PipeObj(PipeIndex).HToP
                                Else
                                    ' Any other pressure type is converted to psia against the
                                    ' ambient pressure found at the pipe's reference location.
                                    RefPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, PipeObj(PipeIndex).ReferencePressureLocation, 0, 0)
                                    JctPressure = Units_Mod.ConvertPressure(PipeObj(PipeIndex).ReferencePressure, PipeObj(PipeIndex).ReferencePressureUnits, "psia", RefPressure)
                                End If
                                ' The endpoint comes from the pipe's own reference location, not
                                ' from a junction.
                                RefPressureEndpoint = PipeObj(PipeIndex).ReferencePressureLocation
                            Else
                                PipeNum = 0
                                'Just because the reference pressure is not duplicate doesn't mean it won't be used (ie another direction)
                                For i = 1 To NumDuplicateRefPressures
                                    If DuplicateRefPressureIndexes(i) = PipeIndex Then
                                        PipeNum = i
                                        Exit For
                                    End If
                                Next
                                If PipeNum = 0 Then
                                    NumDuplicateRefPressures += 1
                                    ReDim Preserve DuplicateRefPressureIndexes(NumDuplicateRefPressures)
                                    DuplicateRefPressureIndexes(NumDuplicateRefPressures) = PipeIndex
                                End If
                            End If
                        End If
                    ElseIf FirstPipeInRunJctIndex > 0 Then   'This is the end of a pipe run with the start of the link.
                        ' The run ended because this pipe is not stagnant. If the run has a
                        ' reference it is applied now; without one, the run is dropped and its
                        ' pipes stay unsolved for a later pass.
                        If RefPressureIndex > 0 Then
                            SetIsolatedPipeRunPressure(JctPressure, LegIndex, RefPressureIndex, RefPressureEndpoint, FirstPipeInRunJctIndex, LastPipeInRunJctIndex)
                            TotalRefPressureErrors = -1
                        End If
                        FirstPipeInRunJctIndex = 0
                        LastPipeInRunJctIndex = 0
                        RefPressureIndex = 0
                    End If
                    ' The next junction along the leg is the pipe's far end as seen from the
                    ' junction just left.
                    OtherJctIndex = PipeObj(PipeIndex).GetOtherJctIndex(FirstJctIndex)
                    ' A junction that flow cannot pass through closes the run. This happens
                    ' whether or not the run was applied, so the next stagnant pipe begins a new
                    ' run.
                    If Solver3.CanFlowGoThroughJct(OtherJctIndex) = False Then
                        If RefPressureIndex > 0 Then
                            SetIsolatedPipeRunPressure(JctPressure, LegIndex, RefPressureIndex, RefPressureEndpoint, FirstPipeInRunJctIndex, LastPipeInRunJctIndex)
                            TotalRefPressureErrors = -1
                        End If
                        FirstPipeInRunJctIndex = 0
                        LastPipeInRunJctIndex = 0
                        RefPressureIndex = 0
                    ElseIf FirstPipeInRunJctIndex > 0 Then
                        ' The far junction can seed the run if it is fully solved, or if it is
                        ' marked T2 and this pipe is its first pipe, or marked T1 and this pipe is
                        ' its second pipe.
                        CurrentLegIsPartiallyUnsolved = False
                        If JctObj(OtherJctIndex).SolutionStatus = SolutionStatusEnum.JctSolved Then
                            CurrentLegIsPartiallyUnsolved = True
                        ElseIf JctObj(OtherJctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT2_PipeIsolatedSolvedAllOtherCases And JctObj(OtherJctIndex).PipeIndex(1) = PipeIndex Then
                            CurrentLegIsPartiallyUnsolved = True
                        ElseIf JctObj(OtherJctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT1_PipeIsolatedSolvedAllOtherCases And JctObj(OtherJctIndex).PipeIndex(2) = PipeIndex Then
                            CurrentLegIsPartiallyUnsolved = True
                        End If
                        If CurrentLegIsPartiallyUnsolved Then
                            ' A solved junction overrides any reference already chosen for the
                            ' run. The pipe at the earlier reference position is therefore
                            ' recorded as a duplicate.
                            If RefPressureIndex > 0 Then
                                PipeNum = 0
                                TempPipeIndex = SolverLegObj(LegIndex).PipeIndex(RefPressureIndex)
                                For i = 1 To NumDuplicateRefPressures
                                    If DuplicateRefPressureIndexes(i) = TempPipeIndex Then
                                        PipeNum = i
                                        Exit For
                                    End If
                                Next
                                If PipeNum = 0 Then
                                    NumDuplicateRefPressures += 1
                                    ReDim Preserve DuplicateRefPressureIndexes(NumDuplicateRefPressures)
                                    DuplicateRefPressureIndexes(NumDuplicateRefPressures) = TempPipeIndex
                                End If
                            End If
                            ' The reference moves to the current pipe, on the end that touches the
                            ' far junction, and the run is applied and closed at once.
                            RefPressureIndex = CurrentPipeIndex
                            RefPressureEndpoint = FindPipeEndpoint(PipeIndex, OtherJctIndex)

                            If JctObj(OtherJctIndex).SpecificJunctionType.JctHasPipeValues Then
                                JctPressure = JctObj(OtherJctIndex).OutputPressureStag + (HToP(PipeIndex, G, True, False) * (JctObj(OtherJctIndex).JctElevation(1) - JctObj(OtherJctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number)))
                            Else
                                JctPressure = JctObj(OtherJctIndex).OutputPressureStag
                            End If

                            SetIsolatedPipeRunPressure(JctPressure, LegIndex, RefPressureIndex, RefPressureEndpoint, FirstPipeInRunJctIndex, LastPipeInRunJctIndex)
                            TotalRefPressureErrors = -1
                            FirstPipeInRunJctIndex = 0
                            LastPipeInRunJctIndex = 0
                            RefPressureIndex = 0
                        End If
                    End If
                    FirstJctIndex = OtherJctIndex
                    If (OtherJctIndex <> LastJctIndex) Then
                        ' At a two-pipe junction the next pipe is simply the other one. At any
                        ' other junction the search takes the first pipe in the same leg that is
                        ' not the current pipe. If none is found, PipeIndex becomes 0 and the walk
                        ' stops.
                        If JctObj(OtherJctIndex).NumberOfPipes = 2 Then
                            If JctObj(OtherJctIndex).PipeIndex(1) = PipeIndex Then
                                PipeIndex = JctObj(OtherJctIndex).PipeIndex(2)
                            Else
                                PipeIndex = JctObj(OtherJctIndex).PipeIndex(1)
                            End If
                        Else
                            TempPipeIndex = PipeIndex
                            PipeIndex = 0
                            With JctObj(OtherJctIndex)
                                For i = 1 To .NumberOfPipes
                                    If .PipeIndex(i) <> TempPipeIndex Then
                                        If PipeObj(.PipeIndex(i)).PipeInWhichLeg = LegIndex Then
                                            PipeIndex = .PipeIndex(i)
                                            Exit For
                                        End If
                                    End If
                                Next i
                            End With
                        End If
                    ElseIf RefPressureIndex > 0 Then
                        ' The walk has reached the leg's last junction. Any open run that has a
                        ' reference is applied before the loop exits.
                        SetIsolatedPipeRunPressure(JctPressure, LegIndex, RefPressureIndex, RefPressureEndpoint, FirstPipeInRunJctIndex, LastPipeInRunJctIndex)
                        TotalRefPressureErrors = -1
                        FirstPipeInRunJctIndex = 0
                        LastPipeInRunJctIndex = 0
                        RefPressureIndex = 0
                    End If
                    ' When the walk stops at the last junction, PipeIndex is not advanced, and the
                    ' loop test ends the walk.
                    CurrentPipeIndex = CurrentPipeIndex + 1
                Loop Until OtherJctIndex = LastJctIndex Or PipeIndex = 0  'Loop while the leg is not fully solved.

            Next ErIndex
        Loop

        ' s is 1-based and element 0 is left unused. For 2 duplicates, s(1) to s(3) are the
        ' header, s(4) and s(5) list the pipes, s(6) is blank, s(7) is the instruction, and the
        ' count passed is 7.
        If NumDuplicateRefPressures > 0 Then
            NumAddMsgs = 3
            NumEndMsgs = 2
            ReDim s(NumDuplicateRefPressures + NumAddMsgs + NumEndMsgs)
            s(1) = "Only one pressure may be specified in a stagnant region."
            s(2) = "The following pipe(s) specify duplicate stagnant region pressures and will be ignored:"
            s(3) = ""

            For Index = 1 To NumDuplicateRefPressures
                ' Every location other than DownStream is labelled upstream.
                If PipeObj(DuplicateRefPressureIndexes(Index)).ReferencePressureLocation <> RefPressureLocationEnum.DownStream Then
                    s(Index + NumAddMsgs) = PipeObj(DuplicateRefPressureIndexes(Index)).NumberAndName(True, 1, True) & " - Pressure specified = " & PipeObj(DuplicateRefPressureIndexes(Index)).ReferencePressure & " " & PipeObj(DuplicateRefPressureIndexes(Index)).ReferencePressureUnits & " (upstream)"
                Else
                    s(Index + NumAddMsgs) = PipeObj(DuplicateRefPressureIndexes(Index)).NumberAndName(True, 1, True) & " - Pressure specified = " & PipeObj(DuplicateRefPressureIndexes(Index)).ReferencePressure & " " & PipeObj(DuplicateRefPressureIndexes(Index)).ReferencePressureUnits & " (downstream)"
                End If
            Next

            s(NumDuplicateRefPressures + NumAddMsgs + 1) = ""
            s(NumDuplicateRefPressures + NumAddMsgs + 2) = "Please remove the duplicate stagnant region pressure(s) from the respective pipe(s)."
            GenInfo = New General_Info_Form
            With GenInfo
                .Text = "Duplicate Stagnant Region Pressures"
                .LBL_Header.Text = ""
                .ShowDataWithArray(0, 0, s, NumDuplicateRefPressures + NumAddMsgs + NumEndMsgs, True, True)
            End With
            GenInfo.ShowDialog()
            ' SolverError is set only after the user closes the modal dialog.
            SolverError = SolverErrorEnum.DUPLICATE_REF_PRESSURES
        End If
    End Sub

    ''' <summary>
    ''' Pass 1 walks backward from position PressureInPipeSeqNum to StartPipeRun, and pass 2 walks
    ''' forward to EndPipeRun. Both start from SetPressure on the PressureUpDown end of the
    ''' reference pipe. Each step fills both pipe ends and the junction toward the next pipe, and
    ''' carries the junction pressure on as CurrentPressure.
    ''' </summary>
    Private Sub SetIsolatedPipeRunPressure(ByVal SetPressure As Double, ByVal LegIndex As Integer, ByVal PressureInPipeSeqNum As Integer, ByVal PressureUpDown As Integer, ByVal StartPipeRun As Integer, ByVal EndPipeRun As Integer)
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim IterDirection As Integer
        Dim CurrentPipeSeqNum As Integer
        Dim CurrentPressure As Double
        Dim CurrentUpDown As Integer
        Dim SeqUpDown As Integer
        Dim CounterUpDown As Integer

        For IterDirection = 1 To 2
            CurrentPipeSeqNum = PressureInPipeSeqNum
            CurrentPressure = SetPressure
            CurrentUpDown = PressureUpDown
            Do
                PipeIndex = SolverLegObj(LegIndex).PipeIndex(CurrentPipeSeqNum)
                ' A positive signed index means pipe end 1 faces the earlier pipes in the
                ' sequence. SeqUpDown is the end facing the earlier pipes and CounterUpDown the
                ' end facing the later ones. Pass 1 sets the junction at SeqUpDown, and pass 2
                ' sets the junction at CounterUpDown.
                If SolverLegObj(LegIndex).PipeIndexSigned(CurrentPipeSeqNum) > 0 Then
                    SeqUpDown = 1
                    CounterUpDown = 2
                Else
                    SeqUpDown = 2
                    CounterUpDown = 1
                End If
                If IterDirection = 1 Then
                    JctIndex = PipeObj(PipeIndex).JctIndexAtPipeEnd(SeqUpDown)
                Else
                    JctIndex = PipeObj(PipeIndex).JctIndexAtPipeEnd(CounterUpDown)
                End If
                ' Pass 1 has already filled the reference pipe, so pass 2 sets only the junction
                ' at its far end.
                If IterDirection = 2 And CurrentPipeSeqNum = PressureInPipeSeqNum Then
                    'This is the reference pressure pipe, and the pressure is correct.
                Else
                    If CurrentUpDown = 1 Then
                        PipeObj(PipeIndex).OutputPressureStag(SeqUpDown) = CurrentPressure
                        ' The unknown end gets the known pressure plus HToP × (known-end elevation
                        ' − other-end elevation). For example, 50 at elevation 20 and the other
                        ' end at 0 gives 50 + HToP × 20. The other branch applies the inverse when
                        ' the pressure is known at CounterUpDown.
                        PipeObj(PipeIndex).OutputPressureStag(CounterUpDown) = CurrentPressure + (HToP(PipeIndex, G, True, True) * (PipeObj(PipeIndex).PipeElevationFeet(SeqUpDown) - PipeObj(PipeIndex).PipeElevationFeet(CounterUpDown)))
                        PipeObj(PipeIndex).SolutionStatus = SolutionStatusEnum.PipeSolved
                    Else
                        PipeObj(PipeIndex).OutputPressureStag(SeqUpDown) = CurrentPressure - (HToP(PipeIndex, G, True, True) * (PipeObj(PipeIndex).PipeElevationFeet(SeqUpDown) - PipeObj(PipeIndex).PipeElevationFeet(CounterUpDown)))
                        PipeObj(PipeIndex).OutputPressureStag(CounterUpDown) = CurrentPressure
                        PipeObj(PipeIndex).SolutionStatus = SolutionStatusEnum.PipeSolved
                    End If
                End If
                If IterDirection = 1 Then
                    ' Boundary junction status changes: T1 becomes JctSolved. NothingSet on a
                    ' two-pipe junction becomes JctSolved if flow passes, otherwise T1 or T2
                    ' depending on which slot holds this pipe. Every other status becomes
                    ' JctSolved. The end-of-run branch below mirrors this with T2.
                    If CurrentPipeSeqNum = StartPipeRun Then 'Setting the start of the pipe run.  If the pipe run is 1 pipe long, and the reference pressure is at the upstream end, then the solver has to use the next if statement
                        If JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT1_PipeIsolatedSolvedAllOtherCases Then
                            JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                        ElseIf JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedNothingSet And JctObj(JctIndex).NumberOfPipes = 2 Then 'nothing would be set and pressure fixed only on the downstream end.
                            If Solver3.CanFlowGoThroughJct(JctIndex) Then
                                JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                            ElseIf JctObj(JctIndex).PipeIndex(1) = PipeIndex Then
                                JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT1_PipeIsolatedSolvedAllOtherCases
                            Else
                                JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT2_PipeIsolatedSolvedAllOtherCases
                            End If
                        Else
                            JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                        End If
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            ' This reverses the head correction used for seeding: the pressure
                            ' moves from the pipe connection elevation to the junction elevation.
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SeqUpDown) + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JctIndex).JctElevation(1)))
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SeqUpDown)
                        End If
                    Else
                        ' At an interior junction the junction pressure is stored, and
                        ' CurrentPressure is then corrected to the previous pipe's connection
                        ' elevation before the walk moves on.
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SeqUpDown) + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JctIndex).JctElevation(1)))
                            CurrentPressure = JctObj(JctIndex).OutputPressureStag

                            If CurrentPipeSeqNum - 1 >= StartPipeRun Then 'If this is the first pipe run, no need to check a different pipe element.  Just that in which the pressure is defined.
                                CurrentPressure = CurrentPressure + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).PipeElevationFeet(PipeObj(SolverLegObj(LegIndex).PipeIndex(CurrentPipeSeqNum - 1)).Number)))
                            End If

                        ElseIf JctObj(JctIndex).PipeIndex(2) = PipeIndex And JctObj(JctIndex).NumberOfPipes = 2 Then  'If there are more pipes then it still needs the differing elevation value.
                            ' When this pipe sits in slot 2 of a two-pipe junction, DP_JctHydro is
                            ' added to the junction pressure itself. The pressure carried on is
                            ' that same junction value.
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SeqUpDown) + DP_JctHydro(JctIndex)
                            CurrentPressure = JctObj(JctIndex).OutputPressureStag
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(SeqUpDown) + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JctIndex).JctElevation(1)))
                            CurrentPressure = JctObj(JctIndex).OutputPressureStag
                        End If
                        JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                        ' The previous pipe touches this junction with its CounterUpDown end, so
                        ' its known pressure is placed there.
                        CurrentUpDown = 2
                    End If
                Else
                    If CurrentPipeSeqNum = EndPipeRun Then 'Setting the last of the pipe run.
                        If JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT2_PipeIsolatedSolvedAllOtherCases Then
                            JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                        ElseIf JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedNothingSet And JctObj(JctIndex).NumberOfPipes = 2 Then  'nothing would be set and pressure fixed only on the downstream end.
                            If Solver3.CanFlowGoThroughJct(JctIndex) Then
                                JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                            ElseIf JctObj(JctIndex).PipeIndex(1) = PipeIndex Then
                                JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT1_PipeIsolatedSolvedAllOtherCases
                            Else
                                JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolvedT2_PipeIsolatedSolvedAllOtherCases
                            End If
                        Else
                            JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                        End If
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(CounterUpDown) + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JctIndex).JctElevation(1)))
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(CounterUpDown)
                        End If
                    Else
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(CounterUpDown) + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JctIndex).JctElevation(1)))
                            CurrentPressure = JctObj(JctIndex).OutputPressureStag
                            If CurrentPipeSeqNum + 1 <= EndPipeRun Then 'If this is the last pipe run, no need to check a different pipe element.  Just that in which the pressure is defined.
                                CurrentPressure = CurrentPressure + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).PipeElevationFeet(PipeObj(SolverLegObj(LegIndex).PipeIndex(CurrentPipeSeqNum + 1)).Number)))
                            End If
                        ElseIf JctObj(JctIndex).PipeIndex(1) = PipeIndex And JctObj(JctIndex).NumberOfPipes = 2 Then  'If there are more pipes then it still needs the differing elevation value.
                            ' In the mirrored two-pipe case, DP_JctHydro is added only to the
                            ' pressure carried to the next pipe, not to the stored junction
                            ' pressure.
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(CounterUpDown)
                            CurrentPressure = JctObj(JctIndex).OutputPressureStag + DP_JctHydro(JctIndex)
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(PipeIndex).OutputPressureStag(CounterUpDown) + (HToP(PipeIndex, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(PipeIndex).Number) - JctObj(JctIndex).JctElevation(1)))
                            CurrentPressure = JctObj(JctIndex).OutputPressureStag + DP_JctHydro(JctIndex)
                        End If
                        JctObj(JctIndex).SolutionStatus = SolutionStatusEnum.JctSolved
                        ' The next pipe touches this junction with its SeqUpDown end, so its known
                        ' pressure is placed there.
                        CurrentUpDown = 1
                    End If
                End If
                If IterDirection = 1 Then
                    CurrentPipeSeqNum = CurrentPipeSeqNum - 1
                Else
                    CurrentPipeSeqNum = CurrentPipeSeqNum + 1
                End If
            Loop While CurrentPipeSeqNum >= StartPipeRun And CurrentPipeSeqNum <= EndPipeRun
        Next
    End Sub
    ''' <summary>
    ''' This handles only slurry output. It returns the first MSSlurryOutput row from 1 to NumItems
    ''' whose object index and scenario both match. It returns 0 when no row matches or for any
    ''' other object type.
    ''' </summary>
    Private Function GetOutputRowForObjIndex(ByVal ObjType As objtypesEnum, ByVal ObjIndex As Integer, ByVal SceanrioIndex As Integer) As Integer
        Dim RowIndex As Integer
        RowIndex = 0
        Select Case ObjType
            Case objtypesEnum.objtypeSlurryOutput
                With MSSlurryOutput
                    Dim max = .NumItems

                    For i = 1 To max
                        If .CurrentScenarioObjIndex(i) = ObjIndex Then
                            If .ScenIndex(i) = SceanrioIndex Then
                                RowIndex = i
                                Exit For
                            End If
                        End If
                    Next
                End With
        End Select

        Return RowIndex
    End Function
    Private Sub AutoVaryValveUpdate(ByVal LocalAutoVaryCurrentCycleTime_ms As Single)
    End Sub
    Private Sub AutoVaryValveSetup(ByVal JctIndex As Integer)
    End Sub
    Private Sub AutoVaryValveFinish()
    End Sub
    Private Sub AutoVaryWriteOutput(ByVal JctIndex As Integer, ByVal ThisIsThePrimaryValve As Boolean)
    End Sub
    ''' <summary>
    ''' In multi-scenario display, this is true when the current scenario number appears among the
    ''' first MSOutputNumScenarios entries of MSOutputScenarioIndex. Otherwise it is true whenever
    ''' IsThereOutput is anything other than NoFalse.
    ''' </summary>
    Friend Function IsCurrentScenarioOutputDisplayed() As Boolean
        Dim isDisplayed As Boolean
        Dim i As Integer
        isDisplayed = False
        If OutputData.MultiScenDisplay = ScenarioIndexEnum.ShowMultiScenarioData Then
            For i = 1 To MSOutputNumScenarios
                If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then isDisplayed = True
            Next i
        Else
            If OutputData.IsThereOutput <> NotSavedTFEnum.NoFalse Then isDisplayed = True
        End If
        Return isDisplayed
    End Function
    Friend Sub ResetModelToOnCancel()
        Dim JctIndex As Integer
        Dim tJct As JunctionCommon
        Dim tProg As String


        'Total alteration of the model.
        'So, if the cancel button is pressed, we first go back to a cleared model mode but leaving all the tank information intact.

        ClearModelStatus(True)
        ' Only tank/reservoir junctions with a nonzero TankType are changed, and only their
        ' IsReferencePressure flag is touched. The rule depends on the app: for FathomV7 the flag
        ' is forced when KnownParametersInitially is set, and for FathomGWV1 it is forced when
        ' KnownInitialConditions is not set.
        If JctTank IsNot Nothing Then
            For JctIndex = 1 To MaxJctIndex
                tJct = JctObj(JctIndex)
                If tJct.JctType = JctTypeEnum.TankReservoir Then
                    If tJct.JTank.TankType Then
                        tProg = ""
                        If (GetAppNumber(tProg)) = FathomAppEnum.App_FathomV7 Then
                            If tJct.JTank.KnownParametersInitially Then
                                If tJct.JTank.IsReferencePressure = False Then tJct.JTank.IsReferencePressure = True
                            End If
                        Else
                            tProg = ""
                            If (GetAppNumber(tProg)) = FathomAppEnum.App_FathomGWV1 Then
                                If tJct.JTank.KnownInitialConditions = False Then
                                    If tJct.JTank.IsReferencePressure = False Then tJct.JTank.IsReferencePressure = True
                                End If
                            End If
                        End If
                    End If

                End If
            Next JctIndex
        End If
        GraphicsChange = True
        ' With the cancel debug flag on, the current Err.Description is logged after each status
        ' call.
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
            tProg = "ClearModelStatus Error = " & Err.Description
            CommonFiles.WriteDebugLineToFile(tProg, 0, "", 1, 0, False)
        End If
        SetModelStatus(False, False, True)
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then
            tProg = "SetModelStatus Error = " & Err.Description
            CommonFiles.WriteDebugLineToFile(tProg, 0, "", 1, 0, False)
        End If

    End Sub

End Module
