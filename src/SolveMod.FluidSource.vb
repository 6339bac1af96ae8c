Option Strict Off
Option Explicit On
Partial Module SolveMod

    ' SERIAL NUMBER OF FLUIDS (OR DRY AIR AND VAPOR, IF STEAM)


    ' TRUE IF A FLUID SOURCE BASED ON JUNCTION FLOWS

    ' LOOP-NETWORK VARIABLES

    Private Sub SetLegSelected( _
        ByRef LegIndex As Integer, _
        ByRef ObjectType As Integer)
        Dim OpenEndJctIndex As Integer
        Dim Status As Integer
        Dim PipeIndex As Integer
        Dim PipeInLegCount As Integer
        With SolverLegObj(LegIndex)
            For PipeInLegCount = 1 To .NumPipes
                ' GET THIS PIPE
                PipeIndex = SolverLegObj(LegIndex).PipeIndex(PipeInLegCount)
                ' SELECTED PIPE OR PIPE & JCT OR ABC
                If ObjectType <> SelObjEnum.SelObjJct Then
                    ' Pipes are selected for every object type except SelObjJct.
                    PipeObj(PipeIndex).Selected = True
                End If
                ' FIND ADJACENT JCT
                Do
                    ' Status is never reset between pipes, so only the first pipe takes two passes
                    ' (its start junction, then its far end). Each later pipe takes one pass and
                    ' moves the open end to its own far junction.
                    If Status = 0 Then
                        ' FIRST - START AT FIRSTJctIndex AND CONTINUE TO THE END OF THE LEG
                        Status = 1
                        ' A zero FirstJctIndex selects no start junction, but the walk still goes
                        ' on.
                        OpenEndJctIndex = .FirstJctIndex
                    Else
                        ' SECOND - DETERMINE THE NEW END OPEN JCT FROM THE LAST PIPE INDEX
                        Status = 2
                        ' The far end is whichever end of this pipe is not the current open end.
                        ' Pipes must therefore be listed in order along the leg, each sharing a
                        ' junction with the one before it.
                        If PipeObj(PipeIndex).UpstreamJctIndex = OpenEndJctIndex Then _
                            OpenEndJctIndex = PipeObj(PipeIndex).DownstreamJctIndex _
                        Else _
                            OpenEndJctIndex = PipeObj(PipeIndex).UpstreamJctIndex
                    End If
                    ' WORK OUT WHERE YOU ARE
                    If OpenEndJctIndex = 0 And Status = 2 Then
                        ' END OF LEG
                        Exit Sub
                    End If
                    ' SELECT THE JUNCTION IF YOU ARE FURTHER ALONG THAN PIPE
                    ' JCT STATUS
                    If OpenEndJctIndex > 0 And ObjectType <> SelObjEnum.SelObjPipe Then
                        ' A zero far-end index ends the whole walk, not just this pipe. No later
                        ' pipe or junction in the leg is selected. With SelObjBoth every junction
                        ' reached is selected. Otherwise only junctions where at most two legs
                        ' meet are selected, and tanks and pressure junctions without a fixed-flow
                        ' system curve are left out.
                        If ObjectType = SelObjEnum.SelObjBoth Then
                            ' IF SELECTING ABC THEN SELECT JUNCTIONS
                            JctObj(OpenEndJctIndex).Selected = True
                        ElseIf JctObj(OpenEndJctIndex).NumLegsAtJct <= 2 Then
                            ' SELECT JUNCTIONS THAT ARE ON STRAIGHT ROWS OF PIPES (NOT ALL BRANCH ME)
                            ' SELECT LEG SOURCE JCTS ONLY IF NOT CANCELLED OUT WITHL BOUNDARY FLOWS AND IF NOT IN SERIES WITH FIXED FLOW JCT
                            If (JctObj(OpenEndJctIndex).JctType = ComponentTypeEnum.Tank Or JctObj(OpenEndJctIndex).JctType = ComponentTypeEnum.PressJct) And _
                                Not JctObj(OpenEndJctIndex).SystemCurveIsFixedFlow Then
                                ' skip
                            ElseIf JctObj(OpenEndJctIndex).JctType = ComponentTypeEnum.Branch Then
                                ' A branch is left out only when its boundary flow has units and
                                ' is nonzero. A zero boundary flow keeps it selectable.
                                If UnitsExist(JctObj(OpenEndJctIndex).JBranch.BoundaryFlowUnits) And _
                                    JctObj(OpenEndJctIndex).JBranch.BoundaryFlow <> 0 Then
                                    ' skip
                                Else
                                    JctObj(OpenEndJctIndex).Selected = True
                                End If
                            Else
                                JctObj(OpenEndJctIndex).Selected = True
                            End If
                        End If
                    End If
                Loop Until Status = 2
            Next PipeInLegCount
        End With
    End Sub

    ' WILL RETURN THE RIGHT MODEL STATUS AS LONG AS CLOSES AREN'T NESTED MORE THEN 1 DEEP
    ' IF THEY ARE MANUAL CHANGES WILL PROBABLY MESS IT UP
    Friend Sub SetModelStatus(ByRef RunningSolver As Boolean, Optional ByRef ShowFormIterateMessages As Boolean = False, Optional ByRef ResetLegs As Boolean = True)


        Dim ClosedByItself As Integer
        Dim LegIndex As Integer
        Dim tmpLegIndex As Integer
        Dim PipeIndex As Integer
        Dim tmpPipeIndex As Integer
        Dim ClosedWhy As String
        Dim Total As Integer
        Dim EndPoint As Integer
        Dim PipeCount As Integer
        Dim JctCount As Integer
        Dim LegCount As Integer
        Dim JctModelStatus As Integer
        Dim SolverLegObjIndex As Integer
        ' RESET MODEL STATUS OF ALL PIPES AND JUNCTIONS
        ' EVENTUALLY THE SOLVER SHOULD COPY THE MODEL STATUS OF THE PIPE TO THE LEG TO JUNCTION
        ' ACCORDINGLY, I HAVEN'T DONE THAT SO THE JUNCTION MODEL STATUS IS ONLY SET HERE
        ' ALSO CAN USE BITS TO DO THIS (BITS 0 - 7 ARE THE ONLY ONES I USE NOW IN MODEL STATUS
        ' SO CAN SAVE IF USERS CLOSED OR OPEN PIPE OR JUNCTION ONLY)

        If ResetLegs Then
            ' With ResetLegs the legs are rebuilt first, because everything below reads
            ' NumSolverLegObjs, LegsAtJct and PipeInWhichLeg from that build.
            If RunningSolver Then
                ' ISSOLVER = FALSE MEANS DON'T DO ALL OF THE BIARC MODS
                DetermineLegsNew(False, ShowFormIterateMessages)
            Else
                DetermineLegsNew(True, ShowFormIterateMessages)
            End If
        End If

        ' With no legs built, only the currently selected pipes and junctions are updated from
        ' their SpecialConditionSolver. Everything else keeps its status.
        If NumSolverLegObjs = 0 Then
            ' The solver has not yet been run and the network hasn't been set up.
            For PipeCount = 1 To SelectedObjs.NumSelectedPipes
                ' FORMWorkspace.WorkspacePipeIndex is written on each pass, so it is left holding
                ' the last selected pipe.
                FORMWorkspace.WorkspacePipeIndex = SelectedObjs.GetSelectedPipe(PipeCount)
                ' Selected indices may be stale after copies or deletes, hence the bound and
                ' Nothing checks before use.
                If FORMWorkspace.WorkspacePipeIndex <= PipeObj.Length - 1 AndAlso PipeObj(FORMWorkspace.WorkspacePipeIndex) IsNot Nothing Then
                    ' THIS HELPS ME BECAUSE SELECTED COLLECTION WON'T BE REMOVING STRINGS WHEN COPY OR DELETES ARE DONE
                    With PipeObj(FORMWorkspace.WorkspacePipeIndex)
                        ' An NA condition leaves the pipe untouched. Any other non-open condition
                        ' closes it and tags it with "P" plus its own number.
                        If .SpecialConditionSolver = ConditionSolverEnum.PipeOpen Then
                            .ModelStatus = ModelStatusEnum.ModelOpen
                            .PipeClosedBy = ""
                        ElseIf .SpecialConditionSolver <> ConditionSolverEnum.NA Then
                            .ModelStatus = ModelStatusEnum.ModelClosed
                            .PipeClosedBy = "P" & ToSTR(.Number)
                        End If
                    End With
                End If
            Next PipeCount
            For JctCount = 1 To SelectedObjs.NumSelectedJcts
                FORMWorkspace.WorkspaceJctIndex = SelectedObjs.GetSelectedJct(JctCount)
                If FORMWorkspace.WorkspaceJctIndex <= JctObj.Length - 1 AndAlso JctObj(FORMWorkspace.WorkspaceJctIndex) IsNot Nothing Then
                    ' THIS HELPS ME BECAUSE SELECTED COLLECTION WON'T BE REMOVING STRINGS WHEN COPY OR DELETES ARE DONE
                    With JctObj(FORMWorkspace.WorkspaceJctIndex)
                        If .SpecialConditionSolver = ConditionSolverEnum.JctOpen Then
                            .ModelStatus = ModelStatusEnum.ModelOpen
                            .JctClosedBy = ""
                        ' NormalCutOff sets status 2 with no closed-by tag, unlike the other
                        ' closing conditions.
                        ElseIf .SpecialConditionSolver = ConditionSolverEnum.NormalCutOff Then
                            .ModelStatus = 2
                            .JctClosedBy = ""
                        ElseIf .SpecialConditionSolver <> ConditionSolverEnum.NA Then
                            .ModelStatus = ModelStatusEnum.ModelClosed
                            .JctClosedBy = "J" & ToSTR(.Number)
                        End If
                    End With
                End If
            Next JctCount
        Else
            ' The model has been set-up
            For JctCount = 1 To MaxJctIndex

                With JctObj(JctCount)

                    ' These transient and restricted-access statuses survive the reset. So do a
                    ' pump interrupt on an HMB pump and ModelClosedXTS under a transient analysis
                    ' or without use access. Every other junction restarts open.
                    If .ModelStatus = ModelStatusEnum.HeatTransferXTS Or .ModelStatus = ModelStatusEnum.XTSAreBoundaryFlow Or .ModelStatus = ModelStatusEnum.RestrictedUserAccessXTS Then
                        ' LEAVE ALONE
                    ElseIf .JctType = ComponentTypeEnum.Pump AndAlso .JPump.PumpCategory = HMBPumpType.HMBPump AndAlso .ModelStatus = ModelStatusEnum.PumpPumpInterupt Then
                        ' PUMPS - HARD CODE 12 (PUMP INTERUPT) LEAVE ALONE
                    ElseIf FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And .ModelStatus = ModelStatusEnum.ModelClosedXTS Then
                        ' LEAVE ALONE
                    ElseIf Not (FORMMDI.gscAccess = gscAccessEnum.gscAccessUse) And .ModelStatus = ModelStatusEnum.ModelClosedXTS Then
                        ' LEAVE ALONE
                    Else
                        ' SPECIFICALLY TURNED OFF SO CLEAR IT
                        ' ONES IN DETERMINE LEGS WILL BE USED
                        .ModelStatus = ModelStatusEnum.ModelOpen
                    End If
                    ' Check valves keep their closed-by tag across the reset. All other tags are
                    ' cleared.
                    If .JctType <> ComponentTypeEnum.CheckValve Then .JctClosedBy = ""
                End With
            Next JctCount
            ' Every pipe restarts with status 0 and no tag, so the tags built below hold only
            ' closes made in this call.
            For PipeCount = 1 To MaxPipeIndex
                ' CLEAR THIS SO THAT THE SET OF JUNCTIONS THAT AREN'T DETERMINED TO BE DEAD ENDS HAVE PROPER STATUS
                PipeObj(PipeCount).ModelStatus = 0
                PipeObj(PipeCount).PipeClosedBy = ""
            Next PipeCount

            ' PIPES AND JUNCTIONS THAT ARE CLOSED MUST BE KNOWN BEFORE DOING STAGNANT LEGS STUFF

            ' DETERMINE IF JUNCTION ENDPOINTS ARE ABLE TO HAVE FLOW WITH CONNECTING PIPES
            For JctCount = 1 To MaxJctIndex

                With JctObj(JctCount)
                    ' PipeCount is reused as a Boolean marker. A nonzero value (True stores -1)
                    ' means every leg at this junction is closed below.
                    PipeCount = 0
                    ' A pump with a normal cutoff gets status 2 only while it is not closed. A
                    ' closed one falls through to the remaining tests.
                    If .SpecialCondition = SpecialCondEnum.JctNormalCutOff And .JctType = ComponentTypeEnum.Pump And _
                        Not .GetJctState() = jctstatusEnum.jctstatusClosed Then
                        'REL TTS WILL CHANGE A SPECIAL CONDITION CUTOFF TO NORMAL WHICH WOULD CAUSE DUP BCVS - ONE NORMAL,
                        ' ONE BC
                        ' SO IF A BC IS OPEN, MAKE THE NORMAL CUTOFF A REAL (FIXED - NOT LINKED DIGITAL) CUTOFF
                        .ModelStatus = 2
                    ElseIf .SpecialCondition = SpecialCondEnum.JctNormalCutOff And Not .JctType = ComponentTypeEnum.Pump Then
                        .ModelStatus = 2
                    ElseIf .SpecialConditionSolver = ConditionSolverEnum.StartSolveClosed Or .ModelStatus = ModelStatusEnum.HeatTransferXTS Then
                        ' Jct is closed, set the ModelStatus of all legs attached to the Jct equal to close
                        ' set a marker for setting up
                        ' could be a problem as those turned off first here may be closed by other jcts
                        ' (e.g. pipes pump)
                        ' may need to add a pipe/jct specific check here
                        PipeCount = True
                        JctModelStatus = ModelStatusEnum.ModelClosed
                        ' A phantom junction joining more than one pipe never closes its legs
                        ' here, even when it is closed at solve start.
                        If (.JctType = ComponentTypeEnum.PhantomJct And .NumberOfPipes > 1) Then PipeCount = 0
                        ' HeatTransferXTS is carried onto the junction in place of ModelClosed.
                        If .ModelStatus = ModelStatusEnum.HeatTransferXTS Then JctModelStatus = .ModelStatus
                    ElseIf .JctType = ComponentTypeEnum.ReliefValveJct Then
                        ' Need not do anything if opening or change ratio, as attached legs already closed
                        ' normal cutoff valves are closed, nothing more to do since their legs are close if they mimic pipe valves
                        ' set a marker for setting up
                        Select Case .JReliefValve.ValveType
                            Case ValveTypeEnum.PipeMimicking
                                ' A pipe-mimicking relief valve closes its legs only while open
                                ' and marked JctOpen or ClosedDownStream. The junction itself
                                ' keeps its open status.
                                If .ModelStatus = ModelStatusEnum.ModelOpen _
                                    And (.SpecialConditionSolver = ConditionSolverEnum.JctOpen _
                                    Or .SpecialConditionSolver = ConditionSolverEnum.ClosedDownStream) Then
                                    PipeCount = True
                                    JctModelStatus = .ModelStatus
                                End If
                            Case ValveTypeEnum.BoundarPressureMimicking
                                If .ModelStatus = ModelStatusEnum.ModelOpen Then
                                    PipeCount = True
                                    JctModelStatus = .ModelStatus
                                End If
                            ' Two-way valves set no marker here. They are counted as an open path
                            ' in the dead-end pass below.
                            Case ValveTypeEnum.TwoWayMimicking
                                ' selected valves and switched valves should be handled automatically with above
                        End Select
                    ElseIf IsDeadEndType(JctCount) Then
                        PipeCount = True
                        JctModelStatus = .ModelStatus
                    ElseIf .JctType = ComponentTypeEnum.Manifold And .SpecialConditionSolver <> ConditionSolverEnum.JctOpen Then
                        ' if anything other than a normal manifold
                        ' set a marker for setting up
                        Select Case .SpecialConditionSolver
                            ' Only the manifold's pipe in slot 2 or slot 3 is closed, together
                            ' with its leg. Other manifold conditions leave PipeIndex 0 and close
                            ' nothing.
                            Case Is = ConditionSolverEnum.CloseCommonPipe
                                PipeIndex = .PipeIndex(2) ' the common pipe
                            Case Is = ConditionSolverEnum.CloseToFixedSysCurve
                                PipeIndex = .PipeIndex(3) ' dead end pipe
                            Case Is = ConditionSolverEnum.StartSolveClosed
                                PipeIndex = Nothing
                            Case Else
                                PipeIndex = Nothing
                        End Select
                        ' NOW CLOSE THE LEG AND CONNECTING PIPE
                        If PipeIndex > 0 Then
                            ' Tags append, so a pipe already tagged keeps its earlier closers. For
                            ' example, tag "P4" closed by junction 7 becomes "P4J7".
                            ClosedWhy = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                            LegIndex = PipeObj(PipeIndex).PipeInWhichLeg
                            If LegIndex > 0 Then CloseLegByUser(LegIndex, ClosedWhy, SolverLegObjIndex)
                        End If
                    End If
                    If PipeCount Then
                        If JctObj(JctCount).NumLegsAtJct > 0 Then
                            For LegCount = 1 To JctObj(JctCount).NumLegsAtJct
                                LegIndex = JctObj(JctCount).LegsAtJct(LegCount)
                                ' The leg's first pipe stands for the whole leg when the tag is
                                ' built.
                                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                If PipeIndex > 0 Then
                                    ClosedWhy = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                                    CloseLegByUser(LegIndex, ClosedWhy, SolverLegObjIndex)
                                End If
                                .ModelStatus = JctModelStatus
                            Next LegCount
                        Else
                            ' THE JUNCTION ISN'T INCLUDED IN A LEG EITHER (E.G. NOT INCLUDED IN ONLY ONE PIPE AND
                            ' TMEPERATURES ARE CHANGED INSTEAD OF LEGS) SO CLOSED IF RELEIF VALVE OR NORMAL
                            ' CUTOFF IS CLOSED
                            LegIndex = JctObj(JctCount).JctInWhichLeg
                            ' A junction with no legs of its own but lying inside a leg closes
                            ' that leg. A junction in no leg at all is only labelled.
                            If LegIndex > 0 Then
                                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                                ClosedWhy = PipeObj(PipeIndex).PipeClosedBy & "J" & ToSTR(.Number)
                                CloseLegByUser(LegIndex, ClosedWhy, SolverLegObjIndex)
                                .ModelStatus = JctModelStatus
                            Else
                                .ModelStatus = JctModelStatus
                                ' THIS JUST TO LABEL IT. IT IS CONNECTED TO A CLOSED-BY-USER PIPE
                                .JctClosedBy = "J" & ToSTR(.Number)
                            End If
                        End If
                    End If
                End With
            Next JctCount
            For PipeCount = 1 To MaxPipeIndex

                With PipeObj(PipeCount)
                    ' A pipe closed at solve start closes its whole leg. A pipe outside any leg is
                    ' closed and tagged by itself.
                    If .SpecialConditionSolver = ConditionSolverEnum.StartSolveClosed Then
                        ' Pipe is closed, set the ModelStatus of any connecting legs that would then also be closed
                        ' by this set of pipes so it and the connecting J (if any) is not analyzed
                        LegIndex = PipeObj(PipeCount).PipeInWhichLeg
                        If LegIndex > 0 Then
                            EndPoint = SolverLegObj(LegIndex).PipeIndex(1)
                            ClosedWhy = .PipeClosedBy & "P" & ToSTR(.Number)
                            CloseLegByUser(LegIndex, ClosedWhy, SolverLegObjIndex)
                            .ModelStatus = ModelStatusEnum.ModelClosed
                        Else
                            ' A PIPIE CLOSED - USER IN HAND - MANUALLY
                            ' THEN CLOSE FLUID PIPE
                            .ModelStatus = ModelStatusEnum.ModelClosed
                            .PipeClosedBy = "P" & ToSTR(.Number)
                        End If
                    End If
                End With
            Next PipeCount
            ' LET'S START RESOLVEING PIPES THAT CAN CLOSE TO MAKE A CLOSED LOOP OR STAGNANT LEG.
            ' IT IS NO LONGER GOOD ENOUGH TO DO IT IN THE PREVIOUS JCT AND PIPE LOOP
            ' GO THROUGH ALL LEGS.
            ' THEN GO THROUGH ALL JCTS, IF THE JCT IS A NORMAL MANIFOLD, MAY CLOSE LEG (INDEPENDENT LEG)
            ' THAT JCT IS A HEAD SO CHECK ALL PIPES LEAVING THAT JCT.
            ' If ALL PIPES LEAVING JUST CLOSED, CLOSE ALL PIPES INTO THE MANIFOLD UNLESS THEY
            ' ARE CLOSED THEMSELVES.
            ' THAT MAY PROPOGATE TO CLOSE OTHER JCTS.
            ' CONTINUE TO LOOP THROUGH THE JCT AND PIPE LOOPS UNTIL NO PIPES ARE CLOSED BY STEP 2.
            ' STEP TWO WILL NO LONGER CLOSE PIPES CONNECTED TO LEAKS, DBP'S,DBV'S, OR CLOSED-BY-USER PIPES
            ' WILL,HOWEVER CLOSE UP ANY LEGS CONNECTED WITH THE ABOVE ITEM IF ANY ALL OF THE CLOSED-BY
            ' THAT JUST CLOSED
            ClosedByItself = True
            ' ClosedByItself is an Integer used as a flag. Whole passes repeat while any leg was
            ' closed, because one close can leave the junction of a neighbouring leg with a single
            ' open path.
            Do While ClosedByItself
                ClosedByItself = False
                ' IF PIPES AREN'T CLOSED THEN LOOK AT JUNCTIONS RESTRICTING A LEG DOWN TO THE CLOSED-BY
                ' USER PIPE IF ALL LEAVING FLUID PIPES ARE CLOSED THEN LEG IS CLOSED OFF
                ' IF ALL PIPES ARE CLOSED AT A JUNCTION THEN THE PIPES ARE CLOSED OFF AND ALL LEGS
                ' INVOLVED ARE CLOSED OFF

                For LegIndex = 1 To NumSolverLegObjs

                    With SolverLegObj(LegIndex)
                        ' IF THEY GO DOWN TO ONE UNCLOSED PIPE THEN IT IS AN ISOLATED
                        ' TAKE OUT SOURCES, ONLY DEAD END TYPES (PIPE VALVE JCTS AND
                        For EndPoint = 1 To 2
                            JctCount = .JctIndexAtEndPoint(EndPoint)
                            If JctCount > 0 Then
                                With JctObj(JctCount)
                                    ' Multi-pipe tanks and pressure junctions without a fixed-flow
                                    ' curve are never treated as dead ends in this loop. They are
                                    ' checked after it.
                                    If (.JctType = ComponentTypeEnum.PressJct Or .JctType = ComponentTypeEnum.Tank) And _
                                        .NumberOfPipes > 1 And Not .SystemCurveIsFixedFlow Then
                                        ' can't take sources out of circuit simulations.
                                        ' even allow the source to be fed into the leg by a target index for juncts
                                        ' of that type
                                    Else

                                        PipeCount = SolverLegObj(LegIndex).PipeIndex(1)
                                        If PipeCount > 0 Then
                                            ' The leg's open or closed state is read from its
                                            ' first pipe only.
                                            If PipeObj(PipeCount).ModelStatus = ModelStatusEnum.ModelOpen Then
                                                ' PipeIndex is reused here as a count of open flow
                                                ' paths at the junction, not as a pipe index.
                                                PipeIndex = 0
                                                For tmpLegIndex = 1 To JctObj(JctCount).NumberOfPipes
                                                    ' ANY CLOSED, DBP, DBV OR CBU PIPES?
                                                    '  THIS FUNCTION REALLY SHOULD BE DOING THIS LOOP FOR DRAINS, BV. CBU PIPES ETC.
                                                    '  must take out the isolated legs prior to this loop, Limit+- could be a slow % changer
                                                    Dim ByPassLeg As Boolean = False ' Param carrier only in this case
                                                    tmpPipeIndex = GetNthPipeIndex(JctCount, tmpLegIndex, ByPassLeg)
                                                    If tmpPipeIndex > 0 Then
                                                        If PipeObj(tmpPipeIndex).ModelStatus = ModelStatusEnum.ModelOpen Then
                                                            PipeIndex = 1 + PipeIndex
                                                        End If
                                                    End If
                                                Next tmpLegIndex
                                                ' A branch with boundary flow, an open phantom
                                                ' junction, or a two-way relief valve under normal
                                                ' cutoff or restricted access counts one extra path
                                                ' beyond its pipes.
                                                If JctObj(JctCount).JctType = ComponentTypeEnum.Branch Then
                                                    If JctObj(JctCount).JBranch.IsThereBoundaryFlow Then
                                                        PipeIndex = 1 + PipeIndex
                                                    End If
                                                ElseIf JctObj(JctCount).JctType = ComponentTypeEnum.PhantomJct Then
                                                    If JctObj(JctCount).SpecialConditionSolver = ConditionSolverEnum.JctOpen Then
                                                        PipeIndex = 1 + PipeIndex
                                                    End If
                                                ElseIf JctObj(JctCount).JctType = ComponentTypeEnum.ReliefValveJct Then
                                                    If JctObj(JctCount).JReliefValve.ValveType = ValveTypeEnum.TwoWayMimicking Then
                                                        If JctObj(JctCount).SpecialConditionSolver = ConditionSolverEnum.NormalCutOff _
                                                        Or JctObj(JctCount).ModelStatus = ModelStatusEnum.RestrictedUserAccessXTS Then
                                                            PipeIndex = 1 + PipeIndex
                                                        End If
                                                    End If
                                                End If
                                                ' Exactly one open path at a junction with more than
                                                ' one pipe means this leg is the only way in or out,
                                                ' so it is closed. Example: three pipes, two of them
                                                ' closed, and no boundary flow gives a count of 1. A
                                                ' single-pipe junction is never closed this way.
                                                If PipeIndex = 1 And JctObj(JctCount).NumberOfPipes > 1 Then
                                                    ' IF ONLY ONE PIPE NOT CUT OFF THEN CLOSE IT AND THROUGH REDO
                                                    ' IT WILL CLOSE THE JUNCTION THAT THESE PIPES LEAVE
                                                    BuildClosedByTags(JctCount, LegIndex, ClosedWhy, ClosedByItself)
                                                    CloseLegByUser(LegIndex, ClosedWhy, SolverLegObjIndex)
                                                    ' Set after the call, so another pass runs whatever
                                                    ' BuildClosedByTags left in the flag.
                                                    ClosedByItself = True
                                                Else
                                                    ' A junction with two or more open paths loses any
                                                    ' closed-by tag from an earlier pass.
                                                    JctObj(JctCount).JctClosedBy = ""
                                                End If
                                            Else
                                                ' if a pipe is already closed then figure out how many legs are leaving
                                                ' a juction and see if the closing of the pipe closes the junction
                                                If JctObj(JctCount).NumberOfPipes = 2 Then
                                                    ' PipeIndex is a result flag for BuildClosedByTags
                                                    ' here. A nonzero value closes the leg and forces
                                                    ' another pass.
                                                    PipeIndex = 0
                                                    BuildClosedByTags(JctCount, LegIndex, ClosedWhy, PipeIndex)
                                                    If PipeIndex Then
                                                        CloseLegByUser(LegIndex, ClosedWhy, SolverLegObjIndex)
                                                        ClosedByItself = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End With
                            End If
                        Next EndPoint

                    End With
                Next LegIndex

            Loop
            ' FINISH THE JUNCTIONS SECONDARY EXCLUSION
            For LegIndex = 1 To NumSolverLegObjs
                For EndPoint = 1 To 2
                    JctCount = SolverLegObj(LegIndex).JctIndexAtEndPoint(EndPoint)
                    If (JctCount > 0) Then

                        If (JctObj(JctCount).JctClosedBy = "") Then

                            ' Only the tanks and pressure junctions skipped in the loop above, and
                            ' only those still untagged, are checked here.
                            If (JctObj(JctCount).JctType = ComponentTypeEnum.PressJct Or JctObj(JctCount).JctType = ComponentTypeEnum.Tank) And _
                                JctObj(JctCount).NumberOfPipes > 1 And Not JctObj(JctCount).SystemCurveIsFixedFlow Then
                                ' WILL WRITE OVER THE CLOSED BY TAG
                                Total = 0
                                ' Total becomes 1 on finding any connected pipe with no closed-by
                                ' tag. If none is found, every pipe is closed, so the junction
                                ' takes the built tag and the status derived from it.
                                For tmpLegIndex = 1 To JctObj(JctCount).NumberOfPipes
                                    Dim ByPassLeg As Boolean = False ' Param carrier only in this case
                                    tmpPipeIndex = GetNthPipeIndex(JctCount, tmpLegIndex, ByPassLeg)
                                    If tmpPipeIndex > 0 Then
                                        If PipeObj(tmpPipeIndex).PipeClosedBy = ("") Then
                                            Total = 1
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Total = 0 Then
                                    BuildClosedByTags(JctCount, LegIndex, ClosedWhy, ClosedByItself)
                                    JctObj(JctCount).JctClosedBy = ClosedWhy
                                    JctObj(JctCount).ModelStatus = GetStatusFromClosedBy(ClosedWhy)

                                End If
                            End If
                        End If
                    End If
                Next EndPoint
            Next LegIndex

            If ResetLegs Then
                ' The legs are rebuilt once more after statuses are set, but only for a solver run
                ' and without iteration messages.
                If RunningSolver Then
                    ' ISSOLVER = FALSE MEANS DON'T DO ALL OF THE BIARC MODS
                    DetermineLegsNew(False, False)
                End If
            End If

            If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("Leaving SetModelStatus Error = " & Err.Description, 0, "", 1, 0, False)

        End If

    End Sub

    Public Sub SetUpFluidSource()
        Dim JctCount As Integer
        ' JctFluidSource must be sized to at least MaxJctIndex.
        For JctCount = 1 To MaxJctIndex
            ' Every junction is cleared first, so types not listed below are never sources.
            JctFluidSource(JctCount) = False
            ' The following code sets fluid sources in the main branch of a closed loop.
            Select Case JctObj(JctCount).JctType
                ' A tank or pressure junction is a source unless it has two or more pipes and
                ' BalanceEnergy set.
                Case Is = ComponentTypeEnum.Tank
                    ' OK IF TANK RIGHT OR CLOSED BY IT'S OWN LEG OR CLOSED AT-JCT. AS LONG
                    ' AS NOT CLOSED BY A BRANCH THAT ISN'T INVOLVED IN THE CIRCUIT LOOP SOLUTION
                    If JctObj(JctCount).NumberOfPipes >= 2 And JctObj(JctCount).JTank.BalanceEnergy = True Then
                    Else
                        JctFluidSource(JctCount) = True ' CAN'T MULTILEG AND APPORTION HEAD LOSS FOR TANK JUNCTIONS
                    End If
                Case Is = ComponentTypeEnum.PressJct
                    ' OK IF TANK RIGHT OR CLOSED BY IT'S OWN LEG OR CLOSED AT-JCT. AS LONG
                    ' AS NOT CLOSED BY A BRANCH THAT ISN'T INVOLVED IN THE CIRCUIT LOOP SOLUTION
                    If JctObj(JctCount).NumberOfPipes >= 2 And JctObj(JctCount).JPresKnown.BalanceEnergy = True Then
                    Else
                        JctFluidSource(JctCount) = True ' CAN'T MULTILEG AND APPORTION HEAD LOSS FOR TANK JUNCTIONS
                    End If
                Case Is = ComponentTypeEnum.Meter
                    If JctObj(JctCount).JFlowKnown.Position = ComboPosEnum.ComboOnStart Then JctFluidSource(JctCount) = True
                Case Is = ComponentTypeEnum.Branch
                    ' Only a positive boundary flow makes a branch a source. Zero or negative flow
                    ' does not.
                    If JctObj(JctCount).JBranch.BoundaryFlow > 0 Then JctFluidSource(JctCount) = True
            End Select
        Next JctCount
    End Sub

    Friend Function GetRhoAtJct(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Single


        ' Purpose: get Rho value for pipe based on transport physical property
        ' computation and temperature appropriate for specified junction even if the two-step solution is used.
        ' Assumes p53, t53 are the pressure and temperature
        Dim T53 As Single
        Dim PLOCAL As Single
        Dim p64 As Double, T64 As Double
        Dim FluidIndex As Integer
        Dim iPrevFlagRho As Integer

        ' Without heat transfer the pipe's own density is returned unchanged.
        If Not IsHeatTransferModeled() Then
            GetRhoAtJct = PipeObj(PipeIndex).rho
            Exit Function
        End If

        ' The following was extracted from SIMPLE.
        If SystemData.ConstantDensity <> ConstantPropEnum.VariableProp Then
            ' Density - constant
            GetRhoAtJct = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
        Else
            ' Variable Density Fluid
            ' Get the required variables.
            Dim pipeend As Integer
            pipeend = FindPipeEndpoint(PipeIndex, JctIndex)
            PLOCAL = JctObj(JctIndex).OutputPressureStag
            T53 = JctObj(JctIndex).OutputTemperatureStag
            ' A zero stagnation pressure or temperature falls back to the pipe density. The <= 0
            ' tests below therefore only catch negative values.
            If (PLOCAL = 0 Or T53 = 0) Then
                GetRhoAtJct = PipeObj(PipeIndex).rho
                Exit Function
            End If
            FluidIndex = JctObj(JctIndex).FluidIndex
            ' A fluid type not listed here leaves the result at 0.
            Select Case SystemData.ProjectFluid(FluidIndex).FluidType
                Case FluidTypeEnum.ConstantFluid, FluidTypeEnum.PerfectGas
                    ' Constant and perfect-gas fluids use temperature only, after it is adjusted
                    ' with this fluid's Temp_Prop entry.
                    T53 = GetTemperatureForProperty(T53, Temp_Prop(FluidIndex))
                    GetRhoAtJct = SystemData.ProjectFluid(JctObj(JctIndex).FluidIndex).GetDensityValue(T53, True) * _
                    Convert_To_lbm_ft3(SystemData.ProjectFluid(JctObj(JctIndex).FluidIndex).DensityUnits)
                    Exit Function
                Case Is = FluidTypeEnum.NonCondensingMixture, FluidTypeEnum.CondensingMixture

                    ' See if the density should be calculated from T & P
                    If (PLOCAL <= 0 Or T53 <= 0) Then
                        If PipeObj(PipeIndex).rho > 0 Then
                            GetRhoAtJct = PipeObj(PipeIndex).rho
                        Else
                            ' 62.3 is used only when the pipe has no positive density of its own.
                            GetRhoAtJct = 62.3
                        End If
                    Else
                        p64 = PLOCAL
                        T64 = T53
                        GetRhoAtJct = Chempak.AFTGetChempakPropertyPT(2, p64, T64, 0, iPrevFlagRho, 0, True, 1)
                    End If
                    Exit Function
                Case FluidTypeEnum.Steam
                    If (PLOCAL <= 0 Or T53 <= 0) Then
                        If PipeObj(PipeIndex).rho > 0 Then
                            GetRhoAtJct = PipeObj(PipeIndex).rho
                        Else
                            GetRhoAtJct = 62.3
                        End If
                    Else
                        p64 = PLOCAL
                        T64 = T53
                        GetRhoAtJct = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcDensity, p64, T64, -1, True, FluidIndex)
                    End If
                Case Is = FluidTypeEnum.StanmixMixture, FluidTypeEnum.RefPropFluid

                    ' See if the density should be calculated from T & P
                    If (PLOCAL <= 0 Or T53 <= 0) Then
                        If PipeObj(PipeIndex).rho > 0 Then
                            GetRhoAtJct = PipeObj(PipeIndex).rho
                        Else
                            GetRhoAtJct = 62.3
                        End If
                    Else
                        p64 = PLOCAL
                        T64 = T53
                        GetRhoAtJct = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Density, p64, _
                            T64, SystemData.ProjectFluid(FluidIndex).RefPropComposition, _
                            SystemData.ChempakPhase, False, False, "")
                    End If
            End Select
        End If
    End Function
    Private Function GetMuAtJct( _
        ByRef JctIndex As Integer, _
        ByRef PipeIndex As Integer) As Single


        'Purpose: retrieve the viscosity value for the pipe based on the transport physical property
        ' computation and temperature appropriate for the specified junction even if the two-step solution is used.
        ' calculate the viscoisty based on P53/T53 except for a solve
        Dim tempt53 As Single
        Dim PLOCAL As Single
        Dim p64 As Double, T64 As Double
        Dim FluidIndex As Integer
        Dim iPrevFlagMu As Integer

        ' Without heat transfer the pipe's own viscosity is returned unchanged.
        If Not IsHeatTransferModeled() Then
            GetMuAtJct = PipeObj(PipeIndex).mu
            Exit Function
        End If

        ' The following was extracted from SIMPLE.

        Dim pipeend As Integer
        pipeend = FindPipeEndpoint(PipeIndex, JctIndex)
        PLOCAL = JctObj(JctIndex).OutputPressureStag
        tempt53 = JctObj(JctIndex).OutputTemperatureStag

        ' Quad loop solver is too unstable with out viscosity input at the start.
        ' It isn't a good estimate.
        If (PLOCAL = 0 Or tempt53 = 0) Then
            GetMuAtJct = PipeObj(PipeIndex).mu
            Exit Function
        End If
        FluidIndex = JctObj(JctIndex).FluidIndex
        ' A fluid type not listed here leaves the result at 0. Since zero pressure or temperature
        ' has already returned, the <= 0 tests below only catch negative values.
        Select Case SystemData.ProjectFluid(FluidIndex).FluidType
            Case FluidTypeEnum.ConstantFluid, FluidTypeEnum.PerfectGas
                tempt53 = GetTemperatureForProperty(tempt53, Temp_Prop(FluidIndex))
                GetMuAtJct = SystemData.ProjectFluid(JctObj(JctIndex).FluidIndex).GetViscosityValue(tempt53, True) * _
                Convert_To_lbm_p_sec_ft(SystemData.ProjectFluid(JctObj(JctIndex).FluidIndex).ViscosityUnits)
            Case FluidTypeEnum.NonCondensingMixture, FluidTypeEnum.CondensingMixture

                ' See if the viscosity should be calculated from T & P
                If (PLOCAL <= 0 Or tempt53 <= 0) Then
                    If PipeObj(PipeIndex).mu > 0 Then
                        GetMuAtJct = PipeObj(PipeIndex).mu
                    Else
                        ' 1 is used only when the pipe has no positive viscosity of its own.
                        GetMuAtJct = 1
                    End If
                Else
                    p64 = PLOCAL
                    T64 = tempt53
                    GetMuAtJct = Chempak.AFTGetChempakPropertyPT(6, p64, T64, 0, iPrevFlagMu, 0, True, 1)
                End If

            Case FluidTypeEnum.Steam
                If (PLOCAL <= 0 Or tempt53 <= 0) Then
                    If PipeObj(PipeIndex).mu > 0 Then
                        GetMuAtJct = PipeObj(PipeIndex).mu
                    Else
                        GetMuAtJct = 1
                    End If
                Else
                    p64 = PLOCAL
                    T64 = tempt53
                    GetMuAtJct = SteamCalcProp(stmcalcPropEnum.stmcalcPressure, stmcalcPropEnum.stmcalcTemperature, stmcalcPropEnum.stmcalcViscosity, p64, T64, -1, True, FluidIndex)
                End If

            Case Is = FluidTypeEnum.StanmixMixture, FluidTypeEnum.RefPropFluid

                ' See if the viscosity should be calculated from T & P
                If (PLOCAL <= 0 Or tempt53 <= 0) Then
                    If PipeObj(PipeIndex).mu > 0 Then
                        GetMuAtJct = PipeObj(PipeIndex).mu
                    Else
                        GetMuAtJct = 1
                    End If
                Else
                    p64 = PLOCAL
                    T64 = tempt53
                    GetMuAtJct = RefProp.GetProperty_FromPT(RefProp.DynamicPropertyEnum.Viscosity, p64, _
                        T64, SystemData.ProjectFluid(FluidIndex).RefPropComposition, _
                        SystemData.ChempakPhase, False, False, "")
                End If

        End Select

    End Function

    ' Sets a solve component concentration to 100% (0@0@0)
    ' Index is the equation index
    ' nFluid is the fluid serial number
    Private Sub SetPureConcentration(ByRef Index As Integer, _
                    ByRef nFluid As Integer)
        Dim i As Integer
        ' The whole row is cleared before nFluid is set, so the row sums to 1 whenever nFluid lies
        ' between 1 and NumberOfPureFluids. nFluid must be within C_System's second dimension.
        For i = 1 To NumberOfPureFluids
            C_System(Index, i) = CDbl(0)
        Next
        C_System(Index, nFluid) = CDbl(1)
    End Sub

    ' Changes the mole fractions to mass fractions or vice-versa.
    ' The weight of the molecules of the fluids is stored in Mw_Prop.
    ' The molecular weight of hydrogen is considered as 2.016.

    Private Sub SwitchMixtureFraction(ByVal MixType As Integer, _
                                        ByRef OldFraction() As Single, _
                                        ByRef NewFraction() As Single)
        Dim sum As Single : sum = CSng(0) ' SUM OF COMPONENT CONCENTRATIONS
        Dim i As Integer
        ' Fractions are indexed from 1. Example with MixType 1, mass fractions 0.5 and 0.5, and
        ' Mw_Prop 4 and 16: 0.125 and 0.03125, sum 0.15625, giving mole fractions 0.8 and 0.2.
        For i = 1 To NumberOfPureFluids
            ' Any MixType other than 1 or 2 leaves NewFraction as passed in, and the loop then
            ' only normalises it.
            Select Case MixType
                Case 1 'YieldsMoleFractions
                    NewFraction(i) = OldFraction(i) / Mw_Prop(i)
                Case 2 'YieldsWeightFractions
                    NewFraction(i) = OldFraction(i) * Mw_Prop(i)
            End Select
            sum = sum + NewFraction(i)
        Next i
        ' A zero or negative sum leaves the fractions unnormalised.
        If sum > 0 Then
            For i = 1 To NumberOfPureFluids
                NewFraction(i) = NewFraction(i) / sum
            Next i
        End If
    End Sub

End Module
