' Builds one tab-separated text row of a pump's input parameters for a grid that can be copied
' out. Each call handles one parameter code, ParamNum, and appends that parameter's cells to the
' caller's StringBuilder, with each cell prefixed by vbTab. Many cases append empty tab cells when
' a value does not apply, so later columns stay aligned across pumps of different kinds. What gets
' written depends on the pump's state at call time: PumpType, PumpCategory, CurrentConfig, the
' slurry, transient and heat-transfer modes, and whether unit strings exist. The method only reads
' that state; its only output is the text appended to ClipSB.
#Region "Imports"

Imports System.Text

#End Region

Partial Class Pump
#Region "Grid Methods"


    ''' <summary>
    ''' Appends the cells for parameter ParamNum to ClipSB and returns nothing. ParentObj is read
    ''' only in case 127, for its elevation units. The values in every branch come from fields and
    ''' helpers of this Pump.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As JunctionCommon, ByRef ParamNum As Integer, ByRef ClipSB As StringBuilder)
        ' When EXE_Mode is set, On Error Resume Next lets a failing lookup skip just that
        ' statement, and the rest of the cells are still appended. In other modes, errors go back
        ' to the caller.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        ' tStr builds the constraint list in case 117. i counts constraints, and j walks the five
        ' coefficient slots in cases 119–121.
        Dim tStr As String
        Dim i, j As Integer

        ' Codes with an empty case, and codes not listed at all, append nothing. The caller's row
        ' then has no cells for those codes.
        Select Case ParamNum
