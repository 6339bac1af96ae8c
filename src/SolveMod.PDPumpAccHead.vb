Imports System.IO


Partial Module SolveMod

 #Region "Pump Acceleration Head Output"

    ' Getting the error text for positive displacement pump acceleration head
    Private Function GetPDPumpAccHeadErrorText(ByRef ErrorNumber As Integer) As String
        ' Number 
        '   -1      Cannot determine suction flow path (meaning it cannot go upstream past junctions with closed-by-tank-level pipes.
        '   -2      Pump is a submerged pump with no suction piping
        '   -3       Junction xxx has multiple inflows, cannot determine upstream pipe
        Select Case ErrorNumber
            ' Codes match the negative PipeTag values written by CalcPDPumpAccHead. Any other
            ' number leaves the result as Nothing, and the -3 text keeps its "xxxx" placeholder
            ' unfilled.
            Case -1
                GetPDPumpAccHeadErrorText = "Unable to determine the suction flow path."

            Case -2
                GetPDPumpAccHeadErrorText = "Pump is a submerged pump with no suction piping. Unable to calculate Acceleration Head."

            Case -3
                GetPDPumpAccHeadErrorText = "Junction xxxx has multiple inflows. Unable to calculate Acceleration Head."

        End Select

    End Function

    ''' <summary>
    ''' Fills each positive displacement pump's PDAccHeadPipeList with one entry per suction pipe,
    ''' walking upstream from the suction pipe. A negative PipeTag in an entry is an error code for
    ''' GetPDPumpAccHeadErrorText. OutputAccHeadTotal holds either the sum of the pipe heads or the
    ''' special output flag.
    ''' </summary>
    Private Sub CalcPDPumpAccHead()
        Dim P, I, pipect, UpstrJ As Integer
        Dim OtherPipeIndex, OtherPipeN As Integer
        Dim N As Integer        ' Counter
        Dim PipeN As Integer    ' Number variable
        Dim PipeIndex As Integer    ' Index variable
        Dim AccHead As Single
        Dim AccHeadItem As Pump.PDAccHeadItem
        AccHeadItem = New Pump.PDAccHeadItem
        Dim UpstreamPositive As Boolean
        Dim PipeFlow() As Double
        ReDim PipeFlow(GlobalDeclarations.MaxPipeIndex)     ' 1 to numres doesn't work if Nfill fills pipes first
        Dim UpstreamPipeCount As Integer
        Dim TempPipeIndex As Object
        ' Calculate Positive Displacement Pump Acceleration Head
        P = ComponentData.NumberOfComponentTypes(17)

        ' Positive Displacement Pumps
        For I = 1 To P
            ' List keys restart at 1 for every pump, so key order is the walk order from the pump
            ' outward.
            N = 0
            With JctPump(I).JPump
                ' Clear the acceleration head data
                GlobalDeclarations.JctPump(I).JPump.PDAccHeadPipeList.Clear()
                ' Any exception appends a -1 entry after whatever entries were already added, and
                ' replaces the total with the flag.
                Try
                    If (.PumpCategory = 1 And .CalcPDAccHead) And Not .SubmergedPump Then
                        .PDAccHeadPipeList.Clear()
                        .OutputAccHeadTotal = 0
                        ' The Fathom Pump Class knows which pipe number is the suction pipe (it is one of the input variables)
                        ' Translate this into the index of the pump suction pipe
                        PipeIndex = JctPump(I).GetUpstreamPipeIndex(False)
                        ' PipeTag stores the pipe number rather than the index, so the
                        ' non-negative tags stay distinct from the negative error codes.
                        PipeN = GlobalDeclarations.PipeObj(PipeIndex).Number

                        ' Get Pump Suction Pipe Flow rate
                        Call GetPipeOutputVars(PipeFlow, 7, "feet/sec", PipeIndex, False, True, -1, False, eMSOutputOption.AlignedOption)

                        ' Calculate the Pump Suction Pipe Acceleration Head
                        '(L CVa S C)/K g
                        '* L is the length of the suction pipeline from the pump to the intermediate tank
                        '*C is a dimensionless term dependent upon the type of pump and number of cylinders or sides of the pump.
                        ' For a single acting piston pump (one cylinder) , single acting diaphragm pump (one side), or single acting gear pump, C=0.4
                        ' For a double acting piston pump (two cylinders), double acting diaphragm pump (two sides), or double acting gear pump, C=0.2
                        ' For a three cylinder piston pump or three sided diaphragm pump C=0.066
                        '*a= C = average velocity in the suction piping under conditions of maximum suction lift and uniform level in the tank. For a first approximation, this can be obtained by multiplying the volume of oil flowing into the pump by the casing constant, thus obtaining the average velocity in feet per second.
                        '*S=Speed of pump in revolutions per minute
                        '*K = Nature of acceleration (defined as the ratio of the area of the suction piping to the area of the cylinder bore)
                        '*Suggested value - 1.5, Range - 1.4 to 2.0
                        '*g = 32.17404, gravitational constant feet per second squared
                        AccHead = GlobalDeclarations.PipeObj(PipeIndex).LengthTotalFeet * System.Math.Abs(PipeFlow(PipeIndex)) * .PDAccHead_SpeedRPM * .PDAccHead_C / .PDAccHead_K / 32.17404#
                        ' Save the suction head to the total acceleration head value
                        .OutputAccHeadTotal = .OutputAccHeadTotal + AccHead
                        ' Save the suction pipe head info into the list
                        N = N + 1
                        ' Example with L = 100 ft, |V| = 2 ft/s, S = 60 rpm, C = 0.2 and K = 1.5:
                        ' 100*2*60*0.2/1.5/32.17404 gives about 49.73 ft. Abs counts reversed flow
                        ' the same as forward flow.
                        AccHeadItem.PipeTag = PipeN
                        AccHeadItem.PDAccHead = AccHead
                        .PDAccHeadPipeList.Add(N, AccHeadItem)

                        ' Go upstream and get the upstream pipes
                        ' Flags don't seem to be set on pump closed-by-tank-level
                        ' Find the upstream junction
                        UpstrJ = GlobalDeclarations.PipeObj(PipeIndex).UpstreamJctIndex

                        ' The walk ends only at a junction of type 2 or 4, or at the
                        ' multiple-inflow exit below.
                        Do While ((JctObj(UpstrJ).JctType <> 2) And (JctObj(UpstrJ).JctType <> 4))
                            UpstreamPipeCount = 0
                            ' Reset for each junction so a candidate from a previous junction is
                            ' never reused.
                            TempPipeIndex = -1

                            ' Dead Ends have two pipes, a connection between two pipes has three - check if flow is coming into junction
                            If JctObj(UpstrJ).NumberOfPipes > 2 Then
                                ' Counts open pipes, other than the one just walked, whose
                                ' pipe-number sign times flow is positive, meaning the flow comes
                                ' into this junction. Pipes with any PipeClosedBy text are
                                ' skipped.
                                For pipect = 1 To JctObj(UpstrJ).NumberOfPipes
                                    If JctObj(UpstrJ).PipeIndex(pipect) <> PipeIndex Then
                                        If GlobalDeclarations.PipeObj(JctObj(UpstrJ).PipeIndex(pipect)).PipeClosedBy.Length = 0 Then
                                            ' Get Pump Suction Pipe Flow rate
                                            Call GetPipeOutputVars(PipeFlow, 7, "feet/sec", JctObj(UpstrJ).PipeIndex(pipect), False, True, -1, False, eMSOutputOption.AlignedOption)
                                            If CommonNumbers.Sign(JctObj(UpstrJ).PipeNumber(pipect) * PipeFlow(JctObj(UpstrJ).PipeIndex(pipect)), True) > 0 Then
                                                UpstreamPipeCount += 1
                                                TempPipeIndex = JctObj(UpstrJ).PipeIndex(pipect)
                                                UpstreamPositive = (JctObj(UpstrJ).PipeNumber(pipect) > 0)
                                            End If
                                        End If

                                    End If
                                Next
                                ' Exactly one inflow is needed to know which pipe to follow. Zero
                                ' or several inflows both end the walk with a -3 entry.
                                If UpstreamPipeCount = 1 Then
                                    PipeIndex = CInt(TempPipeIndex)
                                    PipeN = GlobalDeclarations.PipeObj(PipeIndex).Number
                                Else
                                    ' Multiple inflows - cannot continue back 
                                    N = N + 1
                                    AccHeadItem.PipeTag = -3
                                    ' For -3 entries the head field carries the junction index,
                                    ' not a head.
                                    AccHeadItem.PDAccHead = UpstrJ
                                    .PDAccHeadPipeList.Add(N, AccHeadItem)
                                    ' The flag replaces the partial sum, so pipes already listed
                                    ' are not totalled.
                                    .OutputAccHeadTotal = Common_Mod.GetSpecialOutputFlags(4, False)

                                    Exit Do     ' out of this do loop

                                End If

                            Else
                                ' With only two pipes, the other pipe is taken without checking
                                ' its flow direction.
                                For pipect = 1 To JctObj(UpstrJ).NumberOfPipes
                                    If JctObj(UpstrJ).PipeIndex(pipect) <> PipeIndex Then
                                        OtherPipeIndex = JctObj(UpstrJ).PipeIndex(pipect)
                                        OtherPipeN = GlobalDeclarations.PipeObj(OtherPipeIndex).Number
                                        If JctObj(UpstrJ).PipeNumber(pipect) > 0 Then
                                            UpstreamPositive = True       ' pipe 2 points towards the junction
                                        Else
                                            UpstreamPositive = False
                                        End If
                                    End If
                                Next
                                PipeIndex = OtherPipeIndex
                                PipeN = OtherPipeN

                            End If

                            ' Get Pump Suction Pipe Flow rate
                            Call GetPipeOutputVars(PipeFlow, 7, "feet/sec", PipeIndex, False, True, -1, False, eMSOutputOption.AlignedOption)

                            ' Calculate the Pump Suction Pipe Acceleration Head
                            '(L CVa S C)/K g
                            AccHead = GlobalDeclarations.PipeObj(PipeIndex).LengthTotalFeet * System.Math.Abs(PipeFlow(PipeIndex)) * .PDAccHead_SpeedRPM * .PDAccHead_C / .PDAccHead_K / 32.17404#
                            ' Sum the pipe Acceleration Head value
                            .OutputAccHeadTotal = .OutputAccHeadTotal + AccHead
                            N = N + 1
                            AccHeadItem.PipeTag = PipeN
                            AccHeadItem.PDAccHead = AccHead
                            .PDAccHeadPipeList.Add(N, AccHeadItem)

                            ' Find the upstream junction and repeat
                            If UpstreamPositive Then
                                ' The next junction is picked from the pipe's upstream or
                                ' downstream end, depending on its sign at the junction just left.
                                UpstrJ = GlobalDeclarations.PipeObj(PipeIndex).UpstreamJctIndex
                            Else
                                UpstrJ = GlobalDeclarations.PipeObj(PipeIndex).DownstreamJctIndex

                            End If
                        Loop


                    Else
                        ' Submerged pumps get a -2 entry. Pumps not of category 1, or with the
                        ' calculation off, get an empty list and the flag total.
                        If GlobalDeclarations.JctPump(I).JPump.SubmergedPump = True Then
                            ' No Suction pipe - so no head - just leave as is
                            N = N + 1
                            AccHeadItem.PipeTag = -2
                            AccHeadItem.PDAccHead = 0
                            .PDAccHeadPipeList.Add(N, AccHeadItem)
                            .OutputAccHeadTotal = Common_Mod.GetSpecialOutputFlags(4, False)

                        Else
                            GlobalDeclarations.JctPump(I).JPump.PDAccHeadPipeList.Clear()
                            .OutputAccHeadTotal = Common_Mod.GetSpecialOutputFlags(4, False)
                        End If

                    End If
                Catch ex As System.Exception
                    ' Inputs not set up - leave out of total
                    N = N + 1
                    AccHeadItem.PipeTag = -1
                    AccHeadItem.PDAccHead = 0
                    .PDAccHeadPipeList.Add(N, AccHeadItem)
                    .OutputAccHeadTotal = Common_Mod.GetSpecialOutputFlags(4, False)

                End Try
            End With

        Next I

    End Sub
