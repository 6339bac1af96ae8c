''' <summary>
''' The numbering of the output parameter arrays that SetUpOutputParamObjects fills: each name is
''' the index of its parameter in its array and the ID that the display orders, the model file
''' and the solver's output routines use for it.
''' </summary>
Partial Module Output_Mod

    ''' <summary>Pipe parameters (PipeOutputParams, PipeTransOutputParams): the IDs the solver's pipe output routines select on.</summary>
    Friend Enum CompResultType As Integer
        ''' <summary>
        ''' The pipe IDs are fixed numbers, not a running count: 1 and 2 have no name, and gaps such
        ''' as 5 and 6 follow. The largest is cMassFluidContained at 174. Each name is also the
        ''' index into its array, so a pipe parameter array indexed by these IDs needs an upper
        ''' bound of at least 174, although there are far fewer names. Renumbering a member changes
        ''' which parameter a stored ID refers to.
        ''' </summary>
        cVFRate = 3
        cMFRate = 4
        cVelocity = 7
        cPStaticInlet = 8
        cPStaticOutlet = 9
        cPStaticAvg = 10
        cPStagInlet = 11
        cPStagOutlet = 12
        cPStagAvg = 13
        cPStaticMax = 14
        cPStaticMin = 15
        cPDynamic = 16
        cPLossTot = 17
        cPLossFric = 18
        cPLossComp = 19
        ''' <summary>
        ''' 20 is skipped between cPLossComp (19) and cPLossGrav (21). Adding a parameter means
        ''' picking a free number, not inserting a line, because the value, not the position, is the
        ''' ID.
        ''' </summary>
        cPLossGrav = 21
        cPLossStagTot = 22
        cPGradStagTot = 23
        cPGradFrictionWall = 24
        cPGradGrav = 25
        cHeadGrad = 26
        cGradeStaticInlet = 27
        cGradeStaticOutlet = 28
        cGradeStagInlet = 29
        cGradeStagOutlet = 30
        cHLossTot = 31
        ''' <summary>
        ''' The stagnation temperatures 35 to 37 are ordered inlet, outlet, average. The wall
        ''' temperatures 71 to 73 and the outer surface temperatures 165 to 167 use the same order,
        ''' so in each triple the average is the inlet ID plus 2.
        ''' </summary>
        cTStagnationInlet = 35
        cTStagnationOutlet = 36
        cTStagnationAvg = 37
        cTLoss = 38
        ''' <summary>
        ''' 39 to 51 carry no name, so the averaged fluid properties start at 52. The members are
        ''' spread out and do not form a packed block.
        ''' </summary>
        cDensityAvg = 52
        cViscosityAvg = 61
        cKAvg = 64
        cCpAvg = 67
        cPvMin = 68
        cQHeatRate = 69
        cQHeatFlux = 70
        cTWallInlet = 71
        cTWallOutlet = 72
        cTWallAvg = 73
        cResistanceWall = 74
        cFlowEnergyInlet = 78
        cFlowEnergyOutlet = 79
        cHeatCoefConv = 80
        cHeatCoefConvOverall = 81
        cHeatArea = 82
        cFf = 86
        cReNumber = 89
        cPrNumber = 92
        cKfTotal = 99
        cKtot = 100
        cKtotTot = 101
        cLength = 102
        cDiamHydraulic = 103
        cArea = 104
        cRoughness = 105
        cTAmbient = 107
        cHTModel = 108
        cFluid = 109
        cJunc2Side = 110
        cMaterial = 111
        cPipeSize = 112
        ''' <summary>
        ''' The brackets are needed because CType is a Visual Basic keyword and names are
        ''' case-insensitive. Outside the enum it is reached as CompResultType.cType, where no
        ''' brackets are required after the dot.
        ''' </summary>
        [cType] = 113
        cId = 114
        cStatus = 115
        cXTSCost = 121
        cHDynamic = 127
        cResidenceTime = 128
        cEquivLength = 129
        cElevInlet = 130
        cElevOutlet = 131
        cDesignFactor = 132
        cDesignFactorFitting = 133
        cDesignFactorHeatXfer = 134
        cVaAvg = 137
        ''' <summary>
        ''' cVFRateAcc (138) and cMFRateAcc (139) keep the volume-then-mass order of cVFRate (3) and
        ''' cMFRate (4), but in a separate later range.
        ''' </summary>
        cVFRateAcc = 138
        cMFRateAcc = 139
        cEGLAvg = 140
        cHGLAvg = 141
        cPLossFricTot = 142
        cModStatus = 143
        cSoluStatus = 144
        cSoluCondition = 145
        ''' <summary>
        ''' The submergence IDs 146 to 151 come in inlet/outlet pairs. The inlet is the even number
        ''' and the outlet the next odd one, for the plain value, the distance and the margin.
        ''' </summary>
        cSubmergenceInlet = 146
        cSubmergenceOutlet = 147
        cSubmergenceInletDistance = 148
        cSubmergenceOutletDistance = 149
        cSubmergenceInletMargin = 150
        cSubmergenceOutletMargin = 151
        cScaleFactor = 153
        cVolumeFluidContained = 154
        cPAmbientInlet = 157
        cPAmbientOutlet = 158
        cMaxPressureInstant = 160
        cMinPressureInstant = 161
        cEffectiveHW = 163
        cPvMarginMin = 164
        cTStaticOuterSurfInlet = 165
        cTStaticOuterSurfOutlet = 166
        cTStaticOuterSurfAvg = 167
        cHeatCoefConvExt = 168
        ''' <summary>
        ''' cPipeSizeOriginal, cTypeOriginal and cXTSCostOriginal (169 to 171) are not adjacent to
        ''' cPipeSize (112), [cType] (113) and cXTSCost (121). A current value and its Original
        ''' counterpart therefore cannot be found from each other by a fixed offset.
        ''' </summary>
        cPipeSizeOriginal = 169
        cTypeOriginal = 170
        cXTSCostOriginal = 171
        cResistanceTot = 172
        cReNumberCritical = 173
        ''' <summary>
        ''' This is the highest pipe ID, so any ID-indexed pipe array must reach at least 174. A new
        ''' parameter above it raises that bound.
        ''' </summary>
        cMassFluidContained = 174
    End Enum

    ''' <summary>OutputParameter.ObjType: the table a parameter belongs to.</summary>
    Friend Enum ObjectType As Integer
        ''' <summary>
        ''' The values run 1 to 10 without gaps, one per parameter table. Each summary table, the
        ''' cost report, sizing, heat transfer and slurry has its own value and its own constant set
        ''' further down.
        ''' </summary>
        cPipe = 1
        cJunction = 2
        cPipeOptimization = 3
        cPump = 4
        cValve = 5
        cHeatExchanger = 6
        cTank = 7
        cCostReport = 8
        cPipeHeatTransfer = 9
        cSlurry = 10
    End Enum

    ''' <summary>OutputParameter.DisplayStatus: negative is hidden, 0 is available, above 0 is shown.</summary>
    Friend Enum CompDisplayType As Integer
        ''' <summary>
        ''' Only -1 and 0 have names. By the rule in the summary, every negative value hides a
        ''' parameter, not just -1, and every positive value shows it.
        ''' </summary>
        cDisplayHidden = -1
        cDisplayDefault = 0
    End Enum

    ''' <summary>OutputParameter.OutputGroup, numbered as GetOutputGroupName names them.</summary>
    Friend Enum OutputGroup As Integer
        ''' <summary>
        ''' Groups 6 to 8 have no name, so a stored group number in that range matches none of these
        ''' members.
        ''' </summary>
        cOutputPressures = 1
        cOutputFlowRates = 2
        cOutputTemp = 3
        cOutputEnergy = 4
        cOutputProperties = 5
        cOutputDimension = 9
        ''' <summary>
        ''' cOutputHeatFlow and cOutputCosts10 are both 10, and cOutputSizing and cOutputCosts11 are
        ''' both 11. The number alone cannot tell the pair apart, and ToString on OutputGroup 10 or
        ''' 11 returns one of the two names with no guarantee which.
        ''' </summary>
        cOutputHeatFlow = 10
        cOutputCosts10 = 10
        cOutputSizing = 11
        cOutputCosts11 = 11
        ''' <summary>
        ''' At 12, cInputForId is the highest group number.
        ''' </summary>
        cInputForId = 12
    End Enum

    ''' <summary>The cost groups of the pipe cost column (OutputGroup 10 and 11).</summary>
    Friend Enum OutputGroupEnum As Integer
        ''' <summary>
        ''' Both values are copied from OutputGroup, so FixedCosts is 10 and
        ''' UserDefinedPerItemCostPerHour is 11. Renumbering the cost groups there moves these with
        ''' them. After conversion to Integer, values from either enum compare equal.
        ''' </summary>
        FixedCosts = OutputGroup.cOutputCosts10
        UserDefinedPerItemCostPerHour = OutputGroup.cOutputCosts11
    End Enum

    ' Pipe sizing parameters (PipeOptOutputParams), as GetPipeOptOutputVars selects on them.
    Friend Const cOpSizeMaterial As Integer = 1
    ''' <summary>
    ''' The sizing IDs run 1 to 19 without gaps, so each is both the ID and the array index of a
    ''' sizing parameter. A new one would take 20.
    ''' </summary>
    Friend Const cOpSizeNomSize As Integer = 2
    Friend Const cOpSizeSchedule As Integer = 3
    Friend Const cOpSizeDiameter As Integer = 4
    Friend Const cOpSizeArea As Integer = 5
    Friend Const cOpSizeCost As Integer = 6
    Friend Const cOpSizeCommonSizeGroup As Integer = 7
    Friend Const cOpSizeId As Integer = 8
    Friend Const cOpSizeWidth As Integer = 9
    Friend Const cOpSizeHeight As Integer = 10
    ''' <summary>
    ''' The continuous sizes 11 to 13 and the discrete counts 14 to 16 each follow the diameter,
    ''' width, height order of 4, 9 and 10.
    ''' </summary>
    Friend Const cOpSizeContHydDiameter As Integer = 11
    Friend Const cOpSizeContWidth As Integer = 12
    Friend Const cOpSizeContHeight As Integer = 13
    Friend Const cOpSizeNumDiscreteDiamFromCont As Integer = 14
    Friend Const cOpSizeNumDiscreteWidthFromCont As Integer = 15
    Friend Const cOpSizeNumDiscreteHeightFromCont As Integer = 16
    ''' <summary>
    ''' 17 to 19 are the Original counterparts of 2, 3 and 6 (nominal size, schedule, cost). They
    ''' sit after all the others, not beside those IDs.
    ''' </summary>
    Friend Const cOpSizeNomSizeOriginal As Integer = 17
    Friend Const cOpSizeScheduleOriginal As Integer = 18
    Friend Const cOpSizeCostOriginal As Integer = 19

    ' Pipe heat transfer parameters (PipeHTOutputParams), as GetPipeHTOutputVars selects on them.
    Friend Const cHtSumIDPipe As Integer = 1
    ''' <summary>
    ''' The heat transfer IDs run 1 to 30 without gaps. 1 is the pipe. 2 to 7 are the inlet
    ''' temperatures in the order fluid, inner wall, outer wall, then the outer faces of insulation
    ''' layers 1 to 3. 8 to 13 repeat those six at the outlet. So an outlet ID is its inlet ID plus
    ''' 6, for example cHtSumTIns1OuterInletPipe 5 + 6 = cHtSumTIns1OuterOutletPipe 11.
    ''' </summary>
    Friend Const cHtSumTFluidInletPipe As Integer = 2
    Friend Const cHtSumTWallInnerInletPipe As Integer = 3
    Friend Const cHtSumTWallOuterInletPipe As Integer = 4
    Friend Const cHtSumTIns1OuterInletPipe As Integer = 5
    Friend Const cHtSumTIns2OuterInletPipe As Integer = 6
    Friend Const cHtSumTIns3OuterInletPipe As Integer = 7
    Friend Const cHtSumTFluidOutletPipe As Integer = 8
    Friend Const cHtSumTWallInnerOutletPipe As Integer = 9
    Friend Const cHtSumTWallOuterOutletPipe As Integer = 10
    Friend Const cHtSumTIns1OuterOutletPipe As Integer = 11
    Friend Const cHtSumTIns2OuterOutletPipe As Integer = 12
    Friend Const cHtSumTIns3OuterOutletPipe As Integer = 13
    Friend Const cHtSumTAmbientPipe As Integer = 14
    ''' <summary>
    ''' 15 to 20 add the inner faces of insulation layers 1 to 3, inlet then outlet. Here the
    ''' inlet-to-outlet offset is 3, so 15 + 3 = 18.
    ''' </summary>
    Friend Const cHtSumTIns1InnerInletPipe As Integer = 15
    Friend Const cHtSumTIns2InnerInletPipe As Integer = 16
    Friend Const cHtSumTIns3InnerInletPipe As Integer = 17
    Friend Const cHtSumTIns1InnerOutletPipe As Integer = 18
    Friend Const cHtSumTIns2InnerOutletPipe As Integer = 19
    Friend Const cHtSumTIns3InnerOutletPipe As Integer = 20
    Friend Const cHtSumTStagnationFluidInletPipe As Integer = 21
    Friend Const cHtSumTStagnationFluidOutletPipe As Integer = 22
    Friend Const cHtSumQPipe As Integer = 23
    Friend Const cHtSumQPPipe As Integer = 24
    ''' <summary>
    ''' The layer values 25 to 30 use the same offset of 3, inlet at 25 to 27 and outlet at 28 to
    ''' 30.
    ''' </summary>
    Friend Const cHtSumKIns1InletPipe As Integer = 25
    Friend Const cHtSumKIns2InletPipe As Integer = 26
    Friend Const cHtSumKIns3InletPipe As Integer = 27
    Friend Const cHtSumKIns1OutletPipe As Integer = 28
    Friend Const cHtSumKIns2OutletPipe As Integer = 29
    Friend Const cHtSumKIns3OutletPipe As Integer = 30

    ' Cost report parameters (CostReportOutputParams), as the cost report selects on them.
    Friend Const OpCostRObjectType As Integer = 1
    ''' <summary>
    ''' Only 1, 2, 10 to 17 and 20 to 23 have names. A cost report array indexed by these IDs must
    ''' reach 23, and its slots at 3 to 9, 18 and 19 are filled by none of these constants.
    ''' </summary>
    Friend Const OpCostRObjectName As Integer = 2
    Friend Const OpCostRTotMat As Integer = 10
    Friend Const OpCostRTotInstall As Integer = 11
    Friend Const OpCostRTotNRecur As Integer = 12
    Friend Const OpCostRTotMaint As Integer = 13
    Friend Const OpCostRTotDowntime As Integer = 14
    Friend Const OpCostROp As Integer = 15
    Friend Const OpCostRTotRecur As Integer = 16
    Friend Const OpCostRTotTot As Integer = 17
    ''' <summary>
    ''' The volume, area, mass and mass-plus-fluid totals 20 to 23 form a separate block after the
    ''' cost figures and their totals at 16 and 17.
    ''' </summary>
    Friend Const OpCostRVolTot As Integer = 20
    Friend Const OpCostRAreaTot As Integer = 21
    Friend Const OpCostRMassTot As Integer = 22
    Friend Const OpCostRMassPlusFldTot As Integer = 23

    ' Valve summary parameters (ValveSumOutputParams). The callers ask for 9 (open fraction, as
    ' JctModelTypeEnum.CtrlValve), 10 (flow area), 11 (state) and 12 (name) by number.
    Friend Const OpValveSumValveType As Integer = 1
    ''' <summary>
    ''' Every value from 1 to 18 is used, but not in listing order: 13 and 14 appear before 9 to 12.
    ''' </summary>
    Friend Const OpValveSumVFRate As Integer = 2
    Friend Const OpValveSumMFrate As Integer = 3
    Friend Const OpValveSumDPStag As Integer = 4
    Friend Const OpValveSumDH As Integer = 5
    Friend Const OpValveSumPStaticInlet As Integer = 6
    Friend Const OpValveSumPStaticOutlet As Integer = 7
    Friend Const OpValveSumCV As Integer = 8
    Friend Const OpValveSumKVV As Integer = 13
    Friend Const OpValveSumKV As Integer = 14
    ''' <summary>
    ''' 9 to 12 are the numbers that, per the header comment, callers ask for directly. Renaming
    ''' these constants leaves those callers unaffected, but changing their values changes what the
    ''' callers receive.
    ''' </summary>
    Friend Const OpValveSumOpenPercentage As Integer = 9
    Friend Const OpValveSumFlowArea As Integer = 10
    Friend Const OpValveSumValveState As Integer = 11
    Friend Const OpValveSumIDValv As Integer = 12
    ''' <summary>
    ''' 15 to 18 close the range, so the highest valve ID is 18.
    ''' </summary>
    Friend Const OpValveSumEquivOriAreaSI As Integer = 15
    Friend Const OpValveSumEquivOriDiamSI As Integer = 16
    Friend Const OpValveSumVFrateAcc As Integer = 17
    Friend Const OpValveSumMFrateAcc As Integer = 18

    ' Heat exchanger summary parameters (HexSumOutputParams).
    Friend Const OpHexSumVFrate As Integer = 1
    ''' <summary>
    ''' The IDs run 1 to 17 without gaps. The accumulated values 10 to 12 follow the volume flow
    ''' (1), mass flow (2) and heat rate (8) in that same order.
    ''' </summary>
    Friend Const OpHexSumMFrate As Integer = 2
    Friend Const OpHexSumDPStag As Integer = 3
    Friend Const OpHexSumDH As Integer = 4
    Friend Const OpHexSumDTLoss As Integer = 5
    Friend Const OpHexSumTStagInlet As Integer = 6
    Friend Const OpHexSumTStagOutlet As Integer = 7
    Friend Const OpHexSumHRateIn As Integer = 8
    Friend Const OpHexSumIdJunc As Integer = 9
    Friend Const OpHexSumVFrateAcc As Integer = 10
    Friend Const OpHexSumMFrateAcc As Integer = 11
    Friend Const OpHexSumHRateInAcc As Integer = 12
    ''' <summary>
    ''' The secondary-side temperatures are each 7 above their primary counterparts: 6 + 7 = 13 for
    ''' the inlet and 7 + 7 = 14 for the outlet.
    ''' </summary>
    Friend Const OpHexSumTStagInletSecondary As Integer = 13
    Friend Const OpHexSumTStagOutletSecondary As Integer = 14
    Friend Const OpHexSumHXThermalLink As Integer = 15
    Friend Const OpHexSumHXLMTD As Integer = 16
    Friend Const OpHexSumTypeModel As Integer = 17

    ' Tank summary parameters (TankSumOutputParams).
    Friend Const OpTankSumIdjunc As Integer = 1
    ''' <summary>
    ''' The IDs run 1 to 12 without gaps. The accumulated flows 11 and 12 follow the net flows 9 and
    ''' 10 at an offset of 2, with volume before mass in both pairs.
    ''' </summary>
    Friend Const OpTankSumType As Integer = 2
    Friend Const OpTankSumLiqHeight As Integer = 3
    Friend Const OpTankSumLiqElevation As Integer = 4
    Friend Const OpTankSumPresSurface As Integer = 5
    Friend Const OpTankSumVolumeGas As Integer = 6
    Friend Const OpTankSumVolumeLiq As Integer = 7
    Friend Const OpTankSumMassLiq As Integer = 8
    Friend Const OpTankSumVFlowNet As Integer = 9
    Friend Const OpTankSumMFlowNet As Integer = 10
    Friend Const OpTankSumVFlowAcc As Integer = 11
    Friend Const OpTankSumMFlowAcc As Integer = 12

    ' Pump summary parameters (PumpSumOutputParams): the pump summary routines select on pumpsumOutputEnum.
    Friend Const OpPumpSumVolumetricFlowRate As Integer = pumpsumOutputEnum.pumpsumVolumeFlow
    ''' <summary>
    ''' Each value is copied from pumpsumOutputEnum, which is possible in a Const only because enum
    ''' members are compile-time constants. A pump ID is therefore whatever that enum assigns:
    ''' reordering the enum renumbers every constant here, and with it the IDs stored elsewhere.
    ''' </summary>
    Friend Const OpPumpSumMassFlowRate As Integer = pumpsumOutputEnum.pumpsumMassFlow
    Friend Const OpPumpSumPressureRiseStagnation As Integer = pumpsumOutputEnum.pumpsumDP
    Friend Const OpPumpSumHeadRise As Integer = pumpsumOutputEnum.pumpsumDH
    Friend Const OpPumpSumEfficiencyOverall As Integer = pumpsumOutputEnum.pumpsumOverallEff
    Friend Const OpPumpSumSpeed As Integer = pumpsumOutputEnum.pumpsumSpeed
    Friend Const OpPumpSumPowerOverall As Integer = pumpsumOutputEnum.pumpsumOverallPower
    Friend Const OpPumpSumBEP As Integer = pumpsumOutputEnum.pumpsumBEP
    Friend Const OpPumpSumPercentBEP As Integer = pumpsumOutputEnum.pumpsumPctBEP
    Friend Const OpPumpSumNPSHA As Integer = pumpsumOutputEnum.pumpsumNPSHA
    Friend Const OpPumpSumNPSHR As Integer = pumpsumOutputEnum.pumpsumNPSHR
    Friend Const OpPumpSumCH As Integer = pumpsumOutputEnum.pumpsumCH
    Friend Const OpPumpSumCQ As Integer = pumpsumOutputEnum.pumpsumCQ
    Friend Const OpPumpSumCE As Integer = pumpsumOutputEnum.pumpsumCE
    ''' <summary>
    ''' Trace these constants by the member on the right, not by their own names. For example,
    ''' OpPumpSumIdPump takes pumpsumName and OpPumpSumNPSHProportion takes pumpsumNPSHMarginRatio.
    ''' </summary>
    Friend Const OpPumpSumIdPump As Integer = pumpsumOutputEnum.pumpsumName
    Friend Const OpPumpSumPowerIdeal As Integer = pumpsumOutputEnum.pumpsumIdealPower
    Friend Const OpPumpSumPowerShaft As Integer = pumpsumOutputEnum.pumpsumShaftPower
    Friend Const OpPumpSumPowerMotor As Integer = pumpsumOutputEnum.pumpsumMotorPower
    Friend Const OpPumpSumEfficiencyPump As Integer = pumpsumOutputEnum.pumpsumPumpEff
    Friend Const OpPumpSumEfficiencyMotor As Integer = pumpsumOutputEnum.pumpsumMotorEff
    Friend Const OpPumpSumEfficiencyVFD As Integer = pumpsumOutputEnum.pumpsumVFDEff
    Friend Const OpPumpSumVolumetricFlowRateAcc As Integer = pumpsumOutputEnum.pumpsumVolumeFlowAcc
    Friend Const OpPumpSumMassFlowRateAcc As Integer = pumpsumOutputEnum.pumpsumMassFlowAcc
    Friend Const OpPumpSumOverallPowerAcc As Integer = pumpsumOutputEnum.pumpsumOverallPowerAcc
    Friend Const OpPumpSumIdealPowerAcc As Integer = pumpsumOutputEnum.pumpsumIdealPowerAcc
    Friend Const OpPumpSumPowerShaftAcc As Integer = pumpsumOutputEnum.pumpsumShaftPowerAcc
    Friend Const OpPumpSumPowerMotorAcc As Integer = pumpsumOutputEnum.pumpsumMotorPowerAcc
    Friend Const OpPumpSumNPSHMargin As Integer = pumpsumOutputEnum.pumpsumNPSHMarginAbsolute
    Friend Const OpPumpSumNumPumps As Integer = pumpsumOutputEnum.pumpsumNumPumps
    Friend Const OpPumpSumImpellerInfo As Integer = pumpsumOutputEnum.pumpsumImpellerInfo
    Friend Const OpPumpSumModelType As Integer = pumpsumOutputEnum.pumpsumModel
    Friend Const OpPumpSumEnergyCost As Integer = pumpsumOutputEnum.pumpsumEnergyCost
    Friend Const OpPumpSumNPSHProportion As Integer = pumpsumOutputEnum.pumpsumNPSHMarginRatio
    Friend Const OpPumpSumRFSpeed As Integer = pumpsumOutputEnum.pumpsumRFr
    Friend Const OpPumpSumRFBEP As Integer = pumpsumOutputEnum.pumpsumRFq
    Friend Const OpPumpSumRFDiameter As Integer = pumpsumOutputEnum.pumpsumRFd
    Friend Const OpPumpSumRFTotal As Integer = pumpsumOutputEnum.pumpsumRFt
    Friend Const OpPumpSumPStaticSuction As Integer = pumpsumOutputEnum.pumpsumPStaticIn
    Friend Const OpPumpSumPStaticDischarge As Integer = pumpsumOutputEnum.pumpsumPStaticOut
    Friend Const OpPumpSumPStagSuction As Integer = pumpsumOutputEnum.pumpsumPStagIn
    Friend Const OpPumpSumPStagDischarge As Integer = pumpsumOutputEnum.pumpsumPStagOut
    Friend Const OpPumpSumRotSpeedR As Integer = pumpsumOutputEnum.pumpsumRotSpeedR
    Friend Const OpPumpSumAccelHeadTot As Integer = pumpsumOutputEnum.pumpsumPDAccHead

    ' Slurry parameters (SlurryOutputParams): the slurry output routines select on SlurryOutputEnum.
    Friend Const OpSlurryIDPipe As Integer = SlurryOutputEnum.slurryoutName
    ''' <summary>
    ''' As with the pump block, no number is set here. Every slurry ID is the value of the
    ''' SlurryOutputEnum member on the right and changes with that enum.
    ''' </summary>
    Friend Const OpSlurryConcentrationVolumetric As Integer = SlurryOutputEnum.FractionSolids
    Friend Const OpSlurryConcentrationMass As Integer = SlurryOutputEnum.FractionSolidsMassBased
    Friend Const OpSlurryDensitySlurry As Integer = SlurryOutputEnum.SpecificGravitySlurryMixture
    ''' <summary>
    ''' The selected output is always the enum member on the right, so trace a constant by that
    ''' member. For example, OpSlurryDensitySolid selects SlurryOutputEnum.DensityOfSlurryMixture.
    ''' </summary>
    Friend Const OpSlurryDensitySolid As Integer = SlurryOutputEnum.DensityOfSlurryMixture
    Friend Const OpSlurryDensityFluid As Integer = SlurryOutputEnum.SpecificGravitySlurryFlow
    Friend Const OpSlurryIw As Integer = SlurryOutputEnum.HeadGradientLiquid_if
    Friend Const OpSlurryIm As Integer = SlurryOutputEnum.HeadGradientMixture_im
    Friend Const OpSlurryJm As Integer = SlurryOutputEnum.HeadGradientMixture_jm
    Friend Const OpSlurryViscositySlurry As Integer = SlurryOutputEnum.DynamicViscosity_Poise
    Friend Const OpSlurryViscosityFluid As Integer = SlurryOutputEnum.ViscosityCarrierPureFluid_Cp
    Friend Const OpSlurryV50 As Integer = SlurryOutputEnum.SettlingVelocity_V50
    Friend Const OpSlurryVt As Integer = SlurryOutputEnum.TerminalSettlingVelocity_Vt50
    Friend Const OpSlurryVs As Integer = SlurryOutputEnum.SettlingVelocity_Vsm50
    Friend Const OpSlurryM As Integer = SlurryOutputEnum.Model_LiquidReynoldsNumber
    Friend Const OpSlurryd50 As Integer = SlurryOutputEnum.particlediam_d50
    Friend Const OpSlurryd85 As Integer = SlurryOutputEnum.particlediam_d85
    Friend Const OpSlurryDPFluid As Integer = SlurryOutputEnum.HeadLoss_if_Length
    Friend Const OpSlurryDPSlurry As Integer = SlurryOutputEnum.HeadLoss_jm_Length
    Friend Const OpSlurryDPTot As Integer = SlurryOutputEnum.PressureDrop_dp
    Friend Const OpSlurryVelocity As Integer = SlurryOutputEnum.Velocity_V
    Friend Const OpSlurryMFRate As Integer = SlurryOutputEnum.MassFlowRate_Q
    Friend Const OpSlurryMFRateSolid As Integer = SlurryOutputEnum.MassFlowRateSolids_Q
    Friend Const OpSlurryMFRateLiquid As Integer = SlurryOutputEnum.MassFlowRateLiquid_Q
    Friend Const OpSlurryVFRateSlurry As Integer = SlurryOutputEnum.VolumetricFlowRate_Q
    Friend Const OpSlurryVFRateSolid As Integer = SlurryOutputEnum.VolumetricFlowRateSolids_Q
    Friend Const OpSlurryVFRateLiquid As Integer = SlurryOutputEnum.VolumetricFlowRateLiquid_Q
    Friend Const OpSlurryChw As Integer = SlurryOutputEnum.HydraulicGradeLine_p2ft
    Friend Const OpSlurryPipeAngle As Integer = SlurryOutputEnum.AzimuthOfPipe_Beta
    Friend Const OpSlurryRe As Integer = SlurryOutputEnum.ReynoldsNumberHorizontal_Rew
    Friend Const OpSlurryDeliveredSolids As Integer = SlurryOutputEnum.AccumulatedSolidsMass
    Friend Const OpSlurryFSlurry As Integer = SlurryOutputEnum.LiquidFrictionFactor_fm
    Friend Const OpSlurryFFluid As Integer = SlurryOutputEnum.FrictionFactorWallliquid_fw
    Friend Const OpSlurryIm_MinusIw_Sm_MinusSw As Integer = SlurryOutputEnum.FrictionCoeffiencet_mu
    Friend Const OpSlurryIm_MinusIw_ As Integer = SlurryOutputEnum.HeadGradientDifference_im_if
    Friend Const OpSlurryVmOverVs As Integer = SlurryOutputEnum.EquivSettlingVelDiamSpheremm
    Friend Const OpSlurrySEC As Integer = SlurryOutputEnum.EquivSettlingVelDiamSphere
    ''' <summary>
    ''' This group (OpSlurryVMinIm to OpSlurryMFlowMinIm) and the ImEqualsIw group after it
    ''' (OpSlurryVoStd to OpSlurryMFlowStd) list the same four kinds of value in the same order:
    ''' velocity, head gradient, volume flow rate, mass flow rate.
    ''' </summary>
    Friend Const OpSlurryVMinIm As Integer = SlurryOutputEnum.CriticalDepositionVelocity
    Friend Const OpSlurryImMin As Integer = SlurryOutputEnum.CriticalH_L__D
    Friend Const OpSlurryVFRateMinIm As Integer = SlurryOutputEnum.MinimumDepositionVelocity_qcft3sec
    Friend Const OpSlurryMFlowMinIm As Integer = SlurryOutputEnum.MinimumDepositionMassFlowRate
    Friend Const OpSlurryVoStd As Integer = SlurryOutputEnum.CriticalDepositionVelocityAtImEqualsIw
    Friend Const OpSlurryJoStd As Integer = SlurryOutputEnum.CriticalH_F__LD_at_ImEqualsIw
    Friend Const OpSlurryVFRateStd As Integer = SlurryOutputEnum.CriticalQ_ft3Sec_at_ImEqualsIw
    Friend Const OpSlurryMFlowStd As Integer = SlurryOutputEnum.CriticalMassFlowRate_at_ImEqualsIw
    Friend Const OpSlurryVsSettling As Integer = SlurryOutputEnum.SSLVel_Vss
    Friend Const OpSlurryVmOverVsSettling As Integer = SlurryOutputEnum.VelocityRatio_V_Vss

    ''' <summary>Force set and pipe internal parameters: declared for the parameter listings; no table fills them.</summary>
    Friend ForceSumOutputParams() As OutputParameter
    ''' <summary>
    ''' Both arrays are declared without bounds, so they stay Nothing until something ReDims them.
    ''' Reading Length or an element before that throws NullReferenceException, so test with Is
    ''' Nothing first.
    ''' </summary>
    Friend PipeInternalParams() As OutputParameter

End Module
