' Turns a solved network into stored results and derived numbers through a set of solver routines.
' dbgReadOutput loads flows, pressures, temperatures and properties from a results file into the
' leg, pipe and junction arrays. TankBalanceCalc uses those pipe results to find a tank's volume
' change and level change over one time step. In doing so it may switch the pipes'
' SpecialConditionSolver flags. CheckTemperatureLimits and SumFlowAtJct check solved values
' against user limits and mass balance. GetVSMFromNomograph reads a velocity from tabulated
' nomograph scales using the same interpolation helpers throughout.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Data.OleDb

Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic
Imports VB = Microsoft.VisualBasic

Imports CodeBase.MathUtility

Imports CodeBase.ComponentData.UserLimits
Imports CodeBase.ComponentData.OutputData
Imports CodeBase.ComponentData.ScriptData
Imports CodeBase.ComponentData.SolutionData

Partial Module SolveMod

#Region "Special Solver-Object Declarations"


#End Region

    ''' <summary>
    ''' Reads results.dat back into the solver objects, one number per line. The order is fixed: 4
    ''' values for each leg, then 10 for each pipe, then 3 for each junction. The file must have
    ''' been written in exactly this order and count. For example, 2 legs, 3 pipes and 4 junctions
    ''' need 8 + 30 + 12 = 50 lines.
    ''' </summary>
    Private Sub dbgReadOutput()

        ' The whole routine is skipped when EXE_Mode is True.
        If EXE_Mode = True Then Exit Sub

        Dim i, j, indx As Integer
        Dim FNameOutput As String
        Dim FN As String
        Dim LineInputString As String
        FN = "results.dat"
        FNameOutput = BuildFilePath(FN)
        ' FreeFile gives a file number that is not in use, so this handle cannot clash with other
        ' open files.
        indx = FreeFile()

        ' The file is opened before the Try, so a failed open leaves nothing for the Finally to
        ' close. Once it is open, a short file or a non-numeric line throws from LineInput or
        ' CDouble, and the Finally still closes the handle.
        FileOpen(indx, FNameOutput, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        Try

        ' Leg values come first: leg flow, pump pressure rise, hydrostatic pressure change and
        ' added pressure, in that order.
        For j = 1 To NumSolverLegObjs
            With SolverLegObj(j)
                LineInputString = LineInput(indx)
                .FlowLeg = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .PumpDPArray = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .LegDP_Hydro = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .AddedTYPressureInLeg = CDouble(LineInputString)
            End With
        Next j

        ' Each pipe reads 10 lines. Index 1 and 2 of the stagnation pressure, stagnation
        ' temperature and vp arrays are the two pipe ends, read end 1 before end 2.
        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                LineInputString = LineInput(indx)
                .OutputFlowPipe = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .OutputPressureStag(1) = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .OutputPressureStag(2) = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .OutputTemperatureStag(1) = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .OutputTemperatureStag(2) = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .rho = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .mu = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .vp(1) = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .vp(2) = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .OutputRPipe = CDouble(LineInputString)
            End With
        Next i

        ' Junctions come last and take three lines each: stagnation pressure, stagnation
        ' temperature and density.
        For j = 1 To MaxJctIndex
            With JctObj(j)
                LineInputString = LineInput(indx)
                .OutputPressureStag = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .OutputTemperatureStag = CDouble(LineInputString)
                LineInputString = LineInput(indx)
                .rho = CDouble(LineInputString)
            End With
        Next j

        Finally
            ' Runs on success and on any read or conversion error, so the file number is freed
            ' either way.
            FileClose(indx)
        End Try
    End Sub

    Private Sub DbgPrintOutput()

        If EXE_Mode = True Then Exit Sub


        Dim i As Integer

        i = 82
        With PipeObj(i)
        End With

        i = 18
        With PipeObj(i)
        End With

        i = 23
        With PipeObj(i)
        End With


    End Sub


    Friend Sub DbgPrintOpenLegsWithSmallFlow(Optional ByRef FlowVal As Single = 0)

        Dim i As Integer

        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                If .LegType < 8 And Math.Abs(SolverLegObj(i).FlowLeg) <= FlowVal Then
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Computes the volume that flows into a tank over the time step and the resulting liquid level change
    ''' </summary>
    ''' <param name="JctIndex"></param>
    ''' <param name="VolFlowIn"></param>
    ''' <param name="LevelChange"></param>
    ''' <param name="SpecialConditionChange"></param>
    ''' <remarks></remarks>
    Private Sub TankBalanceCalc(ByRef JctIndex As Integer, ByRef VolFlowIn As Single, ByRef LevelChange As Single,
                                ByRef SpecialConditionChange As Boolean, Optional ByRef AllowSpecialConditionChange As Boolean = True)


        Dim PipeIndex, OppPipeIndex As Integer
        Dim AverageVolRate As Single
        Dim i As Integer

        ' Nothing is done in a steady-state analysis, and the ByRef outputs keep whatever the
        ' caller passed in.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            Exit Sub
        End If

        '--- only do this for tanks

        If JctObj(JctIndex).JctType <> 2 Then Exit Sub
        ' Only junctions of type 2 with a nonzero TankType are balanced; any other junction
        ' returns at once and leaves the outputs unchanged.
        If JctObj(JctIndex).JTank.TankType = 0 Then Exit Sub

        With JctObj(JctIndex).JTank

            ' Each pipe adds its flow divided by its density as an inflow and subtracts it as an
            ' outflow. The result is a net volume rate into the tank.
            AverageVolRate = 0 '' set to zero

            For i = 1 To JctObj(JctIndex).NumberOfPipes
                PipeIndex = JctObj(JctIndex).PipeIndex(i)

                '--- this was added to prevent goofy results while solving
                If PipeObj(PipeIndex).SpecialConditionSolver = 1 And PipeObj(PipeIndex).SpecialCondition = 0 Then

                    ' A pipe that the solver flagged (SpecialConditionSolver 1) with no user
                    ' special condition adds no flow on this pass. FindPipeEndpoint picks which
                    ' end of the pipe meets this tank, so the right end pressure is compared.
                    OppPipeIndex = FindPipeEndpoint(PipeIndex, JctIndex)
                    ' SpecialConditionChange is only ever set True here and never reset, so the
                    ' caller must clear it before calling if it wants to detect a change on this
                    ' call.
                    If AllowSpecialConditionChange = True Then
                        If .PipeDepthFt(i) > 0 Then
                            PipeObj(PipeIndex).SpecialConditionSolver = 0
                            SpecialConditionChange = True
                        Else
                            ' With the pipe connected at zero depth, the flag is cleared only when
                            ' the pipe-end stagnation pressure exceeds the tank surface pressure
                            ' used by the solver.
                            If PipeObj(PipeIndex).OutputPressureStag(OppPipeIndex) > .SurfacePressureSolver Then
                                PipeObj(PipeIndex).SpecialConditionSolver = 0
                                SpecialConditionChange = True
                            End If
                        End If
                    End If
                ElseIf JctObj(JctIndex).PipeIndexSigned(i) > 0 And PipeObj(PipeIndex).OutputFlowPipe >= 0 Or
                JctObj(JctIndex).PipeIndexSigned(i) < 0 And PipeObj(PipeIndex).OutputFlowPipe <= 0 Then
                    ' VB And binds tighter than Or, so this branch is taken when the signed index
                    ' and the flow have the same sign, meaning the flow enters the tank. Zero flow
                    ' matches either sign and adds nothing.
                    AverageVolRate = AverageVolRate + Math.Abs(PipeObj(PipeIndex).OutputFlowPipe) / PipeObj(PipeIndex).rho
                Else
                    ' An outflow is always subtracted when the pipe enters below the surface
                    ' (depth above 0) or when flag changes are not allowed.
                    If .PipeDepthFt(i) > 0 Or AllowSpecialConditionChange = False Then
                        AverageVolRate = AverageVolRate - Math.Abs(PipeObj(PipeIndex).OutputFlowPipe) / PipeObj(PipeIndex).rho
                    ElseIf AllowSpecialConditionChange = True Then
                        ' A zero-depth outflow pipe is subtracted once and then flagged. A pipe
                        ' that already has SpecialConditionSolver 1 here (with a nonzero user
                        ' special condition) contributes no outflow.
                        If PipeObj(PipeIndex).SpecialConditionSolver <> 1 Then
                            AverageVolRate = AverageVolRate - Math.Abs(PipeObj(PipeIndex).OutputFlowPipe) / PipeObj(PipeIndex).rho
                            PipeObj(PipeIndex).SpecialConditionSolver = 1
                            SpecialConditionChange = True
                        End If
                    End If
                End If
            Next i

            ' Turns the net rate into a volume for the step. For example, an inflow of 2 and an
            ' outflow of 0.5 with DeltaTime 10 give (2 - 0.5) * 10 = 15.
            VolFlowIn = AverageVolRate * DeltaTime
            ' With zero net volume, the level change is exactly zero and the area or volume table
            ' is not consulted.
            If VolFlowIn = 0 Then
                LevelChange = 0
                Exit Sub
            End If

            '---------------------------------------------------------------------------
            '          Determine the change in liquid level height in the tank
            '---------------------------------------------------------------------------
            If .UseTankVolumeData = 0 Then
                ' A constant cross-section gives a linear level change: 15 units of volume into an
                ' area of 5 raise the level by 3.
                LevelChange = VolFlowIn / .TankAreaFt2
            Else
                ' With volume data, the table gives the new height reached by adding VolFlowIn at
                ' the initial liquid height. The change is that height minus the initial height,
                ' so a shaped tank gives a nonlinear response.
                LevelChange = .TankVolumeData.GetInterpolatedXValueFromVolume(.LiquidHeightFt(LiqLevelEnum.LiqLevelInitial), VolFlowIn) -
                .LiquidHeightFt(LiqLevelEnum.LiqLevelInitial)
            End If

        End With



    End Sub

    ''' <summary>
    ''' Reports whether the solved model needed no simultaneous equations.
    ''' </summary>
    Friend Function ModelIsSinglePath() As Boolean


        ' Without output, the answer is False whatever NEQNS holds.
        If Not IsThereOutput Then
            Return False
        End If

        ' NEQNS of zero means the solver had no equations to solve, which is treated here as a
        ' single-path model.
        If NEQNS = 0 Then
            Return True
        Else

            Return False
        End If

    End Function

    ''' <summary>
    ''' update all tanks that are spray nodes so that initial conditions are the same
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateSprayJcts()

        UpdateSprayJcts_Fathom()


    End Sub

    ''' <summary>
    ''' Adds at most one maximum-temperature message and one minimum-temperature message per pipe,
    ''' whichever of its two ends triggers it.
    ''' </summary>
    Private Sub CheckTemperatureLimits()
        ' Skipped entirely when heat transfer is not modeled.
        If IsHeatTransferModeled() = False Then Exit Sub


        ' When both limits are below -9999 there is nothing to check and the loop is not run.
        If SolutionData.MaxTemperatureLimit < -9999 And SolutionData.MinTemperatureLimit < -9999 Then Exit Sub

        Dim i, j As Integer

        Dim AddTempMaxMessage As Boolean
        Dim AddTempMinMessage As Boolean

        For i = 1 To MaxPipeIndex
            ' The flags are reset for each pipe, so one pipe's messages never carry over to the
            ' next pipe.
            AddTempMaxMessage = False
            AddTempMinMessage = False
            With PipeObj(i)
                For j = 1 To 2
                    ' NearRealNumbers makes a temperature that is merely close to the limit count
                    ' as reaching it. An end equal to the limit therefore also raises the message,
                    ' not only one strictly beyond it.
                    If NearRealNumbers(.OutputPipeTemperature(j), MaxTemperatureLimit) Or
                    .OutputPipeTemperature(j) > MaxTemperatureLimit Then
                        AddTempMaxMessage = True
                    End If
                    If NearRealNumbers(.OutputPipeTemperature(j), MinTemperatureLimit) Or
                     .OutputPipeTemperature(j) < MinTemperatureLimit Then
                        AddTempMinMessage = True
                    End If
                Next
                '' we have a temperature at our DS end of or equal to out TMax value
                If (AddTempMaxMessage = True) Then
                    ' The message arguments are the pipe's number and name, then the limit value
                    ' followed by its units. The pipe number is passed as a separate argument.
                    Dim messageStrings As List(Of String) = New List(Of String)
                    messageStrings.Add(PipeObj(i).NumberAndName())
                    messageStrings.Add(SolutionData.MaxTemperatureLimit & " " & SolutionData.MaxMinTemperatureLimitUnits)
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeTempAtOrAboveUserMaxTemp, messageStrings, .Number)

                End If

                ' Checked independently of the maximum, so a pipe can receive both messages.
                If (AddTempMinMessage = True) Then
                    Dim messageStrings As List(Of String) = New List(Of String)
                    messageStrings.Add(PipeObj(i).NumberAndName())
                    messageStrings.Add(SolutionData.MinTemperatureLimit & " " & SolutionData.MaxMinTemperatureLimitUnits)
                    MessageManager.addMessage(MessageMgr.messageTypeEnum.PipeTempAtOrBeloweUserMinTemp, messageStrings, .Number)
                End If
            End With

        Next


    End Sub


    ''' <summary>
    ''' Writes a numbered header for each solver leg, then has the leg list its own contents with
    ''' the same destination flag.
    ''' </summary>
    Friend Sub dbgPrintLegObjList(SendToGenDebugFile As Boolean)

        Dim msg As String
        Dim i As Integer


        For i = 1 To NumSolverLegObjs
            msg = "==== Leg #" & ToSTR(i) & " ===="
            If SendToGenDebugFile = True Then
                WriteDebugLineToFile(msg)
            Else

            End If
            ' The leg's own printer receives SendToGenDebugFile, so the header and the leg detail
            ' go to the same destination.
            SolverLegObj(i).dbgPrintObjList(SendToGenDebugFile)

        Next


    End Sub

    ''' <summary>
    ''' Reads a velocity from tabulated nomograph scales in two passes. Part 1 combines pipe
    ''' diameter and particle size to get a velocity at specific gravity 2.65. Part 2 corrects that
    ''' result for the actual specific gravity. The result is taken from the VSM_Array scale.
    ''' </summary>
    Friend Function GetVSMFromNomograph(LocalPipeDiaMeters As Single, LocalParticleSize As Single, LocalParticleSG As Single) As Single

        '----- Local definitions for internal calculations

        Dim Xa, Xb, Xr1, Xr2, Xs, Xs1 As Single
        Dim A2, B2 As Single
        Dim VSM_AL As Single      '- Velocity derived from nomograph
        Dim iClass As Single
        Dim LastClass As Single

        '-------- Working arrays for pipe diameter line scale
        Dim XR1_Array(0 To 36) As Single
        ' Each scale is a pair of arrays filled from index 1; index 0 is never set and stays zero.
        ' XR1_Array runs from 0.10 to 1.00 and pairs with the integer values in XR2_Array.
        Dim XR2_Array(0 To 36) As Integer

        '-------- Working arrays for particle size line scale
        Dim XS_Array(0 To 33) As Single
        ' XS_Array runs from 0.15 to 30 and has two companion integer scales. Xr_Array gives the
        ' first point of a line and XrTerm2_Array gives the second.
        Dim Xr_Array(0 To 33) As Integer
        Dim XrTerm2_Array(0 To 33) As Integer

        '-------- Working arrays for velocity line scale

        Dim VSM_Array(0 To 20) As Single
        ' VSM_Array falls from 10 to 1.1. VSMTerm1_Array rises with the index, while
        ' Vsm_Term1_Array2 (filled below) falls with the index.
        Dim VSMTerm1_Array(0 To 20) As Integer

        '--------- Working arrays for particle specific gravity line scale

        Dim XA2_Array(0 To 32) As Single
        ' XA2_Array runs from 1.1 to 20 and pairs with XB2_Array and XBTerm2_Array in the same way
        ' that the particle size scale pairs with its two companions.
        Dim XB2_Array(0 To 32) As Integer
        Dim XBTerm2_Array(0 To 32) As Integer

        '--- working array for particle specific gravity line scale & velocity line scale
        Dim Vsm_Term1_Array2(0 To 20) As Integer

        ' Any non-positive input returns 0 before any table is built or read.
        If LocalPipeDiaMeters <= 0 Or LocalParticleSize <= 0 Or LocalParticleSG <= 0 Then
            GetVSMFromNomograph = 0
            Exit Function
        End If

        '--- Pipe Diameter Line Scale (D) ------
        XR1_Array(1) = 10 / 100
        XR1_Array(2) = 11 / 100
        XR1_Array(3) = 12 / 100
        XR1_Array(4) = 13 / 100
        XR1_Array(5) = 14 / 100
        XR1_Array(6) = 15 / 100
        XR1_Array(7) = 16 / 100
        XR1_Array(8) = 17 / 100
        XR1_Array(9) = 18 / 100
        XR1_Array(10) = 19 / 100
        XR1_Array(11) = 20 / 100
        XR1_Array(12) = 21 / 100
        XR1_Array(13) = 22 / 100
        XR1_Array(14) = 23 / 100
        XR1_Array(15) = 24 / 100
        XR1_Array(16) = 25 / 100
        XR1_Array(17) = 26 / 100
        XR1_Array(18) = 27 / 100
        XR1_Array(19) = 28 / 100
        XR1_Array(20) = 29 / 100
        XR1_Array(21) = 30 / 100
        XR1_Array(22) = 32 / 100
        XR1_Array(23) = 34 / 100
        XR1_Array(24) = 36 / 100
        XR1_Array(25) = 38 / 100
        XR1_Array(26) = 40 / 100
        XR1_Array(27) = 42 / 100
        XR1_Array(28) = 44 / 100
        XR1_Array(29) = 46 / 100
        XR1_Array(30) = 48 / 100
        XR1_Array(31) = 50 / 100
        XR1_Array(32) = 60 / 100
        XR1_Array(33) = 70 / 100
        XR1_Array(34) = 80 / 100
        XR1_Array(35) = 90 / 100
        XR1_Array(36) = 100 / 100

        XR2_Array(1) = 298
        XR2_Array(2) = 570
        XR2_Array(3) = 836
        XR2_Array(4) = 1066
        XR2_Array(5) = 1270
        XR2_Array(6) = 1476
        XR2_Array(7) = 1608
        XR2_Array(8) = 1750
        XR2_Array(9) = 1880
        XR2_Array(10) = 2004
        XR2_Array(11) = 2110
        XR2_Array(12) = 2212
        XR2_Array(13) = 2304
        XR2_Array(14) = 2386
        XR2_Array(15) = 2466
        XR2_Array(16) = 2540
        XR2_Array(17) = 2608
        XR2_Array(18) = 2674
        XR2_Array(19) = 2734
        XR2_Array(20) = 2792
        XR2_Array(21) = 2848
        XR2_Array(22) = 2940
        XR2_Array(23) = 3028
        XR2_Array(24) = 3114
        XR2_Array(25) = 3182
        XR2_Array(26) = 3254
        XR2_Array(27) = 3312
        XR2_Array(28) = 3370
        XR2_Array(29) = 3424
        XR2_Array(30) = 3468
        XR2_Array(31) = 3516
        XR2_Array(32) = 3704
        XR2_Array(33) = 3848
        XR2_Array(34) = 3958
        XR2_Array(35) = 4044
        XR2_Array(36) = 4119

        '--- Particle Size Line Scale ------
        XS_Array(1) = 0.15
        XS_Array(2) = 0.18
        XS_Array(3) = 0.2
        XS_Array(4) = 0.25
        XS_Array(5) = 0.3
        XS_Array(6) = 0.35
        XS_Array(7) = 0.4
        XS_Array(8) = 0.45
        XS_Array(9) = 0.5
        XS_Array(10) = 0.55
        XS_Array(11) = 0.6
        XS_Array(12) = 0.65
        XS_Array(13) = 0.7
        XS_Array(14) = 0.75
        XS_Array(15) = 0.8
        XS_Array(16) = 0.85
        XS_Array(17) = 0.9
        XS_Array(18) = 0.95
        XS_Array(19) = 1
        XS_Array(20) = 1.5
        XS_Array(21) = 2
        XS_Array(22) = 2.5
        XS_Array(23) = 3
        XS_Array(24) = 3.5
        XS_Array(25) = 4
        XS_Array(26) = 4.5
        XS_Array(27) = 5
        XS_Array(28) = 7.5
        XS_Array(29) = 10
        XS_Array(30) = 15
        XS_Array(31) = 20
        XS_Array(32) = 25
        XS_Array(33) = 30

        Xr_Array(1) = 2350
        Xr_Array(2) = 2333
        Xr_Array(3) = 2316
        Xr_Array(4) = 2284
        Xr_Array(5) = 2255
        Xr_Array(6) = 2236
        Xr_Array(7) = 2216
        Xr_Array(8) = 2200
        Xr_Array(9) = 2183
        Xr_Array(10) = 2167
        Xr_Array(11) = 2156
        Xr_Array(12) = 2144
        Xr_Array(13) = 2133
        Xr_Array(14) = 2124
        Xr_Array(15) = 2114
        Xr_Array(16) = 2105
        Xr_Array(17) = 2096
        Xr_Array(18) = 2084
        Xr_Array(19) = 2069
        Xr_Array(20) = 2013
        Xr_Array(21) = 1966
        Xr_Array(22) = 1936
        Xr_Array(23) = 1903
        Xr_Array(24) = 1878
        Xr_Array(25) = 1854
        Xr_Array(26) = 1835
        Xr_Array(27) = 1817
        Xr_Array(28) = 1739
        Xr_Array(29) = 1676
        Xr_Array(30) = 1601
        Xr_Array(31) = 1545
        Xr_Array(32) = 1494
        Xr_Array(33) = 1450

        XrTerm2_Array(1) = 2308
        XrTerm2_Array(2) = 2022
        XrTerm2_Array(3) = 1906
        XrTerm2_Array(4) = 1734
        XrTerm2_Array(5) = 1650
        XrTerm2_Array(6) = 1615
        XrTerm2_Array(7) = 1598
        XrTerm2_Array(8) = 1592
        XrTerm2_Array(9) = 1590
        XrTerm2_Array(10) = 1595
        XrTerm2_Array(11) = 1604
        XrTerm2_Array(12) = 1616
        XrTerm2_Array(13) = 1627
        XrTerm2_Array(14) = 1638
        XrTerm2_Array(15) = 1651
        XrTerm2_Array(16) = 1665
        XrTerm2_Array(17) = 1677
        XrTerm2_Array(18) = 1694
        XrTerm2_Array(19) = 1716
        XrTerm2_Array(20) = 1810
        XrTerm2_Array(21) = 1889
        XrTerm2_Array(22) = 1936
        XrTerm2_Array(23) = 1990
        XrTerm2_Array(24) = 2033
        XrTerm2_Array(25) = 2072
        XrTerm2_Array(26) = 2105
        XrTerm2_Array(27) = 2134
        XrTerm2_Array(28) = 2262
        XrTerm2_Array(29) = 2366
        XrTerm2_Array(30) = 2489
        XrTerm2_Array(31) = 2584
        XrTerm2_Array(32) = 2666
        XrTerm2_Array(33) = 2739

        '-------Velocity line scale
        VSM_Array(1) = 10
        VSM_Array(2) = 9
        VSM_Array(3) = 8
        VSM_Array(4) = 7
        VSM_Array(5) = 6
        VSM_Array(6) = 5
        VSM_Array(7) = 4
        VSM_Array(8) = 3.5
        VSM_Array(9) = 3
        VSM_Array(10) = 2.5
        VSM_Array(11) = 2
        VSM_Array(12) = 1.9
        VSM_Array(13) = 1.8
        VSM_Array(14) = 1.7
        VSM_Array(15) = 1.6
        VSM_Array(16) = 1.5
        VSM_Array(17) = 1.4
        VSM_Array(18) = 1.3
        VSM_Array(19) = 1.2
        VSM_Array(20) = 1.1

        VSMTerm1_Array(1) = 298
        VSMTerm1_Array(2) = 342
        VSMTerm1_Array(3) = 400
        VSMTerm1_Array(4) = 482
        VSMTerm1_Array(5) = 588
        VSMTerm1_Array(6) = 738
        VSMTerm1_Array(7) = 962
        VSMTerm1_Array(8) = 1130
        VSMTerm1_Array(9) = 1342
        VSMTerm1_Array(10) = 1644
        VSMTerm1_Array(11) = 2094
        VSMTerm1_Array(12) = 2214
        VSMTerm1_Array(13) = 2344
        VSMTerm1_Array(14) = 2492
        VSMTerm1_Array(15) = 2658
        VSMTerm1_Array(16) = 2848
        VSMTerm1_Array(17) = 3060
        VSMTerm1_Array(18) = 3312
        VSMTerm1_Array(19) = 3602
        VSMTerm1_Array(20) = 3944

        '--- Particle Specific Gravity Line Scale --------
        XA2_Array(1) = 1.1
        XA2_Array(2) = 1.15
        XA2_Array(3) = 1.2
        XA2_Array(4) = 1.25
        XA2_Array(5) = 1.3
        XA2_Array(6) = 1.4
        XA2_Array(7) = 1.5
        XA2_Array(8) = 1.6
        XA2_Array(9) = 1.7
        XA2_Array(10) = 1.8
        XA2_Array(11) = 1.9
        XA2_Array(12) = 2
        XA2_Array(13) = 2.1
        XA2_Array(14) = 2.2
        XA2_Array(15) = 2.3
        XA2_Array(16) = 2.4
        XA2_Array(17) = 2.5
        XA2_Array(18) = 2.65
        XA2_Array(19) = 2.8
        XA2_Array(20) = 3
        XA2_Array(21) = 3.5
        XA2_Array(22) = 4
        XA2_Array(23) = 4.5
        XA2_Array(24) = 5
        XA2_Array(25) = 6
        XA2_Array(26) = 7
        XA2_Array(27) = 8
        XA2_Array(28) = 9
        XA2_Array(29) = 10
        XA2_Array(30) = 12
        XA2_Array(31) = 16
        XA2_Array(32) = 20

        XB2_Array(1) = 804
        XB2_Array(2) = 884
        XB2_Array(3) = 982
        XB2_Array(4) = 1032
        XB2_Array(5) = 1089
        XB2_Array(6) = 1175
        XB2_Array(7) = 1251
        XB2_Array(8) = 1314
        XB2_Array(9) = 1368
        XB2_Array(10) = 1414
        XB2_Array(11) = 1453
        XB2_Array(12) = 1493
        XB2_Array(13) = 1530
        XB2_Array(14) = 1558
        XB2_Array(15) = 1590
        XB2_Array(16) = 1617
        XB2_Array(17) = 1643
        XB2_Array(18) = 1677
        XB2_Array(19) = 1710
        XB2_Array(20) = 1750
        XB2_Array(21) = 1828
        XB2_Array(22) = 1899
        XB2_Array(23) = 1954
        XB2_Array(24) = 2001
        XB2_Array(25) = 2077
        XB2_Array(26) = 2139
        XB2_Array(27) = 2187
        XB2_Array(28) = 2232
        XB2_Array(29) = 2269
        XB2_Array(30) = 2324
        XB2_Array(31) = 2411
        XB2_Array(32) = 2470

        XBTerm2_Array(1) = 677
        XBTerm2_Array(2) = 815
        XBTerm2_Array(3) = 987
        XBTerm2_Array(4) = 1076
        XBTerm2_Array(5) = 1174
        XBTerm2_Array(6) = 1326
        XBTerm2_Array(7) = 1459
        XBTerm2_Array(8) = 1568
        XBTerm2_Array(9) = 1664
        XBTerm2_Array(10) = 1747
        XBTerm2_Array(11) = 1813
        XBTerm2_Array(12) = 1886
        XBTerm2_Array(13) = 1949
        XBTerm2_Array(14) = 1999
        XBTerm2_Array(15) = 2054
        XBTerm2_Array(16) = 2103
        XBTerm2_Array(17) = 2146
        XBTerm2_Array(18) = 2209
        XBTerm2_Array(19) = 2267
        XBTerm2_Array(20) = 2338
        XBTerm2_Array(21) = 2476
        XBTerm2_Array(22) = 2597
        XBTerm2_Array(23) = 2692
        XBTerm2_Array(24) = 2774
        XBTerm2_Array(25) = 2906
        XBTerm2_Array(26) = 3014
        XBTerm2_Array(27) = 3099
        XBTerm2_Array(28) = 3178
        XBTerm2_Array(29) = 3242
        XBTerm2_Array(30) = 3341
        XBTerm2_Array(31) = 3493
        XBTerm2_Array(32) = 3600

        '--- working array for particle specific gravity line scale & velocity line scale
        Vsm_Term1_Array2(1) = 4119
        Vsm_Term1_Array2(2) = 4075
        Vsm_Term1_Array2(3) = 4017
        Vsm_Term1_Array2(4) = 3935
        Vsm_Term1_Array2(5) = 3829
        Vsm_Term1_Array2(6) = 3679
        Vsm_Term1_Array2(7) = 3455
        Vsm_Term1_Array2(8) = 3287
        Vsm_Term1_Array2(9) = 3075
        Vsm_Term1_Array2(10) = 2773
        Vsm_Term1_Array2(11) = 2323
        Vsm_Term1_Array2(12) = 2203
        Vsm_Term1_Array2(13) = 2073
        Vsm_Term1_Array2(14) = 1925
        Vsm_Term1_Array2(15) = 1759
        Vsm_Term1_Array2(16) = 1569
        Vsm_Term1_Array2(17) = 1357
        Vsm_Term1_Array2(18) = 1105
        Vsm_Term1_Array2(19) = 815
        Vsm_Term1_Array2(20) = 473

        '----- Part 1 ---- determine the velocity for a particle specific gravity of 2.65 -------

        iClass = FindIndexJustAfterSingle(LocalPipeDiaMeters, XR1_Array, 36, False)
        ' Forcing the upper index to at least 2 keeps LastClass at 1 or more. Interpolation then
        ' never uses the unset zero entries at index 0. The same guard follows every lookup below.
        If iClass = 1 Then iClass = 2
        LastClass = iClass - 1
        ' Fixed x coordinate of the first point on the trend line; Part 2 uses the same 326.
        Xr1 = 326

        ' The diameter is interpolated between its two bracketing table entries to give the y
        ' value of the first point.
        Xr2 = Interpolate_Y(LocalPipeDiaMeters, XR1_Array(LastClass), XR1_Array(iClass), XR2_Array(LastClass), XR2_Array(iClass))


        iClass = FindIndexJustAfterSingle(LocalParticleSize, XS_Array, 33, False)
        If iClass = 1 Then iClass = 2
        LastClass = iClass - 1

        ' The particle size gives the second point (A2, B2) from its two companion scales.
        A2 = Interpolate_Y(LocalParticleSize, XS_Array(LastClass), XS_Array(iClass), Xr_Array(LastClass), Xr_Array(iClass))
        B2 = Interpolate_Y(LocalParticleSize, XS_Array(LastClass), XS_Array(iClass), XrTerm2_Array(LastClass), XrTerm2_Array(iClass))

        '--- get trend line
        Xa = (B2 - Xr2) / (A2 - Xr1)

        Xb = 3027

        ' Evaluates at Xb = 3027 the straight line through (326, Xr2) and (A2, B2). For example,
        ' Xr2 = 2000, A2 = 2126 and B2 = 1626 give a slope of -374 / 1800 ≈ -0.208. Then Xs ≈
        ' -0.208 * 2701 + 2000 ≈ 1439.
        Xs = (Xa * (Xb - Xr1)) + Xr2

        '--- do backward determination of VSM along trend line
        iClass = FindIndexJustAfterInteger(Xs, VSMTerm1_Array, 20, False)
        If iClass = 1 Then iClass = 2
        LastClass = iClass - 1
        ' The lookup runs backward: Xs is located in the rising VSMTerm1_Array, and the matching
        ' velocity is interpolated from VSM_Array.
        VSM_AL = Interpolate_Y(Xs, VSMTerm1_Array(LastClass), VSMTerm1_Array(iClass), VSM_Array(LastClass), VSM_Array(iClass))


        ' For a specific gravity near 2.65, the Part 1 velocity is returned with no correction.
        If NearRealNumbers(LocalParticleSG, 2.65) Then
            GetVSMFromNomograph = VSM_AL
            Exit Function
        End If

        '----- Part 2 ---- correct the velocity for the actual particle specific gravity ------

        iClass = FindIndexJustAfterSingle(LocalParticleSG, XA2_Array, 32, False)
        If iClass = 1 Then iClass = 2
        LastClass = iClass - 1

        ' The actual specific gravity gives a new second point (A2, B2) from XB2_Array and
        ' XBTerm2_Array.
        A2 = Interpolate_Y(LocalParticleSG, XA2_Array(LastClass), XA2_Array(iClass), XB2_Array(LastClass), XB2_Array(iClass))
        B2 = Interpolate_Y(LocalParticleSG, XA2_Array(LastClass), XA2_Array(iClass), XBTerm2_Array(LastClass), XBTerm2_Array(iClass))

        '--- get second trend line
        Xa = (B2 - Xs) / (A2 - 326)
        Xb = 3027

        ' Same line evaluation as in Part 1, but it now starts from (326, Xs), so the Part 1
        ' result feeds the correction.
        Xs1 = (Xa * (Xb - 326)) + Xs


        '--- do backward determination of VSM along trend line

        iClass = FindIndexJustAfterInteger(Xs1, Vsm_Term1_Array2, 20, True)
        ' This lookup passes True, unlike the earlier ones, and its scale Vsm_Term1_Array2 falls
        ' with the index instead of rising.
        If iClass = 1 Then iClass = 2
        LastClass = iClass - 1
        ' Returns the corrected velocity, interpolated from VSM_Array at the bracketing entries
        ' for Xs1.
        GetVSMFromNomograph = Interpolate_Y(Xs1, Vsm_Term1_Array2(LastClass), Vsm_Term1_Array2(iClass), VSM_Array(LastClass), VSM_Array(iClass))

    End Function


    ''' <summary>
    ''' given locally active jct, confirm that the flow into or out of the jct is equal within +/- residual
    ''' </summary>
    ''' <param name="JctIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SumFlowAtJct(ByRef JctIndex As Integer) As Single

        ' Each leg at the junction is stored with a sign. A leg counts as positive when its flow
        ' has the same sign as that stored number, and negative otherwise.
        Dim LegNumberSigned As Integer

        Dim j As Integer
        Dim TotalFlow As Single

        TotalFlow = 0
        With JctObj(JctIndex)

            For j = 1 To .NumLegsAtJct
                LegNumberSigned = .LegsAtJctSigned(j)

                With SolverLegObj(Math.Abs(LegNumberSigned))
                    ' Math.Sign of a zero flow is 0, which never matches, so a zero-flow leg falls
                    ' to the subtract branch and changes nothing.
                    If Math.Sign(LegNumberSigned) = Math.Sign(.FlowLeg) Then
                        TotalFlow = TotalFlow + Math.Abs(.FlowLeg)
                    Else
                        TotalFlow = TotalFlow - Math.Abs(.FlowLeg)
                    End If
                End With
            Next j


        End With

        ' The absolute net is returned, so a balanced junction gives 0 whichever way the imbalance
        ' would lean. For example, leg +3 with flow 5 adds 5 and leg -4 with flow 5 subtracts 5,
        ' giving 0.
        Return Math.Abs(TotalFlow)


    End Function


End Module
