' Evaluates transient event conditions against the current solver state and provides a fluid
' property conversion helper. UpdateEvents visits each junction, turns its TransEventFlag and
' AbsoluteTime into a NextIndex, and calls the junction event starter only when that index is at
' least 1. StartNewEventsMulti looks up a multi-condition event by ID and reads a live value for
' each simple condition from the global PipeObj and JctObj arrays. It compares each value through
' TestEvent and combines the results with AND, OR or NOT, recursing into nested multi-condition
' events down to a fixed depth. ChempakPropertyFromP_Any stands apart: it converts a known
' property at a given pressure into a requested one in two lookups.
Partial Module SolveMod

    ''' <summary>
    ''' Returns True when the multi-condition event with the given ID holds right now. Level counts
    ''' nesting depth. JctIndex, NextIndex and CurrentTime are only passed down to nested calls, and
    ''' CurrentTime is also the value for time conditions. An unknown ID returns False, and so does
    ''' any exception, through the outer Try.
    ''' </summary>
    Friend Function StartNewEventsMulti(ByRef JctIndex As Integer, ByVal NextIndex As Integer, ByVal MultiConditionalEventID As Integer, ByRef CurrentTime As Single, ByVal Level As Integer) As Boolean

        Try

            ' Event1, Threshold1 and Operator1 carry the measured value, the limit and the
            ' comparison code from the Select Case below into TestEvent for the current simple
            ' condition.
            Dim Event1 As Single
            Dim Operator1 As Integer
            Dim Threshold1 As Single
            Dim CurrentEvent As TransientEventMultiCondition
            Dim LastJctIndex As Integer
            Dim LastObjectIndex As Integer
            Dim LastNodeOrPipeLocation As Integer
            Dim LastPressure As Single
            Dim CurrentPressure As Single
            Dim AmbientPressure As Single

            ' The dictionary key is "M" plus the ID padded to three digits, so ID 7 looks up
            ' "M007". A missing key makes the whole event false.
            If TransientEventMultiConditionList.ContainsKey("M" & Format(MultiConditionalEventID, "000")) Then
                CurrentEvent = TransientEventMultiConditionList("M" & Format(MultiConditionalEventID, "000"))
            Else
                Return False
            End If
            ' Holds one Boolean for each sub-event that was evaluated. The final combination after
            ' the loop works only on these entries.
            Dim SubEventResult As New List(Of Boolean)

            For Each NewEvent As String In CurrentEvent.Events
                ' Entries whose name starts with "M" are themselves multi-condition events. Any
                ' other entry names a simple event.
                If NewEvent.StartsWith("M") Then
                    ' Nested events are followed only while Level is below 6. Deeper entries add
                    ' nothing to SubEventResult, so they neither pass nor fail the combination,
                    ' and an event that refers to itself stops recursing at this limit.
                    If Level < 6 Then
                        ' Stripping the "M" and applying Val recovers the numeric ID: "M012" gives
                        ' 12, which the recursive call formats back to key "M012". A nested result
                        ' is only recorded here. It never triggers the early returns that simple
                        ' conditions get below.
                        Dim SubRes As Boolean = StartNewEventsMulti(JctIndex, NextIndex, Val(NewEvent.Replace("M", "")), CurrentTime, Level + 1)
                        SubEventResult.Add(SubRes)
                    End If
                Else
                    Dim CurrentSimpleEvent As TransientEventSimple
                    ' A simple event name that is not in the dictionary counts as false without
                    ' being tested.
                    If TransientEventSimpleList.ContainsKey(NewEvent) Then
                        CurrentSimpleEvent = TransientEventSimpleList(NewEvent)
                    Else
                        SubEventResult.Add(False)
                        Continue For
                    End If
                    With CurrentSimpleEvent.Data
                        Try
                            'Calculate the Event's Numerator
                            LastObjectIndex = .EventFirstObjectIndex
                            ' The same EventFirstObjectIndex serves as a pipe index or a junction
                            ' index depending on the parameter. EventFirstLocation picks the
                            ' location passed to the output arrays.
                            LastJctIndex = .EventFirstObjectIndex
                            LastNodeOrPipeLocation = .EventFirstLocation.Value
                            Select Case .EventParameter
                                ' Both time parameters compare the current simulation time
                                ' directly against the event value.
                                Case eventEnum.eventTime
                                    Event1 = CurrentTime
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventTimeDiff
                                    Event1 = CurrentTime
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventStaticPressure
                                    ' Reads the static pressure of the first pipe at the
                                    ' configured location. The stagnation case below does the same
                                    ' with the stagnation output.
                                    Event1 = PipeObj(LastObjectIndex).OutputPressureStatic(LastNodeOrPipeLocation)
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventStagPressure
                                    Event1 = PipeObj(LastObjectIndex).OutputPressureStag(LastNodeOrPipeLocation)
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventMassFlow
                                    Event1 = PipeObj(LastObjectIndex).OutputFlowPipe
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventVolFlow
                                    ' Volumetric flow is the mass flow divided by the pipe's rho.
                                    ' For example, a flow of 10 with rho 2 gives 5.
                                    Event1 = PipeObj(LastObjectIndex).OutputFlowPipe / PipeObj(LastObjectIndex).rho
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventVelocity
                                    ' Velocity further divides the volumetric flow by the
                                    ' reduced-diameter area. A flow of 10, rho 2 and area 0.5 give
                                    ' 10 / 2 / 0.5 = 10.
                                    Event1 = PipeObj(LastObjectIndex).OutputFlowPipe / PipeObj(LastObjectIndex).rho / PipeObj(LastObjectIndex).Area(diaChangeEnum.diaSolverReduced)
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventHGL
                                    ' The gradeline value subtracts the ambient pressure at the
                                    ' location's elevation, divides by HToP and adds that
                                    ' elevation. A pressure of 30, ambient 10, HToP 0.5 and
                                    ' elevation 100 give 20 / 0.5 + 100 = 140.
                                    Event1 = PipeObj(LastObjectIndex).OutputPressureStatic(LastNodeOrPipeLocation)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation), 0)
                                    Event1 = (Event1 - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation)
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventEGL
                                    ' Same gradeline conversion as the static case, but it starts
                                    ' from stagnation pressure.
                                    Event1 = PipeObj(LastObjectIndex).OutputPressureStag(LastNodeOrPipeLocation)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation), 0)
                                    Event1 = (Event1 - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation)
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)
                                Case eventEnum.eventPumpSpeed
                                    ' The pump speed is read only when the junction type is 17.
                                    If JctObj(LastJctIndex).JctType = 17 Then
                                        Event1 = JctObj(LastJctIndex).JPump.SpeedSolver
                                    Else
                                    End If
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventCheckValve
                                    LastJctIndex = .EventFirstObjectIndex
                                    ' Valve state conditions use operator code 5, which compares
                                    ' both values after rounding to integers. A state of 1 against
                                    ' a threshold of 0.6 matches, because CInt(0.6) is 1.
                                    If (JctObj(LastJctIndex).JctType = 10) Then Event1 = JctObj(LastJctIndex).JCheckValve.ValveState
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = 5

                                Case eventEnum.eventReliefValve
                                    LastJctIndex = .EventFirstObjectIndex
                                    If (JctObj(LastJctIndex).JctType = 21) Then Event1 = JctObj(LastJctIndex).JReliefValve.ValveState
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = 5

                                Case eventEnum.eventControlValve
                                    ' This case keeps LastJctIndex as set from
                                    ' EventFirstObjectIndex at the top of the block and reads the
                                    ' state only for junction type 9.
                                    If (JctObj(LastJctIndex).JctType = 9) Then Event1 = JctObj(LastJctIndex).JControlValve.TransientState
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = 5

                                ' The junction difference is the static pressure at end 2 of the
                                ' junction's PipeIndex(1) minus the static pressure at end 1 of
                                ' its PipeIndex(2). For example, 40 and 35 give 5.
                                Case eventEnum.eventJctDiffPress
                                    LastJctIndex = .EventFirstObjectIndex
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(2)
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStatic(1)
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(1)
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStatic(2)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventJctDiffStagPress
                                    LastJctIndex = .EventFirstObjectIndex
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(2)
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStag(1)
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(1)
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStag(2)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                ' Each pipe end is converted to a gradeline value with its own
                                ' ambient pressure and elevation before the subtraction. Ends at
                                ' different elevations therefore include the elevation difference
                                ' in the result.
                                Case eventEnum.eventJctDiffHGL
                                    LastJctIndex = .EventFirstObjectIndex
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(2)
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStatic(1)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(1), 0)
                                    LastPressure = (LastPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(1)
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(1)
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStatic(2)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(2), 0)
                                    CurrentPressure = (CurrentPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(2)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)


                                Case eventEnum.eventJctDiffEGL
                                    LastJctIndex = .EventFirstObjectIndex
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(2)
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStag(1)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(1), 0)
                                    LastPressure = (LastPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(1)
                                    LastObjectIndex = JctObj(LastJctIndex).PipeIndex(1)
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStag(2)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(2), 0)
                                    CurrentPressure = (CurrentPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(2)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)


                                Case eventEnum.eventPipeDiffPress
                                    LastObjectIndex = .EventFirstObjectIndex
                                    ' A location of 1 reads end 1, and any other value, such as 0
                                    ' or 3, reads end 2.
                                    If .EventFirstLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStatic(LastNodeOrPipeLocation)
                                    LastObjectIndex = .EventSecondObjectIndex
                                    If .EventSecondLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStatic(LastNodeOrPipeLocation)
                                    ' The difference is first object minus second object. For
                                    ' example, 50 at the first and 45 at the second give 5, and a
                                    ' negative result means the second end is higher.
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)


                                Case eventEnum.eventPipeDiffStagPress
                                    LastObjectIndex = .EventFirstObjectIndex
                                    If .EventFirstLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStag(LastNodeOrPipeLocation)
                                    LastObjectIndex = .EventSecondObjectIndex
                                    If .EventSecondLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStag(LastNodeOrPipeLocation)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)


                                Case eventEnum.eventPipeDiffHGL
                                    LastObjectIndex = .EventFirstObjectIndex
                                    If .EventFirstLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    ' Pipe gradeline differences convert each end separately, the
                                    ' same way as the junction gradeline cases, before
                                    ' subtracting.
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStatic(LastNodeOrPipeLocation)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation), 0)
                                    CurrentPressure = (CurrentPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation)
                                    LastObjectIndex = .EventSecondObjectIndex
                                    If .EventSecondLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStatic(LastNodeOrPipeLocation)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation), 0)
                                    LastPressure = (LastPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)


                                Case eventEnum.eventPipeDiffEGL
                                    LastObjectIndex = .EventFirstObjectIndex
                                    If .EventFirstLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    CurrentPressure = PipeObj(LastObjectIndex).OutputPressureStag(LastNodeOrPipeLocation)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation), 0)
                                    CurrentPressure = (CurrentPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation)
                                    LastObjectIndex = .EventSecondObjectIndex
                                    If .EventSecondLocation = 1 Then
                                        LastNodeOrPipeLocation = 1
                                    Else : LastNodeOrPipeLocation = 2
                                    End If
                                    LastPressure = PipeObj(LastObjectIndex).OutputPressureStag(LastNodeOrPipeLocation)
                                    AmbientPressure = GetPAmbientAt(GlobalDeclarations.PressureAmbientLocationEnum.UseElevation, 0, 0, PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation), 0)
                                    LastPressure = (LastPressure - AmbientPressure) / PipeObj(LastObjectIndex).HToP + PipeObj(LastObjectIndex).PipeElevationFeet(LastNodeOrPipeLocation)
                                    Event1 = CurrentPressure - LastPressure
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventSprayOutflow
                                    LastJctIndex = .EventFirstObjectIndex
                                    ' Spray outflow is the junction's exit flowrate divided by its
                                    ' rho, giving a volumetric rate.
                                    Event1 = JctObj(LastJctIndex).JSpray.ExitFlowrate / JctObj(LastJctIndex).rho
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)


                                Case eventEnum.eventReservoirGradeline
                                    LastJctIndex = .EventFirstObjectIndex
                                    ' Reservoir gradeline reads the liquid elevation at the
                                    ' initial level index.
                                    Event1 = JctObj(LastJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventReservoirLiquidHeight
                                    LastJctIndex = .EventFirstObjectIndex
                                    ' For TankType 0, the height condition reports the liquid
                                    ' elevation, because it reads no separate height.
                                    If JctObj(LastJctIndex).JTank.TankType = 0 Then
                                        Event1 = JctObj(LastJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                                    Else
                                        Event1 = JctObj(LastJctIndex).JTank.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
                                    End If
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventReservoirLiquidVolume
                                    LastJctIndex = .EventFirstObjectIndex
                                    ' TankType 0 has no tracked volume, so the condition sees
                                    ' zero.
                                    If JctObj(LastJctIndex).JTank.TankType = 0 Then
                                        Event1 = 0.0!
                                    Else
                                        Event1 = JctObj(LastJctIndex).JTank.LastLiquidVolumeFt3
                                    End If
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventReservoirSurfacePressure
                                    LastJctIndex = .EventFirstObjectIndex
                                    Event1 = JctObj(LastJctIndex).JTank.SurfacePressureSolver
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                Case eventEnum.eventValvePercentOpen
                                    LastJctIndex = .EventFirstObjectIndex

                                    ' Both arrays are declared with upper bound 1, and only index
                                    ' 1 is used. The valve output routine fills ValueArray(1) for
                                    ' the single junction in ObjectArray(1), and that result is
                                    ' narrowed to Single.
                                    Dim ValueArray(1) As Double
                                    Dim ObjectArray(1) As Integer
                                    ObjectArray(1) = LastJctIndex
                                    GetValveSumOutputVars(1, ObjectArray, ValueArray, 9, "Decimal", 1, True, -1, False)
                                    Event1 = CSng(ValueArray(1))
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                                ' Cv and Kv conditions both read LastCv. The junction type picks
                                ' which valve record supplies it: 8, 9, 10 or 21.
                                Case eventEnum.eventValveCv, eventEnum.eventValveKv
                                    Select Case JctObj(LastJctIndex).JctType
                                        Case 8
                                            Event1 = JctObj(LastJctIndex).JValve.LastCv
                                        Case 9
                                            Event1 = JctObj(LastJctIndex).JControlValve.LastCv
                                        Case 10
                                            Event1 = JctObj(LastJctIndex).JCheckValve.LastCv
                                        Case 21
                                            Event1 = JctObj(LastJctIndex).JReliefValve.LastCv
                                    End Select
                                    Threshold1 = .EventValueSolver.Value
                                    Operator1 = CInt(.EventOperator)

                            End Select
                        Catch ex As Exception
                            ' A simple event whose data cannot be read counts as false without
                            ' being tested, like a missing one.
                            SubEventResult.Add(False)
                            Continue For
                        End Try

                    End With

                    ' Each simple result is applied at once under the event's operator, so some
                    ' outcomes end the evaluation before the remaining sub-events are read.
                    Dim Result As Boolean = TestEvent(Event1, Threshold1, Operator1)
                    Select Case CurrentEvent.Oper
                        Case TransientEventOperatorEnum.opAND
                            ' Under AND, the first false simple condition makes the whole event
                            ' false immediately.
                            If Result = False Then Return False
                            SubEventResult.Add(Result)
                        Case TransientEventOperatorEnum.opNOT
                            ' Under NOT, the first true simple condition makes the whole event
                            ' false immediately.
                            If Result = True Then Return False
                            SubEventResult.Add(Result)
                        Case TransientEventOperatorEnum.opOR
                            SubEventResult.Add(Result)
                            ' Under OR, the first true simple condition stops the loop, and the
                            ' sub-events after it are never evaluated.
                            If Result = True Then Exit For
                    End Select
                End If
            Next

            ' The combination starts as False. An empty list, for example when every entry was a
            ' nested event past the depth limit, returns False, and so does an operator other than
            ' the three handled.
            Dim RES As Boolean = False
            If SubEventResult.Count > 0 Then
                Select Case CurrentEvent.Oper
                    Case TransientEventOperatorEnum.opOR
                        For Each h As Boolean In SubEventResult
                            If h Then
                                RES = True
                                Exit For
                            End If
                        Next
                    Case TransientEventOperatorEnum.opAND
                        ' AND needs every recorded result true: [True, True] gives True, and
                        ' [True, False] gives False.
                        RES = True
                        For Each h As Boolean In SubEventResult
                            If Not h Then
                                RES = False
                                Exit For
                            End If
                        Next
                    Case TransientEventOperatorEnum.opNOT
                        ' NOT needs every recorded result false: [False, False] gives True, and
                        ' any True gives False.
                        RES = True
                        For Each h As Boolean In SubEventResult
                            If h Then
                                RES = False
                                Exit For
                            End If
                        Next

                End Select
            End If
            Return RES

        Catch ex As Exception
            ' Any failure during lookup, recursion or combination reports the event as not met,
            ' rather than propagating.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Compares a value with a threshold by operator code: 0 is &gt;, 1 is &gt;=, 2 is =, 3 is
    ''' &lt;=, 4 is &lt; and 5 is equality after rounding both to integers. Any other code returns
    ''' False. The ByRef arguments are only read.
    ''' </summary>
    Friend Function TestEvent(ByRef CurrentValue As Single, ByRef ThresholdValue As Single, ByRef CurrentOperator As Integer) As Boolean

        Dim RES As Boolean = False
        Select Case CurrentOperator
            Case 0
                If CurrentValue > ThresholdValue Then RES = True
            Case 1
                If CurrentValue >= ThresholdValue Then RES = True
            Case 2
                ' This is an exact Single comparison, so values that differ only by rounding error
                ' do not match.
                If CurrentValue = ThresholdValue Then RES = True
            Case 3
                If CurrentValue <= ThresholdValue Then RES = True
            Case 4
                If CurrentValue < ThresholdValue Then RES = True
            Case 5
                ' CInt rounds halves to the even integer: 2.5 becomes 2 and 3.5 becomes 4. So 2.4
                ' and 1.6 match, because both round to 2.
                If CInt(CurrentValue) = CInt(ThresholdValue) Then RES = True
        End Select
        Return RES

    End Function

    ''' <summary>
    ''' Runs once per call over every junction and decides from TransEventFlag and AbsoluteTime
    ''' whether, and with which NextIndex, that junction's events are started.
    ''' </summary>
    Friend Sub UpdateEvents(ByRef CurrentTime As Single)

        Dim NextIndex As Integer

        ' Junctions are indexed from 1 through MaxJctIndex inclusive.
        For JctIndex As Integer = 1 To MaxJctIndex

            With JctObj(JctIndex)

                Select Case .TransEventFlag
                    ' Flag 0 always starts events with NextIndex 1.
                    Case 0
                        NextIndex = 1
                    Case 1
                        ' Flag 1 skips the junction while AbsoluteTime is below 2, and otherwise
                        ' uses NextIndex 2. An AbsoluteTime of 1 gives 0, and 3 gives 2.
                        If .AbsoluteTime < 2 Then
                            NextIndex = 0
                        Else
                            NextIndex = 2
                        End If
                    Case 2
                        ' Flag 2 starts events with NextIndex 1 only when AbsoluteTime is exactly
                        ' 2. Any other flag value skips the junction.
                        If .AbsoluteTime = 2 Then
                            NextIndex = 1
                        Else
                            NextIndex = 0
                        End If
                    Case Else
                        NextIndex = 0
                End Select

                ' A NextIndex of 0 means no call for this junction on this pass. CurrentTime is
                ' passed through unchanged.
                If NextIndex >= 1 Then
                    StartNewEvents_Fathom(JctIndex, NextIndex, CurrentTime)
                End If

            End With

        Next JctIndex

    End Sub


    ''' <summary>
    ''' Converts a known property at pressure P1 into the requested one. A known value that is not
    ''' of type 1 is first converted into type 1 (h), and h is then used with P1 to look up the
    ''' UnknownType.
    ''' </summary>
    Friend Function ChempakPropertyFromP_Any(ByRef UnknownType As Integer, ByRef KnownType As Integer, ByRef P1 As Double, ByRef Known As Double) As Double

        Dim h As Double
        ' FlagG and FlagL are only handed to the property lookup, and their values are not used
        ' here.
        Dim FlagG As Integer
        Dim FlagL As Integer

        ' When the known value is already type 1, it is used as h directly and no conversion call
        ' is made.
        If KnownType <> 1 Then
            h = ChempakTempFromP_Any(KnownType, Known, P1)
        Else
            h = Known
        End If

        Select Case UnknownType
            Case 1
                ChempakPropertyFromP_Any = h
            ' Types 2 and above go through the pressure-based property lookup with P1 and h. An
            ' UnknownType of 0 or less matches no case, so the function returns the default 0.
            Case Is >= 2
                ChempakPropertyFromP_Any = Chempak.AFTGetChempakPropertyPT(UnknownType, P1, h, 0, FlagG, FlagL, True, 1)
        End Select

    End Function

End Module
