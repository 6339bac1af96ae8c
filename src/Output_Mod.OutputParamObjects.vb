Partial Module Output_Mod

#Region " Public Procedures "

    ''' <summary>
    ''' Rebuilds the ComponentData output-column catalogs for pipes, junctions, pipe sizing, pumps,
    ''' valves, heat exchangers, tanks, cost reports, pipe heat transfer and slurry. For pipes,
    ''' junctions, pumps, valves, heat exchangers, tanks and slurry, a transient twin is then built
    ''' from the finished summary array at the same index and handed to RemoveAppDefaultGaps. The
    ''' results depend on ComplexityLevel, XTSEnabled and IsAutomatedSizingUsedAny as they stand
    ''' during this call. A later change to any of them shows only after the sub runs again.
    ''' UpdateLanguage is called last, once every array exists.
    ''' </summary>
    Friend Sub SetUpOutputParamObjects()
        ' When EXE_Mode is True, every statement that raises an error is skipped and the build
        ' carries on with the next statement. One bad index or failing setter then leaves a single
        ' field or entry unset instead of stopping the catalog. In any other mode the first error
        ' leaves this sub at once. Arrays not yet reached keep their previous contents, and the
        ' array being built stays partly filled.
        If GlobalDeclarations.EXE_Mode = True Then
            ' Once set, the Resume Next handler stays active for the rest of the sub. Nothing
            ' below switches it off with On Error GoTo 0, so it also covers the transient loops,
            ' the RemoveAppDefaultGaps calls and the final UpdateLanguage call.
            On Error Resume Next
        End If

        ' One counter serves every loop in the sub. Each For statement starts it again at 1, so no
        ' loop depends on the value the previous loop left behind.
        Dim I As Integer

        ' Set up the Pipe Output Parameters

        ReDim ComponentData.PipeOutputParams(174)
        ' ReDim without Preserve replaces the whole array, so a second call discards every
        ' OutputParameter built before, along with any change made to those objects since. The
        ' array has slots 0 to 174 and the loop fills 1 to 174. Slot 0 stays Nothing, and each
        ' slot's index equals the CompResultType value in its Case. A CompResultType member above
        ' 174 has no slot until this bound, the ReDim above and the transient pipe array are all
        ' raised together.
        For I = 1 To 174
            ' Each slot gets its own new OutputParameter, so no two slots share an object. The
            ' transient pipe loop further down reads these objects by index and copies their
            ' fields one by one.
            ComponentData.PipeOutputParams(I) = New OutputParameter
            With ComponentData.PipeOutputParams(I)
                .ID = I  ' Set the ID field of this object to its location in the array.
                .ObjType = ObjectType.cPipe
                ' Defaults for every pipe slot, which the Cases below override: default display,
                ' no default column position, sortable, an output rather than an input, and
                ' numeric rather than text. UsesUnits and OutputGroup get no default here, so each
                ' Case sets them itself.
                .DisplayStatus = CompDisplayType.cDisplayDefault
                ' AppDefault stays 0 here for every slot. The position numbers 1 to 15 are written
                ' only after the loop, because this line would otherwise wipe them out on each
                ' pass.
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .ArchiveTransient = archivelevelEnum.archivelevelAlways ' Default is archivelevelAlways; some reset below

                ' The Case labels are CompResultType values compared with the index I. A value
                ' with no label falls to Case Else and becomes a hidden, never-archived
                ' placeholder. Select Case runs only the first matching label, so two members
                ' sharing one value would leave the later Case unreachable.
                Select Case I
                    ' Each Case below sets the display labels (control name, header, VR prefix and
                    ' description), whether units apply, the unit type and the output group. Any
                    ' field a Case leaves alone keeps the default set just above. Volumetric flow
                    ' is given default column 2 after the loop.
                    Case CompResultType.cVFRate
                        .OutputCtrlName = "Volumetric Flow Rate"
                        .SetHeaderText("Vol. Flow Rate")
                        .VRText = "Q="
                        .Description = "Volumetric flow rate in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utFlow
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    ' Mass flow uses utMassFlow in the flow-rate group. Unlike volumetric flow it
                    ' gets no default column position after the loop, so it starts at AppDefault
                    ' 0.
                    Case CompResultType.cMFRate
                        .OutputCtrlName = "Mass Flow Rate"
                        .SetHeaderText("Mass Flow Rate")
                        .VRText = "m'="
                        .Description = "Mass flow rate in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utMassFlow
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    ' Velocity shares the flow-rate group with the two flow rates and is given
                    ' default column 3 after the loop. It keeps the Always archive level, so its
                    ' transient copy is built with that position.
                    Case CompResultType.cVelocity
                        .OutputCtrlName = "Velocity"
                        .SetHeaderText("Velocity")
                        .VRText = "V="
                        .Description = "Average velocity in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utVelocity
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    ' Inlet static pressure is given default column 12 after the loop. The outlet
                    ' pressure below takes 13, and the stagnation pair after that takes 14 and 15.
                    Case CompResultType.cPStaticInlet
                        .OutputCtrlName = "Pressure Static Inlet"
                        .SetHeaderText("P Static In")
                        .VRText = "P In="
                        .Description = "Static pressure at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Outlet static pressure, default column 13. It uses utPressure like the inlet
                    ' value and stays visible at every complexity level.
                    Case CompResultType.cPStaticOutlet
                        .OutputCtrlName = "Pressure Static Outlet"
                        .SetHeaderText("P Static Out")
                        .VRText = "P Out="
                        .Description = "Static pressure at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cPStaticAvg
                        ' Always hidden, whatever the complexity level. The archive level stays at
                        ' the Always default, so the transient pipe array still receives a copy of
                        ' this entry and marks that copy hidden too.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Pressure Static Average"
                        .SetHeaderText("P Static Avg")
                        .VRText = "P Avg="
                        .Description = "Average static pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Inlet stagnation pressure takes default column 14. It is not hidden, unlike
                    ' the stagnation average two Cases below.
                    Case CompResultType.cPStagInlet
                        .OutputCtrlName = "Pressure Stagnation Inlet"
                        .SetHeaderText("P Stag. In")
                        .VRText = "Po In="
                        .Description = "Stagnation (total) pressure at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Outlet stagnation pressure takes default column 15, the last of the pipe
                    ' default positions assigned after the loop.
                    Case CompResultType.cPStagOutlet
                        .OutputCtrlName = "Pressure Stagnation Outlet"
                        .SetHeaderText("P Stag. Out")
                        .VRText = "Po Out="
                        .Description = "Stagnation (total) pressure at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cPStagAvg
                        ' Same treatment as the static average: hidden here, still archived, and
                        ' hidden again in its transient copy.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Pressure Stagnation Average"
                        .SetHeaderText("P Stag. Avg")
                        .VRText = "Po Avg="
                        .Description = "Average (total) stagnation pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Maximum static pressure is given default column 4 and minimum static
                    ' pressure column 5. Both keep the Always archive level.
                    Case CompResultType.cPStaticMax
                        .OutputCtrlName = "Pressure Static Maximum"
                        .SetHeaderText("P Static Max")
                        .VRText = "P Max="
                        .Description = "Maximum static pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Minimum static pressure, default column 5, in the pressures group with
                    ' utPressure.
                    Case CompResultType.cPStaticMin
                        .OutputCtrlName = "Pressure Static Minimum"
                        .SetHeaderText("P Static Min")
                        .VRText = "P Min="
                        .Description = "Minimum static pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cPDynamic
                        .OutputCtrlName = "Pressure Dynamic"
                        .SetHeaderText("Dyn. Pres.")
                        .VRText = "P Dyn="
                        .Description = "Dynamic pressure in pipe"
                        .UsesUnits = True
                        ' Dynamic pressure uses the pressure-drop unit type, whereas the inlet,
                        ' outlet, average and extreme pressures above use utPressure.
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Per its description this is inlet minus outlet static pressure. Example: 300
                    ' kPa at the inlet and 250 kPa at the outlet give 50 kPa. It is given default
                    ' column 9 after the loop and uses utPressureDrop.
                    Case CompResultType.cPLossTot
                        .OutputCtrlName = "Pressure Loss Static Total"
                        .SetHeaderText("dP Static Total")
                        .VRText = "dPtot="
                        .Description = "Static pressure difference from pipe inlet to outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' The wall-only share of the static friction drop. cPLossComp below holds the
                    ' fittings share, and cPLossFricTot further down holds the two together.
                    Case CompResultType.cPLossFric
                        .OutputCtrlName = "Pressure Loss Static Friction Wall"
                        .SetHeaderText("dP Static Friction Wall")
                        .VRText = "dPfctw="
                        .Description = "Static pressure drop along pipe due to pipe wall friction but not components in the pipe (e.g. fittings). Equal to stagnation loss due to pipe wall friction because velocity is constant."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' The fittings share of the static friction drop, excluding the wall. It uses
                    ' utPressureDrop, stays visible, and keeps the Always archive level.
                    Case CompResultType.cPLossComp
                        .OutputCtrlName = "Pressure Loss Static Friction Component"
                        .SetHeaderText("dP Static Component")
                        .VRText = "dPcom="
                        .Description = "Static pressure drop of components (fittings & losses) in the pipe. Excludes pipe wall friction."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' The gravity pressure drop is given default column 10 after the loop.
                    Case CompResultType.cPLossGrav
                        .OutputCtrlName = "Pressure Loss Gravity"
                        .SetHeaderText("dP Gravity")
                        .VRText = "dPgrv="
                        .Description = "Pressure drop along pipe due to gravity (pipe elevation changes)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Stagnation loss from inlet to outlet is given default column 8 after the
                    ' loop. Example per the description: 320 kPa stagnation at the inlet and 270
                    ' kPa at the outlet give 50 kPa.
                    Case CompResultType.cPLossStagTot
                        .OutputCtrlName = "Pressure Loss Stag. Total"
                        .SetHeaderText("dP Stag. Total")
                        .VRText = "dPo="
                        .Description = "Stagnation pressure difference from pipe inlet to outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cPGradStagTot
                        .OutputCtrlName = "Pressure Gradient Stag. Total"
                        .SetHeaderText("dP/dx")
                        .VRText = "dP/dx="
                        .Description = "Stagnation (total) pressure drop per unit length along pipe"
                        .UsesUnits = True
                        ' The three pressure gradients use utPressureGradient, a drop per unit
                        ' length of pipe; the head gradient below uses utHeadGradient instead.
                        .UnitType = UnitTypeEnum.utPressureGradient
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Wall-friction gradient, a drop per unit length. Example: a wall friction
                    ' drop of 20 kPa over 100 m gives 0.2 kPa per metre.
                    Case CompResultType.cPGradFrictionWall
                        .OutputCtrlName = "Pressure Gradient Friction Wall"
                        .SetHeaderText("dPfw/dx")
                        .VRText = "dPfw/dx="
                        .Description = "Pressure drop per unit length along pipe due to wall friction only but not components in the pipe (e.g. fittings)."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureGradient
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Gravity-only gradient. Example: a gravity drop of 10 kPa along a 50 m pipe
                    ' gives 0.2 kPa per metre.
                    Case CompResultType.cPGradGrav
                        .OutputCtrlName = "Pressure Gradient Gravity"
                        .SetHeaderText("dPg/dx")
                        .VRText = "dPg/dx="
                        .Description = "Pressure drop per unit length along pipe due to gravity only"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureGradient
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Head gradient, expressed as head lost per length of pipe. Example: 2 m of
                    ' wall-friction head loss over 100 m gives 0.02 m per metre.
                    Case CompResultType.cHeadGrad
                        .OutputCtrlName = "Head Gradient"
                        .SetHeaderText("dH/dx")
                        .VRText = "dH/dx="
                        .Description = "Head loss per unit length along pipe due to pipe wall friction only but not components in the pipe (e.g. fittings)."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeadGradient
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cGradeStaticInlet
                        .OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                        .SetHeaderText("HGL Inlet")
                        .Description = "Hydraulic gradeline (HGL) at pipe inlet"
                        .VRText = "HGL In="
                        .UsesUnits = True
                        ' The four gradelines and dH use the literal UnitType 0 instead of a
                        ' UnitTypeEnum member while still reporting UsesUnits True. The junction
                        ' gradelines and junction dH do the same.
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cGradeStaticOutlet
                        .OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                        .SetHeaderText("HGL Outlet")
                        .VRText = "HGL Out="
                        .Description = "Hydraulic gradeline (HGL) at pipe outlet"
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cGradeStagInlet
                        .OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                        .SetHeaderText("EGL Inlet")
                        .VRText = "EGL In="
                        .Description = "Energy gradeline (EGL) at pipe inlet"
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cGradeStagOutlet
                        .OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                        .SetHeaderText("EGL Outlet")
                        .VRText = "EGL Out="
                        .Description = "Energy gradeline (EGL) at pipe outlet"
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Total head loss is given default column 11 after the loop. It keeps the
                    ' Always archive level, so the position is copied into the transient pipe
                    ' array.
                    Case CompResultType.cHLossTot
                        .OutputCtrlName = "Head Loss (dH)"
                        .SetHeaderText("dH")
                        .VRText = "dH="
                        .Description = "Head loss in pipe. Includes losses due to friction and fittings & losses."
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Inlet and outlet fluid temperatures keep the Always archive level. The wall
                    ' and outer-surface temperatures further down are set to HeatTransfer instead.
                    Case CompResultType.cTStagnationInlet
                        .OutputCtrlName = "Temperature Inlet"
                        .SetHeaderText("T Inlet")
                        .VRText = "Tin="
                        .Description = "Stagnation (total) temperature at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp

                    ' Outlet fluid temperature uses utTemperature in the temperature group and
                    ' stays visible at every complexity level.
                    Case CompResultType.cTStagnationOutlet
                        .OutputCtrlName = "Temperature Outlet"
                        .SetHeaderText("T Outlet")
                        .VRText = "Tout="
                        .Description = "Stagnation (total) temperature at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp

                    Case CompResultType.cTStagnationAvg
                        ' Hidden in every case like the other averages, yet archived at the Always
                        ' default, so its transient copy exists but is hidden.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Temperature Stagnation Average"
                        .SetHeaderText("T Stag. Avg")
                        .VRText = "To Avg="
                        .Description = "Average stagnation (total) temperature in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp

                    ' Example for this loss: a stagnation temperature of 80 degrees at the inlet
                    ' and 75 degrees at the outlet gives a loss of 5.
                    Case CompResultType.cTLoss
                        .OutputCtrlName = "Temperature Loss"
                        .SetHeaderText("dT")
                        .VRText = "dT="
                        .Description = "Stagnation temperature loss along pipe"
                        .UsesUnits = True
                        ' A temperature difference, so it takes utTemperatureDrop rather than
                        ' utTemperature.
                        .UnitType = UnitTypeEnum.utTemperatureDrop
                        .OutputGroup = OutputGroup.cOutputTemp

                    Case CompResultType.cDensityAvg
                        .OutputCtrlName = "Density of Fluid Average"
                        .SetHeaderText("Density Avg")
                        .VRText = "Rho Avg="
                        .Description = "Average static density of fluid in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDensity
                        ' Density uses the cOutputProperties group; viscosity, conductivity and
                        ' specific heat below use the literal group 7.
                        .OutputGroup = OutputGroup.cOutputProperties

                    Case CompResultType.cViscosityAvg
                        .OutputCtrlName = "Viscosity of Fluid Average"
                        .SetHeaderText("Viscosity Avg")
                        .VRText = "Mu Avg="
                        .Description = "Average dynamic viscosity of fluid in pipe. If a non-Netownian model is used, this is the apparent, Newtonian viscosity."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utViscosity
                        ' Literal group 7 rather than an OutputGroup member; conductivity and
                        ' specific heat below use the same number.
                        .OutputGroup = 7

                    Case CompResultType.cKAvg
                        .OutputCtrlName = "Conductivity of Fluid Average"
                        .SetHeaderText("k Average")
                        .VRText = "k Avg="
                        .Description = "Average thermal conductivity of fluid in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = 7
                        ' Archived at the HeatTransfer level instead of Always; any level other
                        ' than Never still produces a transient copy.
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                        ' Hidden when ComplexityLevel is 100 or higher. The test reads Not
                        ' (ComplexityLevel < 100), so exactly 100 hides it and 99 shows it. The
                        ' same test recurs on many entries below.
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    ' Specific heat follows the same rules as the conductivity entry just above:
                    ' literal group 7, the HeatTransfer archive level, and hidden at a complexity
                    ' level of 100 or more.
                    Case CompResultType.cCpAvg
                        .OutputCtrlName = "Specific Heat of Fluid Average"
                        .SetHeaderText("cp Average")
                        .VRText = "cp Avg="
                        .Description = "Average specific heat (heat capacity) at constant pressure of fluid in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utSpecificHeat
                        .OutputGroup = 7
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    ' Minimum vapor pressure uses utPressure and keeps the Always archive level.
                    ' The vapor pressure margin further down uses utPressureDrop instead.
                    Case CompResultType.cPvMin
                        .OutputCtrlName = "Vapor Pressure Minimum"
                        .SetHeaderText("Vapor Pressure Min")
                        .VRText = "Pv Min="
                        .Description = "Minimum fluid vapor pressure in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cQHeatRate
                        .OutputCtrlName = "Heat Rate"
                        .SetHeaderText("Heat Rate")
                        .VRText = "q="
                        .Description = "Rate of heat flow into pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowRate
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        ' Heat rate and heat flux archive at the HeatTransfer level, while the
                        ' flow and pressure entries above stay at Always.
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' Heat flux is referenced to the pipe inner wall area. Example: 1000 W
                    ' entering through 2 m² of inner wall gives 500 W/m².
                    Case CompResultType.cQHeatFlux
                        .OutputCtrlName = "Heat Flux"
                        .SetHeaderText("Heat Flux")
                        .VRText = "q'="
                        .Description = "Heat flux into pipe based on the pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlux
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cTWallInlet
                        .OutputCtrlName = "Temperature Wall Inlet"
                        .SetHeaderText("Twall In")
                        .VRText = "Tw In="
                        .Description = "Inside wall temperature at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        ' Inlet and outlet wall temperatures archive at the HeatTransfer level and
                        ' stay visible at any complexity level.
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' Outlet wall temperature follows the inlet wall entry above: temperature
                    ' group, HeatTransfer archive level, and no complexity test.
                    Case CompResultType.cTWallOutlet
                        .OutputCtrlName = "Temperature Wall Outlet"
                        .SetHeaderText("Twall Out")
                        .VRText = "Tw Out="
                        .Description = "Inside wall temperature at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cTWallAvg
                        .OutputCtrlName = "Temperature Wall Average"
                        .SetHeaderText("Twall Avg")
                        .VRText = "Tw Avg="
                        .Description = "Average inside wall temperature along pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                        ' The wall average is the one wall temperature hidden at a complexity
                        ' level of 100 or higher.
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cResistanceWall
                        .OutputCtrlName = "Resistance Wall"
                        .SetHeaderText("Resistance Wall")
                        .VRText = "Rwall="
                        .Description = "Hydraulic resistance along pipe due to pipe wall friction but not components in the pipe (e.g. fittings) (= DHwall/Q^2)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utResistance
                        ' Grouped with the energy results, not the pressures. Per its description,
                        ' a wall head loss of 2 m at a flow of 0.1 m³/s gives 2 / 0.01 = 200 in
                        ' head-per-flow-squared units.
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cFlowEnergyInlet
                        .OutputCtrlName = "Flow Energy Inlet"
                        .SetHeaderText("Energy In")
                        .VRText = "E In="
                        .Description = "Flow energy at pipe inlet (mass flow rate times inlet stagnation enthalpy)"
                        .UsesUnits = True
                        ' Flow energy uses the heat-flow-rate unit type, in line with its
                        ' description of mass flow rate times stagnation enthalpy. Example: 2 kg/s
                        ' times 100 kJ/kg gives 200 kW.
                        .UnitType = UnitTypeEnum.utHeatFlowRate
                        .OutputGroup = OutputGroup.cOutputEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                        ' Both flow energies are hidden at a complexity level of 100 or higher and
                        ' archive at the HeatTransfer level.
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cFlowEnergyOutlet
                        .OutputCtrlName = "Flow Energy Outlet"
                        .SetHeaderText("Energy Out")
                        .VRText = "E Out="
                        .Description = "Flow energy at pipe outlet (mass flow rate times outlet stagnation enthalpy)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowRate
                        .OutputGroup = OutputGroup.cOutputEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cHeatCoefConv
                        .OutputCtrlName = "Convection Coef. Internal"
                        .SetHeaderText("Int. Conv. Coef.")
                        .VRText = "h Int.="
                        .Description = "Average heat transfer convection coefficient between the fluid and the inner pipe wall referenced to pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowCoefficient
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        ' The three convection coefficients archive at the HeatTransfer level and
                        ' stay visible at any complexity level.
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' The external and overall coefficients follow the same rules as the internal
                    ' one above: heat-flow group, utHeatFlowCoefficient, HeatTransfer archive
                    ' level and no complexity test.
                    Case CompResultType.cHeatCoefConvExt
                        .OutputCtrlName = "Convection Coef. External"
                        .SetHeaderText("Ext. Conv. Coef.")
                        .VRText = "h Ext.="
                        .Description = "Average heat transfer convection coefficient between the outer pipe wall and the ambient referenced to outer-most surface area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowCoefficient
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' Overall coefficient between the fluid and the ambient, given in the same
                    ' unit type as the two film coefficients.
                    Case CompResultType.cHeatCoefConvOverall
                        .OutputCtrlName = "Convection Coef. Overall"
                        .SetHeaderText("Overall Conv. Coef.")
                        .VRText = "U="
                        .Description = "Average heat transfer convection coefficient between the fluid and the ambient temperature referenced to pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowCoefficient
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cHeatArea
                        .OutputCtrlName = "Heat Transfer Area"
                        .SetHeaderText("Heat Transfer Area")
                        .VRText = "HT Area="
                        .Description = "The total heat transfer area of the pipe referenced to pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utArea
                        ' Heat transfer area is marked input-type and unsortable, while it still
                        ' carries area units and archives at the HeatTransfer level.
                        .CanBeSorted = False
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cFf
                        .OutputCtrlName = "Friction Factor"
                        .SetHeaderText("f")
                        .VRText = "f="
                        .Description = "Average friction factor in pipe"
                        .UsesUnits = False
                        ' -1 marks a unitless entry; every entry in this file that uses it also
                        ' sets UsesUnits False.
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' The Reynolds number keeps the Always archive level and stays visible at
                    ' every complexity level, unlike the Prandtl number two Cases below.
                    Case CompResultType.cReNumber
                        .OutputCtrlName = "Reynolds Number"
                        .SetHeaderText("Reynolds No.")
                        .VRText = "Re="
                        .Description = "Average Reynolds number in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cPrNumber
                        .OutputCtrlName = "Prandtl Number"
                        .SetHeaderText("Prandtl No.")
                        .VRText = "Pr="
                        .Description = "Average Prandtl number in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputEnergy
                        ' Of the three dimensionless numbers, only Prandtl is hidden at a
                        ' complexity level of 100 or higher.
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    ' fL/D is unitless. Example: f = 0.02, L = 100 m, D = 0.1 m gives 0.02 × 100 /
                    ' 0.1 = 20.
                    Case CompResultType.cKfTotal
                        .OutputCtrlName = "Loss Factor Friction (fL/D)"
                        .SetHeaderText("fL/D")
                        .VRText = "Kf="
                        .Description = "Friction factor times length divided by diameter"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputDimension

                    ' The component K keeps the Always default archive level, so its transient
                    ' copy is built. The total fL/D + K two Cases below is set to Never.
                    Case CompResultType.cKtot
                        .OutputCtrlName = "Loss Factor Components (K)"
                        .SetHeaderText("K")
                        .VRText = "Kc="
                        .Description = "K loss factor in pipe due to fittings (additional losses)"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputDimension

                    ' The total is fL/D plus K. With the 20 from the example above and K = 5, it
                    ' is 25.
                    Case CompResultType.cKtotTot
                        .OutputCtrlName = "Loss Factor Total (fL/D + K)"
                        .SetHeaderText("fL/D + K")
                        .VRText = "Kt="
                        .Description = "Total pipe friction and K factor due to fittings"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputDimension
                        ' Never archived, whereas fL/D and K above keep the Always default. Its
                        ' transient slot therefore becomes a hidden Undefined placeholder.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cLength
                        .OutputCtrlName = "Length"
                        .SetHeaderText("Length")
                        .VRText = "L="
                        .Description = "Pipe length"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        ' Geometry inputs archive at the StaticArea level; hydraulic diameter,
                        ' flow area and both elevations below do the same.
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' Hydraulic diameter is an input distance, given in utDiameter rather than the
                    ' utDistance used for length and elevations.
                    Case CompResultType.cDiamHydraulic
                        .OutputCtrlName = "Diameter Hydraulic"
                        .SetHeaderText("Hyd. Diameter")
                        .VRText = "Dh="
                        .Description = "Pipe hydraulic diameter"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case CompResultType.cArea
                        .OutputCtrlName = "Area Flow"
                        .SetHeaderText("Flow Area")
                        .VRText = "A="
                        .Description = "Pipe cross-sectional flow area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utArea
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case CompResultType.cRoughness
                        .OutputCtrlName = "Roughness Parameter"
                        .SetHeaderText("Roughness")
                        .VRText = "eps="
                        .Description = "Roughness parameter for friction model"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        ' Roughness is shown as text, so it is unsortable and never archived. Heat
                        ' transfer model, fluid, junction list, material, size, type and status
                        ' follow the same pattern.
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Ambient temperature is an input but archives at the HeatTransfer level, not
                    ' the StaticArea level used by the geometry inputs below.
                    Case CompResultType.cTAmbient
                        .OutputCtrlName = "Temperature Ambient"
                        .SetHeaderText("T Ambient")
                        .VRText = "T Amb="
                        .Description = "Ambient temperature outside of pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputTemp
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cHTModel
                        .OutputCtrlName = "Heat Transfer Model"
                        .SetHeaderText("Heat Transfer Model")
                        .VRText = "HT Model="
                        .Description = "Heat transfer model in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        ' Heat transfer model is also hidden at a complexity level of 100 or
                        ' higher.
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cFluid
                        .OutputCtrlName = "Fluid Name"
                        .SetHeaderText("Fluid")
                        .VRText = "Fluid="
                        .Description = "Name of fluid in pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' Fluid name is the only pipe entry in the cInputForId group.
                        .OutputGroup = OutputGroup.cInputForId
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' The connected-junction list is text, unsortable, an input and never
                    ' archived. Its transient slot therefore becomes a hidden placeholder, unlike
                    ' the pipe name.
                    Case CompResultType.cJunc2Side
                        .OutputCtrlName = "Junctions Connected"
                        .SetHeaderText("Junctions (Up, Down)")
                        .VRText = "Jct="
                        .Description = "ID Numbers of junctions connected to pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cMaterial
                        .OutputCtrlName = "Material"
                        .SetHeaderText("Pipe Material")
                        ' Material has an empty VRText, as do the name and, without automated
                        ' sizing, the nominal size and type.
                        .VRText = ""
                        .Description = "Material of pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cPipeSize
                        ' The sizing test runs once, when this sub runs. If automated sizing is
                        ' switched on or off later, the label, header and description chosen here
                        ' stay until the catalog is rebuilt. In the unsized branch VRText is
                        ' empty.
                        If IsAutomatedSizingUsedAny() Then
                            .OutputCtrlName = "Sized Pipe Nominal Size"
                            .SetHeaderText("Sized - Nominal Size")
                            .VRText = "Sized="
                            .Description = "Nominal pipe size after the automated sizing process"
                        Else
                            .OutputCtrlName = "Nominal Size"
                            .SetHeaderText("Pipe Nominal Size")
                            .VRText = ""
                            .Description = "Nominal size of pipe"
                        End If
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cType
                        ' Same one-time sizing check as the nominal size above; the two entries
                        ' switch labels together only because both call IsAutomatedSizingUsedAny
                        ' during the same build.
                        If IsAutomatedSizingUsedAny() Then
                            .OutputCtrlName = "Sized Pipe Schedule/Type"
                            .SetHeaderText("Sized - Schedule/Type")
                            .VRText = "Sized="
                            .Description = "Pipe schedule/type after the automated sizing process"
                        Else
                            .OutputCtrlName = "Schedule/Type"
                            .SetHeaderText("Pipe Schedule/Type")
                            .VRText = ""
                            .Description = "Schedule or type of material for pipe"
                        End If
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cId
                        .OutputCtrlName = "Name of Pipe"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        ' The name is the one text column here that stays sortable. It is never
                        ' archived, but the transient builder checks for cId and copies it anyway,
                        ' so the name still reaches the transient array.
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' Pipe status is text, unsortable and never archived. In the transient pipe
                    ' array it becomes a placeholder, while the name entry is copied.
                    Case CompResultType.cStatus
                        .OutputCtrlName = "Status of Pipe"
                        .SetHeaderText("Status")
                        .VRText = "Status="
                        .Description = "Indicator of whether the pipe is open or closed"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cXTSCost
                        ' With automated sizing in use the total cost joins the Sizing group;
                        ' otherwise it sits in the Energy group. The archive level stays Always in
                        ' both branches, and the entry is hidden at a complexity level of 100 or
                        ' higher.
                        If IsAutomatedSizingUsedAny() Then
                            .OutputCtrlName = "Sized Pipe Cost/Value Total"
                            .SetHeaderText("Sized - Cost/Value")
                            .VRText = "Cost="
                            .Description = "Cost or value of the pipe based on the automated sizing parameter. Preferred units will be used."
                            .OutputGroup = OutputGroup.cOutputSizing
                        Else
                            .OutputCtrlName = "Pipe Cost/Value Total"
                            .SetHeaderText("Cost/Value")
                            .VRText = "Cost="
                            .Description = "Cost or value of the pipe. Preferred units will be used."
                            .OutputGroup = OutputGroup.cOutputEnergy
                        End If
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utCost
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cHDynamic
                        .OutputCtrlName = "Head Dynamic"
                        .SetHeaderText("Dyn. Head")
                        .VRText = "H Dyn="
                        .Description = "Dynamic head in pipe"
                        .UsesUnits = True
                        ' Dynamic head is the head counterpart of dynamic pressure and uses
                        ' utHead.
                        .UnitType = UnitTypeEnum.utHead
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cResidenceTime
                        .OutputCtrlName = "Residence Time"
                        .SetHeaderText("Res. Time")
                        .VRText = "R Time="
                        ' Per the description, residence time is length over velocity: 100 m at 2
                        ' m/s gives 50 s.
                        .Description = "Residence time of fluid in pipe - equal to pipe length divided by fluid velocity"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTime
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' Equivalent length is a distance in the Energy group with the Always archive
                    ' level, and it stays visible at every complexity level.
                    Case CompResultType.cEquivLength
                        .OutputCtrlName = "Equivalent Length"
                        .SetHeaderText("Equiv. Length")
                        .VRText = "Eq. Len.="
                        .Description = "Equivalent length of pipe which includes fitting losses"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' Inlet elevation is given default column 6 after the loop. Its StaticArea
                    ' archive level is not Never, so the position carries into the transient
                    ' array.
                    Case CompResultType.cElevInlet
                        .OutputCtrlName = "Elevation Inlet"
                        .SetHeaderText("Elevation Inlet")
                        .VRText = "El_in="
                        .Description = "Elevation at the pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' Outlet elevation, default column 7, same input, group and archive rules as
                    ' the inlet elevation.
                    Case CompResultType.cElevOutlet
                        .OutputCtrlName = "Elevation Outlet"
                        .SetHeaderText("Elevation Outlet")
                        .VRText = "El_out="
                        .Description = "Elevation at the pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case CompResultType.cDesignFactor
                        .OutputCtrlName = "Design Factor"
                        .SetHeaderText("Design Factor")
                        .VRText = "Dsgn Fct="
                        .Description = "Design Factor for the pipe friction loss"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputEnergy
                        ' Design factors are unitless input values archived at the StaticArea
                        ' level; only the heat-transfer one is hidden at high complexity.
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    ' The fittings design factor follows the friction design factor above:
                    ' unitless input, Energy group, StaticArea archive level, and visible at every
                    ' complexity level.
                    Case CompResultType.cDesignFactorFitting
                        .OutputCtrlName = "Design Factor Fittings & Losses"
                        .SetHeaderText("Dsgn Fct Fitting Loss")
                        .VRText = "Dsgn Fct Ftg="
                        .Description = "Design Factor for the pipe fittings & losses"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case CompResultType.cDesignFactorHeatXfer
                        .OutputCtrlName = "Design Factor Heat Transfer"
                        .SetHeaderText("Dsgn Fct Heat Xfer")
                        .VRText = "Dsgn Fct HT="
                        .Description = "Design Factor for the pipe heat transfer"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cVaAvg
                        .OutputCtrlName = "Specific Volume Average"
                        .SetHeaderText("Spec. Vol. Avg")
                        .VRText = "s.v. Avg="
                        .Description = "Average static specific volume in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utSVolume
                        .OutputGroup = OutputGroup.cOutputProperties
                        ' Specific volume is never archived, while density keeps the Always
                        ' default, so its transient slot is a placeholder. It is the inverse of
                        ' density: 1000 kg/m³ gives 0.001 m³/kg.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cVFRateAcc
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        .SetHeaderText("Vol. Flow Rate Acc.")
                        .VRText = "QAcc="
                        .Description = "Cumulative volumetric flow rate in a pipe up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utFlowAcc
                        .OutputGroup = OutputGroup.cOutputFlowRates
                        ' Hidden when XTSEnabled is False, but the XTS archive level on the next
                        ' line is set in every case. A transient copy is therefore still built,
                        ' and it carries the hidden status.
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    ' The accumulated mass flow follows the accumulated volume flow above. It is
                    ' hidden when XTSEnabled is False, and its XTS archive level is set in either
                    ' case.
                    Case CompResultType.cMFRateAcc
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        .SetHeaderText("Mass Flow Rate Acc.")
                        .VRText = "m'Acc="
                        .Description = "Cumulative mass flow rate in a pipe up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .OutputGroup = OutputGroup.cOutputFlowRates
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case CompResultType.cEGLAvg
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "EGL Average"
                        ' The EGL and HGL averages are hidden, have the header "Undefined" and are
                        ' never archived, so nothing from them reaches the transient array.
                        .SetHeaderText("Undefined")
                        .VRText = "EGL Avg.="
                        .Description = "Average EGL in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputPressures
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    ' The HGL average mirrors the EGL average above: hidden, header "Undefined",
                    ' utDistance and never archived.
                    Case CompResultType.cHGLAvg
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "HGL Average"
                        .SetHeaderText("Undefined")
                        .VRText = "HGL Avg.="
                        .Description = "Average HGL in pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputPressures
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case CompResultType.cPLossFricTot
                        .OutputCtrlName = "Pressure Loss Static Friction Total"
                        .SetHeaderText("dP Static Friction Total")
                        .VRText = "dPftot="
                        ' Sum of the wall and component friction drops above. Example: 30 kPa from
                        ' the wall plus 10 kPa from fittings gives 40 kPa.
                        .Description = "Overall static pressure drop due to wall friction and components (fittings & losses) in the pipe. Equal to stagnation loss due to friction because velocity is constant."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cModStatus
                        ' Model status, solution status and special condition have no control name
                        ' and are hidden. They keep the Always archive level, so hidden copies of
                        ' all three appear in the transient pipe array.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the model status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' The solution status and special condition repeat the model status pattern
                    ' above. They have no control name, are hidden and text-only, and keep the
                    ' Always archive level.
                    Case CompResultType.cSoluStatus
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the solution status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cSoluCondition
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the special condition"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cSubmergenceInlet
                        .OutputCtrlName = "Submergence Inlet"
                        .SetHeaderText("Submergence In")
                        .VRText = "Submg In="
                        .Description = "The minimum required distance of the pipe inlet centerline below a liquid surface to prevent vortexing (HI Standard 9.8.7 1998)"
                        ' Submergence values are unsortable distances in the Energy group, hidden
                        ' at a complexity level of 100 or higher. The depth and margin entries
                        ' below share all of this.
                        .UsesUnits = True
                        .CanBeSorted = False
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    ' The outlet submergence matches the inlet entry: an unsortable distance in
                    ' the Energy group, hidden at a complexity level of 100 or more, with the
                    ' Always archive level.
                    Case CompResultType.cSubmergenceOutlet
                        .OutputCtrlName = "Submergence Outlet"
                        .SetHeaderText("Submergence Out")
                        .VRText = "Submg Out="
                        .Description = "The minimum required distance of the pipe outlet centerline below a liquid surface to prevent vortexing (HI Standard 9.8.7 1998)"
                        .UsesUnits = True
                        .CanBeSorted = False
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cSubmergenceInletDistance
                        .OutputCtrlName = "Depth Inlet"
                        .SetHeaderText("Depth In")
                        .VRText = "Dpth In="
                        .Description = "The distance of the pipe inlet centerline below the liquid surface if connected to a reservoir junction"
                        .UsesUnits = True
                        .CanBeSorted = False
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cSubmergenceOutletDistance
                        .OutputCtrlName = "Depth Outlet"
                        .SetHeaderText("Depth Out")
                        .VRText = "Dpth Out="
                        .Description = "The distance of the pipe outlet centerline below the liquid surface if connected to a reservoir junction"
                        .UsesUnits = True
                        .CanBeSorted = False
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cSubmergenceInletMargin
                        .OutputCtrlName = "Submergence Inlet Margin"
                        .SetHeaderText("Submergence In Margin")
                        .VRText = "Submg In Mgn="
                        .Description = "The difference between the minimum required submergence and the actual submergence at the pipe inlet if connected to a reservoir junction"
                        .UsesUnits = True
                        .CanBeSorted = False
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cSubmergenceOutletMargin
                        .OutputCtrlName = "Submergence Outlet Margin"
                        .SetHeaderText("Submergence Out Margin")
                        .VRText = "Submg Out Mgn="
                        .Description = "The difference between the minimum required submergence and the actual submergence at the pipe outlet if connected to a reservoir junction"
                        .UsesUnits = True
                        .CanBeSorted = False
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cScaleFactor
                        .OutputCtrlName = "Scale Factor"
                        .SetHeaderText("Scale Factor")
                        .VRText = "Scl Fct="
                        .Description = "Scaling factor applied to the pipe as a percentage of diameter. This is also referred to as the ID reduction."
                        .UsesUnits = True
                        ' The scale factor is a percentage and uses utEfficiency, like other
                        ' percentage entries such as pump speed and slurry concentrations.
                        .UnitType = UnitTypeEnum.utEfficiency
                        .OutputGroup = OutputGroup.cOutputDimension
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cVolumeFluidContained
                        .OutputCtrlName = "Volume Fluid"
                        .SetHeaderText("Fluid Volume")
                        .VRText = "Fluid Vol="
                        .Description = "The total volume of the fluid in the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        ' Contained fluid volume and mass reuse the accumulated-flow unit types
                        ' utFlowAcc and utMassFlowAcc. Tank volumes and masses and the cost report
                        ' totals do the same.
                        .UnitType = UnitTypeEnum.utFlowAcc
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' Fluid mass pairs with the fluid volume above. It is sortable, uses
                    ' utMassFlowAcc, and keeps the Always archive level.
                    Case CompResultType.cMassFluidContained
                        .OutputCtrlName = "Mass Fluid"
                        .SetHeaderText("Fluid Mass")
                        .VRText = "Fluid Mass= "
                        .Description = "The total mass of the fluid in the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cPAmbientInlet
                        .OutputCtrlName = "Pressure Ambient Inlet"
                        .SetHeaderText("P Ambient In")
                        .VRText = "P Amb In="
                        .Description = "The ambient pressure at the inlet of the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        ' Ambient pressures use utPressureAbsolute, unlike the pipe pressures
                        ' above, which use utPressure.
                        .UnitType = UnitTypeEnum.utPressureAbsolute
                        .OutputGroup = OutputGroup.cOutputPressures
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cPAmbientOutlet
                        .OutputCtrlName = "Pressure Ambient Outlet"
                        .SetHeaderText("P Ambient Out")
                        .VRText = "P Amb Out="
                        .Description = "The ambient pressure at the outlet of the pipe"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.utPressureAbsolute
                        .OutputGroup = OutputGroup.cOutputPressures
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cMaxPressureInstant
                        ' The instantaneous extremes are hidden and unlabelled but keep the Always
                        ' archive level, so they appear, hidden, in the transient array.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The maximum gage pressure"
                        .UsesUnits = False
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cMinPressureInstant
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The minimum gage pressure"
                        .UsesUnits = False
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' The effective Hazen-Williams factor is unitless, in the Energy group,
                    ' archived Always, and visible at every complexity level.
                    Case CompResultType.cEffectiveHW
                        .OutputCtrlName = "Effective Hazen-Williams Factor"
                        .SetHeaderText("Effective Hazen-Williams")
                        .VRText = "Chw="
                        .Description = "The effective Hazen-Williams factor for the pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case CompResultType.cPvMarginMin
                        .OutputCtrlName = "Vapor Pressure Margin Minimum"
                        .SetHeaderText("Vapor Pressure Margin Min")
                        .VRText = "Pv Margin Min="
                        .Description = "Minimum margin between static pressure and fluid vapor pressure in pipe (inlet or outlet)"
                        .UsesUnits = True
                        ' The margin is a difference of two pressures, hence utPressureDrop.
                        ' Example: 200 kPa static against a 50 kPa vapor pressure gives 150 kPa.
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case CompResultType.cTStaticOuterSurfInlet
                        .OutputCtrlName = "Temperature Outer Surface Inlet"
                        .SetHeaderText("T Outer Surf In")
                        .VRText = "Ts In="
                        .Description = "Temperature of the outer-most surface (pipe wall if no insulation)e at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        ' The three outer-surface temperatures archive at the HeatTransfer level
                        ' and, unlike the wall average, stay visible at any complexity level.
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cTStaticOuterSurfOutlet
                        .OutputCtrlName = "Temperature Outer Surface Outlet"
                        .SetHeaderText("T Outer Surf Out")
                        .VRText = "Ts Out="
                        .Description = "Temperature of the outer-most surface (pipe wall if no insulation) at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cTStaticOuterSurfAvg
                        .OutputCtrlName = "Temperature Outer Surface Average"
                        .SetHeaderText("T Outer Surf Avg")
                        .VRText = "Ts Avg="
                        .Description = "Average temperature of the outer-most surface (pipe wall if no insulation) along pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case CompResultType.cPipeSizeOriginal
                        .OutputCtrlName = "Original Pipe Nominal Size"
                        .SetHeaderText("Original - Nominal Size")
                        .VRText = "Original="
                        .Description = "Nominal pipe size initially before automated sizing"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                        ' Hidden when no automated sizing is used but still archived at the Always
                        ' default, so its transient copy is built and hidden. The original type
                        ' below follows the same rule.
                        If IsAutomatedSizingUsedAny() = False Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cTypeOriginal
                        .OutputCtrlName = "Original Pipe Type/Schedule"
                        .SetHeaderText("Original - Type/Schedule")
                        .VRText = "Original="
                        .Description = "Pipe type/schedule initially before automated sizing"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                        If IsAutomatedSizingUsedAny() = False Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case CompResultType.cXTSCostOriginal
                        .OutputCtrlName = "Original Pipe Cost/Value"
                        .SetHeaderText("Original - Cost/Value")
                        .VRText = "Orig. Cost="
                        .Description = "Cost or value of the pipe based on the sizing parameter initially before automated sizing. Preferred units will be used."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utCost
                        .OutputGroup = OutputGroup.cOutputSizing
                        ' Always is set explicitly so the If below starts from a known value. With
                        ' sizing in use the original cost stays archived. Without it the cost is
                        ' hidden and never archived, so its transient slot becomes a placeholder.
                        ' The original size and type above stay archived in that case.
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                        If IsAutomatedSizingUsedAny() = False Then
                            .DisplayStatus = CompDisplayType.cDisplayHidden
                            .ArchiveTransient = archivelevelEnum.archivelevelNever
                        End If

                    Case CompResultType.cResistanceTot
                        .OutputCtrlName = "Resistance Total"
                        .SetHeaderText("Resistance Total")
                        .VRText = "Rtot="
                        ' Example per the description: a total head loss of 3 m at 0.1 m³/s gives
                        ' 3 / 0.01 = 300, larger than the wall-only resistance because fittings
                        ' are included.
                        .Description = "Hydraulic resistance along pipe due to pipe wall friction and components in the pipe (= DH/Q^2)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utResistance
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' The critical Reynolds number is unitless, archived Always, and visible at
                    ' every complexity level, like the ordinary Reynolds number.
                    Case CompResultType.cReNumberCritical
                        .OutputCtrlName = "Reynolds Number Critical"
                        .SetHeaderText("Critical Reynolds No.")
                        .VRText = "Re_Cr="
                        .Description = "Average Critical Reynolds number in pipe for Non-Newtonian Herschel-Bulkley fluids"
                        .UsesUnits = False
                        .UnitType = -1
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' Reached by every index from 1 to 174 that no CompResultType label names. The
                    ' placeholder is hidden, unsortable, text-only and never archived, so its
                    ' transient slot is a placeholder as well.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' We no longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                ' These copies run after the Select, so they take the final values of this slot.
                ' HeaderNoUnits is read after SetHeaderText has been called in the Case, never
                ' before.
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description

            End With
        Next I

        ' Default column positions 1 to 15 for pipes, name first. They are written after the loop
        ' because the loop resets AppDefault to 0 on every pass. Indexing by CompResultType value
        ' works only because every slot's index equals its enum value. The transient pipe array
        ' copies these positions for archived entries and for the name.
        ComponentData.PipeOutputParams(CInt(CompResultType.cId)).AppDefault = 1  ' Name:
        ' The fifteen entries named here are either archived at a level other than Never or are
        ' the name. So the transient pipe loop carries every one of these positions into
        ' PipeTransOutputParams. Giving two lines the same number would put two columns in one
        ' position.
        ComponentData.PipeOutputParams(CInt(CompResultType.cVFRate)).AppDefault = 2  ' Volumetric Flow Rate
        ComponentData.PipeOutputParams(CInt(CompResultType.cVelocity)).AppDefault = 3  ' Velocity
        ComponentData.PipeOutputParams(CInt(CompResultType.cPStaticMax)).AppDefault = 4  ' Maximum Static Pressure
        ComponentData.PipeOutputParams(CInt(CompResultType.cPStaticMin)).AppDefault = 5  ' Minimum Static Pressure
        ComponentData.PipeOutputParams(CInt(CompResultType.cElevInlet)).AppDefault = 6  ' Elevation at Inlet
        ComponentData.PipeOutputParams(CInt(CompResultType.cElevOutlet)).AppDefault = 7  ' Elevation at Outlet
        ComponentData.PipeOutputParams(CInt(CompResultType.cPLossStagTot)).AppDefault = 8  ' Stagnation Pressure Loss Total
        ComponentData.PipeOutputParams(CInt(CompResultType.cPLossTot)).AppDefault = 9  ' Static Pressure Difference Total
        ComponentData.PipeOutputParams(CInt(CompResultType.cPLossGrav)).AppDefault = 10  ' Static Pressure Difference from Gravity
        ComponentData.PipeOutputParams(CInt(CompResultType.cHLossTot)).AppDefault = 11  ' Head Loss Dh
        ComponentData.PipeOutputParams(CInt(CompResultType.cPStaticInlet)).AppDefault = 12  ' Static Pressure at Inlet
        ComponentData.PipeOutputParams(CInt(CompResultType.cPStaticOutlet)).AppDefault = 13  ' Static Pressure at Outlet
        ComponentData.PipeOutputParams(CInt(CompResultType.cPStagInlet)).AppDefault = 14  ' Stagnation Pressure at Inlet
        ComponentData.PipeOutputParams(CInt(CompResultType.cPStagOutlet)).AppDefault = 15  ' Stagnation Pressure at Outlet

        ' Set up the Junction Output Parameters

        ReDim ComponentData.JctOutputParams(66)
        ' Junction slots are labelled by literal numbers, not enum members. Indexes 12, 13, 17 to
        ' 26, 31 to 34, 42, 44 and 46 to 50 have no Case and become hidden placeholders. Slots 1
        ' to 4, 29, 30, 38 and 40 are named by number again after the loop, and 40 once more in
        ' the transient builder, so moving a Case means moving those numbers too. As with pipes,
        ' ReDim discards the previous array and slot 0 stays Nothing.
        For I = 1 To 66
            ' A junction slot starts from the same defaults as a pipe slot: default display,
            ' position 0, sortable, output, numeric, and archived Always.
            ComponentData.JctOutputParams(I) = New OutputParameter
            With ComponentData.JctOutputParams(I)
                .ID = I  ' Set the ID field of this object to its location in the array.
                ' Every junction slot, placeholders included, is tagged cJunction. The Select
                ' below then works on the literal index rather than on enum members.
                .ObjType = ObjectType.cJunction
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .ArchiveTransient = archivelevelEnum.archivelevelAlways ' Default is archivelevelAlways; some reset below

                Select Case I
                    ' Slots 1 to 4 hold the junction inlet and outlet static and stagnation
                    ' pressures. After the loop they are given default columns 2 to 5 in that
                    ' order.
                    Case 1
                        .OutputCtrlName = "Pressure Static Inlet"
                        .SetHeaderText("P Static In")
                        .VRText = "P In="
                        .Description = "Static pressure at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Outlet static pressure, default column 3.
                    Case 2
                        .OutputCtrlName = "Pressure Static Outlet"
                        .SetHeaderText("P Static Out")
                        .VRText = "P Out="
                        .Description = "Static pressure at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Inlet stagnation pressure, default column 4.
                    Case 3
                        .OutputCtrlName = "Pressure Stagnation Inlet"
                        .SetHeaderText("P Stag. In")
                        .VRText = "Po In="
                        .Description = "Stagnation (total) pressure at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Outlet stagnation pressure, default column 5.
                    Case 4
                        .OutputCtrlName = "Pressure Stagnation Outlet"
                        .SetHeaderText("P Stag. Out")
                        .VRText = "Po Out="
                        .Description = "Stagnation (total) pressure at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Static loss across the junction. Example: 300 kPa at the inlet and 280 kPa
                    ' at the outlet give 20 kPa. No default column position is assigned to it.
                    Case 5
                        .OutputCtrlName = "Pressure Loss Static Total"
                        .SetHeaderText("dP Static Total")
                        .VRText = "dP="
                        .Description = "Total static pressure loss across junction"
                        .UsesUnits = True
                        .OutputGroup = OutputGroup.cOutputPressures
                        .UnitType = UnitTypeEnum.utPressureDrop

                    ' Stagnation loss across the junction uses utPressureDrop, like the static
                    ' loss above, and keeps the Always archive level.
                    Case 6
                        .OutputCtrlName = "Pressure Loss Stagnation Total"
                        .SetHeaderText("dP Stag. Total")
                        .VRText = "dPo="
                        .Description = "Total stagnation pressure loss across junction"
                        .UsesUnits = True
                        .OutputGroup = OutputGroup.cOutputPressures
                        .UnitType = UnitTypeEnum.utPressureDrop

                    Case 7
                        .OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                        .SetHeaderText("HGL Inlet")
                        .VRText = "HGL_in="
                        .Description = "Hydraulic gradeline (HGL) at junction inlet"
                        .UsesUnits = True
                        ' Junction gradelines use the literal UnitType 0, as the pipe gradelines
                        ' do.
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case 8
                        .OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                        .SetHeaderText("HGL Outlet")
                        .VRText = "HGL_out="
                        .Description = "Hydraulic gradeline (HGL) at junction outlet"
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case 9
                        .OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                        .SetHeaderText("EGL Inlet")
                        .VRText = "EGL_in="
                        .Description = "Energy gradeline (EGL) at junction inlet"
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case 10
                        .OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                        .SetHeaderText("EGL Outlet")
                        .VRText = "EGL_out="
                        .Description = "Energy gradeline (EGL) at junction outlet"
                        .UsesUnits = True
                        .UnitType = 0
                        .OutputGroup = OutputGroup.cOutputPressures

                    Case 11
                        .OutputCtrlName = "Head Loss Across Junction"
                        .SetHeaderText("dH")
                        .VRText = "dH="
                        .Description = "Head loss across junction due to friction"
                        .UsesUnits = True
                        .OutputGroup = OutputGroup.cOutputPressures
                        ' Junction dH also uses UnitType 0.
                        .UnitType = 0

                    ' The junction temperatures at slots 14 to 16 keep the Always archive level,
                    ' so all three get transient copies.
                    Case 14
                        .OutputCtrlName = "Temperature Inlet"
                        .SetHeaderText("T Inlet")
                        .VRText = "Tin="
                        .Description = "Stagnation (total) temperature at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp

                    Case 15
                        .OutputCtrlName = "Temperature Outlet"
                        .SetHeaderText("T Outlet")
                        .VRText = "Tout="
                        .Description = "Stagnation (total) temperature at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp

                    ' The junction temperature loss uses utTemperatureDrop, matching the pipe dT
                    ' entry.
                    Case 16
                        .OutputCtrlName = "Temperature Loss"
                        .SetHeaderText("dT")
                        .VRText = "dT="
                        .Description = "Stagnation temperature loss across junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperatureDrop
                        .OutputGroup = OutputGroup.cOutputTemp

                    ' Per its description, this is the net flow into the junction. Example: 5 kg/s
                    ' entering and 3 kg/s leaving give a net 2 kg/s.
                    Case 27
                        .OutputCtrlName = "Mass Flow Rate Net At Junction"
                        .SetHeaderText("Mass Flow Rate Jct Net")
                        .VRText = "m'net="
                        .Description = "Net mass flow rate into the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utMassFlow
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    ' The volumetric counterpart of the net mass flow above, using utFlow in the
                    ' flow-rate group.
                    Case 28
                        .OutputCtrlName = "Vol. Flow Rate Net At Junction"
                        .SetHeaderText("Vol. Flow Rate Jct Net")
                        .VRText = "Qnet="
                        .Description = "Net volumetric flow rate into the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utFlow
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    ' Mass flow through the junction is given default column 7 after the loop, and
                    ' the volume flow in slot 30 takes column 6. The volume flow therefore appears
                    ' before the mass flow, although its slot number is higher.
                    Case 29
                        .OutputCtrlName = "Mass Flow Rate Through Junction"
                        .SetHeaderText("Mass Flow Rate Thru Jct")
                        .VRText = "m'thru="
                        .Description = "Mass flow rate through the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utMassFlow
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    ' Volume flow through the junction, default column 6.
                    Case 30
                        .OutputCtrlName = "Vol. Flow Rate Through Junction"
                        .SetHeaderText("Vol. Flow Rate Thru Jct")
                        .VRText = "Qthru="
                        .Description = "Volumetric flow rate through the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utFlow
                        .OutputGroup = OutputGroup.cOutputFlowRates

                    Case 35
                        .OutputCtrlName = "Heat Rate Net Into System"
                        .SetHeaderText("Heat Rate Net Into System")
                        .VRText = "Heat in net="
                        .Description = "Net heat that enters the system at the junction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowRate
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                        ' Net heat into the system archives at the HeatTransfer level.
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case 36
                        .OutputCtrlName = "Elevation Inlet"
                        .SetHeaderText("Elevation Inlet")
                        .VRText = "El_in="
                        .Description = "Elevation at junction inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        ' Junction elevations are input-type but keep the Always archive level,
                        ' whereas the pipe elevations use StaticArea.
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension

                    Case 37
                        .OutputCtrlName = "Type of Junction"
                        .SetHeaderText("Junction Type")
                        .VRText = ""
                        .Description = "Type of junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        ' Junction type is never archived and becomes a transient placeholder.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case 38
                        .OutputCtrlName = "Loss Factor (K)"
                        .SetHeaderText("Loss Factor (K)")
                        .VRText = "K="
                        .Description = "Loss factor (K) at junction referenced to upstream pipe area. Area is after reductions due to scaling or internal insulation are applied."
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        ' K is neither input-type nor sortable. It keeps TextOnlyOutput False and
                        ' the Always archive level, and takes default position 8 after the loop.
                        .TextOnlyOutput = False
                        .OutputGroup = OutputGroup.cOutputDimension

                    Case 39
                        .OutputCtrlName = "Pipes Connected"
                        .SetHeaderText("Pipes")
                        .VRText = "Pipes="
                        .Description = "ID Numbers of pipes connected to junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        ' The connected-pipe list is never archived and becomes a transient
                        ' placeholder.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case 40
                        .OutputCtrlName = "Name of Junction"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        ' The name is never archived, but the transient builder keeps slot 40 by
                        ' number.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever

                    Case 41
                        .OutputCtrlName = "Status of Junction"
                        .SetHeaderText("Status")
                        .VRText = ""
                        .Description = "Indicator of junction status with respect to open, closure or special state by user"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' Status is text-only and input-type like the type and pipe list above. No
                        ' archive level is set for it, so it keeps Always and a transient copy is
                        ' built from it.
                        .OutputGroup = OutputGroup.cOutputDimension

                    ' Static pressure at the restriction uses utPressure, keeps the Always archive
                    ' level, and gets no default column position.
                    Case 45
                        .OutputCtrlName = "Pressure Static Restriction"
                        .SetHeaderText("P Static Rest.")
                        .VRText = "Prest="
                        .Description = "Static pressure at junction restriction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressure
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Outlet elevation matches slot 36: an input distance with the Always archive
                    ' level and no default position.
                    Case 51
                        .OutputCtrlName = "Elevation Outlet"
                        .SetHeaderText("Elevation Outlet")
                        .VRText = "El_out="
                        .Description = "Elevation at junction outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputDimension

                    ' Friction drop through the junction. Slot 53 below holds the gravity share,
                    ' and both use utPressureDrop.
                    Case 52
                        .OutputCtrlName = "Pressure Loss Friction"
                        .SetHeaderText("dP Static Friction")
                        .VRText = "dPfct="
                        .Description = "Pressure drop through junction due to friction"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Gravity share of the junction drop, utPressureDrop, in the pressures group.
                    Case 53
                        .OutputCtrlName = "Pressure Loss Gravity"
                        .SetHeaderText("dP Gravity")
                        .VRText = "dPgrv="
                        .Description = "Pressure drop through junction due to gravity (jct elevation changes)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .OutputGroup = OutputGroup.cOutputPressures

                    ' Case 43 sits after 53 in the listing; the labels are distinct literals, so
                    ' the order does not change which Case runs. Automated sizing moves this cost
                    ' between the Sizing and Energy groups, as with the pipe cost.
                    Case 43
                        If IsAutomatedSizingUsedAny() Then
                            .OutputCtrlName = "Sized Jct Cost/Value Total"
                            .SetHeaderText("Sized Cost/Value")
                            .VRText = "Cost="
                            .Description = "Cost or value of the component based on the automated sizing parameter. Preferred units will be used."
                            .OutputGroup = OutputGroup.cOutputSizing
                        Else
                            .OutputCtrlName = "Jct Cost/Value Total"
                            .SetHeaderText("Cost/Value")
                            .VRText = "Cost="
                            .Description = "Cost or value of the component. Preferred units will be used."
                            .OutputGroup = OutputGroup.cOutputEnergy
                        End If
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utCost
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case 54
                        .OutputCtrlName = "Design Factor"
                        .SetHeaderText("Design Factor")
                        .VRText = "Dsgn Fct="
                        .Description = "Design Factor for the junction friction loss"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .OutputGroup = OutputGroup.cOutputEnergy
                        ' The junction design factor is an input archived at the StaticArea level,
                        ' matching the pipe design factors.
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case 55
                        .OutputCtrlName = "Mass Flow Net At Junction Accumulated"
                        .SetHeaderText("Mass Flow Jct Net Acc.")
                        .VRText = "m'in Acc="
                        .Description = "Net cumulative mass flow that enters the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .OutputGroup = OutputGroup.cOutputFlowRates
                        ' The four accumulated junction flows are hidden when XTSEnabled is False
                        ' and archived at the XTS level, so their transient copies exist and are
                        ' hidden.
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case 56
                        .OutputCtrlName = "Vol. Flow Net At Junction Accumulated"
                        .SetHeaderText("Vol. Flow Into System Acc.")
                        .VRText = "Qin Acc="
                        .Description = "Cumulative volumetric flow that enters the system at the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utFlowAcc
                        .OutputGroup = OutputGroup.cOutputFlowRates
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case 57
                        .OutputCtrlName = "Mass Flow Thru Junction Accumulated"
                        .SetHeaderText("Mass Flow Thru Junction Acc.")
                        .VRText = "Mthru Acc="
                        .Description = "Cumulative mass in the system flowing through the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .OutputGroup = OutputGroup.cOutputFlowRates
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case 58
                        .OutputCtrlName = "Vol. Flow Thru Junction Accumulated"
                        .SetHeaderText("Vol. Flow Thru Junction Acc.")
                        .VRText = "Qthru Acc="
                        .Description = "Cumulative volumetric flow in the system flowing through the junction up to current time"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utFlowAcc
                        .OutputGroup = OutputGroup.cOutputFlowRates
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS

                    Case 59
                        ' Slots 59 to 62 are hidden and unlabelled but keep the Always archive
                        ' level, so hidden copies of them reach the transient array.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the model status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case 60
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the solution status"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case 61
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the special condition"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case 62
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the junction state (only for pumps and valves)"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy

                    Case 63
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = ""
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "The numerical value of the sub type of the junction (like PRV for control valves) this is junction type specific"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputEnergy
                        ' The sub type slot is hidden and archived at the StaticArea level.
                        .ArchiveTransient = archivelevelEnum.archivelevelStaticArea

                    Case 64
                        .OutputCtrlName = "Pressure Ambient Inlet"
                        .SetHeaderText("P Ambient In")
                        .VRText = "P Amb In="
                        .Description = "The ambient pressure at the inlet of the junction"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.utPressureAbsolute
                        .OutputGroup = OutputGroup.cOutputPressures
                        ' Ambient junction pressures are hidden at a complexity level of 100 or
                        ' higher.
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    Case 65
                        .OutputCtrlName = "Pressure Ambient Outlet"
                        .SetHeaderText("P Ambient Out")
                        .VRText = "P Amb Out="
                        .Description = "The ambient pressure at the outlet of the junction"
                        .UsesUnits = True
                        .CanBeSorted = True
                        .UnitType = UnitTypeEnum.utPressureAbsolute
                        .OutputGroup = OutputGroup.cOutputPressures
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden

                    ' Junction equivalent length is a distance in the Energy group, archived
                    ' Always, and visible at every complexity level.
                    Case 66
                        .OutputCtrlName = "Equivalent Length"
                        .SetHeaderText("Equivalent Length")
                        .VRText = "Eq Ln="
                        .Description = "Equivalent length of junction K factor"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDistance
                        .OutputGroup = OutputGroup.cOutputEnergy

                    ' Reached by every junction index with no literal label. These slots are
                    ' hidden, never archived and become transient placeholders.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' We no longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description

            End With
        Next I

        ' Junction default columns 1 to 8: name first, then inlet and outlet static and stagnation
        ' pressures, flow through the junction (volume before mass), and K. The indexes are the
        ' literal slot numbers from the Select above.
        ComponentData.JctOutputParams(40).AppDefault = 1  ' Name:
        ' The eight slots named here are slot 40, which the transient builder keeps by number, and
        ' slots 1 to 4, 29, 30 and 38, all archived Always. So every one of these positions
        ' reaches JctTransOutputParams.
        ComponentData.JctOutputParams(1).AppDefault = 2  ' Static Pressure at Inlet
        ComponentData.JctOutputParams(2).AppDefault = 3  ' Static Pressure at Outlet
        ComponentData.JctOutputParams(3).AppDefault = 4  ' Stagnation Pressure at Inlet
        ComponentData.JctOutputParams(4).AppDefault = 5  ' Stagnation Pressure at Outlet
        ComponentData.JctOutputParams(30).AppDefault = 6  ' Vol. Flow Rate Through Junction
        ComponentData.JctOutputParams(29).AppDefault = 7  ' Mass Flow Rate Through Junction
        ComponentData.JctOutputParams(38).AppDefault = 8  ' Loss Factor (K)

        ' Set up the Pipe Transient Output Parameters
        ReDim ComponentData.PipeTransOutputParams(174)
        ' Transient pipe entries are built from PipeOutputParams at the same index, so this loop
        ' must run after that array is complete, and it must not be longer than that array (174
        ' against 174 here). Each slot starts unsortable and never archived, with VRText "N/A" and
        ' an empty description. One of three branches then fills it. After the loop,
        ' RemoveAppDefaultGaps receives Length - 1, the highest index (174 of 175 slots), together
        ' with the array, once every AppDefault is final.
        For I = 1 To 174
            ' Transient slots are separate new objects. Nothing is shared with PipeOutputParams,
            ' and later edits to one array do not reach the other.
            ComponentData.PipeTransOutputParams(I) = New OutputParameter
            With ComponentData.PipeTransOutputParams(I)
                .ID = I
                ' Every branch below overwrites the N/A text, the empty description, UsesUnits,
                ' CanBeSorted, InputType and TextOnlyOutput. The defaults that can survive are the
                ' default display status, AppDefault 0 and the Never archive level. The
                ' placeholder branch also keeps AppDefault 0, and the name branch keeps the
                ' display status and Never.
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = "N/A"
                .Description = ""
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' First branch: any entry archived at a level other than Never is copied field by
                ' field, including its AppDefault position. Example: cKAvg, archived at
                ' HeatTransfer, is copied here, and when ComplexityLevel is 100 or more it arrives
                ' hidden.
                If ComponentData.PipeOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.PipeOutputParams(I).OutputCtrlName
                    ' The header is rebuilt by passing the source's HeaderNoUnits through this
                    ' entry's own SetHeaderText, rather than by copying header fields directly.
                    .SetHeaderText(ComponentData.PipeOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.PipeOutputParams(I).VRText
                    .Description = ComponentData.PipeOutputParams(I).Description
                    .UsesUnits = ComponentData.PipeOutputParams(I).UsesUnits
                    .UnitType = ComponentData.PipeOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.PipeOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.PipeOutputParams(I).OutputGroup
                    .InputType = ComponentData.PipeOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.PipeOutputParams(I).TextOnlyOutput
                    ' Copying AppDefault here brings over positions 1 to 15, written after the
                    ' pipe loop, for the entries that are archived. Placeholders in the third
                    ' branch keep 0.
                    .AppDefault = ComponentData.PipeOutputParams(I).AppDefault
                    ' Only a hidden status is carried over. A visible source leaves the default
                    ' display status set at the top of the loop.
                    If ComponentData.PipeOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The transient entry records the same level as its source: Always,
                    ' HeatTransfer, StaticArea or XTS.
                    .ArchiveTransient = ComponentData.PipeOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.PipeOutputParams(I).ID = CInt(CompResultType.cId) Then
                        ' Name
                        .OutputCtrlName = ComponentData.PipeOutputParams(I).OutputCtrlName
                        ' Second branch: the name entry is never archived but is copied anyway.
                        ' Its archive level and display status are not copied, so this slot keeps
                        ' Never and the default display. Since each ID equals its index, the test
                        ' is the same as I = cId.
                        .SetHeaderText(ComponentData.PipeOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.PipeOutputParams(I).VRText
                        .Description = ComponentData.PipeOutputParams(I).Description
                        .UsesUnits = ComponentData.PipeOutputParams(I).UsesUnits
                        .UnitType = ComponentData.PipeOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.PipeOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.PipeOutputParams(I).OutputGroup
                        .InputType = ComponentData.PipeOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.PipeOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.PipeOutputParams(I).AppDefault
                    Else
                        ' Third branch: every other never-archived entry, such as cRoughness or
                        ' cKtotTot, becomes a hidden Undefined placeholder without units. Its
                        ' ArchiveTransient stays at the Never set at the top of the loop.
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on

        RemoveAppDefaultGaps(ComponentData.PipeTransOutputParams.Length - 1, ComponentData.PipeTransOutputParams)

        ' Set up the Pipe Optimization Output Parameters
        ReDim ComponentData.PipeOptOutputParams(19)
        ' Pipe sizing columns. Every slot defaults to Never; only the sized and continuous
        ' dimensions and the two costs are raised to Always. Labels are cOpSize constants compared
        ' with I, so each must lie within 1 to 19. This Select has no Case Else, so an unnamed
        ' slot keeps only the defaults above.
        For I = 1 To 19
            ' Sizing slots default to no archiving and to VRText empty. Only the Cases that name a
            ' constant change them.
            ComponentData.PipeOptOutputParams(I) = New OutputParameter
            With ComponentData.PipeOptOutputParams(I)
                .ID = I
                ' Every sizing slot is tagged cPipeOptimization, including slots that no Case
                ' names.
                .ObjType = ObjectType.cPipeOptimization
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' No transient copy is made from this array in this sub, so these archive levels
                ' are the only ones set for the sizing columns.
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Default columns 1 to 5 in this array come from the AppDefault lines inside the
                ' Cases, not from lines after the loop.
                Select Case I
                    Case cOpSizeMaterial
                        .OutputCtrlName = "Sized Pipe Material"
                        .SetHeaderText("Sized - Material")
                        .VRText = "Sized="
                        .Description = "Pipe material after the automated sizing process"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                        ' Positions 1 to 5 are set inside the Cases: name 1, material 2, nominal
                        ' size 3, type/schedule 4, hydraulic diameter 5.
                        .AppDefault = 2
                    ' The labels match the sized branch of the pipe array's cPipeSize entry. Here
                    ' they are fixed, whatever IsAutomatedSizingUsedAny returns.
                    Case cOpSizeNomSize
                        .OutputCtrlName = "Sized Pipe Nominal Size"
                        .SetHeaderText("Sized - Nominal Size")
                        .VRText = "Sized="
                        .Description = "Nominal pipe size after the automated sizing process"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                        .AppDefault = 3
                    ' Sized type/schedule is text, unsortable and never archived, and takes
                    ' default column 4.
                    Case cOpSizeSchedule
                        .OutputCtrlName = "Sized Pipe Type/Schedule"
                        .SetHeaderText("Sized - Type/Schedule")
                        .VRText = "Sized="
                        .Description = "Pipe type/schedule after the automated sizing process"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                        .AppDefault = 4
                    ' The sized hydraulic diameter takes default column 5 and is one of the
                    ' columns raised to the Always archive level.
                    Case cOpSizeDiameter
                        .OutputCtrlName = "Sized Hyd. Diameter"
                        .SetHeaderText("Sized - Hyd. Diameter")
                        .VRText = "Sized Dh="
                        .Description = "Pipe hydraulic diameter after the automated sizing process"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .OutputGroup = OutputGroup.cOutputSizing
                        .AppDefault = 5
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    Case cOpSizeArea
                        .OutputCtrlName = "Sized Flow Area"
                        .SetHeaderText("Sized - Flow Area")
                        .VRText = "Sized A="
                        .Description = "Pipe cross-sectional flow area after the automated sizing process"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utArea
                        .OutputGroup = OutputGroup.cOutputSizing
                        ' Flow area and the remaining sizing columns carry no default position.
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    ' The sized cost uses the same control name, header and description as the
                    ' sized branch of the pipe cXTSCost entry. It is archived Always and gets no
                    ' default position.
                    Case cOpSizeCost
                        .OutputCtrlName = "Sized Pipe Cost/Value"
                        .SetHeaderText("Sized - Cost/Value")
                        .VRText = "Cost="
                        .Description = "Cost or value of the pipe based on the automated sizing parameter. Preferred units will be used."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utCost
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    ' The common size group name is text, unsortable, never archived, and has no
                    ' default position.
                    Case cOpSizeCommonSizeGroup
                        .OutputCtrlName = "Common Size Group"
                        .SetHeaderText("Common Size Group")
                        .VRText = "Group="
                        .Description = "Common Size Group name"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                    ' The pipe name takes default column 1. It stays sortable and is an input,
                    ' and, like the other text columns here, it is never archived.
                    Case cOpSizeId
                        .OutputCtrlName = "Pipe Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                        .AppDefault = 1
                    ' Sized duct width and height use utDiameter, like the hydraulic diameter, and
                    ' are archived Always.
                    Case cOpSizeWidth
                        .OutputCtrlName = "Sized Duct Width"
                        .SetHeaderText("Sized Duct Width")
                        .VRText = "Sized W="
                        .Description = "Duct width after it is sized, neglecting internal insulation (if it exists)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    ' Sized duct height, utDiameter, archived Always, with no default position.
                    Case cOpSizeHeight
                        .OutputCtrlName = "Sized Duct Height"
                        .SetHeaderText("Sized Duct Height")
                        .VRText = "Sized H="
                        .Description = "Duct height after it is sized, neglecting internal insulation (if it exists)"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways

                        ' Discrete Automated Sizing
                    Case cOpSizeContHydDiameter
                        .OutputCtrlName = "Continuous Hyd. Diameter"
                        .SetHeaderText("Cont. Hyd. Diameter")
                        .VRText = "Cont H="
                        .Description = "Continuous automated sized pipe hydraulic diameter"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    Case cOpSizeContWidth
                        .OutputCtrlName = "Continuous Duct Width"
                        .SetHeaderText("Cont. Duct Width")
                        .VRText = "Cont W="
                        .Description = "Continuous automated sized duct width"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    Case cOpSizeContHeight
                        .OutputCtrlName = "Continuous Duct Height"
                        .SetHeaderText("Cont. Duct Height")
                        .VRText = "Cont H="
                        .Description = "Continuous automated sized duct Height"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utDiameter
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                    ' The three discrete-count columns are text-only but stay sortable, because
                    ' their Cases do not reset CanBeSorted. They are never archived.
                    Case cOpSizeNumDiscreteDiamFromCont
                        .OutputCtrlName = "Discrete Diameters from Continuous"
                        .SetHeaderText("Discr. Diam. from Cont.")
                        .VRText = "Num Discr Diam="
                        .Description = "Number of discrete common size group values that discrete automated size is above or below continuous automated size"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                    Case cOpSizeNumDiscreteWidthFromCont
                        .OutputCtrlName = "Discrete Duct Widths from Continuous"
                        .SetHeaderText("Discr. Width from Cont.")
                        .VRText = "Discr Duct W="
                        .Description = "Number of discrete common size group duct width values that discrete automated size is above or below continuous automated size"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                    Case cOpSizeNumDiscreteHeightFromCont
                        .OutputCtrlName = "Discrete Duct Heights from Continuous"
                        .SetHeaderText("Discr. Height from Cont.")
                        .VRText = "Discr Duct H="
                        .Description = "Number of discrete common size group duct height values that discrete automated size is above or below continuous automated size"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing

                    ' The original size and type columns are text, unsortable and never archived.
                    ' The original cost below is the only original column raised to Always.
                    Case cOpSizeNomSizeOriginal
                        .OutputCtrlName = "Original Pipe Nominal Size"
                        .SetHeaderText("Original - Nominal Size")
                        .VRText = "Original="
                        .Description = "Nominal pipe size initially before automated sizing"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                    Case cOpSizeScheduleOriginal
                        .OutputCtrlName = "Original Pipe Type/Schedule"
                        .SetHeaderText("Original - Type/Schedule")
                        .VRText = "Original="
                        .Description = "Pipe type/schedule initially before automated sizing"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputSizing
                    ' The original cost is archived Always and uses utCost, in the same sizing
                    ' group as the sized cost.
                    Case cOpSizeCostOriginal
                        .OutputCtrlName = "Original Pipe Cost/Value"
                        .SetHeaderText("Original - Cost/Value")
                        .VRText = "Orig. Cost="
                        .Description = "Cost or value of the pipe based on the sizing parameter initially before automated sizing. Preferred units will be used."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utCost
                        .OutputGroup = OutputGroup.cOutputSizing
                        .ArchiveTransient = archivelevelEnum.archivelevelAlways
                End Select

                ' We no longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Set up the Junction Transient Output Parameters
        ReDim ComponentData.JctTransOutputParams(66)
        ' Junction transient entries are built the same way as the pipe ones, from JctOutputParams
        ' at the same index (66 against 66). Here the starting CanBeSorted is True, unlike the
        ' pipe transient loop, so only placeholders and copied unsortable entries end up False.
        For I = 1 To 66
            ' Junction transient slots are new objects, separate from JctOutputParams, and they
            ' are filled with the same three branches as the pipe ones.
            ComponentData.JctTransOutputParams(I) = New OutputParameter
            With ComponentData.JctTransOutputParams(I)
                .ID = I
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                ' Every branch below overwrites this empty VRText, so the different starting text
                ' from the pipe transient loop ends up making no difference.
                .VRText = ""
                .Description = ""
                .AppDefault = 0
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Example: slot 35, net heat rate, archived at HeatTransfer, is copied. Slot 37,
                ' junction type, is never archived and becomes a placeholder.
                If ComponentData.JctOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.JctOutputParams(I).OutputCtrlName
                    .SetHeaderText(ComponentData.JctOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.JctOutputParams(I).VRText
                    .Description = ComponentData.JctOutputParams(I).Description
                    .UsesUnits = ComponentData.JctOutputParams(I).UsesUnits
                    .UnitType = ComponentData.JctOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.JctOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.JctOutputParams(I).OutputGroup
                    .InputType = ComponentData.JctOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.JctOutputParams(I).TextOnlyOutput
                    .AppDefault = ComponentData.JctOutputParams(I).AppDefault
                    If ComponentData.JctOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    .ArchiveTransient = ComponentData.JctOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.JctOutputParams(I).ID = 40 Then
                        ' Name
                        .OutputCtrlName = ComponentData.JctOutputParams(I).OutputCtrlName
                        ' The literal 40 must match the name slot in the junction Select above and
                        ' the AppDefault line that puts it first.
                        .SetHeaderText(ComponentData.JctOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.JctOutputParams(I).VRText
                        .Description = ComponentData.JctOutputParams(I).Description
                        .UsesUnits = ComponentData.JctOutputParams(I).UsesUnits
                        .UnitType = ComponentData.JctOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.JctOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.JctOutputParams(I).OutputGroup
                        .InputType = ComponentData.JctOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.JctOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.JctOutputParams(I).AppDefault
                    Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on
        RemoveAppDefaultGaps(ComponentData.JctTransOutputParams.Length - 1, ComponentData.JctTransOutputParams)

        ' Set up the Pump Summary Output Parameters - Going to end up with a duplicate for transient object because you have to pick from a summary page for what you want to koutput.
        Dim sPName As String = "pump"
        ' 47 pump slots, labelled by OpPumpSum constants, each of which must lie within 1 to 47.
        ' UsesUnits and the archive level default to True and Always, so most Cases set only a
        ' unit type, and only text and unitless entries turn UsesUnits off. sPName is joined into
        ' the flow, overall efficiency and speed descriptions. Other descriptions spell out the
        ' word directly, so changing sPName changes only the first group.
        ReDim ComponentData.PumpSumOutputParams(47)
        For I = 1 To 47
            ' Pump summary slots follow the pipe layout: a new object per slot, ID equal to the
            ' index, and defaults that the Cases override.
            ComponentData.PumpSumOutputParams(I) = New OutputParameter
            With ComponentData.PumpSumOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                .ObjType = ObjectType.cPump
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' Pump entries start archived Always. Only the name, pump count, impeller
                ' information, model type and the reliability factors are set to Never, and the
                ' accumulated values are set to XTS.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways
                Select Case I
                    ' Volumetric flow takes default column 2. The description is built by joining
                    ' sPName, which gives "Volumetric flow rate through pump".
                    Case OpPumpSumVolumetricFlowRate
                        .OutputCtrlName = "Volumetric Flow Rate"
                        .SetHeaderText("Vol. Flow")
                        .VRText = "Q="
                        .Description = "Volumetric flow rate through " & sPName

                        .UnitType = UnitTypeEnum.utFlow
                    ' Mass flow takes default column 3, and its description is built from sPName
                    ' in the same way.
                    Case OpPumpSumMassFlowRate
                        .OutputCtrlName = "Mass Flow Rate"
                        .SetHeaderText("Mass Flow")
                        .VRText = "m'="
                        .Description = "Mass flow rate through " & sPName

                        .UnitType = UnitTypeEnum.utMassFlow
                    ' The stagnation pressure rise uses utPressureDrop, the same unit type as the
                    ' pipe losses, and takes default column 4.
                    Case OpPumpSumPressureRiseStagnation
                        .OutputCtrlName = "Pressure Rise Stagnation"
                        .SetHeaderText("dP")
                        .VRText = "dP="
                        .Description = "Stagnation pressure rise generated by the pump"

                        .UnitType = UnitTypeEnum.utPressureDrop
                    ' Head rise uses utHead and takes default column 5.
                    Case OpPumpSumHeadRise
                        .OutputCtrlName = "Head Rise"
                        .SetHeaderText("dH")
                        .VRText = "dH Pump="
                        .Description = "Head rise generated by the pump"

                        .UnitType = UnitTypeEnum.utHead
                    ' Overall efficiency takes default column 6. It is a percentage in
                    ' utEfficiency.
                    Case OpPumpSumEfficiencyOverall
                        .OutputCtrlName = "Efficiency Overall"
                        .SetHeaderText("Overall Efficiency")
                        .VRText = "Eff. Overall="
                        .Description = "Overall " & sPName & " efficiency, including any motor and VFD efficiencies"

                        .UnitType = UnitTypeEnum.utEfficiency
                    Case OpPumpSumSpeed
                        .OutputCtrlName = "Speed"
                        .SetHeaderText("Speed")
                        .VRText = "Speed="
                        ' The text is built from sPName through two CommonStrings helpers.
                        ' Substring(0, 1) needs sPName to hold at least one character, otherwise
                        ' it throws.
                        .Description = CommonStrings.ToUpperAFT(sPName.Substring(0, 1)) & CommonStrings.RightX(sPName, 1) & " speed"

                        ' Speed is given as a percentage and uses utEfficiency.
                        .UnitType = UnitTypeEnum.utEfficiency
                    ' Overall power takes default column 8 and uses utPower. It stays visible at
                    ' every complexity level, unlike the ideal, shaft and motor powers below.
                    Case OpPumpSumPowerOverall
                        .OutputCtrlName = "Power Overall"
                        .SetHeaderText("Overall Power")
                        .VRText = "Pow. Overall="
                        .Description = "Overall power, including any motor and VFD power requirements. This is power generated for Pump as Turbine."

                        .UnitType = UnitTypeEnum.utPower
                    ' The best efficiency point is reported as a flow in utFlow and takes default
                    ' column 9.
                    Case OpPumpSumBEP
                        .OutputCtrlName = "Best Efficiency Point (BEP)"
                        .SetHeaderText("BEP")
                        .VRText = "BEP="
                        .Description = "Pump best efficiency point"

                        .UnitType = UnitTypeEnum.utFlow
                    ' The percent of BEP takes default column 10. Example: running at 90 against a
                    ' BEP of 100 in the same flow units gives 90%.
                    Case OpPumpSumPercentBEP
                        .OutputCtrlName = "Percent of BEP"
                        .SetHeaderText("% of BEP")
                        .VRText = "%BEP="
                        .Description = "Percent of the best efficiency point"

                        .UnitType = UnitTypeEnum.utEfficiency
                    ' NPSHA takes default column 11 and NPSHR column 12. Both use utHead.
                    Case OpPumpSumNPSHA
                        .OutputCtrlName = "NPSHA"
                        .SetHeaderText("NPSHA")
                        .VRText = "NPSHA="
                        .Description = "Net positive suction head available"

                        .UnitType = UnitTypeEnum.utHead
                    ' NPSHR uses utHead, default column 12, archived Always.
                    Case OpPumpSumNPSHR
                        .OutputCtrlName = "NPSHR"
                        .SetHeaderText("NPSHR")
                        .VRText = "NPSHR="
                        .Description = "Net positive suction head required"

                        .UnitType = UnitTypeEnum.utHead
                    ' CH, CQ and CE are unitless correction factors, hidden at a complexity level
                    ' of 100 or higher.
                    Case OpPumpSumCH
                        .OutputCtrlName = "CH"
                        .SetHeaderText("CH")
                        .VRText = "CH="
                        .Description = "Viscosity correction/pump de-rating factor on head"
                        .UsesUnits = False
                        .UnitType = -1
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumCQ
                        .OutputCtrlName = "CQ"
                        .SetHeaderText("CQ")
                        .VRText = "CQ="
                        .Description = "Viscosity correction on flow rate"
                        .UsesUnits = False
                        .UnitType = -1
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumCE
                        .OutputCtrlName = "CE"
                        .SetHeaderText("CE")
                        .VRText = "CE="
                        .Description = "Viscosity correction/pump de-rating factor on efficiency"
                        .UsesUnits = False
                        .UnitType = -1
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumIdPump
                        .OutputCtrlName = "Junction Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        ' The pump name is never archived; the transient builder keeps it by its
                        ' ID.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Ideal power is hidden at a complexity level of 100 or more but stays
                    ' archived Always, so its transient copy exists and is hidden.
                    Case OpPumpSumPowerIdeal
                        .OutputCtrlName = "Power Ideal"
                        .SetHeaderText("Ideal Power")
                        .VRText = "Pow. Ideal="
                        .Description = "Ideal power"
                        .UnitType = UnitTypeEnum.utPower
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Shaft power follows the ideal power rules: utPower, hidden at a complexity
                    ' level of 100 or more, and archived Always.
                    Case OpPumpSumPowerShaft
                        .OutputCtrlName = "Power Shaft"
                        .SetHeaderText("Shaft Power")
                        .VRText = "Pow. Shaft="
                        .Description = "Power delivered to the motor shaft (also referred to as Brake Horsepower)"
                        .UnitType = UnitTypeEnum.utPower
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Motor input power follows the same rules, with no default position.
                    Case OpPumpSumPowerMotor
                        .OutputCtrlName = "Power Motor Input"
                        .SetHeaderText("Motor Input Power")
                        .VRText = "Pow. Motor="
                        .Description = "Electrical power required for the motor"

                        .UnitType = UnitTypeEnum.utPower
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The pump, motor and VFD efficiencies are each percentages in utEfficiency,
                    ' hidden at a complexity level of 100 or more and archived Always.
                    Case OpPumpSumEfficiencyPump
                        .OutputCtrlName = "Efficiency Pump"
                        .SetHeaderText("Pump Efficiency")
                        .VRText = "Eff. Pump="
                        .Description = "The efficiency of the pump only"
                        .UnitType = UnitTypeEnum.utEfficiency
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Motor-only efficiency. It takes the same complexity test and archive level
                    ' as the pump efficiency above.
                    Case OpPumpSumEfficiencyMotor
                        .OutputCtrlName = "Efficiency Motor"
                        .SetHeaderText("Motor Efficiency")
                        .VRText = "Eff. Motor"
                        .Description = "The efficiency of the motor only"
                        .UnitType = UnitTypeEnum.utEfficiency
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' VFD-only efficiency, with the same rules as the motor efficiency.
                    Case OpPumpSumEfficiencyVFD
                        .OutputCtrlName = "Efficiency VFD"
                        .SetHeaderText("VFD Efficiency")
                        .VRText = "Eff. VFD"
                        .Description = "The efficiency of the variable frequency drive only"
                        .UnitType = UnitTypeEnum.utEfficiency
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumVolumetricFlowRateAcc
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        .SetHeaderText("Vol. Flow Acc.")
                        .VRText = "Q Acc.="
                        .Description = "Cumulative volumetric flow rate through pump up to current time"

                        .UnitType = UnitTypeEnum.utFlowAcc
                        ' Accumulated pump values archive at the XTS level and are hidden when
                        ' XTSEnabled is False; the hidden status is copied into the transient
                        ' array.
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The accumulated mass flow follows the accumulated volume flow: XTS archive
                    ' level and hidden when XTSEnabled is False.
                    Case OpPumpSumMassFlowRateAcc
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        .SetHeaderText("Mass Flow Acc.")
                        .VRText = "m' Acc.="
                        .Description = "Cumulative mass flow rate through pump up to current time"

                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumOverallPowerAcc
                        .OutputCtrlName = "Power Overall Accumulated"
                        .SetHeaderText("Overall Power Acc.")
                        .VRText = "Pow. Overall Acc.="
                        .Description = "Cumulative overall power, including any motor and VFD power requirements, up to current time"

                        ' Accumulated power is an energy, power summed over time: 10 kW held for 2
                        ' h gives 20 kWh.
                        .UnitType = UnitTypeEnum.utEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The accumulated ideal, shaft and motor powers are energies in utEnergy,
                    ' archived at the XTS level and hidden when XTSEnabled is False.
                    Case OpPumpSumIdealPowerAcc
                        .OutputCtrlName = "Power Ideal Accumulated"
                        .SetHeaderText("Ideal Power Acc.")
                        .VRText = "Pow. Ideal Acc."
                        .Description = "Cumulative ideal power up to current time"
                        .UnitType = UnitTypeEnum.utEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Accumulated shaft power, utEnergy, XTS archive level.
                    Case OpPumpSumPowerShaftAcc
                        .OutputCtrlName = "Power Shaft Accumulated"
                        .SetHeaderText("Shaft Power Acc.")
                        .VRText = "Pow. Shaft Acc."
                        .Description = "Cumulative power delivered to the motor shaft (also referred to as Brake Horsepower) up to current time"

                        .UnitType = UnitTypeEnum.utEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Accumulated motor input power, utEnergy, XTS archive level.
                    Case OpPumpSumPowerMotorAcc
                        .OutputCtrlName = "Power Motor Input Accumulated"
                        .SetHeaderText("Motor Input Power Acc.")
                        .VRText = "Pow. Motor Acc."
                        .Description = "Cumulative electrical power required for the motor up to current time"
                        .UnitType = UnitTypeEnum.utEnergy
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumNPSHMargin
                        .OutputCtrlName = "NPSH Margin Absolute"
                        .SetHeaderText("NPSH Margin")
                        .VRText = "NPSH Mgn="
                        ' Example: NPSHA 8 m and NPSHR 5 m give a margin of 3 m.
                        .Description = "Difference between NPSHA and NPSHR"
                        .UnitType = UnitTypeEnum.utHead
                    Case OpPumpSumNumPumps
                        .OutputCtrlName = "Number of Pumps"
                        .SetHeaderText("Number of Pumps")
                        .VRText = "#Pumps="
                        .Description = "Number of parallel or series pumps represented by this junction"
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' Pump count is a text input, unsortable, never archived, and hidden at a
                        ' complexity level of 100 or higher.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Impeller information is text, an input, unsortable and never archived. It is
                    ' hidden at a complexity level of 100 or more, and its transient slot is a
                    ' placeholder.
                    Case OpPumpSumImpellerInfo
                        .OutputCtrlName = "Impeller Information"
                        .SetHeaderText("Impeller Info")
                        .VRText = "Impeller="
                        .Description = "Information on impeller size or ratio"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The pump model is text and never archived, but stays visible at every
                    ' complexity level. It becomes a placeholder in the transient array.
                    Case OpPumpSumModelType
                        .OutputCtrlName = "Pump Model"
                        .SetHeaderText("Model")
                        .VRText = "Model="
                        .Description = "Pump model (e.g. pump curve or fixed flow or fixed head)."
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Energy cost uses utCost and keeps the Always archive level. No complexity
                    ' test is applied, unlike the pipe and junction cost entries.
                    Case OpPumpSumEnergyCost
                        .OutputCtrlName = "Energy Cost"
                        .SetHeaderText("Energy Cost")
                        .VRText = "E Cost="
                        .Description = "Total energy cost of operation"

                        .UnitType = UnitTypeEnum.utCost
                    Case OpPumpSumNPSHProportion
                        .OutputCtrlName = "NPSH Margin Ratio"
                        .SetHeaderText("NPSH Margin Ratio")
                        .VRText = "NPSH Ratio Mgn="
                        ' Example: NPSHA 8 m over NPSHR 5 m gives a ratio of 1.6.
                        .Description = "The ratio of NPSHA to NPSHR"
                        .UsesUnits = False
                        .UnitType = -1
                    Case OpPumpSumRFSpeed
                        .OutputCtrlName = "Reliability Factor Speed"
                        .SetHeaderText("RF Speed")
                        .VRText = "RF Speed="
                        .Description = "Reliability factor for operating speed of pump"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utEfficiency
                        .CanBeSorted = False
                        .InputType = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumRFBEP
                        .OutputCtrlName = "Reliability BEP"
                        .SetHeaderText("RF BEP")
                        .VRText = "RF BEP="
                        .Description = "Reliability factor for BEP proximity"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utEfficiency
                        .CanBeSorted = False
                        .InputType = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpPumpSumRFDiameter
                        .OutputCtrlName = "Reliability Factor Diameter"
                        .SetHeaderText("RF Diameter")
                        .VRText = "RF Dia="
                        .Description = "Reliability factor for pump impeller diameter"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utEfficiency
                        .CanBeSorted = False
                        .InputType = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The reliability factors are input-type percentages, unsortable and never
                    ' archived. Per the description the total is the product of the three: 0.9 ×
                    ' 0.95 × 1.0 = 0.855.
                    Case OpPumpSumRFTotal
                        .OutputCtrlName = "Reliability Factor Total"
                        .SetHeaderText("RF Total")
                        .VRText = "RF Tot.="
                        .Description = "Overall reliability factor accounting for pump impeller diameter and BEP proximity and speed. Equals product of the three."
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utEfficiency
                        .CanBeSorted = False
                        .InputType = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The suction and discharge static and stagnation pressures use utPressure,
                    ' keep the Always archive level, and get no default position.
                    Case OpPumpSumPStaticSuction
                        .OutputCtrlName = "Pressure Suction Static"
                        .SetHeaderText("P Static Suction")
                        .VRText = "P Sctn="
                        .Description = "Pump suction (inlet) static pressure"

                        .UnitType = UnitTypeEnum.utPressure
                    ' Discharge static pressure, utPressure, archived Always.
                    Case OpPumpSumPStaticDischarge
                        .OutputCtrlName = "Pressure Discharge Static"
                        .SetHeaderText("P Static Disc.")
                        .VRText = "P Dsch.="
                        .Description = "Pump discharge (outlet) static pressure"

                        .UnitType = UnitTypeEnum.utPressure
                    ' Suction stagnation pressure, utPressure, archived Always.
                    Case OpPumpSumPStagSuction
                        .OutputCtrlName = "Pressure Suction Stagnation"
                        .SetHeaderText("P Stag. Suction")
                        .VRText = "Po Sctn="
                        .Description = "Pump suction (inlet) stagnation pressure"

                        .UnitType = UnitTypeEnum.utPressure
                    ' Discharge stagnation pressure, utPressure, archived Always.
                    Case OpPumpSumPStagDischarge
                        .OutputCtrlName = "Pressure Discharge Stagnation"
                        .SetHeaderText("P Stag. Disc.")
                        .VRText = "Po Dsch.="
                        .Description = "Pump discharge (outlet) stagnation pressure"

                        .UnitType = UnitTypeEnum.utPressure
                    ' This Case sets only the hidden status. Every other field keeps the loop
                    ' defaults, including UsesUnits True and the Always archive level, so the
                    ' transient pump loop copies the slot and keeps it hidden.
                    Case OpPumpSumRotSpeedR
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Acceleration head uses utHead, is hidden at a complexity level of 100 or
                    ' more, and keeps the Always archive level.
                    Case OpPumpSumAccelHeadTot
                        .OutputCtrlName = "Acceleration Head Total"
                        .SetHeaderText("Acceleration Head")
                        .VRText = "Accel. Head="
                        .Description = "Total Acceleration Head for a positive displacment pump"
                        .UnitType = UnitTypeEnum.utHead
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' An unnamed pump index becomes a hidden, unsortable, text-only placeholder,
                    ' never archived, so its transient slot is a placeholder too.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' We loger have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I
        ' Pump default positions 1 to 12: name first, then volume and mass flow, stagnation
        ' pressure rise, head rise, overall efficiency, speed, overall power, BEP, percent of BEP,
        ' NPSHA and NPSHR.
        ComponentData.PumpSumOutputParams(OpPumpSumIdPump).AppDefault = 1 ' Name:
        ' Every entry named here apart from the name is archived Always, and the transient pump
        ' loop keeps the name by its ID. So all twelve positions are carried into
        ' PumpTransSumOutputParams.
        ComponentData.PumpSumOutputParams(OpPumpSumVolumetricFlowRate).AppDefault = 2 ' Volumetric Flow Rate
        ComponentData.PumpSumOutputParams(OpPumpSumMassFlowRate).AppDefault = 3 ' Mass Flow Rate
        ComponentData.PumpSumOutputParams(OpPumpSumPressureRiseStagnation).AppDefault = 4 ' Stag. Pressure Rise
        ComponentData.PumpSumOutputParams(OpPumpSumHeadRise).AppDefault = 5 ' Head Rise
        ComponentData.PumpSumOutputParams(OpPumpSumEfficiencyOverall).AppDefault = 6 ' Overall Efficiency
        ComponentData.PumpSumOutputParams(OpPumpSumSpeed).AppDefault = 7 ' Speed
        ComponentData.PumpSumOutputParams(OpPumpSumPowerOverall).AppDefault = 8 ' Overall Power
        ComponentData.PumpSumOutputParams(OpPumpSumBEP).AppDefault = 9 ' BEP
        ComponentData.PumpSumOutputParams(OpPumpSumPercentBEP).AppDefault = 10 ' Percent of BEP
        ComponentData.PumpSumOutputParams(OpPumpSumNPSHA).AppDefault = 11 ' NPSHA
        ComponentData.PumpSumOutputParams(OpPumpSumNPSHR).AppDefault = 12 ' NPSHR

        ' Set up the Pump Transient Summary Output Parameters
        ReDim ComponentData.PumpTransSumOutputParams(47)
        ' The transient copy of the pump summary, built with the same three branches from
        ' PumpSumOutputParams at the same index (47 against 47). It must run after the pump
        ' summary loop and the AppDefault lines, because it copies AppDefault.
        For I = 1 To 47
            ' Pump transient slots are new objects built from the finished summary slot at the
            ' same index.
            ComponentData.PumpTransSumOutputParams(I) = New OutputParameter
            With ComponentData.PumpTransSumOutputParams(I)
                .ID = I
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Example: OpPumpSumPowerIdeal, archived Always, is copied here and stays hidden
                ' when the complexity level is 100 or more. OpPumpSumModelType, never archived,
                ' falls through to the placeholder branch.
                If ComponentData.PumpSumOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.PumpSumOutputParams(I).OutputCtrlName
                    .SetHeaderText(ComponentData.PumpSumOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.PumpSumOutputParams(I).VRText
                    .Description = ComponentData.PumpSumOutputParams(I).Description
                    .UsesUnits = ComponentData.PumpSumOutputParams(I).UsesUnits
                    .UnitType = ComponentData.PumpSumOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.PumpSumOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.PumpSumOutputParams(I).OutputGroup
                    .InputType = ComponentData.PumpSumOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.PumpSumOutputParams(I).TextOnlyOutput
                    .AppDefault = ComponentData.PumpSumOutputParams(I).AppDefault
                    ' Only a hidden status is carried over. A visible source leaves the default
                    ' display status set at the top of the loop.
                    If ComponentData.PumpSumOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    .ArchiveTransient = ComponentData.PumpSumOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.PumpSumOutputParams(I).ID = OpPumpSumIdPump Then
                        ' Name
                        .OutputCtrlName = ComponentData.PumpSumOutputParams(I).OutputCtrlName
                        ' Only the pump name is kept among the never-archived pump entries. Model
                        ' type, impeller information, pump count and the reliability factors
                        ' become placeholders.
                        .SetHeaderText(ComponentData.PumpSumOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.PumpSumOutputParams(I).VRText
                        .Description = ComponentData.PumpSumOutputParams(I).Description
                        .UsesUnits = ComponentData.PumpSumOutputParams(I).UsesUnits
                        .UnitType = ComponentData.PumpSumOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.PumpSumOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.PumpSumOutputParams(I).OutputGroup
                        .InputType = ComponentData.PumpSumOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.PumpSumOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.PumpSumOutputParams(I).AppDefault
                    Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on
        RemoveAppDefaultGaps(ComponentData.PumpTransSumOutputParams.Length - 1, ComponentData.PumpTransSumOutputParams)

        ' Set up the Valve Summary Output Parameters
        ReDim ComponentData.ValveSumOutputParams(25)
        ' 25 valve slots labelled by OpValveSum constants. The Kv column is labelled OpValveSumKVV
        ' and the K column OpValveSumKV.
        For I = 1 To 25
            ' Valve summary slots follow the same layout as the pump slots: a new object per slot,
            ' ID equal to the index, sortable with units, and archived Always by default.
            ComponentData.ValveSumOutputParams(I) = New OutputParameter
            With ComponentData.ValveSumOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                ' Every valve slot, placeholders included, is tagged cValve.
                .ObjType = ObjectType.cValve
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                .ArchiveTransient = archivelevelEnum.archivelevelAlways
                Select Case I
                    Case OpValveSumValveType
                        .OutputCtrlName = "Valve Type"
                        .SetHeaderText("Valve Type")
                        .VRText = "Type="
                        .Description = "Type of valve"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        ' Valve type is never archived, yet the valve transient builder keeps it
                        ' by ID.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Volumetric flow takes default column 3 after the loop, and mass flow takes
                    ' column 4.
                    Case OpValveSumVFRate
                        .OutputCtrlName = "Volumetric Flow Rate"
                        .SetHeaderText("Vol. Flow")
                        .VRText = "Q="
                        .Description = "Volumetric flow rate through valve"

                        .UnitType = UnitTypeEnum.utFlow
                    ' Mass flow through the valve, utMassFlow, default column 4.
                    Case OpValveSumMFrate
                        .OutputCtrlName = "Mass Flow Rate"
                        .SetHeaderText("Mass Flow")
                        .VRText = "m'="
                        .Description = "Mass flow rate through valve"

                        .UnitType = UnitTypeEnum.utMassFlow
                    ' The stagnation drop takes default column 5. Example: 320 kPa stagnation
                    ' upstream and 270 kPa downstream give 50 kPa.
                    Case OpValveSumDPStag
                        .OutputCtrlName = "Pressure Drop Stagnation"
                        .SetHeaderText("dP Stag.")
                        .VRText = "dPo="
                        .Description = "Stagnation pressure drop across valve due to friction"

                        .UnitType = UnitTypeEnum.utPressureDrop
                    ' Head loss uses utHead and takes default column 6.
                    Case OpValveSumDH
                        .OutputCtrlName = "Head Loss"
                        .SetHeaderText("dH")
                        .VRText = "dH="
                        .Description = "Head loss across valve due to friction"

                        .UnitType = UnitTypeEnum.utHead
                    ' Inlet static pressure takes default column 7. The outlet static pressure
                    ' below gets no position.
                    Case OpValveSumPStaticInlet
                        .OutputCtrlName = "Pressure Static Inlet"
                        .SetHeaderText("P Static In")
                        .VRText = "P In="
                        .Description = "Valve inlet static pressure"

                        .UnitType = UnitTypeEnum.utPressure
                    ' Outlet static pressure, utPressure, archived Always, and no default
                    ' position.
                    Case OpValveSumPStaticOutlet
                        .OutputCtrlName = "Pressure Static Outlet"
                        .SetHeaderText("P Static Out")
                        .VRText = "P Out="
                        .Description = "Valve outlet static pressure"

                        .UnitType = UnitTypeEnum.utPressure
                    ' Cv is unitless and takes default column 8.
                    Case OpValveSumCV
                        .OutputCtrlName = "Cv"
                        .SetHeaderText("Cv")
                        .VRText = "Cv="
                        .Description = "Valve Cv"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Cv, Kv and K are unitless and keep the Always archive level.
                    Case OpValveSumKVV
                        .OutputCtrlName = "Kv"
                        .SetHeaderText("Kv")
                        .VRText = "Kv="
                        .Description = "Valve Kv"
                        .UsesUnits = False
                        .UnitType = -1
                    ' K takes default column 9. The Kv column above gets no position.
                    Case OpValveSumKV
                        .OutputCtrlName = "K"
                        .SetHeaderText("K")
                        .VRText = "K="
                        .Description = "Valve K factor referenced to upstream pipe area. Area is that after reductions due to scaling or internal insulation are applied."
                        .UsesUnits = False
                        .UnitType = -1
                    Case OpValveSumOpenPercentage
                        .OutputCtrlName = "Open Percentage"
                        .SetHeaderText("Open Percentage")
                        .VRText = "Open %="
                        .Description = "For Valves and Control Valves only. The percentage the valve is open based on the operating CV and the data entered."

                        ' The open percentage uses utEfficiency, like the other percentage
                        ' entries.
                        .UnitType = UnitTypeEnum.utEfficiency
                    ' Flow area uses utArea and keeps the Always archive level.
                    Case OpValveSumFlowArea
                        .OutputCtrlName = "Flow Area"
                        .SetHeaderText("Flow Area")
                        .VRText = "Flow Area="
                        .Description = "For Valves and Control Valves only. The flow area based on the operating CV and the data entered."

                        .UnitType = UnitTypeEnum.utArea
                    Case OpValveSumValveState
                        .OutputCtrlName = "Valve State"
                        .SetHeaderText("Valve State")
                        .VRText = "State="
                        .Description = "Open/Closed/Failed state of the valve"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .TextOnlyOutput = True
                        ' Valve state is never archived but is kept by the transient builder.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' The valve name takes default column 1. It is sortable and never archived,
                    ' and the transient builder keeps it by ID.
                    Case OpValveSumIDValv
                        .OutputCtrlName = "Junction Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' The equivalent orifice area and diameter use utArea and utDiameter and keep
                    ' the Always archive level. Their descriptions fix the discharge coefficient
                    ' at 0.6.
                    Case OpValveSumEquivOriAreaSI
                        .OutputCtrlName = "Equivalent Orifice Area"
                        .SetHeaderText("Eq. Orifice Area")
                        .VRText = "Eq. Orfc. A="
                        .Description = "Equivalent area for sharp-edged orifice with Cd = 0.6"
                        .UnitType = UnitTypeEnum.utArea
                    ' The equivalent orifice diameter pairs with the area above, in utDiameter.
                    Case OpValveSumEquivOriDiamSI
                        .OutputCtrlName = "Equivalent Orifice Diameter"
                        .SetHeaderText("Eq. Orifice Diameter")
                        .VRText = "Eq. Orfc. D="
                        .Description = "Equivalent diameter for sharp-edged orifice with Cd = 0.6"
                        .UnitType = UnitTypeEnum.utDiameter
                    ' Accumulated valve flows are archived at the XTS level and hidden when
                    ' XTSEnabled is False.
                    Case OpValveSumVFrateAcc
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        .SetHeaderText("Vol. Flow Acc.")
                        .VRText = "Q Acc.="
                        .Description = "Cumulative volumetric flow rate through valve up to current time"

                        .UnitType = UnitTypeEnum.utFlowAcc
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Accumulated mass flow through the valve, utMassFlowAcc, with the same XTS
                    ' rules.
                    Case OpValveSumMFrateAcc
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        .SetHeaderText("Mass Flow Acc.")
                        .VRText = "m' Acc.="
                        .Description = "Cumulative mass flow rate through valve up to current time"

                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' An unnamed valve index becomes a hidden placeholder that is never archived.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description

            End With
        Next I
        ' The name, valve type and valve state are never archived but are kept by ID, and the
        ' other entries named below are archived Always. So all ten valve positions reach
        ' ValveTransSumOutputParams.
        ComponentData.ValveSumOutputParams(OpValveSumIDValv).AppDefault = 1 ' Name:
        ComponentData.ValveSumOutputParams(OpValveSumValveType).AppDefault = 2 ' Valve Type
        ComponentData.ValveSumOutputParams(OpValveSumVFRate).AppDefault = 3 ' Volumetric Flow Rate
        ComponentData.ValveSumOutputParams(OpValveSumMFrate).AppDefault = 4 ' Mass Flow Rate
        ' Positions 5 to 10 continue the valve order: stagnation drop, head loss, inlet static
        ' pressure, Cv, K and state. Outlet pressure, Kv, open percentage, flow area and the
        ' orifice values get no default position.
        ComponentData.ValveSumOutputParams(OpValveSumDPStag).AppDefault = 5
        ComponentData.ValveSumOutputParams(OpValveSumDH).AppDefault = 6
        ComponentData.ValveSumOutputParams(OpValveSumPStaticInlet).AppDefault = 7
        ComponentData.ValveSumOutputParams(OpValveSumCV).AppDefault = 8
        ComponentData.ValveSumOutputParams(OpValveSumKV).AppDefault = 9
        ComponentData.ValveSumOutputParams(OpValveSumValveState).AppDefault = 10

        ' Set up the Valve Transient Summary Output Parameters
        ReDim ComponentData.ValveTransSumOutputParams(25)
        ' Valve transient entries, built from ValveSumOutputParams at the same index (25 against
        ' 25), after the summary positions are assigned.
        For I = 1 To 25
            ' Valve transient slots are new objects built from the summary slot at the same index,
            ' once the positions above are in place.
            ComponentData.ValveTransSumOutputParams(I) = New OutputParameter
            With ComponentData.ValveTransSumOutputParams(I)
                .ID = I
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Example: OpValveSumCV, archived Always, is copied with its position 8.
                ' OpValveSumValveType, never archived, is caught by the Or test below and copied
                ' with position 2.
                If ComponentData.ValveSumOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.ValveSumOutputParams(I).OutputCtrlName
                    .SetHeaderText(ComponentData.ValveSumOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.ValveSumOutputParams(I).VRText
                    .Description = ComponentData.ValveSumOutputParams(I).Description
                    .UsesUnits = ComponentData.ValveSumOutputParams(I).UsesUnits
                    .UnitType = ComponentData.ValveSumOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.ValveSumOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.ValveSumOutputParams(I).OutputGroup
                    .InputType = ComponentData.ValveSumOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.ValveSumOutputParams(I).TextOnlyOutput
                    .AppDefault = ComponentData.ValveSumOutputParams(I).AppDefault
                    ' As in the other transient loops, a hidden source makes a hidden copy, and a
                    ' visible source leaves the default display status.
                    If ComponentData.ValveSumOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    .ArchiveTransient = ComponentData.ValveSumOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.ValveSumOutputParams(I).ID = OpValveSumIDValv Or ComponentData.ValveSumOutputParams(I).ID = OpValveSumValveType Or ComponentData.ValveSumOutputParams(I).ID = OpValveSumValveState Then
                        ' Name
                        .OutputCtrlName = ComponentData.ValveSumOutputParams(I).OutputCtrlName
                        ' Three never-archived valve columns are kept: name, valve type and valve
                        ' state. The Or chain tests each by ID, which equals the index.
                        .SetHeaderText(ComponentData.ValveSumOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.ValveSumOutputParams(I).VRText
                        .Description = ComponentData.ValveSumOutputParams(I).Description
                        .UsesUnits = ComponentData.ValveSumOutputParams(I).UsesUnits
                        .UnitType = ComponentData.ValveSumOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.ValveSumOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.ValveSumOutputParams(I).OutputGroup
                        .InputType = ComponentData.ValveSumOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.ValveSumOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.ValveSumOutputParams(I).AppDefault
                    Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If
                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on
        RemoveAppDefaultGaps(ComponentData.ValveTransSumOutputParams.Length - 1, ComponentData.ValveTransSumOutputParams)

        ' Set up the HX Summary Output Parameters
        ReDim ComponentData.HexSumOutputParams(22)
        ' 22 HX slots labelled by OpHexSum constants. Inlet temperature, temperature drop and heat
        ' rate are raised to the HeatTransfer level; the flows keep Always.
        For I = 1 To 22
            ' Heat exchanger slots start sortable, with units, and archived Always. Heat-related
            ' entries are raised to HeatTransfer in their Cases.
            ComponentData.HexSumOutputParams(I) = New OutputParameter
            With ComponentData.HexSumOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                .ObjType = ObjectType.cHeatExchanger
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                .ArchiveTransient = archivelevelEnum.archivelevelAlways
                Select Case I
                    ' Volumetric flow takes default column 2 and mass flow column 3. Both stay at
                    ' the Always archive level.
                    Case OpHexSumVFrate
                        .OutputCtrlName = "Volumetric Flow Rate"
                        .SetHeaderText("Vol. Flow")
                        .VRText = "Q="
                        .Description = "Volumetric flow rate through heat exchanger"

                        .UnitType = UnitTypeEnum.utFlow
                    ' Mass flow through the heat exchanger, utMassFlow, default column 3.
                    Case OpHexSumMFrate
                        .OutputCtrlName = "Mass Flow Rate"
                        .SetHeaderText("Mass Flow")
                        .VRText = "m'="
                        .Description = "Mass flow rate through heat exchanger"

                        .UnitType = UnitTypeEnum.utMassFlow
                    ' The stagnation drop takes default column 4 and uses utPressureDrop.
                    Case OpHexSumDPStag
                        .OutputCtrlName = "Pressure Drop Stagnation"
                        .SetHeaderText("dP Stag.")
                        .VRText = "dPo="
                        .Description = "Stagnation pressure drop across heat exchanger due to friction"

                        .UnitType = UnitTypeEnum.utPressureDrop
                    ' Head loss takes default column 5 and uses utHead.
                    Case OpHexSumDH
                        .OutputCtrlName = "Head Loss"
                        .SetHeaderText("dH")
                        .VRText = "dH="
                        .Description = "Head loss across heat exchanger due to friction"

                        .UnitType = UnitTypeEnum.utHead
                    ' The temperature drop takes default column 6 and archives at the HeatTransfer
                    ' level. Example: 60 degrees at the inlet and 40 at the outlet give a drop of
                    ' 20.
                    Case OpHexSumDTLoss
                        .OutputCtrlName = "Temperature Drop"
                        .SetHeaderText("dT Loss")
                        .VRText = "dT"
                        .Description = "Temperature drop across heat exchanger"

                        .UnitType = UnitTypeEnum.utTemperatureDrop
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    ' Inlet temperature takes default column 8 and archives at the HeatTransfer
                    ' level.
                    Case OpHexSumTStagInlet
                        .OutputCtrlName = "Temperature Inlet"
                        .SetHeaderText("T Inlet")
                        .VRText = "T In="
                        .Description = "Inlet fluid temperature"

                        .UnitType = UnitTypeEnum.utTemperature
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    Case OpHexSumTStagOutlet
                        .OutputCtrlName = "Temperature Outlet"
                        .SetHeaderText("T Outlet")
                        .VRText = "T Out="
                        .Description = "Outlet fluid temperature"

                        ' The outlet temperature keeps the Always default, while the inlet
                        ' temperature above is set to HeatTransfer.
                        .UnitType = UnitTypeEnum.utTemperature
                    ' Heat rate in takes default column 7 and archives at the HeatTransfer level.
                    Case OpHexSumHRateIn
                        .OutputCtrlName = "Heat Rate"
                        .SetHeaderText("Heat Rate In")
                        .VRText = "q="
                        .Description = "Heat rate into heat exchanger"

                        .UnitType = UnitTypeEnum.utHeatFlowRate
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    ' The heat exchanger name takes default column 1. It is sortable and never
                    ' archived, and the transient builder keeps it by ID.
                    Case OpHexSumIdJunc
                        .OutputCtrlName = "Junction Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Accumulated heat exchanger flows are archived at the XTS level and hidden
                    ' when XTSEnabled is False.
                    Case OpHexSumVFrateAcc
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        .SetHeaderText("Vol. Flow Acc.")
                        .VRText = "Q Acc.="
                        .Description = "Cumulative volumetric flow rate through heat exchanger up to current time"

                        .UnitType = UnitTypeEnum.utFlowAcc
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Accumulated mass flow, utMassFlowAcc, with the same XTS rules as the volume
                    ' flow above.
                    Case OpHexSumMFrateAcc
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        .SetHeaderText("Mass Flow Acc.")
                        .VRText = "m' Acc.="
                        .Description = "Cumulative mass flow rate through heat exchanger up to current time"

                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpHexSumHRateInAcc
                        .OutputCtrlName = "Heat Rate In Accumulated"
                        .SetHeaderText("Heat Rate Acc.")
                        .VRText = "q Acc.="
                        .Description = "Cumulative heat rate into heat exchanger up to current time"

                        .UnitType = UnitTypeEnum.utEnergy
                        ' Accumulated heat is hidden and never archived whatever XTSEnabled is,
                        ' unlike the accumulated flows above, which follow XTSEnabled. Its
                        ' transient slot is a placeholder.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' The secondary-fluid temperatures archive at the HeatTransfer level, stay
                    ' visible at every complexity level, and take default columns 10 and 11.
                    Case OpHexSumTStagInletSecondary
                        .OutputCtrlName = "Temperature Inlet of Secondary Fluid"
                        .SetHeaderText("T 2nd Inlet")
                        .VRText = "T 2nd In="
                        .Description = "Inlet fluid temperature of secondary fluid when using counter or cross flow models"
                        .UnitType = UnitTypeEnum.utTemperature
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    ' Secondary outlet temperature, utTemperature, HeatTransfer archive level,
                    ' default column 11.
                    Case OpHexSumTStagOutletSecondary
                        .OutputCtrlName = "Temperature Outlet of Secondary Fluid"
                        .SetHeaderText("T 2nd Outlet")
                        .VRText = "T 2nd Out="
                        .Description = "Outlet fluid temperature of secondary fluid when using counter or cross flow models"
                        .UnitType = UnitTypeEnum.utTemperature
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer

                    Case OpHexSumHXThermalLink
                        .OutputCtrlName = "Thermal Link Junction"
                        .SetHeaderText("Thermal Link")
                        .VRText = "Thermal Link="
                        .Description = "Heat exchanger junction to which this heat exchanger is thermally linked"
                        .InputType = True
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' The thermal link is a text input, never archived, and hidden at a
                        ' complexity level of 100 or higher.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' LMTD uses utTemperatureDrop, archives at HeatTransfer, and is hidden at a
                    ' complexity level of 100 or more. Example: end differences of 40 and 20 give
                    ' (40 - 20) / ln(40 / 20) ≈ 28.9.
                    Case OpHexSumHXLMTD
                        .OutputCtrlName = "Log Mean Temperature Difference"
                        .SetHeaderText("LMTD")
                        .VRText = "LMTD="
                        .Description = "Log Mean Temperature Difference between two sides of heat exchanger"
                        .UnitType = UnitTypeEnum.utTemperatureDrop
                        .ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                        If Not (ComplexityLevel < 100) Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    Case OpHexSumTypeModel
                        .OutputCtrlName = "Type of Heat Exchanger"
                        .SetHeaderText("Type")
                        .VRText = "HX Type="
                        .Description = "Type of heat exchanger thermal model"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        ' HX type is never archived; only the name is kept by the HX transient
                        ' builder.
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' An unnamed heat exchanger index becomes a hidden placeholder that is never
                    ' archived.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I
        ' HX default positions 1 to 11, ending with the two secondary-fluid temperatures.
        ComponentData.HexSumOutputParams(OpHexSumIdJunc).AppDefault = 1 ' Heat Exchanger Name
        ComponentData.HexSumOutputParams(OpHexSumVFrate).AppDefault = 2  ' Volumetric Flow Rate
        ComponentData.HexSumOutputParams(OpHexSumMFrate).AppDefault = 3  ' Mass Flow Rate
        ComponentData.HexSumOutputParams(OpHexSumDPStag).AppDefault = 4  ' Stagnation Pressure Drop
        ComponentData.HexSumOutputParams(OpHexSumDH).AppDefault = 5  ' Head Loss
        ComponentData.HexSumOutputParams(OpHexSumDTLoss).AppDefault = 6  ' Temperature Loss
        ComponentData.HexSumOutputParams(OpHexSumHRateIn).AppDefault = 7  ' Heat Rate In
        ComponentData.HexSumOutputParams(OpHexSumTStagInlet).AppDefault = 8  ' Temperature Inlet
        ComponentData.HexSumOutputParams(OpHexSumTStagOutlet).AppDefault = 9 ' Temperature Outlet
        ComponentData.HexSumOutputParams(OpHexSumTStagInletSecondary).AppDefault = 10 ' Temperature Inlet of Secondary Fluid
        ComponentData.HexSumOutputParams(OpHexSumTStagOutletSecondary).AppDefault = 11 ' Temperature Outlet of Secondary Fluid

        ' Set up the HX Transient Summary Output Parameters
        ReDim ComponentData.HexTransSumOutputParams(22)
        ' HX transient entries, built from HexSumOutputParams at the same index (22 against 22).
        ' Only the name is kept among never-archived entries; thermal link, accumulated heat and
        ' HX type become placeholders.
        For I = 1 To 22
            ' Heat exchanger transient slots are new objects built from the summary slot at the
            ' same index.
            ComponentData.HexTransSumOutputParams(I) = New OutputParameter
            With ComponentData.HexTransSumOutputParams(I)
                .ID = I
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Example: OpHexSumHXLMTD, archived at HeatTransfer, is copied and stays hidden at
                ' a complexity level of 100 or more. OpHexSumHXThermalLink, never archived,
                ' becomes a placeholder.
                If ComponentData.HexSumOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.HexSumOutputParams(I).OutputCtrlName
                    .SetHeaderText(ComponentData.HexSumOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.HexSumOutputParams(I).VRText
                    .Description = ComponentData.HexSumOutputParams(I).Description
                    .UsesUnits = ComponentData.HexSumOutputParams(I).UsesUnits
                    .UnitType = ComponentData.HexSumOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.HexSumOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.HexSumOutputParams(I).OutputGroup
                    .InputType = ComponentData.HexSumOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.HexSumOutputParams(I).TextOnlyOutput
                    .AppDefault = ComponentData.HexSumOutputParams(I).AppDefault
                    If ComponentData.HexSumOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    .ArchiveTransient = ComponentData.HexSumOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.HexSumOutputParams(I).ID = OpHexSumIdJunc Then
                        ' Name
                        .OutputCtrlName = ComponentData.HexSumOutputParams(I).OutputCtrlName
                        ' The HX name keeps its default position 1 here while its archive level
                        ' stays Never.
                        .SetHeaderText(ComponentData.HexSumOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.HexSumOutputParams(I).VRText
                        .Description = ComponentData.HexSumOutputParams(I).Description
                        .UsesUnits = ComponentData.HexSumOutputParams(I).UsesUnits
                        .UnitType = ComponentData.HexSumOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.HexSumOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.HexSumOutputParams(I).OutputGroup
                        .InputType = ComponentData.HexSumOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.HexSumOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.HexSumOutputParams(I).AppDefault
                    Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If
                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on
        RemoveAppDefaultGaps(ComponentData.HexTransSumOutputParams.Length - 1, ComponentData.HexTransSumOutputParams)

        ' Set up the Tank Summary Output Parameters
        ReDim ComponentData.TankSumOutputParams(16)
        ' 16 tank slots labelled by OpTankSum constants, with the Always archive level by default.
        For I = 1 To 16
            ' Tank slots follow the same layout: a new object per slot, ID equal to the index,
            ' sortable with units, and archived Always unless a Case changes it.
            ComponentData.TankSumOutputParams(I) = New OutputParameter
            With ComponentData.TankSumOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                .ObjType = ObjectType.cTank
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                .ArchiveTransient = archivelevelEnum.archivelevelAlways
                Select Case I
                    ' The tank name takes default column 1. It is sortable, an input and never
                    ' archived, and the transient builder keeps it by ID.
                    Case OpTankSumIdjunc
                        .OutputCtrlName = "Junction Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for junction"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    Case OpTankSumType
                        .OutputCtrlName = "Reservoir Type"
                        .SetHeaderText("Type")
                        .VRText = "Res. Type="
                        .Description = "Type of the reservoir"
                        .UsesUnits = False
                        .UnitType = -1
                        ' Reservoir type is text but sortable, unlike most text columns. It is
                        ' never archived yet kept by the transient builder along with the name.
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' Liquid height is a distance measured from the reservoir bottom, and takes
                    ' default column 3.
                    Case OpTankSumLiqHeight
                        .OutputCtrlName = "Liquid Height"
                        .SetHeaderText("Liq. Height")
                        .VRText = "Liq. Hgt="
                        .Description = "Height of the liquid from the bottom in the reservoir"

                        .UnitType = UnitTypeEnum.utDistance
                    ' Liquid surface elevation is a distance and takes default column 4.
                    Case OpTankSumLiqElevation
                        .OutputCtrlName = "Liquid Surface Elevation"
                        .SetHeaderText("Liq. Elevation")
                        .VRText = "Liq. El="
                        .Description = "Surface elevation of the liquid in the reservoir"

                        .UnitType = UnitTypeEnum.utDistance
                    ' Surface pressure above the liquid uses utPressure and takes default column
                    ' 5.
                    Case OpTankSumPresSurface
                        .OutputCtrlName = "Surface Pressure"
                        .SetHeaderText("Surface Pressure")
                        .VRText = "Surf. P="
                        .Description = "Surface pressure above the liquid in the reservoir"

                        .UnitType = UnitTypeEnum.utPressure
                    Case OpTankSumVolumeGas
                        .OutputCtrlName = "Volume Gas"
                        .SetHeaderText("Gas Volume")
                        .VRText = "Gas Vol.="
                        .Description = "Volume of gas in a closed tank"

                        ' Gas volume uses utFlowAcc, like the liquid volume, and has no default
                        ' position.
                        .UnitType = UnitTypeEnum.utFlowAcc
                    ' Liquid volume uses utFlowAcc and takes default column 6. Liquid mass below
                    ' uses utMassFlowAcc and takes column 7.
                    Case OpTankSumVolumeLiq
                        .OutputCtrlName = "Volume of Liquid in Reservoir"
                        .SetHeaderText("Liquid Volume")
                        .VRText = "Liq. Vol="
                        .Description = "Volume of liquid in the reservoir"

                        .UnitType = UnitTypeEnum.utFlowAcc
                    ' Liquid mass, utMassFlowAcc, default column 7.
                    Case OpTankSumMassLiq
                        .OutputCtrlName = "Mass of Liquid in Reservoir"
                        .SetHeaderText("Liquid Mass")
                        .VRText = "Liq. Mass="
                        .Description = "Mass of liquid in the reservoir"

                        .UnitType = UnitTypeEnum.utMassFlowAcc
                    ' The net flows take default columns 8 and 9. Example per the description: 3
                    ' m³/s entering and 1 m³/s leaving give a net 2 m³/s into the reservoir.
                    Case OpTankSumVFlowNet
                        .OutputCtrlName = "Net Volumetric Flow"
                        .SetHeaderText("Net Vol. Flow")
                        .VRText = "Q Net="
                        .Description = "Net volumetric flow rate into reservoir"

                        .UnitType = UnitTypeEnum.utFlow
                    ' Net mass flow into the reservoir, utMassFlow, default column 9.
                    Case OpTankSumMFlowNet
                        .OutputCtrlName = "Net Mass Flow"
                        .SetHeaderText("Net Mass Flow")
                        .VRText = "m' Net="
                        .Description = "Net mass flow rate into reservoir"

                        .UnitType = UnitTypeEnum.utMassFlow
                    Case OpTankSumVFlowAcc
                        .OutputCtrlName = "Volumetric Flow Rate Accumulated"
                        .SetHeaderText("Vol. Flow Acc.")
                        .VRText = "Q Acc."
                        .Description = "Cumulative volumetric flow rate into reservoir up to current time"

                        .UnitType = UnitTypeEnum.utFlowAcc
                        ' The accumulated tank flows archive at the XTS level and are hidden when
                        ' XTSEnabled is False.
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' Accumulated mass flow into the reservoir, utMassFlowAcc, with the same XTS
                    ' rules as the volume entry above.
                    Case OpTankSumMFlowAcc
                        .OutputCtrlName = "Mass Flow Rate Accumulated"
                        .SetHeaderText("Mass Flow Acc.")
                        .VRText = "m' Acc."
                        .Description = "Cumulative mass flow rate into reservoir up to current time"

                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    ' An unnamed tank index becomes a hidden placeholder that is never archived.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                End Select

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I
        ' Tank default positions 1 to 9. Gas volume and the accumulated flows have none.
        ComponentData.TankSumOutputParams(OpTankSumIdjunc).AppDefault = 1 ' Name
        ComponentData.TankSumOutputParams(OpTankSumType).AppDefault = 2 ' Type
        ComponentData.TankSumOutputParams(OpTankSumLiqHeight).AppDefault = 3 ' Liq. Hgt=
        ComponentData.TankSumOutputParams(OpTankSumLiqElevation).AppDefault = 4 ' Liq. El.=
        ComponentData.TankSumOutputParams(OpTankSumPresSurface).AppDefault = 5 ' Surf P
        ComponentData.TankSumOutputParams(OpTankSumVolumeLiq).AppDefault = 6 ' Liq. Vol=
        ComponentData.TankSumOutputParams(OpTankSumMassLiq).AppDefault = 7 ' Liq. Mass=
        ComponentData.TankSumOutputParams(OpTankSumVFlowNet).AppDefault = 8 ' Q Net=
        ComponentData.TankSumOutputParams(OpTankSumMFlowNet).AppDefault = 9 ' m' Net=

        ' Set up the Tank Transient Summary Output Parameters
        ReDim ComponentData.TankTransSumOutputParams(16)
        ' Tank transient entries, built from TankSumOutputParams at the same index (16 against
        ' 16).
        For I = 1 To 16
            ' Tank transient slots are new objects built from the summary slot at the same index.
            ComponentData.TankTransSumOutputParams(I) = New OutputParameter
            With ComponentData.TankTransSumOutputParams(I)
                .ID = I
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Example: OpTankSumVFlowNet, archived Always, is copied with its position 8.
                ' OpTankSumType, never archived, is caught by the Or test below.
                If ComponentData.TankSumOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.TankSumOutputParams(I).OutputCtrlName
                    .SetHeaderText(ComponentData.TankSumOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.TankSumOutputParams(I).VRText
                    .Description = ComponentData.TankSumOutputParams(I).Description
                    .UsesUnits = ComponentData.TankSumOutputParams(I).UsesUnits
                    .UnitType = ComponentData.TankSumOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.TankSumOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.TankSumOutputParams(I).OutputGroup
                    .InputType = ComponentData.TankSumOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.TankSumOutputParams(I).TextOnlyOutput
                    .AppDefault = ComponentData.TankSumOutputParams(I).AppDefault
                    If ComponentData.TankSumOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    .ArchiveTransient = ComponentData.TankSumOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.TankSumOutputParams(I).ID = OpTankSumIdjunc Or ComponentData.TankSumOutputParams(I).ID = OpTankSumType Then
                        ' Name or Type
                        .OutputCtrlName = ComponentData.TankSumOutputParams(I).OutputCtrlName
                        ' Name and reservoir type are both kept although never archived; each is
                        ' tested by its ID.
                        .SetHeaderText(ComponentData.TankSumOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.TankSumOutputParams(I).VRText
                        .Description = ComponentData.TankSumOutputParams(I).Description
                        .UsesUnits = ComponentData.TankSumOutputParams(I).UsesUnits
                        .UnitType = ComponentData.TankSumOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.TankSumOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.TankSumOutputParams(I).OutputGroup
                        .InputType = ComponentData.TankSumOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.TankSumOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.TankSumOutputParams(I).AppDefault
                    Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on
        RemoveAppDefaultGaps(ComponentData.TankTransSumOutputParams.Length - 1, ComponentData.TankTransSumOutputParams)

        ' Set up the Cost Report Output Parameters
        ReDim ComponentData.CostReportOutputParams(23)
        ' Cost report columns. No archive level is assigned in this array, no transient copy is
        ' built from it, and every entry starts unsortable. Positions are set inside the Cases
        ' rather than after the loop.
        For I = 1 To 23
            ' Cost report slots get a new object each, with ID equal to the index. They start
            ' unsortable, with units, and with no archive level assigned.
            ComponentData.CostReportOutputParams(I) = New OutputParameter
            With ComponentData.CostReportOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                ' Every cost report slot, placeholders included, is tagged cCostReport.
                .ObjType = ObjectType.cCostReport
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                Select Case I
                    Case OpCostRObjectType
                        ' Object type and name use group 0 and take positions 1 and 2, ahead of
                        ' both cost groups.
                        .OutputGroup = 0
                        .OutputCtrlName = "Object Type"
                        .SetHeaderText("Type")
                        .VRText = "Type="
                        .Description = "Type of object (e.g. Pipe, Valve, Pump, etc.)"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .AppDefault = 1
                    ' The object name uses group 0 with the object type and takes default column
                    ' 2.
                    Case OpCostRObjectName
                        .OutputGroup = 0
                        .OutputCtrlName = "Object Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "Name of the object"
                        .UsesUnits = False
                        .UnitType = -1
                        .TextOnlyOutput = True
                        .AppDefault = 2

                    ' The cOutputCosts10 columns take positions 3 to 9 in this order: material,
                    ' installation, non-recurring subtotal, maintenance, operation, recurring
                    ' subtotal and total. Downtime is left out.
                    Case OpCostRTotMat
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Material Costs"
                        .SetHeaderText("Material")
                        .VRText = "Cst Matl.="
                        .Description = "Cost defined as materials"
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 3
                    ' Installation cost takes default column 4.
                    Case OpCostRTotInstall
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Installation Costs"
                        .SetHeaderText("Installation")
                        .VRText = "Cst Inst.="
                        .Description = "Cost defined as installation"
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 4
                    ' Per its description, this subtotal covers only the displayed non-recurring
                    ' columns. Example: material 100 and installation 50 give 150.
                    Case OpCostRTotNRecur
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Subtotal of Non-Recurring Costs"
                        .SetHeaderText("Non-Recur Sub Total")
                        .VRText = "Cst Non-Rcr.="
                        .Description = "Sub total of the DISPLAYED non-recurring costs (e.g. Material and Installation)."
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 5
                    ' Maintenance cost takes default column 6.
                    Case OpCostRTotMaint
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Maintenance Costs"
                        .SetHeaderText("Maintenance")
                        .VRText = "Cst Mntn.="
                        .Description = "Cost defined as maintenance"
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 6
                    Case OpCostRTotDowntime
                        ' Downtime gets OutputGroup -1, the same group the Case Else placeholders
                        ' get, and no default position.
                        .OutputGroup = -1
                        .OutputCtrlName = "Downtime Costs"
                        .SetHeaderText("Downtime")
                        .VRText = "Cst Dwnt.="
                        .Description = "Cost defined as downtime"
                        .UnitType = UnitTypeEnum.utCost
                    ' Operation cost takes default column 7.
                    Case OpCostROp
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Operation Costs"
                        .SetHeaderText("Operation")
                        .VRText = "Cst Oprn.="
                        .Description = "Cost defined as operation"
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 7
                    ' Recurring subtotal of the displayed columns. Example: maintenance 20 and
                    ' operation 30 give 50.
                    Case OpCostRTotRecur
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Subtotal of Recurring Costs"
                        .SetHeaderText("Recurring Sub Total")
                        .VRText = "Cst Rcr.="
                        .Description = "Sub total of the DISPLAYED recurring costs (e.g. Maintenance and Operation)."
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 8
                    ' The object total takes default column 9. Example with the displayed values
                    ' above: 100 + 50 + 20 + 30 = 200.
                    Case OpCostRTotTot
                        .OutputGroup = OutputGroup.cOutputCosts10
                        .OutputCtrlName = "Total Cost for Object"
                        .SetHeaderText("Total Cost")
                        .VRText = "Cst Tot.="
                        .Description = "Total DISPLAYED costs for the object"
                        .UnitType = UnitTypeEnum.utCost
                        .AppDefault = 9

                    Case OpCostRVolTot
                        .OutputGroup = OutputGroup.cOutputCosts11
                        .OutputCtrlName = "Total Flow Volume"
                        .SetHeaderText("Flow Volume")
                        .VRText = "Flow Vol.="
                        .Description = "Total flow volume of the pipes."
                        .UnitType = UnitTypeEnum.utFlowAcc
                        ' All four cOutputCosts11 totals take position 3, after the type and name.
                        .AppDefault = 3
                    ' Total inner surface area uses utArea, in cOutputCosts11 at position 3.
                    Case OpCostRAreaTot
                        .OutputGroup = OutputGroup.cOutputCosts11
                        .OutputCtrlName = "Inner Surface Area"
                        .SetHeaderText("Total Inner Surface Area")
                        .VRText = "Tot. Inner A="
                        .Description = "Total inner surface area of the pipes."
                        .UnitType = UnitTypeEnum.utArea
                        .AppDefault = 3
                    ' Pipe weight uses utMassFlowAcc, the mass unit type this file also uses for
                    ' contained fluid mass.
                    Case OpCostRMassTot
                        .OutputGroup = OutputGroup.cOutputCosts11
                        .OutputCtrlName = "Total Pipe Weight"
                        .SetHeaderText("Pipe Weight")
                        .VRText = "Wgt="
                        .Description = "Total weight of the pipes."
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .AppDefault = 3
                    ' Example per the description: 500 kg of pipe and 200 kg of fluid give 700 kg.
                    Case OpCostRMassPlusFldTot
                        .OutputGroup = OutputGroup.cOutputCosts11
                        .OutputCtrlName = "Total Pipe and Fluid Weight"
                        .SetHeaderText("Pipe and Fluid Weight")
                        .VRText = "Pipe/Fld Wgt="
                        .Description = "Total weight of the pipes and the fluid in the pipes."
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        .AppDefault = 3
                    ' An unnamed cost report index becomes a hidden placeholder in group -1.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputGroup = -1
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I


        ' Set up the Pipe Heat Transfer Output Parameters
        ReDim ComponentData.PipeHTOutputParams(30)
        ' Pipe heat transfer columns. Every slot is never archived and no transient copy is built
        ' from this array. UsesUnits is set in each Case, not as a default. Positions 1 to 8 are
        ' set inside the Cases; insulation temperatures and conductivities have none.
        For I = 1 To 30
            ' Heat transfer slots get a new object each, with ID equal to the index, starting
            ' sortable and not input.
            ComponentData.PipeHTOutputParams(I) = New OutputParameter
            With ComponentData.PipeHTOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                .ObjType = ObjectType.cPipeHeatTransfer
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .VRText = ""
                ' Never is the only archive level set in this array. No Case raises it.
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                Select Case I
                    ' The pipe name takes default column 1. It is sortable, an input and
                    ' text-only, in the dimension group.
                    Case cHtSumIDPipe
                        .OutputCtrlName = "Pipe Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = True
                        .InputType = True
                        .TextOnlyOutput = True
                        .OutputGroup = OutputGroup.cOutputDimension
                        .AppDefault = 1 ' Pipe name
                    ' Fluid inlet and outlet temperatures take default columns 2 and 3 in the
                    ' temperature group.
                    Case cHtSumTFluidInletPipe
                        .OutputCtrlName = "Temperature Fluid Inlet"
                        .SetHeaderText("T Fluid Inlet")
                        .VRText = "To In="
                        .Description = "Stagnation (total) temperature of fluid at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 2
                    ' Fluid outlet temperature, default column 3.
                    Case cHtSumTFluidOutletPipe
                        .OutputCtrlName = "Temperature Fluid Outlet"
                        .SetHeaderText("T Fluid Outlet")
                        .VRText = "To Out="
                        .Description = "Stagnation (total) temperature of fluid at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 3
                    ' The inner-wall temperatures at the inlet and outlet take default columns 4
                    ' and 5.
                    Case cHtSumTWallInnerInletPipe
                        .OutputCtrlName = "Temperature Inlet at Wall Inner Surface"
                        .SetHeaderText("T Inlet Wall Inside")
                        .VRText = "T Inlet Inner Wall="
                        .Description = "Temperature of pipe wall inner surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 4
                    ' Inner-wall outlet temperature, default column 5.
                    Case cHtSumTWallInnerOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Wall Inner Surface"
                        .SetHeaderText("T Outlet Wall Inside")
                        .VRText = "T Outlet Inner Wall="
                        .Description = "Temperature of pipe wall inner surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 5
                    ' The outer-wall temperatures at the inlet and outlet take default columns 6
                    ' and 7.
                    Case cHtSumTWallOuterInletPipe
                        .OutputCtrlName = "Temperature Inlet at Wall Outside Surface"
                        .SetHeaderText("T Inlet Outer Wall")
                        .VRText = "T Inlet Outer Wall="
                        .Description = "Temperature of pipe wall outer surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 6
                    ' Outer-wall outlet temperature, default column 7.
                    Case cHtSumTWallOuterOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Wall Outside Surface"
                        .SetHeaderText("T Outlet Wall Outside")
                        .VRText = "T Outlet Outer Wall="
                        .Description = "Temperature of pipe wall outer surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 7
                    ' The insulation surface temperatures, outer and inner, for layers 1 to 3 use
                    ' utTemperature in the temperature group and get no default position.
                    Case cHtSumTIns1OuterInletPipe
                        .OutputCtrlName = "Temperature Inlet at Insulation #1 Outer Surface"
                        .SetHeaderText("T Inlet Insulation #1 Outside")
                        .VRText = "T Inlet Outer Ins#1="
                        .Description = "Temperature of insulation #1 outer surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns1OuterOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Insulation #1 Outer Surface"
                        .SetHeaderText("T Outlet Insulation #1 Outside")
                        .VRText = "T Outlet Outer Ins#1="
                        .Description = "Temperature of insulation #1 outer surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns2OuterInletPipe
                        .OutputCtrlName = "Temperature Inlet at Insulation #2 Outer Surface"
                        .SetHeaderText("T Inlet Insulation #2 Outside")
                        .VRText = "T Inlet Outer Ins#2="
                        .Description = "Temperature of insulation #2 outer surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns2OuterOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Insulation #2 Outer Surface"
                        .SetHeaderText("T Outlet Insulation #2 Outside")
                        .VRText = "T Outlet Outer Ins#2="
                        .Description = "Temperature of insulation #2 outer surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns3OuterInletPipe
                        .OutputCtrlName = "Temperature Inlet at Insulation #3 Outer Surface"
                        .SetHeaderText("T Inlet Insulation #3 Outside")
                        .VRText = "T Inlet Outer Ins#3="
                        .Description = "Temperature of insulation #3 outer surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns3OuterOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Insulation #3 Outer Surface"
                        .SetHeaderText("T Outlet Insulation #3 Outside")
                        .VRText = "T Outlet Outer Ins#3="
                        .Description = "Temperature of insulation #3 outer surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    ' Ambient temperature takes default column 8, the last default position in
                    ' this array.
                    Case cHtSumTAmbientPipe
                        .OutputCtrlName = "Temperature Ambient"
                        .SetHeaderText("T Ambient")
                        .VRText = "T Amb.="
                        .Description = "Ambient temperature outside of pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .AppDefault = 8
                    ' The inner-surface insulation temperatures follow the outer ones:
                    ' utTemperature, temperature group, no default position.
                    Case cHtSumTIns1InnerInletPipe
                        .OutputCtrlName = "Temperature Inlet at Insulation #1 Inner Surface"
                        .SetHeaderText("T Inlet Insulation #1 Inside")
                        .VRText = "T Inlet Inner Ins#1="
                        .Description = "Temperature of insulation #1 inner surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns1InnerOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Insulation #1 Inner Surface"
                        .SetHeaderText("T Outlet Insulation #1 Inside")
                        .VRText = "T Outlet Inner Ins#1="
                        .Description = "Temperature of insulation #1 inner surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns2InnerInletPipe
                        .OutputCtrlName = "Temperature Inlet at Insulation #2 Inner Surface"
                        .SetHeaderText("T Inlet Insulation #2 Inside")
                        .VRText = "T Inlet Inner Ins#2="
                        .Description = "Temperature of insulation #2 inner surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns2InnerOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Insulation #2 Inner Surface"
                        .SetHeaderText("T Outlet Insulation #2 Inside")
                        .VRText = "T Outlet Inner Ins#2="
                        .Description = "Temperature of insulation #2 inner surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns3InnerInletPipe
                        .OutputCtrlName = "Temperature Inlet at Insulation #3 Inner Surface"
                        .SetHeaderText("T Inlet Insulation #3 Inside")
                        .VRText = "T Inlet Inner Ins#3="
                        .Description = "Temperature of insulation #3 inner surface at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTIns3InnerOutletPipe
                        .OutputCtrlName = "Temperature Outlet at Insulation #3 Inner Surface"
                        .SetHeaderText("T Outlet Insulation #3 Inside")
                        .VRText = "T Outlet Inner Ins#3="
                        .Description = "Temperature of insulation #3 inner surface at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                    Case cHtSumTStagnationFluidInletPipe
                        .OutputCtrlName = "Temperature Stagnation Fluid Inlet"
                        .SetHeaderText("To Fluid Inlet")
                        .VRText = "To In="
                        .Description = "Stagnation (total) temperature of fluid at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        ' The two stagnation fluid temperatures are always hidden. They share
                        ' their VRText with the fluid inlet and outlet temperatures above.
                        .DisplayStatus = CompDisplayType.cDisplayHidden ' Optional added from HT
                    Case cHtSumTStagnationFluidOutletPipe
                        .OutputCtrlName = "Temperature Stagnation Fluid Outlet"
                        .SetHeaderText("To Fluid Outlet")
                        .VRText = "To Out="
                        .Description = "Stagnation (total) temperature of fluid at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utTemperature
                        .OutputGroup = OutputGroup.cOutputTemp
                        .DisplayStatus = CompDisplayType.cDisplayHidden ' Optional added from HT

                    ' Insulation conductivities are grouped under cOutputHeatFlow, while the
                    ' temperatures are under cOutputTemp.
                    Case cHtSumKIns1InletPipe
                        .OutputCtrlName = "Conductivity Inlet of Insulation #1"
                        .SetHeaderText("K Inlet Insulation #1")
                        .VRText = "K Inlet Ins#1="
                        .Description = "Conductivity of insulation #1 at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                    Case cHtSumKIns2InletPipe
                        .OutputCtrlName = "Conductivity Inlet of Insulation #2"
                        .SetHeaderText("K Inlet Insulation #2")
                        .VRText = "K Inlet Ins#2="
                        .Description = "Conductivity of insulation #2 at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                    Case cHtSumKIns3InletPipe
                        .OutputCtrlName = "Conductivity Inlet of Insulation #3"
                        .SetHeaderText("K Inlet Insulation #3")
                        .VRText = "K Inlet Ins#3="
                        .Description = "Conductivity of insulation #3 at pipe inlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                    Case cHtSumKIns1OutletPipe
                        .OutputCtrlName = "Conductivity Outlet of Insulation #1"
                        .SetHeaderText("K Outlet Insulation #1")
                        .VRText = "K Outlet Ins#1="
                        .Description = "Conductivity of insulation #1 at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                    Case cHtSumKIns2OutletPipe
                        .OutputCtrlName = "Conductivity Outlet of Insulation #2"
                        .SetHeaderText("K Outlet Insulation #2")
                        .VRText = "K Outlet Ins#2="
                        .Description = "Conductivity of insulation #2 at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                    Case cHtSumKIns3OutletPipe
                        .OutputCtrlName = "Conductivity Outlet of Insulation #3"
                        .SetHeaderText("K Outlet Insulation #3")
                        .VRText = "K Outlet Ins#3="
                        .Description = "Conductivity of insulation #3 at pipe outlet"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utConductivity
                        .OutputGroup = OutputGroup.cOutputHeatFlow
                    ' Heat rate here is grouped under cOutputTemp. The pipe summary puts its heat
                    ' rate under cOutputHeatFlow.
                    Case cHtSumQPipe
                        .OutputCtrlName = "Heat Rate"
                        .SetHeaderText("Heat Rate")
                        .VRText = "q="
                        .Description = "Rate of heat flow into pipe"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlowRate
                        .OutputGroup = OutputGroup.cOutputTemp
                    ' Heat flux here is also grouped under cOutputTemp, while the pipe summary
                    ' groups it under cOutputHeatFlow.
                    Case cHtSumQPPipe
                        .OutputCtrlName = "Heat Flux"
                        .SetHeaderText("Heat Flux")
                        .VRText = "q'="
                        .Description = "Heat flux into pipe based on the pipe inner wall area"
                        .UsesUnits = True
                        .UnitType = UnitTypeEnum.utHeatFlux
                        .OutputGroup = OutputGroup.cOutputTemp

                    ' An unnamed heat transfer index becomes a hidden, unsortable, text-only
                    ' placeholder.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description

            End With
        Next I

        ' Slurry Output parameters.
        ' Set up the Slurry Output Parameters
        ReDim ComponentData.SlurryOutputParams(52)
        ' 52 slurry slots labelled mostly by OpSlurry constants, with one literal label. Defaults
        ' are sortable, with units and archived Always; default positions are set inside the
        ' Cases.
        For I = 1 To 52
            ' Slurry slots get a new object each, with ID equal to the index. The transient slurry
            ' loop reads them by that index.
            ComponentData.SlurryOutputParams(I) = New OutputParameter
            With ComponentData.SlurryOutputParams(I)
                .ID = I  ' Set the ID  field of this object to its location in the array.
                .ObjType = ObjectType.cSlurry
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = True
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = ""
                ' Slurry entries start archived Always. Only the name is set to Never and
                ' delivered solids to XTS.
                .ArchiveTransient = archivelevelEnum.archivelevelAlways
                Select Case I
                    ' The slurry pipe name takes default column 1. It is never archived and stays
                    ' sortable, because its Case does not reset CanBeSorted.
                    Case OpSlurryIDPipe
                        .OutputCtrlName = "Pipe Name"
                        .SetHeaderText("Name")
                        .VRText = ""
                        .Description = "User assigned name for pipe"
                        .UsesUnits = False
                        .UnitType = -1
                        .InputType = True
                        .TextOnlyOutput = True
                        .AppDefault = 1
                        .ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' The volumetric concentration is a percentage in utEfficiency and takes
                    ' default column 2. Example: 0.2 m³ of solids in 1 m³ of slurry gives 20%.
                    Case OpSlurryConcentrationVolumetric
                        .OutputCtrlName = "Concentration Volumetric"
                        .SetHeaderText("Cv")
                        .VRText = "Cv="
                        .Description = "Volumetric concentration of slurry in the pipe"
                        .UnitType = UnitTypeEnum.utEfficiency
                        .AppDefault = 2
                    ' Mass concentration, a percentage in utEfficiency, with no default position.
                    Case OpSlurryConcentrationMass
                        .OutputCtrlName = "Concentration Mass"
                        .SetHeaderText("Cm")
                        .VRText = "Cm="
                        .Description = "Mass concentration of slurry in the pipe"
                        .UnitType = UnitTypeEnum.utEfficiency
                    ' The slurry, solid and clear-fluid densities all use utDensity. Example
                    ' mixture: 20% solids at 2650 kg/m³ in water at 1000 kg/m³ gives 0.2 × 2650 +
                    ' 0.8 × 1000 = 1330 kg/m³.
                    Case OpSlurryDensitySlurry
                        .OutputCtrlName = "Density Slurry"
                        .SetHeaderText("Density Slurry")
                        .VRText = "Rho Slry="
                        .Description = "Density of slurry mixture in the pipe"
                        .UnitType = UnitTypeEnum.utDensity
                    ' Solids density, utDensity, archived Always.
                    Case OpSlurryDensitySolid
                        .OutputCtrlName = "Density Solid"
                        .SetHeaderText("Density Solid")
                        .VRText = "Rho Sld="
                        .Description = "Density of solids in the pipe"
                        .UnitType = UnitTypeEnum.utDensity
                    ' Clear-fluid density, utDensity, archived Always.
                    Case OpSlurryDensityFluid
                        .OutputCtrlName = "Density Clear Fluid"
                        .SetHeaderText("Density Fluid")
                        .VRText = "Rho Fld="
                        .Description = "Density of clear fluid in the pipe"
                        .UnitType = UnitTypeEnum.utDensity
                    ' Iw, Im and Jm are head gradients in utHeadGradient. Iw gets no default
                    ' position.
                    Case OpSlurryIw
                        .OutputCtrlName = "Iw"
                        .SetHeaderText("Iw")
                        .VRText = "Iw="
                        .Description = "Head loss of clear water only per length of pipe - does not include the added head " & _
                                       "gradient due to slurry"
                        .UnitType = UnitTypeEnum.utHeadGradient
                    ' Im takes default column 2 and uses utHeadGradient.
                    Case OpSlurryIm
                        .OutputCtrlName = "Im"
                        .SetHeaderText("Im")
                        .VRText = "Im="
                        .Description = "Head loss of slurry mixture per length of pipe. Based on clear water. This includes " & _
                                       "frictional losses only"
                        .UnitType = UnitTypeEnum.utHeadGradient
                        .AppDefault = 2
                    ' Jm takes default column 3 and uses utHeadGradient.
                    Case OpSlurryJm
                        .OutputCtrlName = "Jm"
                        .SetHeaderText("Jm")
                        .VRText = "Jm="
                        .Description = "Head loss of slurry mixture per length of pipe. Based on slurry mixture density. " & _
                                       "This includes frictional losses only"
                        .UnitType = UnitTypeEnum.utHeadGradient
                        .AppDefault = 3
                    ' The slurry and clear-fluid viscosities use utViscosity and get no default
                    ' position.
                    Case OpSlurryViscositySlurry
                        .OutputCtrlName = "Viscosity Slurry"
                        .SetHeaderText("Viscosity Slurry")
                        .VRText = "Visc. Slry="
                        .Description = "Effective viscosity of slurry mixture in the pipe"
                        .UnitType = UnitTypeEnum.utViscosity
                    ' Clear-fluid viscosity, utViscosity, archived Always.
                    Case OpSlurryViscosityFluid
                        .OutputCtrlName = "Viscosity Clear Fluid"
                        .SetHeaderText("Viscosity Fluid")
                        .VRText = "Visc. Fld="
                        .Description = "Viscosity of clear fluid in the pipe"
                        .UnitType = UnitTypeEnum.utViscosity
                    ' V50 is a velocity in utVelocity with no default position.
                    Case OpSlurryV50
                        .OutputCtrlName = "V50"
                        .SetHeaderText("V50")
                        .VRText = "V50="
                        .Description = "Value of mean velocity at which 50% of solids are suspended by fluid"
                        .UnitType = UnitTypeEnum.utVelocity
                    ' Terminal velocity of the solids, utVelocity, archived Always.
                    Case OpSlurryVt
                        .OutputCtrlName = "Terminal Velocity"
                        .SetHeaderText("Vt")
                        .VRText = "Vt="
                        .Description = "Terminal velocity of the solids (Vt)"
                        .UnitType = UnitTypeEnum.utVelocity
                    ' The maximum settling velocity takes default column 5. The plain settling
                    ' velocity further down gets none.
                    Case OpSlurryVs
                        .OutputCtrlName = "Velocity Settling Maximum (Vsm)"
                        .SetHeaderText("Settling Velocity Maximum")
                        .VRText = "Vsm="
                        .Description = "Settling or deposition velocity (Vsm), the maximum of Vs"
                        .UnitType = UnitTypeEnum.utVelocity
                        .AppDefault = 5
                    ' M is a unitless coefficient, archived Always.
                    Case OpSlurryM
                        .OutputCtrlName = "M"
                        .SetHeaderText("M")
                        .VRText = "M="
                        .Description = "Coefficient relating relative excess pressure gradient (im-if)/(Sm-Sf) to " & _
                                       "mean velocity and V50"
                        .UsesUnits = False
                        .UnitType = -1
                    ' The particle diameters d50 and d85 use utDiameter, like the pipe diameter in
                    ' slot 18.
                    Case OpSlurryd50
                        .OutputCtrlName = "d50"
                        .SetHeaderText("d50")
                        .VRText = "d50="
                        .Description = "Mass-median particle diameter"
                        .UnitType = UnitTypeEnum.utDiameter
                    ' d85, utDiameter, no default position.
                    Case OpSlurryd85
                        .OutputCtrlName = "d85"
                        .SetHeaderText("d85")
                        .VRText = "d85="
                        .Description = "Diameter for which 85% (by mass) of the particles are finer"
                        .UnitType = UnitTypeEnum.utDiameter
                    ' The pipe diameter slot is labelled by the literal 18. Select Case takes the
                    ' first matching label, so an OpSlurry constant that also equalled 18 would
                    ' only run if its Case stood above this one.
                    Case 18
                        .OutputCtrlName = "Pipe Diameter"
                        .SetHeaderText("Pipe Diameter")
                        .VRText = "ID="
                        .Description = "Inside diameter of the pipe"
                        .UnitType = UnitTypeEnum.utDiameter
                    Case OpSlurryDPFluid
                        .OutputCtrlName = "Head Loss - Clear Fluid"
                        .SetHeaderText("dH Fluid")
                        .VRText = "dH Fld="
                        ' Per the description, head loss is the gradient times the pipe length:
                        ' 0.03 m/m over 200 m gives 6 m.
                        .Description = "Total head loss based on clear fluid density (Im * Length)"
                        .UnitType = UnitTypeEnum.utHead
                    Case OpSlurryDPSlurry
                        .OutputCtrlName = "Head Loss - Slurry"
                        .SetHeaderText("dH Slurry")
                        .VRText = "dH Slry="
                        ' Same product with the slurry-based gradient: Jm of 0.04 m/m over 200 m
                        ' gives 8 m.
                        .Description = "Total head loss based on slurry mixture density (Jm * Length)"
                        .UnitType = UnitTypeEnum.utHead
                        .AppDefault = 7
                    ' Total slurry pressure drop takes default column 8 and uses utPressureDrop.
                    Case OpSlurryDPTot
                        .OutputCtrlName = "Pressure Drop Total"
                        .SetHeaderText("dP")
                        .VRText = "dP Slry="
                        .Description = "Total pressure loss based on slurry mixture density"
                        .UnitType = UnitTypeEnum.utPressureDrop
                        .AppDefault = 8
                    ' Mean slurry velocity takes default column 4.
                    Case OpSlurryVelocity
                        .OutputCtrlName = "Velocity"
                        .SetHeaderText("Velocity")
                        .VRText = "V="
                        .Description = "Mean velocity of slurry based on entire pipe diameter"
                        .UnitType = UnitTypeEnum.utVelocity
                        .AppDefault = 4
                    ' Mass flow takes default column 9. The solid and liquid parts below get no
                    ' position.
                    Case OpSlurryMFRate
                        .OutputCtrlName = "Mass Flow Rate"
                        .SetHeaderText("Mass Flow Rate")
                        .VRText = "m'="
                        .Description = "Mass Flow Rate"
                        .UnitType = UnitTypeEnum.utMassFlow
                        .AppDefault = 9
                    ' Example: 30 kg/s of solids and 70 kg/s of liquid make up a slurry mass flow
                    ' of 100 kg/s.
                    Case OpSlurryMFRateSolid
                        .OutputCtrlName = "Mass Flow Rate Solids"
                        .SetHeaderText("Mass Flow Solids")
                        .VRText = "m' Sld="
                        .Description = "Mass flow rate of solids in slurry"
                        .UnitType = UnitTypeEnum.utMassFlow
                    ' Liquid part of the slurry mass flow, utMassFlow.
                    Case OpSlurryMFRateLiquid
                        .OutputCtrlName = "Mass Flow Rate Liquid"
                        .SetHeaderText("Mass Flow Liquid")
                        .VRText = "m' Liq.="
                        .Description = "Mass flow rate of liquid in slurry"
                        .UnitType = UnitTypeEnum.utMassFlow
                    ' Slurry volume flow takes default column 10.
                    Case OpSlurryVFRateSlurry
                        .OutputCtrlName = "Volumetric Flow Rate Slurry"
                        .SetHeaderText("Vol Flow Slurry")
                        .VRText = "Q Slry="
                        .Description = "Volumetric flow rate of slurry mixture"
                        .UnitType = UnitTypeEnum.utFlow
                        .AppDefault = 10
                    ' Solid part of the slurry volume flow, utFlow, no default position.
                    Case OpSlurryVFRateSolid
                        .OutputCtrlName = "Volumetric Flow Rate Solids"
                        .SetHeaderText("Vol Flow Solids")
                        .VRText = "Q Sld="
                        .Description = "Volumetric flow rate of solids in slurry"
                        .UnitType = UnitTypeEnum.utFlow
                    ' Liquid part of the slurry volume flow, utFlow, no default position.
                    Case OpSlurryVFRateLiquid
                        .OutputCtrlName = "Volumetric Flow Rate Liquid"
                        .SetHeaderText("Vol Flow Liquid")
                        .VRText = "Q Liq.="
                        .Description = "Volumetric flow rate of liquid in slurry"
                        .UnitType = UnitTypeEnum.utFlow
                    ' The effective Hazen-Williams factor for slurry is unitless and archived
                    ' Always.
                    Case OpSlurryChw
                        .OutputCtrlName = "Chw"
                        .SetHeaderText("Chw")
                        .VRText = "Chw="
                        .Description = "Effective Hazen Williams factor"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Pipe angle uses utAngle and is measured in the positive flow direction, as
                    ' its description states.
                    Case OpSlurryPipeAngle
                        .OutputCtrlName = "Pipe Angle"
                        .SetHeaderText("Pipe Angle")
                        .VRText = "Angle="
                        .Description = "Angle of the pipe in the positive flow direction"
                        .UnitType = UnitTypeEnum.utAngle
                    ' The slurry Reynolds number is unitless and is based on the effective slurry
                    ' viscosity.
                    Case OpSlurryRe
                        .OutputCtrlName = "Reynolds Number"
                        .SetHeaderText("Re")
                        .VRText = "Re Slry="
                        .Description = "Reynolds number of slurry based on effective slurry viscosity"
                        .UsesUnits = False
                        .UnitType = -1
                    Case OpSlurryDeliveredSolids
                        .OutputCtrlName = "Delivered Solids"
                        .SetHeaderText("Delivered Solids")
                        .VRText = "Dlvd Sld="
                        .Description = "Delivered Solids"
                        .UnitType = UnitTypeEnum.utMassFlowAcc
                        ' Delivered solids archive at the XTS level and are hidden when XTSEnabled
                        ' is False.
                        If Not XTSEnabled Then .DisplayStatus = CompDisplayType.cDisplayHidden
                        .ArchiveTransient = archivelevelEnum.archivelevelXTS
                    ' The slurry and clear-fluid friction factors are unitless and archived
                    ' Always.
                    Case OpSlurryFSlurry
                        .OutputCtrlName = "Friction Factor Slurry"
                        .SetHeaderText("Friction Factor Slurry")
                        .VRText = "f Slry="
                        .Description = "Effective friction factor of slurry"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Clear-fluid friction factor, unitless.
                    Case OpSlurryFFluid
                        .OutputCtrlName = "Friction Factor Clear Fluid"
                        .SetHeaderText("Friction Factor Fluid")
                        .VRText = "f Fld="
                        .Description = "Effective friction factor of fluid part of slurry"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Example: Im 0.05, Iw 0.03, Sm 1.3 and Sw 1.0 give (0.05 - 0.03) / (1.3 -
                    ' 1.0) = 0.067.
                    Case OpSlurryIm_MinusIw_Sm_MinusSw
                        .OutputCtrlName = "Im - Iw / Sm - Sw"
                        .SetHeaderText("(Im - Iw) / (Sm - Sw)")
                        .VRText = "(Im-Iw)/(Sm-Sw)="
                        .Description = "Relative excess pressure gradient"
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 11
                    ' Example: Im 0.05 and Iw 0.03 give 0.02. The entry is unitless and has no
                    ' default position.
                    Case OpSlurryIm_MinusIw_
                        .OutputCtrlName = "Im - Iw"
                        .SetHeaderText("Im - Iw")
                        .VRText = "(Im-Iw)="
                        .Description = "Solids effect pressure gradient"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Example: a mean velocity of 3 m/s against a maximum settling velocity of 2
                    ' m/s gives 1.5.
                    Case OpSlurryVmOverVs
                        .OutputCtrlName = "Velocity Ratio (Vm/Vsm)"
                        .SetHeaderText("Vm/Vsm")
                        .VRText = "Vm/Vsm="
                        .Description = "Ratio of mean velocity to maximum settling velocity"
                        .UsesUnits = False
                        .UnitType = -1
                        .AppDefault = 6
                    ' Specific energy consumption uses utPumpEnergyConsumption, the only entry in
                    ' this sub with that unit type.
                    Case OpSlurrySEC
                        .OutputCtrlName = "Specific Energy Consumption (SEC)"
                        .SetHeaderText("SEC")
                        .VRText = "SEC="
                        .Description = "Specific Energy Consumption required by a pump"
                        .UnitType = UnitTypeEnum.utPumpEnergyConsumption
                    ' The four minimum-Im entries give velocity, Im, volume flow and mass flow at
                    ' the point of minimum Im, for horizontal orientation.
                    Case OpSlurryVMinIm
                        .OutputCtrlName = "Velocity at Minimum Im"
                        .SetHeaderText("V at Min Im")
                        .VRText = "V at Min Im="
                        .Description = "Mean velocity of slurry based on entire pipe diameter at minimum Im and horizontal " & _
                                       "orientation"
                        .UnitType = UnitTypeEnum.utVelocity
                    ' Minimum Im, utHeadGradient, archived Always.
                    Case OpSlurryImMin
                        .OutputCtrlName = "Im Minimum"
                        .SetHeaderText("Im Min")
                        .VRText = "Im Min="
                        .Description = "Minimum value of head loss of slurry mixture per length of pipe. Based on clear " & _
                                       "water for horizontal orientation"
                        .UnitType = UnitTypeEnum.utHeadGradient
                    ' Volume flow at minimum Im, utFlow.
                    Case OpSlurryVFRateMinIm
                        .OutputCtrlName = "Volumetric Flow at Minimum Im"
                        .SetHeaderText("Vol Flow at Min Im")
                        .VRText = "Q at Min Im="
                        .Description = "Volumetric flow rate of slurry at minimum Im and horizontal orientation"
                        .UnitType = UnitTypeEnum.utFlow
                    ' Mass flow at minimum Im, utMassFlow.
                    Case OpSlurryMFlowMinIm
                        .OutputCtrlName = "Mass Flow at Minimum Im"
                        .SetHeaderText("Mass Flow at Min Im")
                        .VRText = "m' at Min Im="
                        .Description = "Mass flow rate of slurry at minimum Im and horizontal orientation"
                        .UnitType = UnitTypeEnum.utMassFlow
                    ' The four standard entries give velocity, Jm, volume flow and mass flow where
                    ' Jm equals If, for horizontal orientation.
                    Case OpSlurryVoStd
                        .OutputCtrlName = "Velocity Standard (at Jm equals If)"
                        .SetHeaderText("V Standard")
                        .VRText = "V Std="
                        .Description = "Mean velocity of slurry based on entire pipe diameter when Jm = If with horizontal " & _
                                       "orientation"
                        .UnitType = UnitTypeEnum.utVelocity
                    ' Jm at the standard point, utHeadGradient.
                    Case OpSlurryJoStd
                        .OutputCtrlName = "Jm Standard (at Jm equals If)"
                        .SetHeaderText("Jm Standard")
                        .VRText = "Jm Std="
                        .Description = "Value of head loss of slurry mixture per length of pipe which equals If with " & _
                                       "horizontal orientation"
                        .UnitType = UnitTypeEnum.utHeadGradient
                    ' Volume flow at the standard point, utFlow.
                    Case OpSlurryVFRateStd
                        .OutputCtrlName = "Volumetric Flow Standard (at Jm equals If)"
                        .SetHeaderText("Vol Flow Standard")
                        .VRText = "Q Std="
                        .Description = "Volumetric flow rate of slurry when Jm = If with horizontal orientation"
                        .UnitType = UnitTypeEnum.utFlow
                    ' Mass flow at the standard point, utMassFlow.
                    Case OpSlurryMFlowStd
                        .OutputCtrlName = "Mass Flow Standard (at Jm equals If)"
                        .SetHeaderText("Mass Flow Standard")
                        .VRText = "m' Std="
                        .Description = "Mass flow rate of slurry when Jm = If with horizontal orientation"
                        .UnitType = UnitTypeEnum.utMassFlow
                    ' The plain settling velocity uses utVelocity and has no default position.
                    Case OpSlurryVsSettling
                        .OutputCtrlName = "Velocity Settling (Vs)"
                        .SetHeaderText("Settling Velocity")
                        .VRText = "Vs="
                        .Description = "Settling or deposition velocity (Vs)"
                        .UnitType = UnitTypeEnum.utVelocity
                    ' Example: a mean velocity of 3 m/s against a settling velocity of 2.5 m/s
                    ' gives 1.2. The entry is unitless.
                    Case OpSlurryVmOverVsSettling
                        .OutputCtrlName = "Velocity Ratio (Vm/Vs)"
                        .SetHeaderText("Vm/Vs")
                        .VRText = "Vm/Vs="
                        .Description = "Ratio of mean velocity to settling velocity (Vs)"
                        .UsesUnits = False
                        .UnitType = -1
                    ' Reached by every slurry index that no label names; such a slot is hidden,
                    ' keeps the Always archive level, and is copied hidden into the transient
                    ' array.
                    Case Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                End Select

                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description

            End With
        Next I
        ' The slurry transient array is built from SlurryOutputParams at the same index, so it
        ' follows that loop and keeps the same size of 52. In the slurry summary every entry is
        ' archived Always except the name (Never) and delivered solids (XTS), so nearly every slot
        ' takes the first branch.
        ReDim ComponentData.SlurryTransOutputParams(52)
        For I = 1 To 52
            ' Slurry transient slots are new objects built from the summary slot at the same
            ' index.
            ComponentData.SlurryTransOutputParams(I) = New OutputParameter
            With ComponentData.SlurryTransOutputParams(I)
                .ID = I
                .DisplayStatus = CompDisplayType.cDisplayDefault
                .AppDefault = 0
                .CanBeSorted = False
                .InputType = False
                .TextOnlyOutput = False
                .UsesUnits = True
                .VRText = "N/A"
                .Description = ""
                .AppDefault = 0
                .ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Example: OpSlurryDeliveredSolids, archived at XTS, is copied and stays hidden
                ' when XTSEnabled is False. OpSlurryIDPipe, never archived, goes to the name
                ' branch below.
                If ComponentData.SlurryOutputParams(I).ArchiveTransient <> archivelevelEnum.archivelevelNever Then
                    ' We are going to be archiving something; make sure units are set correctly and xx
                    .OutputCtrlName = ComponentData.SlurryOutputParams(I).OutputCtrlName
                    .SetHeaderText(ComponentData.SlurryOutputParams(I).HeaderNoUnits)
                    .VRText = ComponentData.SlurryOutputParams(I).VRText
                    .Description = ComponentData.SlurryOutputParams(I).Description
                    .UsesUnits = ComponentData.SlurryOutputParams(I).UsesUnits
                    .UnitType = ComponentData.SlurryOutputParams(I).UnitType
                    .CanBeSorted = ComponentData.SlurryOutputParams(I).CanBeSorted
                    .OutputGroup = ComponentData.SlurryOutputParams(I).OutputGroup
                    .InputType = ComponentData.SlurryOutputParams(I).InputType
                    .TextOnlyOutput = ComponentData.SlurryOutputParams(I).TextOnlyOutput
                    .AppDefault = ComponentData.SlurryOutputParams(I).AppDefault
                    ' A hidden source, such as an unnamed slurry index, makes a hidden copy here,
                    ' because those placeholders keep the Always archive level.
                    If ComponentData.SlurryOutputParams(I).DisplayStatus = CompDisplayType.cDisplayHidden Then .DisplayStatus = CompDisplayType.cDisplayHidden
                    .ArchiveTransient = ComponentData.SlurryOutputParams(I).ArchiveTransient
                Else
                    ' Check ID field  to see if we need to output anything due to a configuration name change
                    If ComponentData.SlurryOutputParams(I).ID = OpSlurryIDPipe Then
                        ' Name
                        .OutputCtrlName = ComponentData.SlurryOutputParams(I).OutputCtrlName
                        ' The slurry pipe name keeps its default position 1 in the transient
                        ' array.
                        .SetHeaderText(ComponentData.SlurryOutputParams(I).HeaderNoUnits)
                        .VRText = ComponentData.SlurryOutputParams(I).VRText
                        .Description = ComponentData.SlurryOutputParams(I).Description
                        .UsesUnits = ComponentData.SlurryOutputParams(I).UsesUnits
                        .UnitType = ComponentData.SlurryOutputParams(I).UnitType
                        .CanBeSorted = ComponentData.SlurryOutputParams(I).CanBeSorted
                        .OutputGroup = ComponentData.SlurryOutputParams(I).OutputGroup
                        .InputType = ComponentData.SlurryOutputParams(I).InputType
                        .TextOnlyOutput = ComponentData.SlurryOutputParams(I).TextOnlyOutput
                        .AppDefault = ComponentData.SlurryOutputParams(I).AppDefault
                    Else
                        .DisplayStatus = CompDisplayType.cDisplayHidden
                        .OutputCtrlName = "Undefined"
                        .SetHeaderText("Undefined")
                        .VRText = "Undefined="
                        .Description = "Undefined"
                        .UsesUnits = False
                        .UnitType = -1
                        .CanBeSorted = False
                        .InputType = True
                        .TextOnlyOutput = True
                    End If
                End If
                ' We longer have English numbers assigned to the database. Just set both translated fields to the facility's units
                .OutputCtrlNameENGLISH = .OutputCtrlName
                .HeaderTextENGLISH = .HeaderNoUnits
                .VRTextENGLISH = .VRText
                .DescriptionTextENGLISH = .Description
            End With
        Next I

        ' Remove any spaces by moving all the AppDefaults 1 spaces ahead from 15 on
        RemoveAppDefaultGaps(ComponentData.SlurryTransOutputParams.Length - 1, ComponentData.SlurryTransOutputParams)

        ' Skipped when LanguageObj is Nothing, in which case the catalog is left exactly as built
        ' here. Placed after the last array, so it runs only once every array above has been
        ' rebuilt.
        If Not (LanguageObj Is Nothing) Then LanguageObj.UpdateLanguage(True, False)

    End Sub

#End Region

End Module
