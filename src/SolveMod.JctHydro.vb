' Solver helpers for junctions, pipes and pumps, all working on the shared JctObj and PipeObj
' arrays (indexed from 1 to MaxJctIndex and MaxPipeIndex) and on the global SolverError. Junction
' hydrostatic pressure and end-point lookup read junction connections; ClearModelStatus resets
' per-run states before solving. Pump speed and pump-correction checks read each pump's
' configuration. CalcPipeExitTemperature marches fluid temperature section by section along a pipe
' and writes heat results back into the pipe. Option Compare Text makes string matches such as the
' unit labels in GetTemperatureUnitsIndex case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.Utils
Imports System.Drawing
Imports System.Math

Partial Module SolveMod



#Region "DPs to elevations"

    ''' <summary>
    ''' The result is the difference JctElevation(2) minus JctElevation(1) times the HToP factor for
    ''' the chosen pipe, so its sign follows the difference; e.g. a second elevation 10 above the
    ''' first gives 10 times that factor.
    ''' </summary>
    Friend Function DP_JctHydro(ByRef JctIndex As Integer) As Single
        'This sub takes the Lift (positive) or Drop (negative) of a
        'jct and returns a corresponding pressure.
        'NOTE:  This is different that JCTDP_HYDRO because
        '   the negative lifts are NOT converted to zero )it depends on the type of pipe )

        With JctObj(JctIndex)

            If .SecondElevationUsed = 0 Then

                'The hydrostatic DP has already been applied to the first elevation

                DP_JctHydro = 0.0#

            ' A single-pipe junction adds pressure only when it is a submerged pump or an exit
            ' type, using pipe 1 with the True flag; any other single-pipe junction contributes
            ' nothing.
            ElseIf .NumberOfPipes = 1 Then

                If IsSubmergedPump(JctIndex) Or Is_Exit_Type(JctIndex) Then

                    'Get pressure due to first elevation
                    DP_JctHydro = (.JctElevation(2) - .JctElevation(1)) * HToP(.PipeIndex(1), G, True)

                Else

                    DP_JctHydro = 0.0#

                End If

            Else

                'Get Hydro Head for pipe#2 using the UPSTREAM velocity ( flow going OUT junction )
                DP_JctHydro = (.JctElevation(2) - .JctElevation(1)) * HToP(.PipeIndex(2), G, False)

            End If

        End With

    End Function

    ''' <summary>
    ''' Returns 1 or 2 for whichever of the junction's first two connection slots holds the pipe,
    ''' checking slot 1 first; a pipe in neither slot gives Nothing, which converts to 0 for an
    ''' Integer.
    ''' </summary>
    Private Function FindJctEndPoint(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Integer
        With JctObj(JctIndex)

            If .PipeIndex(1) = PipeIndex Then

                Return 1

            ElseIf .PipeIndex(2) = PipeIndex Then

                Return 2

            Else

                Return Nothing

            End If

        End With

    End Function

    ''' <summary>
    ''' Each junction and pipe gets ModelStatus Other; control and check valves go to Normal, relief
    ''' valves to open and pumps to normal, while other junction types keep their own states.
    ''' </summary>
    Friend Sub ClearModelStatus(Optional ByRef ResetClosedByTags As Boolean = False)
        'Clear the various model status variables (ie ModelStatus, valve states ,etc)
        '   ResetClosedByTags only applies to pipes

        Dim JctIndex As Integer
        Dim PipeIndex As Integer

        For JctIndex = 1 To MaxJctIndex

            With JctObj(JctIndex)

                .ModelStatus = ModelStatusEnum.Other

                If .JctType = JctTypeEnum.fjControlValve Then

                    .JControlValve.ValveState = ValveStateEnum.Normal

                ElseIf .JctType = JctTypeEnum.fjCheckValve Then

                    .JCheckValve.ValveState = CheckValveStateEnum.Normal

                ElseIf .JctType = JctTypeEnum.fjReliefValve Then

                    .JReliefValve.ValveState = ReliefValveStateEnum.open

                ElseIf .JctType = JctTypeEnum.fjPump Then

                    .JPump.PumpState = PumpState.normal

                End If

                ' Tanks keep their JctClosedBy tag even when a reset of tags is requested.
                If .JctType <> JctTypeEnum.fjTank And ResetClosedByTags Then .JctClosedBy = ""

            End With

        Next JctIndex

        For PipeIndex = 1 To MaxPipeIndex

            With PipeObj(PipeIndex)

                .ModelStatus = ModelStatusEnum.Other

                If ResetClosedByTags Then .PipeClosedBy = ""

            End With

        Next PipeIndex

        ' Err is not cleared in this sub, so the trace reports any error still pending from
        ' earlier code.
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then _
                WriteDebugLineToFile("Leaving ClearModelStatus Error = " & Err.Description, 0, "", 1, 0, False)


    End Sub


#End Region

    ''' <summary>
    ''' The checks run in priority order: an active special condition gives 0 unless ignored, an
    ''' out-of-service config (0) or a fixed-flow pump without flow units gives 1, a controlling
    ''' pump computes its speed, and anything else returns the stored SpeedSolver.
    ''' </summary>
    Friend Function GetPumpSpeed(ByRef JctIndex As Integer, Optional IgnoreSpecialCondition As Boolean = False) As Single
        'This procedure returns the pump speed
        Err.Clear()
        With JctObj(JctIndex).JPump
            If JctObj(JctIndex).SpecialConditionSolver >= 1 And Not IgnoreSpecialCondition Then
                Return 0
            ElseIf .CurrentConfig = 0 Then
                'Pump out of service
                Return 1
            ElseIf .IsFixedFlowPump And Not UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) Then
                'Fixed flow pump has no flow specified
                Return 1
            ' This branch stores the computed speed in SpeedSolver and LastSpeed and exits before
            ' the final check, so a negative control speed is returned unchanged.
            ElseIf .IsPumpControlling Then
                'Return Control Pump Speed
                GetPumpSpeed = CalcCtrlPumpSpeed(JctIndex, 0)
                .SpeedSolver = GetPumpSpeed
                .LastSpeed = GetPumpSpeed
                Exit Function
            End If
            GetPumpSpeed = .SpeedSolver
        End With

        ' A negative stored speed or an error during the call falls back to a speed of 1.
        If GetPumpSpeed < 0 Or Err.Number > 0 Then GetPumpSpeed = 1
    End Function

    ''' <summary>
    ''' A positive JctIndex checks only that junction; 0 or a negative value scans every junction.
    ''' The result is True at the first pump with input viscosity corrections, with any slurry
    ''' derate method in settling slurry mode, or with derate method 3 in any mode. Non-pump
    ''' junctions never count.
    ''' </summary>
    Friend Function ViscousPumpCorrectionsExist(Optional ByRef JctIndex As Integer = 0) As Boolean
        Dim i As Integer, EndIndex As Integer
        Dim StartIndex As Integer

        ViscousPumpCorrectionsExist = False
        If JctIndex > 0 Then
            StartIndex = JctIndex
            EndIndex = JctIndex
        Else
            StartIndex = 1
            EndIndex = MaxJctIndex
        End If
        For i = StartIndex To EndIndex
            With JctObj(i)
                If .JctType = JctTypeEnum.fjPump Then
                    If .JPump.ViscosityCorrection = AirCorrectionEnum.InputValues Then
                        ViscousPumpCorrectionsExist = True
                        Exit For
                    ElseIf SlurryMode() = slurrymodeEnum.slurrymodeSettling And .JPump.SlurryDerateMethod >= 1 Then
                        ViscousPumpCorrectionsExist = True
                        Exit For
                    ElseIf .JPump.SlurryDerateMethod = 3 Then
                        ViscousPumpCorrectionsExist = True
                        Exit For
                    End If
                End If
            End With
        Next i
    End Function


    ''' <summary>
    ''' Marches along the pipe's wall-heat-transfer sections from the inlet end given by the flow
    ''' sign and returns the fluid temperature leaving the last section. HeatRateSolver, the average
    ''' overall coefficient, Output_hcExtAvg and the PipeWallHT node temperatures are written back
    ''' into the pipe. A solver error from the wall profile jumps to EarlyExit, leaving the
    ''' function's default value of 0.
    ''' </summary>
    Private Function CalcPipeExitTemperature(ByRef PipeIndex As Integer) As Double
        Dim CPfluid As Single

        Dim MAXITER As Integer
        Dim ERRORLIMIT As Single

        Dim ExitHeatInterface As Double
        Dim AmbientTemp As Double
        Dim Area As Single, Tc As Double, Twc As Double, Tco As Double
        Dim TcMean As Double
        Dim j As Integer, DeltaWall As Double
        Dim iterations As Integer, Q As Double, err As Single
        Dim iter As Integer
        Dim WallTIter() As Double
        Dim i As Integer
        Dim ii As Integer, NodeStart As Integer, NodeStop As Integer, NodeStep As Integer

        ' Slot 0 holds the fluid temperature, slots 1 to 5 the wall nodes and slot 6 the ambient
        ' temperature.
        ReDim WallTIter(6)
        ' Convergence tolerance for the outlet-temperature iteration; running past MAXITER sets a
        ' solver error but keeps the last estimate.
        ERRORLIMIT = 0.0001
        MAXITER = 1000

        With PipeObj(PipeIndex)
            Dim LengthSeg As Single
            ' With 100 ft and 10 sections, each segment is 10 ft long.
            LengthSeg = .LengthTotalFeet / .PipeWallHT.NumSections
            ' The wetted perimeter times LengthSeg gives the heat transfer surface of one segment.
            Area = .WettedPerimeter(diaChangeEnum.diaSolverReduced)
            .HeatRateSolver = 0.0#
            ' Positive or zero flow marches from node 1 through sections 0 to NumSections;
            ' negative flow starts at node 2 and walks the sections backwards.
            If .OutputFlowPipe >= 0.0# Then
                NodeStart = 1
                NodeStop = 2
                i = 0
                ii = .PipeWallHT.NumSections
                NodeStep = +1
            Else
                NodeStart = 2
                NodeStop = 1
                i = .PipeWallHT.NumSections
                ii = 0
                NodeStep = -1
            End If

            ' Only the magnitude is needed because NodeStep already carries the direction.
            Q = System.Math.Abs(.OutputFlowPipe)

            Select Case .HeatTransferModel

                Case HT.Convection, HT.BuriedPipe, HT.Convection_HeatFlux, HT.Convection_HeatTrace

                    .OverallHeatTransferCoefficientSolver = 0.0#

                    Dim RefTemp As Double, hExt_dum As Single, Tcsat_dum As Double
                    Dim hhExt As Single
                    Dim hOverall As Single

                    Tc = .OutputTemperatureStag(NodeStart)  'OutputTempStag doesn't sign with direction of flow. Use the directional version
                    AmbientTemp = .AmbientTemperatureDegR

                    ' first iterate on the inlet temperature to get the inlet wall temperature
                    For j = 1 To 5
                        WallTIter(j) = .PipeWallHT(j, i)
                    Next

                    WallTIter(0) = Tc
                    WallTIter(6) = AmbientTemp

                    ' Offset between the stored inlet wall-node-0 value and the current inlet
                    ' fluid temperature; subtracting it from later stored values shifts the
                    ' previous profile into starting guesses.
                    DeltaWall = .PipeWallHT(0, i) - .OutputTemperatureStag(NodeStart)

                    .PipeWallHT(0, i) = TemperatureLimit(Tc)

                    .PipeWallHT(6, i) = AmbientTemp

                    ' Solves the wall profile at the inlet section; only wall nodes 1 to 5 are
                    ' copied back because node 0 was just set from the fluid.
                    CalcWallTemperatureProfile(PipeIndex, Q, Tc, Tcsat_dum, AmbientTemp, WallTIter, hOverall, RefTemp, hExt_dum, hhExt, True)

                    For j = 1 To 5
                        .PipeWallHT(j, i) = WallTIter(j)
                    Next


                    .Output_hcExtAvg = 0.0!

                    For iterations = i + NodeStep To ii Step NodeStep

                        Twc = .PipeWallHT(0, iterations) - DeltaWall

                        If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.BuriedPipe Then
                            ' Convection and buried pipes use the log-mean fluid temperature;
                            ' heat-flux and heat-trace convection use the arithmetic mean.
                            TcMean = GetLogMeanTemperature(Tc, Twc, AmbientTemp)
                        Else
                            TcMean = (Tc + Twc) / 2
                        End If
                        iter = 0 : err = 1
                        For j = 1 To 5
                            WallTIter(j) = .PipeWallHT(j, iterations - NodeStep)
                        Next
                        WallTIter(0) = TcMean
                        WallTIter(6) = AmbientTemp

                        ' Fixed-point iteration, because cp and hOverall depend on the mean
                        ' temperature, which depends on the outlet temperature being solved.
                        Do Until err < ERRORLIMIT Or iter > MAXITER
                            iter += 1
                            Tco = Twc


                            If .HeatTransferModel = HT.Convection Or .HeatTransferModel = HT.BuriedPipe Then
                                TcMean = GetLogMeanTemperature(Tc, Twc, AmbientTemp)
                            Else
                                TcMean = (Tc + Twc) / 2
                            End If

                            CalcWallTemperatureProfile(PipeIndex, Q, TcMean, Tcsat_dum, AmbientTemp, WallTIter, hOverall, RefTemp, hExt_dum, hhExt, True)
                            If SolverError <> SolverErrorEnum.NO_ERRORS Then GoTo EarlyExit
                            CPfluid = CP_Fathom(TcMean, .OutputPipePressureAverage(iterations), PipeObj(PipeIndex).FluidIndex)

                            If Q <> 0 Then
                                ' The outlet decays exponentially toward AmbientTemp plus RefTemp;
                                ' with Tc 600, ambient 500, RefTemp 0 and an exponent of 1, Twc =
                                ' 500 + 100·e^-1 ≈ 536.8.
                                Twc = RefTemp + AmbientTemp - (AmbientTemp - Tc + RefTemp) * Exp(-hOverall * Area * LengthSeg / (3600 * Q * CPfluid))
                            Else
                                ' Zero flow carries the inlet temperature through unchanged.
                                Twc = Tc
                            End If

                            Twc = TemperatureLimit(Twc)
                            ' When the temperature option is not Absolute the change is measured
                            ' relative to Twc, falling back to the plain difference when Twc is
                            ' not positive; under Absolute the plain difference is always used.
                            If ComponentData.SolutionData.TemperatureEnthalpyType <> TemperatureEnthalpyOptionEnum.Absolute Then
                                If Twc > 0.0# Then
                                    err = Abs((Twc - Tco) / Twc)
                                Else
                                    err = Abs((Twc - Tco))
                                End If
                            Else
                                err = Abs(Twc - Tco)
                            End If

                        Loop    ' loop through temperature-dependent fluid properties iteration

                        If iter > MAXITER Then SolverError = SolverErrorEnum.PIPE_fluidVariablePropertiesHeatTransfer_ERROR
                        ' Each segment adds Q·cp·(outlet − inlet), positive when the fluid warms.
                        .HeatRateSolver += (Q * CPfluid * (Twc - Tc))

                        Tc = TemperatureLimit(Twc)
                        .OverallHeatTransferCoefficientSolver += hOverall

                        ' A final profile call with the False flag at the converged temperature
                        ' gives the wall nodes and external coefficient stored for this section.
                        CalcWallTemperatureProfile(PipeIndex, Q, Tc, Tcsat_dum, AmbientTemp, WallTIter, hOverall, RefTemp, hExt_dum, hhExt, False)
                        .Output_hcExtAvg = CSng(.Output_hcExtAvg + hhExt)

                        For j = 0 To 6
                            .PipeWallHT(j, iterations) = WallTIter(j)
                        Next

                    Next

                    ' Both sums are averaged over NumSections; the overall coefficient is also
                    ' divided by 3600, the same factor used in the exponent.
                    .Output_hcExtAvg = CSng(.Output_hcExtAvg / (.PipeWallHT.NumSections))
                    .OverallHeatTransferCoefficientSolver = .OverallHeatTransferCoefficientSolver / (.PipeWallHT.NumSections) / 3600

                ' For these models no wall profile is solved; only node 0 of each section receives
                ' the fluid temperature.
                Case HT.HeatFlux, HT.FixedHeatRate

                    Select Case .HeatTransferModel

                        Case HT.HeatFlux
                            ' Total rate for the whole pipe: flux times length times wetted
                            ' perimeter times the design factor.
                            .HeatRateSolver = .PipeHeatFlux * .LengthTotalFeet * Area * .DesignFactorHeatTransfer 'Btu/sec

                        Case HT.FixedHeatRate
                            .HeatRateSolver = .PipeHeatRate * .DesignFactorHeatTransfer  'Btu/sec

                    End Select

                    Tc = .OutputTemperatureStag(NodeStart)  'OutputTempStag doesn't sign with direction of flow. Use the directional version

                    DeltaWall = .PipeWallHT(0, i) - .OutputTemperatureStag(NodeStart)

                    .PipeWallHT(0, i) = TemperatureLimit(Tc)
                    For iterations = i + NodeStep To ii Step NodeStep

                        Twc = .PipeWallHT(0, iterations) - DeltaWall

                        err = 1 : iter = 0
                        Do Until err < ERRORLIMIT Or iter > MAXITER
                            iter += 1
                            Tco = Twc
                            ExitHeatInterface = Avg_D(Tc, Twc)
                            ExitHeatInterface = TemperatureLimit(ExitHeatInterface)
                            CPfluid = CP_Fathom(ExitHeatInterface, .OutputPipePressureAverage(-1), PipeObj(PipeIndex).FluidIndex)

                            If Q <> 0 Then

                                Select Case .HeatTransferModel

                                    Case HT.HeatFlux
                                        'Twc is the outlet WALL temperature
                                        Twc = Tc + .PipeHeatFlux * (.DesignFactorHeatTransfer) * (LengthSeg * Area / Q) / CPfluid

                                    Case HT.FixedHeatRate
                                        ' Each segment receives the fraction
                                        ' LengthSeg/LengthTotalFeet of the fixed rate; with 10
                                        ' sections, rate 50, factor 1, Q 2 and cp 0.5, the rise is
                                        ' 50·0.1/2/0.5 = 5 degrees.
                                        Twc = Tc + .PipeHeatRate * (.DesignFactorHeatTransfer) * (LengthSeg / .LengthTotalFeet / Q) / CPfluid
                                End Select

                            Else
                                Twc = Tc
                            End If

                            Twc = TemperatureLimit(Twc)

                            If ComponentData.SolutionData.TemperatureEnthalpyType <> TemperatureEnthalpyOptionEnum.Absolute Then
                                If Twc > 0.0# Then
                                    err = Abs((Twc - Tco) / Twc)
                                Else
                                    err = Abs((Twc - Tco))
                                End If
                            Else
                                err = Abs(Twc - Tco)
                            End If

                        Loop    ' loop through temperature-dependent fluid properties iteration

                        If iter > MAXITER Then SolverError = SolverErrorEnum.PIPE_fluidVariablePropertiesHeatTransfer_ERROR

                        Tc = TemperatureLimit(Twc)
                        .PipeWallHT(0, iterations) = Tc
                    Next
            End Select
        End With
        ' Twc is the fluid temperature leaving the final section.
        Return Twc
EarlyExit:
    End Function


    ''' <summary>
    ''' Rebuilds the conductivity object, then the solver loss factors, then the solid information
    ''' in pipes.
    ''' </summary>
    Private Sub SetupSolverOnlyArrays_DiameterDependent()
        ''This sub sets up various arrays that are used internally by the solver
        ''This sub is to be used ONLY after a diameter change

        ''Called by any operation which changes the pipe or jct diameter

        ConductivityObj.SetupObj()
        UpdateSolverLossFactors()
        SetSolidInformationInPipes()

    End Sub

    ''' <summary>
    ''' Maps a unit label to the temperature units enum; Kelvin is matched through the
    ''' CP_TEMPERATURE_UNITS constant, and an empty or unknown label falls back to Rankine, the same
    ''' as "deg. R".
    ''' </summary>
    Friend Function GetTemperatureUnitsIndex(Optional ByRef TempUnits As String = "") As Integer
        Select Case TempUnits
            Case "deg. C"
                Return TemperatureUnitsEnum.DegC
            Case "deg. F"
                Return TemperatureUnitsEnum.DegF
            Case CP_TEMPERATURE_UNITS
                Return TemperatureUnitsEnum.DegK
            Case "deg. R"
                Return TemperatureUnitsEnum.DegR
            Case Else
                Return TemperatureUnitsEnum.DegR
        End Select
    End Function


    ''' <summary>
    ''' Clamps the value to the range MinTemperatureLimit to MaxTemperatureLimit unless
    ''' IgnoreTPLimits is set; the comparisons are late-bound on Object. The minimum test runs last,
    ''' so it wins if the limits cross; e.g. with a maximum of 1000, an input of 1200 returns 1000.
    ''' </summary>
    Friend Function TemperatureLimitVariant(ByRef InTemp As Object) As Object

        TemperatureLimitVariant = InTemp
        If IgnoreTPLimits Then Exit Function

        If InTemp > MaxTemperatureLimit Then
            TemperatureLimitVariant = MaxTemperatureLimit
        End If
        If InTemp < MinTemperatureLimit Then
            TemperatureLimitVariant = MinTemperatureLimit
        End If

    End Function

End Module
