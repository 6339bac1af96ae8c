Option Compare Text
Option Strict Off
Option Explicit On

#Region "Imports"

Imports System.Management
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math

#End Region 'Imports

Partial Module SolveMod




#Region "Sol3 Functions"


    ''' <summary>
    ''' Links each thermally linked heat exchanger to the hex it names. JctIndex 0 updates every
    ''' heat exchanger, and a positive JctIndex updates only that junction. Nothing is done with
    ''' fewer than two heat exchangers in the model, since a link needs a second hex.
    ''' </summary>
    Friend Sub UpdateThermalLinkHex(Optional ByRef JctIndex As Integer = 0)
        'Added 8/2/17.
        'For each heat exchanger that is thermally linked to another hex,
        '  set variables in original hex so they can be used to calc thermal link hex input data,
        '  then calc thermal link hex input data from original hex object.

        If ComponentData.NumberOfComponentTypes(GlobalConstants.HEAT_EXCHANGER_TYPE) <= 1 Then Exit Sub
        ' A single-junction call on a junction that is not a heat exchanger has nothing to update.
        If JctIndex > 0 Then If GlobalDeclarations.JctObj(JctIndex).JctType <> GlobalConstants.HEAT_EXCHANGER_TYPE Then Exit Sub

        Dim HexIndex As Integer
        Dim Pipe1Index As Integer
        Dim Pipe2Index As Integer
        Dim Pipe1EndIndex As Integer
        Dim Pipe2EndIndex As Integer
        Dim Tavg As Double
        Dim Pavg As Double
        Dim StartJeep As Integer
        Dim EndJeep As Integer
        Dim Jeep() As Integer
        Dim i As Integer
        Dim Jeepers As Integer

        If JctIndex > 0 Then
            'Only update thermal link hex for one junction object.
            StartJeep = 1
            EndJeep = StartJeep
            ' Jeep is used from index 1, so slot 0 is left unused and a single entry needs upper
            ' bound 1.
            ReDim Jeep(EndJeep)
            Jeep(1) = JctIndex
        Else
            'Update thermal link hex for all junction objects.
            StartJeep = 1
            EndJeep = ComponentData.NumberOfComponentTypes(GlobalConstants.HEAT_EXCHANGER_TYPE)
            ' Jeep holds the parent junction index of each heat exchanger, so the loop below
            ' always works with JctObj indices.
            ReDim Jeep(EndJeep)
            For i = 1 To ComponentData.NumberOfComponentTypes(GlobalConstants.HEAT_EXCHANGER_TYPE)
                Jeep(i) = GlobalDeclarations.JctHeatExch(i).JHeatExch.ParentJctIndex
            Next
        End If

        For Jeepers = StartJeep To EndJeep

            HexIndex = Jeep(Jeepers)

            With GlobalDeclarations.JctObj(HexIndex).JHeatExch

                ' Only hexes that name a link and have SpecialCondition 0 are updated. The linked
                ' hex must also have SpecialCondition 0 (checked below).
                If .LinkThermalToHexNumber > 0 And GlobalDeclarations.JctObj(HexIndex).SpecialCondition = 0 Then

                    ' The tag is resolved to an index only once and then cached. If the lookup
                    ' gives 0 or less, the check below skips the hex, and the next call tries the
                    ' lookup again.
                    If .LinkThermalToHexIndex <= 0 Then
                        'Hasn't been set yet, so set it.
                        .LinkThermalToHexIndex = Workspace_Mod.JctIndexFromTag(.LinkThermalToHexNumber)
                    End If

                    If .LinkThermalToHexIndex > 0 And GlobalDeclarations.JctObj(.LinkThermalToHexIndex).SpecialCondition = 0 Then

                        ' The second-side data comes from the pipes at the linked hex, not from
                        ' this hex's own pipes. Pipe 1 supplies flow, inlet temperature and fluid,
                        ' and both pipes supply static conditions.
                        Pipe1Index = GlobalDeclarations.JctObj(.LinkThermalToHexIndex).PipeIndex(1)
                        Pipe2Index = GlobalDeclarations.JctObj(.LinkThermalToHexIndex).PipeIndex(2)
                        Pipe1EndIndex = FindPipeEndpoint(Pipe1Index, .LinkThermalToHexIndex)
                        Pipe2EndIndex = FindPipeEndpoint(Pipe2Index, .LinkThermalToHexIndex)

                        'Set the original hex so it can be used to calc input data for the thermal link hexes.
                        .SecondFlowRateSolver = GlobalDeclarations.PipeObj(Pipe1Index).OutputFlowPipe
                        .SecondInletTempSolver = GlobalDeclarations.PipeObj(Pipe1Index).OutputTemperatureStag(Pipe1EndIndex)
                        ' Static temperature and pressure are averaged across the two pipe ends at
                        ' the linked hex. For example, 300 and 340 give a Tavg of 320.
                        Tavg = CommonNumbers.Avg_D(GlobalDeclarations.PipeObj(Pipe1Index).OutputTemperatureStatic(Pipe1EndIndex), GlobalDeclarations.PipeObj(Pipe2Index).OutputTemperatureStatic(Pipe2EndIndex))
                        Pavg = CommonNumbers.Avg_D(GlobalDeclarations.PipeObj(Pipe1Index).OutputPressureStatic(Pipe1EndIndex), GlobalDeclarations.PipeObj(Pipe2Index).OutputPressureStatic(Pipe2EndIndex))
                        ' Specific heat is evaluated at the averaged conditions, narrowed to
                        ' Single, for pipe 1's fluid.
                        .SecondSpecificHeatSolver = Solver3.CP_Fathom(CSng(Tavg), CSng(Pavg), (GlobalDeclarations.PipeObj(Pipe1Index).FluidIndex))
                        ' Capacity rate is flow times specific heat. For example, a flow of 2 with
                        ' a cp of 4.2 gives a HexCSecond of 8.4.
                        .HexCSecond = .SecondFlowRateSolver * .SecondSpecificHeatSolver
                        .HexInletTemp = .SecondInletTempSolver
                    End If
                End If

            End With

        Next

    End Sub

    ''' <summary>
    ''' Assigns fluid index and fluid group to every pipe, junction and flow leg. Returns True when
    ''' no errors are found. Otherwise it sets SolverError to MULTIFLUID_ERROR and returns False.
    ''' The errors are shown in a dialog, or written to the batch log in batch mode.
    ''' </summary>
    Private Function AssignMultiFluidIndices(Optional ByRef ShowFormIterateMessages As Boolean = False) As Boolean
        'Test new multiple fluid assignments. 7/14/12.
        '  Check fluid groups (groups with fluids).
        '  Confirm that groups with fluids have fluids in this model.
        '  Assign fluid indexes to each pipe based on fluid group.
        '  Assign fluid indexes to each junction based on fluid group.
        '  Confirm no more than one fluid group for each flow sequence.

        Dim p As Integer
        Dim j As Integer
        Dim i As Integer
        Dim k As Integer
        Dim n As Integer
        Dim ErrorCount As Integer
        Dim ErrorMsg As String
        Dim NumChempak As Integer
        Dim GoodStr(1) As String
        Dim AFluidIndex As Integer
        ' Error lines accumulate in this form's list box as they are found. The form is only shown
        ' or logged if ErrorCount ends above zero.
        Dim GeneralInfoForm As New General_Info_Form
        AssignMultiFluidIndices = True
        ErrorCount = 0

        ' Fluid groups are only applied under CONSTANTCONDITION. Under any other setting, every
        ' pipe, junction and leg gets group 0, and junctions and legs get SINGLEPHASEINDEX.
        If ComponentData.SystemData.VariableProperties <> GlobalConstants.CONSTANTCONDITION Then

            'Not all fluids are constant so use the multifluid conditions.
            If Workspace_Mod.IsSettlingSlurryMode() And ComponentData.SystemData.VariableProperties = GlobalConstants.PHYSICALPROPERTIESONLY Then

                ' In settling slurry mode with physical properties only, a pipe keeps any nonzero
                ' fluid index it already has. Only 0 is replaced with SINGLEPHASEINDEX.
                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    With GlobalDeclarations.PipeObj(p)
                        If .FluidIndex = 0 Then .FluidIndex = GlobalConstants.SINGLEPHASEINDEX
                        .FluidGroup = 0
                    End With
                Next p

            Else

                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    With GlobalDeclarations.PipeObj(p)
                        If (.ViscosityData.wa = GlobalConstants.MIXTURE_VISCOSITY) And (ComponentData.SystemData.VariableProperties = GlobalConstants.PHYSICALPROPERTIESONLY) Then
                            'Pipe mixture viscosity initialized from fluid viscosities, not Glaser-Thodos. 5/14/13.
                            'Change made so mixed fluids initialized fluid viscosities like fixed density fluids.
                            'This change allows using densities from initial guess when Chempak calcs fail.
                            If .FluidIndex = 0 Then .FluidIndex = GlobalConstants.SINGLEPHASEINDEX
                        Else
                            ' Outside the mixture-viscosity case, any existing pipe fluid index is
                            ' overwritten.
                            .FluidIndex = GlobalConstants.SINGLEPHASEINDEX
                        End If
                        .FluidGroup = 0
                    End With
                Next p

            End If

            For j = 1 To GlobalDeclarations.MaxJctIndex
                With GlobalDeclarations.JctObj(j)
                    .FluidIndex = GlobalConstants.SINGLEPHASEINDEX
                    .FluidGroup = 0
                    .FluidPipeIndex = 0
                End With
            Next j


            For i = 1 To NumSolverLegObjs
                With SolverLegObj(i)
                    .FluidIndex = GlobalConstants.SINGLEPHASEINDEX
                    .FluidGroup = 0
                    .FluidPipeIndex = 0
                End With
            Next i

        Else

            If ShowFormIterateMessages Then Solver3.AddMessageToIterateForm("Setting up fluid groups...")

            ' Everything is cleared to 0 first, because later steps treat group 0 as unassigned.
            ' Without this, stale groups from a previous run would look like duplicate or
            ' conflicting assignments.
            For p = 1 To GlobalDeclarations.MaxPipeIndex
                With GlobalDeclarations.PipeObj(p)
                    .FluidIndex = 0
                    .FluidGroup = 0
                End With
            Next p

            For j = 1 To GlobalDeclarations.MaxJctIndex
                With GlobalDeclarations.JctObj(j)
                    .FluidIndex = 0
                    .FluidGroup = 0
                    .FluidPipeIndex = 0
                End With
            Next j

            For i = 1 To NumSolverLegObjs
                With SolverLegObj(i)
                    .FluidIndex = 0
                    .FluidGroup = 0
                    .FluidPipeIndex = 0
                End With
            Next i

            ' Groups are visited in order, and the first applied group that lists a pipe claims
            ' it. Any later group listing the same pipe is reported as a duplicate naming both
            ' groups. Groups with FluidType 0 or Apply off assign nothing.
            For k = 1 To ComponentData.WkspGroups.NumGroups
                With ComponentData.WkspGroups(k)
                    If .FluidType > 0 And .Apply Then
                        'Find a fluid index for each group based on Fluid Group Name & FluidType.
                        '  If not found, calc will fail with error message when executed on computations screen.
                        AFluidIndex = Fluid_Mod.FindProjectFluidIndex(ComponentData.SystemData, .Fluidname, .FluidType, 0)

                        'Look for errors and assign fluid index and pipe fluid group ID.
                        For n = 1 To .NumPipes
                            p = .PipeIndex(n)
                            ' A zero entry in the group's pipe list is skipped rather than treated
                            ' as pipe 0.
                            If p = 0 Then Continue For
                            If GlobalDeclarations.PipeObj(p).FluidGroup = 0 Then
                                'Not assigned to any fluid group.
                                GlobalDeclarations.PipeObj(p).FluidGroup = k
                                ' The group is recorded even when the fluid lookup returned 0.
                                ' That way the pipe is reported once as an invalid fluid, not
                                ' again as unassigned.
                                GlobalDeclarations.PipeObj(p).FluidIndex = AFluidIndex
                                If GlobalDeclarations.PipeObj(p).FluidIndex = 0 Then
                                    'User is using an invalid fluid.
                                    ErrorCount = ErrorCount + 1
                                    ErrorMsg = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx in Group yyyy uses fluid 'zzzz' which no longer exists as a fluid in this model.", GlobalDeclarations.PipeObj(p).NumberAndName(False, 1, True), .GroupName, .Fluidname, "", "", "")
                                    With GeneralInfoForm
                                        CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                    End With
                                End If
                            Else
                                'Pipe object is in more than one group.
                                ErrorCount = ErrorCount + 1
                                ' The second group name comes from the group that already claimed
                                ' this pipe.
                                ErrorMsg = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx is in Groups yyyy and zzzz. Can only be in one fluid group.", GlobalDeclarations.PipeObj(p).NumberAndName(False, 1, True), .GroupName, ComponentData.WkspGroups(GlobalDeclarations.PipeObj(p).FluidGroup).GroupName, "", "", "")
                                With GeneralInfoForm
                                    CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                End With
                            End If
                        Next n
                    End If
                End With
            Next k

            'Look for more errors.
            If ErrorCount = 0 Then
                'Check that each pipe has a fluid group and thus a fluid index.
                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    ' Each later check runs only if every earlier stage found no errors, so only
                    ' the first class of error is listed.
                    With GlobalDeclarations.PipeObj(p)
                        If .FluidGroup = 0 Then
                            ErrorCount = ErrorCount + 1
                            ErrorMsg = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx was not assigned to any fluid group.", GlobalDeclarations.PipeObj(p).NumberAndName(False, 1, True), "", "", "", "", "")
                            With GeneralInfoForm
                                CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                            End With
                        End If
                    End With
                Next p
            End If

            If ErrorCount = 0 Then
                'Any pipes that don't have a fluid group set will use fluid group of pipe that defines the flow leg via FlowMod sub.
                For p = 1 To GlobalDeclarations.MaxPipeIndex
                    With GlobalDeclarations.PipeObj(p)
                        ' Each leg takes its group and fluid from the lowest-numbered pipe in it.
                        ' FluidPipeIndex remembers that pipe so a conflict message can name both
                        ' pipes.
                        i = .PipeInWhichLeg
                        If SolverLegObj(i).FluidGroup = 0 Then
                            SolverLegObj(i).FluidIndex = .FluidIndex
                            SolverLegObj(i).FluidGroup = .FluidGroup
                            SolverLegObj(i).FluidPipeIndex = p
                        Else
                            If SolverLegObj(i).FluidGroup <> .FluidGroup Then
                                'A problem with fluid groups.
                                ErrorCount = ErrorCount + 1
                                ErrorMsg = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "The following two pipes are in the same flow sequence but are assigned different fluids:", "", "", "", "", "", "")
                                With GeneralInfoForm
                                    CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                End With
                                ErrorMsg = "   " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx, Fluid Group yyyy.", .NumberAndName(False, 1, True), ComponentData.WkspGroups(.FluidGroup).GroupName, "", "", "", "")
                                With GeneralInfoForm
                                    CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                End With
                                With GlobalDeclarations.PipeObj(SolverLegObj(i).FluidPipeIndex)
                                    ErrorMsg = "   " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx, Fluid Group yyyy.", .NumberAndName(False, 1, True), ComponentData.WkspGroups(.FluidGroup).GroupName, "", "", "", "")
                                End With
                                With GeneralInfoForm
                                    CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                End With
                                ' Only the first conflict per pipe is reported.
                                GoTo CheckNextPipe 'No need to look for more errors in this pipe since already has a problem.
                            End If
                        End If
