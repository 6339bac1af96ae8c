' Prepares every junction for the flow solver before a solve. It walks junction indices 1 to
' MaxJctIndex and converts each junction type's user inputs into solver units. Along the way it
' seeds JctObj(index).FlowJct with an initial flow, and fills pressure setpoints, P_Exit,
' JctConstant(index, 0), Temperature_InFlowPipe and the output temperature fields. It also raises
' the module-level SpecialJctsInModel flag for control valves, one-way special conditions, relief
' valves, and pumps with an integral check valve, a submerged category or pressure control. Loss
' data is reset before the loop, and a final step per junction zeroes the seeded flow for inactive
' or check-status junctions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Runtime.InteropServices
Imports System.IO.Compression

Partial Module SolveMod
	
	''' <summary>
	''' InitializeOK decides whether control valve override state and the pump IsPumpControlling
	''' flag are reset. SetPressureTemperature gates copying fixed boundary temperatures into tanks,
	''' known-pressure, valve, orifice and spray junctions. All three are ByRef but are only read
	''' here.
	''' </summary>
	Private Sub SetJctSpecificData(Optional ByRef InitializeOK As Boolean = True, Optional ByRef ResetConcentration As Boolean = False, Optional ByRef SetPressureTemperature As Boolean = True)
		
		'----------------------------------------------------------------------------------------------------
		'	Description:  For each junction in the system, converts variables to form
		'		required for final equation solver routine, and sets JctConstant array.
		'----------------------------------------------------------------------------------------------------
		
		Dim TempInt As Integer
		' PAmbientTmp holds the ambient pressure at the junction's first elevation, and
		' PAmbient2Tmp holds it at a remote pipe's elevation. Both are added when a gauge or head
		' input is turned into an absolute pressure.
		Dim PAmbientTmp, PRef As Single
		Dim index, TempIndex As Integer
		Dim AvgElev, PAmbient2Tmp As Single
		
		'-------------------------------------------------------------------------------------
		'  Initialize flag used to determine if a control valve is active in the model
		'  Originally used to determine if special pressure solution was necessary.
		'-------------------------------------------------------------------------------------
		SpecialJctsInModel = False
		' Runs once before the loop, so the loss data reset happens before any junction-specific
		' setup below.
		Call SetJctLossData(0, True, False) 'Initialize K values to zero
		For index = 1 To MaxJctIndex
			' Zeroed first so that junction types with no case body, such as choked flow, 3-way or
			' null junctions, start the solver at zero flow rather than at a value left from an
			' earlier call.
			JctObj(index).FlowJct = 0
			With JctObj(index)
				Select Case .JctType
					Case TJunctionType.cBranch
						With .JBranch
							JctObj(index).FlowJct = (.BoundaryFlowSolver) 'set initial value for solver
							' An inflow temperature is recorded only for a branch that actually
							' has nonzero boundary flow. The "" target unit converts to the
							' solver's temperature units before TemperatureLimit is applied.
							If IsHeatTransferModeled() And JctObj(index).FlowJct <> 0 Then
								Temperature_InFlowPipe(index) = ConvertTemperature(.BoundaryTemperature, .BoundaryTemperatureUnits, "")
								Temperature_InFlowPipe(index) = TemperatureLimit(Temperature_InFlowPipe(index))
							End If
						End With
						
					Case TJunctionType.cTank
						With .JTank
							' Tank density comes from PipeObj(1).rho when properties are not
							' variable or density is constant. Otherwise the user density is
							' converted to lbm/ft3, for example 62.4 with a lbm/ft3 unit and
							' factor 1 gives 62.4. A density with no units falls back to 1.
							If ComponentData.SystemData.VariableProperties = TVariableProperties.cNone Or _
							 ComponentData.SystemData.ConstantDensity = TConstantDensity.cConstant Then
								.TankDensity = PipeObj(1).rho
							ElseIf UnitsExist(.DensityUnits) Then 
								.TankDensity = .Density * Convert_To_lbm_ft3(.DensityUnits)
							Else
								.TankDensity = 1
							End If
							.UpdatePipeDepthData(False)
							If .UpdateDensityWithTemperature Then Call UpdateTankDensities(0, True) 'update tank density if user defined temperature changes with time
							If IsHeatTransferModeled() And SetPressureTemperature Then
								' Static temperature is set equal to the stagnation value after
								' the limit is applied.
								JctObj(index).OutputTemperatureStag = .TemperatureSolver
								JctObj(index).OutputTemperatureStag = TemperatureLimit(JctObj(index).OutputTemperatureStag)
								JctObj(index).OutputTemperatureStatic = JctObj(index).OutputTemperatureStag
							End If
						End With
						
					Case TJunctionType.cFlowKnown
						With .JFlowKnown
							' Without flow units the known-flow junction contributes no flow at
							' all.
							If UnitsExist(.FlowUnits) Then
								JctObj(index).FlowJct = (.FlowSolver) 'set initial value for solver
								Select Case .Position
									Case Position_Enum.cEntering
										If IsHeatTransferModeled() Then ' Only set inflow temperature when heat is being modeled
											Temperature_InFlowPipe(index) = TemperatureLimit(.TemperatureSolver)
											JctObj(index).OutputTemperatureStag = Temperature_InFlowPipe(index)
											JctObj(index).OutputTemperatureStatic = JctObj(index).OutputTemperatureStag
										End If
									' A leaving flow is negated, so 10 lbm/s leaving the system is
									' seeded as -10. Only entering flows set an inflow
									' temperature.
									Case Position_Enum.cLeaving
										JctObj(index).FlowJct = -(JctObj(index).FlowJct)
								End Select
							Else
								JctObj(index).FlowJct = 0
							End If
						End With
						
					Case TJunctionType.cPressureKnown
						With .JPresKnown
							If IsHeatTransferModeled() And SetPressureTemperature Then
								Temperature_InFlowPipe(index) = TemperatureLimit(.TemperatureSolver)
								JctObj(index).OutputTemperatureStag = Temperature_InFlowPipe(index)
								JctObj(index).OutputTemperatureStag = TemperatureLimit(JctObj(index).OutputTemperatureStag)
								JctObj(index).OutputTemperatureStatic = JctObj(index).OutputTemperatureStag
							End If
						End With
					Case TJunctionType.cChokedFlow

					Case TJunctionType.cFlowAndPressureKnown

					Case TJunctionType.cSteamLeak

					Case TJunctionType.cValve
						With .JValve
							' The back temperature is used only when Is_Exit_Type reports the
							' valve as an exit. Other valves keep whatever output temperature they
							' already had.
							If IsHeatTransferModeled() And Is_Exit_Type(index) And SetPressureTemperature Then
								JctObj(index).OutputTemperatureStag = ConvertTemperature(.BackTemperature, .BackTemperatureUnits, "")
								JctObj(index).OutputTemperatureStag = TemperatureLimit(JctObj(index).OutputTemperatureStag)
								JctObj(index).OutputTemperatureStatic = JctObj(index).OutputTemperatureStag
							End If
						End With
						
					Case TJunctionType.cControlValve
						With .JControlValve
							
							' Any control valve, whatever its ValveType, sets the flag.
							SpecialJctsInModel = True
							' Without InitializeOK the previous OverrideState is kept, and the
							' check further down then acts on that earlier state.
							If InitializeOK Then
								'initialize override control values
								.OverrideState = CType(.OverrideAtSteady, cvoverrideStateEnum)
								Call .SetupOverrideData()
							End If
							Select Case .ValveType
								Case TControlValveType.cPressureRegulating, TControlValveType.cCheckValve
									If UnitsExist(.ControlUnits) Then
										' A pressure setpoint entered as an elevation becomes an
										' absolute pressure: the HToP factor of the first pipe
										' times (setpoint in feet minus junction elevation), plus
										' ambient at the junction. For example, 100 ft at a
										' junction at 20 ft gives 80 ft of head plus ambient.
										If .ControlType = TControlValveControlType.cPressureSet Then
											PAmbientTmp = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, [JctObj](index).JctElevation(1), 0)
											.PrSet = HToP([JctObj](index).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ControlUnits) * .ControlValue - [JctObj](index).JctElevation(1)) + PAmbientTmp
										Else
											.PrSet = ConvertPressure(.ControlValue, .ControlUnits, "", -1)
										End If
									Else
										.PrSet = 0
									End If

									[JctObj](index).FlowJct = 0 'initialize solution
								Case TControlValveType.cControlValve
									If UnitsExist(.ControlUnits) Then
										' ControlType 0 is treated as a volumetric setpoint and
										' multiplied by AvgRhoAtJct to give mass flow. Any other
										' ControlType is taken as a mass flow and converted to
										' lbm/s.
										If .ControlType = 0 Then
											[JctObj](index).FlowJct = AvgRhoAtJct(index) * .ControlValue * Convert_To_CFS(.ControlUnits)
										Else
											[JctObj](index).FlowJct = .ControlValue * Convert_To_lbm_s(.ControlUnits, -1)
										End If
									Else
										[JctObj](index).FlowJct = 0
									End If
									' A normally closed valve starts at zero flow even when a
									' setpoint was given.
									If .ValveState = TCVState.cNormallyClosed Then
										[JctObj](index).FlowJct = 0
									End If
								Case TControlValveType.cInverseControlValve
									[JctObj](index).FlowJct = 0
							End Select
							' This runs after the ValveType cases, so an active high-flow override
							' replaces any flow seeded above with OverrideControlSolver.
							If .OverrideState = cvoverrideStateEnum.cvoverrideStateOverrideActive Then
								If .OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
									[JctObj](index).FlowJct = .OverrideControlSolver
								End If
							End If
						End With
						
					Case TJunctionType.cSpecialCondition
						' Only the one-way special condition sets the flag; other special
						' conditions leave it unchanged.
						If JctObj(index).SpecialCondition = TSpecialJctCondition.cOneWay Then SpecialJctsInModel = True
					Case TJunctionType.cJunction3Way

					Case TJunctionType.cOrifice
						With .JOrifice
							If IsHeatTransferModeled() And Is_Exit_Type(index) And SetPressureTemperature Then
								JctObj(index).OutputTemperatureStag = ConvertTemperature(.BackTemperature, .BackTemperatureUnits, "")
								JctObj(index).OutputTemperatureStag = TemperatureLimit(JctObj(index).OutputTemperatureStag)
								JctObj(index).OutputTemperatureStatic = JctObj(index).OutputTemperatureStag
							End If
						End With

					Case TJunctionType.cHalonTank

					Case TJunctionType.cFloodLevel

					Case TJunctionType.cHeatExchanger
						With .JHeatExch
							If IsHeatTransferModeled() Then
								' A fixed-temperature special condition needs no heat exchanger
								' preparation.
								If (JctObj(index).SpecialConditionSolver = TransferHeat_Enum.cFixedTemp) Then
								Else ' Special condition solver is set for input zeta and calc area or input zeta and enter area.
									Select Case .HexType
										Case THexType.cInputPrimaryTwo, THexType.cInputTubeTwo
											'do nothing - input heat flow directly
										Case THexType.cCalc_Flow
											'do nothing, pressure drop calculated
										Case THexType.cInputHeatRate
										Case THexType.cInputTubeTwoNG
										Case THexType.cCurveFitHeat
											' Coefficient i of the heat-rate polynomial in flow is
											' scaled by the heat unit factor divided by the flow
											' unit factor raised to i. The polynomial then takes
											' flow in CFS or lbm/s and returns Btu/s; for example,
											' i = 2 with flow factor f gives c2 times the heat
											' factor divided by f squared.
											If (.HeatRateCurveFitType = THEXCurveFitOption.cEquation) Then
												For TempIndex = 0 To .NumHeatRateCurveFitConsts - 1
													Select Case .HeatRateFlowType
														Case EnergyRateFlowUnits_Enum.cCFS
															.HeatRateCurveFitConstantSolver(TempIndex) = CSng(.HeatRateCurveFitConstant(TempIndex) * Convert_To_Btu_p_s(.HeatRateCurveUnits) / (Convert_To_CFS(.HeatRateFlowUnits) ^ TempIndex))
														Case EnergyRateFlowUnits_Enum.cLbm_s
															.HeatRateCurveFitConstantSolver(TempIndex) = CSng(.HeatRateCurveFitConstant(TempIndex) * Convert_To_Btu_p_s(.HeatRateCurveUnits) / (Convert_To_lbm_s(.HeatRateFlowUnits, -1) ^ TempIndex))
													End Select
												Next
											ElseIf (.HeatRateCurveFitType = THEXCurveFitOption.cTable) Then
												' The table data set is looked up by file name. An
												' index of 0 or less means no data set was found,
												' and no arrays are prepared.
												TempInt = ComponentData.RawDataManager.GetDataSetIndex(.HeatRateRawDataFileName)
												If (TempInt > 0) Then
													ComponentData.RawDataManager(TempInt).SetupArraysInSolverUnits(-1, -1, -1, False)
												End If
											End If
										' These heat exchanger types need no preparation. Any type
										' not listed in the Select is written to the log.
										Case THexType.cInputZetaCalcArea To THexType.cInputZetaEnterArea, THexType.cInputPrimaryTwo_old
										Case Else
											'Invalid choice
											Call WriteLog()
									End Select
								End If
							End If
						End With
					Case TJunctionType.cSprayHeader
						With .JSpray
							If UnitsExist(.ExitPressureUnits) Then
								' Exit pressure goes through ConvertExitValueToPressure with
								' ExitPressureType cast to PressureTypeEnum. Missing units leave
								' P_Exit at 0.
								P_Exit(index) = ConvertExitValueToPressure(index, CType(.ExitPressureType, PressureTypeEnum), .ExitPressure, .ExitPressureUnits, 2)
							Else
								P_Exit(index) = 0
							End If
							If IsHeatTransferModeled() And SetPressureTemperature Then
								JctObj(index).OutputTemperatureStag = ConvertTemperature(.ExitTemperature, .ExitTemperatureUnits, "")
								JctObj(index).OutputTemperatureStag = TemperatureLimit(JctObj(index).OutputTemperatureStag)
								JctObj(index).OutputTemperatureStatic = JctObj(index).OutputTemperatureStag
							End If
						End With

					Case TJunctionType.cPump
						With .JPump
							If .IntegralCheckValve Then SpecialJctsInModel = True

							If JctObj(index).JPump.PumpCategory = TPumpCategory.cSubmergedPump Then SpecialJctsInModel = True

							' Only the user-selected constant slurry derating method uses user
							' multipliers. Every other method sets all three to 1, so head, flow
							' and efficiency are left unscaled.
							If .SlurryDerateMethod = SlurryPumpDeRatingOptionEnum.cUserSelectedHeadFlowEfficiency_ConstantFSU Then
								.PumpCQ = .UserPumpCQ
								.PumpCH = .UserPumpCH
								.PumpCE = .UserPumpCE
							Else
								.PumpCQ = 1
								.PumpCH = 1
								.PumpCE = 1
							End If

							' Density-dependent pump values are refreshed only for control or flow
							' pumps.
							If JctIsControlOrFlowPump(index, False) Then .UpdateDensityDependentValues()

							' PumpCH_Flow is computed only when ViscosityCorrection is True, flow
							' units exist and a maximum-efficiency option is chosen. Otherwise -1
							' is stored.
							If .ViscosityCorrection = -1 And UnitsExist(.MaxEfficiencyFlowUnits) And .MaxEfficiencyType > TPumpMaxEfficiencyOption.cNoMaxEfficiencyFlow Then
								.PumpCH_Flow = CSng(.MaxEfficiencyFlow * Convert_To_CFS(.MaxEfficiencyFlowUnits) / 0.0022280100000000003)
							Else
								.PumpCH_Flow = -1
							End If

							' Reset first so that non-submerged pumps carry zero submerged
							' pressure and temperature.
							.SubmergedPressureSolver = 0
							.SubmergedTemperatureSolver = 0
							If .SubmergedPump Then
								' For surface conditions, the surface pressure is converted to
								' solver units and the HToP factor times the depth in feet is
								' added. The sum is then converted back to the user's units,
								' because ConvertExitValueToPressure expects its input in
								' SubmergedPumpPressureUnits.
								If .SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then 'Use surface conditions to calculate submerged conditions
									PRef = ConvertPressure(ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1) + HToP([JctObj](index).PipeIndex(1), G, True, False) * (Convert_To_Feet(.SubmergedPumpDepthUnits) * .SubmergedPumpDepth), "", .SubmergedPumpPressureUnits, -1)
									.SubmergedPressureSolver = ConvertExitValueToPressure(index, CType(.SubmergedPumpSurfaceType, PressureTypeEnum), PRef, .SubmergedPumpPressureUnits, 1)
								Else
									.SubmergedPressureSolver = ConvertExitValueToPressure(index, CType(.SubmergedPumpSurfaceType, PressureTypeEnum), .SubmergedPumpPressure, .SubmergedPumpPressureUnits, 1)
								End If
								' Submerged temperature is always held in deg. R. It uses the
								' pump's own value when heat transfer is modeled, otherwise the
								' system temperature when the first project fluid has constant
								' properties, and otherwise a fixed default of 530.
								If IsHeatTransferModeled() Then
									.SubmergedTemperatureSolver = ConvertTemperature(.SubmergedPumpTemperature, .SubmergedPumpTemperatureUnits, "deg. R")
								ElseIf (UnitsExist(ComponentData.SystemData.TemperatureUnits) AndAlso ComponentData.SystemData.NumberOfProjectFluids > 0 AndAlso ComponentData.SystemData.ProjectFluid(1).IndependentVariableType = TIndependantVariableType.cConstant) Then
									.SubmergedTemperatureSolver = ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "deg. R")
								Else
									.SubmergedTemperatureSolver = 530
								End If
							End If

							' Variable flow-head pumps seed a mass flow from design volume flow
							' times the first pipe's density times the number of parallel pumps,
							' then apply the slurry multiplier. For example, 1 cfs at rho 62 with
							' 2 pumps gives 124 before the multiplier.
							If .PumpType = TPumpType.cVariableFlowHead And UnitsExist(.DesignFlowHeadUnits) Then
								[JctObj](index).FlowJct = CDbl(.DesignFlowHead * ([PipeObj]([JctObj](index).PipeIndex(1)).rho * Convert_To_CFS(.DesignFlowHeadUnits)) * .NumberParallelPumps)
								JctObj(index).FlowJct = JctObj(index).FlowJct * .SlurryFlowMultiplier
							ElseIf .PumpType = TPumpType.cVariableFlowStaticHead And UnitsExist(.DesignFlowHeadUnits) Then
								[JctObj](index).FlowJct = CDbl(.DesignFlowHead * Convert_To_lbm_s(.DesignFlowHeadUnits, -1) * .NumberParallelPumps)
								JctObj(index).FlowJct = JctObj(index).FlowJct * .SlurryFlowMultiplier
							' Fixed-head pump types seed no flow. Instead they put a pressure rise
							' in JctConstant(index, 0), multiplied by the number of series pumps.
							' Note that this case passes the literal 32.17404F to HToP rather than
							' G.
							ElseIf .PumpType = TPumpType.cHeadInFeet And UnitsExist(.DesignFlowHeadUnits) Then
								JctConstant(index, 0) = HToP([JctObj](index).PipeIndex(1), 32.17404F, True, False) * Convert_To_Feet(.DesignFlowHeadUnits) * .DesignFlowHead * .NumberSeriesPumps
							ElseIf .PumpType = TPumpType.cHeadInPSID And UnitsExist(.DesignFlowHeadUnits) Then
								JctConstant(index, 0) = Convert_To_psid(.DesignFlowHeadUnits) * .DesignFlowHead * .NumberSeriesPumps
							' This head is already in the solver's energy units, so it is only
							' multiplied by the series count.
							ElseIf .PumpType = TPumpType.cHeadInFeetLbftPerLbm Then
								JctConstant(index, 0) = .DesignFlowHead * .NumberSeriesPumps
							ElseIf UnitsExist(.PressureUnits) And UnitsExist(.FlowUnits) Then
								' Pressure-controlled pumps whose exceeded action is shutdown or
								' higher raise the flag. Their IsPumpControlling is cleared only
								' on initialization, so a later call keeps the current state.
								If .IsControlDischargePressurePump Or .IsControlSuctionPressurePump Then
									'look up values and adjust control velvoe object - done in FindControlFlowElement()
									If .ControlIfExceeded >= TPumpExceededAction.cShutDownPump Then 'shouls also consider cPIDControl option
										SpecialJctsInModel = True
										If InitializeOK Then .IsPumpControlling = False
									End If
								' A flow-control pump seeds its control flow, scaled by the slurry
								' multiplier like the other flow-seeding pump types.
								ElseIf .IsControlFlowPump Then 'user selected a flow rate based on flow path
									[JctObj](index).FlowJct = .PumpControlFlow
									JctObj(index).FlowJct = JctObj(index).FlowJct * .SlurryFlowMultiplier
								End If
							Else 'variable speed pump uses characteristic curve and pressures specified under control tab
								'Do nothing since values are look-ups
							End If

							' Only set HeatRateFixed when it can't be determined in DetermineParameters_Mod.DetemineHeatRate
							.HeatRateFixed = 0
							' HeatRateFixed ends nonzero only for a constant-heat-supplied pump
							' under a transfer-heat special condition while heat transfer is
							' modeled.
							If IsHeatTransferModeled() And JctObj(index).SpecialConditionSolver = TransferHeat_Enum.cTransferHeat Then
								Select Case .ThermalEffType
									Case ThermalEffTypeEnum.ConstantHeatSupplied
										.HeatRateFixed = .ThermalPercentage * Convert_To_Btu_p_s(.ThermalPercentageUnits)
									Case ThermalEffTypeEnum.ConstantPercentMechanicalEnergyDeliveredToWater

								End Select
							End If
						End With

					Case TJunctionType.cJetPump
						With .JJetPump
							' Supply head is turned into pressure with the HToP factor and gauge
							' pressure with ConvertPressure. Missing units give 0, and a
							' SupplyPressureType outside these two cases leaves
							' JetPumpSupplyPressure unchanged.
							If UnitsExist(.SupplyPressureUnits) Then
								Select Case .SupplyPressureType
									Case Jet_Pump_Enum.cHead
										.JetPumpSupplyPressure = HToP(JctObj(index).PipeIndex(1), G, True, False) * .SupplyPressure * Convert_To_Feet(.SupplyPressureUnits)
									Case Jet_Pump_Enum.cGaugePressure
										.JetPumpSupplyPressure = ConvertPressure(.SupplyPressure, .SupplyPressureUnits, "", -1)
								End Select
							Else
								.JetPumpSupplyPressure = 0
							End If

							If UnitsExist(.SupplyFlowUnits) Then
								' Volume supply flow is multiplied by the first pipe's density,
								' and mass flow is converted to lbm/s. Any other flow type leaves
								' FlowJct at the zero set at the top of the loop.
								Select Case .SupplyFlowType
									Case Jet_Pump_Flow_Enum.Volume
										[JctObj](index).FlowJct = [PipeObj]([JctObj](index).PipeIndex(1)).rho * .SupplyFlow * Convert_To_CFS(.SupplyFlowUnits)
									Case Jet_Pump_Flow_Enum.Mass
										[JctObj](index).FlowJct = .SupplyFlow * Convert_To_lbm_s(.SupplyFlowUnits, -1)
								End Select
							Else
								[JctObj](index).FlowJct = 0
							End If
							If IsHeatTransferModeled() Then Temperature_InFlowPipe(index) = ConvertTemperature(.SupplyTemperature, .SupplyTemperatureUnits, "")
						End With

					Case TJunctionType.cNullJct

					Case TJunctionType.cAirOrVapor

					Case TJunctionType.cReliefValve
						With .JReliefValve
							
							' Every relief valve sets the flag, whether or not its pressures are
							' converted below.
							SpecialJctsInModel = True
							
							' And binds tighter than Or, so this reads as either local sensing
							' with crack units or remote sensing with remote setpoint units. All
							' pressures are zeroed first, so the absolute or differential set that
							' is not filled stays at 0.
							If Not (.UseRemoteSensing) And UnitsExist(.CrackPressureUnits) Or (.UseRemoteSensing And UnitsExist(.RemoteSetpointHighUnits)) Then
								.PrCrack = 0
								.PrCrackLow = 0
								.PrCrackDiff = 0
								.PrBlowdown = 0
								.PrBlowdownDiff = 0
								.PrOverpressure = 0
								.PrOverpressureDiff = 0
								Select Case .CrackPressureType
									Case TReliefValveCrackPressureType.cGage
										If .Balanced Then
											PAmbientTmp = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, [JctObj](index).JctElevation(1), 0)
											If (.UseRemoteSensing) Then
												' Remote sensing takes the elevation and the HToP
												' factor from the pipe found by RemotePipeNumber, at
												' its RemoteLocationType position, and uses ambient
												' pressure at that elevation.
												AvgElev = [PipeObj]([Workspace_Mod].PipeIndexFromTag(.RemotePipeNumber)).PipeElevationFeet(.RemoteLocationType)
												PAmbient2Tmp = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, AvgElev, 0)
												.PrCrack = HToP([Workspace_Mod].PipeIndexFromTag(.RemotePipeNumber), G, True, False) * (Convert_To_Feet(.RemoteSetpointHighUnits) * .RemoteSetpointHigh - AvgElev) + PAmbient2Tmp
												
												' A low crack pressure exists only with surge
												' anticipation; otherwise it stays 0.
												If .UseSurgeAnticipation Then
													.PrCrackLow = HToP([Workspace_Mod].PipeIndexFromTag(.RemotePipeNumber), G, True, False) * (Convert_To_Feet(.RemoteSetpointLowUnits) * .RemoteSetpointLow - AvgElev) + PAmbient2Tmp
												Else
													.PrCrackLow = 0
												End If
											Else
												.PrCrack = HToP([JctObj](index).PipeIndex(1), G, True, False) * (Convert_To_Feet(.CrackPressureUnits) * .CrackPressure - [JctObj](index).JctElevation(1)) + PAmbientTmp
											End If
											' Blowdown and overpressure always use the local
											' junction elevation and ambient, even when the crack
											' pressure was sensed remotely.
											.PrBlowdown = HToP([JctObj](index).PipeIndex(1), G, True, False) * (Convert_To_Feet(.BlowdownPressureUnits) * .BlowdownPressure - [JctObj](index).JctElevation(1)) + PAmbientTmp
											If UnitsExist(.OverPressureUnits) Then
												.PrOverpressure = HToP([JctObj](index).PipeIndex(1), G, True, False) * (Convert_To_Feet(.OverPressureUnits) * .OverPressure - [JctObj](index).JctElevation(1)) + PAmbientTmp
												
											End If
											
										Else
											' Non-balanced valves store differential pressures as
											' the HToP factor times the head in feet, with no
											' elevation or ambient term.
											.PrCrackDiff = HToP([JctObj](index).PipeIndex(1), G, True, False) * .CrackPressure * Convert_To_Feet(.CrackPressureUnits)
											.PrBlowdownDiff = HToP([JctObj](index).PipeIndex(1), G, True, False) * .BlowdownPressure * Convert_To_Feet(.BlowdownPressureUnits)
											If UnitsExist(.OverPressureUnits) Then
												.PrOverpressureDiff = HToP([JctObj](index).PipeIndex(1), G, True, False) * .OverPressure * Convert_To_Feet(.OverPressureUnits)
											End If
										End If

									Case TReliefValveCrackPressureType.cAbs
										PAmbientTmp = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, [JctObj](index).JctElevation(1), 0)
										If .Balanced Then
											If (.UseRemoteSensing) Then
												' Absolute inputs are converted straight to psia for
												' balanced valves, or to psid for the differential
												' set.
												.PrCrack = ConvertPressure(.RemoteSetpointHigh, .RemoteSetpointHighUnits, "psia", -1)
												If (.UseSurgeAnticipation) Then
													.PrCrackLow = ConvertPressure(.RemoteSetpointLow, .RemoteSetpointLowUnits, "psia", -1)
												Else
													.PrCrackLow = 0
												End If
											Else
												.PrCrack = ConvertPressure(.CrackPressure, .CrackPressureUnits, "psia", -1)
											End If
											If UnitsExist(.BlowdownPressureUnits) Then .PrBlowdown = ConvertPressure(.BlowdownPressure, .BlowdownPressureUnits, "psia", -1)
											If UnitsExist(.OverPressureUnits) Then .PrOverpressure = ConvertPressure(.OverPressure, .OverPressureUnits, "psia", -1)
										Else
											.PrCrackDiff = ConvertPressure(.CrackPressure, .CrackPressureUnits, "psid", -1)
											If UnitsExist(.BlowdownPressureUnits) Then .PrBlowdownDiff = ConvertPressure(.BlowdownPressure, .BlowdownPressureUnits, "psid", -1)
											If UnitsExist(.OverPressureUnits) Then .PrOverpressureDiff = ConvertPressure(.OverPressure, .OverPressureUnits, "psid", -1)
										End If
								End Select
							End If

							' The back pressure is read as gauge head or absolute according to
							' CrackPressureType. A gauge value uses the same
							' elevation-plus-ambient form as the crack pressure. A
							' CrackPressureType outside these two cases leaves P_Exit unchanged.
							If UnitsExist(.BackPressureUnits) Then
								Select Case .CrackPressureType
									Case TReliefValveCrackPressureType.cGage
										PAmbientTmp = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, [JctObj](index).JctElevation(1), 0)
										P_Exit(index) = HToP([JctObj](index).PipeIndex(1), G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - [JctObj](index).JctElevation(1)) + PAmbientTmp
									Case TReliefValveCrackPressureType.cAbs
										P_Exit(index) = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
								End Select
								If .ValveType = TReliefValveType.cVacuumBreaker Then
									' A vacuum breaker pins its output stagnation pressure to the
									' back pressure when it is inactive or under a
									' fixed-temperature special condition.
									If JctObj(index).SpecialConditionSolver = TransferHeat_Enum.cFixedTemp Or .ValveState = TReliefValveState.cInactive Then
										JctObj(index).OutputPressureStag = P_Exit(index)
									End If
								End If
							End If

						End With

					Case TJunctionType.cPressureRegulator

					Case TJunctionType.cDeadEndJct

					Case TJunctionType.cAndValve

					Case TJunctionType.cJT_Junction

					Case TJunctionType.cSelfControllingValve

					Case TJunctionType.cButterflyValve

					Case TJunctionType.cWeir
						With .JWeir
							' The weir takes density from PipeObj(1). The upstream liquid level is
							' the notch elevation in feet, and the downstream level is the
							' junction's second elevation in feet, both set before
							' UpdatePipeDepthData runs.
							.TankDensity = PipeObj(1).rho
							.LiquidUpElevationFt = .NotchElevation * Convert_To_Feet(.NotchElevationUnits)
							.LiquidDownElevationFt = [JctObj](index).JctElevation(2) * Convert_To_Feet([JctObj](index).ElevationUnits)
							.UpdatePipeDepthData()
						End With

					Case Else
						'Not supported
				End Select
				' Applied after every type-specific step, so inactive and check-status junctions
				' always start at zero flow, overriding any seeded value including an override
				' flow.
				If [JctObj](index).ModelStatus = TJunctionModelStatus.cInActive Then
					[JctObj](index).FlowJct = 0
				ElseIf [JctObj](index).ModelStatus = TJunctionModelStatus.cCheckIfActive Or [JctObj](index).ModelStatus = TJunctionModelStatus.cCheckAndActivate Then
					[JctObj](index).FlowJct = 0
				End If
				
			End With
		Next index
		
	End Sub
End Module