#End Region
#Region "EOJump Routines"
  

    Friend Sub OpenMSOutputFiles()
        Dim i As Integer

        ' If this is a "CurrentandTrans", open the same file twice, read in different data
        For i = 1 To MSOutputNumScenarios
            ' A later slot for the current scenario reuses slot 1's file object instead of opening
            ' the file again. This happens only when slot 1 is also the current scenario and both
            ' displays are requested.
            If (i > 1) And (MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber()) And (MSOutputScenarioIndex(1) = ScenarioMgr.CurrentNumber()) And (ScenarioMgr.MSOutputDispCurrent = ScenarioManager.outscenDispCurrentEnum.outscenDispCurrentBoth) Then
                MSOutputTransFile(MSOutputTransFileIndex(i)) = MSOutputTransFile(1)
            Else
                Call MSOutputTransFile(MSOutputTransFileIndex(i)).OpenFile(False, MSOutputScenarioIndex(i), False)
            End If
        Next

    End Sub

    Friend Sub CloseMSOutputFiles()
        Dim i As Integer


        ' Closes by slot number i rather than through MSOutputTransFileIndex.
        For i = 1 To MSOutputNumScenarios

            ' Close the output file
            Call MSOutputTransFile(i).CloseFile(False)
        Next


    End Sub

#End Region
End Module
