Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Text

Partial Friend Class Pump
	
	''' <summary>
	''' Index selects transient slot 0 or 1, the two slots InitializeJctType creates. With
	''' TerminateObject the data set is dropped. Otherwise it is emptied in place and returned to
	''' the state InitializeJctType gives a fresh one: one Y group, X units from preferred units
	''' slot 24, and Y units "None".
	''' </summary>
	Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
		
		If TerminateObject Then
			
			' This leaves the slot empty. The slot must hold a data set again before
			' BuildJctTypeData runs with CustomJctDataOnly False, because that method calls
			' BuildDataSetData on both slots 0 and 1.
			mvarTransientData(Index) = Nothing
		Else
			
			' Clears in place, so the same RawDataSet object stays in the slot.
			With mvarTransientData(Index)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarTransientData().ClearAllXYData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.ClearAllXYData()
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarTransientData().ResetNumYGroups. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.ResetNumYGroups(1)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarTransientData().XUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.XUnits = ComponentData.ParameterData.PreferredUnits(24)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarTransientData().YUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.YUnits(1) = "None"
			End With
			
		End If
		
	End Sub
	
	''' <summary>
	''' Sets every pump setting to its default. It hands back the type name, the pipe limit and
	''' special condition 0 through the ByRef arguments. It also creates the motor, VFD,
	''' four-quadrant and both transient data sets, which BuildJctTypeData dereferences, so this
	''' must run before a save.
	''' </summary>
	Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
		
		Dim Index As Integer
		
		' In EXE_Mode a failing assignment is skipped and the remaining defaults are still
		' applied. Otherwise the first error ends the method.
		If EXE_Mode Then On Error Resume Next
		
		'Initialize the Pump's default property values.
		
		JctName = JctTypeName
		MaxNumPipes = mvarMaxNumPipes
		SpcCond = 0 ' Not applicable
		
		PumpState = 0 ' Pump is on
		PumpCategory = 0
		PumpType = 0 ' Not yet defined
		DesignFlowHeadUnits = "None"
		Stagnation = 0
		SlurryFlowType = 0 ' Caution!
		SlurryFlowMultiplier = 1.0!
		SlurryDerateMethod = 0
		SlurryDeratePercentFines = 0.0!
		SlurryDerateImpellerSizeUnits = "None"
		SlurryDerateImpellerSize = 0!
		SlurryDerateImpellerLink = 1
		SlurryEffDeratingType = 0
		SlurryEffDeratingValue = 1.0!
		UserPumpCH = -1.0!
		UserPumpCQ = -1.0!
		UserPumpCE = -1.0!
		SubmergedPump = 0
		SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Head
		SubmergedPumpPressureUnits = "None"
		SubmergedPumpDepthUnits = "None"
		SubmergedPumpTemperatureUnits = "None"
		
		PressureType = 0
		' The units are looked up from PressureType, so the type must be set first.
		PressureUnits = ComponentData.GetPreferredPressureUnits(PressureType, True)
		
		FlowType = 0
		' Depends on FlowType, which is set on the line above.
		FlowUnits = ComponentData.GetPreferredFlowUnits(FlowType)
		
		' Taken from the project-wide parameter data rather than a fixed default.
		' DeltaPressureType below does the same.
		PowerType = ComponentData.ParameterData.PowerEffType
		PowerUnits = "None"
		
		' Config specific variables.
		CurrentConfig = 0
		' With no configs, BuildJctTypeData writes a count of 0 and no config blocks.
		mvarNumConfigs = 0
		RefDensityType = refdensityEnum.NoCorrection
		RefDensityUserUnits = "None"
		RefInletConditionsType = refInletConditionsEnum.ISO
		RefInletStaticPressure = -1.0!
		RefInletStaticPressureUnits = "None"
		RefInletStaticTemperature = -1.0!
		RefInletStaticTemperatureUnits = "None"
		
		'Speed preset to 1.
		Speed = 1.0!
		ImpellerData = 1001.0!
		' There are no seal drags yet, so the current index is -1, outside the 1-based range the
		' save loop walks.
		CurrentSealDrag = -1
		NumSealDrags = 0
		ShaftSizeUnits = "None"
		MaxMinImpellerDiaUnits = "None"
		
		ControlType = 0
		ControlValue = 0.0!
		ControlUnits = "None"
		ControlPressureStagnation = 1
		ControlIfExceeded = 0
		RemoteJct = 0
		RemoteJctInOut = 1
		
		ThermalEffType = 0
		ThermalPercentage = 0.0!
		ThermalPercentageUnits = "Percent"
		
		NumPumps = 0
		mvarOptimizeFlag = 0
		PumpListName = "None"
		LinkData = 0
		
		ClearConstraints()
		NominalEfficiencyUnits = "None"
		NominalNPSHUnits = "None"
		
		JctCostDBDesc = "NA"
		
		' A new data set replaces any earlier motor efficiency data. The VFD and four-quadrant
		' sets below are replaced the same way.
		mvarMotorEfficiency = New RawDataSet
		'UPGRADE_WARNING: Couldn't resolve default property of object mvarMotorEfficiency. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mvarMotorEfficiency.XUnits = "None"
		'UPGRADE_WARNING: Couldn't resolve default property of object mvarMotorEfficiency.YUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mvarMotorEfficiency.YUnits(1) = "None"
		mvarVFDEfficiency = New RawDataSet
		'UPGRADE_WARNING: Couldn't resolve default property of object mvarVFDEfficiency. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mvarVFDEfficiency.XUnits = "None"
		'UPGRADE_WARNING: Couldn't resolve default property of object mvarVFDEfficiency.YUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mvarVFDEfficiency.YUnits(1) = "None"
		
		FourQuadSource = 0
		NumAngleIncr = 0
		FourQuadDataAngleType = 0
		' The four-quadrant set has two Y groups, unlike the single-group transient sets, so both
		' YUnits(1) and YUnits(2) are set. BuildJctTypeData resets it to the same two groups.
		FourQuadData = New RawDataSet
		'UPGRADE_WARNING: Couldn't resolve default property of object FourQuadData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FourQuadData.ResetNumYGroups((2))
		'UPGRADE_WARNING: Couldn't resolve default property of object FourQuadData.XUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FourQuadData.XUnits = "None"
		'UPGRADE_WARNING: Couldn't resolve default property of object FourQuadData.YUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FourQuadData.YUnits(1) = "None"
		'UPGRADE_WARNING: Couldn't resolve default property of object FourQuadData.YUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FourQuadData.YUnits(2) = "None"
		
		FourQuadAutomaticSelection = False
		PumpCQ = 1.0!
		PumpCH = 1.0!
		PumpCE = 1.0!
		PumpState = 0
		ViscosityCorrection = 0
		RatedPumpSpeedRPM = 0.0!
		HeatRateFixed = 0.0!
		TransientModel = 0
		Inertia = 0.0!
		InertiaUnits = "None"
		'Rated speed is preset here.
		RatedSpeed = -1.0!
		
		InertiaEstimate_RatedSpeed = -1.0!
		InertiaEstimate_RatedHead = -1.0!
		InertiaEstimate_RatedHeadUnits = "None"
		InertiaEstimate_RatedFlow = -1.0!
		InertiaEstimate_RatedFlowUnits = "None"
		InertiaEstimate_RatedEff = -1.0!
		InertiaEstimate_RatedEffUnits = "None"
		InertiaEstimate_FluidDensity = -1.0!
		InertiaEstimate_FluidDensityUnits = "None"
		InertiaEstimate_UseSystemProperties = True
		
		'Reverse flow not allowed by default
		ReverseFlowAllowed = -1
		
		'Default assumed for inertia estimation for motor types
		RotationalInertiaType = 1
		
		PD_FlowrateType = 0
		PD_NumHeads = -1
		PD_SpeedRPM = -1
		PD_PrimeAngleRadiansSolver = 0
		
		PAT_CurveKnown = True
		
		PAT_MinFlowrate = -1.0!
		PAT_MinFlowrateUnits = "None"
		PAT_TurbineSpeed = -1.0!
		PAT_PumpSpeed = -1.0!
		
		InertiaEstimate_FlowType = 0
		InertiaEstimate_PressType = 0
		InertiaEstimate_isCustom = False
		InertiaEstimate_NumStages = -1
		InertiaEstimate_ImpellerMax = -1.0#
		InertiaEstimate_ImpellerActual = -1.0#
		InertiaEstimate_ImpellerUnits = "None"
		
		FourQuadEntry_TransformType = 0
		FourQuadEntry_TransformFlowType = 0
		FourQuadEntry_TransformFlow = -1.0#
		FourQuadEntry_TransformPressureType = 0
		FourQuadEntry_TransformPressure = -1.0#
		FourQuadEntry_TransformTestedOP = -1.0#
		PD_Bore = -1.0#
		PD_BoreUnits = "None"
		PD_Stroke = -1.0#
		PD_StrokeUnits = "None"
		PD_RodLength = -1.0#
		PD_RodLengthUnits = "None"
		StartupSpeedType = 0
		SynchronousMotorSpeedRPM = -1.0#
		IntegralCheckValve = False
		CloseVelocity = 0.0!
		CloseVelocityUnits = "None"
		DeltaPressureType = ComponentData.ParameterData.PressureType
		DeltaPressure = 0.0!
		DeltaPressureUnits = "None"
		BackwardsRotationAllowed = False
		
		' Creates transient slots 0 and 1. These are the only two that BuildJctTypeData writes and
		' that ClearAllTransientData resets.
		For Index = 0 To 1
			
			mvarTransientData(Index) = New RawDataSet
			
			With mvarTransientData(Index)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object .ResetNumYGroups. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.ResetNumYGroups(1)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object .XUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.XUnits = ComponentData.ParameterData.PreferredUnits(24)
				
				'UPGRADE_WARNING: Couldn't resolve default property of object .YUnits. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				.YUnits(1) = "None"
			End With
			
			' Event settings for this slot start at -1, with units "None".
			mvarEventParameter(Index) = -1
			mvarEventOperator(Index) = -1
			
			mvarEventValueUnits(Index) = "None"
			mvarEventFirstLocation(Index) = -1
			mvarEventFirstObject(Index) = -1
			mvarEventSecondLocation(Index) = -1
			mvarEventSecondObject(Index) = -1
			
		Next Index
		
		PctDependentValues = 0
		TransientSpecialCondition = 0
		mvarRepeatTransient(0) = 0
		mvarRepeatTransient(1) = 0
		AbsoluteTime = 0
		Periodic = 0
		ChoppedSine = 0
		Frequency = -1.0!
		AmplitudeUnits = "None"
		FourQuadRatedConditions = 2
		MinPumpSpeed = -1.0!
		
		PipingGroup = "None"

		JctHasPipeValues = False
		JctHasRestrictedArea = False
		
		JctHasConstraints = True
		JctHasEvents = True
		JctHasCostData = True
		
		JctSupportsSpecialCondition = True
		JctSupportsTransientData = True
		JctSupportsTransientDataInOutfile = False
		JctSupportsReferencePressure = False
		JctDirectionalType = True
		NumTransientOutput = 0
		NumTransientDataTypes = 0
		UpstreamJctForTakeoffCalcs = -1
		DownstreamJctForTakeoffCalcs = -1
		
		'Positive Displacement (PD)
		CalcPDAccHead = False
		
	End Sub
	
	''' <summary>
	''' Does nothing unless a transient exists and a control type above zero is set.
	''' </summary>
	Public Sub TransientUpdate()
		
		'This subroutine is called when TransientExists = True.
		
		If TransientExists And ControlType > 0 Then UpdateSolverControlPoint()
		
	End Sub
	
	''' <summary>
	''' Copies the current solver value into the control field the solver reads. ControlType 1 or 2
	''' takes the pump flow, 3 or 4 the discharge pressure, and 5 or 6 the suction pressure. Zero, a
	''' negative value, or any other value leaves both control fields unchanged.
	''' </summary>
	Public Sub UpdateSolverControlPoint()
		
		' This function updates the control variable for Pump CQ parameter
		' into PumpControlFlow, PumpControlPressure solver variables.
		' This allows us to write only the variables used by the solver for
		' the sake of direct binary transfer to the transient solve only.
		
		If ControlType <= 0 Then Exit Sub
		
		' Each pair of control types shares one target field.
		Select Case ControlType
			
			Case 1, 2
				
				mvarPumpControlFlow = PumpFlowSolver
				
			Case 3, 4
				
				mvarPumpControlPressure = DischargePressureSolver
				
			Case 5, 6
				
				mvarPumpControlPressure = SuctionPressureSolver
		End Select
		
	End Sub
	
	''' <summary>
	''' Fields are written in a fixed order and are positional. Obsolete and unused slots are still
	''' emitted so that every later field keeps its position, and new settings go at the end. When
	''' CustomJctDataOnly is True, several fields are skipped in the middle of the record, so the
	''' two modes give different layouts and a reader must know which mode wrote the text. Any
	''' exception is logged and the function returns Nothing instead of a partial record.
	''' </summary>
	Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
		
		' Collect and build text string with array setting for storage
		' of project info.
		
		' NOTE: This should be updated as new parameters are added...
		
		Dim Index As Integer
		Dim DataString As StringBuilder
		Try
			
			DataString = New StringBuilder
			
			' Empty string in first slot
			DataString.Append("")
			' The record starts with an empty field. With defaults it begins ",0,0,": PumpType 0,
			' then the fixed 0 placeholder.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PumpType))) ' PumpType
			DataString.Append(",0") ' Obsolete and replaced by pump config data.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(DesignFlowHead))) ' Obsolete and replaced by pump config data.
			
			DataString.Append("," & DesignFlowHeadUnits.Trim) ' Obsolete and replaced by pump config data.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Stagnation))) ' Obsolete and replaced by pump config data.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PressureType))) ' PressureType
			DataString.Append("," & PressureUnits.Trim) ' PressureUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FlowType))) ' FlowType
			DataString.Append("," & FlowUnits.Trim) ' FlowUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PowerType))) ' PowerType
			DataString.Append("," & PowerUnits.Trim) ' PowerUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CurrentConfig))) '  CurrentConfig
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarNumConfigs))) '  NumConfigs
			
			' Build data for all PumpConfig class object parameters.
			
			For Index = 1 To mvarNumConfigs
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarPumpConfig().BuildData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DataString.Append(mvarPumpConfig(Index).BuildData(9999))
			Next 
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Speed)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PumpState)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CurrentSealDrag))) '  CurrentSealDrag
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumSealDrags))) '  NumSealDrags
			' After the count come three fields per seal drag: name, value and units. For example,
			' NumSealDrags = 2 adds six fields. With the default of 0, nothing is written.
			For Index = 1 To NumSealDrags
				
				DataString.Append("," & CommonStrings.RemoveFluidComma(mvarSealDragName(Index), "", True))
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarSealDrag(Index))))
				DataString.Append("," & mvarSealDragUnits(Index).Trim)
				
			Next Index
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ShaftSize))) '  ShaftSize
			DataString.Append("," & ShaftSizeUnits.Trim) '  ShaftSizeUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MaxImpellerDia))) '  MaxImpellerDia
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MinImpellerDia))) '  MinImpellerDia
			DataString.Append("," & MaxMinImpellerDiaUnits.Trim) '  MaxMinImpellerDiaUnits
			DataString.Append(",") ' Empty. Not used.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ControlType))) '  ControlType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ControlValue))) '  ControlValue
			DataString.Append("," & ControlUnits.Trim) '  ControlUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarControlIfExceeded))) 'mvarControlIfExceeded
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RemoteJct))) '  RemoteJct
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RemoteJctInOut))) '  RemoteJctInOut
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ViscosityCorrection))) '  ViscosityCorrection
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MaxEfficiencyType))) '  MaxEfficiencyType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MaxEfficiencyFlow))) '  MaxEfficiencyFlow
			' MaxEfficiencyFlowUnits is not set by InitializeJctType, so it can be Nothing and is
			' guarded here. Every other units string in this record is trimmed directly. A Nothing
			' in any of them raises an exception, the Catch logs it, and the whole record is lost.
			DataString.Append("," & (If(MaxEfficiencyFlowUnits Is Nothing, "", MaxEfficiencyFlowUnits.Trim))) '  MaxEfficiencyFlowUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ThermalEffType))) '  ThermalEffType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ThermalPercentage))) '  ThermalPercentage
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CInt(RefDensityType)))) '  RefDensityType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RefDensityUserValue))) '  RefDensityUserValue
			DataString.Append("," & RefDensityUserUnits.Trim) '  RefDensityUserUnits
			
			' Custom mode skips the optimization flag, the pump list name, the link data, and the
			' constraint count with its names.
			If Not CustomJctDataOnly Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarOptimizeFlag. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarOptimizeFlag))) '  mvarOptimizeFlag
				DataString.Append("," & CommonStrings.RemoveFluidComma(PumpListName, "", True)) '  PumpListName
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(LinkData))) '  LinkData
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarNumConstraints))) '  NumConstraints
				' One name follows the count for each constraint, so the count must match the
				' filled entries of mvarConstraintName.
				For Index = 1 To mvarNumConstraints
					'UPGRADE_WARNING: Couldn't resolve default property of object mvarConstraintName(). Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					DataString.Append("," & CommonStrings.RemoveFluidComma(mvarConstraintName(Index), "", True))
				Next Index
			End If
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarNPSHRefElevation)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NominalEfficiency)))
			DataString.Append("," & NominalEfficiencyUnits.Trim())
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NominalNPSH)))
			DataString.Append("," & NominalNPSHUnits.Trim())
			
			' The cost description is written only in the full record.
			If Not CustomJctDataOnly Then DataString.Append("," & CommonStrings.RemoveFluidComma(JctCostDBDesc, "", True)) '  JctCostDBDesc
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ControlPressureStagnation))) '  ControlPressureStagnation
			
			' Motor and VFD efficiency data sets are written whole, and only in the full record.
			If Not CustomJctDataOnly Then
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarMotorEfficiency.BuildDataSetData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DataString.Append("," & mvarMotorEfficiency.BuildDataSetData(True))
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarVFDEfficiency.BuildDataSetData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DataString.Append("," & mvarVFDEfficiency.BuildDataSetData(True))
			End If
			
			If Not CustomJctDataOnly Then
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumPumps))) '  NumPumps
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ImpellerData))) '  ImpellerData
			End If
			
			' Copied from GHJctType.
			
			If Not CustomJctDataOnly Then
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PctDependentValues)))
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(TransientSpecialCondition)))
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarRepeatTransient(0))))
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarRepeatTransient(1))))
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(AbsoluteTime)))
				
				' Two event blocks of eight fields each, slot 0 then slot 1. This is always 16
				' fields, whether or not events are used.
				For Index = 0 To 1
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventParameter(Index))))
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventOperator(Index))))
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventValue(Index))))
					DataString.Append("," & mvarEventValueUnits(Index).Trim)
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventFirstLocation(Index))))
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventFirstObject(Index))))
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventSecondLocation(Index))))
					DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(mvarEventSecondObject(Index))))
				Next Index
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarTransientData().BuildDataSetData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DataString.Append("," & mvarTransientData(0).BuildDataSetData(True))
				
				'UPGRADE_WARNING: Couldn't resolve default property of object mvarTransientData().BuildDataSetData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				DataString.Append("," & mvarTransientData(1).BuildDataSetData(True))
			End If
			
			' End copied from GHJctType.
			
			If Not CustomJctDataOnly Then DataString.Append("," & CommonNumbers.CBooleanWrite(IntegralCheckValve))
			
			DataString.Append("," & ThermalPercentageUnits.Trim) ' Obsolete
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RatedPumpSpeedRPM))) ' Obsolete and replaced by pump config data.
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryFlowType))) '  SlurryFlowType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryDerateMethod))) '  SlurryDerateMethod
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryDerateImpellerLink)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryDerateImpellerSize))) '  SlurryDerateImpellerSize
			DataString.Append("," & SlurryDerateImpellerSizeUnits.Trim) '  SlurryDerateImpellerSizeUnits
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryDeratePercentFines))) '  SlurryDeratePercentFines
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryEffDeratingType))) '  SlurryEffDeratingType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SlurryEffDeratingValue))) '  SlurryEffDeratingValue
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SubmergedPump))) '  SubmergedPump
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CInt(SubmergedPumpSurfaceType)))) '  SubmergedPumpSurfaceType
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SubmergedPumpPressure))) '  SubmergedPumpPressure
			DataString.Append("," & SubmergedPumpPressureUnits.Trim) '  SubmergedPumpPressureUnits
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Periodic))) '  Periodic
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ChoppedSine))) '  ChoppedSine
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Frequency))) '  Frequency
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Amplitude))) '  Amplitude
			DataString.Append("," & AmplitudeUnits.Trim) '  AmplitudeUnits
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(TransientModel))) '  TransientModel
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(Inertia))) '  Inertia
			DataString.Append("," & InertiaUnits.Trim) '  InertiaUnits
			' Rated speed.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RatedSpeed))) '  Rated Speed
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadSource))) '  FourQuadSource
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(NumAngleIncr))) '  NumAngleIncr
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadDataAngleType))) '  FourQuadDataAngleType
			' Ensures entire row is invalidated and all data be written.
			If FourQuadSource > 0 Then
				FourQuadData.ClearAllXYData()
				FourQuadData.ResetNumYGroups((2))
			End If
			
			'UPGRADE_WARNING: Couldn't resolve default property of object FourQuadData.BuildDataSetData. Click for more: 'ms-help://MS.VSCC/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			DataString.Append("," & FourQuadData.BuildDataSetData(True))
			' Index holds the original FourQuadSource while the property is set to -1 and then
			' restored. Keep both assignments, and keep them after the write above.
			If FourQuadSource > 0 Then
				Index = FourQuadSource
				' These 2 lines ensure proper writing of Dataset and properly setting of RowDefinition Data.
				FourQuadSource = -1
				FourQuadSource = Index
			End If
			
			If Not CustomJctDataOnly Then
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CloseVelocity))) '  CloseVelocity
				DataString.Append("," & CloseVelocityUnits.Trim) '  CloseVelocityUnits
			End If
			
			DataString.Append("," & CommonNumbers.CBooleanWrite(BackwardsRotationAllowed)) ' BackwardsRotationAllowed
			
			If Not CustomJctDataOnly Then
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(DeltaPressureType))) ' DeltaPressureType
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(DeltaPressure))) ' DeltaPressure
				DataString.Append("," & DeltaPressureUnits.Trim) ' DeltaPressureUnits
			End If
			
			' Writes PumpCH/PumpCQ Params.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(UserPumpCH))) 'UserPumpCH
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(UserPumpCQ))) 'UserPumpCQ
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(UserPumpCE))) 'UserPumpCE
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_RatedSpeed))) 'InertiaEstimate_RatedSpeed
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_RatedHead))) 'InertiaEstimate_RatedHead
			DataString.Append("," & InertiaEstimate_RatedHeadUnits.Trim) 'InertiaEstimate_RatedHeadUnits
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_RatedFlow))) 'InertiaEstimate_RatedFlow
			DataString.Append("," & InertiaEstimate_RatedFlowUnits.Trim) 'InertiaEstimate_RatedFlowUnits
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_RatedEff))) 'InertiaEstimate_RatedEff
			DataString.Append("," & InertiaEstimate_RatedEffUnits.Trim) 'InertiaEstimate_RatedEffUnits
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_FluidDensity))) 'InertiaEstimate_FluidDensity
			DataString.Append("," & InertiaEstimate_FluidDensityUnits.Trim) 'InertiaEstimate_FluidDensityUnits
			
			DataString.Append("," & CommonNumbers.CBooleanWrite(InertiaEstimate_UseSystemProperties))
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadRatedConditions)))
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SubmergedPumpTemperature))) 'SubmergedPumpTemperature
			DataString.Append("," & SubmergedPumpTemperatureUnits.Trim) 'SubmergedPumpTemperatureUnits
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(MinPumpSpeed))) 'MinPumpSpeed
			
			DataString.Append("," & PipingGroup) 'PipingGroup
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PumpCategory)))
			
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(UpstreamJctForTakeoffCalcs)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(DownstreamJctForTakeoffCalcs)))
			
			'Positive Displacement pumps
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(CalcPDAccHead)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PDAccHead_PumpType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PDAccHead_C)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PDAccHead_FluidType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PDAccHead_K)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PDAccHead_SpeedRPM)))
			
			' Omitted in custom mode, so every field after this one sits one position earlier in
			' that layout.
			If Not CustomJctDataOnly Then DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(ReverseFlowAllowed)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(RotationalInertiaType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PD_FlowrateType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PD_NumHeads)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PD_SpeedRPM)))
			DataString.Append("," & CommonNumbers.CBooleanWrite(PAT_CurveKnown))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PAT_MinFlowrate)))
			DataString.Append("," & PAT_MinFlowrateUnits.Trim)
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PAT_TurbineSpeed)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PAT_PumpSpeed)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_FlowType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_PressType)))
			DataString.Append("," & CommonNumbers.CBooleanWrite(InertiaEstimate_isCustom))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_NumStages)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_ImpellerMax)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(InertiaEstimate_ImpellerActual)))
			DataString.Append("," & InertiaEstimate_ImpellerUnits.Trim)
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadEntry_TransformType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadEntry_TransformFlowType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadEntry_TransformFlow)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadEntry_TransformPressureType)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadEntry_TransformPressure)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(FourQuadEntry_TransformTestedOP)))
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PD_Bore)))
			DataString.Append("," & PD_BoreUnits.Trim)
			DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(PD_Stroke)))
			DataString.Append("," & PD_StrokeUnits.Trim)
			DataString.Append("," & CommonNumbers.CDecimalWrite(PD_RodLength))
			DataString.Append("," & PD_RodLengthUnits.Trim)
			DataString.Append("," & CommonNumbers.CDecimalWrite(StartupSpeedType.ToString))
			DataString.Append("," & CommonNumbers.CDecimalWrite(SynchronousMotorSpeedRPM))
			
			' PT is now being used only for pumpJct.
			DataString.Append("," & CommonNumbers.CDecimalWrite(CStr(CInt(RefInletConditionsType))))
			DataString.Append("," & CommonNumbers.CDecimalWrite(RefInletStaticPressure))
			DataString.Append("," & CommonNumbers.CDecimalWrite(RefInletStaticTemperature))
			
			' We will save Pressure and Temperature Units when instantiating project.
			DataString.Append("," & RefInletStaticPressureUnits.Trim)
			DataString.Append("," & RefInletStaticTemperatureUnits.Trim)
			
			DataString.Append("," & CommonNumbers.CBooleanWrite(FourQuadAutomaticSelection))
			If Not CustomJctDataOnly Then
				DataString.Append("," & CommonNumbers.CDecimalWrite(CommonStrings.ToSTR(SubmergedPumpDepth)))
				DataString.Append("," & SubmergedPumpDepthUnits.Trim)
			End If
			
			' Reached only when every append succeeded.
			BuildJctTypeData = DataString.ToString
			
		Catch ex As Exception
			
			CommonFiles.WriteLog(ex)
			
		End Try
		
	End Function
	
End Class
