' Orders a set of selected pipes into one continuous flow path for graphing, reading the global
' pipe and junction tables and the pipes' maximum-flow results. FindFlowPath first finds the
' path's free end junctions. At each end of each selected pipe, it counts how many other selected
' pipes share that junction. It then uses the sign of each end pipe's MaxOfFlow value to pick a
' starting end and a direction. From there it walks junction to junction, filling 1-based output
' lists of pipe tags, junction tags and per-pipe directions: +1 along the pipe's
' upstream-to-downstream orientation, -1 against it. Failure is reported only through
' ReturnMessage, which stays empty on success.
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The output lists are rebuilt on every call, so the caller's lists are replaced, not appended
    ''' to. Index 0 of each output list is unused: pipes and directions sit at 1..Count and
    ''' junctions at 1..Count+1. JctPathTagsOrdered(k) is the junction where path pipe k is entered,
    ''' and slot Count+1 is the far end. IsXTS only changes how the flow results are loaded.
    ''' </summary>
    Friend Sub FindFlowPath(ByRef SelectedPipeTags As List(Of Integer), ByRef PipePathTagsOrdered As List(Of Integer), ByRef JctPathTagsOrdered As List(Of Integer), ByRef ReturnMessage As String, Optional ByRef AllTransientDataRequired As Boolean = False, Optional ByRef PipeFlowDirections As List(Of Integer) = Nothing, Optional ByVal IsXTS As Boolean = False)
        Dim i As Integer = 0
        Dim index As Integer
        Dim ListTrace As Integer
        Dim pipeNumber As Integer
        Dim pipeNumber1 As Integer
        Dim pipeNumber2 As Integer
        Dim pipeNumberTraceAtUpstream As Integer
        Dim pipeNumberTraceAtDownstream As Integer
        Dim effectiveLengthTraceAtUpstream As Single
        Dim effectiveLengthTraceAtDownstream As Single
        ' Filled by GetPipeOutputVars and indexed by pipe index, not tag; only the sign and
        ' zero-ness of the two end pipes' entries are used below.
        Dim MaxOfFlow(GlobalDeclarations.MaxPipeIndex) As Double
        ' One entry per free end found, kept parallel with JctsToBeAdded so that entry k of each
        ' describes the same end.
        Dim PipesAdded As List(Of Integer)
        Dim JctsToBeAdded As List(Of Integer)
        ' Other selected pipes sharing the junction currently examined; cleared before each end of
        ' each pipe is tested.
        Dim TagLoops As List(Of Integer)
        Dim iTag As Integer
        Dim jTag As Integer
        Dim JctTagAtDownEnd As Integer
        Dim j As Integer

        PipesAdded = New List(Of Integer)
        JctsToBeAdded = New List(Of Integer)
        TagLoops = New List(Of Integer)

        ' Sized before the empty-selection check so the caller gets allocated lists even on the
        ' early exit. With 3 pipes this gives pipe slots 0..3 and junction slots 0..4, all
        ' starting at 0, which later marks an unfilled slot.
        PipePathTagsOrdered = New List(Of Integer)
        For j = 0 To SelectedPipeTags.Count
            PipePathTagsOrdered.Add(0)
        Next
        JctPathTagsOrdered = New List(Of Integer)
        For j = 0 To SelectedPipeTags.Count + 1
            JctPathTagsOrdered.Add(0)
        Next

        PipeFlowDirections = New List(Of Integer)
        For j = 0 To SelectedPipeTags.Count
            PipeFlowDirections.Add(0)
        Next

        ReturnMessage = ""

        If SelectedPipeTags.Count = 0 Then
            ReturnMessage = "No pipes in path."
            Exit Sub
        End If

        ' Both ends of each pipe are tested the same way. More than one other selected pipe on a
        ' junction is a branch and ends the search at once. None means the junction is a free end
        ' of the path, and exactly one means the path passes through.
        For Each iTag In SelectedPipeTags
            index = Workspace_Mod.PipeIndexFromTag(iTag)

            ' This first pass tests the pipe's upstream junction; the second pass below reuses the
            ' same variable for the downstream junction.
            JctTagAtDownEnd = GlobalDeclarations.PipeObj(index).UpstreamJctLabel
            TagLoops.Clear()
            For Each jTag In SelectedPipeTags
                If iTag <> jTag Then
                    ListTrace = Workspace_Mod.PipeIndexFromTag(jTag)
                    If JctTagAtDownEnd = GlobalDeclarations.PipeObj(ListTrace).UpstreamJctLabel Then
                        TagLoops.Add(jTag)
                    End If
                    If JctTagAtDownEnd = GlobalDeclarations.PipeObj(ListTrace).DownstreamJctLabel Then
                        TagLoops.Add(jTag)
                    End If
                End If
            Next
            If TagLoops.Count > 1 Then
                ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
                ReturnMessage = ReturnMessage & ToSTR(iTag)
                For Each loopTag In TagLoops
                    ReturnMessage = ReturnMessage & ", " & ToSTR(loopTag)
                Next loopTag
                ReturnMessage = ReturnMessage & " all have " & ToSTR(JctTagAtDownEnd) & " as a connecting junction."
                ReturnMessage = ReturnMessage & " To be continuous, at most 2 pipes should be connected to a junction."
                Exit Sub
            End If
            ' A free end records the junction and the pipe together. A pipe selected on its own
            ' has two free ends, so it is added twice and PipesAdded becomes [tag, tag].
            If TagLoops.Count = 0 Then
                JctsToBeAdded.Add(JctTagAtDownEnd)
                PipesAdded.Add(iTag)
            End If

            JctTagAtDownEnd = GlobalDeclarations.PipeObj(index).DownstreamJctLabel
            TagLoops.Clear()
            For Each jTag In SelectedPipeTags
                If iTag <> jTag Then
                    ListTrace = Workspace_Mod.PipeIndexFromTag(jTag)
                    If JctTagAtDownEnd = GlobalDeclarations.PipeObj(ListTrace).UpstreamJctLabel Then
                        TagLoops.Add(jTag)
                    End If
                    If JctTagAtDownEnd = GlobalDeclarations.PipeObj(ListTrace).DownstreamJctLabel Then
                        TagLoops.Add(jTag)
                    End If
                End If
            Next
            If TagLoops.Count > 1 Then
                ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
                ReturnMessage = ReturnMessage & ToSTR(iTag)
                For Each loopTag In TagLoops
                    ReturnMessage = ReturnMessage & ", " & ToSTR(loopTag)
                Next loopTag
                ReturnMessage = ReturnMessage & " all have " & ToSTR(JctTagAtDownEnd) & " as a connecting junction."
                ReturnMessage = ReturnMessage & " To be continuous, at most 2 pipes should be connected to a junction."
                Exit Sub
            End If
            If TagLoops.Count = 0 Then
                JctsToBeAdded.Add(JctTagAtDownEnd)
                PipesAdded.Add(iTag)
            End If
        Next

        ' An open path has exactly two free ends and a closed loop has none; more than two means
        ' separate pieces or dangling pipes. PipesAdded is only used for the message in this
        ' branch, and a comma follows each tag except one equal to the last entry.
        If PipesAdded.Count > 2 Then
            PipesAdded = GetIntegerListDupesRemoved(PipesAdded)
            ReturnMessage = "The selected pipes do not form a continuous path. Pipes "
            For Each pipeTag In PipesAdded
                ReturnMessage = ReturnMessage & ToSTR(pipeTag)
                If pipeTag <> PipesAdded.Item(PipesAdded.Count - 1) Then
                    ReturnMessage = ReturnMessage & ", "
                End If
            Next pipeTag
            ReturnMessage = ReturnMessage & " all are connected to junctions that end a path."
            ReturnMessage = ReturnMessage & " To be continuous, only 2 pipes should be connected"
            ReturnMessage = ReturnMessage & " junctions that end paths."

        ElseIf PipesAdded.Count = 1 Then
            ReturnMessage = "The selected pipes do not form a continuous path. Only pipe "
            ReturnMessage = ReturnMessage & ToSTR(PipesAdded.Item(0)) & " connected to " & ToSTR(JctsToBeAdded.Item(0))
            ReturnMessage = ReturnMessage & " is an end point to the path."
            ReturnMessage = ReturnMessage & " To be continuous, 2 pipes should be connected"
            ReturnMessage = ReturnMessage & " to end point junctions."
        Else
            ' Reached with two free ends or none. After the closed-loop handling,
            ' PipesAdded(0)/JctsToBeAdded(0) and PipesAdded(1)/JctsToBeAdded(1) describe the two
            ' ends the path can start from.
            Dim jctIndex As Integer
            Dim Pipe1 As Pipe_Cls
            Dim pipeTag1 As Integer

            If PipesAdded.Count = 0 Then
                'probably a closed path
                'find a COM in the path and make it an end point
                For Each iTag In SelectedPipeTags
                    ' The first selected pipe that has a junction of type 2 at either end supplies
                    ' it, checking end 1 before end 2. Type 4 is tried only if neither end is type
                    ' 2, and the loop stops at the first pipe that yields one.
                    index = Workspace_Mod.PipeIndexFromTag(iTag)
                    Pipe1 = GlobalDeclarations.PipeObj(index)
                    If GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(1)).JctType = 2 Then
                        JctsToBeAdded.Add(GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(1)).Number)
                    ElseIf GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(2)).JctType = 2 Then
                        JctsToBeAdded.Add(GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(2)).Number)
                    ElseIf GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(1)).JctType = 4 Then
                        JctsToBeAdded.Add(GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(1)).Number)
                    ElseIf GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(2)).JctType = 4 Then
                        JctsToBeAdded.Add(GlobalDeclarations.JctObj(Pipe1.JctIndexAtPipeEnd(2)).Number)
                    End If
                    If JctsToBeAdded.Count > 0 Then
                        Exit For
                    End If
                    Pipe1 = Nothing
                Next iTag
                ' Without a type 2 or 4 junction, the loop is opened at end 1 of the first
                ' selected pipe.
                If JctsToBeAdded.Count = 0 Then
                    'an end point was not found. Just pick a junction
                    index = Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(0))
                    JctsToBeAdded.Add(GlobalDeclarations.JctObj(GlobalDeclarations.PipeObj(index).JctIndexAtPipeEnd(1)).Number)
                End If
                ' In a closed loop both path ends are the same junction, so it is duplicated to
                ' keep the two-end layout the code below expects.
                JctsToBeAdded.Add(JctsToBeAdded.Item(0))
                jctIndex = Workspace_Mod.JctIndexFromTag(JctsToBeAdded.Item(0))

                ' Two zero placeholders. A pipe meeting the chosen junction at end 1 goes to slot
                ' 0 when its OutputFlowPipe is zero or more, and to slot 1 otherwise; for end 2
                ' the slots are swapped. The search stops once both slots are nonzero.
                PipesAdded.Clear()
                PipesAdded.Add(0)
                PipesAdded.Add(0)

                For Each pipeTag1 In SelectedPipeTags
                    index = Workspace_Mod.PipeIndexFromTag(pipeTag1)
                    Pipe1 = GlobalDeclarations.PipeObj(index)
                    If Pipe1.JctIndexAtPipeEnd(1) = jctIndex Then
                        If Pipe1.OutputFlowPipe >= 0 Then
                            PipesAdded(0) = Pipe1.Number
                        Else
                            PipesAdded(1) = Pipe1.Number
                        End If
                    End If

                    If Pipe1.JctIndexAtPipeEnd(2) = jctIndex Then
                        If Pipe1.OutputFlowPipe >= 0 Then
                            PipesAdded(1) = Pipe1.Number
                        Else
                            PipesAdded(0) = Pipe1.Number
                        End If
                    End If
                    Pipe1 = Nothing
                    If PipesAdded(0) > 0 And PipesAdded(1) > 0 Then
                        Exit For
                    End If
                Next pipeTag1
                ' If fewer than two selected pipes touch the chosen junction, the loop cannot be
                ' opened there, so the search is abandoned.
                If PipesAdded(0) = 0 Or PipesAdded(1) = 0 Then
                    WriteLog()
                    ReturnMessage = "There was an error finding the flow path"
                    Exit Sub
                End If
            End If

            ' For IsXTS, the current scenario's transient output file is opened only around this
            ' call and closed right after it.
            If IsXTS Then
                Call TransOutFile.OpenFile(False, ScenarioMgr.CurrentNumber, False)
                GetPipeOutputVars(MaxOfFlow, 4, ParameterData.PreferredUnits(5), 0, True, True, 0, False, 3)
                Call TransOutFile.CloseFile(False)
            Else
                GetPipeOutputVars(MaxOfFlow, 4, ParameterData.PreferredUnits(5), 0, True, True, -1, False, 3)
            End If


            ' These hold the two end pipes' MaxOfFlow values. A positive value is read as flow
            ' from the pipe's upstream junction toward its downstream junction, and a negative one
            ' as the reverse.
            effectiveLengthTraceAtUpstream = MaxOfFlow(Workspace_Mod.PipeIndexFromTag(PipesAdded(0)))
            effectiveLengthTraceAtDownstream = MaxOfFlow(Workspace_Mod.PipeIndexFromTag(PipesAdded(1)))
            ' Pipe indexes, not tags, used to look the end pipes up in PipeObj.
            pipeNumberTraceAtUpstream = Workspace_Mod.PipeIndexFromTag(PipesAdded(0))
            pipeNumberTraceAtDownstream = Workspace_Mod.PipeIndexFromTag(PipesAdded(1))

            ' These four tests reject end pairs where flow enters the path at both ends or leaves
            ' it at both, since no single direction along the path fits. Example: end 0 is pipe
            ' A's upstream junction with +5 and end 1 is pipe B's upstream junction with +3, so
            ' both pipes feed into the path and the message reports inward flow at both ends.
            If GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream > 0 And GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream > 0 Then
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is inward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipesAdded.Item(0)) & " and " & ToSTR(PipesAdded.Item(1)) & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."
            ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream > 0 And GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream > 0 Then
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is outward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipesAdded.Item(0)) & " and " & ToSTR(PipesAdded.Item(1)) & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."
            ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream < 0 And GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream > 0 Then
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is outward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipesAdded.Item(0)) & " and " & ToSTR(PipesAdded.Item(1)) & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."
            ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream < 0 And GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream > 0 Then
                ReturnMessage = "The selected pipes form a continuous path, but"
                ReturnMessage = ReturnMessage & " the flow apparently is inward at both ends (Pipes "
                ReturnMessage = ReturnMessage & ToSTR(PipesAdded.Item(0)) & " and " & ToSTR(PipesAdded.Item(1)) & ")."
                ReturnMessage = ReturnMessage & " The proper flow direction cannot be resolved so the"
                ReturnMessage = ReturnMessage & " graph cannot be created."

            Else
                ' The empty branches keep both values when either end pipe shows flow into the
                ' path, or zero flow on a pipe whose upstream junction is the end. Otherwise both
                ' values are zeroed, so the path is ordered by pipe orientation alone.
                If GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream >= 0 Then
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream < 0 Then
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream >= 0 Then
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream < 0 Then
                Else
                    effectiveLengthTraceAtUpstream = 0
                    effectiveLengthTraceAtDownstream = 0
                End If

                ' With no usable flow, the walk starts at end 0 if the first end pipe points away
                ' from it. Failing that, it starts at end 1 if the second end pipe points away
                ' from that end; otherwise it starts at end 0 and walks the first end pipe against
                ' its orientation (-1). The far-end pipe and junction are preset in the last
                ' slots.
                If effectiveLengthTraceAtUpstream = 0 And effectiveLengthTraceAtDownstream = 0 Then
                    If GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel = JctsToBeAdded(0) Then
                        PipePathTagsOrdered(1) = PipesAdded(0)
                        JctPathTagsOrdered(1) = JctsToBeAdded(0)
                        PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(1)
                        JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(1)
                        PipeFlowDirections(1) = 1
                        JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel
                    ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel = JctsToBeAdded(1) Then
                        PipePathTagsOrdered(1) = PipesAdded(1)
                        JctPathTagsOrdered(1) = JctsToBeAdded(1)
                        PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(0)
                        JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(0)
                        PipeFlowDirections(1) = 1
                        JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel
                    Else
                        PipePathTagsOrdered(1) = PipesAdded(0)
                        JctPathTagsOrdered(1) = JctsToBeAdded(0)
                        PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(1)
                        JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(1)
                        PipeFlowDirections(1) = -1
                        JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel
                    End If
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream > 0 Then
                    PipePathTagsOrdered(1) = PipesAdded(0)
                    JctPathTagsOrdered(1) = JctsToBeAdded(0)
                    PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(1)
                    JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(1)
                    PipeFlowDirections(1) = 1
                    JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream < 0 Then
                    PipePathTagsOrdered(1) = PipesAdded(0)
                    JctPathTagsOrdered(1) = JctsToBeAdded(0)
                    PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(1)
                    JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(1)
                    PipeFlowDirections(1) = -1
                    JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream > 0 Then
                    PipePathTagsOrdered(1) = PipesAdded(1)
                    JctPathTagsOrdered(1) = JctsToBeAdded(1)
                    PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(0)
                    JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(0)
                    PipeFlowDirections(1) = 1
                    JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel
                ElseIf GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream < 0 Then
                    PipePathTagsOrdered(1) = PipesAdded(1)
                    JctPathTagsOrdered(1) = JctsToBeAdded(1)
                    PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(0)
                    JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(0)
                    PipeFlowDirections(1) = -1
                    JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel
                ElseIf effectiveLengthTraceAtUpstream = 0 And GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream > 0 Or GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).UpstreamJctLabel = JctsToBeAdded(1) And effectiveLengthTraceAtDownstream < 0 Then
                    PipePathTagsOrdered(1) = PipesAdded(0)
                    JctPathTagsOrdered(1) = JctsToBeAdded(0)
                    PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(1)
                    JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(1)
                    PipeFlowDirections(1) = 1
                    JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel
                ElseIf effectiveLengthTraceAtDownstream = 0 And GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).DownstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream > 0 Or GlobalDeclarations.PipeObj(pipeNumberTraceAtUpstream).UpstreamJctLabel = JctsToBeAdded(0) And effectiveLengthTraceAtUpstream < 0 Then
                    PipePathTagsOrdered(1) = PipesAdded(1)
                    JctPathTagsOrdered(1) = JctsToBeAdded(1)
                    PipePathTagsOrdered(SelectedPipeTags.Count) = PipesAdded(0)
                    JctPathTagsOrdered(SelectedPipeTags.Count + 1) = JctsToBeAdded(0)
                    PipeFlowDirections(1) = 1
                    JctTagAtDownEnd = GlobalDeclarations.PipeObj(pipeNumberTraceAtDownstream).DownstreamJctLabel
                Else
                    ' No rule could choose a starting end; the output lists are returned with only
                    ' their zeros.
                    ReturnMessage = "Could not form a well defined continuous path for selected pipes."
                    ReturnMessage = ReturnMessage + " Graph cannot be created."
                    Exit Sub
                End If

                ' Walk from the junction reached so far. For slot i, take the first selected pipe,
                ' in SelectedPipeTags order, that touches JctTagAtDownEnd and is not the pipe in
                ' slot i-1. If it meets the junction at its upstream end it runs with the path
                ' (+1) and the walk moves to its downstream junction; otherwise it runs against it
                ' (-1) and the walk moves to its upstream junction. With one pipe, i starts at
                ' Count+1 and the body never runs.
                i = 2
                ' Example: pipe 10 is J1->J2, pipe 20 is J3->J2 and pipe 30 is J3->J4, with 10 in
                ' slot 1 and the walk at J2. For i=2, 10 is skipped as the previous pipe and 20
                ' meets J2 at its downstream end, giving direction -1, next J3. For i=3, 30 meets
                ' J3 upstream, giving +1; junctions end as J1, J2, J3, J4.
                Do Until i = SelectedPipeTags.Count + 1
                    For pipeNumber = 0 To SelectedPipeTags.Count - 1
                        If GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(pipeNumber))).UpstreamJctLabel = JctTagAtDownEnd And PipePathTagsOrdered(i - 1) <> SelectedPipeTags.Item(pipeNumber) Then
                            PipePathTagsOrdered(i) = SelectedPipeTags.Item(pipeNumber)
                            JctPathTagsOrdered(i) = GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(pipeNumber))).UpstreamJctLabel
                            PipeFlowDirections(i) = 1
                            JctTagAtDownEnd = GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(pipeNumber))).DownstreamJctLabel
                            Exit For
                        ElseIf GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(pipeNumber))).DownstreamJctLabel = JctTagAtDownEnd And PipePathTagsOrdered(i - 1) <> SelectedPipeTags.Item(pipeNumber) Then
                            PipePathTagsOrdered(i) = SelectedPipeTags.Item(pipeNumber)
                            JctPathTagsOrdered(i) = GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(pipeNumber))).DownstreamJctLabel
                            PipeFlowDirections(i) = -1
                            JctTagAtDownEnd = GlobalDeclarations.PipeObj(Workspace_Mod.PipeIndexFromTag(SelectedPipeTags.Item(pipeNumber))).UpstreamJctLabel
                            Exit For
                        End If
                    Next pipeNumber
                    ' If no pipe matched, slot i keeps its value and JctTagAtDownEnd is unchanged,
                    ' so a zero left in a slot is caught by the checks after the loop.
                    i = i + 1
                Loop

                ' Every pipe slot 1..Count and junction slot 1..Count+1 must be filled.
                For i = 1 To SelectedPipeTags.Count
                    If PipePathTagsOrdered(i) = 0 Then
                        ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
                        Exit Sub
                    End If
                Next i
                For i = 1 To SelectedPipeTags.Count + 1
                    If JctPathTagsOrdered(i) = 0 Then
                        ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
                        Exit Sub
                    End If
                Next i
                ' The walk only excludes the pipe just before it, so any pipe placed twice is
                ' rejected here; with 3 pipes, 6 ordered pairs are compared.
                For pipeNumber1 = 1 To SelectedPipeTags.Count
                    For pipeNumber2 = 1 To SelectedPipeTags.Count
                        If pipeNumber2 <> pipeNumber1 Then
                            If PipePathTagsOrdered(pipeNumber1) = PipePathTagsOrdered(pipeNumber2) Then
                                ReturnMessage = "The selected pipes and junctions do not form a single continuous path."
                                Exit Sub
                            End If
                        End If
                    Next pipeNumber2
                Next pipeNumber1
            End If
        End If
    End Sub

End Class