CheckNextPipe:
                    End With

                Next p
            End If

            ' Junctions get their fluid from the leg that contains them. The first leg to reach a
            ' junction assigns it, and a later leg with a different group is reported as a
            ' conflict.
            If ErrorCount = 0 Then
                'Apply multi-fluid data to junctions that are not part of any pipe flow path.

                For i = 1 To NumSolverLegObjs
                    With SolverLegObj(i)
                        ' JctIndex is walked from 0 to NumJcts - 1, while PipeIndex is read from
                        ' 1. Junction 0 takes pipe 1 of the leg.
                        For n = 0 To .NumJcts - 1
                            'Loop through each junction in this leg.
                            j = .JctIndex(n)
                            If j = 0 Then Continue For
                            If GlobalDeclarations.JctObj(j).FluidGroup = 0 Then
                                'Not assigned to any fluid group, and since both pipes to the junction (or single end) are up or downstream of it, then fluid info is the same of either.
                                GlobalDeclarations.JctObj(j).FluidIndex = .FluidIndex
                                GlobalDeclarations.JctObj(j).FluidGroup = .FluidGroup
                                If n = 0 Then
                                    GlobalDeclarations.JctObj(j).FluidPipeIndex = .PipeIndex(1)
                                Else
                                    ' A nonzero endpoint means pipe n attaches at this junction,
                                    ' so that pipe is recorded. Otherwise the leg's last pipe is
                                    ' used.
                                    If FindPipeEndpoint(.PipeIndex(n), j) > 0 Then
                                        'This pipe is downstream of this junction.
                                        GlobalDeclarations.JctObj(j).FluidPipeIndex = .PipeIndex(n)
                                    Else
                                        GlobalDeclarations.JctObj(j).FluidPipeIndex = .LastPipeIndex(False)
                                    End If
                                End If
                            Else
                                If GlobalDeclarations.JctObj(j).FluidGroup <> .FluidGroup Then
                                    'Two probs.
                                    '  One that junction is assigned to different fluid group than the pipes attached to it.
                                    '  The other is that the two pipes attached to the junction are assigned to different fluid groups,
                                    '  unless the junction is a single end in which case there's just one pipe.
                                    ErrorCount = ErrorCount + 1
                                    ErrorMsg = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Junction xxxx is connected to the following two pipes from different fluid groups:", GlobalDeclarations.JctObj(j).NumberAndName(False, 1, False), "", "", "", "", "")
                                    With GeneralInfoForm
                                        CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                    End With
                                    'First pipe.
                                    p = GlobalDeclarations.JctObj(j).FluidPipeIndex
                                    ' The first pipe named is the one recorded when the junction
                                    ' was first assigned by an earlier leg.
                                    ErrorMsg = "   " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx, Fluid Group yyyy.", GlobalDeclarations.PipeObj(p).NumberAndName(False, 1, True), ComponentData.WkspGroups(GlobalDeclarations.PipeObj(p).FluidGroup).GroupName, "", "", "", "")
                                    With GeneralInfoForm
                                        CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                    End With
                                    'Second pipe.
                                    If n = 0 Then
                                        p = .PipeIndex(1)
                                    Else
                                        If FindPipeEndpoint(.PipeIndex(n), j) > 0 Then
                                            'DP Leg pipe is downstream of this junction.
                                            p = .PipeIndex(n)
                                        Else
                                            p = .LastPipeIndex(False)
                                        End If
                                    End If
                                    ErrorMsg = "   " & GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Pipe xxxx, Fluid Group yyyy.", GlobalDeclarations.PipeObj(p).NumberAndName(False, 1, True), ComponentData.WkspGroups(GlobalDeclarations.PipeObj(p).FluidGroup).GroupName, "", "", "", "")
                                    With GeneralInfoForm
                                        CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                                    End With
                                End If
                            End If
                        Next n
                    End With
                Next i
            End If

            ' Counts Chempak and fixed-mixture fluids per leg, so one fluid used in several legs
            ' is added several times. Duplicates are removed before the count is tested.
            If ErrorCount = 0 Then
                'Can only use one Chempak fluid or Chempak fluid mixture.
                NumChempak = 0

                For i = 1 To NumSolverLegObjs
                    With ComponentData.SystemData.ProjectFluid(SolverLegObj(i).FluidIndex)
                        Select Case .FluidType
                            Case GlobalConstants.CHEMPAKTYPE, GlobalConstants.FIXEDMIXTURE
                                CommonNumbers.Incr(NumChempak)
                                ' GoodStr is used from index 1 and grows by one for each Chempak
                                ' leg found.
                                ReDim Preserve GoodStr(NumChempak)
                                ' A non-empty alias that differs from the name is appended in
                                ' parentheses, so fluids that share a name but differ by alias
                                ' stay distinct.
                                If (.FluidName <> .FluidNameAlias) And (Not String.IsNullOrEmpty(.FluidNameAlias)) Then
                                    GoodStr(NumChempak) = .FluidName & " " & CommonStrings.AddParen(.FluidNameAlias, False)
                                Else
                                    GoodStr(NumChempak) = .FluidName
                                End If
                        End Select
                    End With
                Next i

                If NumChempak > 1 Then
                    Call CommonStrings.RemDupsInStrArray(GoodStr, NumChempak, False)
                End If

                If NumChempak >= 2 Then
                    'Model is using more than one Chempak fluid or Chempak fluid mixture.
                    ErrorCount = ErrorCount + 1
                    ErrorMsg = GlobalDeclarations.LanguageObj.GetLangString(GlobalDeclarations.LangGroupEnum.langgroupGENERAL, "Can only use one Chempak fluid or Chempak fluid mixture, and this model uses the xxxx listed below:", CommonStrings.ToSTR(NumChempak), "", "", "", "", "")
                    With GeneralInfoForm
                        CommonControls.AddStringArrayToListBox(.LST_Info, ErrorMsg, False)
                    End With
                    For k = 1 To NumChempak
                        With GeneralInfoForm
                            CommonControls.AddStringArrayToListBox(.LST_Info, "   " & GoodStr(k), False)
                        End With
                    Next k
                End If
            End If
        End If

        If ErrorCount > 0 Then
            'Attach a form to list errors that can be viewed, well at least copied and pasted elsewhere.
            SolverError = SolverErrorEnum.MULTIFLUID_ERROR
            AssignMultiFluidIndices = False
            GeneralInfoForm.Text = "Fluid Group Errors"
            GeneralInfoForm.LBL_Header.Text = "Errors in fluid groups for multifluid heat transfer:"
            ' Batch runs must not block on a modal dialog. Instead the errors go to the batch log
            ' and BatchFileError is set.
            If Not BatchMode Then
                ' The cursor is reset before the modal dialog so it is not left busy while the
                ' user reads the errors.
                Cursor.Current = Cursors.Default
                GeneralInfoForm.ShowData(0, 0, True)
                GeneralInfoForm.ShowDialog()
            Else
                GeneralInfoForm.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
        End If
        GeneralInfoForm.Dispose()

    End Function


