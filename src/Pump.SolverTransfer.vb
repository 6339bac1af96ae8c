' Moves one chosen pump setting between user properties and solver fields for GSC runs, formats
' the pump's transient input as report text, and checks that transient input against the steady
' input and the parent junction's special condition. TransferXTSAndGSCValuesToSolver converts the
' user value for a GSCParameter index (0 to 4) into solver units. TransferSolverValuesToUser goes
' the other way. It saves the current user property into a matching mvarStored field before
' overwriting it, so a later call with ResetFlag for the same index can put it back.
' SteadyTransientConsistent gathers issues into a list and returns them as one bulleted message.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.Math

Partial Friend Class Pump

    'Special TSUNAMI input (Transient depedent values)
    '0 if dependent values are absolute

    '0 - time, 1 - single event, 2 - first event of dual event
    '3 - second event of dual event

    'Handle bridge between user variables and solver.

    'Solver variables

    Public Sub SetLoadFlagForObj(ByRef LoadFlagValue As Integer)

        ' Any nonzero argument, including negative values, sets LoadFlag to True. The ByRef
        ' argument itself is not changed.
        LoadFlag = (LoadFlagValue <> 0)

    End Sub

    ''' <summary>
    ''' Writes ValueToSet into the solver field picked by GSCParameter. Which field, and what
    ''' conversion, depends on mvarPumpType, ImpellerVariationType or ControlType. For value types
    ''' other than All or GSC, or a GSCParameter outside 0 to 4, nothing is changed. When ValueToSet
    ''' is omitted, zero is written.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)

        ' Or is not short-circuiting, so both comparisons are always evaluated. This has no side
        ' effect here because both are plain enum compares.
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            'GSC values
            Select Case GSCParameter
                Case 0 'speed percent of nominal
                    SpeedSolver = ValueToSet

                ' Pump type 1 gets a density-scaled value and type 2 passes through unchanged. The
                ' slurry multiplier below is applied after the If for every pump type, so for
                ' other types it rescales whatever PumpFlowSolver already held.
                Case 1 'flowrate - user units
                    If (Me.mvarPumpType = 1) Then
                        ' Multiplies by the parent junction's rho. For example, 2 with rho 1000
                        ' gives 2000, and a SlurryFlowMultiplier of 1.1 then makes 2200.
                        PumpFlowSolver = ValueToSet * JctObj(ParentJctIndex).rho
                    ElseIf Me.mvarPumpType = 2 Then
                        PumpFlowSolver = ValueToSet
                    End If
                    PumpFlowSolver = SlurryFlowMultiplier * PumpFlowSolver

                Case 2 'head rise - user units
                    If Me.mvarPumpType = 3 Then
                        ' Type 3 gives a head, which GetHtoP turns into a pressure rise. Type 4 is
                        ' stored as given. Any other pump type leaves PressureRiseSolver
                        ' unchanged.
                        PressureRiseSolver = ValueToSet * GetHtoP()
                        ' pressure rise - solver units
                    ElseIf Me.mvarPumpType = 4 Then
                        PressureRiseSolver = ValueToSet
                    End If

                ' Ratio and size variations go to separate solver fields. Any other
                ' ImpellerVariationType writes nothing.
                Case 3
                    If Me.ImpellerVariationType = 1 Then 'Ratio variation
                        ImpellerRatioSolver = ValueToSet
                    ElseIf Me.ImpellerVariationType = 2 Then 'Size variation
                        ImpellerSizeSolver = ValueToSet
                    End If

                Case 4
                    ' Every control type that is handled also copies its result into
                    ' ControlValueSolver, so the solver sees both the specific field and the
                    ' generic control value. The flow cases here do not apply
                    ' SlurryFlowMultiplier.
                    Select Case Me.ControlType
                        Case 1
                            PumpFlowSolver = ValueToSet * JctObj(ParentJctIndex).rho
                            ControlValueSolver = PumpFlowSolver
                        Case 2
                            PumpFlowSolver = ValueToSet
                            ControlValueSolver = PumpFlowSolver
                        ' Subtracts the junction's first elevation from the given grade to get a
                        ' head, then converts it to pressure. For example, 50 at an elevation of
                        ' 20 gives 30 times GetHtoP. The next step adds the ambient pressure
                        ' returned for that elevation.
                        Case 3
                            ' set the pressure - the given EGL with the correct elevation
                            DischargePressureSolver = (ValueToSet - JctObj(ParentJctIndex).JctElevation(1)) * GetHtoP()
                            ' The ambient term is looked up at the same junction elevation that
                            ' was subtracted, so the elevation is used consistently in both steps.
                            DischargePressureSolver = DischargePressureSolver + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                            ControlValueSolver = DischargePressureSolver
                        ' Unlike case 3, the value is taken with no elevation or ambient
                        ' adjustment.
                        Case 4
                            ' set the pressure - the given HGL
                            DischargePressureSolver = ValueToSet
                            ControlValueSolver = DischargePressureSolver

                        ' Mirrors case 3 but for suction. It subtracts the elevation, converts
                        ' with GetHtoP and adds ambient at that elevation.
                        Case 5
                            SuctionPressureSolver = (ValueToSet - JctObj(ParentJctIndex).JctElevation(1)) * GetHtoP()
                            SuctionPressureSolver = SuctionPressureSolver + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                            ControlValueSolver = SuctionPressureSolver

                        Case 6
                            SuctionPressureSolver = ValueToSet
                            ControlValueSolver = SuctionPressureSolver

                    End Select

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Copies the solver value for one GSCParameter back into the user property. Unless ResetFlag
    ''' is set, it first saves the old property in its mvarStored field. With ResetFlag it only
    ''' restores from that field, so a reset gives back whatever the last non-reset call saved.
    ''' Indexes 1 and 2 share mvarStoredDesignFlowHead.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)

        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            'GSC values
            Select Case GSCParameter
                Case 0 'speed percent of nominal
                    ' The save must come before the overwrite on the next line. Otherwise the
                    ' stored copy would hold the new value and a reset could not undo it.
                    If Not ResetFlag Then mvarStoredSpeed = Speed
                    ' The solver value is in percent and Speed is a fraction. For example, 85
                    ' becomes 0.85.
                    If Not ResetFlag Then Speed = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0) / 100
                    If ResetFlag Then Speed = mvarStoredSpeed

                Case 1, 2 'flowrate - user units
                    If Not ResetFlag Then mvarStoredDesignFlowHead = DesignFlowHead
                    ' Flow and head both go into DesignFlowHead with no division, unlike speed and
                    ' impeller ratio.
                    If Not ResetFlag Then DesignFlowHead = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    If ResetFlag Then DesignFlowHead = mvarStoredDesignFlowHead

                Case 3
                    If ImpellerVariationType = 1 Then 'Ratio variation
                        If Not ResetFlag Then mvarStoredImpellerData = ImpellerData
                        ' Same percent-to-fraction step as speed. For example, 95 becomes 0.95.
                        If Not ResetFlag Then ImpellerData = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0) / 100
                        If ResetFlag Then ImpellerData = mvarStoredImpellerData
                    ElseIf ImpellerVariationType = 2 Then  'Size variation;
                        'Solver (and GSC dialog) use a negative confugration factor
                        'to indicate that the size is trimmed; here we convert to positive
                        If Not ResetFlag Then mvarStoredImpellerData = ImpellerData
                        ' Negated, so a solver value of -0.1 is stored as 0.1.
                        If Not ResetFlag Then ImpellerData = -GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0) 'confurationFactor
                        If ResetFlag Then ImpellerData = mvarStoredImpellerData
                    End If

                Case 4
                    ' The control value is copied without scaling, whatever ControlType is active.
                    If Not ResetFlag Then mvarStoredControlValue = ControlValue
                    If Not ResetFlag Then ControlValue = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    If ResetFlag Then ControlValue = mvarStoredControlValue

            End Select
        End If

    End Sub

    ' returns accurately formatted transient data
    Public Function GetTransientTextData() As String

        ' Builds the report text for the pump's transient input. It prints something only when
        ' event 0 or event 1 data varies in its first Y column, and otherwise returns an empty
        ' string. It loops over event 0, plus event 1 when AbsoluteTime is 2 or 3. Each event gets
        ' its event definition (when event-based), a column heading, the units row, each data
        ' point, and a repeat marker.
        Dim SBPump As StringBuilder
        Dim StartEvent As Integer
        Dim EndEvent As Integer
        Dim Index As Integer
        Dim VariableEvent As Integer
        Dim DataSetObj As RawDataSet 'instance of the data set to shorten lines
        Dim ControlTypeDesignation As String

        ' create a transient hydraulic text output
        SBPump = New StringBuilder()

        'only print transient data if there is a variable transient
        DataSetObj = mvarTransientData(0)
        ' Or is not short-circuiting, so mvarTransientData(1) is read here even for time or
        ' single-event input.
        If DataSetObj.YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then

            SBPump.Append(JctObj(ParentJctIndex).NumberAndName(True, 1, False)).Append(" Transient Data:")

            'determine if TRANSIENT special condition is defined
            If TransientSpecialCondition = 1 Then
                SBPump.Append(vbNewLine).Append(vbTab).Append("Transient Special Condition set - transient data will be ignored")
            End If

            'determine if TRANSIENT dependent values are a percent of steady-state values
            If PctDependentValues = 1 Then
                SBPump.Append(vbNewLine).Append(vbTab).Append("Dependent values are a percent of steady-state values")
            End If

            ' The range is 0 to 0 unless a dual-event mode below raises EndEvent to 1.
            StartEvent = 0
            EndEvent = 0
            'determine how many events
            If AbsoluteTime = 0 Then
                'time data
                SBPump.Append(vbNewLine).Append(vbTab).Append("Time Data")
            ElseIf AbsoluteTime = 1 Then
                SBPump.Append(vbNewLine).Append(vbTab).Append("Single Event Transient Data")
            ElseIf AbsoluteTime = 2 Then
                SBPump.Append(vbNewLine).Append(vbTab).Append("First Event of Cyclic Dual Event Transient Data")
                EndEvent = 1
            ElseIf AbsoluteTime = 3 Then
                SBPump.Append(vbNewLine).Append(vbTab).Append("First Event of Sequential Dual Event Transient Data")
                EndEvent = 1
            End If

            ' An event whose data does not vary in column 1 is skipped entirely, headings
            ' included.
            For VariableEvent = StartEvent To EndEvent
                DataSetObj = mvarTransientData(VariableEvent)
                If DataSetObj.YDataVaries(1) Then
                    'put parameter of event output here
                    If VariableEvent = 1 Then
                        ' The blank line and second-event heading appear only before event 1. The
                        ' first-event heading was already written above the loop.
                        SBPump.Append(vbNewLine)
                        If AbsoluteTime = 2 Then
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Second Event of Cyclic Dual Event Transient Data")
                        ElseIf AbsoluteTime = 3 Then
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Second Event of Sequential Dual Event Transient Data")
                        End If
                    End If
                    ' Time-based data (AbsoluteTime 0) has no event definition, so only the
                    ' heading and data rows follow.
                    If AbsoluteTime >= 1 Then
                        SBPump.Append(vbNewLine).Append(vbTab).Append("Event Parameter: ").Append(GetEventText(mvarEventParameter(VariableEvent), False))
                        'if the event is a pipe hydraulic parameter, pump ID is necessary
                        Select Case EventParameterType(mvarEventParameter(VariableEvent))
                            ' EventParameterType -1 names one pipe end, -2 names two pipe ends,
                            ' and 1 to 3 name a junction. Any other result adds no location line.
                            Case -1
                                SBPump.Append(vbNewLine).Append(vbTab).Append("Event Location: Pipe ").Append(ToSTR(mvarEventFirstObject(VariableEvent)))
                                ' A location flag of 1 prints inlet; any other value prints
                                ' outlet.
                                If mvarEventFirstLocation(0) = 1 Then
                                    SBPump.Append(" inlet")
                                Else
                                    SBPump.Append(" outlet")
                                End If
                            Case -2
                                SBPump.Append(vbNewLine).Append(vbTab).Append("Event First Location: Pipe ").Append(ToSTR(mvarEventFirstObject(VariableEvent)))
                                If mvarEventFirstLocation(0) = 1 Then
                                    SBPump.Append(" inlet")
                                Else
                                    SBPump.Append(" outlet")
                                End If
                                SBPump.Append(vbNewLine).Append(vbTab).Append("Event Second Location: Pipe ").Append(ToSTR(mvarEventSecondObject(VariableEvent)))
                                If mvarEventSecondLocation(0) = 1 Then
                                    SBPump.Append(" inlet")
                                Else
                                    SBPump.Append(" outlet")
                                End If
                            Case 1, 2, 3
                                SBPump.Append(vbNewLine).Append(vbTab).Append("Event Location: Junction ").Append(ToSTR(mvarEventFirstObject(VariableEvent)))
                        End Select
                        'determine event type
                        If mvarEventParameter(VariableEvent) <> 31 Then
                            ' Parameter 31 is handled in the Else branch, so it never reaches this
                            ' Select.
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Event Criteria: ")
                            Select Case mvarEventParameter(VariableEvent)
                                ' Numeric criteria print operator text, value and stored units.
                                ' Parameters 8 to 10 treat the operator field as a valve state
                                ' code instead, and 10 passes True to GetValveStateText.
                                Case 0 To 7, 11 To 32
                                    SBPump.Append(GetOperatorText(mvarEventOperator(VariableEvent))).Append(" ").Append(ToSTR(mvarEventValue(VariableEvent))).Append(" ").Append(mvarEventValueUnits(VariableEvent))
                                Case 8, 9
                                    SBPump.Append(GetValveStateText(mvarEventOperator(VariableEvent), False))
                                Case 10
                                    SBPump.Append(GetValveStateText(mvarEventOperator(VariableEvent), True))
                            End Select
                        Else
                            ' The multi-condition entry is found by a key built from the operator.
                            ' For example, operator 7 gives the key "M007".
                            SBPump.Append(GetMultiConditionEventInfo(TransientEventMultiConditionList("M" & Format(mvarEventOperator(VariableEvent), "000")), 5, TransientEventSimpleList, TransientEventMultiConditionList))
                        End If
                    End If

                    ' PumpType 0 picks its column heading by ControlType. Other pump types use a
                    ' fixed heading. An unhandled combination adds no heading line.
                    Select Case PumpType
                        Case 0
                            Select Case ControlType
                                Case 0
                                    SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Speed ")
                                Case 1
                                    SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Vol. Flow Rate ")
                                Case 2
                                    SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Mass Flow Rate ")
                                Case 3
                                    ControlTypeDesignation = "Discharge"
                                    ' A ControlPressureStagnation of 0 selects the EGL or
                                    ' stagnation label, and any other value selects HGL or static.
                                    If ControlPressureStagnation = 0 Then 'static or stagnation pressure
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" EGL ")
                                    Else
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" HGL ")
                                    End If
                                Case 4
                                    ControlTypeDesignation = "Discharge"
                                    If ControlPressureStagnation = 0 Then 'static or stagnation pressure
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" Stagnation Pressure ")
                                    Else
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" Static Pressure ")
                                    End If
                                Case 5
                                    ControlTypeDesignation = "Suction"
                                    If ControlPressureStagnation = 0 Then 'static or stagnation pressure
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" EGL ")
                                    Else
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" HGL ")
                                    End If
                                Case 6
                                    ControlTypeDesignation = "Suction"
                                    If ControlPressureStagnation = 0 Then 'static or stagnation pressure
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" Stagnation Pressure ")
                                    Else
                                        SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append(ControlTypeDesignation).Append(" Static Pressure ")
                                    End If
                            End Select
                        Case 1
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Vol. Flow Rate ")
                        Case 2
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Mass Flow Rate ")
                        Case 3
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Head Rise ")
                        Case 4
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Pressure Rise ")
                        Case 5
                            SBPump.Append(vbNewLine).Append(vbTab).Append("Time").Append(vbTab).Append("Compression Ratio ")
                    End Select

                    ' In percent mode the Y units are replaced by a fixed label, because the
                    ' stored YUnits would not describe relative values.
                    If PctDependentValues = 0 Then
                        SBPump.Append(vbNewLine).Append(vbTab).Append(mvarTransientData(VariableEvent).XUnits).Append(vbTab).Append(mvarTransientData(VariableEvent).YUnits(1))
                    Else
                        SBPump.Append(vbNewLine).Append(vbTab).Append(mvarTransientData(VariableEvent).XUnits).Append(vbTab).Append("Percent of Steady Value")
                    End If

                    ' Data points are 1-based, and only Y column 1 is printed. With zero points
                    ' the loop body does not run.
                    For Index = 1 To mvarTransientData(VariableEvent).NumDataPoints
                        SBPump.Append(vbNewLine).Append(vbTab).Append(ToSTR(mvarTransientData(VariableEvent).XValue(Index))).Append(vbTab).Append(ToSTR(mvarTransientData(VariableEvent).YValue(Index, 1)))
                    Next Index

                    'write indicator for whether repeat at end
                    If mvarRepeatTransient(VariableEvent) = -1 Then
                        ' The repeat flag is compared with -1, the integer value of True in VB, so
                        ' only a stored True prints this line.
                        SBPump.Append(vbNewLine).Append(vbTab).Append("Repeat data at end")
                    End If
                End If
            Next VariableEvent

        End If

        ' Returns an empty string when neither event's data varies.
        Return SBPump.ToString

    End Function


    ''' <summary>
    ''' Returns True without touching ErrorMessage when transient features are hidden or the
    ''' analysis is steady. Otherwise it clears ErrorMessage and, unless TransientSpecialCondition
    ''' is 1, sorts the input into flow, head, suction, startup and trip conditions. It then checks
    ''' those against ParentObj.SpecialCondition and checks the first transient values against the
    ''' steady ones. Any issues are joined into ErrorMessage and False is returned. ReturnIssuesOnly
    ''' leaves out the heading and the closing prompt.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As JunctionCommon, ByRef ErrorMessage As String, Optional ByVal ReturnIssuesOnly As Boolean = False) As Boolean

        ' purpose of this function is to ensure that the input for the transient is consistent with the steady input.
        ' this includes checking for special conditions, etc.

        ' if the analysis is not steady-state, and if the transient is visible
        If ComponentData.ShowTransientFeatures Then

            If FORMMDI.AnalysisType <> analysisTypeEnum.analysisTypeSteady Then
                ' Cleared so that issue text is appended to an empty string rather than to any
                ' text the caller passed in.
                ErrorMessage = ""

                Dim ErrorList As New List(Of String)

                ' When the pump's transient special condition is 1, all checks are skipped and the
                ' method returns True.
                If TransientSpecialCondition = 0 Then

                    ' These flags are not exclusive. For example, PumpType 0 with ControlType 1
                    ' sets only CondVaryingHead, but a positive-displacement pump with
                    ' PD_FlowrateType above 0 sets CondVaryingFlow on top of any type-based flag.
                    Dim CondVaryingFlow As Boolean = False
                    Dim CondVaryingHead As Boolean = False
                    Dim CondVaryingSuction As Boolean = False
                    Dim CondStartup As Boolean = False
                    Dim CondTrip As Boolean = False

                    ' determine the general conditions of the input
                    If (Me.PumpType = 0 And Me.ControlType = 0 And Me.TransientData(0).NumDataPoints > 0 And (Me.TransientModel = 1 Or Me.TransientModel = 4)) Or (Me.PumpCategory = 1 And Me.PD_FlowrateType > 0) Then
                        ' The And chain is not short-circuiting, so TransientData(0).NumDataPoints
                        ' is read even when PumpType is not 0.
                        CondVaryingFlow = True
                    End If
                    If Me.PumpType = 1 Or Me.PumpType = 2 Or (Me.PumpType = 0 And (Me.ControlType = 1 Or Me.ControlType = 2)) Then
                        CondVaryingHead = True
                    End If
                    If Me.PumpType = 4 Or Me.PumpType = 3 Or Me.PumpType = 5 Or (Me.PumpType = 0 And (ControlType = 3 Or ControlType = 5 Or ControlType = 4 Or ControlType = 6)) Then
                        CondVaryingSuction = True
                    End If
                    If (GetAppNumber("") = 9 Or GetAppNumber("") = 20) And (Me.TransientModel = 6 Or Me.TransientModel = 5) Then
                        ' Startup and trip are only recognized when GetAppNumber returns 9 or 20.
                        ' Otherwise these two flags stay False.
                        CondStartup = True
                    End If
                    If (GetAppNumber("") = 9 Or GetAppNumber("") = 20) And (Me.TransientModel = 2 Or Me.TransientModel = 3) Then
                        CondTrip = True
                    End If

                    ' Each ElseIf chain adds at most one issue per special condition, so the first
                    ' matching condition hides any later ones. Special condition values other than
                    ' 0 to 2 add nothing here.
                    Select Case ParentObj.SpecialCondition

                        Case 0 ' no special condition
                            If CondStartup Then
                                ErrorList.Add("The special condition is set to None. Startups require a special condition of Off With Flow Through.")
                            End If

                        Case 1 ' no flow special condition
                            ' A positive-displacement pump with varying flow is exempt from this
                            ' message and falls through to the suction, startup and trip tests.
                            If CondVaryingFlow And Not Me.PumpCategory = 1 Then
                                ErrorList.Add("The special condition is set to Off No Flow. A speed transient requires a special condition of None, or Off With Flow Through with zero initial speed.")
                            ElseIf CondVaryingSuction Then
                                ErrorList.Add("The special condition is set to Off No Flow. A controlled pressure-type transient requires a special condition of None.")
                            ElseIf CondStartup Then
                                ErrorList.Add("The special condition is set to Off No Flow. A startup requires a special condition of Off With Flow Through.")
                            ElseIf CondTrip Then
                                ErrorList.Add("The special condition is set to Off No Flow. A trip requires a special condition of None.")
                            End If

                        Case 2 ' flow through special condition
                            If CondTrip Then
                                ErrorList.Add("The special condition is set to Off With Flow Through. A trip requires a special condition of None.")
                            ElseIf CondVaryingHead Then
                                If Me.PumpCategory = 1 Then
                                    ErrorList.Add("The special condition is set to Off With Flow Through. A positive displacement pump transient requires a special condition of None, or Off No Flow with zero initial flow.")
                                Else
                                    ErrorList.Add("The special condition is set to Off With Flow Through. A controlled flow transient requires a special condition of None, or Off No Flow with zero initial flow.")
                                End If
                            ElseIf CondVaryingSuction Then
                                ErrorList.Add("The special condition is set to Off With Flow Through. A controlled pressure-type transient requires a special condition of None.")
                            End If

                    End Select

                    Dim CheckInputs As Boolean = False
                    ' Value checks need a data point to compare. Startup or trip alone never
                    ' trigger them.
                    If (CondVaryingFlow Or CondVaryingHead Or CondVaryingSuction) AndAlso Me.TransientData(0).NumDataPoints > 0 Then
                        CheckInputs = True
                    End If

                    If CheckInputs Then

                        ' get the key information used in the check
                        Dim isPct As Boolean = (Me.PctDependentValues = 1)
                        Dim SteadyValue As Single
                        Dim SteadyUnits As String
                        Dim VarName As String
                        ' Speed checks compare against PD_SpeedRPM for positive-displacement
                        ' pumps. Other pumps compare against Speed scaled to percent, so 0.85
                        ' becomes 85.
                        If CondVaryingFlow Then
                            VarName = "speed"
                            If PumpCategory = 1 Then
                                SteadyValue = PD_SpeedRPM
                                SteadyUnits = "rpm"
                            Else
                                SteadyValue = Me.Speed * 100.0
                                SteadyUnits = "Percent"
                            End If
                        Else
                            VarName = "control setpoint"
                            ' Non-controlled pump types compare against the design flow or head.
                            ' PumpType 0 compares against the control value and its units.
                            If Not Me.PumpType = 0 Then
                                SteadyValue = Me.DesignFlowHead
                                SteadyUnits = Me.DesignFlowHeadUnits
                            Else
                                SteadyValue = Me.ControlValue
                                SteadyUnits = Me.ControlUnits
                            End If
                        End If
                        Dim VarUnits As String = TransientData(0).YUnits(1)

                        ' Only dual-event modes get the repeat check on the second transient
                        ' further down.
                        Dim IsTimeStartup As Boolean = (AbsoluteTime = 2 Or AbsoluteTime = 3)
                        Dim TimeUnits As String = ComponentData.ParameterData.PreferredUnits(24)
                        Dim TSTART As Single
                        ' For time data, the simulation start is converted from seconds into
                        ' preferred unit 24, and the same units appear in the note text.
                        ' Event-based data starts at 0.
                        If AbsoluteTime = 0 Then
                            TSTART = ComponentData.TransientControl.StartTimeSeconds * Units_Mod.Convert_From_seconds(TimeUnits)
                        Else
                            TSTART = 0.0
                        End If
                        Dim InitVar1 As Single = TransientData(0).XValue(1)
                        Dim TimeNote As String = Nothing
                        ' The note is added only when the first X value and TSTART are not near
                        ' each other by NearRealNumbers with 0.999. Otherwise TimeNote stays
                        ' Nothing, and concatenating Nothing adds no text.
                        If Not CommonNumbers.NearRealNumbers(InitVar1, TSTART, 0.999) Then
                            TimeNote = " Note: Initial value was determined by extrapolation to " & TSTART.ToString & " " & TimeUnits
                            If Not AbsoluteTime = 0 Then
                                TimeNote = TimeNote & "."
                            Else
                                TimeNote = TimeNote & " (Simulation Start Time)."
                            End If
                        End If

                        ' EndVar1 holds the first Y point and FinalVar1 the last. The repeat check
                        ' compares the two.
                        Dim EndVar1 As Single = TransientData(0).YValue(1, 1)
                        ' The start value is read at TSTART rather than at the first data point,
                        ' which is why TimeNote mentions extrapolation when the two differ.
                        Dim InitVar1AtTStart As Single = TransientData(0).GetInterpolatedValue(TSTART, 1, True, False, 0)
                        Dim FinalVar1 As Single = TransientData(0).YValue(TransientData(0).NumDataPoints, 1)

                        ' Second-event values are read whether or not the input is dual-event.
                        ' They are used only when IsTimeStartup is True.
                        Dim InitVar2 As Single = TransientData(1).YValue(1, 1)
                        Dim InitVar2AtTStart As Single = TransientData(1).GetInterpolatedValue(TSTART, 1, True, False, 0)
                        Dim FinalVar2 As Single = TransientData(1).YValue(TransientData(1).NumDataPoints, 1)

                        ' for each function & method, compare the initial values of the transient data
                        ' and confirm that they match the initial value for the steady input
                        If ParentObj.SpecialCondition = 1 Then

                            If isPct Then
                                ErrorList.Add("The transient is specified as Relative to Steady-State, and the special condition is set to No Flow. This combination is not meaningful and is not allowed.")
                            Else
                                ' This is an exact comparison, so a tiny nonzero start value still
                                ' adds an issue.
                                If Not InitVar1AtTStart = 0 Then
                                    ErrorList.Add("The special condition is set to No Flow, but the initial transient " & VarName & " (" & CommonStrings.FormatStandard(InitVar1AtTStart, True) & " " & VarUnits & ") is not zero." & TimeNote)
                                End If
                            End If

                        ElseIf ParentObj.SpecialCondition = 2 Then

                            If isPct Then
                                ErrorList.Add("The transient is specified as Relative to Steady-State, and the special condition is set to Flow Through. This combination is not meaningful and is not allowed.")
                            Else
                                If Not InitVar1AtTStart = 0 Then
                                    ErrorList.Add("The special condition is set to Flow Through, but the initial transient " & VarName & " (" & CommonStrings.FormatStandard(InitVar1AtTStart, True) & " " & VarUnits & ") is not zero." & TimeNote)
                                End If
                            End If

                        Else

                            If isPct Then

                                ' This is an exact comparison with 100. For example, a start value
                                ' of 99.99 is flagged.
                                If Not InitVar1AtTStart = 100 Then
                                    ErrorList.Add("The transient is specified as Relative to Steady-State, so the initial transient " & VarName & " (" & CommonStrings.FormatStandard(InitVar1AtTStart, True) & "%) must equal 100%." & TimeNote)
                                End If

                            Else

                                ' Absolute mode uses NearRealNumbers with 0.999, unlike the exact
                                ' zero and 100 tests above.
                                If Not CommonNumbers.NearRealNumbers(InitVar1AtTStart, SteadyValue, 0.999) Then
                                    ErrorList.Add("The initial transient " & VarName & " (" & CommonStrings.FormatStandard(InitVar1AtTStart, True) & " " & VarUnits & ") must equal the steady " & VarName & " (" & CommonStrings.FormatStandard(SteadyValue, True) & " " & SteadyUnits & ")." & TimeNote)
                                End If

                            End If

                        End If

                        If Not isPct Then
                            ' Units are compared as plain strings, so two spellings of the same
                            ' unit still add an issue.
                            If Not SteadyUnits = VarUnits Then
                                ErrorList.Add("The transient " & VarName & " units (" & VarUnits & ") are not the same as the steady " & VarName & " units (" & SteadyUnits & ").")
                            End If
                        End If

                        ' A repeating first transient must end where it starts, so its first and
                        ' last Y points must be near each other.
                        If Me.RepeatTransient(0) Then
                            If Not CommonNumbers.NearRealNumbers(EndVar1, FinalVar1, 0.999) Then
                                ErrorList.Add("The first transient is set to repeat. The first " & VarName & " value (" & CommonStrings.FormatStandard(EndVar1, True) & " " & VarUnits & ") must equal the final " & VarName & " value (" & CommonStrings.FormatStandard(FinalVar1, True) & " " & VarUnits & ").")
                            End If
                        End If
                        If IsTimeStartup Then
                            If Me.RepeatTransient(1) Then
                                If Not CommonNumbers.NearRealNumbers(InitVar2, FinalVar2, 0.999) Then
                                    ErrorList.Add("The second transient is set to repeat. The first " & VarName & " value (" & CommonStrings.FormatStandard(InitVar2, True) & " " & VarUnits & ") must equal the final " & VarName & " value (" & CommonStrings.FormatStandard(FinalVar2, True) & " " & VarUnits & ").")
                                End If
                            End If
                        End If

                    End If

                End If

                ' The boolean result depends only on whether any issue was collected.
                If ErrorList.Count = 0 Then
                    Return True
                Else
                    ' In issues-only mode the message has no heading, and it starts with the blank
                    ' line added next.
                    If Not ReturnIssuesOnly Then
                        ErrorMessage = "Transient input has one or more inconsistencies:" & vbCrLf
                    End If
                    ErrorMessage = ErrorMessage & vbCrLf
                    For Each issue As String In ErrorList
                        ' Each issue is prefixed with Chr(149) and a space, and followed by two
                        ' line breaks.
                        ErrorMessage = ErrorMessage & Chr(149) & " " & issue & vbCrLf & vbCrLf
                    Next
                    If Not ReturnIssuesOnly Then
                        ' The closing question is added only in full mode. Both branches return
                        ' False.
                        ErrorMessage = ErrorMessage & vbCrLf & "The transient cannot run until these problems are addressed." & vbCrLf & "Would you like to return to the property window?"
                        Return False
                    Else
                        Return False
                    End If
                End If

            End If

        End If

        ' Reached when transient features are hidden or the analysis is steady. ErrorMessage is
        ' left as the caller passed it.
        Return True

    End Function


End Class
