Option Strict Off
Option Explicit On

Partial Friend Class Pump

	' Pump specific properties

    ' Activate flag
	
	' User-entered data that is set "globally" across configurations and datasets:
	
	' Transient Only Props
    ' Update this method's code when any transient-only properties are added, since any
    ' non-transient data set names should not include the name of a transient property

	' Submerged pump options

	' "Global" data arrays
    'Transient Only Props

	' Seal Drags

	' Control data (moved here from PumpConfig)

	' Constraint data

	' Efficiency derating options
	' Efficiency control options ("global")

	' Depending on the NPSH Reference, the NPSH should
    'come from either a junction or from the pump's reference. A small
    'flash message will be displayed in the configuration form designer
    'if the NPSH ref is taken from another junction (just let the user know).

    ' 4Q
    'This indicates whether the 4-Q data exists and is automatic...
    'no longer a choice that the user makes, but the program
    'selects. This set-up is left with the idea that perhaps someday...

    ' PAT

    'This should really be saved as the current configuration's _Flow
    'But older bug resulted in MinFlowrate being saved. For save file backward compatibility
    'we'll stick with saving it this way (and BEP_Flow would implement this in code)
    'BUT delete the _Flow of the associated Config during file reading.

    ' Piping group

    'Used to determine temperature values for Takeoff channels
	
	' Optimization data
	
	' Used internally by solver only:

    'Inertia Estimation

    'Four Quadrant entry of pump data

    ''*** POSITIVE DISPLACEMENT PUMP ITEMS ***

    'Acceleration Head

    'Flowrate 

    'Size


    '*** PUMP AS TURBINE ITEMS ***


    ''' <summary>
    ''' Copies settings only when the other junction is a pump; any other type leaves this pump
    ''' untouched. A negative CopyLevel copies curve constants plus the units and reference
    ''' conditions that go with them. Zero or positive replaces the whole pump definition.
    ''' </summary>
    Sub CopyJctTypeFrom(ByRef OtherJct As JunctionCommon, Optional ByRef CopyLevel As Integer = 0)
        ' In EXE mode a failing statement is skipped and the copy carries on with the next one, so
        ' a partly copied pump can result instead of an exception.
        If (EXE_Mode) Then On Error Resume Next

        If (OtherJct.JctType = JunctionType.eJpump) Then
            Dim Inp As Pump
            Dim cfgIdx As Integer
            Dim Res As Boolean
            Dim DatasetIndex, Status As Integer
            Dim CfgData As String
            ' Res keeps the caller's LoadFlag, and LoadFlag is True while fields are copied. The
            ' full copy restores Res at the end, but the curve-only branch leaves LoadFlag False.
            Res = LoadFlag
            Inp = OtherJct.JPump

            'If CopyLevel less than zero, this is a command to only copy performance curves
            'from the raw data for ALL configs
            'not, copies everything else
            LoadFlag = True
            ' Zero, the default, and any positive value take the full-copy branch.
            If CopyLevel < 0 Then
                'copy performance curves from raw Data sets, for each config
                For cfgIdx = 1 To NumConfigs

                    'Find out if this name already exists in the manager
                    DatasetIndex = OtherJct.GetRawDataConfigIndex(mvarPumpConfig(cfgIdx).RawDataFileName)

                    If DatasetIndex > 0 Then
                        ' Units and reference conditions come from the same pump as the curve
                        ' constants so the copied numbers keep their meaning. They are rewritten
                        ' for each matching config, always with the same values.
                        PressureType = Inp.PressureType '12/10/2020
                        PressureUnits = Inp.PressureUnits
                        FlowType = Inp.FlowType
                        FlowUnits = Inp.FlowUnits
                        PowerType = Inp.PowerType
                        PowerUnits = Inp.PowerUnits
                        mvarPumpConfig(cfgIdx).CopyCurveConstantsFrom(OtherJct, DatasetIndex)

                        RefDensityType = Inp.RefDensityType
                        RefDensityUserValue = Inp.RefDensityUserValue
                        RefDensityUserUnits = Inp.RefDensityUserUnits
                        RefInletConditionsType = Inp.RefInletConditionsType
                        RefInletStaticPressure = Inp.RefInletStaticPressure
                        RefInletStaticPressureUnits = Inp.RefInletStaticPressureUnits
                        RefInletStaticTemperature = Inp.RefInletStaticTemperature
                        RefInletStaticTemperatureUnits = Inp.RefInletStaticTemperatureUnits


                    End If
                Next
                LoadFlag = False
                Exit Sub
            Else
                PumpCategory = Inp.PumpCategory
                PumpType = Inp.PumpType
                UpstreamJctForTakeoffCalcs = Inp.UpstreamJctForTakeoffCalcs
                DownstreamJctForTakeoffCalcs = Inp.DownstreamJctForTakeoffCalcs
                DesignFlowHeadUnits = Inp.DesignFlowHeadUnits ' data entered in terms of FlowUnits or HeadUnits are kept separately
                DesignFlowHead = Inp.DesignFlowHead
                Stagnation = Inp.Stagnation
                SlurryFlowType = Inp.SlurryFlowType
                SlurryDerateMethod = Inp.SlurryDerateMethod
                SlurryDeratePercentFines = Inp.SlurryDeratePercentFines
                SlurryDerateImpellerLink = Inp.SlurryDerateImpellerLink
                SlurryDerateImpellerSize = Inp.SlurryDerateImpellerSize
                SlurryDerateImpellerSizeUnits = Inp.SlurryDerateImpellerSizeUnits
                SlurryEffDeratingType = Inp.SlurryEffDeratingType
                SlurryEffDeratingValue = Inp.SlurryEffDeratingValue
                UserPumpCH = Inp.UserPumpCH
                UserPumpCQ = Inp.UserPumpCQ
                UserPumpCE = Inp.UserPumpCE


                'treat these values which were on the PumpconfigWndw
                PressureType = Inp.PressureType
                PressureUnits = Inp.PressureUnits
                FlowType = Inp.FlowType
                FlowUnits = Inp.FlowUnits
                PowerType = Inp.PowerType
                PowerUnits = Inp.PowerUnits


                ' Copy pump configuration objects
                ClearConfigs()
                CurrentConfig = Inp.CurrentConfig
                For i As Integer = 1 To Inp.NumConfigs
                    With Inp.PumpConfig(i)
                        ' Each config is copied by writing it to text and parsing it back into a
                        ' new object, so the two pumps do not share a PumpConfig. Indexing
                        ' mvarPumpConfig(i) right after AddPumpConfig relies on ClearConfigs
                        ' having emptied the list, so that the i-th add lands in slot i.
                        CfgData = .BuildData(9999)
                        AddPumpConfig()
                        mvarPumpConfig(i).ParseData(CfgData, 2, TextFile_OrElse_IniFile_OrElse_LegacyRun.TEXTFILE, JctTypeVerNum, Nothing)

                        ' Add pointer to raw data from other scenarios
                        If Not (EmptyString(mvarPumpConfig(i).RawDataFileName)) And ParentJctIndex > 0 Then
                            Status = ComponentData.RawDataManager.AddRawDataReference(mvarPumpConfig(i).RawDataFileName, JctObj(ParentJctIndex).Number, ComponentData.ScenarioMgr.CurrentNumber, RawDataSetType.ePumpNormalCurve)

                            ' Check status
                            If Status = 0 Then
                                mvarPumpConfig(i).RawDataFileName = "None"
                            End If
                        End If
                    End With
                Next
                ' Global pump efficiency parameters
                RefDensityType = Inp.RefDensityType
                RefDensityUserValue = Inp.RefDensityUserValue
                RefDensityUserUnits = Inp.RefDensityUserUnits
                RefInletConditionsType = Inp.RefInletConditionsType
                RefInletStaticPressure = Inp.RefInletStaticPressure
                RefInletStaticPressureUnits = Inp.RefInletStaticPressureUnits
                RefInletStaticTemperature = Inp.RefInletStaticTemperature
                RefInletStaticTemperatureUnits = Inp.RefInletStaticTemperatureUnits

                ' Time-driven data
                Speed = Inp.Speed
                PumpState = Inp.PumpState
                ImpellerData = Inp.ImpellerData
                IntegralCheckValve = Inp.IntegralCheckValve

                ' Seal drag data
                CurrentSealDrag = Inp.CurrentSealDrag
                ' Seal drags are rebuilt one at a time, and AddSealDrag is left to count them back
                ' up from zero.
                NumSealDrags = 0
                'UPGRADE_WARNING: Method Pump.AddSealDrag may need to be replaced with a new method. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1CBA8C42-3A77-47AB-8EE5-9A30C69D7367"'
                For i As Integer = 1 To Inp.NumSealDrags
                    AddSealDrag(Inp.SealDragName(i), Inp.SealDrag(i), Inp.SealDragUnits(i))
                Next

                ShaftSize = Inp.ShaftSize
                ShaftSizeUnits = Inp.ShaftSizeUnits
                MaxImpellerDia = Inp.MaxImpellerDia
                MinImpellerDia = Inp.MinImpellerDia
                MaxMinImpellerDiaUnits = Inp.MaxMinImpellerDiaUnits
                ControlType = Inp.ControlType
                ControlValue = Inp.ControlValue
                ControlUnits = Inp.ControlUnits
                ControlIfExceeded = Inp.ControlIfExceeded
                ControlPressureStagnation = Inp.ControlPressureStagnation
                RemoteJct = Inp.RemoteJct
                RemoteJctInOut = Inp.RemoteJctInOut

                ' Efficiency derating parameters
                ViscosityCorrection = Inp.ViscosityCorrection
                MaxEfficiencyType = Inp.MaxEfficiencyType
                MaxEfficiencyFlow = Inp.MaxEfficiencyFlow
                MaxEfficiencyFlowUnits = Inp.MaxEfficiencyFlowUnits
                RatedPumpSpeedRPM = Inp.RatedPumpSpeedRPM
                ThermalEffType = Inp.ThermalEffType
                ThermalPercentage = Inp.ThermalPercentage
                ThermalPercentageUnits = Inp.ThermalPercentageUnits

                ' Link to optimization
                NumPumps = Inp.NumPumps
                CopyOptimizationData(Inp)
                NPSHRefElevation = Inp.NPSHRefElevation

                'I think this should still be copied? 12/10/2020
                NominalEfficiency = Inp.NominalEfficiency
                NominalEfficiencyUnits = Inp.NominalEfficiencyUnits
                NominalNPSH = Inp.NominalNPSH
                NominalNPSHUnits = Inp.NominalNPSHUnits
                mvarBEP_Flow = Inp.BEP_Flow


                ' The existing motor and VFD efficiency data is cleared first so that CopyMeFrom
                ' fills empty sets.
                ClearAllMotorAndVFDEffData(0)
                mvarMotorEfficiency.CopyMeFrom(Inp.MotorEfficiency)
                mvarVFDEfficiency.CopyMeFrom(Inp.VFDEfficiency)
                PctDependentValues = Inp.PctDependentValues 'Transient ONLY


                'Special Conditions
                TransientSpecialCondition = Inp.TransientSpecialCondition
                RepeatTransient(0) = Inp.RepeatTransient(0) 'Trans Start Condition
                RepeatTransient(1) = Inp.RepeatTransient(1) 'Trans Initial Condition

                ' Events
                AbsoluteTime = Inp.AbsoluteTime 'transient only
                ' Indices 0 and 1 are the two transient event slots, matching RepeatTransient(0)
                ' and (1) above. Each slot's data set is cleared before it is copied.
                For i As Integer = 0 To 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventParameter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventParameter(i) = Inp.EventParameter(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventOperator(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventOperator(i) = Inp.EventOperator(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventValue(i) = Inp.EventValue(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventValueUnits(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventValueUnits(i) = Inp.EventValueUnits(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventFirstLocation(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventFirstLocation(i) = Inp.EventFirstLocation(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventFirstObject(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventFirstObject(i) = Inp.EventFirstObject(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventSecondLocation(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventSecondLocation(i) = Inp.EventSecondLocation(i)
                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.EventSecondObject(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarEventSecondObject(i) = Inp.EventSecondObject(i)

                    ' Arrays
                    ClearAllTransientData(i, 0)

                    'UPGRADE_WARNING: Couldn't resolve default property of object Inp.TransientData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mvarTransientData(i).CopyMeFrom(Inp.TransientData(i))
                Next i

                SubmergedPump = Inp.SubmergedPump
                SubmergedPumpSurfaceType = Inp.SubmergedPumpSurfaceType
                SubmergedPumpPressure = Inp.SubmergedPumpPressure
                SubmergedPumpPressureUnits = Inp.SubmergedPumpPressureUnits
                SubmergedPumpDepth = Inp.SubmergedPumpDepth
                SubmergedPumpDepthUnits = Inp.SubmergedPumpDepthUnits
                SubmergedPumpTemperature = Inp.SubmergedPumpTemperature
                SubmergedPumpTemperatureUnits = Inp.SubmergedPumpTemperatureUnits
                MinPumpSpeed = Inp.MinPumpSpeed
                PipingGroup = Inp.PipingGroup
                Periodic = Inp.Periodic
                ChoppedSine = Inp.ChoppedSine
                Frequency = Inp.Frequency
                Amplitude = Inp.Amplitude
                AmplitudeUnits = Inp.AmplitudeUnits
                TransientModel = Inp.TransientModel
                Inertia = Inp.Inertia
                InertiaUnits = Inp.InertiaUnits
                RatedSpeed = Inp.RatedSpeed
                FourQuadSource = Inp.FourQuadSource
                NumAngleIncr = Inp.NumAngleIncr
                FourQuadDataAngleType = Inp.FourQuadDataAngleType
                FourQuadData.CopyMeFrom(Inp.FourQuadData)
                FourQuadRatedConditions = Inp.FourQuadRatedConditions
                FourQuadAutomaticSelection = Inp.FourQuadAutomaticSelection
                CloseVelocity = Inp.CloseVelocity
                CloseVelocityUnits = Inp.CloseVelocityUnits
                DeltaPressureType = Inp.DeltaPressureType
                DeltaPressure = Inp.DeltaPressure
                DeltaPressureUnits = Inp.DeltaPressureUnits
                BackwardsRotationAllowed = Inp.BackwardsRotationAllowed


                InertiaEstimate_RatedSpeed = Inp.InertiaEstimate_RatedSpeed
                InertiaEstimate_RatedHead = Inp.InertiaEstimate_RatedHead
                InertiaEstimate_RatedHeadUnits = Inp.InertiaEstimate_RatedHeadUnits
                InertiaEstimate_RatedFlow = Inp.InertiaEstimate_RatedFlow
                InertiaEstimate_RatedFlowUnits = Inp.InertiaEstimate_RatedFlowUnits
                InertiaEstimate_RatedEff = Inp.InertiaEstimate_RatedEff
                InertiaEstimate_RatedEffUnits = Inp.InertiaEstimate_RatedEffUnits
                InertiaEstimate_FluidDensity = Inp.InertiaEstimate_FluidDensity
                InertiaEstimate_FluidDensityUnits = Inp.InertiaEstimate_FluidDensityUnits
                InertiaEstimate_UseSystemProperties = Inp.InertiaEstimate_UseSystemProperties

                CalcPDAccHead = Inp.CalcPDAccHead
                PDAccHead_PumpType = Inp.PDAccHead_PumpType
                PDAccHead_C = Inp.PDAccHead_C
                PDAccHead_FluidType = Inp.PDAccHead_FluidType
                PDAccHead_K = Inp.PDAccHead_K
                PDAccHead_SpeedRPM = Inp.PDAccHead_SpeedRPM

                ReverseFlowAllowed = Inp.ReverseFlowAllowed
                RotationalInertiaType = Inp.RotationalInertiaType

                PD_FlowrateType = Inp.PD_FlowrateType
                PD_NumHeads = Inp.PD_NumHeads
                PD_SpeedRPM = Inp.PD_SpeedRPM

                PAT_CurveKnown = Inp.PAT_CurveKnown
                PAT_MinFlowrate = Inp.PAT_MinFlowrate
                PAT_MinFlowrateUnits = Inp.PAT_MinFlowrateUnits
                PAT_PumpSpeed = Inp.PAT_PumpSpeed
                PAT_TurbineSpeed = Inp.PAT_TurbineSpeed

                InertiaEstimate_FlowType = Inp.InertiaEstimate_FlowType
                InertiaEstimate_PressType = Inp.InertiaEstimate_PressType
                InertiaEstimate_isCustom = Inp.InertiaEstimate_isCustom
                InertiaEstimate_NumStages = Inp.InertiaEstimate_NumStages
                InertiaEstimate_ImpellerMax = Inp.InertiaEstimate_ImpellerMax
                InertiaEstimate_ImpellerActual = Inp.InertiaEstimate_ImpellerActual
                InertiaEstimate_ImpellerUnits = Inp.InertiaEstimate_ImpellerUnits

                FourQuadEntry_TransformType = Inp.FourQuadEntry_TransformType
                FourQuadEntry_TransformFlowType = Inp.FourQuadEntry_TransformFlowType
                FourQuadEntry_TransformFlow = Inp.FourQuadEntry_TransformFlow
                FourQuadEntry_TransformPressureType = Inp.FourQuadEntry_TransformPressureType
                FourQuadEntry_TransformPressure = Inp.FourQuadEntry_TransformPressure
                FourQuadEntry_TransformTestedOP = Inp.FourQuadEntry_TransformTestedOP

                PD_Bore = Inp.PD_Bore
                PD_BoreUnits = Inp.PD_BoreUnits
                PD_Stroke = Inp.PD_Stroke
                PD_StrokeUnits = Inp.PD_StrokeUnits
                PD_RodLength = Inp.PD_RodLength
                PD_RodLengthUnits = Inp.PD_RodLengthUnits

                StartupSpeedType = Inp.StartupSpeedType
                SynchronousMotorSpeedRPM = Inp.SynchronousMotorSpeedRPM

                ' This only drops the local reference; the other pump is left as it was.
                Inp = Nothing

                ' The two calls below run only after every field has been copied, and with
                ' LoadFlag False. The caller's flag is restored afterwards.
                LoadFlag = False
                UpdateControlSettings()
                InitializeSolverVariables(0)
                LoadFlag = Res
            End If
        End If
    End Sub

    ''' <summary>
    ''' Constraint names are 1-based; after clearing, the array keeps slots 0 and 1 with the count
    ''' at 0.
    ''' </summary>
    Sub ClearConstraints()
        mvarNumConstraints = 0
        ReDim mvarConstraintName(1)
    End Sub

		' Remove all pump configuration objects
    Sub ClearConfigs()
        ' Walks the configs from last to first and releases each raw data reference under the same
        ' condition used when it was added. The solver's adjusted and unadjusted arrays, filled up
        ' to NumImpellersAtRPM, are dropped as well, and NumImpellersAtRPM ends at 0.
        If (EXE_Mode) Then On Error Resume Next
        For i As Integer = mvarNumConfigs To 1 Step -1
            With mvarPumpConfig(i)
                If Not (EmptyString(.RawDataFileName)) And ParentJctIndex > 0 Then
                    ComponentData.RawDataManager.RemoveRawDataReference(.RawDataFileName, JctObj(ParentJctIndex).Number, ComponentData.ScenarioMgr.CurrentNumber)
                End If
            End With

            mvarPumpConfig(i) = Nothing
        Next
        CurrentConfig = 0
        mvarNumConfigs = 0
        ' Slot 0 stays unused, so ReDim(1) leaves a single empty slot while the count is 0.
        ReDim mvarPumpConfig(1)

        For i As Integer = NumImpellersAtRPM To 1 Step -1
            mvarPumpConfigUnadjusted(i) = Nothing
            mvarPumpConfigAdjusted(i) = Nothing
            mvarRawDataUnadjusted(i) = Nothing
            mvarRawDataAdjusted(i) = Nothing
        Next
        NumImpellersAtRPM = 0
    End Sub

    ''' <summary>
    ''' Nothing or an empty name is ignored. Any other name is stored trimmed at the new count, so
    ''' the first name goes in slot 1. There is no duplicate check, so the same name can be stored
    ''' twice.
    ''' </summary>
    Sub AddConstraint(ByRef Name As String)
        If (EXE_Mode) Then On Error Resume Next
        If String.IsNullOrEmpty(Name) Then
            Return
        End If
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Name.Trim
    End Sub

    ''' <summary>
    ''' Removes a name by moving the last name into its slot, so order is not kept. Example: with A,
    ''' B, C, deleting Index 1 leaves C, B. Index is expected to lie between 1 and the current
    ''' count.
    ''' </summary>
    Sub DeleteConstraint(ByRef Index As Integer)
        If (EXE_Mode) Then On Error Resume Next
        mvarConstraintName(Index) = mvarConstraintName(mvarNumConstraints)
        mvarNumConstraints = mvarNumConstraints - 1
        If mvarNumConstraints > 0 Then
            ReDim Preserve mvarConstraintName(mvarNumConstraints)
        Else
            ' With no names left, the array goes back to the same size ClearConstraints gives it.
            ReDim mvarConstraintName(1)
        End If
    End Sub

    ''' <summary>
    ''' Pipe numbers carry a sign, and this check reads only the pipe count and the signs. A
    ''' submerged pump needs exactly one pipe, and its number must be negative. Any other pump needs
    ''' exactly two pipes with opposite signs. Example: pipes -5 and 7 give signs -1 + 1 = 0 and
    ''' pass, while 3 and 4 give 2 and fail.
    ''' </summary>
    Function JctConnectionsOK(ByRef Parent As JunctionCommon) As Boolean
        Dim Res As Boolean
        Res = True
        If SubmergedPump <> 0 Then
            If Not Parent.NumberOfPipes = 1 Then
                Res = False
            End If
            If Parent.PipeNumber(1) > 0 Then
                Res = False
            End If
        Else
            If Parent.NumberOfPipes <> 2 Then
                Res = False
            End If
            If System.Math.Sign(Parent.PipeNumber(1)) + System.Math.Sign(Parent.PipeNumber(2)) <> 0 Then
                Res = False
            End If
        End If
        ' This applies to both cases. A zero first pipe number always fails, which also rejects
        ' the 0 and 0 pair whose signs would sum to zero.
        If Parent.PipeNumber(1) = 0 Then
            Res = False
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object Parent.NumberOfPipes. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not (NumJctTypePipes = Parent.NumberOfPipes) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Parent.NumberOfPipes. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            NumJctTypePipes = Parent.NumberOfPipes
        End If
        'Seed Status
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If Res Then
            mvarPropDefStatus(mvarNumPropDefs) = ConnectionStatus.eConnComplete
        Else
            mvarPropDefStatus(mvarNumPropDefs) = ConnectionStatus.eConnIncomplete
        End If
        JctConnectionsOK = Res
    End Function


End Class