#End Region

    ''' <summary>
    ''' ForceUpdate is passed straight to every pump's solver-variable initialisation. This routine
    ''' is meant to run before DPSolve.
    ''' </summary>
    Private Sub UpdatePumpData(ByRef ForceUpdate As Boolean)
        'DPSolve needs to know the current DP across the pump, whereas once
        '  after DPSolve is done to get actual pump operating point the DP
        '    is put in the pump solver variable which is used to
        '      figure out whether or not another DPSolve is needed.
        Dim i As Integer

        For i = 1 To ComponentData.NumberOfComponentTypes(17) 'Pump type.
            With GlobalDeclarations.JctPump(i).JPump
                .InitializeSolverVariables(ForceUpdate) 'this routine is called before DPSolve
            End With
        Next

    End Sub

    ''' <summary>
    ''' Only acts when goal-seek access is set to use. Failures are not listed one by one. One
    ''' recommendation message is raised if any applied goal fails its result check. Exceptions are
    ''' written to the log and not rethrown.
    ''' </summary>
    Private Sub CheckGSCResults()
        Dim recoverySuggested As Boolean
        Dim i As Integer
        Dim failure As String
        Try
            If GlobalDeclarations.FORMMDI.gscAccess <> GlobalDeclarations.gscAccessEnum.gscAccessUse Then
                Exit Sub
            End If
            ' The warning flag is cleared on each call, so it only reflects the current results.
            GlobalDeclarations.FORMOutput.GSCWarning = False
            recoverySuggested = False
            For i = 1 To GlobalDeclarations.GSCManager.NumGoals
                With GlobalDeclarations.GSCManager.GoalObj(i)
                    If .Apply Then
                        If Not .CheckGoalResult(failure) Then
                            ' Once one applied goal fails, the flag is set and stays set. Further
                            ' failures add no more messages.
                            If Not recoverySuggested Then
                                recoverySuggested = True
                            End If
                        End If
                    End If
                End With
            Next
            If recoverySuggested Then
                GlobalDeclarations.FORMOutput.GSCWarning = True
                Dim vals As New List(Of String)
                vals.Add("F2")
                GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.RecSolutionTolerancesOrGSCParamsBeAdjusted, vals, -1, False)
            End If

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub

#Region "Should Be Removed"


    ''' <summary>
    ''' Writes leg, pipe and junction results to results.dat in the debug directory, one value per
    ''' line. Nothing is written in EXE_Mode. Output mode replaces any earlier file.
    ''' </summary>
    Private Sub dbgPrintCurrentOutput()
        If EXE_Mode Then Exit Sub
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim dbgFile As String = BuildFilePath("results.dat", GlobalConstants.DEBUGDIRECTORY, 0)
        Dim dbgFileNum As Integer = FreeFile()
        FileOpen(dbgFileNum, dbgFile, OpenMode.Output)

        ' The order is legs, then pipes, then junctions, each in index order. Anything reading the
        ' file must follow the same order and field count: 4 per leg, 10 per pipe and 3 per
        ' junction.
        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                PrintLine(dbgFileNum, ToSTR(.FlowLeg))
                PrintLine(dbgFileNum, ToSTR(.PumpDPArray))
                PrintLine(dbgFileNum, ToSTR(.LegDP_Hydro))
                PrintLine(dbgFileNum, ToSTR(.AddedTYPressureInLeg))
            End With
        Next i

        For k = 1 To GlobalDeclarations.MaxPipeIndex
            'Set pipe output pressures and temperatures.
            With GlobalDeclarations.PipeObj(k)
                PrintLine(dbgFileNum, ToSTR(.OutputFlowPipe))
                PrintLine(dbgFileNum, ToSTR(.OutputPressureStag(1)))
                PrintLine(dbgFileNum, ToSTR(.OutputPressureStag(2)))
                PrintLine(dbgFileNum, ToSTR(.OutputTemperatureStag(1)))
                PrintLine(dbgFileNum, ToSTR(.OutputTemperatureStag(2)))
                PrintLine(dbgFileNum, ToSTR(.rho))
                PrintLine(dbgFileNum, ToSTR(.mu))
                PrintLine(dbgFileNum, ToSTR(.vp(1)))
                PrintLine(dbgFileNum, ToSTR(.vp(2)))
                PrintLine(dbgFileNum, ToSTR(.OutputRPipe))
            End With
        Next k

        For j = 1 To GlobalDeclarations.MaxJctIndex
            'Set junction static values, since used elsewhere immediately after DPSolve.
            With GlobalDeclarations.JctObj(j)
                PrintLine(dbgFileNum, ToSTR(.OutputPressureStag))
                PrintLine(dbgFileNum, ToSTR(.OutputTemperatureStag))
                PrintLine(dbgFileNum, ToSTR(.rho))
            End With
        Next j

        FileClose(dbgFileNum)
    End Sub

#End Region

End Module
