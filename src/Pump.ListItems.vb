' Gives the Pump class a private set of numbered item codes; the file holds no executable code,
' and each member is an Integer constant visible only inside Pump.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class Pump
    ''' <summary>
    ''' Members without an initializer take one more than the member before, so inserting or
    ''' removing a member in the middle shifts the code of every later implicit member.
    ''' </summary>
    Private Enum jctpumplistItems
        ''' <summary>
        ''' The count starts at 101, so jctpumplistPumpType is 102, jctpumplistDesignFlow is 105 and
        ''' jctpumplistPerformanceCurveUsed is 188.
        ''' </summary>
        jctpumplistSpecialCondition = 101
        jctpumplistPumpType
        jctpumplistCurrentConfig
        jctpumplistAllConfigs
        jctpumplistDesignFlow
        jctpumplistSpeed
        jctpumpListControlType
        jctpumplistViscCorrect
        jctpumplistMaxEfficiency
        jctpumplistThermalPercent
        jctpumplistSealDrag
        jctpumplistShaftSize
        jctpumplistMaxMinImpellerDia
        jctpumplistRefDensity
        jctpumplistOptFlag
        jctpumplistOptPumpList
        jctpumplistOptConstraint
        jctpumplistCurveParams
        jctpumplistPumpConstants
        jctpumplistNPSHConstants
        jctpumplistEffCurveConstants
        jctpumplistNPSHAffinityExp
        jctpumplistRunoutFlow
        jctpumplistPolyConst
        jctpumplistRempoteJct
        jctpumplistOptLink
        jctpumplistNPSHRefElev
        jctpumplistNomEfficiency
        jctpumplistNomNPSH
        ''' <summary>
        ''' The nine members ending in _DEAD hold values 130 through 138; taking them out would
        ''' lower every implicit code from jctpumplistMotorVFDEff (139) onward by nine.
        ''' </summary>
        jctpumplistCostDBDesc_DEAD
        jctpumplistCostFractionOperation_DEAD
        jctpumplistCostFractionMaterial_DEAD
        jctpumplistCostFractionInstallation_DEAD
        jctpumplistCostFractionMaintenance_DEAD
        jctpumplistCostGroupMaterial_DEAD
        jctpumplistCostGroupInstallation_DEAD
        jctpumplistCostGroupMaintenance_DEAD
        jctpumplistCostGroupOperation_DEAD
        jctpumplistMotorVFDEff
        jctpumplistNumParallelPumps
        jctpumplistImpellerRatio
        jctpumplistFirstTransientData
        jctpumplistSecondTransientData
        jctpumplistPctValues
        jctpumplistTransientSpecialCondition
        jctpumplistRepeatTransient
        jctpumplistAbsoluteTime
        jctpumplistFirstEvent
        jctpumplistSecondEvent
        jctpumplistCheckValve
        jctpumplistStagStaticRise
        jctpumpListControlSetting
        jctpumplistRatedPumpSpeedRPM
        jctpumplistSlurryDeRate
        jctpumplistSlurryEffDeRate
        jctpumplistSubmergedPump
        jctpumplistPeriodic
        jctpumplistChoppedSine
        jctpumplistFrequency
        jctpumplistAmplitude
        jctpumplistInertia
        jctpumplistRatedSpeed
        jctpumplistTransientModel
        jctpumplistFourQuadData
        jctpumplistBackwardsRotation
        jctpumplistUserPumpCH
        jctpumplistUserPumpCQ
        jctpumplistUserPumpCE
        jctpumplistFourQuadRatedConditions
        jctpumplistSubmergedPumpPressure
        jctpumplistSubmergedPumpDepth
        jctpumplistSubmergedPumpTemperature
        jctpumplistPORSource
        jctpumplistPORUpper
        jctpumplistPORLower
        jctpumplistAORSource
        jctpumplistAORLowFull
        jctpumplistAORLowMin
        jctpumplistAORHighFull
        jctpumplistAORHighMin
        jctpumplistAORFlowUnits
        jctpumplistMinSpeed
        jctpumplistPipeGroup
        jctpumplistPumpCategory
        jctpumplistPumpBleedLinking
        jctpumplistPDPumpAccHead
        jctpumplistReverseFlowAllowed
        jctpumplistPerformanceCurveUsed
        ''' <summary>
        ''' From here the values are written out, continuing from 188 so they equal what the
        ''' implicit count would give. They do not move when members above change, so adding one
        ''' implicit member above would make jctpumplistPerformanceCurveUsed 189, the same value as
        ''' this one.
        ''' </summary>
        jctpumplistTransientType = 189
        jctpumplistPDFlowRateType = 190
        jctpumplistPDNumHeads = 191
        jctpumplistPDSpeedRPM = 192
        jctpumplistPDBore = 193
        jctpumplistPDStroke = 194
        jctpumplistPDRodLength = 195
        jctpumplistPDPeriodicData = 196
        jctpumplistRefInletConditions = 197
    End Enum
End Class
