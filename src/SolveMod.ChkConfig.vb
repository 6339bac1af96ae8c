Imports DevExpress.XtraTreeList.Localization


Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CallType
Imports System.Security
Imports System.Security.Cryptography

Partial Module SolveMod

    'Method to check if this model configuration is supported by the program
    Private Function ChkConfig(Optional ByRef ShowFormIterateMessages As Boolean = False) As Boolean
        Dim LegIndex As Integer
        Dim PipeIndex As Integer
        Dim x As Integer
        Dim y As Integer
        Dim p As Integer
        Dim JctIndex As Integer
        Dim PumpIndex As Integer
        Dim ErrFlag As Integer
        Dim T As Tank
        Dim PresAssign As AssignedPressure
        Dim TempElevationTank As Single
        Dim TempElevationNext As Single
        Dim RevisedPressure As Double
        Dim TurbineDP As Double
        Dim PumpDeltaP As Double
        Dim ReducedFlow As Boolean
        Dim SavedPumpIndex As Integer
        Dim SavedGPMFlow As Double

        ChkConfig = True
        ErrFlag = 0
        ' Reset before FindToppingJcts, which fills ToppingJctIndex from position 1 up to
        ' NumToppingJcts.
        NumToppingJcts = 0
        FindToppingJcts()
        For y1 = 1 To NumToppingJcts       'topping junction analysis
            JctIndex = ToppingJctIndex(y1)    'call the junction that is going to be set as a topping junction
            PipeIndex = JctObj(JctIndex).PipeIndex(1)
            RevisedPressure = 0

            If JctObj(JctIndex).SystemCurveIsFixedFlow Then

            ElseIf JctObj(JctIndex).JctType = 2 Then

                T = JctObj(JctIndex).JTank

                'Get reference pressure HGL
                If T.IsReferencePressure = True Then
                    RevisedPressure = T.SurfacePressureSolver 'psig
                    ' Adds pressure for the tank fluid density differing from the pipe fluid
                    ' density over the pipe depth; equal densities add nothing.
                    RevisedPressure += HToP(PipeIndex, G, True, False) * T.PipeDepthFt(0, PipeIndex) * (T.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                End If
                T = Nothing
            ElseIf JctObj(JctIndex).JctType = 4 Then
                PresAssign = JctObj(JctIndex).JPresKnown
                RevisedPressure = PresAssign.PressureSolver
                PresAssign = Nothing
            End If

            ' The walk always starts along the first leg attached to the topping junction.
            LegIndex = JctObj(JctIndex).LegsAtJct(1)

            Dim OtherJctIndex As Integer = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)

            'loops through the pipes until either a tank or pressure known junction is encountered
            Do

                'establish the leg as a topping leg
                SolverLegObj(LegIndex).LegType = SolverLegObject.legtypeEnum.legtypeTopping
                PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)

                'check for circulating pumps between the topping junction and destination junctionindex2
                'Add the pump ∆p for pumps in the leg
                If SolverLegObj(LegIndex).IsAPumpInLeg Then

                    With SolverLegObj(LegIndex)
                        For p = 1 To .NumJcts - 1
                            If JctObj(.JctIndex(p)).JctType = 17 Then
                                If JctIsFlowPump(.JctIndex(p)) Then
                                    'just ignore flow pumping junctions
                                ElseIf JctObj(.JctIndex(p)).JPump.PumpCategory = 4 Then 'AS_CONSTANTHP is not accommodated into the loop of pump energy routine. 
                                    TurbineDP = PumpAsTurbineDP(.JctIndex(p), 0, -1, False)
                                    RevisedPressure += TurbineDP
                                Else 'all other types are handled with a separate routine after preprocessor
                                    PumpDeltaP = PumpDP(.JctIndex(p), 0, False, False, -1, False, False, -1)
                                    RevisedPressure += PumpDeltaP
                                End If
                            End If
                        Next p
                    End With
                End If

                'adjust heads for the elevation change between junction indexhold and junctionindex2
                If JctObj(JctIndex).JctType = 2 And JctObj(JctIndex).SystemCurveIsFixedFlow = False Then
                    TempElevationTank = JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                Else
                    TempElevationTank = JctObj(JctIndex).JctElevation(1)
                End If

                If JctObj(OtherJctIndex).JctType = 2 And JctObj(OtherJctIndex).SystemCurveIsFixedFlow = False Then
                    TempElevationNext = JctObj(OtherJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                Else
                    TempElevationNext = JctObj(OtherJctIndex).JctElevation(1)
                End If

                ' Adds the elevation drop from the current junction to the next as pressure; going
                ' from 10 ft down to 4 ft adds 6 ft times the head-to-pressure factor, and
                ' climbing subtracts.
                RevisedPressure += (TempElevationTank - TempElevationNext) * HToP(PipeIndex, G, True, False)

                'determine next junction for loop
                x = 0



                For y = 1 To JctObj(OtherJctIndex).NumLegsAtJct
                    LegIndex = JctObj(OtherJctIndex).LegsAtJct(y)
                    ' Counts the legs at the next junction that are not closed. More than two
                    ' means a branch, so the walk stops there and that junction gets the pressure.
                    If SolverLegObj(LegIndex).LegType <> SolverLegObject.legtypeEnum.legtypeClosed Then x += 1
                Next y
                'exit if there are too many open legs at the destination junction
                If x > 2 Then Exit Do

                y = 0

                For x = 1 To JctObj(OtherJctIndex).NumLegsAtJct
                    LegIndex = JctObj(OtherJctIndex).LegsAtJct(x)

                    'check first junction of leg
                    If SolverLegObj(LegIndex).LegType < 8 Then
                        If SolverLegObj(LegIndex).FirstJctIndex = OtherJctIndex Then
                            ' Skips the leg that leads back to the junction just left, so the walk
                            ' never reverses along its own path.
                            If SolverLegObj(LegIndex).LastJctIndex <> JctIndex Then
                                JctIndex = OtherJctIndex
                                OtherJctIndex = SolverLegObj(LegIndex).LastJctIndex
                                y = LegIndex   'new index found to replace original index
                                Exit For
                            End If
                            'check second junction of leg
                        ElseIf SolverLegObj(LegIndex).LastJctIndex = OtherJctIndex Then
                            If SolverLegObj(LegIndex).FirstJctIndex <> JctIndex Then
                                JctIndex = OtherJctIndex
                                OtherJctIndex = SolverLegObj(LegIndex).FirstJctIndex
                                y = LegIndex     'new index found to replace original index
                                Exit For
                            End If
                        End If
                    End If
                Next x
                ' A y of 0 means no leg continues the path, which ends the loop with OtherJctIndex
                ' as the end junction.
                If y > 0 Then LegIndex = y

            Loop While y <> 0

            ' Results are stored by the same position y1 as ToppingJctIndex, so the three arrays
            ' stay parallel.
            SetToppingJctIndex(y1) = OtherJctIndex     'Save the topping junction that was needed to be set the changes will be made after flow balance
            SetToppingPres(y1) = RevisedPressure        'Save the pressure it should be set at in the junction pressure buildup step
            JctObj(OtherJctIndex).OutputPressureStag = RevisedPressure


        Next y1

        ' The Boolean result is held in the Integer x as -1 or 0. Not -1 gives 0 and Not 0 gives
        ' -1, so the test still reads as Not of the Boolean.
        x = ChkHeatFlow()
        If Not x Then
            ChkConfig = False
            ErrFlag = -1
        End If

        x = ChkFluidSolids()
        If Not x Then
            ChkConfig = False
            ErrFlag = -1
        End If

    End Function
    Private Function ChkHeatFlow() As Boolean
        Dim TankIndex As Integer
        Dim CntrlStr As String

        ChkHeatFlow = True

        'an initial check is done to see if the Event log iteration summary heat data should be skipped
        If IsHeatTransferModeled() = False Then Exit Function

        'Check for a one tank solution with no compensating tank and applied heat
        If NumToppingJcts = 0 Then
            ' With no topping junctions, more than one tank or pressure-known junction passes the
            ' check without any warning.
            If NumberOfComponentTypes(2) + NumberOfComponentTypes(4) > 1 Then
                ChkHeatFlow = True
                Exit Function
            End If
            'Then only one tank and no compensating junction exists
            If NumberOfComponentTypes(2) = 1 Then
                TankIndex = JctTank(1).JctIndex
            ElseIf NumberOfComponentTypes(4) = 1 Then
                TankIndex = JctPressureKnown(1).JctIndex
            End If
            ' TankIndex stays 0 when neither single type exists, and the check then passes.
            If TankIndex = 0 Then
                ChkHeatFlow = True
                Exit Function
            ElseIf JctObj(TankIndex).SpecificJunctionType.BalanceEnergy = False Then
                ChkHeatFlow = True
                Exit Function
            End If
        Else
            'qualify that all toppping junctions have their energy balanced
            For x = 1 To NumToppingJcts
                TankIndex = ToppingJctIndex(x)
                If JctObj(TankIndex).JctType = 2 Then
                    If JctObj(TankIndex).JTank.BalanceEnergy = 0 Then
                        ChkHeatFlow = True
                        Exit Function
                    End If
                ElseIf JctObj(TankIndex).JctType = 4 Then
                    If JctObj(TankIndex).JPresKnown.BalanceEnergy = 0 Then
                        ChkHeatFlow = True
                        Exit Function
                    End If
                End If
            Next x
        End If

        Dim TotalConvectionPipes As Integer = 0
        Dim TotalConvectiveHeatExchangers As Integer = 0
        Dim TotalHeatFluxHeatExchangers As Integer = 0
        Dim TotalHeatFluxPipes As Integer = 0

        'check if this model is a closed loop model
        For y1 = 1 To MaxPipeIndex
            Select Case PipeObj(y1).HeatTransferModel
                Case HT.Convection, HT.Convection_HeatFlux, HT.Convection_HeatTrace, HT.BuriedPipe
                    ' True stored in an Integer becomes -1, which is why the final test compares
                    ' these counters with -1 and 0.
                    TotalConvectionPipes = True
                Case HT.HeatFlux, HT.FixedHeatRate
                    TotalHeatFluxPipes = True
            End Select
        Next y1

        'determine if there are heat exchangers and if so if all of them have their specified heat flow model at convective mode
        For x = 1 To NumberOfComponentTypes(15)
            ' Exchangers with this condition are left out of both the applied-heat and the
            ' convective counts.
            If JctHeatExch(x).SpecialConditionSolver = 2 Then Continue For 'this one is modeled as a constant heat flow heat exchanger so we will ignore this type of heat exchanger.
            ' HexType 0 is counted as applied heat; any other value is counted as convective.
            If JctHeatExch(x).JHeatExch.HexType = 0 Then
                TotalHeatFluxHeatExchangers = True
            Else
                TotalConvectiveHeatExchangers = True
            End If
        Next x


        ' Fails only when applied heat exists and there is no convective pipe or heat exchanger at
        ' all. One convective element anywhere is enough to pass.
        If (TotalHeatFluxHeatExchangers = -1 Or TotalHeatFluxPipes = -1) And (TotalConvectiveHeatExchangers = 0 And TotalConvectionPipes = 0) Then
            CntrlStr = "Applied heat rates exist for pipe or heat exchangers in the model,"
            CntrlStr += " however, no compensating convective pipes or heat exchangers exist."
            CntrlStr += " In a closed loop model this will cause an unstable system that cannot be solved."
            CntrlStr += " Please modify your model accordingly."

            ShowMessage(CntrlStr, MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing)
            ChkHeatFlow = False

        End If
    End Function


End Module
