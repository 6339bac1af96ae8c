' Three start-of-run and transient chores live here: copying a finished output file to the next
' available transient filename, building the list of distinct pure fluids and handing their IR
' numbers to the property setup, and testing on each call whether a junction's next transient
' event should start. The event test reads current results from the shared PipeObj and JctObj
' arrays, reduces the chosen event parameter to one number and compares it with the stored event
' value through TestEvent. Burst-diameter events go to StartNewEventsMulti instead. When an event
' starts, the junction's TransEventFlag, EventStartTime and TimeLastEvent are updated and a status
' message is logged. Option Compare Text makes string equality case-insensitive, which governs the
' fluid-name uniqueness checks.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>
    ''' Renames TransMain.out (or another file) to a transient file of the form:  "dd_mm_yyyy_x.trn".  Then it deletes the TransMain.out file.
    ''' </summary>
    ''' <param name="OldOutFileName">The filename (name only, no path) of the file to copy and change (E.g., TransMain.out, TransMainTemp1.out, etc.)</param>
    ''' <param name="OldOutFileNameFullPath">The full path\filename.</param>
    Friend Function RenameOutFile(ByRef OldOutFileName As String, ByRef OldOutFileNameFullPath As String, Optional ByRef KillOldFile As Boolean = True) As String
        ' Left unassigned when the source file does not exist, so the function then returns
        ' Nothing rather than a filename.
        Dim NewOutFileName As String
        If CommonFiles.FileExists(OldOutFileNameFullPath) Then
            ' The new name has no path; GetAvailableTransientOutputFilename chooses it, and the
            ' full destination comes from BuildFilePath on the next line.
            NewOutFileName = GetAvailableTransientOutputFilename()
            Dim NewFileName As String = CommonFiles.BuildFilePath(NewOutFileName, 7, 0)
            ' The copy happens before the delete, so if FileCopy throws, Kill is never reached and
            ' the original output survives.
            FileCopy(OldOutFileNameFullPath, NewFileName)
            ' With KillOldFile False the original stays in place, making this a copy rather than a
            ' rename.
            If KillOldFile Then
                Kill(OldOutFileNameFullPath)
            End If
        End If
        ' Returns only the bare new name, not the full path built above.
        RenameOutFile = NewOutFileName
    End Function

    ''' <summary>
    ''' Pure fluids are determined initially based upon the fluid_ir number of the projectfluid so they are in order of fluid_ir except for the variable number of pure fluids.
    ''' </summary>
    Friend Sub ChempakInitialize(ByRef FluidIndexStart As Integer, ByRef FluidIndexEnd As Integer)
        ' Rebuilds the module arrays PureFluidNames and PureFluidIR from index 1 upward; index 0
        ' is never filled, and the count ends up in NumberOfPureFluids.
        Dim i, j, NumPureFluids, k As Integer
        Dim UniqueFluid As Boolean
        Dim thisProjectFluid As Fluid

        'Search through all projectfluids to look for PureFluidNames which are not mixtures, copy name into list if it has not already been copied.
        NumPureFluids = 0
        ' The range is inclusive at both ends. Each project fluid adds either itself (when it is
        ' not a mixture) or each of its qualifying mixture components.
        For i = FluidIndexStart To FluidIndexEnd
            thisProjectFluid = ComponentData.SystemData.ProjectFluid(i)
            ' A fluid with no mixture components is treated as a pure fluid in its own right.
            If thisProjectFluid.CPNumFluidsInMixture = 0 Then
                UniqueFluid = True
                'search to ensure uniqueness
                For k = NumPureFluids To 1 Step -1
                    If thisProjectFluid.FluidName = PureFluidNames(k) Then
                        UniqueFluid = False
                        Exit For
                    End If
                Next
                If UniqueFluid Then
                    NumPureFluids = NumPureFluids + 1
                    ' Each ReDim Preserve grows the arrays by one to exactly the new count, so
                    ' entries left from an earlier call are trimmed as the list is rebuilt.
                    ReDim Preserve PureFluidNames(NumPureFluids)
                    ReDim Preserve PureFluidIR(NumPureFluids)
                    PureFluidNames(NumPureFluids) = thisProjectFluid.FluidName
                    PureFluidIR(NumPureFluids) = thisProjectFluid.CPFluid_IR
                End If
            Else 'loop through Fluid mixture components
                For j = 1 To thisProjectFluid.CPNumFluidsInMixture
                    ' Components with a negative fraction or an IR of zero or less are skipped
                    ' entirely. Because And does not short-circuit, both tests are always
                    ' evaluated.
                    If thisProjectFluid.CPMixture(j).MixtureFraction >= 0 And thisProjectFluid.CPMixture(j).Fluid_IR > 0 Then
                        UniqueFluid = True
                        'search to ensure uniqueness
                        For k = NumPureFluids To 1 Step -1
                            ' Uniqueness is by name only. If the same name appears with a
                            ' different IR, the first IR seen is kept. Example: a pure fluid A
                            ' followed by a mixture of A and B gives the list A, B with a count of
                            ' 2.
                            If thisProjectFluid.CPMixture(j).Fluidname = PureFluidNames(k) Then
                                UniqueFluid = False
                                Exit For
                            End If
                        Next
                        If UniqueFluid Then
                            NumPureFluids = NumPureFluids + 1
                            ReDim Preserve PureFluidNames(NumPureFluids)
                            ReDim Preserve PureFluidIR(NumPureFluids)
                            PureFluidNames(NumPureFluids) = thisProjectFluid.CPMixture(j).Fluidname
                            PureFluidIR(NumPureFluids) = thisProjectFluid.CPMixture(j).Fluid_IR
                        End If
                    End If
                Next
            End If
            ' Clears the local reference only; the project fluid array itself is unchanged.
            thisProjectFluid = Nothing
        Next
        NumberOfPureFluids = NumPureFluids
        ' ReDim without Preserve gives a fresh alias array sized to the final count, so it always
        ' matches the name list by index.
        ReDim PureFluidNameAlias(NumberOfPureFluids)

        For i = 1 To NumberOfPureFluids
            PureFluidNameAlias(i) = GetFluidAlias(PureFluidNames(i))
        Next
        ' Must follow the list build, because it receives the completed IR array and count
        ' together with the directory in PathObj(7).
        AFTSetupChempak(PathObj(7).CurrentPath, PureFluidIR, NumberOfPureFluids)
    End Sub

    ''' <summary>
    ''' NextIndex arrives as a one-based event number and is turned into a zero-based index into the
    ''' junction's event arrays. JctIndex selects the junction in JctObj whose event may start.
    ''' </summary>
    Friend Sub StartNewEvents_Fathom(ByRef JctIndex As Integer, ByVal NextIndex As Integer, ByRef CurrentTime As Single)

        '///////////////////////////////////////////////////////////////////
        'Purpose:  Test whether events are to start (if they are not already started)

        'Calling Arguments:
        'CurrentTime = Current simulation time

        'Local Variables

        Dim ValueToTest, EventValue As Single
        ' Starts at -1 and is overwritten by every matched case. If the parameter matches no case,
        ' TestEvent receives -1 along with ValueToTest and EventValue, both still at their default
        ' of 0.
        Dim EvOperator As Integer = -1
        ' Converts the one-based event number to a zero-based index. TransEventFlag is later set
        ' to NextIndex + 1, which restores the number: a caller passing 1 reads index 0 and sets
        ' the flag to 1, giving "first event started".
        NextIndex = NextIndex - 1
        Dim ValueArray As Double()
        Dim ObjectIndex As Integer
        Dim Status As String
        Dim NumToSum As Integer
        Dim PressureAmbientLoc As PressureAmbientLocationEnum
        Dim ThisPressureAmbient As Single

        ' The method returns early when the junction has no events or is in the
        ' NegFlowAtMaxPressure special condition, so no event arrays are read in that case.
        Dim thisJct As JunctionCommon = JctObj(JctIndex)
        'exit sub if no events
        If thisJct.JctHasEvents = False Or thisJct.TransientSpecialCondition = spvTransientIdent.NegFlowAtMaxPressure Then Exit Sub

        ' The same first-object index is held both as a pipe index (ObjectIndex) and as a junction
        ' index (SourceJct). Each case uses whichever its parameter refers to, and SourceLocation
        ' selects the pipe end for location-based outputs.
        ObjectIndex = thisJct.EventFirstObjectIndex(NextIndex)
        Dim SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
        Dim SourceLocation = thisJct.EventFirstLocation(NextIndex)

        ' Every parameter except BurstDiameter is reduced to one ValueToTest and checked with
        ' TestEvent. Burst diameter takes the multi-value path in the Else branch.
        If thisJct.EventParameter(NextIndex) <> spvTransientEventParameterEnum.BurstDiameter Then
            Select Case thisJct.EventParameter(NextIndex)

                Case spvTransientEventParameterEnum.CurrentTime
                    ValueToTest = CurrentTime
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.TimeSinceLastEvent
                    ' Measured from TimeLastEvent. For example, a last event at 2.0 and a current
                    ' time of 2.5 test the value 0.5.
                    ValueToTest = CurrentTime - thisJct.TimeLastEvent
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)
                Case spvTransientEventParameterEnum.PressureStatic
                    ValueToTest = PipeObj(ObjectIndex).OutputPressureStatic(SourceLocation)
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)
                Case spvTransientEventParameterEnum.PressureStagnation
                    ValueToTest = PipeObj(ObjectIndex).OutputPressureStag(SourceLocation)
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)
                Case spvTransientEventParameterEnum.MassFlowrate
                    ValueToTest = PipeObj(ObjectIndex).OutputFlowPipe
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.VolumeFlowrate
                    ' Volume flow is mass flow divided by the pipe density: 10 divided by 2 gives
                    ' 5.
                    ValueToTest = PipeObj(ObjectIndex).OutputFlowPipe / PipeObj(ObjectIndex).rho
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.SuperficialVelocity
                    ' Velocity is volume flow divided by the reduced solver area: 10 / 2 / 0.5
                    ' gives 10.
                    ValueToTest = PipeObj(ObjectIndex).OutputFlowPipe / PipeObj(ObjectIndex).rho / PipeObj(ObjectIndex).Area(diaChangeEnum.diaSolverReduced)
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.LiquidHeadStatic
                    ValueToTest = PipeObj(ObjectIndex).OutputPressureStatic(SourceLocation)
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation), 0)
                    ' Converts pressure to head: subtract the ambient pressure at the pipe's
                    ' elevation, divide by HToP, then add that elevation. For example, P = 20,
                    ' ambient 14 and HToP 0.5 give 12, plus an elevation of 10 gives 22.
                    ValueToTest = ((ValueToTest - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation)
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)
                Case spvTransientEventParameterEnum.LiquidHeadStagnation
                    ValueToTest = PipeObj(ObjectIndex).OutputPressureStag(SourceLocation)
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation), 0)
                    ValueToTest = ((ValueToTest - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation)
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)
                Case spvTransientEventParameterEnum.PumpSpeed
                    ' Only junction type 17 supplies a speed. For any other type ValueToTest stays
                    ' 0, yet the comparison still runs.
                    If JctObj(SourceJct).JctType = 17 Then
                        ValueToTest = JctObj(SourceJct).JPump.SpeedSolver
                    End If
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)
                Case spvTransientEventParameterEnum.CheckValveState
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    If JctObj(SourceJct).JctType = 10 Then
                        ValueToTest = JctObj(SourceJct).JCheckValve.ValveState
                    End If
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    ' State events always compare with operator 5 and ignore the stored
                    ' EventOperator.
                    EvOperator = 5
                Case spvTransientEventParameterEnum.ReliefValveState
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    If JctObj(SourceJct).JctType = 21 Then
                        ValueToTest = JctObj(SourceJct).JReliefValve.ValveState
                    End If
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = 5
                Case spvTransientEventParameterEnum.ControlValvePosition
                    If JctObj(SourceJct).JctType = 9 Then
                        ' Writes to the source valve as a side effect. ModelStatus 0, 3 and 4 map
                        ' to state 0, statuses 1 and 5 map to 2, and statuses 2 and 6 map to 1.
                        ' Any other status leaves the previous TransientState in place.
                        Select Case JctObj(SourceJct).ModelStatus
                            Case 0
                                JctObj(SourceJct).JControlValve.TransientState = 0
                            Case 1, 5
                                JctObj(SourceJct).JControlValve.TransientState = 2
                            Case 3, 4
                                JctObj(SourceJct).JControlValve.TransientState = 0
                            Case 2, 6
                                JctObj(SourceJct).JControlValve.TransientState = 1
                        End Select
                        ValueToTest = JctObj(SourceJct).JControlValve.TransientState
                    End If
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = 5

                Case spvTransientEventParameterEnum.DiffPressureStaticJct
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)

                    ' P1 is location 1 of the pipe in PipeIndex(2), and P2 is location 2 of the
                    ' pipe in PipeIndex(1). The tested value is P2 - P1, so 50 and 30 give 20.
                    ObjectIndex = JctObj(SourceJct).PipeIndex(2)
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(1))
                    ObjectIndex = JctObj(SourceJct).PipeIndex(1)
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(2))
                    ValueToTest = P2 - P1
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffPressureStagnationJct
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)

                    ObjectIndex = JctObj(SourceJct).PipeIndex(2)
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(1))
                    ObjectIndex = JctObj(SourceJct).PipeIndex(1)
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(2))
                    ValueToTest = P2 - P1
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffLiquidHeadStaticJct
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)

                    ObjectIndex = JctObj(SourceJct).PipeIndex(2)
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(1))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(1), 0)
                    ' Each end uses its own pipe's elevation, ambient pressure and HToP in the
                    ' head formula before the difference is taken.
                    P1 = ((P1 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(1)

                    ObjectIndex = JctObj(SourceJct).PipeIndex(1)
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(2))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(2), 0)
                    P2 = ((P2 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(2)

                    ValueToTest = P2 - P1
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffLiquidHeadStagJct
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)

                    ObjectIndex = JctObj(SourceJct).PipeIndex(2)
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(1))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(1), 0)
                    P1 = ((P1 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(1)

                    ObjectIndex = JctObj(SourceJct).PipeIndex(1)
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(2))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(2), 0)
                    P2 = ((P2 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(2)

                    ValueToTest = P2 - P1
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffPressureStaticPipe
                    ObjectIndex = thisJct.EventFirstObjectIndex(NextIndex)
                    ' Any location other than 1 is treated as location 2.
                    If thisJct.EventFirstLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(SourceLocation))
                    ObjectIndex = thisJct.EventSecondObjectIndex(NextIndex)
                    If thisJct.EventSecondLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(SourceLocation))

                    ' Pipe-to-pipe differences are first minus second, the opposite order from the
                    ' junction-based cases above.
                    ValueToTest = P1 - P2
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffPressureStagnationPipe
                    ObjectIndex = thisJct.EventFirstObjectIndex(NextIndex)
                    If thisJct.EventFirstLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(SourceLocation))
                    ObjectIndex = thisJct.EventSecondObjectIndex(NextIndex)
                    If thisJct.EventSecondLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(SourceLocation))

                    ValueToTest = P1 - P2
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffLiquidHeadStaticPipe
                    ObjectIndex = thisJct.EventFirstObjectIndex(NextIndex)
                    If thisJct.EventFirstLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(SourceLocation))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation), 0)
                    P1 = ((P1 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation)

                    ObjectIndex = thisJct.EventSecondObjectIndex(NextIndex)
                    If thisJct.EventSecondLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStatic(SourceLocation))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation), 0)
                    P2 = ((P2 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation)

                    ValueToTest = P1 - P2
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.DiffLiquidHeadStagPipe
                    ObjectIndex = thisJct.EventFirstObjectIndex(NextIndex)
                    If thisJct.EventFirstLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P1 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(SourceLocation))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation), 0)
                    P1 = ((P1 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation)

                    ObjectIndex = thisJct.EventSecondObjectIndex(NextIndex)
                    If thisJct.EventSecondLocation(NextIndex) = 1 Then
                        SourceLocation = 1
                    Else
                        SourceLocation = 2
                    End If
                    Dim P2 As Single = CSng(PipeObj(ObjectIndex).OutputPressureStag(SourceLocation))
                    PressureAmbientLoc = PressureAmbientLocationEnum.UseElevation
                    ThisPressureAmbient = GetPAmbientAt(PressureAmbientLoc, 0, 0, PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation), 0)
                    P2 = ((P2 - ThisPressureAmbient) / PipeObj(ObjectIndex).HToP) + PipeObj(ObjectIndex).PipeElevationFeet(SourceLocation)

                    ValueToTest = P1 - P2
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.SprayExitFlowrateVolFt3Sec
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    ' Volume flow from the spray junction's own density, not a pipe's.
                    ValueToTest = JctObj(SourceJct).JSpray.ExitFlowrate / JctObj(SourceJct).rho
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.LiquidLevelTank
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    ' Reads the elevation at the LiqLevelInitial slot for the level event.
                    ValueToTest = JctObj(SourceJct).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)


                Case spvTransientEventParameterEnum.LiquidHeightTank
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    ' For TankType 0 the height event falls back to the liquid elevation rather
                    ' than a height.
                    If JctObj(SourceJct).JTank.TankType = 0 Then
                        ValueToTest = JctObj(SourceJct).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                    Else
                        ValueToTest = JctObj(SourceJct).JTank.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                    End If

                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.LiquidVolumeTank
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    If JctObj(SourceJct).JTank.TankType = 0 Then
                        ' TankType 0 reports a volume of 0, so volume events on such tanks compare
                        ' against zero.
                        ValueToTest = 0
                    Else
                        ValueToTest = JctObj(SourceJct).JTank.LastLiquidVolumeFt3
                    End If
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)


                Case spvTransientEventParameterEnum.SurfacePressureTank
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    ValueToTest = JctObj(SourceJct).JTank.SurfacePressureSolver
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.ValveSumOfPercentOpen
                    'Two or more control valves or regulators that are placed in series, where the sum of the percent open is compared to an event value

                    'set up the junction index array
                    SourceJct = thisJct.EventFirstObjectIndex(NextIndex)
                    ' Both arrays are sized 1 so that index 1 holds the single junction and its
                    ' result; GetValveSumOutputVars fills ValueArray(1).
                    ReDim ValueArray(1)
                    Dim JctArray(1) As Integer
                    JctArray(1) = SourceJct
                    NumToSum = 1
                    Call GetValveSumOutputVars(NumToSum, JctArray, ValueArray, 9, "Decimal", 1, True, -1, False)
                    ValueToTest = CSng(ValueArray(1))
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

                Case spvTransientEventParameterEnum.CoefficientFlow, spvTransientEventParameterEnum.CoefficientFlowPercent
                    'Use stored proc variable in solver engine
                    Select Case JctObj(SourceJct).JctType
                        Case 8
                            ValueToTest = JctObj(SourceJct).JValve.LastCv
                        Case 9
                            ValueToTest = JctObj(SourceJct).JControlValve.LastCv
                        Case 10
                            ValueToTest = JctObj(SourceJct).JCheckValve.LastCv
                        Case 21
                            ValueToTest = JctObj(SourceJct).JReliefValve.LastCv
                    End Select
                    EventValue = thisJct.EventValueSolver(NextIndex)
                    EvOperator = thisJct.EventOperator(NextIndex)

            End Select

            'Test to see if the event has started
            If TestEvent(ValueToTest, EventValue, EvOperator) Then
                ' Records the one-based number of the event that started. EventStartTime is the
                ' current time minus the offset from GetEventStartTime. Resetting TimeLastEvent
                ' makes TimeSinceLastEvent restart from zero for the next event.
                thisJct.TransEventFlag = NextIndex + 1
                thisJct.EventStartTime = CurrentTime - Solver3.GetEventStartTime(JctIndex, NextIndex)

                thisJct.TimeLastEvent = CurrentTime

                ' Only event numbers 1 and 2 have message text here.
                If thisJct.TransEventFlag = 1 Then
                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "first event started")
                ElseIf thisJct.TransEventFlag = 2 Then
                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "second event started")
                End If
                thisJct.AddTransientMessage(Status, CurrentTime)


            End If
        Else
            ' Burst-diameter events are decided by StartNewEventsMulti using the stored operator.
            ' On success this path does the same bookkeeping as above, but pump junctions (type
            ' 17) get wording chosen by their TransientModel.
            If StartNewEventsMulti(JctIndex, NextIndex, thisJct.EventOperator(NextIndex), CurrentTime, 0) Then
                With JctObj(JctIndex)
                    .TransEventFlag = NextIndex + 1
                    .EventStartTime = CurrentTime - Solver3.GetEventStartTime(JctIndex, NextIndex)
                    .TimeLastEvent = CurrentTime
                    If .TransEventFlag = 1 Then
                        If .JctType <> 17 Then
                            Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "first event started")
                        Else
                            ' For the first event, pump model 1 reports "first event started",
                            ' models 2 and 3 report "tripped", and models 4 to 6 report "started".
                            Select Case .JPump.TransientModel
                                Case 1
                                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "first event started") 'going off line
                                Case 2, 3
                                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "tripped") 'transit from off to start up
                                Case 4, 5, 6
                                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "started")

                            End Select
                        End If
                    ElseIf .TransEventFlag = 2 Then
                        If .JctType <> 17 Then
                            Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "second event started")
                        Else
                            ' For the second event, model 1 reports "second event started", models
                            ' 2 and 3 report "restarted", and models 4 to 6 report "tripped".
                            Select Case .JPump.TransientModel
                                Case 1
                                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "second event started") 'going online
                                Case 2, 3
                                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "restarted") 'transit back to start up
                                Case 4, 5, 6
                                    Status = Solver3.BuildEventMessage(JctIndex, CurrentTime, "tripped")
                            End Select
                        End If
                    End If
                    .AddTransientMessage(Status, CurrentTime)
                End With
            End If
        End If
        ' Clears only the local reference; the junction in JctObj remains.
        thisJct = Nothing
    End Sub

End Module
