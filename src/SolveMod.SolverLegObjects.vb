' Splits the pipe network into solver legs and then records, on every junction and pipe, which leg
' holds it and at what position. SetupSolverLegObjects first resets valve and pump states through
' SetupBasicInternalJctArrays and clears old legs. It then traces legs with CreateLegsRecursive in
' a fixed order of start points: known-flow junctions, pressure-boundary junctions, leg end
' points, then whatever is left. When closed items are excluded, a last round picks up what only
' closed paths reach. All of this works on the shared JctObj, PipeObj and SolverLegObj arrays and
' the NumSolverLegObjs count. ShowOptimizationAssistant is separate: it runs the sizing checks and
' shows their findings in a modal dialog.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MatLibFathom12V
Imports System.IO
Imports System.Data.SqlClient
Imports System.ServiceModel
Partial Module SolveMod

	'       This file contains the setup and solving code for Fathom.

	'****************************************************************************************
	'*	This routine finds the sets of pipes that have flow and sets up the leg
	'*	object pointers.
	'****************************************************************************************
	Private Sub SetupSolverLegObjects(ByRef IncludeClosed As Boolean)
		
		Dim LegNum As Integer
		Dim IsOrificeLeg As Boolean
		Dim JI As Integer
		Dim JunctionIsFine As Boolean
		Dim Pnum As Integer
		Dim Jnum As Integer
		Dim NJ As Integer
		Dim NP As Integer
		Dim FirstJct As Integer
		Dim LastJct As Integer
		Dim X As Integer
		Dim q As Integer
		Dim LegJctZero As Boolean
		Dim Legs As Boolean
		Dim SomeNotDone As Boolean
		' PipeDone and JctDone are passed by reference into every CreateLegsRecursive call, and
		' each phase skips pipes already marked. The phases rely on that routine setting entries
		' True as it places items in legs; otherwise SomeNotDone would never clear.
		Dim JctDone(1) As Boolean
        Dim PipeDone(1) As Boolean
        Dim J As Integer
        Dim I As Integer
		' Any runtime error jumps to ErrHandler and leaves silently, so the caller can get a
		' partly built set of legs and half-set junction and pipe pointers with no error raised.
		On Error GoTo ErrHandler
		
		'******************* Get rid of all previously used pointers
		LegJctZero = False
		' Valve and pump states are reset before any tracing, so every leg search starts from the
		' same junction states.
		Call SetupBasicInternalJctArrays()
		Call ClearSolverLegObjs()
		NumSolverLegObjs = 0
        ' An empty model leaves here after the clear, with zero legs and no pointer pass.
        If MaxPipeIndex + MaxJctIndex = 0 Then
            Exit Sub
        End If
		' Both arrays are indexed by pipe or junction number from 1 to the maximum; a zero maximum
		' still gets a two-element array so later lookups don't fail on bounds.
		ReDim PipeDone(MaxPipeIndex)
		If MaxPipeIndex > 0 Then
			ReDim PipeDone(MaxPipeIndex)
			For I = 1 To MaxPipeIndex
				PipeDone(I) = False
			Next I
		Else
			ReDim PipeDone(1)
		End If
		ReDim JctDone(MaxJctIndex)
		If MaxJctIndex > 0 Then
			ReDim JctDone(MaxJctIndex)
            For I = 1 To MaxJctIndex
                JctDone(I) = False
            Next I
		Else
			ReDim JctDone(1)
		End If
		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
			Call WriteDebugLineToFile("SetupSolverLegObjects: Starting to setup legs:" & ToSTR(MaxJctIndex), 0, "", 1, 0, False)
		End If
		''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'******************* First do simple flows throught 2 pipes
		For Jnum = 1 To MaxJctIndex
			' First pass: a flow junction whose JFlowKnown.Position is 0 and that has exactly one
			' pipe starts a leg down that pipe, unless it is closed (and IncludeClosed is off) or
			' uses a reference pressure.
			If JctObj(Jnum).JctType = jcttypeEnum.jcttypeFlow Then 
				If JctObj(Jnum).JFlowKnown.Position = 0 And JctObj(Jnum).NumberOfPipes = 1 Then 
					If (String.IsNullOrEmpty(JctObj(Jnum).JctClosedBy) Or IncludeClosed) And Not JctObj(Jnum).JFlowKnown.UseReferencePressure Then 
						Pnum = JctObj(Jnum).PipeIndex(1)
						If Not PipeDone(Pnum) Then
							Call CreateLegsRecursive(Jnum, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
						End If
					End If
				End If
            ElseIf JctObj(Jnum).SystemCurveIsFixedFlow Then
                ' Reached only for non-flow junctions whose system curve is fixed flow. The leg
                ' starts at the pipe that curve names, and unlike the branch above, PipeDone and
                ' the closed state are not checked first.
                Pnum = JctObj(Jnum).SystemCurvePipeIndexWithFlow
                Call CreateLegsRecursive(Jnum, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
			End If
		Next Jnum
		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
			Call WriteDebugLineToFile("SetupSolverLegObjects: Done with flows:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
		End If
        '***************** next do pressures
        For Jnum = 1 To MaxJctIndex
            ' Second pass: pressure boundaries start legs. These are reference-pressure junctions,
            ' reference-pressure tanks, and valves or orifices with a nonzero ExitType.
            Legs = False
            Select Case JctObj(Jnum).JctType
                Case jcttypeEnum.jcttypeReferencePressure
                    Legs = True
                Case jcttypeEnum.jcttypeTank
                    If JctObj(Jnum).JTank.IsReferencePressure Then
                        Legs = True
                    End If
                Case jcttypeEnum.jcttypeValve
                    If JctObj(Jnum).JValve.ExitType <> 0 Then
                        Legs = True
                    End If
                Case jcttypeEnum.jcttypeOrifice
                    If JctObj(Jnum).JOrifice.ExitType <> 0 Then
                        Legs = True
                    End If
            End Select
            '#### Need to see if fixed flow
            If JctObj(Jnum).SystemCurveIsFixedFlow Then
                ' Fixed-flow system-curve junctions are left to the first pass, even if their type
                ' would otherwise count as a pressure boundary.
                Legs = False
            End If
			If Legs Then
				'	Legs can start here
				With JctObj(Jnum)
					NP = .NumberOfPipes
					For X = 1 To NP
						' Only pipes with a negative signed index at this junction start a leg
						' here; other connected pipes are left to later passes.
						If .PipeIndexSigned(X) < 0 Then
							If Not PipeDone(.PipeIndex(X)) Then
								If (PipeObj(.PipeIndex(X)).PipeClosedBy = "" Or IncludeClosed) Then
									Call CreateLegsRecursive(Jnum, .PipeIndex(X), PipeDone, JctDone, IncludeClosed, LegJctZero)
								End If
							End If
						End If
					Next X
				End With
			End If
		Next Jnum
		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
			Call WriteDebugLineToFile("SetupSolverLegObjects: Done with pressures:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
		End If
		' The end-point pass runs only if some pipe or junction from 1 to its maximum is still
		' unmarked.
		SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
		If SomeNotDone Then 
			'
			'		************* do terminating junctions
			For Jnum = 1 To MaxJctIndex
				' Third pass: any junction that JctAtLegEndPoint reports as nonzero starts a leg
				' down each of its unmarked, open pipes.
				If JctAtLegEndPoint(Jnum, IncludeClosed) <> 0 Then 
					With JctObj(Jnum)
						NP = .NumberOfPipes
						For X = 1 To NP
							IsOrificeLeg = False
							Pnum = GetNthPipeIndex(Jnum, X, IsOrificeLeg)
                            ' GetNthPipeIndex can return 0 or less, and such entries are skipped.
                            If Pnum > 0 Then
                                If Not PipeDone(Pnum) And (String.IsNullOrEmpty(PipeObj(Pnum).PipeClosedBy) Or IncludeClosed) Then
                                    Call CreateLegsRecursive(Jnum, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                                End If
                            End If
                        Next X
					End With
				End If
			Next Jnum
			SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
		End If
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            Call WriteDebugLineToFile("SetupSolverLegObjects: Done with terminating junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
        End If


        '************** next do randomly
        If SomeNotDone Then
            ' Fourth pass: each remaining open pipe starts a leg from its upstream junction.
            ' Junction 0 is passed when a pipe has no upstream junction.
            For Pnum = 1 To MaxPipeIndex
                If Not PipeDone(Pnum) Then
                    With PipeObj(Pnum)
                        If String.IsNullOrEmpty(.PipeClosedBy) Or IncludeClosed Then
                            If .UpstreamJctIndex > 0 Then
                                Call CreateLegsRecursive(.UpstreamJctIndex, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                            Else
                                Call CreateLegsRecursive(0, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                            End If
                        End If
                    End With
                End If
            Next Pnum
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                Call WriteDebugLineToFile("SetupSolverLegObjects: Done with pipes:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
            End If

            ' Leftover junctions are tried next, either through their unmarked pipes or, for a
            ' junction with no pipes, with pipe 0. This lets an isolated junction still reach
            ' CreateLegsRecursive.
            For Jnum = 1 To MaxJctIndex
                If Not JctDone(Jnum) Then
                    With JctObj(Jnum)
                        If String.IsNullOrEmpty(.JctClosedBy) Or IncludeClosed Then
                            If .NumberOfPipes > 0 Then
                                For X = 1 To .NumberOfPipes
                                    IsOrificeLeg = False
                                    Pnum = GetNthPipeIndex(Jnum, X, IsOrificeLeg)
                                    If Pnum > 0 Then
                                        If Not PipeDone(Pnum) Then
                                            Call CreateLegsRecursive(Jnum, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                                        End If
                                    End If
                                Next X
                            Else
                                Call CreateLegsRecursive(Jnum, 0, PipeDone, JctDone, IncludeClosed, LegJctZero)
                            End If
                        End If
                    End With
                End If
            Next Jnum
            SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                Call WriteDebugLineToFile("SetupSolverLegObjects: Done with junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
            End If
        End If


        '***********************************
        '    If Some legs did not startup in the above steps, they                 *
        '     are totally isolated dead end loops and can only be read in as legs *
        '     when the closed legs are also being identified.                      *
        '*************************************
        If Not IncludeClosed And SomeNotDone Then
			'
			'		************* do terminating junctions
			For Jnum = 1 To MaxJctIndex
                ' Runs only when closed items were excluded and some are still unmarked.
                ' JctAtLegEndPoint and CreateLegsRecursive both get True here, so closed end
                ' points and closed pipes can start legs.
                If JctAtLegEndPoint(Jnum, True) <> 0 Then
                    With JctObj(Jnum)
                        NP = .NumberOfPipes
                        For X = 1 To NP
                            IsOrificeLeg = False
                            Pnum = GetNthPipeIndex(Jnum, X, IsOrificeLeg)
                            If Pnum > 0 Then
                                If Not PipeDone(Pnum) Then
                                    Call CreateLegsRecursive(Jnum, Pnum, PipeDone, JctDone, True, LegJctZero)
                                End If
                            End If
                        Next X
                    End With
                End If
            Next Jnum
            SomeNotDone = Not (IsBoolArrayAll(True, PipeDone, MaxPipeIndex) And IsBoolArrayAll(True, JctDone, MaxJctIndex))
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                Call WriteDebugLineToFile("SetupSolverLegObjects: Done with closed terminating junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
            End If
            If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
            End If

            ' SomeNotDone is not recomputed after this point, so the two log lines below repeat
            ' the value from the closed end-point pass.
            If SomeNotDone Then

                '************** next do randomly
                For Pnum = 1 To MaxPipeIndex
                    If Not PipeDone(Pnum) Then
                        With PipeObj(Pnum)
                            ' No closed-state filter is applied in this round, so closed pipes can
                            ' start legs, although IncludeClosed (False here) is what
                            ' CreateLegsRecursive receives.
                            If .UpstreamJctIndex > 0 Then
                                Call CreateLegsRecursive(.UpstreamJctIndex, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                            Else
                                Call CreateLegsRecursive(0, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                            End If
                        End With
                    End If
                Next Pnum
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    Call WriteDebugLineToFile("SetupSolverLegObjects: Done with closed pipes:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
                End If
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
                End If

                For Jnum = 1 To MaxJctIndex
                    If Not JctDone(Jnum) Then
                        With JctObj(Jnum)
                            If .NumberOfPipes > 0 Then
                                For X = 1 To .NumberOfPipes
                                    IsOrificeLeg = False
                                    Pnum = GetNthPipeIndex(Jnum, X, IsOrificeLeg)
                                    If Pnum > 0 Then
                                        If Not PipeDone(Pnum) Then
                                            Call CreateLegsRecursive(Jnum, Pnum, PipeDone, JctDone, IncludeClosed, LegJctZero)
                                        End If
                                    End If
                                Next X
                            Else
                                Call CreateLegsRecursive(Jnum, 0, PipeDone, JctDone, IncludeClosed, LegJctZero)
                            End If
                        End With
                    End If
                Next Jnum
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    Call WriteDebugLineToFile("SetupSolverLegObjects: Done with closed junctions:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
                End If
                If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
                    Call WriteDebugLineToFile("SetupSolverLegObjects: SomeNotDone= " & ToSTR(SomeNotDone), 0, "", 1, 0, False)
                End If
            End If
        End If
        ' Every junction gets AddLegToJct with leg 0 and True before the loop below attaches real
        ' legs with False. The NumLegsAtJct checks there come after this call.
        For I = 1 To MaxJctIndex
            With JctObj(I)
                Call .AddLegToJct(0, True)
            End With
        Next I
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            Call WriteDebugLineToFile("SetupSolverLegObjects: Setting leg info:" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
        End If


        '***************** finally set up the leg array pointers to the objects
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
			Call WriteDebugLineToFile("SetupSolverLegObjects: Error =" & ToSTR(Err.Number), 0, "", 1, 0, False)
		End If
		' For each leg, attach it to its end junctions and then stamp leg number and position on
		' its interior junctions and its pipes. Interior stamps come last, so they override the
		' end-junction settings for the same junction.
		For LegNum = 1 To NumSolverLegObjs
            With SolverLegObj(LegNum)
                If .FirstJctIndex > 0 Then
                    With JctObj(.FirstJctIndex)
                        ' The first junction is attached with the negated leg number and the last
                        ' junction with the positive one, which marks which end of the leg the
                        ' junction is.
                        Call .AddLegToJct(-LegNum, False)
                    End With
                    ' A closed leg never takes over a junction that already has an owning leg; it
                    ' only adds to the closed-leg count below.
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed And JctObj(.FirstJctIndex).JctInWhichLeg > 0 Then
                        '				Ignore these closed legs.
                    Else
                        Select Case JctObj(.FirstJctIndex).NumLegsAtJct
                            ' With one leg at the junction, that leg owns it at position 0, or 1
                            ' when StartingJctMissing shifts the leg's junction list to start at
                            ' 1. With any other count, the junction is shared: owner 0 and
                            ' position -1.
                            Case 1
                                JctObj(.FirstJctIndex).JctInWhichLeg = LegNum
                                If Not .StartingJctMissing Then
                                    JctObj(.FirstJctIndex).LegPositionIndex = 0
                                Else
                                    JctObj(.FirstJctIndex).LegPositionIndex = 1
                                End If
                            Case Else
                                JctObj(.FirstJctIndex).JctInWhichLeg = 0
                                JctObj(.FirstJctIndex).LegPositionIndex = -1
                        End Select
                    End If
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                        JctObj(.FirstJctIndex).NumClosedLegsAtJct = JctObj(.FirstJctIndex).NumClosedLegsAtJct + 1
                    End If
                End If
                ' A leg with a single junction has no separate last end, so only the
                ' first-junction step above applies to it.
                If .LastJctIndex > 0 And .NumJcts > 1 Then
                    With JctObj(.LastJctIndex)
                        Call .AddLegToJct(LegNum, False)
                    End With
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed And JctObj(.LastJctIndex).JctInWhichLeg > 0 Then
                        '			 do nothing
                    Else
                        Select Case JctObj(.LastJctIndex).NumLegsAtJct
                            Case 1
                                JctObj(.LastJctIndex).JctInWhichLeg = LegNum
                                If Not .StartingJctMissing Then
                                    ' The last junction's position is NumJcts-1 for a leg whose
                                    ' junction list starts at 0, or NumJcts when the start is
                                    ' missing; for example, 4 junctions give position 3 or 4.
                                    JctObj(.LastJctIndex).LegPositionIndex = .NumJcts - 1
                                Else
                                    JctObj(.LastJctIndex).LegPositionIndex = .NumJcts
                                End If
                            Case Else
                                ' When a leg ends at the junction where it started, this second
                                ' attachment must not clear the ownership set by the
                                ' first-junction step.
                                If Not (.LastJctIndex = .FirstJctIndex) Then
                                    JctObj(.LastJctIndex).JctInWhichLeg = 0
                                    JctObj(.LastJctIndex).LegPositionIndex = -1
                                End If
                        End Select
                    End If
                    If .LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                        JctObj(.LastJctIndex).NumClosedLegsAtJct = JctObj(.LastJctIndex).NumClosedLegsAtJct + 1
                    End If
                End If
                With SolverLegObj(LegNum)
                    ' Pipes are numbered 1 to NumPipes along the leg, and that position is stored
                    ' on each pipe along with the owning leg.
                    For X = 1 To .NumPipes
                        If .PipeIndex(X) > 0 Then
                            PipeObj(.PipeIndex(X)).PipeInWhichLeg = LegNum
                            PipeObj(.PipeIndex(X)).LegPositionIndex = X
                        End If
                    Next X
                    For X = 1 To .NumJcts
                        ' With a starting junction, JctIndex runs from 0 to NumJcts-1. Entries 1
                        ' up to the one before the last junction become interior, so a 4-junction
                        ' leg gives JctIndex(1) and JctIndex(2) positions 1 and 2, between the
                        ' first at 0 and the last at 3.
                        If Not .StartingJctMissing Then
                            If X > 1 And Not (.JctIndex(X - 1) = .LastJctIndex) Then
                                If .JctIndex(X - 1) > 0 Then
                                    JctObj(.JctIndex(X - 1)).JctInWhichLeg = LegNum
                                    JctObj(.JctIndex(X - 1)).LegPositionIndex = X - 1
                                End If
                            End If
                        Else
                            ' Without a starting junction, JctIndex runs from 1 to NumJcts and
                            ' each entry other than the two ends takes its own index as position;
                            ' for example, 3 junctions give JctIndex(2) position 2, between the
                            ' ends at 1 and 3.
                            If (.JctIndex(X) > 0) And Not (.JctIndex(X) = .FirstJctIndex) And Not (.JctIndex(X) = .LastJctIndex) Then
                                JctObj(.JctIndex(X)).JctInWhichLeg = LegNum
                                JctObj(.JctIndex(X)).LegPositionIndex = X
                            End If
                        End If
                    Next X
                End With
            End With
        Next LegNum
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            Call WriteDebugLineToFile("SetupSolverLegObjects: Number of Pipes =" & ToSTR(MaxPipeIndex), 0, "", 1, 0, False)
        End If
        If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
            Call WriteDebugLineToFile("SetupSolverLegObjects: Number of Junctions =" & ToSTR(MaxJctIndex), 0, "", 1, 0, False)
        End If
		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
			Call WriteDebugLineToFile("SetupSolverLegObjects: Number of Legs =" & ToSTR(NumSolverLegObjs), 0, "", 1, 0, False)
		End If
		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
		End If
		If GeneralDebugFlag = gendebugEnum.gendebugModelRun Then
			Call WriteDebugLineToFile("SetupSolverLegObjects: Error =" & ToSTR(Err.Number), 0, "", 1, 0, False)
		End If
		Exit Sub
' Errors end the routine without reporting, leaving the legs and pointers as far as they got.
ErrHandler: 
		Exit Sub
	End Sub
    ''' <summary>
    ''' Builds a findings list for automated sizing and shows it in a modal dialog. It does nothing
    ''' when no automated sizing is used anywhere in the model.
    ''' </summary>
    Friend Sub ShowOptimizationAssistant()
        If Not IsAutomatedSizingUsedAny() Then Exit Sub

        Dim ErrorFlag As Integer
        Dim InfoForm As New General_Info_Form
        With InfoForm
            .HelpTopic = HelpSource.HelpEnum.Optimization_Assistant
            ' Setup problems are reported before any checks run: a sizing level of 0, or no
            ' objective cost types, yields only a message and skips the checks.
            If OptimizationData.OptimizeLevel = 0 Then
                With .LST_Info
                    Call .AFTListAdd("The model is not being sized. ")
                    Call .AFTListAdd("You can choose the sizing type from the Sizing Control on the Analysis Menu.")
                End With
            ElseIf OptimizationData.NumObjectiveCostTypes = 0 Then
                With .LST_Info
                    Call .AFTListAdd("No goal has been set for the sizing. ")
                    Call .AFTListAdd("Please choose an goal from the Sizing Control on the Analysis Menu.")
                End With
            Else
                ' Unique pipes, pipe costs and output order by tag are set before the checks,
                ' which each receive the row-to-index maps PipeIndexFromRow and JctIndexFromRow.
                Call SetUniquePipes()
                Call SetPipeCosts()
                Call SortOutputByTag()
                ErrorFlag = CheckForPipeCosts(PipeIndexFromRow, False)
                ErrorFlag = SetAndCheckJctCosts(JctIndexFromRow, False)
                ErrorFlag = CheckModelSetup(PipeIndexFromRow, JctIndexFromRow, False)
                ErrorFlag = CheckModelSetupNonCritical(PipeIndexFromRow, JctIndexFromRow, False)
            End If
            ' When none of the branches above put an item in the list, a single no-problems line
            ' is added so the dialog is never empty; title and header are the same either way.
            If .LST_Info.Items.Count = 0 Then
                Call .LST_Info.AFTListAdd("No problems found with model.")
                .Text = "Automated Sizing Assistant"
                .LBL_Header.Text = "Items found analyzing model:"
            Else
                .Text = "Automated Sizing Assistant"
                .LBL_Header.Text = "Items found analyzing model:"
            End If
            Call .ShowData(0, 0, True)
        End With
        ' The dialog is modal, and the form is disposed once it closes.
        InfoForm.ShowDialog()
        InfoForm.Dispose()
	End Sub
	
    ''' <summary>
    ''' Despite the name, this sets each control valve, relief valve, check valve, pump and plain
    ''' valve to a starting state from SpecialConditionSolver and ModelStatus. In each ElseIf chain,
    ''' SpecialConditionSolver is checked before ModelStatus.
    ''' </summary>
    Friend Sub SetupBasicInternalJctArrays()


        Dim JI As Integer

        For JI = 1 To MaxJctIndex
            With JctObj(JI)
                If .JctType = jcttypeEnum.jcttypecontrolValve Then
                    ' ValveState is zeroed first unless the junction state is inadequate. The
                    ' later ValveState = 1 branch can therefore fire only for an inadequate valve
                    ' that was already at 1, which then turns it into fixed zero flow.
                    If .GetJctState <> jctstatusEnum.jctstatusInadequate Then
                        .JControlValve.ValveState = 0
                    End If
                    ' A SpecialConditionSolver of 1 opens the valve unless it is fixed at zero
                    ' flow; either way ValveState becomes 1.
                    If .SpecialConditionSolver = 1 Then
                        If Not .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedZeroFlow Then
                            .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusOpened
                        End If
                        .JControlValve.ValveState = 1
                    ElseIf .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedZeroFlow Then
                        .JControlValve.ValveState = 1
                    ElseIf .JControlValve.ValveState = 1 Then
                        .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedZeroFlow
                        .JControlValve.ValveState = 1
                    ' With none of the earlier cases matching, a SpecialConditionSolver of 2 sets
                    ' ValveState 2; otherwise the value set above stays.
                    ElseIf .SpecialConditionSolver = 2 Then
                        .JControlValve.ValveState = 2
                    End If
                ElseIf .JctType = jcttypeEnum.jcttypePressureReliefValve Then
                    ' The relief valve defaults to ValveState 1 and is set to 0 only for
                    ' SpecialConditionSolver 2 or a closed or fixed-closed status.
                    If .SpecialConditionSolver = 5 Then
                        '	 PRV stays active since we are at the poitn where this becomes >0 and therefore wants to control.
                        .JReliefValve.ValveState = 1
                    ElseIf .SpecialConditionSolver = 2 Then
                        .JReliefValve.ValveState = 0
                    ElseIf .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedClosed Then
                        .JReliefValve.ValveState = 0
                    ElseIf .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusClosed Then
                        .JReliefValve.ValveState = 0
                    Else
                        .JReliefValve.ValveState = 1
                    End If
                ElseIf .JctType = jcttypeEnum.jcttypeCheckValve Then
                    If .SpecialConditionSolver = 1 Then
                        ' Unlike the pump branch below, a check valve fixed at zero flow keeps
                        ' that status when SpecialConditionSolver is 1.
                        If Not .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedZeroFlow Then
                            .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusOpened
                        End If
                        .JCheckValve.ValveState = 1
                    ElseIf .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedZeroFlow Then
                        .JCheckValve.ValveState = 1
                    Else
                        .JCheckValve.ValveState = 0
                    End If
                ElseIf .JctType = jcttypeEnum.jcttypePump Then
                    ' A SpecialConditionSolver of 1 sets the pump to opened even when it was fixed
                    ' at zero flow.
                    If .SpecialConditionSolver = 1 Then
                        .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusOpened
                        .JPump.PumpState = 1
                    ElseIf .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusFixedZeroFlow Then
                        .JPump.PumpState = 1
                    Else
                        .JPump.PumpState = 0
                    End If
                ElseIf .JctType = jcttypeEnum.jcttypeValve Then
                    ' A plain valve takes ValveState 1 and opened status only for
                    ' SpecialConditionSolver 1; any other value resets it to 0 and leaves its
                    ' status unchanged.
                    If .SpecialConditionSolver = 1 Then
                        .ModelStatus = Junction_Cls.modelstatusEnum.modelstatusOpened
                        .JValve.ValveState = 1
                    Else
                        .JValve.ValveState = 0
                    End If
                End If
            End With
        Next JI
	End Sub
	
End Module
