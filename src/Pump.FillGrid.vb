' Builds the pump's property grid by walking its settings in a fixed order and appending one
' header or one label/value row per setting through AddCheckBoxGridHeaderSection and
' AddCheckBoxGridRow. Values are formatted with ToSTR and GetCustomDisplayUnit, and "Unspecified"
' stands in wherever units or values are missing. The "Pump Model", "Variable Speed" and
' "Optional" headers are always added. "Thermal", "Slurry De-Rating", "Transient Data" and "Cost"
' appear only when their feature test passes. Under "Optional", the parent junction's
' FillEditGridJctCommon adds the shared junction rows before the pump-specific optional rows, so
' the order of calls sets the order of rows in the grid.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class Pump

    '=====================================================================================
    ' Fills the pump type grid component with sheet text
    '=====================================================================================
    Public Function FillJctTypeGrid(ByRef GEGrid As C1FlexGridClassic, ByRef Parent As JunctionCommon) As Boolean

        Dim RowAdded As Boolean, HeaderAdded As Boolean
        Dim data As String

        ' Error trapping is switched on only when EXE_Mode is set. In that case a statement that
        ' raises an error is skipped and filling continues with the following statements, so one
        ' bad value does not stop the grid. Outside EXE_Mode, errors go straight to the caller.
        If EXE_Mode Then On Error Resume Next

        ' One placeholder string is reused by every row whose units or value are missing, so the
        ' wording stays consistent across sections.
        Dim UnassignedText As String = "Unspecified"

        ' This row needs both valid elevation units on the parent junction and a second elevation
        ' in use. It is added before the first header, so it sits above the "Pump Model" section.
        If UnitsExist(Parent.ElevationUnits) And Parent.SecondElevationUsed Then
            RowAdded = AddCheckBoxGridRow(GEGrid, "NPSH Reference Elevation", ToSTR(mvarNPSHRefElevation) & " " & GetCustomDisplayUnit(UnitFamilyEnum.ElevationUnitFamily, Parent.ElevationUnits), 0, 127, "", False, "")
        End If

        'System features
        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Pump Model", 0, 0, False)

        ' Each pump type contributes the row that defines it. All non-rated types pass 102 as the
        ' row argument, so only one of those variants appears at a time. A PumpType matching no
        ' case adds no row here.
        Select Case PumpType
            Case PumpTypeEnum.RatedPump
                ' Only a positive CurrentConfig is treated as a loaded configuration. The row
                ' shows the configuration's name, or its number when the name is empty: config 2
                ' with a blank name gives "(Current = #2)".
                If CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        If Not (EmptyString(.ConfigName)) Then
                            RowAdded = AddCheckBoxGridRow(GEGrid, "All Configuration Data", "(Current = " & .ConfigName & ")", 0, 104, "", False, "")
                        Else
                            RowAdded = AddCheckBoxGridRow(GEGrid, "All Configuration Data", "(Current = #" & ToSTR(CurrentConfig) & ")", 0, 104, "", False, "")
                        End If
                    End With
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "All Configuration Data", "No Configurations Defined", 0, 104, "", False, "")
                End If

                ' A rated pump shows exactly one reference row. Compressible pressure gives the
                ' inlet-conditions row, anything else gives the density row. An enum value
                ' matching no case adds nothing.
                If PressureType = PressureTypeEnum.Compressible Then
                    Select Case RefInletConditionsType
                        Case refInletConditionsEnum.ISO
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Reference Inlet Conditions", "ISO Conditions", 0, 197, "", False, "")
                        Case refInletConditionsEnum.UserSpecified
                            ' Pressure and temperature are concatenated directly rather than
                            ' through ToSTR. Each is followed by its display unit, so the text
                            ' reads "User Specified (Pressure = p unit, Temperature = t unit)".
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Reference Inlet Conditions", "User Specified (Pressure = " & RefInletStaticPressure & " " & GetCustomDisplayUnit(UnitFamilyEnum.PressureHeadUnitFamily, RefInletStaticPressureUnits) & ", Temperature = " & RefInletStaticTemperature & " " & GetCustomDisplayUnit(UnitFamilyEnum.TemperatureUnitFamily, RefInletStaticTemperatureUnits) & ")", 0, 197, "", False, "")
                    End Select
                Else
                    Select Case RefDensityType
                        Case refdensityEnum.NoCorrection
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Reference Density", "No Correction", 0, 114, "", False, "")
                        Case refdensityEnum.WaterAtSTP
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Reference Density", "Water @STP", 0, 114, "", False, "")
                        Case refdensityEnum.UserSpecified
                            ' RefDensityUserValue is formatted with ToString, unlike the ToSTR
                            ' used by most other rows.
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Reference Density", "User Specified (" & RefDensityUserValue.ToString & " " & GetCustomDisplayUnit(UnitFamilyEnum.DensitySpGravityUnitFamily, RefDensityUserUnits) & ")", 0, 114, "", False, "")
                    End Select
                End If

            ' Both flow-control variants share one row. In settling slurry mode,
            ' SlurryFlowText(SlurryFlowType) is appended to the label so the row names which
            ' slurry flow basis the fixed value refers to.
            Case PumpTypeEnum.FlowControlVFD, PumpTypeEnum.FlowControlWOVFD
                If UnitsExist(DesignFlowHeadUnits) Then
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Flow " & SlurryFlowText(SlurryFlowType), ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                    Else
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Flow", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                    End If
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Flow", UnassignedText, 0, 102, "", False, "")
                End If

            Case PumpTypeEnum.HeadControlVFD
                ' For head control, DesignFlowHead holds a head rise.
                ' GetPumpTypeFlowUnitFamily(PumpType) chooses the unit family from the pump type,
                ' so the same field is shown in different units per type.
                If UnitsExist(DesignFlowHeadUnits) Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Head Rise", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Head Rise", UnassignedText, 0, 102, "", False, "")
                End If

            Case PumpTypeEnum.PressureControlVFD
                If UnitsExist(DesignFlowHeadUnits) Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Pressure Rise", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 102, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Pressure Rise", UnassignedText, 0, 102, "", False, "")
                End If

            ' The compression ratio row shows only the number, with no unit text. The UnitsExist
            ' check still decides between the value and "Unspecified".
            Case PumpTypeEnum.VFD
                If UnitsExist(DesignFlowHeadUnits) Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Compression Ratio", ToSTR(DesignFlowHead), 0, 102, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Fixed Compression Ratio", UnassignedText, 0, 102, "", False, "")
                End If
        End Select

        ' Nominal efficiency and NPSH rows appear only for non-rated types. Each falls back to
        ' "Unspecified" on its own when its units are absent.
        If PumpType <> PumpTypeEnum.RatedPump Then
            If UnitsExist(NominalEfficiencyUnits) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Nominal Efficiency", ToSTR(NominalEfficiency) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PercentUnitFamily, NominalEfficiencyUnits), 0, 128, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Nominal Efficiency", UnassignedText, 0, 128, "", False, "")
            End If
            If UnitsExist(NominalNPSHUnits) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Nominal NPSH", ToSTR(NominalNPSH) & " " & GetCustomDisplayUnit(UnitFamilyEnum.ElevationUnitFamily, NominalNPSHUnits), 0, 129, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Nominal NPSH", UnassignedText, 0, 129, "", False, "")
            End If
        End If

        ' The design flow row requires both the optimize-diameter flag and a rated pump. It reads
        ' the same DesignFlowHead field that holds the fixed value for the non-rated types above.
        If mvarOptimizeFlag = LabelSuffix.OptimizeDiam And PumpType = PumpTypeEnum.RatedPump Then
            If UnitsExist(DesignFlowHeadUnits) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Design Flow Rate", ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits), 0, 105, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Design Flow Rate", UnassignedText, 0, 105, "", False, "")
            End If
        End If

        If PumpType = PumpTypeEnum.RatedPump Then
            If IntegralCheckValve Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Check Valve at Discharge", "Yes", 0, 150, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Check Valve at Discharge", "No", 0, 150, "", False, "")
            End If
        End If

        ' ImpellerVariationType selects none (0), ratio (1) or size (2); other values add no row.
        ' The stored ratio is a fraction, so 0.95 is shown as "95 percent".
        Select Case ImpellerVariationType
            Case 0
                RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Modification", "None", 0, 141, "", False, "")
            Case 1
                RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Ratio", ToSTR(100 * ImpellerRatio) & " percent", 0, 141, "", False, "")
            Case 2
                ' The size units come from PumpConfig(CurrentConfig). When CurrentConfig is
                ' negative there is no slot to read, and the size is followed by "Unspecified"
                ' instead of a unit.
                If CurrentConfig >= 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(UnitFamilyEnum.DiameterUnitFamily, PumpConfig(CurrentConfig).ImpellerDiaUnits), 0, 141, "", False, "")
                Else
                    'EXE_Mode means currently not loading into a Config slot, then units have not been set
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & UnassignedText, 0, 141, "", False, "")
                End If
        End Select

        ' The submerged pressure unit family depends on SubmergedPumpSurfaceType: nonzero uses the
        ' pressure/head family, zero uses the elevation family. A depth row is added only for
        ' SurfaceConditions, and a temperature row only when heat transfer is modeled.
        If SubmergedPump = True Then
            RowAdded = AddCheckBoxGridRow(GEGrid, "Submerged Pump", "True", 0, 156, "", False, "")
            RowAdded = AddCheckBoxGridRow(GEGrid, "Submerged Pump Pressure", ToSTR(SubmergedPumpPressure) & " " & GetCustomDisplayUnit(If(SubmergedPumpSurfaceType <> 0, UnitFamilyEnum.PressureHeadUnitFamily, UnitFamilyEnum.ElevationUnitFamily), SubmergedPumpPressureUnits), 0, 170, "", False, "")
            If SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Submerged Pump Depth", ToSTR(SubmergedPumpDepth) & " " & GetCustomDisplayUnit(UnitFamilyEnum.ElevationUnitFamily, SubmergedPumpDepthUnits), 0, 171, "", False, "")
            End If
            If IsHeatTransferModeled() Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Submerged Pump Temperature", ToSTR(SubmergedPumpTemperature) & " " & GetCustomDisplayUnit(UnitFamilyEnum.TemperatureUnitFamily, SubmergedPumpTemperatureUnits), 0, 172, "", False, "")
            End If
        Else
            RowAdded = AddCheckBoxGridRow(GEGrid, "Submerged Pump", "False", 0, 156, "", False, "")
        End If

        ' Only positive displacement pumps get the acceleration head row. It reports the
        ' CalcPDAccHead flag as Yes or No.
        If PumpCategory = PumpCategoryEnum.PositiveDisplacement Then
            If CalcPDAccHead Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "PD Acceleration Head Calculation", "Yes", 0, 186, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "PD Acceleration Head Calculation", "No", 0, 186, "", False, "")
            End If
        End If

        'Data
        If PumpCategory = PumpCategoryEnum.Dynamic Then
            ' Dynamic pumps show rated speed in rpm, with zero or negative treated as unset.
            ' Hydraulic turbines get the same value under a turbine label. Other categories get no
            ' speed row here.
            If RatedSpeed > 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Rated Speed", ToSTR(RatedSpeed) & " rpm", 0, 162, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Rated Speed", UnassignedText, 0, 162, "", False, "")
            End If

            ' ImpellerData is split by sign and size. At 1000 or above the row shows "N/A", a
            ' positive value shows ImpellerRatio as a percent (0.9 gives "90%"), and a negative
            ' value shows the impeller size. Exactly zero adds nothing. These rows share argument
            ' 141 with the impeller rows above, so the grid can hold two impeller rows.
            If ImpellerData >= 1000 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Ratio", "N/A", 0, 141, "", False, "")
            ElseIf ImpellerData > 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Ratio", ToSTR(ImpellerRatio * 100) & "%", 0, 141, "", False, "")
            ElseIf ImpellerData < 0 Then
                If CurrentConfig >= 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(UnitFamilyEnum.DiameterUnitFamily, PumpConfig(CurrentConfig).ImpellerDiaUnits), 0, 141, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & UnassignedText, 0, 141, "", False, "")
                End If
            End If

        ElseIf PumpCategory = PumpCategoryEnum.HydraulicTurbine Then
            If RatedSpeed > 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Rated Turbine Speed", ToSTR(RatedSpeed) & " rpm", 0, 162, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Rated Turbine Speed", UnassignedText, 0, 162, "", False, "")
            End If
        End If

        ' These rows exist only when EnableMisaVoFeatures is set. MinPumpSpeed is a fraction: 0.6
        ' is shown as "60%".
        If EnableMisaVoFeatures Then
            If MinPumpSpeed > 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Minimum Speed", ToSTR(100 * MinPumpSpeed) & "%", 0, 182, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Minimum Speed", UnassignedText, 0, 182, "", False, "")
            End If

            ' The group name is shown only for a rated pump with a non-empty PipingGroup. A
            ' non-rated pump with a group set still shows "Unspecified".
            If Not EmptyString(PipingGroup) And PumpType = PumpTypeEnum.RatedPump Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Group For Pump Correction", PipingGroup, 0, 183, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Group For Pump Correction", UnassignedText, 0, 183, "", False, "")
            End If
        End If

        ' The "Variable Speed" header is always added, even when the pump has no control, so the
        ' fixed-speed row below always has a section.
        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Variable Speed", 0, 0, False)

        ' With no control, the row shows Speed as a fraction of rated speed: 0.8 gives "80%". Zero
        ' or negative means unset. Hydraulic turbines use the turbine label but the same field.
        If ControlType = PumpCtrlTypeEnum.NoControl Then

            If PumpCategory = PumpCategoryEnum.HydraulicTurbine Then
                If Speed > 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Turbine Speed", ToSTR(100 * Speed) & "%", 0, 106, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Turbine Speed", UnassignedText, 0, 106, "", False, "")
                End If
            Else
                If Speed > 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Speed", ToSTR(100 * Speed) & "%", 0, 106, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Speed", UnassignedText, 0, 106, "", False, "")
                End If
            End If
        Else
            If UnitsExist(ControlUnits) = True Then
                ' The value text is built once and reused by every labelled variant below, so a
                ' change to formatting or unit family applies to all of them.
                data = ToSTR(ControlValue) & " " & GetCustomDisplayUnit(GetControlTypeUnitFamily(ControlType), ControlUnits)

                ' For discharge-pressure control, a ControlPressureStagnation of 0 picks the first
                ' wording. DPressureCtrlPmp is described as EGL/HGL, and the other
                ' discharge-pressure types as stagnation/static. The suction branch mirrors this
                ' with SPressureCtrlPmp.
                If IsControlDischargePressurePump Then
                    If (ControlType = PumpCtrlTypeEnum.DPressureCtrlPmp) Then
                        If ControlPressureStagnation = 0 Then
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Discharge EGL)", 0, 152, "", False, "")
                        Else
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Discharge HGL)", 0, 152, "", False, "")
                        End If
                    Else
                        If ControlPressureStagnation = 0 Then
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Discharge Stagnation)", 0, 152, "", False, "")
                        Else
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Discharge Static)", 0, 152, "", False, "")
                        End If
                    End If
                ElseIf IsControlSuctionPressurePump Then
                    If (ControlType = PumpCtrlTypeEnum.SPressureCtrlPmp) Then
                        If ControlPressureStagnation = 0 Then
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Suction EGL)", 0, 152, "", False, "")
                        Else
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Suction HGL)", 0, 152, "", False, "")
                        End If
                    Else
                        If ControlPressureStagnation = 0 Then
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Suction Stagnation)", 0, 152, "", False, "")
                        Else
                            RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data & " (Suction Static)", 0, 152, "", False, "")
                        End If
                    End If
                Else
                    ' The slurry suffix is added only when the slurry mode is settling and the
                    ' control is flow-based. Every other control shows the plain "Pump Control"
                    ' label.
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling And IsControlFlowPump Then
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control " & SlurryFlowText(SlurryFlowType), data, 0, 152, "", False, "")
                    Else
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", data, 0, 152, "", False, "")
                    End If
                End If
            Else    ' UnitsExist(ControlUnits)
                RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Control", UnassignedText, 0, 152, "", False, "")
            End If

            ' The control-type row applies only to pressure controls. The NoControl test always
            ' holds inside this Else branch. A ControlIfExceeded value matching no case adds no
            ' row.
            If (IsControlDischargePressurePump Or IsControlSuctionPressurePump) And ControlType <> PumpCtrlTypeEnum.NoControl Then
                Select Case ControlIfExceeded
                    Case ControlIfExceededEnum.Always
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Control Type", "Always", 0, 107, "", False, "")
                    Case ControlIfExceededEnum.ControlIfExceeded
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Control Type", "Only if value above", 0, 107, "", False, "")
                    Case ControlIfExceededEnum.ControlIfNotExceeded
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Control Type", "Only if value below", 0, 107, "", False, "")
                End Select
            End If
        End If

        ' The thermal section appears only when heat transfer is modeled. Missing units give one
        ' "Unspecified" row. ThermalEffType 0 and 1 show percent wording, type 2 shows a heat
        ' input label with its unit, and other values add nothing.
        If IsHeatTransferModeled() Then
            HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Thermal", 0, 0, False)
            If Not (UnitsExist(ThermalPercentageUnits)) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Thermal Energy Transfer", UnassignedText, 0, 110, "", False, "")
            Else
                Select Case ThermalEffType
                    Case 0
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Thermal Energy Transfer", ToSTR(ThermalPercentage) & "% of ideal efficiency", 0, 110, "", False, "")
                    Case 1
                        RowAdded = AddCheckBoxGridRow(GEGrid, "Thermal Energy Transfer", ToSTR(ThermalPercentage) & "% of inefficiency", 0, 110, "", False, "")
                    Case 2
                        RowAdded = AddCheckBoxGridRow(GEGrid, "User Specified Heat Input", ToSTR(ThermalPercentage) & " " & GetCustomDisplayUnit(UnitFamilyEnum.PercentUnitFamily, ThermalPercentageUnits), 0, 110, "", False, "")
                End Select
            End If
        End If

        ' With SSLEnabled, only SlurryDerateMethod 3 lists the three user coefficients. Any other
        ' method gets a single summary row showing "Unspecified".
        If SSLEnabled Then
            HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Slurry De-Rating", 0, 0, False)

            If SlurryDerateMethod <> 3 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "All Slurry De-Rating Data", UnassignedText, 0, 154, "", False, "")
            Else
                ' Each coefficient is treated as unset when zero or negative, and shows
                ' "Unspecified" independently of the other two.
                If UserPumpCH <= 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "User CH", UnassignedText, 0, 166, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "User CH", CommonStrings.ToSTR(UserPumpCH), 0, 166, "", False, "")
                End If
                If UserPumpCQ <= 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "User CQ", UnassignedText, 0, 167, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "User CQ", CommonStrings.ToSTR(UserPumpCQ), 0, 167, "", False, "")
                End If
                If UserPumpCE <= 0 Then
                    RowAdded = AddCheckBoxGridRow(GEGrid, "User CE", UnassignedText, 0, 168, "", False, "")
                Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "User CE", CommonStrings.ToSTR(UserPumpCE), 0, 168, "", False, "")
                End If
            End If
        End If

        'Transient Data Component
        If ShowTransientFeatures() Then
            ' A negative event parameter means the event is undefined. The check reads the backing
            ' array mvarEventParameter, while the displayed text is built from the EventParameter
            ' property by GetEventText.
            HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Transient Data", 0, 0, False)
            If mvarEventParameter(0) < 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "First Event", "Undefined", 0, 148, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, 148, "", False, "")
            End If
            If mvarEventParameter(1) < 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Second Event", "Undefined", 0, 149, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, 149, "", False, "")
            End If

            ' AbsoluteTime 0 to 3 maps to the four initiation modes. Any other value adds no row.
            Select Case AbsoluteTime
                Case 0
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 147, "", False, "")
                Case 1
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 147, "", False, "")
                Case 2
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 147, "", False, "")
                Case 3
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 147, "", False, "")
            End Select

            ' For each transient data set, element 1 of YDataVaries decides whether the row
            ' reports new data or "None".
            If mvarTransientData(0).YDataVaries(1) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 142, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "First Transient Data", "None", 0, 142, "", False, "")
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 143, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Second Transient Data", "None", 0, 143, "", False, "")
            End If

            ' One row covers both events: it shows "Yes" if either repeat flag is set.
            If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "Yes", 0, 146, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Repeat Transient", "No", 0, 146, "", False, "")
            End If
            ' Only special conditions 0 and 1 are listed. Other values add no row.
            Select Case TransientSpecialCondition
                Case 0
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "None", 0, 145, "", False, "")
                Case 1
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 145, "", False, "")
            End Select
        End If

        HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Optional", 0, 0, False)

        ' The common junction rows are inserted here, after the "Optional" header and before the
        ' pump's own optional rows. Moving this call changes where those rows appear.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)


        ' Special condition 0, 1 and 2 map to None, Off and Off With Flow Through. Other values
        ' add no row.
        Select Case Parent.SpecialCondition
            Case 0
                RowAdded = AddCheckBoxGridRow(GEGrid, "Special Condition", "None", 0, 101, "", False, "")
            Case 1
                RowAdded = AddCheckBoxGridRow(GEGrid, "Special Condition", "Off", 0, 101, "", False, "")
            Case 2
                RowAdded = AddCheckBoxGridRow(GEGrid, "Special Condition", "Off With Flow Through", 0, 101, "", False, "")
        End Select

        ' Any nonzero ViscosityCorrection counts as on. MaxEfficiencyType 0 shows calculated flow
        ' at max efficiency, and -1 shows the Warman method under a derating label. Any other
        ' value shows MaxEfficiencyFlow, in mass units when FlowType is nonzero and volumetric
        ' units otherwise.
        If ViscosityCorrection <> 0 Then
            RowAdded = AddCheckBoxGridRow(GEGrid, "Viscosity Correction", "On", 0, 108, "", False, "")
            If MaxEfficiencyType = 0 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Max. Efficiency Point", "Calculated Flow is at Max. Efficiency", 0, 109, "", False, "")
            ElseIf MaxEfficiencyType = -1 Then
                RowAdded = AddCheckBoxGridRow(GEGrid, "Pump Derating", "Warman Method", 0, 109, "", False, "")
            Else
                RowAdded = AddCheckBoxGridRow(GEGrid, "Max. Efficiency Point", ToSTR(MaxEfficiencyFlow) & " " & GetCustomDisplayUnit(If(FlowType <> 0, UnitFamilyEnum.MassFlowUnitFamily, UnitFamilyEnum.VolumetricFlowUnitFamily), MaxEfficiencyFlowUnits), 0, 109, "", False, "")
            End If
        Else
            RowAdded = AddCheckBoxGridRow(GEGrid, "Viscosity Correction", "Off", 0, 108, "", False, "")
        End If

        ' NumPumps chooses both label and source. 0 or 1 shows NumberParallelPumps under a plain
        ' label, above 1 shows it as parallel pumps, and below -1 shows NumberSeriesPumps. Exactly
        ' -1 adds no row.
        If NumPumps = 0 Or NumPumps = 1 Then
            RowAdded = AddCheckBoxGridRow(GEGrid, "Number of Pumps", ToSTR(NumberParallelPumps), 0, 140, "", False, "")
        ElseIf NumPumps > 1 Then
            RowAdded = AddCheckBoxGridRow(GEGrid, "Number of Parallel Pumps", ToSTR(NumberParallelPumps), 0, 140, "", False, "")
        ElseIf NumPumps < -1 Then
            RowAdded = AddCheckBoxGridRow(GEGrid, "Number of Series Pumps", ToSTR(NumberSeriesPumps), 0, 140, "", False, "")
        End If

        ' This row is always added with fixed text rather than a stored value.
        RowAdded = AddCheckBoxGridRow(GEGrid, "Motor and VFD Efficiencies", "Apply New Efficiencies", 0, 139, "", False, "")

        ' Cost section
        If FORMMDI.costcalcMode = costcalcmodeEnum.costcalcPumpEnergy Or ShowFullCostInfo() Then
            ' The cost section appears in pump-energy cost mode or when ShowFullCostInfo is true.
            ' Only the OptimizeCost flag reports the pump as included in the cost report.
            HeaderAdded = AddCheckBoxGridHeaderSection(GEGrid, "Cost", 0, 0, False)
            Select Case mvarOptimizeFlag
                Case LabelSuffix.OptimizeCost
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Cost Report", "Included", 0, 115, "", False, "")
                Case Else
                    RowAdded = AddCheckBoxGridRow(GEGrid, "Cost Report", "Not Included", 0, 115, "", False, "")
            End Select
        End If
    End Function

End Class
