' Checks whether a pump's own data (curve or fixed values, positive-displacement geometry,
' acceleration head, submergence, heat, transient speed, viscosity, slurry derating and bleed
' settings) is complete enough to run. JctPropertiesOK goes through a fixed series of checks, and
' each applicable check appends one label to mvarPropDefString and a matching Defined or Undefined
' flag to mvarPropDefStatus. Every append first increments mvarNumPropDefs, so the count is shared
' state that this method extends from wherever it already stands and never resets. The Boolean
' result is the AND of all the checks. Any failed check clears it, and nothing sets it back, so
' the arrays show which items failed.
Option Strict Off
Option Explicit On

Partial Friend Class Pump
	
	'this object contains only data needed to define a pump, but no boundary conditions, such as Qmax, Hmax etc.
	
''These are the data specific to a pump configuration, i.e. pump curve or variable speed data

    Public Function JctPropertiesOK(ByRef Parent As JunctionCommon, ByRef AllowExtendedResults As Boolean) As Boolean

        ' Starts as True and is only ever cleared below, so one failed check anywhere makes the
        ' whole result False.
        JctPropertiesOK = True

        Dim configIndex As Integer

        Dim HasData As Boolean
        Dim I As Integer
        Dim myCurrentConfig As PumpConfig

        ' The main data entry depends on how the pump is described. Pump types not listed in this
        ' Select add no entry here.
        Select Case PumpType
            Case GlobalDeclarations.PumpDataEnum.PumpCurve
                ' The count is incremented before the write, so entries fill indices 1, 2, 3 … and
                ' mvarNumPropDefs always points at the entry just added.
                mvarNumPropDefs += 1
                If PumpCategory = CShort(GlobalDeclarations.pumpcategoryEnum.StandardTurbine) Then
                    mvarPropDefString(mvarNumPropDefs) = "Standard Turbine Curve"
                Else
                    mvarPropDefString(mvarNumPropDefs) = "Pump Curve"
                End If
                ' HasData stays False unless a valid current configuration proves otherwise, so an
                ' out-of-range CurrentConfig marks the curve Undefined.
                HasData = False
                ' Configurations are indexed 1 to NumConfigs, so 0 means no configuration is
                ' selected.
                If CurrentConfig > 0 And CurrentConfig <= NumConfigs Then
                    myCurrentConfig = mvarPumpConfig(CurrentConfig)
                    If myCurrentConfig.CurveFitType = GlobalDeclarations.curvefitEnum.curvefitRawData Then
                        ' Raw-data curves are looked up by file name in the shared raw data
                        ' manager. An index above 0 means a stored data set was found.
                        configIndex = ComponentData.RawDataManager.GetDataSetIndex(myCurrentConfig.RawDataFileName)
                        If configIndex > 0 Then  'need to check whether the data exists in the time_data array first, because this dialog may have
                            'been previously opened without saving
                            If ComponentData.RawDataManager(configIndex).NumDataPoints > 1 Then
                                HasData = True
                            End If
                        Else
                            ' When no stored data set matches the file name, the curve counts as
                            ' defined only if the caller passed AllowExtendedResults = True.
                            If AllowExtendedResults = True Then
                                HasData = True
                            End If
                        End If
                    Else
                        ' For fitted curves, one non-zero constant is enough. If every constant is
                        ' zero, or NumCurveFitConsts is 0 so the loop never runs, the curve is
                        ' Undefined.
                        For I = 0 To myCurrentConfig.NumCurveFitConsts - 1
                            If myCurrentConfig.CurveFitConstant(I) <> 0 Then
                                HasData = True
                                Exit For
                            End If
                        Next
                    End If
                    ' Drops the local reference to the configuration once the curve check is done.
                    myCurrentConfig = Nothing
                End If
                If HasData = False Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If

                ' Second pump-curve entry. NPSH pressure types need reference inlet conditions,
                ' and all other types need a reference density.
                mvarNumPropDefs += 1
                If PressureType = GlobalDeclarations.pressuretypeEnum.pressuretypeNPSH Then
                    mvarPropDefString(mvarNumPropDefs) = "Reference Inlet Conditions"
                    Select Case RefInletConditionsType
                        Case GlobalDeclarations.refInletConditionsEnum.ISO
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                        Case GlobalDeclarations.refInletConditionsEnum.UserSpecified
                            ' A user-specified inlet state needs a positive pressure and a
                            ' positive temperature, each with units. Any one of the four
                            ' conditions failing marks the entry Undefined.
                            If RefInletStaticPressure <= 0 Or Not (UnitsExist(RefInletStaticPressureUnits)) Or RefInletStaticTemperature <= 0 Or Not (UnitsExist(RefInletStaticTemperatureUnits)) Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                            End If
                    End Select
                Else
                    mvarPropDefString(mvarNumPropDefs) = "Reference Density"
                    Select Case RefDensityType
                        ' No correction and water at STP need no user input, so they are always
                        ' Defined.
                        Case GlobalDeclarations.refdensityEnum.NoCorrection
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                        Case GlobalDeclarations.refdensityEnum.WaterAtSTP
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                        Case GlobalDeclarations.refdensityEnum.UserSpecified
                            ' A user density must be above zero and have units. For example, 0 or
                            ' -1 fails even when units are set.
                            If RefDensityUserValue <= 0 Or Not UnitsExist(RefDensityUserUnits) Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                            End If
                    End Select
                End If

                ' A control setpoint entry is added only when a control type is set. Only its
                ' units are checked, not its value.
                If mvarControlType > 0 Then
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Control Setpoint"
                    If Not (UnitsExist(ControlUnits)) Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If
                End If

                ' Turbines also need efficiency (power) data from the current configuration.
                If PumpCategory = CShort(GlobalDeclarations.pumpcategoryEnum.StandardTurbine) Then
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Power Data"
                    ' CurrentConfig = 0 is tested first, and ElseIf evaluates its condition only
                    ' when that test is false, so mvarPumpConfig(0) is never read here.
                    If CurrentConfig = 0 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    ElseIf mvarPumpConfig(CurrentConfig).EfficiencyDataExists = False Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If

                    ' With SSL enabled, a turbine always gets an extra Undefined entry, so it can
                    ' never pass while SSL is on.
                    If GlobalDeclarations.SSLEnabled Then
                        mvarNumPropDefs += 1
                        mvarPropDefString(mvarNumPropDefs) = "PAT Incompatible with SSL"
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined

                    End If

                End If
            ' Fixed flow and rated flow share one check. Only a value of exactly zero is rejected,
            ' so a negative DesignFlowHead passes here.
            Case GlobalDeclarations.PumpDataEnum.FixedFlow, GlobalDeclarations.PumpDataEnum.RatedFlow
                mvarNumPropDefs += 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Flow"
                If Not (UnitsExist(DesignFlowHeadUnits)) Or DesignFlowHead = 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            ' Same rule as the flow case: missing units or a zero DesignFlowHead fails.
            Case GlobalDeclarations.PumpDataEnum.FixedHead, GlobalDeclarations.PumpDataEnum.HeadRise
                mvarNumPropDefs += 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Pressure/Head Rise"
                If Not (UnitsExist(DesignFlowHeadUnits)) Or DesignFlowHead = 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            ' A compression ratio has no units to check, but it must be strictly positive.
            Case GlobalDeclarations.PumpDataEnum.FixedCompressionRatio
                mvarNumPropDefs += 1
                mvarPropDefString(mvarNumPropDefs) = "Fixed Compression Ratio"
                If DesignFlowHead <= 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
        End Select
        'Positive Displacement Pump
        Select Case PumpType
            ' A second pass over PumpType adds the positive-displacement entries after the Fixed
            ' Flow entry already added for the same two pump types.
            Case GlobalDeclarations.PumpDataEnum.FixedFlow, GlobalDeclarations.PumpDataEnum.RatedFlow
                ' Flow given directly needs only the operating speed. Flow derived from speed also
                ' needs bore, stroke and rod length. Any other flowrate type adds nothing here.
                If PD_FlowrateType = GlobalDeclarations.PD_FlowrateTypeEnum.PDFlowrate Then
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Operating Speed"
                    ' Speed must be strictly positive. For example, 0 rpm marks this entry
                    ' Undefined.
                    If PD_SpeedRPM <= 0 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If
                ElseIf PD_FlowrateType = GlobalDeclarations.PD_FlowrateTypeEnum.PDSpeed Then
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Operating Speed"
                    If PD_SpeedRPM <= 0 Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If

                    mvarNumPropDefs += 1
                    ' Bore, stroke and rod length are judged only by whether their units exist,
                    ' not by their values.
                    mvarPropDefString(mvarNumPropDefs) = "Bore"
                    If Not (UnitsExist(PD_BoreUnits)) Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Stroke"
                    If Not (UnitsExist(PD_StrokeUnits)) Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If

                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Rod Length"
                    If Not (UnitsExist(PD_RodLengthUnits)) Then
                        JctPropertiesOK = False
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If
                End If
        End Select

        ' The acceleration head constants are checked for any pump type whenever CalcPDAccHead is
        ' set. Each one must be strictly positive.
        If CalcPDAccHead = True Then
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "Pump Type Constant for Acceleration Head (C)"
            ' C, K and speed each get their own entry, so a failure points to the exact constant.
            If PDAccHead_C <= 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "Pump Fluid Type Constant for Acceleration Head (K)"
            If PDAccHead_K <= 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "Pump Speed for Acceleration Head (rpm)"
            If PDAccHead_SpeedRPM <= 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
        End If
    
        ' The pressure, depth and temperature checks all write to this single entry, so once any
        ' of them marks it undefined it stays undefined. The return value is still False if any one of
        ' them failed.
        If SubmergedPump <> 0 Then
            ' One shared entry covers all submerged-pump data. The pressure check below sets its
            ' first status.
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "Submerged Pump Data"
            If Not (UnitsExist(SubmergedPumpPressureUnits)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
            ' Depth units are required only when the surface-conditions option is chosen.
            If SubmergedPumpSurfaceType = GlobalDeclarations.SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                If Not (UnitsExist(SubmergedPumpDepthUnits)) Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                ElseIf mvarPropDefStatus(mvarNumPropDefs) <> GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined Then
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            End If
            ' Submerged temperature units matter only when heat transfer is modeled, and they feed
            ' the same shared entry.
            If IsHeatTransferModeled() = True Then
                If Not (UnitsExist(SubmergedPumpTemperatureUnits)) Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                ElseIf mvarPropDefStatus(mvarNumPropDefs) <> GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined Then
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            End If
        End If
        ' A separate heat entry, added whether or not the pump is submerged.
        If IsHeatTransferModeled() = True Then
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "Heat Added to Fluid"
            ' This fails only when units exist and the percentage is negative. Missing units pass,
            ' so -5 with no units is marked Defined.
            If UnitsExist(ThermalPercentageUnits) And ThermalPercentage < 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
        End If
       
        ' Transient models 1 through 6 are event-driven. The checks below compare AbsoluteTime
        ' against the enum values, so the order of those values decides which events apply.
        Select Case TransientModel
            Case 1 To 6
            ' The first event needs an event-based time setting and an event parameter whose type
            ' is at or below Events.
            If (AbsoluteTime >= GlobalDeclarations.TimeTypeEnum.ATEventTime1Only) And (Pipe_Mod.EventParameterType(EventParameter(GlobalDeclarations.EventType1)) <= GlobalDeclarations.EventParameterTypeEnum.Events) Then
                ' When only the first event is used, the label omits "First".
                If AbsoluteTime = GlobalDeclarations.TimeTypeEnum.ATEventTime1Only Then
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Event Value"
                Else
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "First Event Value"
                End If
                ' Only the units of the event value are checked, not the value itself.
                If Not (UnitsExist(EventValueUnits(GlobalDeclarations.EventType1))) Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            End If

            ' The second event applies only at or above the two-event time setting, with the same
            ' parameter-type rule.
            If (AbsoluteTime >= GlobalDeclarations.TimeTypeEnum.ATEventTime1or2) And (Pipe_Mod.EventParameterType(EventParameter(GlobalDeclarations.EventType2)) <= GlobalDeclarations.EventParameterTypeEnum.Events) Then
                mvarNumPropDefs += 1
                mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
                If Not (UnitsExist(EventValueUnits(GlobalDeclarations.EventType2))) Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            End If
        End Select
        ' A transient speed curve matters only outside steady analysis, so steady runs add no
        ' entry here.
        If (TransientModel = GlobalDeclarations.TransientModelEnum.SpeedRamp) Or (TransientModel = GlobalDeclarations.TransientModelEnum.SpeedTimeCurve) Then
            If GlobalDeclarations.FORMMDI.AnalysisType <> GlobalDeclarations.analysisTypeEnum.analysisTypeSteady Then
                mvarNumPropDefs += 1
                If PumpCategory = CShort(GlobalDeclarations.pumpcategoryEnum.StandardTurbine) Then
                    mvarPropDefString(mvarNumPropDefs) = "Transient Turbine Speed"
                Else
                    mvarPropDefString(mvarNumPropDefs) = "Transient Pump Speed"
                End If
                ' At least one point of speed data must exist. A count of 0 fails.
                If TransientData(GlobalDeclarations.TransientDataSpeed).NumDataPoints <= 0 Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                End If
            End If
        End If
        ' Viscosity correction needs a user rated speed above zero.
        If ViscosityCorrection <> 0 Then
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "User-defined Rated Speed (Viscosity Correction)"
            If RatedPumpSpeedRPM <= 0.0# Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
        End If
        ' Slurry derating applies only to the settling and Jalbelia modes. Methods 1 and 2 check
        ' impeller size and efficiency, method 3 checks user factors, and any other method adds
        ' nothing.
        If (SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeSettling) Or (SlurryMode = GlobalDeclarations.slurrymodeEnum.slurrymodeJalbelia) Then
            Select Case SlurryDerateMethod
                Case 1, 2
                    ' When the impeller size is linked at the pump, the user-entered size and its
                    ' units are required.
                    If SlurryDerateImpellerLink = GlobalDeclarations.slurryderateimpellerlinkEnum.onatPump Then
                        mvarNumPropDefs += 1
                        mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size"
                        If Not (UnitsExist(SlurryDerateImpellerSizeUnits)) Or SlurryDerateImpellerSize = 0 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                        End If
                    Else
                        ' Without configurations there is no configuration impeller size, so the
                        ' user size is required, and the label tells the user how to supply it.
                        If Me.NumConfigs = 0 Then
                            mvarNumPropDefs += 1
                            mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size (Need to Use Add Pump Curve With Multiple Configurations Option)"
                            If Not (UnitsExist(SlurryDerateImpellerSizeUnits)) Or SlurryDerateImpellerSize = 0 Then
                                JctPropertiesOK = False
                                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                            Else
                                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                            End If
                        Else
                            ' OrElse stops the configuration lookup when CurrentConfig is 0. If
                            ' the current configuration has impeller units, no entry is added at
                            ' all.
                            If Me.CurrentConfig = 0 OrElse Not (UnitsExist(mvarPumpConfig(Me.CurrentConfig).ImpellerDiaUnits)) Then
                                mvarNumPropDefs += 1
                                mvarPropDefString(mvarNumPropDefs) = "Slurry De-Rating Impeller Size (Need to Use Pump Curve Multiple Configuration Option and Add Impeller Size)"
                                If Not (UnitsExist(SlurryDerateImpellerSizeUnits)) Or SlurryDerateImpellerSize = 0 Then
                                    JctPropertiesOK = False
                                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                                Else
                                    mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                                End If
                            End If
                        End If
                    End If
                    ' The efficiency derating entry is always added for methods 1 and 2.
                    mvarNumPropDefs += 1
                    mvarPropDefString(mvarNumPropDefs) = "Slurry Efficiency De-Rating"
                    If SlurryEffDeratingType = GlobalDeclarations.slurryeffderatingtypeEnum.seUserDerating Then
                        ' A user derating must lie in the range greater than 0 up to and including
                        ' 1. For example, 1 passes, while 0 and 1.2 fail.
                        If SlurryEffDeratingValue > 0 And SlurryEffDeratingValue <= 1 Then
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                        Else
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                        End If
                    Else
                        mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                    End If
                Case 3
                        mvarNumPropDefs += 1
                        mvarPropDefString(mvarNumPropDefs) = "User Defined De-Rating Factors"
                        ' The head and flow factors must be positive, but the efficiency factor
                        ' may be 0. For example, CH = 1, CQ = 1, CE = 0 passes.
                        If UserPumpCH <= 0 Or UserPumpCQ <= 0 Or UserPumpCE < 0 Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
                        End If
            End Select
        End If
        ' Bleed pumps must name a junction used for the takeoff calculation.
        If PumpCategory = CShort(GlobalDeclarations.pumpcategoryEnum.BLEED) Then
            mvarNumPropDefs += 1
            mvarPropDefString(mvarNumPropDefs) = "Suction or Discharge Pump for Bleed/Takeoff Flow"
            ' This fails only when both junction references are negative. Either one at zero or
            ' above is enough.
            If UpstreamJctForTakeoffCalcs < 0 And DownstreamJctForTakeoffCalcs < 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusUndefined
            Else
                mvarPropDefStatus(mvarNumPropDefs) = GlobalDeclarations.datadefstatusEnum.datadefstatusDefined
            End If
        End If
    End Function

End Class
