' Copies a chosen subset of pump settings from a source junction's pump into this pump, driven by
' which rows of a checkbox grid are ticked. Each checked row carries a jctpumplistItems value in
' its RowData, and a Select Case maps that value to a group of properties read from
' SourceJct.JPump. Some groups go further: they rebuild pump configurations by serializing them to
' text and parsing them back, register raw data files with the scenario manager, or reconcile the
' pump category, pump type and transient model so that they agree. Transient data whose units
' conflict with this pump's control units, and pump or transient model mismatches, are written as
' lines to the parent junction's error array instead of being applied. After every row is handled,
' control settings and solver variables are refreshed, and the return value reports whether any
' message lines were added.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid.Classic
Imports FathomLibrary

Partial Friend Class Pump
    ' Returns True if an error was displayed
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As JunctionCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Object
        ' Row index into the grid; rows are visited top to bottom, so when two checked rows set
        ' the same property, the lower row's value is the one that remains.
        Dim Counter As Integer
        ' DListIndex and ScenarioElement are passed to ParseData each time a configuration is
        ' rebuilt from its text form; they are always set to the pump data list and the run list.
        Dim DListIndex, ScenarioElement As Integer
        Dim ConfigIndex As Integer
        ' PumpPerformanceData holds one configuration's text from BuildData; PumpControlUnits
        ' holds the units this pump's control is expressed in, which incoming transient Y units
        ' are compared against.
        Dim PumpPerformanceData, PumpControlUnits As String
        ' Both are filled in around BuildData and ParseData calls; their values are not checked
        ' later in this method.
        Dim ErrDimensionIndex, ErrValIndex As Integer

        ' In EXE_Mode, any runtime error skips to the next statement, so a failure partway through
        ' a group can leave this pump with only some of that group's properties copied.
        If EXE_Mode Then On Error Resume Next

        ' Becomes True whenever message lines are appended to the parent junction's error array,
        ' either during the transient unit check or in the mismatch report after the loop.
        Dim ErrorDisplayed As Boolean = False

        ' GoodTDat and GoodEquipData gate the transient data, rated speed and four-quadrant cases;
        ' when either is False those cases set the mismatch flags instead of copying.
        Dim GoodTDat As Boolean
        Dim GoodEquipData As Boolean = True

        GoodTDat = True

        ' Mismatch flags are gathered across all rows and reported once after the loop, so several
        ' rejected rows produce a single message block.
        Dim TransientModelDiffers As Boolean = False
        Dim PumpModelDiffers As Boolean = False

        ' Inside this With block, dot-prefixed names such as .PumpType read the source pump, while
        ' bare names such as PumpType are this pump's own members, i.e. the target being changed.
        With SourceJct.JPump
            ' Every grid row is examined, but only rows whose checkbox in column 1 is checked have
            ' any effect.
            For Counter = 0 To GEGrid.Rows - 1
                ' With Option Strict Off, the late-bound cell value is compared directly with the
                ' checked-state enum value.
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, Counter, 1) = CellCheckedSettings.flexChecked Then
                    ' RowData returns an Object that is matched late-bound against
                    ' jctpumplistItems values; a checked row whose RowData matches no Case is
                    ' ignored.
                    Select Case GEGrid.RowData(Counter)
                        ' Six different rows all trigger the same full pump-model copy; when
                        ' several of them are checked the copy runs once per row, and on the later
                        ' passes PumpType already equals the source, so the speed and impeller
                        ' reset is skipped.
                        Case jctpumplistItems.jctpumplistPumpType, jctpumplistItems.jctpumplistPumpConstants, jctpumplistItems.jctpumplistCurrentConfig, jctpumplistItems.jctpumplistAllConfigs, jctpumplistItems.jctpumplistRefDensity, jctpumplistItems.jctpumplistRefInletConditions
                            ' Three paths follow: the source is an imported performance curve, the
                            ' source is the generic pump type (configurations are copied), or the
                            ' source is any other library pump (only the design point and nominal
                            ' values are copied).
                            If .PumpCategory = PumpCategoryEnum.ImportedPerformanceCurve Then
                                'If this is a generic pump (imported perf curve) clear out the Pump_Type, such that default speed/impeller values will be generated
                                ' when the Pump_Type gets updated in ApplyPumpTypeData
                                If PumpType <> .PumpType Then
                                    ' These marker values are set only when the pump type actually
                                    ' changes, so copying the same type twice keeps the user's
                                    ' existing speed and impeller.
                                    Speed = -1.0#
                                    ImpellerData = 1001.0#
                                End If
                                ' PressureType is not copied on this path, so the
                                ' reference-condition test below uses this pump's existing
                                ' PressureType.
                                PumpCategory = .PumpCategory
                                PumpType = .PumpType
                                DesignFlowHeadUnits = .DesignFlowHeadUnits
                                DesignFlowHead = .DesignFlowHead
                                NominalEfficiency = .NominalEfficiency
                                NominalEfficiencyUnits = .NominalEfficiencyUnits
                                NominalNPSH = .NominalNPSH
                                NominalNPSHUnits = .NominalNPSHUnits
                                ' Only the units are reset to "None" here; the stored reference
                                ' pressure, temperature and density values themselves are left
                                ' unchanged.
                                If PressureType = PressureTypeEnum.PressureData Then
                                    RefInletConditionsType = refInletConditionsEnum.ISO 'If the pump data is pressure, set the ref conditions to default
                                    RefInletStaticPressureUnits = "None"
                                    RefInletStaticTemperatureUnits = "None"
                                Else
                                    RefDensityType = refdensityEnum.NoCorrection '    If the pump data is head (almost all imported curves) ...set the ref conditions to default (density corr)
                                    RefDensityUserUnits = "None"
                                End If 'pressuretype
                            Else
                                'if/else set speed to -1 if we change the type of pump originally from ImportedModels to another Model
                                'This is so default speed and impeller values will be filled later in ApplyPumpTypeData
                                If .PumpType = PumpTypeEnum.GenericPumpType Then
                                    ' Unlike the other paths, the source's real speed and impeller
                                    ' values are taken when the type changes, rather than the
                                    ' marker values.
                                    If PumpType <> .PumpType Then
                                        Speed = .Speed
                                        ImpellerData = .ImpellerData
                                    End If
                                    ' The loop below reads mvarPumpConfig(ConfigIndex) right after
                                    ' each AddPumpConfig call, which only lines up when the list
                                    ' starts out empty.
                                    ClearConfigs()
                                    PumpCategory = .PumpCategory
                                    PumpType = .PumpType
                                    PressureType = .PressureType
                                    PressureUnits = .PressureUnits
                                    FlowType = .FlowType
                                    FlowUnits = .FlowUnits
                                    PowerType = .PowerType
                                    PowerUnits = .PowerUnits
                                    Stagnation = .Stagnation
                                    ' Takeoff links only have meaning for a takeoff pump; any
                                    ' other category gets -1 for both upstream and downstream
                                    ' junctions.
                                    If PumpCategory <> PumpCategoryEnum.TakeoffPump Then
                                        UpstreamJctForTakeoffCalcs = -1
                                        DownstreamJctForTakeoffCalcs = -1
                                    End If
                                    ' CurrentConfig is copied before the configurations are
                                    ' rebuilt, so it refers to an index that the loop below is
                                    ' expected to fill; with a source NumConfigs of 0 the loop
                                    ' does not run and no configurations exist.
                                    CurrentConfig = .CurrentConfig
                                    ' Example: a source with three configurations leads to three
                                    ' AddPumpConfig calls, and ParseData fills entries 1, 2 and 3
                                    ' from the source's text for entries 1, 2 and 3.
                                    For ConfigIndex = 1 To .NumConfigs
                                        With .PumpConfig(ConfigIndex)
                                            ErrDimensionIndex = 9999
                                            ' Each source configuration is turned into text and
                                            ' parsed back into a new configuration of this pump,
                                            ' so the copy goes through the same text format used
                                            ' for saved data and does not share the source's
                                            ' configuration object.
                                            PumpPerformanceData = .BuildData(ErrDimensionIndex)
                                        End With
                                        Call AddPumpConfig()
                                        DListIndex = DataListIndexEnum.jctpumplistIndex 'PumpPerformanceData
                                        ScenarioElement = JunctionDataListsRUN.jctRunList 'only scenario type stuff in pump config
                                        ' ParseData receives JctTypeVerNum so that the text is
                                        ' read with this junction type's current data version.
                                        mvarPumpConfig(ConfigIndex).ParseData(PumpPerformanceData, DListIndex, ScenarioElement, JctTypeVerNum, ErrValIndex)

                                        'handle the scenario specific raw data here...This was moved here to ensure that the pump was watching
                                        ' all the data files...otherwise the nonscenario direct read of a piece of data in the file would fail
                                        ' until this config got selected as the current config
                                        If Not EmptyString(mvarPumpConfig(ConfigIndex).RawDataFileName) Then
                                            Dim JctNum As Integer
                                            ' A ParentJctIndex of 0 or less registers the file
                                            ' under junction number 0.
                                            If ParentJctIndex > 0 Then 'read from grid or default file..no parent Jct
                                                JctNum = JctObj(ParentJctIndex).Number
                                            Else
                                                JctNum = 0
                                            End If
                                            Dim CurrentScenario As Integer = ComponentData.ScenarioMgr.CurrentNumber
                                            ' A value of 1 is passed as the detach-first argument
                                            ' of AddRawDataReference for the current scenario.
                                            Dim DetachAllFirst As Integer = 1
                                            Dim RetVal As Integer = ComponentData.RawDataManager.AddRawDataReference((mvarPumpConfig(ConfigIndex).RawDataFileName), JctNum, CurrentScenario, DetachAllFirst)
                                            ' A return value of 0 means the file could not be
                                            ' attached; the name is then replaced with "None" so
                                            ' that later reads skip the file.
                                            If RetVal = 0 Then
                                                'file not found...clear out the filename and data
                                                mvarPumpConfig(ConfigIndex).RawDataFileName = "None"
                                            End If
                                        End If
                                    Next ConfigIndex
                                    ' PressureType was just copied from the source, so this choice
                                    ' follows the source's data type: pressure data takes the
                                    ' source's inlet reference conditions, and head data takes its
                                    ' density correction.
                                    If PressureType = PressureTypeEnum.PressureData Then
                                        RefInletConditionsType = .RefInletConditionsType
                                        RefInletStaticPressure = .RefInletStaticPressure
                                        RefInletStaticTemperature = .RefInletStaticTemperature
                                        RefInletStaticPressureUnits = .RefInletStaticPressureUnits
                                        RefInletStaticTemperatureUnits = .RefInletStaticTemperatureUnits
                                    Else 'If head data in dynamic pump curves...copy the density info to the schematic gui...the dynamic pump data is hidden
                                        RefDensityType = .RefDensityType
                                        RefDensityUserValue = .RefDensityUserValue
                                        RefDensityUserUnits = .RefDensityUserUnits
                                    End If
                                Else 'all library pumps with head Data numbers
                                    ' Any other library pump: the marker speed and impeller values
                                    ' are set only when the type changes, and this pump's existing
                                    ' configurations are not cleared here.
                                    If PumpType <> .PumpType Then 'need to add this to ensure that the configs get set up correctly with the changed pump type.
                                        Speed = -1.0# 'needed to correctly bind configs to new pump type
                                        ImpellerData = 1001.0#
                                    End If
                                    PumpCategory = .PumpCategory
                                    PumpType = .PumpType
                                    DesignFlowHeadUnits = .DesignFlowHeadUnits
                                    DesignFlowHead = .DesignFlowHead
                                    NominalEfficiency = .NominalEfficiency
                                    NominalEfficiencyUnits = .NominalEfficiencyUnits
                                    NominalNPSH = .NominalNPSH
                                    NominalNPSHUnits = .NominalNPSHUnits
                                    If PressureType = PressureTypeEnum.PressureData Then
                                        RefInletConditionsType = refInletConditionsEnum.ISO 'If the pump data is pressure, set the ref conditions to default
                                        RefInletStaticPressureUnits = "None"
                                        RefInletStaticTemperatureUnits = "None"
                                    Else
                                        RefDensityType = refdensityEnum.NoCorrection '    If the pump data is head (almost all imported curves) ...set the ref conditions to default (density corr)
                                        RefDensityUserUnits = "None"
                                    End If 'If PressureType = PressureTypeEnum.PressureData Then
                                End If
                            End If 'pumptype
                            ' This runs after whichever path above was taken, using the category
                            ' just copied; a dynamic pump curve always ends up with stagnation
                            ' conditions, fractional thermal efficiency and no integral check
                            ' valve.
                            If PumpCategory = PumpCategoryEnum.DynamicPumpCurve Then
                                Stagnation = PumpStagnationConditionEnum.Stagnation
                                ThermalEffType = ThermalEfficiencyTypeEnum.ThermalEfficiencyFractional
                                IntegralCheckValve = False
                            End If

                            ' The slurry flow type is copied by every pump-model row, as well as
                            ' by the design flow and control setting rows.
                            SlurryFlowType = .SlurryFlowType

                        ' The positive displacement rows each copy one value together with its
                        ' units.
                        Case jctpumplistItems.jctpumplistPDNumHeads
                            PD_NumHeads = .PD_NumHeads
                        Case jctpumplistItems.jctpumplistPDSpeedRPM
                            PD_SpeedRPM = .PD_SpeedRPM
                        Case jctpumplistItems.jctpumplistPDBore
                            PD_Bore = .PD_Bore
                            PD_BoreUnits = .PD_BoreUnits
                        Case jctpumplistItems.jctpumplistPDStroke
                            PD_Stroke = .PD_Stroke
                            PD_StrokeUnits = .PD_StrokeUnits
                        Case jctpumplistItems.jctpumplistPDRodLength
                            PD_RodLength = .PD_RodLength
                            PD_RodLengthUnits = .PD_RodLengthUnits
                        ' The accumulation head row copies the whole set of inputs, including
                        ' whether accumulation head is calculated at all.
                        Case jctpumplistItems.jctpumplistPDPumpAccHead
                            CalcPDAccHead = .CalcPDAccHead
                            PDAccHead_PumpType = .PDAccHead_PumpType
                            PDAccHead_C = .PDAccHead_C
                            PDAccHead_FluidType = .PDAccHead_FluidType
                            PDAccHead_K = .PDAccHead_K
                            PDAccHead_SpeedRPM = .PDAccHead_SpeedRPM
                        Case jctpumplistItems.jctpumplistStagStaticRise
                            Stagnation = .Stagnation
                        Case jctpumplistItems.jctpumplistDesignFlow
                            'Pump full flow
                            DesignFlowHead = .DesignFlowHead
                            DesignFlowHeadUnits = .DesignFlowHeadUnits
                            SlurryFlowType = .SlurryFlowType
                        ' Setting a fixed speed switches this pump to no control;
                        ' UpdateControlSettings then recomputes the percent values from the new
                        ' state.
                        Case jctpumplistItems.jctpumplistSpeed
                            Speed = .Speed
                            mvarControlType = ControlTypeEnum.NoControl
                            UpdateControlSettings() 'reset the percents
                        ' A control setting sets Speed to 1.0; if the Speed row appears lower in
                        ' the grid it overrides this, while a Speed row above is overwritten here
                        ' and its NoControl choice is replaced by the copied control type.
                        Case jctpumplistItems.jctpumpListControlSetting
                            mvarControlType = .ControlType
                            ControlValue = .ControlValue
                            ControlUnits = .ControlUnits
                            ControlPressureStagnation = .ControlPressureStagnation
                            Speed = 1.0#
                            SlurryFlowType = .SlurryFlowType
                            UpdateControlSettings() 'reset the percents
                        ' This row copies only what the control does when exceeded; the control
                        ' type itself comes with the control setting row.
                        Case jctpumplistItems.jctpumpListControlType
                            ControlIfExceeded = .ControlIfExceeded
                        ' Three separate rows share this group, so checking any one of them copies
                        ' the viscosity correction, the maximum-efficiency point and the rated
                        ' speed together.
                        Case jctpumplistItems.jctpumplistViscCorrect, jctpumplistItems.jctpumplistMaxEfficiency, jctpumplistItems.jctpumplistRatedPumpSpeedRPM
                            ViscosityCorrection = .ViscosityCorrection
                            MaxEfficiencyType = .MaxEfficiencyType
                            MaxEfficiencyFlow = .MaxEfficiencyFlow
                            MaxEfficiencyFlowUnits = .MaxEfficiencyFlowUnits
                            RatedPumpSpeedRPM = .RatedPumpSpeedRPM
                        Case jctpumplistItems.jctpumplistNPSHRefElev
                            NPSHRefElevation = .NPSHRefElevation
                        Case jctpumplistItems.jctpumplistThermalPercent
                            ThermalEffType = .ThermalEffType
                            ThermalPercentage = .ThermalPercentage
                            ThermalPercentageUnits = .ThermalPercentageUnits
                        Case jctpumplistItems.jctpumplistPolyConst
                            ThermalPercentage = .ThermalPercentage
                            ThermalEffType = .ThermalEffType
                        ' The check valve group replaces the closing velocity and delta pressure
                        ' data as one unit.
                        Case jctpumplistItems.jctpumplistCheckValve
                            IntegralCheckValve = .IntegralCheckValve
                            CloseVelocity = .CloseVelocity
                            CloseVelocityUnits = .CloseVelocityUnits
                            DeltaPressureType = .DeltaPressureType
                            DeltaPressure = .DeltaPressure
                            DeltaPressureUnits = .DeltaPressureUnits
                            ' ConfigurationAllowsBackflow is evaluated on this pump after the
                            ' check valve data has been copied; CInt(True) is -1, so the negation
                            ' stores 1 when backflow is allowed and 0 when it is not.
                            ReverseFlowAllowed = -CInt(ConfigurationAllowsBackflow)
                        Case jctpumplistItems.jctpumplistMinSpeed
                            MinPumpSpeed = .MinPumpSpeed
                        Case jctpumplistItems.jctpumplistPipeGroup
                            ' The piping group name is kept only when a general group with that
                            ' name exists in this workspace; an index of 0 or less means it was
                            ' not found, and the group becomes "None".
                            Dim GroupItemIndex As Integer = ComponentData.WkspGroups.GetGroupNameIndex(.PipingGroup, Group_Cls.grouptypeEnum.grouptypeGeneral)
                            If GroupItemIndex > 0 Then
                                PipingGroup = .PipingGroup
                            Else
                                PipingGroup = "None"
                            End If
                        Case jctpumplistItems.jctpumplistNomEfficiency
                            NominalEfficiency = .NominalEfficiency
                            NominalEfficiencyUnits = .NominalEfficiencyUnits
                        Case jctpumplistItems.jctpumplistNomNPSH
                            NominalNPSH = .NominalNPSH
                            NominalNPSHUnits = .NominalNPSHUnits
                        Case jctpumplistItems.jctpumplistNumParallelPumps
                            NumPumps = .NumPumps
                        Case jctpumplistItems.jctpumplistImpellerRatio
                            ' Non-negative impeller data is always copied; negative values (no
                            ' impeller and similar cases, per the comment) are copied only when
                            ' this pump's configurations can take them.
                            If .ImpellerData >= 0 Then 'some type of actual impeller data...not something like no impeller
                                ImpellerData = .ImpellerData
                            ElseIf .ImpellerData < 0.0# Then 'no impeller, ImportedFileIsTurbine, Estimated_Model
                                ' Example: with NumConfigs = 1 and PumpConfig(1).RPM = 0, a source
                                ' value of -1 is not copied and the current ImpellerData remains;
                                ' with two or more configurations it is copied.
                                If NumConfigs > 1 Then
                                    ImpellerData = .ImpellerData
                                ElseIf (NumConfigs = 1) AndAlso (PumpConfig(1).RPM > 0.0#) Then 'maintain speed only config
                                    ImpellerData = .ImpellerData
                                End If
                            End If

                        ' Existing motor and VFD efficiency data are cleared first, with warnings
                        ' shown (suppress is False), and then both are copied from the source.
                        Case jctpumplistItems.jctpumplistMotorVFDEff ' do these as separate tasks...this screws up the synchpumps
                            Dim SuppressErrWarnings As Boolean = False
                            ClearAllMotorAndVFDEffData(SuppressErrWarnings)
                            mvarMotorEfficiency.CopyMeFrom(.MotorEfficiency)
                            mvarVFDEfficiency.CopyMeFrom(.VFDEfficiency)

                        ' The original transient table is considered only when the source's Y data
                        ' actually varies in column 1; a source table with constant Y values
                        ' leaves this pump's table unchanged.
                        Case jctpumplistItems.jctpumplistFirstTransientData
                            If .mvarTransientData(TransientPumpData.OriginalData).YDataVaries(1) Then
                                If GoodEquipData And GoodTDat Then
                                    ' These two values are copied before the unit check, so they
                                    ' change even when the transient table itself is then
                                    ' rejected.
                                    StartupSpeedType = .StartupSpeedType
                                    SynchronousMotorSpeedRPM = .SynchronousMotorSpeedRPM
                                    ' The chain picks the units this pump's control runs in: the
                                    ' control units when a control is active, otherwise units that
                                    ' depend on the category, pump type and transient model, and
                                    ' "Percent" as the fallback.
                                    If ControlType > ControlTypeEnum.NoControl Then
                                        PumpControlUnits = ControlUnits
                                    ElseIf PumpCategory = PumpCategoryEnum.ImportedPerformanceCurve AndAlso PD_FlowrateType <> 0 AndAlso TransientModel = TransientPumpModel.Pump_FrictionOnly Then
                                        If .PumpCategory = PumpCategoryEnum.ImportedPerformanceCurve AndAlso .PD_FlowrateType <> 0 AndAlso .TransientModel = TransientPumpModel.Pump_FrictionOnly Then
                                            PumpControlUnits = .TransientData(TransientPumpData.OriginalData).YUnits(1)
                                        End If
                                    ElseIf PumpType > PumpTypeEnum.GenericPumpType Then
                                        PumpControlUnits = DesignFlowHeadUnits
                                    ElseIf TransientModel = TransientPumpModel.PumpCurve_Balancing Or TransientModel = TransientPumpModel.DynamicPumpCurve_Balancing Then
                                        PumpControlUnits = .TransientData(TransientPumpData.OriginalData).YUnits(1)
                                    ElseIf (TransientModel = TransientPumpModel.DynamicPump_Balancing Or TransientModel = TransientPumpModel.Pump_Balancing) And AbsoluteTime >= 2 Then
                                        PumpControlUnits = .TransientData(TransientPumpData.OriginalData).YUnits(1)
                                    Else
                                        PumpControlUnits = "Percent"
                                    End If
                                    ' Example: control units of "ft" and a source table in "gpm"
                                    ' are rejected; a source table in "Percent" is always
                                    ' accepted, as is any case where PumpControlUnits is not a
                                    ' recognised unit.
                                    If PumpControlUnits <> .TransientData(TransientPumpData.OriginalData).YUnits(1) And UnitsExist(PumpControlUnits) And .TransientData(TransientPumpData.OriginalData).YUnits(1) <> "Percent" Then
                                        ' These messages go to the parent junction's error array,
                                        ' which relies on ParentJctIndex pointing at a valid
                                        ' junction.
                                        JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(TransientPumpData.OriginalData).YUnits(1) & ") do not match original Pump control units (" & PumpControlUnits & ").")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Pump control units")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pump Model or Variable Speed tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Pump control data.")
                                        ErrorDisplayed = True
                                    Else
                                        ' The original table is cleared before the copy so that no
                                        ' rows from the previous table remain after a shorter
                                        ' source table is copied in.
                                        Call ClearAllTransientData(TransientPumpData.OriginalData, False)
                                        mvarTransientData(TransientPumpData.OriginalData).CopyMeFrom(.TransientData(TransientPumpData.OriginalData))
                                        PctDependentValues = .PctDependentValues
                                        StartupSpeedType = .StartupSpeedType
                                        SynchronousMotorSpeedRPM = .SynchronousMotorSpeedRPM
                                    End If
                                Else 'some default equipment
                                    TransientModelDiffers = True
                                    PumpModelDiffers = True
                                End If
                            End If
                        ' The revised table follows the same pattern as the original one, but its
                        ' unit chain has no balancing-model cases, and on success the startup
                        ' speed values are not copied again.
                        Case jctpumplistItems.jctpumplistSecondTransientData
                            If .mvarTransientData(TransientPumpData.RevisedData).YDataVaries(1) Then
                                If GoodEquipData And GoodTDat Then
                                    StartupSpeedType = .StartupSpeedType
                                    SynchronousMotorSpeedRPM = .SynchronousMotorSpeedRPM
                                    If ControlType > ControlTypeEnum.NoControl Then
                                        PumpControlUnits = ControlUnits
                                    ElseIf PumpCategory = PumpCategoryEnum.ImportedPerformanceCurve AndAlso PD_FlowrateType <> 0 AndAlso TransientModel = TransientPumpModel.Pump_FrictionOnly Then
                                        If .PumpCategory = PumpCategoryEnum.ImportedPerformanceCurve AndAlso .PD_FlowrateType <> 0 AndAlso .TransientModel = TransientPumpModel.Pump_FrictionOnly Then
                                            PumpControlUnits = .TransientData(TransientPumpData.RevisedData).YUnits(1)
                                        End If
                                    ElseIf PumpType > PumpTypeEnum.GenericPumpType Then
                                        PumpControlUnits = DesignFlowHeadUnits
                                    Else
                                        PumpControlUnits = "Percent"
                                    End If
                                    If PumpControlUnits <> .TransientData(TransientPumpData.RevisedData).YUnits(1) And UnitsExist(PumpControlUnits) And .TransientData(TransientPumpData.RevisedData).YUnits(1) <> "Percent" Then
                                        JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(TransientPumpData.RevisedData).YUnits(1) & ") do not match original Pump control units (" & PumpControlUnits & ").")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Pump control units")
                                        JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Pump Model or Variable Speed tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Pump control data.")
                                        ErrorDisplayed = True
                                    Else
                                        Call ClearAllTransientData(TransientPumpData.RevisedData, False)
                                        mvarTransientData(TransientPumpData.RevisedData).CopyMeFrom(.TransientData(TransientPumpData.RevisedData))
                                        PctDependentValues = .PctDependentValues
                                    End If
                                Else 'some default equipment
                                    TransientModelDiffers = True
                                    PumpModelDiffers = True
                                End If
                            End If
                        Case jctpumplistItems.jctpumplistTransientSpecialCondition
                            TransientSpecialCondition = .TransientSpecialCondition
                        Case jctpumplistItems.jctpumplistRepeatTransient
                            ' Repeat settings for the original and revised tables are converted to
                            ' Integer as they are stored.
                            mvarRepeatTransient(TransientPumpData.OriginalData) = CInt(.RepeatTransient(TransientPumpData.OriginalData))
                            mvarRepeatTransient(TransientPumpData.RevisedData) = CInt(.RepeatTransient(TransientPumpData.RevisedData))
                        Case jctpumplistItems.jctpumplistAbsoluteTime
                            AbsoluteTime = .AbsoluteTime
                        ' Each event row copies the full trigger definition for its table: the
                        ' parameter, operator, value with units, and both monitored locations and
                        ' objects.
                        Case jctpumplistItems.jctpumplistFirstEvent
                            EventParameter(TransientPumpData.OriginalData) = .EventParameter(TransientPumpData.OriginalData)
                            EventOperator(TransientPumpData.OriginalData) = .EventOperator(TransientPumpData.OriginalData)
                            EventValue(TransientPumpData.OriginalData) = .EventValue(TransientPumpData.OriginalData)
                            EventValueUnits(TransientPumpData.OriginalData) = .EventValueUnits(TransientPumpData.OriginalData)
                            EventFirstLocation(TransientPumpData.OriginalData) = .EventFirstLocation(TransientPumpData.OriginalData)
                            EventFirstObject(TransientPumpData.OriginalData) = .EventFirstObject(TransientPumpData.OriginalData)
                            EventSecondLocation(TransientPumpData.OriginalData) = .EventSecondLocation(TransientPumpData.OriginalData)
                            EventSecondObject(TransientPumpData.OriginalData) = .EventSecondObject(TransientPumpData.OriginalData)
                        Case jctpumplistItems.jctpumplistSecondEvent
                            EventParameter(TransientPumpData.RevisedData) = .EventParameter(TransientPumpData.RevisedData)
                            EventOperator(TransientPumpData.RevisedData) = .EventOperator(TransientPumpData.RevisedData)
                            EventValue(TransientPumpData.RevisedData) = .EventValue(TransientPumpData.RevisedData)
                            EventValueUnits(TransientPumpData.RevisedData) = .EventValueUnits(TransientPumpData.RevisedData)
                            EventFirstLocation(TransientPumpData.RevisedData) = .EventFirstLocation(TransientPumpData.RevisedData)
                            EventFirstObject(TransientPumpData.RevisedData) = .EventFirstObject(TransientPumpData.RevisedData)
                            EventSecondLocation(TransientPumpData.RevisedData) = .EventSecondLocation(TransientPumpData.RevisedData)
                            EventSecondObject(TransientPumpData.RevisedData) = .EventSecondObject(TransientPumpData.RevisedData)
                        Case jctpumplistItems.jctpumplistBackwardsRotation
                            BackwardsRotationAllowed = .BackwardsRotationAllowed
                        ' This reconciles the dynamic and non-dynamic forms of this pump's
                        ' transient model with the source's model, without copying the source's
                        ' model itself.
                        Case jctpumplistItems.jctpumplistPerformanceCurveUsed
                            Select Case .TransientModel
                                Case TransientPumpModel.DynamicPump_Balancing, TransientPumpModel.DynamicPump_FrictionOnly, TransientPumpModel.DynamicPumpCurve_Balancing, TransientPumpModel.DynamicSimplePump
                                    Select Case TransientModel
                                        Case TransientPumpModel.DynamicPump_Balancing, TransientPumpModel.DynamicPump_FrictionOnly, TransientPumpModel.DynamicPumpCurve_Balancing, TransientPumpModel.DynamicSimplePump
                                        Case Else
                                            ' Example: this pump is on Pump_Balancing with
                                            ' CurrentConfig 2 and a positive RatedSpeed, and the
                                            ' source is dynamic; it becomes a generic library pump
                                            ' on DynamicPump_Balancing. With no configuration or
                                            ' no rated speed, nothing changes.
                                            If CurrentConfig > 0 And RatedSpeed > 0.0# Then 'chage back to library pump
                                                PumpCategory = PumpCategoryEnum.LibraryPump
                                                PumpType = PumpTypeEnum.GenericPumpType
                                                If TransientModel = TransientPumpModel.SimplePump Then TransientModel = TransientPumpModel.DynamicSimplePump
                                                If TransientModel = TransientPumpModel.Pump_FrictionOnly Then TransientModel = TransientPumpModel.DynamicPump_FrictionOnly
                                                If TransientModel = TransientPumpModel.PumpCurve_Balancing Then TransientModel = TransientPumpModel.DynamicPumpCurve_Balancing
                                                If TransientModel = TransientPumpModel.Pump_Balancing Then TransientModel = TransientPumpModel.DynamicPump_Balancing
                                            End If
                                    End Select
                                Case Else
                                    Select Case TransientModel
                                        Case TransientPumpModel.DynamicPump_Balancing, TransientPumpModel.DynamicPump_FrictionOnly, TransientPumpModel.DynamicPumpCurve_Balancing, TransientPumpModel.DynamicSimplePump
                                            PumpCategory = PumpCategoryEnum.LibraryPump
                                            ' ImportedModel is captured before any change; the
                                            ' simple and friction-only models always revert, while
                                            ' the balancing models revert only for a generic pump
                                            ' type.
                                            Dim ImportedModel As Boolean = PumpType = PumpTypeEnum.GenericPumpType
                                            ' Each dynamic model maps to a different non-dynamic
                                            ' model, so at most one of these assignments takes
                                            ' effect.
                                            If TransientModel = TransientPumpModel.DynamicSimplePump Then TransientModel = TransientPumpModel.SimplePump
                                            If TransientModel = TransientPumpModel.DynamicPump_FrictionOnly Then TransientModel = TransientPumpModel.Pump_FrictionOnly
                                            If ImportedModel And TransientModel = TransientPumpModel.DynamicPumpCurve_Balancing Then TransientModel = TransientPumpModel.PumpCurve_Balancing
                                            If ImportedModel And TransientModel = TransientPumpModel.DynamicPump_Balancing Then TransientModel = TransientPumpModel.Pump_Balancing
                                    End Select
                            End Select
                        Case jctpumplistItems.jctpumplistTransientType
                            ' The source's transient model is always copied; the extra setup below
                            ' runs only for the dynamic models.
                            TransientModel = .TransientModel

                            Select Case .TransientModel
                                Case TransientPumpModel.DynamicPump_Balancing, TransientPumpModel.DynamicPump_FrictionOnly, TransientPumpModel.DynamicPumpCurve_Balancing, TransientPumpModel.DynamicSimplePump
                                    'load the Rated Speed for the pump
                                    If RatedSpeed <= 0.0# Then RatedSpeed = .RatedSpeed
                                    'set the source for the fourquad data
                                    If FourQuadSource < 0 Then FourQuadSource = FourQuadTypeEnum.DynamicPump

                                    ' Configurations are copied only when this pump has none
                                    ' selected yet; a pump with a current configuration keeps its
                                    ' own configurations and pump type.
                                    If CurrentConfig < 1 Then 'not a current dynamic pump with configs already defined
                                        ' Same three-way copy as in the pump-model rows, minus the
                                        ' imported-curve path: a generic pump type rebuilds
                                        ' configurations and registers raw files, and other types
                                        ' copy only the design point and the marker values.
                                        If .PumpType = PumpTypeEnum.GenericPumpType Then
                                            If PumpType <> .PumpType Then 'need to add this to ensure that the configs get set up correctly with the changed pump type.
                                                Speed = .Speed 'needed to correctly bind configs to new pump type
                                                ImpellerData = .ImpellerData
                                            End If
                                            ClearConfigs()
                                            PumpCategory = .PumpCategory
                                            PumpType = .PumpType
                                            PressureType = .PressureType
                                            PressureUnits = .PressureUnits
                                            FlowType = .FlowType
                                            FlowUnits = .FlowUnits
                                            PowerType = .PowerType
                                            PowerUnits = .PowerUnits
                                            Stagnation = .Stagnation
                                            If PumpCategory <> PumpCategoryEnum.TakeoffPump Then
                                                UpstreamJctForTakeoffCalcs = -1
                                                DownstreamJctForTakeoffCalcs = -1
                                            End If
                                            CurrentConfig = .CurrentConfig
                                            For ConfigIndex = 1 To .NumConfigs
                                                With .PumpConfig(ConfigIndex)
                                                    ErrDimensionIndex = 9999
                                                    ' Each configuration's text is built and parsed back
                                                    ' into a newly added entry, so the copy does not
                                                    ' share the source's configuration object.
                                                    Dim PumpData As String = .BuildData(ErrDimensionIndex) 'PumpPerformanceData
                                                    Call AddPumpConfig()
                                                    DListIndex = DataListIndexEnum.jctpumplistIndex 'PumpPerformanceData
                                                    ScenarioElement = JunctionDataListsRUN.jctRunList 'only scenario type stuff in pump config
                                                    mvarPumpConfig(ConfigIndex).ParseData(PumpData, DListIndex, ScenarioElement, JctTypeVerNum, ErrValIndex)

                                                    'handle the scenario specific raw data here...This was moved here to ensure that the pump was watching
                                                    ' all the data files...otherwise the nonscenario direct read of a piece of data in the file would fail
                                                    ' until this config got selected as the current config
                                                    If Not EmptyString(mvarPumpConfig(ConfigIndex).RawDataFileName) Then
                                                        Dim JctNum As Integer
                                                        If ParentJctIndex > 0 Then 'read from grid or default file..no parent Jct
                                                            JctNum = JctObj(ParentJctIndex).Number
                                                        Else
                                                            JctNum = 0
                                                        End If

                                                        Dim CurrentScenario As Integer = ComponentData.ScenarioMgr.CurrentNumber
                                                        Dim DetachAllFirst As Integer = 1
                                                        ' A return of 0 means the file could not be
                                                        ' attached, and the configuration's file name is set
                                                        ' to "None".
                                                        Dim RetVal As Integer = ComponentData.RawDataManager.AddRawDataReference((mvarPumpConfig(ConfigIndex).RawDataFileName), JctNum, CurrentScenario, DetachAllFirst)
                                                        If RetVal = 0 Then
                                                            'file not found...clear out the filename and data
                                                            mvarPumpConfig(ConfigIndex).RawDataFileName = "None"
                                                        End If
                                                    End If

                                                End With
                                            Next ConfigIndex
                                            If PressureType = PressureTypeEnum.PressureData Then
                                                RefInletConditionsType = .RefInletConditionsType
                                                RefInletStaticPressure = .RefInletStaticPressure
                                                RefInletStaticTemperature = .RefInletStaticTemperature
                                                RefInletStaticPressureUnits = .RefInletStaticPressureUnits
                                                RefInletStaticTemperatureUnits = .RefInletStaticTemperatureUnits
                                            Else 'If head data in dynamic pump curves...copy the density info to the schematic gui...the dynamic pump data is hidden
                                                RefDensityType = .RefDensityType
                                                RefDensityUserValue = .RefDensityUserValue
                                                RefDensityUserUnits = .RefDensityUserUnits
                                            End If
                                        Else
                                            If PumpType <> .PumpType Then 'need to add this to ensure that the configs get set up correctly with the changed pump type.
                                                Speed = -1.0# 'needed to correctly bind configs to new pump type
                                                ImpellerData = 1001.0#
                                            End If
                                            PumpCategory = .PumpCategory
                                            PumpType = .PumpType
                                            DesignFlowHeadUnits = .DesignFlowHeadUnits
                                            DesignFlowHead = .DesignFlowHead
                                            NominalEfficiency = .NominalEfficiency
                                            NominalEfficiencyUnits = .NominalEfficiencyUnits
                                            NominalNPSH = .NominalNPSH
                                            NominalNPSHUnits = .NominalNPSHUnits
                                            If PressureType = PressureTypeEnum.PressureData Then
                                                RefInletConditionsType = refInletConditionsEnum.ISO 'If the pump data is pressure, set the ref conditions to default
                                                RefInletStaticPressureUnits = "None"
                                                RefInletStaticTemperatureUnits = "None"
                                            Else
                                                RefDensityType = refdensityEnum.NoCorrection '    If the pump data is head (almost all imported curves) ...set the ref conditions to default (density corr)
                                                RefDensityUserUnits = "None"
                                            End If 'If PressureType = PressureTypeEnum.PressureData Then
                                        End If
                                    End If
                            End Select
                            ' Backflow permission is recomputed after any model change, with the
                            ' same True-to-1 conversion as in the check valve row.
                            ReverseFlowAllowed = -CInt(ConfigurationAllowsBackflow)

                        Case jctpumplistItems.jctpumplistInertia
                            Inertia = .Inertia
                            InertiaUnits = .InertiaUnits
                            RotationalInertiaType = .RotationalInertiaType
                        Case jctpumplistItems.jctpumplistRatedSpeed
                            ' With GoodEquipData and GoodTDat both True the source's rated speed
                            ' is taken; otherwise the row is recorded as a model mismatch for the
                            ' report after the loop.
                            If GoodEquipData And GoodTDat Then
                                RatedSpeed = SourceJct.JPump.RatedSpeed
                            Else
                                'some default equipment
                                TransientModelDiffers = True
                                PumpModelDiffers = True
                            End If
                        ' The four-quadrant row copies the data source, the angle increment and
                        ' type, the curve data and the automatic-selection choice from the source.
                        Case jctpumplistItems.jctpumplistFourQuadData
                            FourQuadSource = .FourQuadSource
                            NumAngleIncr = .NumAngleIncr
                            FourQuadDataAngleType = .FourQuadDataAngleType
                            FourQuadData.CopyMeFrom(.FourQuadData)
                            FourQuadAutomaticSelection = .FourQuadAutomaticSelection

                            ' When GoodEquipData is False, the four-quadrant values copied just
                            ' above stay in place and the row is also recorded as a mismatch.
                            If GoodEquipData Then
                                FourQuadSource = SourceJct.JPump.FourQuadSource
                                NumAngleIncr = SourceJct.JPump.NumAngleIncr
                                FourQuadDataAngleType = SourceJct.JPump.FourQuadDataAngleType
                                FourQuadData.CopyMeFrom(SourceJct.JPump.FourQuadData)
                            Else
                                'some default equipment
                                TransientModelDiffers = True
                                PumpModelDiffers = True
                            End If
                        ' Rated-condition selection and the transform settings used on
                        ' four-quadrant data entry are copied together.
                        Case jctpumplistItems.jctpumplistFourQuadRatedConditions
                            FourQuadRatedConditions = .FourQuadRatedConditions 'Index
                            FourQuadEntry_TransformType = .FourQuadEntry_TransformType
                            FourQuadEntry_TransformFlow = .FourQuadEntry_TransformFlow
                            FourQuadEntry_TransformTestedOP = .FourQuadEntry_TransformTestedOP
                        ' The submerged-pump switch and its surface pressure, depth and
                        ' temperature are separate rows, so each can be copied independently.
                        Case jctpumplistItems.jctpumplistSubmergedPump
                            SubmergedPump = .SubmergedPump
                        Case jctpumplistItems.jctpumplistSubmergedPumpPressure
                            SubmergedPumpSurfaceType = .SubmergedPumpSurfaceType
                            SubmergedPumpPressure = .SubmergedPumpPressure
                            SubmergedPumpPressureUnits = .SubmergedPumpPressureUnits
                        Case jctpumplistItems.jctpumplistSubmergedPumpDepth
                            SubmergedPumpDepth = .SubmergedPumpDepth
                            SubmergedPumpDepthUnits = .SubmergedPumpDepthUnits
                        Case jctpumplistItems.jctpumplistSubmergedPumpTemperature
                            SubmergedPumpTemperature = .SubmergedPumpTemperature
                            SubmergedPumpTemperatureUnits = .SubmergedPumpTemperatureUnits
                        ' The slurry derating row copies the method, the fines percentage, the
                        ' impeller link and size, and the efficiency derating.
                        Case jctpumplistItems.jctpumplistSlurryDeRate
                            SlurryDerateMethod = .SlurryDerateMethod
                            SlurryDeratePercentFines = .SlurryDeratePercentFines
                            SlurryDerateImpellerLink = .SlurryDerateImpellerLink
                            SlurryDerateImpellerSize = .SlurryDerateImpellerSize
                            SlurryDerateImpellerSizeUnits = .SlurryDerateImpellerSizeUnits
                            SlurryEffDeratingType = .SlurryEffDeratingType
                            SlurryEffDeratingValue = .SlurryEffDeratingValue
                        ' Each user pump coefficient row also copies the derate method, so that
                        ' the coefficient is read under the method it was entered for.
                        Case jctpumplistItems.jctpumplistUserPumpCH
                            SlurryDerateMethod = .SlurryDerateMethod
                            UserPumpCH = .UserPumpCH
                        Case jctpumplistItems.jctpumplistUserPumpCQ
                            SlurryDerateMethod = .SlurryDerateMethod
                            UserPumpCQ = .UserPumpCQ
                        Case jctpumplistItems.jctpumplistUserPumpCE
                            SlurryDerateMethod = .SlurryDerateMethod
                            UserPumpCE = .UserPumpCE
                        Case jctpumplistItems.jctpumplistOptFlag
                            OptimizeFlag = .OptimizeFlag
                    End Select
                End If
            Next Counter
        End With

        ' The pump-model message takes precedence; when both flags are set, only that block is
        ' appended.
        If PumpModelDiffers Then
            ' The source's pump type is reported against this pump's type as it stands after the
            ' loop.
            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & JctObj(ParentJctIndex).Number & " - The basis for the new transient pump data is a pump model (" & Pump_Mod.PumpTypeText(SourceJct.JPump.PumpType) & ")")
            JctObj(ParentJctIndex).AddStringToErrorArray("     which is different from the previously specified pump model (" & Pump_Mod.PumpTypeText(PumpType) & ").")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- The data was not applied.")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- To resolve this one must select data in the 'Pump Model' area when applying the transient data")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- or make the change directly for each pump in it's specifications window.")
            ErrorDisplayed = True
        ElseIf TransientModelDiffers Then
            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & JctObj(ParentJctIndex).Number & " - The basis for the new transient pump data is a pump transient model (" & Pump_Mod.GetPumpModelText(SourceJct.JPump.TransientModel) & ")")
            JctObj(ParentJctIndex).AddStringToErrorArray("     which is different from the previously specified pump transient model (" & Pump_Mod.GetPumpModelText(TransientModel) & ").")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- The data was not applied.")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- To resolve this one must select 'Pump Transient Model' when applying the transient data")
            JctObj(ParentJctIndex).AddStringToErrorArray("  -- or make the change directly for each pump in it's specifications window.")
            ErrorDisplayed = True
        End If

        ' Called once more after all rows, so the control percentages reflect the final
        ' combination of speed and control values, whichever rows were checked.
        UpdateControlSettings()

        ' Solver variables are reinitialized after the copy, so that later runs start from the
        ' updated pump data.
        Call InitializeSolverVariables(True)

        ' The Boolean is boxed into the declared Object return type; False means no message lines
        ' were added by this call.
        Return (ErrorDisplayed)

    End Function

End Class
