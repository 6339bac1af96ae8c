' Computes impeller-scaled runout flows, links takeoff pumps to each other, builds transient grid
' headers and tests pump curve shape for the Pump class. GetEndOfCurveAdjusted and
' GetImpellerRatio scale stored configuration data by impeller trim ratio or impeller size and by
' pump speed. When a configuration has no stored runout flow, they fall back to the maximum X
' value of its raw data set. SyncTakeoffPumps first clears old takeoff links on every pump
' junction through ClearPumpLinksForTakeoff, then writes matching upstream and downstream junction
' numbers on this pump and the linked pump, and copies the form junction's pump settings onto the
' linked pump. DoesPumpCurveAlwaysDecend and GetPATNoLoadCurveConstant sample the solver's pump
' curve functions, the first to test whether the curve keeps falling and the second to derive a
' no-load curve constant.
Option Strict Off
Option Explicit On
Imports Northwoods.Go
Imports C1.Win.C1FlexGrid
Imports System.Math
Partial Friend Class Pump

    ''' <summary>
    ''' Returns the end-of-curve (runout) flow scaled by impeller ratio, current pump speed, number
    ''' of parallel pumps and PumpCQ. Non-programmed pumps, and any case where no positive runout
    ''' can be found, return the no-solution special flag. For fixed-speed variation the stored
    ''' diameters are walked as an ascending list. A size at or beyond the first or last entry
    ''' scales that one entry. A size in between scales both bracketing entries, each by its own
    ''' diameter ratio, and interpolates between the two results on diameter.
    ''' </summary>
    Friend Function GetEndOfCurveAdjusted() As Single
        Dim ImpellerRatio As Single
        Dim ImpellerRatioUsed As Single
        Dim EndPointSpeed As Single
        Dim ReturnFlow As Single
        Dim ReturnFlow0 As Single
        Dim ReturnFlow1 As Single
        Dim Density As Single
        Dim impdialowindex As Integer
        Dim impdiahighindex As Integer
        Dim dataindex As Integer
        Dim Runout0 As Single
        Dim i As Integer
        Dim locallowindex As Integer
        Dim localhighindex As Integer

        ' Non-programmed pump types have no configuration curve to read, so they go straight to
        ' the no-solution flag.
        If PumpType <> clsPump.PumpTypeEnum.ptProgrammed Then
            ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
        Else
            Density = getDensity(0)
            ' Blade trim uses the solver's ratio directly. The fixed-speed case leaves
            ' ImpellerRatioUsed at zero, but only the None and BladeTrim branches below read it.
            Select Case ImpellerVariationType
                Case clsPump.optVariationTypeEnum.optVariationTypeNone
                    ImpellerRatioUsed = 1.0#
                Case clsPump.optVariationTypeEnum.optVariationTypeBladeTrim
                    ImpellerRatioUsed = ImpellerRatioSolver
            End Select
            EndPointSpeed = SolveMod.GetPumpSpeed(ParentJctIndex, False)
            Select Case ImpellerVariationType
                Case clsPump.optVariationTypeEnum.optVariationTypeNone, clsPump.optVariationTypeEnum.optVariationTypeBladeTrim
                    ' Example: runout 500, trim ratio 0.9, speed factor 1.0, two parallel pumps
                    ' and PumpCQ 1 give 0.9 * 1.0 * 500 * 2 * 1 = 900.
                    ReturnFlow = PumpConfig(CurrentConfig).RunoutFlow
                    If ReturnFlow <= 0 Then
                        'Supposed to use rated flow, but since it is missing do the next best thing
                        'Use the end of the curve
                        dataindex = ComponentData.RawDataManager.GetDataSetIndex(PumpConfig(CurrentConfig).RawDataFileName)
                        ' A data set index of 0 means no set matched the file name. ReturnFlow
                        ' then stays at zero and the no-solution flag is returned below.
                        If dataindex > 0 Then
                            ReturnFlow = ComponentData.RawDataManager.Item(dataindex).GetMaxXValue()
                        End If
                    End If
                    If ReturnFlow > 0 Then
                        ReturnFlow1 = ImpellerRatioUsed * EndPointSpeed * ReturnFlow * NumberParallelPumps * PumpCQ
                    Else
                        ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
                    End If
                Case clsPump.optVariationTypeEnum.optVariationTypeFixedSpeed
                    'fixed speed (constant rpm)
                    If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Then
                        'extrapolation
                        impdialowindex = 1
                        impdiahighindex = 1
                        ' Below the smallest diameter only entry 1 is scaled. For example, a
                        ' solver size of 9 against a diameter of 10 gives a ratio of 0.9, which
                        ' shrinks that entry's runout.
                        ImpellerRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(impdialowindex).ImpellerDiaSolver
                        ' The runout is read from the unadjusted configuration, while the diameter
                        ' ratio above uses the adjusted configuration.
                        Runout0 = mvarPumpConfigUnadjusted(impdialowindex).RunoutFlow
                        If Runout0 <= 0 Then
                            dataindex = ComponentData.RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(impdialowindex).RawDataFileName)
                            If dataindex > 0 Then
                                Runout0 = ComponentData.RawDataManager.Item(dataindex).GetMaxXValue()
                            Else
                                ' With no data set, the flag is set here and Runout0 stays
                                ' non-positive, so the scaling below is skipped and the flag is
                                ' returned.
                                ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
                            End If
                        End If
                        If Runout0 > 0 Then
                            ReturnFlow1 = ImpellerRatio * EndPointSpeed * Runout0 * NumberParallelPumps * PumpCQ
                        End If
                    ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                        'extrapolation
                        impdialowindex = NumImpellersAtRPM
                        impdiahighindex = NumImpellersAtRPM
                        ' Above the largest diameter the ratio exceeds 1. For example, a size of
                        ' 12 against 11 gives about 1.09, which stretches the last entry's runout.
                        ImpellerRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(impdiahighindex).ImpellerDiaSolver
                        Runout0 = mvarPumpConfigUnadjusted(impdiahighindex).RunoutFlow
                        If Runout0 <= 0 Then
                            dataindex = ComponentData.RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(impdiahighindex).RawDataFileName)
                            If dataindex > 0 Then
                                Runout0 = ComponentData.RawDataManager.Item(dataindex).GetMaxXValue()
                            Else
                                ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
                            End If
                        End If
                        If Runout0 > 0 Then
                            ReturnFlow1 = ImpellerRatio * EndPointSpeed * Runout0 * NumberParallelPumps * PumpCQ
                        End If
                    Else
                        ' The range checks above ensure the size lies strictly between the first
                        ' and last diameters. With ascending diameters, the walk therefore stops
                        ' before NumImpellersAtRPM. Example: diameters 8, 10 and 12 with a size of
                        ' 9 stop at i = 1, so the bracketing entries are 1 and 2.
                        i = 1
                        Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(i + 1).ImpellerDiaSolver
                            i += 1
                        Loop
                        locallowindex = i
                        localhighindex = i + 1
                        ' The ratio to the lower diameter is at least 1, so ReturnFlow0 is the
                        ' lower entry's runout scaled up to the solver size.
                        ImpellerRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(locallowindex).ImpellerDiaSolver
                        Runout0 = mvarPumpConfigUnadjusted(locallowindex).RunoutFlow
                        If Runout0 <= 0 Then
                            dataindex = ComponentData.RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(locallowindex).RawDataFileName)
                            If dataindex > 0 Then
                                Runout0 = ComponentData.RawDataManager.Item(dataindex).GetMaxXValue()
                            Else
                                ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
                            End If
                        End If
                        If Runout0 > 0 Then
                            ReturnFlow0 = ImpellerRatio * EndPointSpeed * Runout0 * NumberParallelPumps * PumpCQ
                        End If
                        ' The ratio to the higher diameter is below 1, so ReturnFlow is the higher
                        ' entry's runout scaled down to the solver size.
                        ImpellerRatio = ImpellerSizeSolver / mvarPumpConfigAdjusted(localhighindex).ImpellerDiaSolver
                        Runout0 = mvarPumpConfigUnadjusted(localhighindex).RunoutFlow
                        If Runout0 <= 0 Then
                            dataindex = ComponentData.RawDataManager.GetDataSetIndex(mvarPumpConfigUnadjusted(localhighindex).RawDataFileName)
                            If dataindex > 0 Then
                                Runout0 = ComponentData.RawDataManager.Item(dataindex).GetMaxXValue()
                            Else
                                ' A flag set here, or at the lower entry, does not decide the
                                ' result. The choice below depends only on whether both scaled
                                ' flows are positive.
                                ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
                            End If
                        End If
                        If Runout0 > 0 Then
                            ReturnFlow = ImpellerRatio * EndPointSpeed * Runout0 * NumberParallelPumps * PumpCQ
                        End If
                        If ReturnFlow > 0 And ReturnFlow0 > 0 Then
                            ' ReturnFlow0 sits at the lower diameter and ReturnFlow at the higher
                            ' one, with the solver size as the interpolation point.
                            ReturnFlow1 = CommonNumbers.Interpolate_Y((ImpellerSizeSolver), mvarPumpConfigAdjusted(locallowindex).ImpellerDiaSolver, mvarPumpConfigAdjusted(localhighindex).ImpellerDiaSolver, ReturnFlow0, ReturnFlow)
                        Else
                            ReturnFlow1 = Common_Mod.GetSpecialOutputFlags(optObjSPType.optobjSpIsNoSolution, False)
                        End If
                    End If
            End Select
        End If
        GetEndOfCurveAdjusted = ReturnFlow1
    End Function

    ''' <summary>
    ''' Resets the transient model to none when it is neither none nor maneuver and the first
    ''' transient data set holds no points. A model left with no data is therefore dropped whatever
    ''' AbsoluteTime holds.
    ''' </summary>
    Public Sub CheckAndClearTransientModel()
        If TransientModel <> clsPump.optTransModelEnum.optTransModelNone Then
            If TransientModel <> clsPump.optTransModelEnum.optTransModelManeuver Then
                If AbsoluteTime > 0 Then
                    If mvarTransientData(0).NumDataPoints = 0 Then TransientModel = clsPump.optTransModelEnum.optTransModelNone
                Else
                    If mvarTransientData(0).NumDataPoints = 0 Then TransientModel = clsPump.optTransModelEnum.optTransModelNone
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Maps the older parameter codes 110 through 137 onto the optI4MDParamType members one for
    ''' one, in order. Any other value is returned unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(OldI4Param As Integer) As Integer
        Select Case OldI4Param
            Case 110
                ConvertI4MDParam = optI4MDParamType.optI4MDParamMotorPumpType
            Case 111
                ConvertI4MDParam = optI4MDParamType.optI4MDParamMotorType
            Case 112
                ConvertI4MDParam = optI4MDParamType.optI4MDParamMotorScale
            Case 113
                ConvertI4MDParam = optI4MDParamType.optI4MDParamMotorPercent
            Case 114
                ConvertI4MDParam = optI4MDParamType.optI4MDParamControlType
            Case 115
                ConvertI4MDParam = optI4MDParamType.optI4MDParamControlValue
            Case 116
                ConvertI4MDParam = optI4MDParamType.optI4MDParamControlPressStag
            Case 117
                ConvertI4MDParam = optI4MDParamType.optI4MDParamPumpCheckClosed
            Case 118
                ConvertI4MDParam = optI4MDParamType.optI4MDParamFlowType
            Case 119
                ConvertI4MDParam = optI4MDParamType.optI4MDParamPressType
            Case 120
                ConvertI4MDParam = optI4MDParamType.optI4MDParamViscCorrType
            Case 121
                ConvertI4MDParam = optI4MDParamType.optI4MDParamThermEffType
            Case 122
                ConvertI4MDParam = optI4MDParamType.optI4MDParamThermPercent
            Case 123
                ConvertI4MDParam = optI4MDParamType.optI4MDParamSubmergedPump
            Case 124
                ConvertI4MDParam = optI4MDParamType.optI4MDParamFourQuadAngle
            Case 125
                ConvertI4MDParam = optI4MDParamType.optI4MDParamFourQuadDef
            Case 126
                ConvertI4MDParam = optI4MDParamType.optI4MDParamFourQuadRat
            Case 127
                ConvertI4MDParam = optI4MDParamType.optI4MDParamStartupSpeed
            Case 128
                ConvertI4MDParam = optI4MDParamType.optI4MDParamPdFLowrateType
            Case 129
                ConvertI4MDParam = optI4MDParamType.optI4MDParamControlIfExceeded
            Case 130
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventParameter
            Case 131
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventOperator
            Case 132
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventFirstObject
            Case 133
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventFirstLocation
            Case 134
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventSecondObject
            Case 135
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventSecondLocation
            Case 136
                ConvertI4MDParam = optI4MDParamType.optI4MDParamEventAbsTime
            Case 137
                ConvertI4MDParam = optI4MDParamType.optI4MDParamImpellerData
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select
    End Function

    ''' <summary>
    ''' Blade trim returns the solver ratio when it is positive and the stored ratio otherwise.
    ''' Fixed speed divides the solver size, or the stored size when the solver size is not
    ''' positive, by the given configuration's diameter; 9 over 10 gives 0.9. Any other variation
    ''' type matches no case and returns 0.
    ''' </summary>
    Friend Function GetImpellerRatio(ByVal LocalConfig As Integer) As Single
        Select Case Me.ImpellerVariationType
            Case clsPump.optVariationTypeEnum.optVariationTypeNone
                GetImpellerRatio = 1.0#
            Case clsPump.optVariationTypeEnum.optVariationTypeBladeTrim
                If Me.ImpellerRatioSolver > 0 Then
                    GetImpellerRatio = Me.ImpellerRatioSolver
                Else
                    GetImpellerRatio = Me.ImpellerRatio
                End If
            Case clsPump.optVariationTypeEnum.optVariationTypeFixedSpeed
                If Me.ImpellerSizeSolver > 0 Then
                    GetImpellerRatio = Me.ImpellerSizeSolver / mvarPumpConfig(LocalConfig).ImpellerDiaSolver
                Else
                    GetImpellerRatio = Me.ImpellerSize / mvarPumpConfig(LocalConfig).ImpellerDiaSolver
                End If
        End Select
    End Function

    ''' <summary>
    ''' Gets the parent junction's max-cost group name for the cost type and looks up its index
    ''' among the workspace groups of the matching pump max-cost group type. An empty name, a cost
    ''' type other than the three handled, or any exception gives 0.
    ''' </summary>
    Friend Function GetMaxCostGroupIndex(ByVal LocalCostType As GlobalDeclarations.optobjCostTypeEnum) As Integer
        Dim RRG As String
        Dim GroupIndex As Integer = 0

        Try
            RRG = GlobalDeclarations.JctObj(Me.ParentJctIndex).GetMaxCostGroup(LocalCostType)
            If CommonStrings.EmptyString(RRG) = False Then
                Select Case LocalCostType
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaterial
                        GroupIndex = ComponentData.WkspGroups.GetGroupNameIndex(RRG, Group_Cls.grouptypeEnum.grouptypeMaxCostPumpMaterial)
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeInstallation
                        GroupIndex = ComponentData.WkspGroups.GetGroupNameIndex(RRG, Group_Cls.grouptypeEnum.grouptypeMaxCostPumpInstall)
                    Case GlobalDeclarations.optobjCostTypeEnum.optobjCostTypeMaintenance
                        GroupIndex = ComponentData.WkspGroups.GetGroupNameIndex(RRG, Group_Cls.grouptypeEnum.grouptypeMaxCostPumpMaint)
                End Select
            End If
            GetMaxCostGroupIndex = GroupIndex
        Catch ex As System.Exception
            GetMaxCostGroupIndex = 0
        End Try
    End Function

    ''' <summary>
    ''' Links this pump and the pump numbered LinkedPumpNumber across the takeoff junction. In the
    ''' upstream configuration this pump points downstream to the linked pump, and the linked pump
    ''' points upstream to the takeoff junction number. The downstream configuration mirrors this,
    ''' and -1 marks the unused side. Links are stored as junction numbers, and indexes are derived
    ''' only to reach the objects.
    ''' </summary>
    Public Sub SyncTakeoffPumps(ByRef TakeoffConfig As GlobalDeclarations.pumptakeoffConfig, ByRef LocalFormJctObj As JunctionCommon, ByRef LinkedPumpNumber As Integer, Optional ByVal UpdateLinksOnly As Boolean = False)
        Dim i As Integer
        Dim TakeoffJctNumber As Integer
        Dim LinkPumpJctIndex As Integer
        Dim TakeoffJunctionIndex As Integer

        TakeoffJctNumber = LocalFormJctObj.Number
        ' Clearing links that name either number, before new ones are written, stops other pumps
        ' from still pointing at these junctions. A LinkedPumpNumber of 0 or less therefore only
        ' removes links.
        Me.ClearPumpLinksForTakeoff(TakeoffJctNumber)
        Me.ClearPumpLinksForTakeoff(LinkedPumpNumber)
        If LinkedPumpNumber > 0 Then
            TakeoffJunctionIndex = JctIndexFromTag(TakeoffJctNumber)
            LinkPumpJctIndex = JctIndexFromTag(LinkedPumpNumber)
            Select Case TakeoffConfig
                Case GlobalDeclarations.pumptakeoffConfig.UpstreamOfTakeoff
                    Me.UpstreamJctForTakeoffCalcs = -1
                    Me.DownstreamJctForTakeoffCalcs = LinkedPumpNumber
                    With GlobalDeclarations.JctObj(LinkPumpJctIndex).JPump
                        .UpstreamJctForTakeoffCalcs = TakeoffJctNumber
                        .DownstreamJctForTakeoffCalcs = -1
                    End With
                Case GlobalDeclarations.pumptakeoffConfig.DownStreamOfTakeoff
                    Me.UpstreamJctForTakeoffCalcs = LinkedPumpNumber
                    Me.DownstreamJctForTakeoffCalcs = -1
                    With GlobalDeclarations.JctObj(LinkPumpJctIndex).JPump
                        .UpstreamJctForTakeoffCalcs = -1
                        .DownstreamJctForTakeoffCalcs = TakeoffJctNumber
                    End With
            End Select
            ' With UpdateLinksOnly set, only the link fields change and the linked pump keeps its
            ' own settings.
            If UpdateLinksOnly = False Then
                With GlobalDeclarations.JctObj(LinkPumpJctIndex).JPump
                    ' The linked pump is always forced to the centrifugal-only category, whatever
                    ' this pump's category is.
                    If .PumpCategory <> clsPump.optiDraw4PumpCategoryEnum.OnlyCentrifugal Then
                        .PumpCategory = clsPump.optiDraw4PumpCategoryEnum.OnlyCentrifugal
                    End If
                    .PumpType = Me.PumpType
                    ' Configurations are cleared only for non-programmed types, so a programmed
                    ' linked pump keeps its curve configurations.
                    If .PumpType <> clsPump.PumpTypeEnum.ptProgrammed Then
                        .ClearConfigs()
                    End If

                    ' Elevation and special condition belong to the linked junction object, not to
                    ' its pump. A single elevation is kept by zeroing the outlet elevation and
                    ' turning off the second elevation.
                    With GlobalDeclarations.JctObj(LinkPumpJctIndex)
                        .Elevation = LocalFormJctObj.Elevation
                        .ElevationUnits = LocalFormJctObj.ElevationUnits
                        .ElevationOut = 0
                        .SecondElevationUsed = False
                        .SpecialCondition = LocalFormJctObj.SpecialCondition
                    End With

                    .Stagnation = LocalFormJctObj.JPump.Stagnation
                    .PressureType = LocalFormJctObj.JPump.PressureType
                    .PressureUnits = LocalFormJctObj.JPump.PressureUnits
                    .FlowType = LocalFormJctObj.JPump.FlowType
                    .FlowUnits = LocalFormJctObj.JPump.FlowUnits
                    .PowerType = LocalFormJctObj.JPump.PowerType
                    .PowerUnits = LocalFormJctObj.JPump.PowerUnits
                    .Speed = LocalFormJctObj.JPump.Speed
                    .PumpState = LocalFormJctObj.JPump.PumpState
                    .ImpellerData = LocalFormJctObj.JPump.ImpellerData
                    .IntegralCheckValve = LocalFormJctObj.JPump.IntegralCheckValve
                    .ControlType = LocalFormJctObj.JPump.ControlType
                    .ControlValue = LocalFormJctObj.JPump.ControlValue
                    .ControlUnits = LocalFormJctObj.JPump.ControlUnits
                    .ControlIfExceeded = LocalFormJctObj.JPump.ControlIfExceeded
                    .ControlPressureStagnation = LocalFormJctObj.JPump.ControlPressureStagnation
                    .ViscosityCorrection = LocalFormJctObj.JPump.ViscosityCorrection
                    .ThermalEffType = LocalFormJctObj.JPump.ThermalEffType
                    .ThermalPercentage = LocalFormJctObj.JPump.ThermalPercentage
                    .ThermalPercentageUnits = LocalFormJctObj.JPump.ThermalPercentageUnits
                    .NPSHRefElevation = LocalFormJctObj.JPump.NPSHRefElevation

                    ' Motor and VFD efficiency data are cleared first, so CopyMeFrom loads the
                    ' form pump's data into empty holders.
                    .ClearAllMotorAndVFDEffData(False)

                    .mvarMotorEfficiency.CopyMeFrom(LocalFormJctObj.JPump.MotorEfficiency)
                    .mvarVFDEfficiency.CopyMeFrom(LocalFormJctObj.JPump.VFDEfficiency)

                    .PctDependentValues = LocalFormJctObj.JPump.PctDependentValues
                    .TransientSpecialCondition = LocalFormJctObj.JPump.TransientSpecialCondition
                    .RepeatTransient(0) = LocalFormJctObj.JPump.RepeatTransient(0)
                    .RepeatTransient(1) = LocalFormJctObj.JPump.RepeatTransient(1)
                    .AbsoluteTime = LocalFormJctObj.JPump.AbsoluteTime
                    ' Event slots 0 and 1 are both transferred, and each slot's transient data is
                    ' cleared before the form pump's data is loaded into it.
                    For i = 0 To 1
                        .mvarEventParameter(i) = LocalFormJctObj.JPump.EventParameter(i)
                        .mvarEventOperator(i) = LocalFormJctObj.JPump.EventOperator(i)
                        .mvarEventValue(i) = LocalFormJctObj.JPump.EventValue(i)
                        .mvarEventValueUnits(i) = LocalFormJctObj.JPump.EventValueUnits(i)
                        .mvarEventFirstLocation(i) = LocalFormJctObj.JPump.EventFirstLocation(i)
                        .mvarEventFirstObject(i) = LocalFormJctObj.JPump.EventFirstObject(i)
                        .mvarEventSecondLocation(i) = LocalFormJctObj.JPump.EventSecondLocation(i)
                        .mvarEventSecondObject(i) = LocalFormJctObj.JPump.EventSecondObject(i)

                        .ClearAllTransientData(i, False)
                        .mvarTransientData(i).CopyMeFrom(LocalFormJctObj.JPump.TransientData(i))
                    Next i
                    .SubmergedPump = LocalFormJctObj.JPump.SubmergedPump
                    .TransientModel = LocalFormJctObj.JPump.TransientModel
                    .Inertia = LocalFormJctObj.JPump.Inertia
                    .InertiaUnits = LocalFormJctObj.JPump.InertiaUnits
                    .RatedSpeed = LocalFormJctObj.JPump.RatedSpeed
                    .FourQuadSource = LocalFormJctObj.JPump.FourQuadSource
                    .NumAngleIncr = LocalFormJctObj.JPump.NumAngleIncr
                    .FourQuadDataAngleType = LocalFormJctObj.JPump.FourQuadDataAngleType
                    .FourQuadData.CopyMeFrom(LocalFormJctObj.JPump.FourQuadData)
                    .FourQuadRatedConditions = LocalFormJctObj.JPump.FourQuadRatedConditions
                    .InertiaEstimate_RatedSpeed = LocalFormJctObj.JPump.InertiaEstimate_RatedSpeed
                    .InertiaEstimate_RatedHead = LocalFormJctObj.JPump.InertiaEstimate_RatedHead
                    .InertiaEstimate_RatedHeadUnits = LocalFormJctObj.JPump.InertiaEstimate_RatedHeadUnits
                    .InertiaEstimate_RatedFlow = LocalFormJctObj.JPump.InertiaEstimate_RatedFlow
                    .InertiaEstimate_RatedFlowUnits = LocalFormJctObj.JPump.InertiaEstimate_RatedFlowUnits
                    .InertiaEstimate_RatedEff = LocalFormJctObj.JPump.InertiaEstimate_RatedEff
                    .InertiaEstimate_RatedEffUnits = LocalFormJctObj.JPump.InertiaEstimate_RatedEffUnits
                    .InertiaEstimate_FluidDensity = LocalFormJctObj.JPump.InertiaEstimate_FluidDensity
                    .InertiaEstimate_FluidDensityUnits = LocalFormJctObj.JPump.InertiaEstimate_FluidDensityUnits
                    .InertiaEstimate_UseSystemProperties = LocalFormJctObj.JPump.InertiaEstimate_UseSystemProperties
                End With
                ' DoFinalJctSpecXfer runs only after every field above has been set on the linked
                ' pump.
                Call DoFinalJctSpecXfer(Nothing, LinkPumpJctIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans pump junctions 1 through the pump count and resets to -1 any upstream or downstream
    ''' takeoff link equal to PumpNumber. Unlinked sides already hold -1, so passing -1 changes
    ''' nothing.
    ''' </summary>
    Public Sub ClearPumpLinksForTakeoff(ByRef PumpNumber As Integer)
        Dim i As Integer
        Dim LinkIndex As Integer
        Dim pumpcount As Integer

        LinkIndex = 0
        pumpcount = ComponentData.NumberOfComponentTypes(ComponentTypeEnum.CompTypeJunctionPump)
        For i = 1 To pumpcount
            LinkIndex = 0
            If GlobalDeclarations.JctPump(i).JPump.UpstreamJctForTakeoffCalcs = PumpNumber Then
                GlobalDeclarations.JctPump(i).JPump.UpstreamJctForTakeoffCalcs = -1
            End If
            If GlobalDeclarations.JctPump(i).JPump.DownstreamJctForTakeoffCalcs = PumpNumber Then
                GlobalDeclarations.JctPump(i).JPump.DownstreamJctForTakeoffCalcs = -1
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Returns the first grid row, from row 0 upward, whose RowData equals ItemID. When no row
    ''' matches, it returns the default 0, the same value as a match in row 0.
    ''' </summary>
    Public Function GetIndexForGridItem(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ItemID As Integer) As Integer

        Dim i As Integer
        With GEGrid
            For i = 0 To .Rows - 1
                If .RowData(i) = ItemID Then
                    GetIndexForGridItem = i
                    Exit Function
                End If
            Next i
        End With
    End Function
    Public Sub SetGlobalEditGridDependents(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridRow As Integer, ByRef GridCol As Integer, ByVal BoxChecked As C1.Win.C1FlexGrid.Classic.CellCheckedSettings)

    End Sub

    ''' <summary>
    ''' Builds the transient data grid's column headers from the transient model. Time-based models
    ''' get Data Point, Time and one value column chosen by pump category, control type and whether
    ''' values are percentages of steady state. Impeller and startup models get a speed column
    ''' chosen by StartupSpeedType plus a torque column. Maneuver and both-way models get percent
    ''' speed and torque. vbNewLine splits a header over two lines, and any other model returns an
    ''' empty list.
    ''' </summary>
    Private Function GetTransientGridHeaderNames() As List(Of String)
        Dim strList As New List(Of String)

        Select Case TransientModel
            Case clsPump.optTransModelEnum.optTransModelSS, clsPump.optTransModelEnum.optTransModelSSF
                strList.Add("Data" & vbNewLine & "Point")
                strList.Add("Time")

                If PctDependentValues = 0 Then   'values are fixed
                    If PumpCategory = 0 Then 'constant speed
                        Select Case ControlType
                            Case clsPump.optControlTypeEnum.optControlTypeVelocity
                                strList.Add("Pump Speed")
                            Case clsPump.optControlTypeEnum.optControlTypeHead
                                strList.Add("Disch. Head")
                            Case clsPump.optControlTypeEnum.optControlTypeIPressure
                                strList.Add("Disch. Pressure")
                            Case clsPump.optControlTypeEnum.optControlTypeQ
                                strList.Add("Vol. Flow")
                            Case clsPump.optControlTypeEnum.optControlTypeQmass
                                strList.Add("Mass Flow")
                            Case clsPump.optControlTypeEnum.optControlTypeSuctionHead
                                strList.Add("Suction Head")
                            Case clsPump.optControlTypeEnum.optControlTypeSuctionPressure
                                strList.Add("Suction Pressure")
                        End Select
                    ElseIf PumpCategory = 1 Then
                        ' For category 1, flowrate types 1 and 2 show percent speed. Otherwise
                        ' PumpType 1 or 2 picks volume or mass flow, and any other PumpType adds
                        ' no value column.
                        If PD_FlowrateType = 1 Or PD_FlowrateType = 2 Then
                            strList.Add("Pump Speed" & vbNewLine & "(Percent)")
                        Else
                            If PumpType = 1 Then
                                strList.Add("Vol. Flow")
                            ElseIf PumpType = 2 Then
                                strList.Add("Mass Flow")
                            End If
                        End If
                    End If
                Else    'values entered as a pct of steady-state value
                    If PumpCategory = 0 Then 'constant speed
                        Select Case ControlType
                            Case clsPump.optControlTypeEnum.optControlTypeVelocity
                                strList.Add("% Speed of" & vbNewLine & "Steady-State")
                            Case clsPump.optControlTypeEnum.optControlTypeHead
                                strList.Add("% Disch. Head" & vbNewLine & "Steady-State")
                            Case clsPump.optControlTypeEnum.optControlTypeIPressure
                                strList.Add("% Disch. Pressure" & vbNewLine & "Steady-State")
                            Case clsPump.optControlTypeEnum.optControlTypeQ
                                strList.Add("% Vol. Flow" & vbNewLine & "Steady-State")
                            Case clsPump.optControlTypeEnum.optControlTypeQmass
                                strList.Add("% Mass Flow" & vbNewLine & "Steady-State")
                            Case clsPump.optControlTypeEnum.optControlTypeSuctionHead
                                strList.Add("% Suction Head" & vbNewLine & "Steady-State")
                            Case clsPump.optControlTypeEnum.optControlTypeSuctionPressure
                                strList.Add("% Suction Pressure" & vbNewLine & "Steady-State")
                        End Select
                    ElseIf PumpCategory = 1 Then
                        ' Category 1 headers are the same as in the fixed-value branch and carry
                        ' no percent-of-steady-state label.
                        If PD_FlowrateType = 1 Or PD_FlowrateType = 2 Then
                            strList.Add("Pump Speed" & vbNewLine & "(Percent)")
                        Else
                            If PumpType = 1 Then
                                strList.Add("Vol. Flow")
                            ElseIf PumpType = 2 Then
                                strList.Add("Mass Flow")
                            End If
                        End If
                    End If
                End If
            Case clsPump.optTransModelEnum.optTransModelImpCms, clsPump.optTransModelEnum.optTransModelStartup
                strList.Add("Data" & vbNewLine & "Point")
                Select Case StartupSpeedType
                    Case Is = clsPump.optStartupSpeedTypeEnum.SpeedRPM
                        strList.Add("Shaft Speed" & vbNewLine & "(rpm)")
                        strList.Add("Motor or Driver" & vbNewLine & "Torque")
                    Case Is = clsPump.optStartupSpeedTypeEnum.SpeedPctRated
                        strList.Add("Pump Speed" & vbNewLine & "(Percent)")
                        strList.Add("Motor or Driver" & vbNewLine & "Torque")
                    Case Is = clsPump.optStartupSpeedTypeEnum.SpeedPctSync
                        strList.Add("Motor Speed" & vbNewLine & "(Percent)")
                        strList.Add("Motor or Driver" & vbNewLine & "Torque")
                End Select
            Case clsPump.optTransModelEnum.optTransModelManeuver, clsPump.optTransModelEnum.optTransModelBothway
                strList.Add("Data" & vbNewLine & "Point")
                strList.Add("Pump Speed" & vbNewLine & "(Percent)")
                strList.Add("Motor or Driver" & vbNewLine & "Torque")
        End Select
        Return strList
    End Function

    Friend Function GetSuggested4QDataSetIndex(ByVal Ns As Single, ByVal ApplyFilter As Boolean) As Integer
        Dim RetVal As Integer
        GetSuggested4QDataSetIndex = RetVal

    End Function

    ''' <summary>
    ''' Backflow is allowed when there is no integral check valve, or when the check valve's close
    ''' velocity is numeric and negative. A non-numeric or non-negative close velocity blocks it.
    ''' </summary>
    Private Function ConfigurationAllowsBackflow() As Boolean
        If IntegralCheckValve = True Then
            If IsNumeric(CloseVelocity) Then
                If CloseVelocity < 0 Then
                    ConfigurationAllowsBackflow = True
                Else
                    ConfigurationAllowsBackflow = False
                End If
            Else
                ConfigurationAllowsBackflow = False
            End If
        Else
            ConfigurationAllowsBackflow = True
        End If

    End Function

    Public Structure PDAccHeadItem
        Dim PipeTag As Integer
        Dim PDAccHead As Single
    End Structure

    ''' <summary>
    ''' Samples the solver's pump pressure rise at zero flow and at 100 evenly spaced flows up to
    ''' EndFlowrate, with EndFlowrate capped at the scaled runout flow. Returns True only if no
    ''' sample, reduced by Tolerance, exceeds the lowest value seen so far. Non-programmed pumps, no
    ''' current configuration, a non-positive constant fit, or a data fit without a usable data set
    ''' return the default False.
    ''' </summary>
    Friend Function DoesPumpCurveAlwaysDecend(ByVal EndFlowrate As Single, Optional ByVal LocalSpeed As Single = 1.0#, Optional ByVal Tolerance As Single = 0.01!) As Boolean

        Dim LocalDP2 As Single
        Dim ReturnFlow As Single
        Dim RhoLocal As Single
        Dim datacount As Integer
        Dim dataindex As Integer
        Dim i As Integer
        Dim StartPtIndex As Single
        Dim LocalDP0 As Single
        Dim LocalPipeIndex As Integer

        If Me.mvarPumpType <> clsPump.PumpTypeEnum.ptProgrammed Then
            DoesPumpCurveAlwaysDecend = False
        ElseIf Me.CurrentConfig > 0 Then
            If Me.mvarPumpConfig(Me.CurrentConfig).CurveFitType = clsPump.optCurveFitTypeEnum.OptCurveFitTypeConst Then
                If Me.mvarPumpConfig(Me.CurrentConfig).CurveFitConstant(0) <= 0 Then
                    Exit Function
                End If
            ElseIf Me.mvarPumpConfig(Me.CurrentConfig).CurveFitType = clsPump.optCurveFitTypeEnum.OptCurveFitTypeData Then
                ' A data fit needs a data set name, an index found for that name and at least one
                ' point; otherwise the function exits with False.
                If CommonStrings.UnitsExist(Me.mvarPumpConfig(Me.CurrentConfig).RawDataFileName) = False Then
                    Exit Function
                End If
                dataindex = ComponentData.RawDataManager.GetDataSetIndex(Me.mvarPumpConfig(Me.CurrentConfig).RawDataFileName)
                If dataindex = 0 Then
                    Exit Function
                ElseIf ComponentData.RawDataManager.Item(dataindex).NumDataPoints = 0 Then
                    Exit Function
                End If
            End If
            If Me.mvarPumpConfig(Me.CurrentConfig).RunoutFlow > 0 Then
                ' With fixed properties, density is the system density converted to lbm/ft3. With
                ' variable properties, the solver supplies it at the parent junction for the first
                ' connected pipe.
                If ComponentData.SystemData.VariableProperties = 0 Then
                    RhoLocal = ComponentData.SystemData.Density * Units_Mod.Convert_To_lbm_ft3(ComponentData.SystemData.DensityUnits)
                Else
                    LocalPipeIndex = Math.Abs(GlobalDeclarations.JctObj(Me.ParentJctIndex).PipeIndex(1))
                    RhoLocal = SolveMod.GetRhoAtJct(Me.ParentJctIndex, LocalPipeIndex)
                End If

                'First convert runout flow to fps and multiply by density
                Select Case FlowType
                    Case clsPump.optFlowTypeEnum.optFlowTypeVolume
                        ReturnFlow = Me.mvarPumpConfig(CurrentConfig).RunoutFlow * Units_Mod.Convert_To_CFS(FlowUnits) * RhoLocal
                    Case clsPump.optFlowTypeEnum.optFlowTypeMass
                        ' Mass runout is only converted to lbm/s and is not multiplied by density.
                        ' A FlowType other than these two leaves ReturnFlow at zero, which then
                        ' caps EndFlowrate to zero.
                        ReturnFlow = Me.mvarPumpConfig(CurrentConfig).RunoutFlow * Units_Mod.Convert_To_lbm_s(FlowUnits, -1)
                End Select
                ' The cap uses the ImpellerRatio property directly, not GetImpellerRatio.
                ReturnFlow = ReturnFlow * LocalSpeed * Me.ImpellerRatio

                If EndFlowrate > ReturnFlow Then
                    EndFlowrate = ReturnFlow
                End If
            End If

            datacount = 100
            ' Example: an EndFlowrate of 500 gives a step of 5, so flows 5, 10, … 500 are each
            ' compared with a running minimum that starts at the zero-flow value.
            StartPtIndex = EndFlowrate / datacount

            LocalDP0 = SolveMod.PumpDP(Me.ParentJctIndex, 0.0#, False, False, LocalSpeed, False, False, -1.0!)
            For i = 1 To datacount
                LocalDP2 = SolveMod.PumpDP(Me.ParentJctIndex, StartPtIndex * i, False, False, LocalSpeed, False, False, -1.0!)
                ' Example with Tolerance 0.01 and a running minimum of 100: a sample of 101.5
                ' gives 100.485, which exceeds 100, so the curve counts as rising and False is
                ' returned. A sample of 100.8 gives 99.792 and passes.
                If LocalDP2 * (1 - Tolerance) > LocalDP0 Then
                    Exit Function
                ElseIf LocalDP2 < LocalDP0 Then
                    LocalDP0 = LocalDP2
                End If
            Next i
            DoesPumpCurveAlwaysDecend = True

        End If

    End Function

    ''' <summary>
    ''' Finds the no-load mass flow of the pump running as a turbine, then stores
    ''' NoLoadCurveConstant as the no-load head divided by the square of the no-load volumetric
    ''' flow. Data fits take the flow where the adjusted raw data crosses zero. Constant fits use a
    ''' Brent search for the flow whose GetPumpPower matches Ecurve. Any other fit type reuses the
    ''' NoLoadMassFlow already held.
    ''' </summary>
    Friend Sub GetPATNoLoadCurveConstant()
        Dim QNo, QNob, HNo, HNob As Double
        Dim Area, Rho As Single
        Dim Ecurve As Double
        Dim PipeTag As Integer

        If mvarPumpConfigAdjusted(1).CurveFitType = clsPump.optCurveFitTypeEnum.OptCurveFitTypeData Then
            'if pump is data fit, calculate no-load flows
            'find Q0 where pump curve crosses X axis
            Me.NoLoadMassFlow = mvarRawDataAdjusted(1).GetInterpolatedXValueFromY(0, DataSetTypeEnum.ySinglePts, True, 0, False)
        ElseIf mvarPumpConfigAdjusted(1).CurveFitType = clsPump.optCurveFitTypeEnum.OptCurveFitTypeConst Then
            PipeTag = Math.Abs(GlobalDeclarations.JctObj(Me.ParentJctIndex).PipeIndex(1))
            Area = GlobalDeclarations.PipeObj(PipeTag).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
            Rho = Me.getDensity(0)
            ' The search target is the density times the force times the first connected pipe's
            ' area at its solver-reduced diameter.
            Ecurve = Rho * 5.0! * Area  '5 is an arbitrary lb unsteady force
            'Now use Brent root finder to find flowrate at specified force
            Dim dblEOC As Double = 1.0
            Dim dblStrFlow As Double = 1.0
            Dim dblStrFlowMaxRoot As Double = 0.0
            Dim dblEndFlow As Double = 100000.0
            Dim IntMaxIt As Integer = 1000
            Dim dblAccuracy As Double = 0.000001
            Dim BrentRoot As New CommonRootFinders.Brent(Ecurve, dblEOC, dblStrFlow, dblStrFlowMaxRoot, dblEndFlow, IntMaxIt, dblAccuracy, False, 5, 0.0)
            Dim ErrorCode As CommonRootFinders.RootFinderErrorEnum
            Dim dblXEval, dblGOFAt0 As Double
            Do
                dblXEval = BrentRoot.GetNextEvaluation(False)
                Try
                    ' An evaluation that throws is reported as errored rather than aborting, so
                    ' the search can go on with other flows.
                    dblGOFAt0 = Me.GetPumpPower(dblXEval)
                    BrentRoot.AddEvaluation(dblXEval, dblGOFAt0)
                Catch ex As System.Exception
                    BrentRoot.AddErroredEvaluation(dblXEval)
                End Try
            Loop Until BrentRoot.IterationComplete(ErrorCode)
            ' No error code changes the outcome: in each case the last evaluated flow becomes the
            ' no-load flow.
            Select Case ErrorCode
                Case CommonRootFinders.RootFinderErrorEnum.RS_ERR_NONE
                    'ok
                Case CommonRootFinders.RootFinderErrorEnum.RS_ERR_ROOT_NOT_FOUND
                    'if Brent fails - can could try Ridders as backup
                Case CommonRootFinders.RootFinderErrorEnum.RS_ERR_MAX_EVAL
                    'ok
            End Select

            Me.NoLoadMassFlow = dblXEval
        End If

        Rho = Me.getDensity(0)
        ' Dividing by density turns the no-load mass flow into the volumetric flow that the curve
        ' constant is based on.
        QNo = Me.NoLoadMassFlow / Rho
        'Now we need the head-flowrate DP curve
        Call Me.UpdatePATCurveData(1.0!)
        HNo = Me.GetPumpAsTurbineDP(Me.NoLoadMassFlow, True) 'true because energy needed
        'convert units
        HNob = HNo / (Rho * ComponentData.SystemData.Gravity * 0.0069444438888889)
        ' Example: a head of 40 at a volumetric flow of 2 gives 40 / 4 = 10. A zero no-load flow
        ' makes this Double division yield infinity or NaN rather than throwing.
        Me.NoLoadCurveConstant = HNob / (QNo ^ 2)
    End Sub
End Class
