' Builds the solver's starting state before iteration: junction pressures, junction temperatures,
' leg flows and per-leg pump pressure rises, plus small tests that classify pump junctions and a
' junction-averaged head-to-pressure factor. InitialGuess works in stages. It fixes pressures at
' junctions whose pressure is set by a boundary and averages their total heads into one reference
' head. It spreads that head over the remaining leg junctions, spans guessed temperatures between
' the coldest and hottest boundaries, and seeds leg flows from pipe data. Pump and jet pump
' pressure rises are then summed per leg at those flows, and with heat transfer the pipe
' temperatures, properties and leg hydrostatic pressures are refreshed. All results are written
' into the shared JctObj, PipeObj and SolverLegObj arrays.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraCharts
Imports System.Drawing
Imports DevExpress.Utils.Win
Imports EGIS.ShapeFileLib
Partial Module SolveMod


	''' <summary>
	''' The stages run in a fixed order. Boundary pressures come first because the reference head
	''' Pref is built from them, unknown pressures are derived from Pref, and pump pressure rises
	''' are evaluated at the leg flows seeded just before them. The locals i and j start at zero by
	''' VB default and count the junctions whose heads or temperatures are gathered.
	''' </summary>
	Private Sub InitialGuess(Optional ByRef ShowFormIterateMessages As Boolean = False)
		'pgm purpose: to set the initial guess of the solution variables

		Dim i, j As Integer
		Dim k As Integer
		Dim temp As Single
		Dim hsum As Single
		Dim HeadSum As Single 'sum of reference heads
		Dim Pref As Single 'average reference head
		Dim xx As Double
		Dim JctTemp As Double
		Dim MinTemp, MaxTemp, DeltaT As Double 'used to set minmax junction temperatures
        Dim pAmb As Single, Valv As Valve
        Dim JctIdx As Integer, PipeIdx As Integer
        Dim LegIdx As Integer
        Dim LegPipeIndex As Integer
        Dim iNum As Integer
        Dim SL As SolverLegObject
        Dim p As Pipe_Cls
        Dim sErr As String
        Dim TEMPO As Orifice
        Dim TEMPORV As ReliefValve
        Dim TEMPC As ControlValve
        Dim TEMPCp2 As ControlValve
        Dim TEMPP As Pump
        Dim TEMPPp2 As Pump
        Dim TEMPS As Spray


		'RESET THE SOLUTION ITERATION COUNTERS
        TotalTHIterations = 0
        TotalFlowIterations = 0
        TotalPIterations = 0
		TotalOptimizationCalls = 0

		HistoryNumber = 0

		' With ErrorTrap off, runtime errors are not routed to ErrorHandler below and propagate to
		' the caller instead.
		If ErrorTrap Then
			On Error GoTo ErrorHandler
		End If

		If ShowFormIterateMessages Then
			Dim Msg As String = "Initializing model..."
			Solver3.AddMessageToIterateForm(Msg)
			'changed textbox to listbox
			FORMSolutionProgress.LST_Message.TopIndex = FORMSolutionProgress.LST_Message.Items.Count() - 1
			Application.DoEvents()
		End If

		' SetNEQNS runs first because NEQNS is compared with MaxJctIndex before Pref is formed.
		SetNEQNS()
		CalcLegHydroPress()
		HeadSum = 0
		'DETERMINE ELEVATION COMPONENTS OF KNOWN PRESSURE JUNCTIONS TO OBTAIN
		'INITIAL GUESS FOR OTHER PRESSURES (reference elevation is the average of the
		'known pressures)
		For JctIdx = 1 To MaxJctIndex
			Select Case JctObj(JctIdx).JctType
				Case CompType.Tank
					'determine contribution from tank levels
					'Exclude tanks with set flow systems from this calc (like Tank-Sink)
					With JctObj(JctIdx).JTank
						' Only pressure-referenced tanks whose system curve is not a fixed flow
						' add head; the initial liquid surface elevation takes the place of the
						' junction elevation, and pAmb is taken at that surface.
						If (.IsReferencePressure And Not JctObj(JctIdx).SystemCurveIsFixedFlow) Then
							JctObj(JctIdx).OutputPressureStag = .SurfacePressureSolver
							PipeIdx = JctObj(JctIdx).PipeIndex(1)
							pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), 0)
							HeadSum = HeadSum + JctObj(JctIdx).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G))
						End If
					End With

					' i counts every pressure-referenced tank, whether or not its head was added
					' just above.
					If JctObj(JctIdx).JTank.IsReferencePressure Then i = i + 1
				Case CompType.Weir
					'determine contribution from weir level--weirs are constantly pressure referenced
					'Exclude weir set flow systems from this calc (like weir-sink)
					With JctObj(JctIdx).JWeir
						' Weirs use the upstream liquid elevation as their height, and i counts
						' every weir whether or not its head was added.
						If (Not JctObj(JctIdx).SystemCurveIsFixedFlow) Then
							JctObj(JctIdx).OutputPressureStag = .SurfacePressureSolver
							PipeIdx = JctObj(JctIdx).PipeIndex(1)
							pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JWeir.LiquidUpElevationFt, 0)
							HeadSum = HeadSum + JctObj(JctIdx).JWeir.LiquidUpElevationFt + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G))
						End If
					End With

					i = i + 1

				Case CompType.PressureKnown
					'SET JUNCTION PRESSURE=KNOWN JUNCTION PRESSURE
					'determine contribution from known junction pressure
					JctObj(JctIdx).OutputPressureStag = JctObj(JctIdx).JPresKnown.PressureSolver
					PipeIdx = JctObj(JctIdx).PipeIndex(1)
					pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
					HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
					i = i + 1


				' A valve, orifice or relief valve fixes the pressure only when Is_Exit_Type holds
				' for its junction. Its back pressure is either a head, converted to feet and
				' measured above the junction elevation, or a pressure converted directly by
				' ConvertPressure.
				Case CompType.Valv
					'We know the outlet pressure if there is a valve AND the downstream junction is an exit junction type
					If Not Is_Exit_Type(JctIdx) Then
                        'this valve is not immediately upstream of an end-point exit
					Else
						pAmb = JctObj(JctIdx).OutputPressureStag - _
								  GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        Valv = JctObj(JctIdx).JValve
                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)

                        ' For a head entry, the head above the junction is turned into pressure
                        ' and offset by ambient. Example: a back pressure of 50 feet at elevation
                        ' 10 gives HToP × 40 + pAmb.
                        If (Valv.BackPressureType = PressureEqnTypeEnum.Head) Then
                            JctObj(JctIdx).OutputPressureStag = _
                                HToP(PipeIdx, G, True, False) * _
                                (Convert_To_Feet(Valv.BackPressureUnits) * Valv.BackPressure - JctObj(JctIdx).JctElevation(1)) + pAmb
                        Else
                            JctObj(JctIdx).OutputPressureStag = _
                                ConvertPressure(Valv.BackPressure, Valv.BackPressureUnits, "", -1)
                        End If
                        HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                        Valv = Nothing
                        i = i + 1
                    End If


				Case CompType.Orif
                    'The exit junction pressure is the area-averaged back pressure
					If Not Is_Exit_Type(JctIdx) Then
                        'this orifice is not immediately upstream of an end-point exit
					Else
                        TEMPO = JctObj(JctIdx).JOrifice
                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        If (TEMPO.BackPressureType = PressureEqnTypeEnum.Head) Then
                            JctObj(JctIdx).OutputPressureStag = HToP(PipeIdx, G, True, False) * _
                                (Convert_To_Feet(TEMPO.BackPressureUnits) * TEMPO.BackPressure - JctObj(JctIdx).JctElevation(1)) + pAmb
                        Else
                            JctObj(JctIdx).OutputPressureStag = ConvertPressure(TEMPO.BackPressure, TEMPO.BackPressureUnits, "", -1)
                        End If
                        HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                        TEMPO = Nothing
                        i = i + 1
                    End If

				Case CompType.RelV
					If Not Is_Exit_Type(JctIdx) Then
                        'this ReliefValve is not immediately upstream of an end-point exit
					Else
                        TEMPORV = JctObj(JctIdx).JReliefValve
                        'Initial guess at RV pressure assumes discharge pressure
                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        ' Only constant and variable back-pressure relief valves set a pressure
                        ' and count toward i; other relief valve types leave the junction
                        ' untouched.
                        If ReliefValveType(JctIdx) = ReliefValveTypes.ConstantBackPressure Or _
                            ReliefValveType(JctIdx) = ReliefValveTypes.VariableBackPressure Then
                            Select Case TEMPORV.CrackPressureType
                                Case PressureEqnTypeEnum.Head
                                    JctObj(JctIdx).OutputPressureStag = HToP(PipeIdx, G, True, False) * _
                                        (Convert_To_Feet(TEMPORV.BackPressureUnits) * TEMPORV.BackPressure - JctObj(JctIdx).JctElevation(1)) + pAmb
                                Case PressureEqnTypeEnum.Pressure
                                    JctObj(JctIdx).OutputPressureStag = ConvertPressure(TEMPORV.BackPressure, TEMPORV.BackPressureUnits, "", -1)
								End Select
							HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                            i = i + 1
                        End If
                        TEMPORV = Nothing
                    End If

				Case CompType.CtlV
                    ' PRV and PSV control valves fix the junction at PressureControlSolver and
                    ' copy that value into PrSet; flow control valves fix nothing and are not
                    ' counted.
                    If JctIsPRV(JctIdx) Then
                        TEMPC = JctObj(JctIdx).JControlValve

                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        JctObj(JctIdx).OutputPressureStag = TEMPC.PressureControlSolver
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                        TEMPC.PrSet = JctObj(JctIdx).OutputPressureStag
                        TEMPC = Nothing
                        i = i + 1
                    ElseIf JctIsPSV(JctIdx) Then
                        TEMPCp2 = JctObj(JctIdx).JControlValve
                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        JctObj(JctIdx).OutputPressureStag = TEMPCp2.PressureControlSolver
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                        TEMPCp2.PrSet = JctObj(JctIdx).OutputPressureStag
                        TEMPCp2 = Nothing
                        i = i + 1
                    ElseIf JctIsFCV(JctIdx) Then
                        'flow control valves give no reference pressure
                    End If

				Case CompType.Pump

                    ' A pump fixes a pressure only when its discharge or suction control is active
                    ' (see the helper functions below) or when it is submerged; any other pump
                    ' adds nothing here.
                    If JctIsControlDischargePressurePump(JctIdx) Then
                        JctObj(JctIdx).OutputPressureStag = JctObj(JctIdx).JPump.PumpControlPressure(0)
                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                        i = i + 1
                    ElseIf JctIsControlSuctionPressurePump(JctIdx) Then
                        TEMPP = JctObj(JctIdx).JPump

                        JctObj(JctIdx).OutputPressureStag = TEMPP.PumpControlPressure(0)
                        i = i + 1
                        TEMPP = Nothing
                    ElseIf IsSubmergedPump(JctIdx) Then

                        TEMPPp2 = JctObj(JctIdx).JPump

                        PipeIdx = JctObj(JctIdx).PipeIndex(1)
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        ' A submerged pump's surface pressure can be a head above the junction, or
                        ' surface conditions plus the liquid weight over the pump depth, or a
                        ' plain pressure. Example: a surface pressure of 14.7 and a depth of 10
                        ' feet give 14.7 + HToP × 10.
                        If JctObj(JctIdx).JPump.SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head Then
                            JctObj(JctIdx).OutputPressureStag = _
                                     HToP(PipeIdx, G, True, False) * _
                                    (Convert_To_Feet(TEMPPp2.SubmergedPumpPressureUnits) * TEMPPp2.SubmergedPumpPressure - JctObj(JctIdx).JctElevation(1)) + pAmb
						ElseIf JctObj(JctIdx).JPump.SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
							JctObj(JctIdx).OutputPressureStag = _
                                ConvertPressure(TEMPPp2.SubmergedPumpPressure, TEMPPp2.SubmergedPumpPressureUnits, "", -1) + _
                                HToP(PipeIdx, G, True, False) * _
                                 (Convert_To_Feet(TEMPPp2.SubmergedPumpDepthUnits) * TEMPPp2.SubmergedPumpDepth)
                        Else
                            JctObj(JctIdx).OutputPressureStag = ConvertPressure(TEMPPp2.SubmergedPumpPressure, TEMPPp2.SubmergedPumpPressureUnits, "", -1)
                        End If
                        HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))
                        i = i + 1
                        TEMPPp2 = Nothing
                    End If
                ' A spray junction always fixes its exit pressure, in head or pressure form,
                ' converted as for the valves.
                Case CompType.Spray
                    TEMPS = JctObj(JctIdx).JSpray
                    PipeIdx = JctObj(JctIdx).PipeIndex(1)
                    pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                    If (TEMPS.ExitPressureType = PressureEqnTypeEnum.Head) Then
                        JctObj(JctIdx).OutputPressureStag = HToP(PipeIdx, G, True, False) * (Convert_To_Feet(TEMPS.ExitPressureUnits) * TEMPS.ExitPressure - JctObj(JctIdx).JctElevation(1)) + pAmb
                    Else
                        JctObj(JctIdx).OutputPressureStag = ConvertPressure(TEMPS.ExitPressure, TEMPS.ExitPressureUnits, "", -1)
                    End If
                    HeadSum = HeadSum + ((JctObj(JctIdx).OutputPressureStag - pAmb) * PToH(PipeIdx, G) + JctObj(JctIdx).JctElevation(1))

                    i = i + 1
                    TEMPS = Nothing
            End Select

            ' Stagnant and dead-end junctions get zero junction flow whatever their type.
            If JctObj(JctIdx).ModelStatus = ModelStatusEnum.Stagnant Then
                JctObj(JctIdx).FlowJct = 0
            ElseIf JctObj(JctIdx).ModelStatus = ModelStatusEnum.DeadEndClosure Or JctObj(JctIdx).ModelStatus = ModelStatusEnum.DeadEnd Then
                JctObj(JctIdx).FlowJct = 0
            End If

        Next JctIdx

		' k flips sign for each junction guessed below, so neighbouring guesses lie alternately
		' below and above Pref.
		k = 1
		'assign guesses for the other junction pressures
        If MaxJctIndex > NEQNS Then
            ' Pref is the mean total head of the boundary contributions counted in i. It is formed
            ' only when there are more junctions than equations.
            Pref = HeadSum / i
        Else
            ' This jump skips every later stage; the handler records GENERAL_ERROR and reports it.
            GoTo ErrorHandler
        End If
		' Junctions with no leg (LegsAtJctSigned(1) = 0) are left without a guessed pressure.
		For JctIdx = 1 To MaxJctIndex
            'only junctions in a flow leg get initial pressures
            If JctObj(JctIdx).LegsAtJctSigned(1) <> 0 Then
                ' Known-pressure and set-topping junctions keep the values fixed above, and a
                ' spray junction is guessed only when it owns an equation number.
                If Not IsKnownPressure(JctIdx) And Not IsSetToppingJct(JctIdx) _
                        And (JctObj(JctIdx).JctType <> CompType.Spray Or JctObj(JctIdx).JctEqnNumber > 0) Then
                    If Not UnitsExist(JctObj(JctIdx).InitialPressureUnits) Then
                        'alternate the sign so sequential junctions get slightly different guesses
                        k = -1 * k
                        ' Example: with Pref 100, the first qualifying junction at index 1 gets k
                        ' = -1 and 99.9, and the next at index 2 gets k = +1 and 100.2.
                        xx = Pref * (1.0# + k * 0.001 * JctIdx)
                        ' Keeps the head away from zero. Example: Pref 0 gives xx = 0, so junction
                        ' 7 gets 0.7 instead.
                        If Abs(xx) < 0.01 Then xx = JctIdx * 0.1
                        pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                        ' The guessed total head minus the junction elevation is converted to
                        ' pressure and offset by the ambient pressure at that elevation.
                        JctObj(JctIdx).OutputPressureStag = _
                            HToP(JctObj(JctIdx).PipeIndex(1), G, True, False) * (xx - JctObj(JctIdx).JctElevation(1)) + pAmb
                    Else
                        ' Under pressureEntered, the entered value is scaled by Convert_To_Feet
                        ' and treated as a head above the elevation; otherwise it is converted as
                        ' a pressure.
                        If JctObj(JctIdx).InitialPressureType = QLEnteredInTermsOfEnum.pressureEntered Then
                            xx = Convert_To_Feet(JctObj(JctIdx).InitialPressureUnits) * JctObj(JctIdx).InitialPressure
                            pAmb = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIdx).JctElevation(1), 0)
                            JctObj(JctIdx).OutputPressureStag = _
                                HToP(JctObj(JctIdx).PipeIndex(1), G, True, False) * (xx - JctObj(JctIdx).JctElevation(1)) + pAmb
                        Else
                            JctObj(JctIdx).OutputPressureStag = _
                                ConvertPressure(JctObj(JctIdx).InitialPressure, JctObj(JctIdx).InitialPressureUnits, "", -1)
                        End If
                    End If
                End If
            End If
        Next JctIdx

		' For a Chempak fluid or a pseudo-component gas, XferSolutionVars and
		' ResetControlledDischargePressureJcts run here, after the pressure guesses exist and
		' before temperatures are set.
		If (ChempakFluidIndex() > 0) Or (CType(ComponentData.SystemData.ProjectFluid(1).FluidType, FluidTypes) = FluidTypes.PseudoComponentGas) Then
			XferSolutionVars(0, True, True, False, 0.0#)
			ResetControlledDischargePressureJcts()
		End If
		'INITIAL GUESS FOR THE JUNCTION TEMPERATURES SPANS THE RANGE OF THE KNOWN
		'BOUNDARY TEMPERATURES
		If IsHeatTransferModeled() Then
			' Sentinels chosen so that the first boundary temperature found replaces both limits.
			MaxTemp = -99999.0#
			MinTemp = 99999.0#

			For JctIdx = 1 To MaxJctIndex
				Select Case JctObj(JctIdx).JctType
					Case CompType.Tank
						JctTemp = JctObj(JctIdx).JTank.TemperatureSolver
						If MaxTemp < JctTemp Then MaxTemp = JctTemp
						If MinTemp > JctTemp Then MinTemp = JctTemp
						j = j + 1

					Case CompType.PressureKnown
						JctTemp = ConvertTemperature(JctObj(JctIdx).JPresKnown.Temperature, JctObj(JctIdx).JPresKnown.TemperatureUnits, "")
						If MaxTemp < JctTemp Then MaxTemp = JctTemp
						If MinTemp > JctTemp Then MinTemp = JctTemp
						j = j + 1

					Case CompType.Branch
						' Branches count only with positive boundary flow, and set-flow junctions
						' only with positive FlowJct.
						If JctObj(JctIdx).JBranch.BoundaryFlow > 0 Then
							JctTemp = ConvertTemperature(JctObj(JctIdx).JBranch.BoundaryTemperature, JctObj(JctIdx).JBranch.BoundaryTemperatureUnits, "")
							If MaxTemp < JctTemp Then MaxTemp = JctTemp
							If MinTemp > JctTemp Then MinTemp = JctTemp

							j = j + 1
						End If

					Case CompType.SetFlow
						If JctObj(JctIdx).FlowJct > 0 Then 'if model has set flow condition
							JctTemp = ConvertTemperature(JctObj(JctIdx).JFlowKnown.Temperature, JctObj(JctIdx).JFlowKnown.TemperatureUnits, "")
							If MaxTemp < JctTemp Then MaxTemp = JctTemp
							If MinTemp > JctTemp Then MinTemp = JctTemp
							j = j + 1
						End If
				End Select
			Next JctIdx

			k = 1
			' When no boundary temperature was found, j stays 0 and the unknown junction
			' temperatures are left as they were.
			If j > 0 Then
				' Example: Min 60, Max 160 and 10 junctions give DeltaT 10, so junction 3 gets 90
				' and junction 10 gets 160; the span starts one step above MinTemp.
				DeltaT = (MaxTemp - MinTemp) / MaxJctIndex

				For JctIdx = 1 To MaxJctIndex
                    If Not IsKnownTemperature(JctIdx) Then
                        If Not UnitsExist(JctObj(JctIdx).InitialTemperatureUnits) Then
                            JctTemp = MinTemp + JctIdx * DeltaT
                            ' Guards against a temperature of about zero in the same way as the
                            ' pressure guess above.
                            If Abs(JctTemp) < 0.01 Then JctTemp = JctIdx * 0.1
                            JctObj(JctIdx).OutputTemperatureStag = JctTemp
                        Else
                            JctObj(JctIdx).OutputTemperatureStag = ConvertTemperature(JctObj(JctIdx).InitialTemperature, JctObj(JctIdx).InitialTemperatureUnits, "")
                        End If
                        ' Every unknown temperature, guessed or entered, is passed through
                        ' TemperatureLimit.
                        JctObj(JctIdx).OutputTemperatureStag = TemperatureLimit((JctObj(JctIdx).OutputTemperatureStag))
                    End If
                Next JctIdx
            End If
        End If

        'INITIAL GUESSES FOR THE LEG FLOWS
        For LegIdx = 1 To NumSolverLegObjs
            SL = SolverLegObj(LegIdx)
            ' Set legs take the known flow found in the leg, summed legs keep their current flow,
            ' and closed and topping legs start at zero. Every other leg gets one flow guessed
            ' from its pipes.
            If SL.LegType = SolverLegObject.legtypeEnum.legtypeSet Then
                SL.FlowLeg = FindKnownFlowInLeg(LegIdx)
            ElseIf SL.LegType = SolverLegObject.legtypeEnum.legtypeSummed Then
                'do nothing
            ElseIf SL.LegType = SolverLegObject.legtypeEnum.legtypeClosed Then
                SL.FlowLeg = 0#
            ElseIf SL.LegType = SolverLegObject.legtypeEnum.legtypeTopping Then
                SL.FlowLeg = 0#
            Else
                'each leg has a single initial flow value
                hsum = 0.0#
                ' hsum keeps the entered flow of largest magnitude over the leg's pipes, with its
                ' sign. Each entry is converted to mass flow: volumetric times rho, mass converted
                ' to lbm/s, or velocity times rho and the reduced area.
                iNum = SL.NumPipes
                For LegPipeIndex = 1 To iNum
                    PipeIdx = SL.PipeIndex(LegPipeIndex)
                    p = PipeObj(PipeIdx)
                    'calculate "trivial flow" based on initial data

                    If UnitsExist(p.InitialFlowUnits) Then
                        If p.InitialFlowType = InitialFlowTypeEnum.volumetric Then
                            temp = p.rho * Convert_To_CFS(p.InitialFlowUnits) * p.InitialFlow
                            If Abs(temp) > hsum Then hsum = temp
                        ElseIf p.InitialFlowType = InitialFlowTypeEnum.mass Then
                            temp = Convert_To_lbm_s(p.InitialFlowUnits, -1) * p.InitialFlow
                            If Abs(temp) > hsum Then hsum = temp
                        ElseIf p.InitialFlowType = InitialFlowTypeEnum.velocity Then
                            temp = p.rho * Convert_to_FPS(p.InitialFlowUnits) * p.InitialFlow * p.Area(diaChangeEnum.diaSolverReduced)
                            If Abs(temp) > hsum Then hsum = temp
                        End If
                    ElseIf SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ' With no entered flow, settling slurry mode uses a positive
                        ' SSLVsmEstimate multiplied by VsmMultiplier, rho and the reduced area.
                        temp = SSLVsmEstimate(PipeIdx)
                        If temp > 0.0# Then
                            temp = temp * ComponentData.SolutionData.VsmMultiplier * p.rho * p.Area(diaChangeEnum.diaSolverReduced)
                            If temp > hsum Then hsum = temp
                        End If
                    End If
                    p = Nothing
                Next LegPipeIndex

                ' Fallback example: first pipe rho 62.4 and area 0.1 give 5 × 62.4 × 0.1 = 31.2,
                ' doubled to 62.4 in settling slurry mode.
                If hsum <> 0.0# Then
                    SL.FlowLeg = hsum
                Else    'assume leg is filled at 5 fps if no other info is available
                    PipeIdx = SL.PipeIndex(1)
                    SL.FlowLeg = 5.0! * PipeObj(PipeIdx).rho * PipeObj(PipeIdx).Area(diaChangeEnum.diaSolverReduced)
                    If (SlurryMode() = slurrymodeEnum.slurrymodeSettling) Then
                        SL.FlowLeg = 2 * SL.FlowLeg
                    End If
                End If

            End If
            SL = Nothing
        Next LegIdx

        ' Dependent flows are updated only when control valves or controlled pumps exist, and only
        ' after every leg flow is seeded.
        If (ComponentData.NumberOfComponentTypes(CompType.CtlV) > 0) _
                Or ControlledPumpsExist() Then
            UpdateDependentFlows()
        End If

        ' Static pressure junctions are computed after the flows, since the flow guesses are
        ' already in place.
        UpdateStaticPressureJcts(True)  'calculates pressures at static pressure junctions

		' PumpDPArray and JetPumpDPArray below are built by adding to the value already present,
		' so several pumps in one leg sum; ZeroPumpDPInLegs is called first for all legs.
		ZeroPumpDPInLegs(-1)
        If (ComponentData.NumberOfComponentTypes(CompType.Pump) + ComponentData.NumberOfComponentTypes(CompType.JetPump)) > 0 Then
            For JctIdx = 1 To MaxJctIndex
                Select Case JctObj(JctIdx).JctType
                    Case CompType.Pump
                        ' Only pumps whose control state is at or below CtrlTripped and that are
                        ' not flow-set pumps add a pressure rise. A pump in the turbine category
                        ' uses PumpAsTurbineDP at the leg flow.
                        If PumpCtrlState(JctIdx) <= ControlStatusEs.CtrlTripped And Not JctIsFlowPump(JctIdx) Then
                            If JctObj(JctIdx).JPump.PumpCategory = PumpCategoryEnum.Turbine Then
                                LegIdx = JctObj(JctIdx).JctInWhichLeg
                                If LegIdx > 0 Then
                                    SolverLegObj(LegIdx).PumpDPArray = PumpAsTurbineDP(JctIdx, SolverLegObj(LegIdx).FlowLeg, -1, False) + SolverLegObj(LegIdx).PumpDPArray
                                End If
                            Else
                                'limit the initial leg flow to the pump's maximum flow
                                hsum = MaxPumpMDot(JctIdx)
                                LegIdx = JctObj(JctIdx).JctInWhichLeg

                                If LegIdx > 0 Then
                                    With SolverLegObj(LegIdx)
                                        ' Example: MaxPumpMDot 40 and leg flow 60 cut the flow to
                                        ' 20. There is no cut when the maximum is zero or when the
                                        ' leg type is closed or beyond.
                                        If .FlowLeg > hsum And hsum > 0.0# And .LegType < SolverLegObject.legtypeEnum.legtypeClosed Then
                                            .FlowLeg = hsum / 2
                                        End If
                                        .PumpDPArray = PumpDP(JctIdx, .FlowLeg, False, False, -1, False, False, -1) + .PumpDPArray
                                    End With
                                End If

                            End If
                        End If
                    Case CompType.JetPump
                        ' A jet pump's pressure rise goes to the leg holding the pipe at its
                        ' second pipe position.
                        PipeIdx = JctObj(JctIdx).PipeIndex(2)
                        LegIdx = PipeObj(PipeIdx).PipeInWhichLeg
                        SolverLegObj(LegIdx).JetPumpDPArray = SolverLegObj(LegIdx).JetPumpDPArray + JetPumpDP(JctIdx)
                End Select
            Next JctIdx
        End If 'jet pumps

        If IsHeatTransferModeled() Then
            For PipeIdx = 1 To MaxPipeIndex
                ' Both ends of each pipe start at the limited temperature of its upstream
                ' junction.
                JctIdx = PipeObj(PipeIdx).UpstreamJctIndex
                PipeObj(PipeIdx).OutputTemperatureStag(1) = TemperatureLimit((JctObj(JctIdx).OutputTemperatureStag))
                PipeObj(PipeIdx).OutputTemperatureStag(2) = TemperatureLimit((JctObj(JctIdx).OutputTemperatureStag))
            Next PipeIdx
            ' Leg flows are copied to the pipes before properties and energy are computed. A fatal
            ' solver error sends the final messages and leaves before the spray update.
            TransferLegFlowToPipe(0)
            Call ChangeProperties()
            CalcPipeJctEnergy(True, False)
            If FatalSolverErrorExists() Then
                SendFinalMessages()
                Exit Sub
            End If

            ' Loss constants and leg hydrostatic pressures are recomputed because the properties
            ' were just refreshed for the new temperatures.
            ReCalcJctLossConstants()

            CalcLegHydroPress()
        End If  'heat transfer

		' Spray junctions are updated last on the normal path, after all pressures, flows and
		' temperatures are set.
		UpdateSprayJcts()
		Exit Sub
ErrorHandler:
		SolverError = SolverErrorEnum.GENERAL_ERROR
		' Err.Number 9 (VB subscript out of range) with numErrorTraps at most 1 is recorded
		' silently as SolverError 9; any other error is shown to the user in a message box.
		If Err.Number = 9 And numErrorTraps <= 1 Then
			SolverError = CType(Err.Number, SolverErrorEnum)
		Else
			sErr = "The following error occurred during initialization:" & vbNewLine & vbNewLine
			sErr = sErr & Space(6) & ErrorToString(Err.Number)
			ShowMessage(sErr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing)
		End If
	End Sub

	''' <summary>
	''' Averages HToP over every pipe attached to the junction, passing the same GPipe, OKZero and
	''' UsePartialPipe to each. Example: factors 0.43 and 0.45 on two pipes give 0.44.
	''' </summary>
	Friend Function HToPJctAvg(ByRef JctIndex As Integer, _
				ByVal GPipe As Single, _
				Optional ByRef OKZero As Boolean = True, _
				Optional ByRef UsePartialPipe As Boolean = False) As Single
		Dim sum As Single
		Dim nJctPipes, i As Integer
		Dim PipeIdx As Integer

		sum = 0.0#
		With JctObj(JctIndex)
			nJctPipes = .NumberOfPipes
			For i = 1 To nJctPipes
				PipeIdx = .PipeIndex(i)
				sum = sum + HToP(PipeIdx, GPipe, OKZero, UsePartialPipe)
			Next i
			HToPJctAvg = sum / .NumberOfPipes
		End With
	End Function

	''' <summary>
	''' True only for a pump junction flagged for discharge pressure control whose PumpCtrlState is
	''' not below CtrlActive. InitialGuess then treats the pump's control pressure as a boundary.
	''' </summary>
	Friend Function JctIsControlDischargePressurePump(ByRef JctIndex As Integer) As Boolean
		JctIsControlDischargePressurePump = False
		If JctObj(JctIndex).JctType = CompType.Pump Then
			If JctObj(JctIndex).JPump.IsControlDischargePressurePump Then
				If Not PumpCtrlState(JctIndex) < ControlStatusEs.CtrlActive Then
					JctIsControlDischargePressurePump = True
				End If
			End If
		End If

	End Function

	''' <summary>
	''' The same test as the discharge check, for suction pressure control; an inactive control
	''' state returns False.
	''' </summary>
	Friend Function JctIsControlSuctionPressurePump(ByRef JctIndex As Integer) As Boolean
		JctIsControlSuctionPressurePump = False
		If JctObj(JctIndex).JctType = CompType.Pump Then
			If JctObj(JctIndex).JPump.IsControlSuctionPressurePump Then
				If Not PumpCtrlState(JctIndex) < ControlStatusEs.CtrlActive Then
					JctIsControlSuctionPressurePump = True
				End If
			End If
		End If

	End Function

	''' <summary>
	''' True when the junction is a pump whose SubmergedPump is anything but NotSubmerged. With
	''' ErrorTrap on, an error jumps to the label at the end and returns the value already set,
	''' which is False unless the test completed.
	''' </summary>
	Private Function IsSubmergedPump(ByRef JctIndex As Integer) As Boolean
		If ErrorTrap Then
			On Error GoTo ErrorHandler
		End If
		IsSubmergedPump = False
		With JctObj(JctIndex)
			If .JctType = CompType.Pump Then
                IsSubmergedPump = (.JPump.SubmergedPump <> PumpTypeEnum.NotSubmerged)

            End If
        End With

ErrorHandler:
    End Function
End Module