' ********************************* JUNCTION *****************************
            Case 102   'Pump Mode (Style)
                ' PumpType selects how the pump is specified. Other cases test the value 0 as the
                ' curve-based mode, and case 105 treats the value 5 separately. A value outside
                ' 0–5 writes no cell.
                Select Case PumpType
                    Case 0
                        ClipSB.Append(vbTab & "Pump Curve")
                    Case 1
                        ClipSB.Append(vbTab & "Vol. Flow")
                    Case 2
                        ClipSB.Append(vbTab & "Mass Flow")
                    Case 3
                        ClipSB.Append(vbTab & "Fixed Head Rise")
                    Case 4
                        ClipSB.Append(vbTab & "Fixed Pressure Rise")
                    Case 5
                        ClipSB.Append(vbTab & "Fixed Compresion Ratio")
                End Select

            Case 103   'Pump Configuration
                ' A configuration name is written only for the curve mode when a configuration is
                ' selected. CurrentConfig 0 means none is selected, which shows as "Undefined".
                ' Every other pump mode shows "N/A".
                If PumpType = 0 And CurrentConfig > 0 Then
                    ClipSB.Append(vbTab & mvarPumpConfig(CurrentConfig).ConfigName)
                ElseIf PumpType = 0 Then
                    ClipSB.Append(vbTab & "Undefined")
                Else
                    ClipSB.Append(vbTab & "N/A")
                End If

            Case 104

            Case 105   'Design Flow/Head
                ' With units present, this writes a value cell and a unit cell, plus a slurry
                ' flow-basis cell in settling slurry mode. The unit family comes from PumpType, so
                ' the same field is labelled as whichever quantity the mode uses.
                If UnitsExist(DesignFlowHeadUnits) Then

                    ClipSB.Append(vbTab & ToSTR(DesignFlowHead))

                    ClipSB.Append(vbTab & GetCustomDisplayUnit(GetPumpTypeFlowUnitFamily(PumpType), DesignFlowHeadUnits.Trim))

                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipSB.Append(vbTab & SlurryFlowText(SlurryFlowType))
                    End If
                Else
                    ' Without units, PumpType 5 still writes the value followed by a blank unit
                    ' cell. Other modes write two blanks, plus a third blank in settling slurry
                    ' mode to fill the missing flow-basis column.
                    If PumpType = 5 Then
                        ClipSB.Append(vbTab & ToSTR(DesignFlowHead))
                        ClipSB.Append(vbTab)
                    Else
                        ClipSB.Append(vbTab & vbTab)
                        If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                            ClipSB.Append(vbTab)
                        End If
                    End If
                End If

            Case 106   'Design Pump Speed
                ' Speed is stored as a fraction and shown as a percent. For example, Speed 0.9
                ' becomes 90 before ToSTR formats it. The value is shown only for the curve mode
                ' with ControlType 0; otherwise the cell is blank.
                If PumpType = 0 And ControlType = 0 Then
                    ClipSB.Append(vbTab & ToSTR(Speed * 100.0!))  '%
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 107   'In Control If Exceeded
                ' The exceeded-control setting applies only to pumps that control discharge or
                ' suction pressure. A ControlIfExceeded value outside 0–2 writes no cell.
                If IsControlDischargePressurePump Or IsControlSuctionPressurePump Then
                    Select Case ControlIfExceeded
                        Case 0
                            ClipSB.Append(vbTab & "No")
                        Case 1
                            ClipSB.Append(vbTab & "Above")
                        Case 2
                            ClipSB.Append(vbTab & "Below")
                    End Select
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 108   'Adjust Q/H for Viscosity
                If ViscosityCorrection Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")

                End If

            Case 109   'Adjust Q/H for Specific Gravity
            'in column 17 now

            Case 110   'Adjust Q/H for Density/Temperature
                ' Writes ThermalPercentage as a value cell and a unit cell. Case 124 reads the
                ' same field again with a different display rule.
                ClipSB.Append(vbTab & ToSTR(ThermalPercentage))
                ClipSB.Append(vbTab & GetCustomDisplayUnit(22, ThermalPercentageUnits))

            Case 111   'Seal Drag
                ' CurrentSealDrag indexes parallel arrays of seal drag values and their units. An
                ' index of 0 or missing units both give two blank cells. The value is appended as
                ' is rather than passed through ToSTR.
                If CurrentSealDrag > 0 Then
                    If UnitsExist(SealDragUnits(CurrentSealDrag)) Then
                        ClipSB.Append(vbTab & SealDrag(CurrentSealDrag))
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(9, SealDragUnits(CurrentSealDrag).Trim))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 112   'Shaft Size
                ' Shaft size takes two cells, a value and a unit, or two blanks when no unit is
                ' stored.
                If UnitsExist(ShaftSizeUnits) Then
                    ClipSB.Append(vbTab & ToSTR(ShaftSize))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(10, ShaftSizeUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 113   'Max./Min. Impeller Diameter
                ' Max and min diameters share one unit cell, so this case writes three cells: max,
                ' min, unit. The blank branch writes the same three-cell width.
                If UnitsExist(MaxMinImpellerDiaUnits) Then
                    ClipSB.Append(vbTab & ToSTR(MaxImpellerDia))
                    ClipSB.Append(vbTab & ToSTR(MinImpellerDia))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(10, MaxMinImpellerDiaUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab)
                End If

            Case 114   'Reference Density for Head Calcs
                ' Every listed branch fills two cells. The first two append a label followed by an
                ' empty cell. The user-specified branch appends the value and its unit. A
                ' RefDensityType outside these three writes nothing.
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        ClipSB.Append(vbTab & "No Correction" & vbTab)
                    Case refdensityEnum.WaterAtSTP
                        ClipSB.Append(vbTab & "Water @STP" & vbTab)
                    Case refdensityEnum.UserSpecified
                        ClipSB.Append(vbTab & RefDensityUserValue.ToString & vbTab & GetCustomDisplayUnit(8, RefDensityUserUnits))
                End Select

            Case 115   'Optimization
                ' mvarOptimizeFlag 5, 3 and 2 map to labels. Any other value, including 0, shows
                ' "None". Case 116 also uses flag 5 to decide whether the pump list name applies.
                If mvarOptimizeFlag = 5 Then
                    ClipSB.Append(vbTab & "Sized")
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipSB.Append(vbTab & "Cost in Sizing")
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipSB.Append(vbTab & "Cost Report Only")
                Else
                    ClipSB.Append(vbTab & "None")
                End If

            Case 116   'Pump List Name
                If mvarOptimizeFlag = 5 Then
                    ClipSB.Append(vbTab & PumpListName)
                Else
                    ClipSB.Append(vbTab & "N/A")
                End If

            Case 117   'Number of Constraints
                ' Constraint names are kept 1-based from 1 to mvarNumConstraints and joined into a
                ' single cell. For example, two constraints named A and B give "A, B". A count of
                ' 0 shows "None".
                If mvarNumConstraints = 0 Then
                    ClipSB.Append(vbTab & "None")
                Else
                    tStr = ""
                    For i = 1 To mvarNumConstraints
                        If i > 1 Then tStr = tStr & ", "
                        tStr = tStr & mvarConstraintName(i)
                    Next i
                    ClipSB.Append(vbTab & tStr)
                End If

            Case 118   'Desired Operating Point (@ reference density)
                ' Describes the curve's operating point as two label-and-unit pairs, four cells in
                ' all. FlowType 0 or 1 picks volumetric or mass flow. PressureType 0, 1 or 8 picks
                ' head, pressure or compression ratio. An unmatched type drops its pair, which
                ' shortens the row.
                If PumpType = 0 Then
                    If FlowType = 0 Then
                        ClipSB.Append(vbTab & "Vol. Flow Rate")
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(4, FlowUnits.Trim))
                    ElseIf FlowType = 1 Then
                        ClipSB.Append(vbTab & "Mass Flow Rate")
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(5, FlowUnits.Trim))
                    End If
                    If PressureType = 0 Then
                        ClipSB.Append(vbTab & "Head Rise")
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(0, PressureUnits.Trim))
                    ElseIf PressureType = 1 Then
                        ClipSB.Append(vbTab & "Pressure Rise")
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(11, PressureUnits.Trim))
                    ElseIf PressureType = 8 Then
                        ClipSB.Append(vbTab & "Compression Ratio")
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(22, PressureUnits.Trim))
                    End If

                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab)
                End If


            Case 119   'Curve Coefficients
                ' Curve fit type 1 writes the polynomial constants for slots 0 to 4. Slots above
                ' NumCurveFitConsts are written as 0. For example, NumCurveFitConsts = 2 gives c0,
                ' c1, c2, 0, 0. Fit type 2 puts "XY-Data" in all five cells. Any other fit type
                ' writes nothing.
                If PumpType = 0 And CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        If .CurveFitType = 1 Then
                            For j = 0 To 4
                                If j <= .NumCurveFitConsts Then
                                    ClipSB.Append(vbTab & ToSTR(.CurveFitConstant(j)))
                                Else
                                    ClipSB.Append(vbTab & ToSTR(0))
                                End If
                            Next j
                        ElseIf .CurveFitType = 2 Then
                            For j = 0 To 4
                                ClipSB.Append(vbTab & "XY-Data")
                            Next j
                        End If
                    End With
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
                End If


            Case 120   'NPSH Coefficients
                ' Follows the same five-slot layout as the head-curve coefficients in case 119,
                ' but uses the NPSH fit type, count and constants of the current configuration.
                If PumpType = 0 And CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        If .NPSHCurveFitType = 1 Then
                            For j = 0 To 4
                                If j <= .NumNPSHCurveFitConsts Then
                                    ClipSB.Append(vbTab & ToSTR(.NPSHCurveFitConstant(j)))
                                Else
                                    ClipSB.Append(vbTab & ToSTR(0))
                                End If
                            Next j
                        ElseIf .NPSHCurveFitType = 2 Then
                            For j = 0 To 4
                                ClipSB.Append(vbTab & "XY-Data")
                            Next j
                        End If
                    End With
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
                End If


            Case 121   'Efficiency Coefficients
                ' Follows the same five-slot layout as case 119, for the efficiency curve fit of
                ' the current configuration.
                If PumpType = 0 And CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        If .EffCurveFitType = 1 Then
                            For j = 0 To 4
                                If j <= .NumEffCurveFitConsts Then
                                    ClipSB.Append(vbTab & ToSTR(.EffCurveFitConstant(j)))
                                Else
                                    ClipSB.Append(vbTab & ToSTR(0))
                                End If
                            Next j
                        ElseIf .EffCurveFitType = 2 Then
                            For j = 0 To 4
                                ClipSB.Append(vbTab & "XY-Data")
                            Next j
                        End If
                    End With
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab)
                End If
            Case 122   'NPSH Affinity Exponent
                ' The NPSH affinity exponent belongs to the selected configuration, so it is shown
                ' only for the curve mode with a configuration selected. Otherwise the cell is
                ' blank.
                If PumpType = 0 And CurrentConfig > 0 Then
                    ClipSB.Append(vbTab & ToSTR(mvarPumpConfig(CurrentConfig).NPSHAffinityExponent))
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 123   'Runout Flow
                ' Runout flow is stored per configuration. Its unit family follows the pump's
                ' FlowType, not the configuration. The case writes two cells, or two blanks when
                ' there is no configuration or no unit.
                If PumpType = 0 And CurrentConfig > 0 Then
                    If UnitsExist(mvarPumpConfig(CurrentConfig).RunoutFlowUnits) Then
                        ClipSB.Append(vbTab & ToSTR(mvarPumpConfig(CurrentConfig).RunoutFlow))
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), mvarPumpConfig(CurrentConfig).RunoutFlowUnits))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 124   'Power Calculation
                ' A positive ThermalPercentage is shown as the value. Zero or a negative value
                ' shows "Adiabatic".
                If ThermalPercentage > 0.0# Then
                    ClipSB.Append(vbTab & ToSTR(ThermalPercentage))
                Else
                    ClipSB.Append(vbTab & "Adiabatic")
                End If

            Case 125   'Integral Check Valve

            Case 126   'Include Valve in Head Calcs

            Case 127   'NPSH Reference Elevation
                ' The elevation units come from ParentObj, while the value is this pump's NPSH
                ' reference elevation. Both cells are blank when the parent has no elevation unit.
                If UnitsExist(ParentObj.ElevationUnits) Then
                    ClipSB.Append(vbTab & ToSTR(mvarNPSHRefElevation))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(0, ParentObj.ElevationUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If


            Case 128   'Nominal Efficiency
                ' Nominal efficiency and nominal NPSHr each write a value and a unit, or two
                ' blanks when their unit string is missing.
                If UnitsExist(NominalEfficiencyUnits) Then
                    ClipSB.Append(vbTab & ToSTR(NominalEfficiency))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(22, NominalEfficiencyUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 129   'Nominal NPSHr
                If UnitsExist(NominalNPSHUnits) Then
                    ClipSB.Append(vbTab & ToSTR(NominalNPSH))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(0, NominalNPSHUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If

            Case 130   'NPSHr Area Ratio Used

            Case 131   'Minimum Pressure at NPSHr Calcs

            Case 132   'Maximum Negative Head

            Case 133   'Thermodynamic Calcs Active

            Case 134   'Adiabatic Efficiency

            Case 135   'Suction Specific Speed

            Case 136   'Specific Speed

            Case 137   'Affinity Rule Exponent

            Case 138

            Case 139

            Case 140   'Number of Pumps
                ' Select Case takes the first match, so NumPumps of -1, 0 or 1 all show "1". The
                ' Is > 0 branch is reached only for values above 1, which show the parallel count.
                ' Values below -1 show the series count. For example, NumPumps 3 shows
                ' NumberParallelPumps followed by " Parallel".
                Select Case NumPumps
                    Case -1 To 1
                        ClipSB.Append(vbTab & "1")
                    Case Is > 0
                        ClipSB.Append(vbTab & ToSTR(NumberParallelPumps) & " Parallel")
                    Case Is < 0
                        ClipSB.Append(vbTab & ToSTR(NumberSeriesPumps) & " Series")
                End Select

            Case 141   'Impeller Ratio/Size
                ' ImpellerVariationType 0 or 1 shows the impeller as a ratio in percent, so 0.95
                ' becomes 95 followed by "%". Higher types show the absolute size and its unit
                ' together in one cell, separated by a space. This needs a selected configuration
                ' for the unit.
                If PumpType = 0 Then
                    If ImpellerVariationType <= 1 Then   ' = 0, 1
                        ClipSB.Append(vbTab & ToSTR(ImpellerRatio * 100.0!) & "%")
                    ElseIf CurrentConfig >= 1 Then
                        ClipSB.Append(vbTab & ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(10, PumpConfig(CurrentConfig).ImpellerDiaUnits))
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 142   'Vary Head with Time Y/N
                ' Transient cases 142 through 149 append a cell only when ShowTransientFeatures is
                ' on. When it is off they add no blank, so those columns exist only in rows built
                ' with transients shown.
                If ComponentData.ShowTransientFeatures Then
                    With mvarTransientData(0)
                        ' Element 0 of mvarTransientData holds the head transient, and element 1
                        ' holds the speed transient in case 143. YDataVaries(1) is the flag that
                        ' is tested.
                        If .YDataVaries(1) Then
                            ClipSB.Append(vbTab & "Yes")
                        Else
                            ClipSB.Append(vbTab & "No")
                        End If
                    End With
                End If


            Case 143   'Vary Speed with Time Y/N
                If ComponentData.ShowTransientFeatures Then
                    With mvarTransientData(1)
                        If .YDataVaries(1) Then
                            ClipSB.Append(vbTab & "Yes")
                        Else
                            ClipSB.Append(vbTab & "No")
                        End If
                    End With
                End If


            Case 144   'Pct. Dependent Values are Absolute
                If ComponentData.ShowTransientFeatures Then
                    ' PctDependentValues 0 means the values are absolute and shows "Yes". Any
                    ' other value shows "No".
                    If PctDependentValues = 0 Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case 145 'Normally Closed Pump
                If ComponentData.ShowTransientFeatures Then
                    ' Only special conditions 0 and 1 have labels. Other values write no cell even
                    ' when transient features are shown.
                    Select Case TransientSpecialCondition
                        Case 0
                            ClipSB.Append(vbTab & "None")
                        Case 1
                            ClipSB.Append(vbTab & "Ignore Transient")
                    End Select
                End If


            Case 146   'Repeat Transient
                If ComponentData.ShowTransientFeatures Then
                    ' Only element 0 of mvarRepeatTransient decides the repeat flag.
                    If mvarRepeatTransient(0) Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                End If

            Case 147   'Absolute Time
                If ComponentData.ShowTransientFeatures Then
                    ' AbsoluteTime 0 means times are measured from the start time. Any other value
                    ' shows "Event".
                    If AbsoluteTime = 0 Then
                        ClipSB.Append(vbTab & "Start Time")
                    Else
                        ClipSB.Append(vbTab & "Event")
                    End If
                End If

            Case 148   'Pump Start Event
                If ComponentData.ShowTransientFeatures Then
                    ' A non-negative event parameter means a start event exists, and a negative
                    ' value means none. Case 149 applies the same rule to element 1 for the stop
                    ' event.
                    If mvarEventParameter(0) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If

            Case 149   'Pump Stop Event
                If ComponentData.ShowTransientFeatures Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipSB.Append(vbTab & "Exists")
                    Else
                        ClipSB.Append(vbTab & "Does Not Exist")
                    End If
                End If


            Case 150    'Integral Check Valve
                If IntegralCheckValve Then
                    ClipSB.Append(vbTab & "Yes")
                Else
                    ClipSB.Append(vbTab & "No")
                End If

            Case 151
                ' Stagnation 0 shows "Stagnation". Any other value shows "Static".
                If Stagnation = 0 Then
                    ClipSB.Append(vbTab & "Stagnation")
                Else
                    ClipSB.Append(vbTab & "Static")
                End If

            Case 152
                ' A control setpoint is written only for the curve mode with non-zero ControlType
                ' and a stored control unit. The case writes value, unit, a location cell and, in
                ' settling slurry mode, a flow-basis cell. The location cell is blank unless the
                ' pump controls discharge or suction pressure.
                If PumpType = 0 And UnitsExist(ControlUnits) And ControlType <> 0 Then
                    ClipSB.Append(vbTab & ToSTR(ControlValue))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(GetControlTypeUnitFamily(ControlType), ControlUnits))

                    If IsControlDischargePressurePump Then
                        If ControlPressureStagnation = 0 Then
                            ClipSB.Append(vbTab & "Discharge Stagnation")
                        Else
                            ClipSB.Append(vbTab & "Discharge Static")
                        End If
                    ElseIf IsControlSuctionPressurePump Then
                        If ControlPressureStagnation = 0 Then
                            ClipSB.Append(vbTab & "Suction Stagnation")
                        Else
                            ClipSB.Append(vbTab & "Suction Static")
                        End If
                    Else
                        ClipSB.Append(vbTab)
                    End If
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipSB.Append(vbTab & SlurryFlowText(SlurryFlowType))
                    End If
                Else
                    ' This fallback matches the three base cells of the branch above, and it adds
                    ' the slurry cell under the same condition, so the columns line up.
                    ClipSB.Append(vbTab & vbTab & vbTab)
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipSB.Append(vbTab)
                    End If
                End If

            Case 153   'Alarm Message

            Case 154  'Derate Method
                ' With SSLEnabled, the case writes the derate method, then two cells for the
                ' impeller size. SlurryDerateImpellerLink 0 defers the size to the configuration.
                ' It ends with one cell for percent fines, filled only for method 1. Without
                ' SSLEnabled only the method label is written, so the width depends on this flag.
                If SSLEnabled Then
                    ClipSB.Append(vbTab & DerateMethodText(SlurryDerateMethod))
                    If SlurryDerateMethod >= 1 Then
                        If SlurryDerateImpellerLink = 0 Then
                            ClipSB.Append(vbTab & "See Configuration" & vbTab)
                        Else
                            ClipSB.Append(vbTab & ToSTR(SlurryDerateImpellerSize))
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(10, SlurryDerateImpellerSizeUnits.Trim))
                        End If
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                    If SlurryDerateMethod = 1 Then
                        ClipSB.Append(vbTab & ToSTR(SlurryDeratePercentFines))
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & DerateMethodText(SlurryDerateMethod))
                End If

            Case 155  'Adjust Efficiency
                ' The efficiency derating cell is written only with SSLEnabled, and it is blank
                ' when no derate method is active. SlurryEffDeratingType 0 ties efficiency to the
                ' head derating.
                If SSLEnabled Then
                    If SlurryDerateMethod >= 1 Then
                        If SlurryEffDeratingType = 0 Then
                            ClipSB.Append(vbTab & "Same As Head")
                        Else
                            ClipSB.Append(vbTab & ToSTR(SlurryEffDeratingValue))
                        End If
                    Else
                        ClipSB.Append(vbTab)
                    End If
                End If


            Case 156   'Submerged Pump
                ' The submerged-pump surface value takes its unit family from the surface type.
                ' The Pressure type uses family 6, and any other type uses family 0.
                If SubmergedPump And UnitsExist(SubmergedPumpPressureUnits) Then
                    ClipSB.Append(vbTab & ToSTR(SubmergedPumpPressure))
                    ClipSB.Append(vbTab & GetCustomDisplayUnit(If(SubmergedPumpSurfaceType <> SubmergedPumpSurfaceTypeEnum.Pressure, _
                                                    0, 6), SubmergedPumpPressureUnits.Trim))
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
                ' The depth pair is filled only for the SurfaceConditions type, and otherwise two
                ' blanks hold its columns. The temperature pair follows only when heat transfer is
                ' modeled, so that part is absent rather than blank.
                If SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                    If SubmergedPump And UnitsExist(SubmergedPumpDepthUnits) Then
                        ClipSB.Append(vbTab & ToSTR(SubmergedPumpDepth))
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(0, SubmergedPumpDepthUnits.Trim))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If
                If IsHeatTransferModeled() Then
                    If SubmergedPump And UnitsExist(SubmergedPumpTemperatureUnits) Then
                        ClipSB.Append(vbTab & ToSTR(SubmergedPumpTemperature))
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(7, SubmergedPumpTemperatureUnits.Trim))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                End If

            Case 157

            Case 158 ' ISID

            Case 159   'Variable Speed Drive

            Case 160

            Case 161   '                           Inertia
                ' Inertia, nominal speed, the angle data and backwards rotation apply only to
                ' PumpCategory 0. Other categories get blank cells of the same width.
                If PumpCategory = 0 Then
                    If UnitsExist(InertiaUnits) Then
                        ClipSB.Append(vbTab & ToSTR(Inertia))
                        ClipSB.Append(vbTab & GetCustomDisplayUnit(32, InertiaUnits.Trim))
                    Else
                        ClipSB.Append(vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab)
                End If


            Case 162   '                            Nominal Speed
                If PumpCategory = 0 Then
                    ' A RatedSpeed of zero or less is treated as not set and leaves the cell
                    ' blank.
                    If RatedSpeed > 0.0# Then
                        ClipSB.Append(vbTab & ToSTR(RatedSpeed))
                    Else
                        ClipSB.Append(vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab)
                End If


            Case 163    '                           4- Quadrant Source   ... changed to just the cascaded options 

            Case 164     '							Angle Increment
                If PumpCategory = 0 Then
                    ' Three cells describe the four-quadrant data: its source text, the number of
                    ' angle increments, and the angle axis order chosen by FourQuadDataAngleType.
                    ' When NumAngleIncr is 0, three blanks keep the width.
                    If NumAngleIncr > 0 Then
                        ClipSB.Append(vbTab & GetPumpFourQuadText(FourQuadSource, False))
                        ClipSB.Append(vbTab & ToSTR(NumAngleIncr))
                        If FourQuadDataAngleType = 0 Then
                            ClipSB.Append(vbTab & "v/alpha")
                        Else
                            ClipSB.Append(vbTab & "alpha/v")
                        End If
                    Else
                        ClipSB.Append(vbTab & vbTab & vbTab)
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab)
                End If

            Case 165    '                           Backwards Rotation Allowed
                If PumpCategory = 0 Then
                    If BackwardsRotationAllowed Then
                        ClipSB.Append(vbTab & "Yes")
                    Else
                        ClipSB.Append(vbTab & "No")
                    End If
                Else
                    ClipSB.Append(vbTab)
                End If


            Case 166   '							UserPump CH coefficient
                ' The user pump coefficients in cases 166–168 use a negative value to mean not
                ' supplied, which shows "N/A". Zero is written as a number.
                If UserPumpCH < 0.0# Then
                    ClipSB.Append(vbTab & "N/A")
                Else
                    ClipSB.Append(vbTab & ToSTR(UserPumpCH))
                End If

            Case 167   '								UserPump CQ coefficient
                If UserPumpCQ < 0.0# Then
                    ClipSB.Append(vbTab & "N/A")
                Else
                    ClipSB.Append(vbTab & ToSTR(UserPumpCQ))
                End If

            Case 168   '								UserPump CE coefficient
                If UserPumpCE < 0.0# Then
                    ClipSB.Append(vbTab & "N/A")
                Else
                    ClipSB.Append(vbTab & ToSTR(UserPumpCE))
                End If

            Case 169   '								4-Quadrant Curve Type
                If PumpCategory = 0 Then
                    ' The five listed transient models all use a standard pump curve. For them the
                    ' rated-conditions cell is blank, and other models show the steady-state curve
                    ' text. Case 188 uses the same list to label the curve kind.
                    Select Case TransientModel
                        Case PWSurgeEnum.pwSSCentStdCurve, PWSurgeEnum.pwSSCentStdCurveNBS, PWSurgeEnum.pwSSCentControlCurve, _
                            PWSurgeEnum.pwSSCentInterstageBleed, PWSurgeEnum.pwSSCentBoosterCurve
                            ClipSB.Append(vbTab)
                        Case Else
                            ClipSB.Append(vbTab & GetSteadyStatePumpCurveText(FourQuadRatedConditions))
                    End Select
                Else
                    ClipSB.Append(vbTab)
                End If


            Case 170

            Case 171

            Case 172

            Case 173    '		Position of Recirculation Valve
                ' Nothing is written without a selected configuration. PORSourceType -1 writes
                ' "Not Specified" and two blanks in place of the limits. Other non-negative codes
                ' also write lower and upper limits, and codes with no label still get the limit
                ' cells.
                If CurrentConfig > 0 Then

                    With mvarPumpConfig(CurrentConfig)
                        Select Case .PORSourceType
                            Case -1
                                ClipSB.Append(vbTab & "Not Specified" & vbTab & vbTab)
                            Case 0
                                ClipSB.Append(vbTab & "User Specified")
                            Case 1  ' HI 9.6.3 Default
                                ClipSB.Append(vbTab & "HI 9.6.3: Ns<=4500")
                            Case 2  '   HI 9.6.3 Low-Med Range
                                ClipSB.Append(vbTab & "HI 9.6.3: Ns>4500 and Ns<=7000")
                            Case 3  '   HI 9.6.3 Med-High Range
                                ClipSB.Append(vbTab & "HI 9.6.3: Ns>7000 and Ns<=10000")
                            Case 4  '   HI 9.6.3 High Range
                                ClipSB.Append(vbTab & "HI 9.6.3: Ns>10000")
                            Case 610
                                ClipSB.Append(vbTab & "API 610")
                        End Select

                        If .PORSourceType >= 0 Then
                            ' A limit of zero or less is treated as unset and gives a blank cell.
                            ' Values here use ToString rather than ToSTR.
                            If .PORLower > 0.0# Then
                                ClipSB.Append(vbTab & .PORLower.ToString)
                            Else
                                ClipSB.Append(vbTab)
                            End If
                            If .PORUpper > 0.0# Then
                                ClipSB.Append(vbTab & .PORUpper.ToString)
                            Else
                                ClipSB.Append(vbTab)
                            End If

                        End If
                    End With    '   of With
                End If

            Case 174

            Case 175

            Case 176     '		Preferred Operating Region
                ' Writes the unit cell and then four flow limits, low and high at full and minimum
                ' speed. A limit of zero or less gives a blank cell. Nothing is written when no
                ' configuration is selected.
                If CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        If UnitsExist(.AORFlowUnits) Then
                            ' The unit family comes from the pump's FlowType, while the unit
                            ' string is stored with the configuration.
                            ClipSB.Append(vbTab & GetCustomDisplayUnit(GetFlowUnitFamily((FlowType)), .AORFlowUnits.ToString))
                        Else
                            ClipSB.Append(vbTab)
                        End If
                        If .AORLowFlowFullSpeed > 0.0# Then
                            ClipSB.Append(vbTab & .AORLowFlowFullSpeed.ToString)
                        Else
                            ClipSB.Append(vbTab)
                        End If
                        If .AORLowFlowMinSpeed > 0.0# Then
                            ClipSB.Append(vbTab & .AORLowFlowMinSpeed.ToString)
                        Else
                            ClipSB.Append(vbTab)
                        End If
                        If .AORHighFlowFullSpeed > 0.0# Then
                            ClipSB.Append(vbTab & .AORHighFlowFullSpeed.ToString)
                        Else
                            ClipSB.Append(vbTab)
                        End If
                        If .AORHighFlowMinSpeed > 0.0# Then
                            ClipSB.Append(vbTab & .AORHighFlowMinSpeed.ToString)
                        Else
                            ClipSB.Append(vbTab)
                        End If
                    End With    '   of With .
                End If

            Case 177

            Case 178

            Case 179

            Case 180

            Case 181

            Case 182
                ' MinPumpSpeed is a fraction shown as a percent, so 0.3 is written as 30. Zero
                ' leaves the cell blank.
                If MinPumpSpeed > 0.0# Then
                    ClipSB.Append(vbTab & (MinPumpSpeed * 100.0!).ToString)
                Else
                    ClipSB.Append(vbTab)
                End If


            Case 183
                If Not EmptyString(PipingGroup) > 0 Then
                    ClipSB.Append(vbTab & PipingGroup)
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 184
                ' PumpCategory 1 is the positive displacement kind, and cases 186 and 196 depend
                ' on it. A category outside 0–2 writes no cell.
                Select Case PumpCategory
                    Case 0
                        ClipSB.Append(vbTab & "Centrifugal")
                    Case 1
                        ClipSB.Append(vbTab & "Positive Displacement")
                    Case 2
                        ClipSB.Append(vbTab & "Centrifugal, Interstage Bleed")
                End Select
            Case 185
                ' Junction numbers of zero or less mean no junction is set. Set numbers are shown
                ' with a "J" prefix, for example "J12".
                If UpstreamJctForTakeoffCalcs <= 0 Then ' not defined.
                    ClipSB.Append(vbTab & "N/A")
                Else
                    ClipSB.Append(vbTab & "J" & ToSTR(UpstreamJctForTakeoffCalcs))
                End If
                If DownstreamJctForTakeoffCalcs <= 0 Then ' not defined.
                    ClipSB.Append(vbTab & "N/A")
                Else
                    ClipSB.Append(vbTab & "J" & ToSTR(DownstreamJctForTakeoffCalcs))
                End If
            Case 186    '		Positive Displacement Accelerating Head
                ' The accelerating-head block always has five cells: pump-type label, C, fluid
                ' label, K and speed. Unless a positive displacement pump has the calculation on,
                ' the block is five "N/A" cells.
                If PumpCategory = 1 Then
                    If CalcPDAccHead Then
                        ClipSB.Append(vbTab & Get_PDAccHead_C_Text(PDAccHead_PumpType))
                        ClipSB.Append(vbTab & PDAccHead_C)
                        ClipSB.Append(vbTab & Get_PDAccHead_K_Text(PDAccHead_FluidType))
                        ClipSB.Append(vbTab & PDAccHead_K)
                        ClipSB.Append(vbTab & PDAccHead_SpeedRPM)
                    Else
                        ClipSB.Append(vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A")
                    End If
                Else
                    ClipSB.Append(vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A")
                End If
            Case 187

            Case 188    '	4Q curve (pw_SS_cent_4Q_curve) vs Alternate Curve (non-surge pumps)
                If PumpCategory = 0 Then
                    Select Case TransientModel
                        Case PWSurgeEnum.pwSSCentStdCurve, PWSurgeEnum.pwSSCentStdCurveNBS, PWSurgeEnum.pwSSCentControlCurve, _
                            PWSurgeEnum.pwSSCentInterstageBleed, PWSurgeEnum.pwSSCentBoosterCurve
                            ClipSB.Append(vbTab & "Standard Pump Curve")
                        Case Else
                            ClipSB.Append(vbTab & "Four Quadrant Curve")
                    End Select
                Else
                    ClipSB.Append(vbTab)
                End If

            Case 189 'Position of Recirculation Valve, Transient

                ' Writes one cell with the transient type text, whatever the pump's category or
                ' mode.
                ClipSB.Append(vbTab & GetTransientTypeText())

            Case 190

            Case 191

            Case 192

            Case 193

            Case 194

            Case 195

            Case 196    '	Positive Displacment Flowrate Type
                ' For positive displacement pumps, a label cell comes first, then nine cells.
                ' Steady flow writes nine blanks. Periodic flow writes heads, speed and "rpm"
                ' (three cells), then six cells for bore, stroke and rod length with their units,
                ' or six blanks for the simple type. The non-PD branch writes ten blanks to match
                ' the label plus nine.
                If PumpCategory = 1 Then
                    If PD_FlowrateType = 0 Then
                        ClipSB.Append(vbTab & "Steady")

                    ElseIf PD_FlowrateType = 1 Then
                        ClipSB.Append(vbTab & "Periodic (simple)")

                    ElseIf PD_FlowrateType = 2 Then
                        ClipSB.Append(vbTab & "Periodic (detailed)")
                    End If
                    If PD_FlowrateType = 0 Then
                        ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
                    Else
                        ClipSB.Append(vbTab & PD_NumHeads)
                        ClipSB.Append(vbTab & PD_SpeedRPM & vbTab & "rpm")
                        If PD_FlowrateType = 2 Then
                            ClipSB.Append(vbTab & PD_Bore & vbTab & GetCustomDisplayUnit(0, PD_BoreUnits))
                            ClipSB.Append(vbTab & PD_Stroke & vbTab & GetCustomDisplayUnit(0, PD_StrokeUnits))
                            ClipSB.Append(vbTab & PD_RodLength & vbTab & GetCustomDisplayUnit(0, PD_RodLengthUnits))
                        Else
                            ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
                        End If
                    End If
                Else
                    ClipSB.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
                End If

            Case 197   '		Reference Inlet Conditions (Four Quadrant Curve)
                ' The reference inlet conditions apply only when PressureType is 8, the
                ' compression-ratio code used in case 118. The ISO branch writes the literal
                ' values 14.7 and 59, and only their unit labels go through GetCustomDisplayUnit.
                ' Both branches fill four cells, matching the four "N/A" cells of the fallback.
                If PressureType = 8 Then
                    Select Case RefInletConditionsType
                        Case refInletConditionsEnum.ISO
                            ClipSB.Append(vbTab & "14.7" & vbTab & GetCustomDisplayUnit(6, "psia") & vbTab & "59" & vbTab & GetCustomDisplayUnit(7, "deg. F"))
                        Case refInletConditionsEnum.UserSpecified
                            ClipSB.Append(vbTab & RefInletStaticPressure.ToString & vbTab & GetCustomDisplayUnit(6, RefInletStaticPressureUnits))
                            ClipSB.Append(vbTab & RefInletStaticTemperature.ToString & vbTab & GetCustomDisplayUnit(7, RefInletStaticTemperatureUnits))
                    End Select
                Else
                    ClipSB.Append(vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A" & vbTab & "N/A")
                End If

        End Select

    End Sub
#End Region

End Class
