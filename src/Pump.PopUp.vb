Option Strict Off
Option Explicit On

Partial Friend Class Pump

    'New for 36B begin
    'New for 36B end

    '***********Begin for Slurry ********************
    '***********End for Slurry ********************


    ''' <summary>
    ''' Builds the pump's summary lines for the pop-up (GraphType) or the model file (FileType). The
    ''' result is a String array returned as Object. Lines start at index 1, index 0 stays empty,
    ''' and NumJctTypePopUpLines receives the count. Graph output usually shows a line even when its
    ''' value is missing ("Unspecified"), while file output leaves out defaults and missing values.
    ''' </summary>
    Public Function FillJctTypePopUp(TypeFlag As Integer, ByRef Parent As JunctionCommon) As Object
        Dim FirstEventStr, SecondEventStr As String
        Dim UnknownStr, Sep As String
        Dim i, j As Integer
        Dim Strng() As String
        Dim dataType() As Integer
        Dim MaxStRowUB As Integer
        ' In EXE_Mode any failing statement is skipped and the routine carries on. A failed
        ' assignment after "j = j + 1" therefore leaves an empty slot that is still counted in
        ' NumJctTypePopUpLines.
        If EXE_Mode Then On Error Resume Next

        'sep is used to make passing of constant information easier. The value comes from
        ' user preferences
        Sep = DecimalSymbol
        ' The list separator is chosen to differ from the decimal symbol, so multi-value lines
        ' such as the pump constants can still be split. With "." as the decimal symbol, constants
        ' 1.5 and 2 join as "1.5,2". With "," as the decimal symbol they join as "1,5:2".
        If Sep <> GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then
            Sep = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            Sep = GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If

        UnknownStr = "Unspecified" 'UnknownStr is used to indicate that the value was
        '"unspecified, the default value will be used"

        'The MaxStRowUB variable is so much simpler
        ' To use, look over current code and find the highest line currently used, then
        ' Assign the value to MaxStRowUB. The string array declarations will blindly use
        ' This value, so to increase the number of used lines, just modify MaxStRowUB and
        ' The code will handle the extra lines
        MaxStRowUB = 70
        ' The bounds are 0..MaxStRowUB and j is incremented before every write, so at most 70
        ' lines fit. Any new line that could push j past 70 needs MaxStRowUB raised.
        ReDim Strng(MaxStRowUB)
        ReDim dataType(MaxStRowUB)
        j = 0

        'The following code is much more complex than most other routines. Different
        'lines apply to different cases from the routine. The complexity of the code
        'is due to the fact that some fields have to be combined, some fields depend
        'on the presence or absence of other fields, and some depend on specific values
        'of other fields

        'Special conditions cascade.
        'For special Conditions Off with Flow Through you can enter nonnegative
        'flows

        'For special conditions off with no flow you can enter any flow and it
        'will be set to zero in the solver

        'For stopped, you can also enter any flow and it is ignored in the code

        If Parent.SpecialCondition = SpeccondEnum.SpecCondNone And TypeFlag = GraphTypeEnum.GraphType Then
            'And TypeFlag = GraphType then spccondNone is default
            j = j + 1
            Strng(j) = "Special Condition: None"
            dataType(j) = 101

        ElseIf Parent.SpecialCondition = SpeccondEnum.SpecCondOff Then
            j = j + 1
            Strng(j) = "Special Condition: Off With No Flow"
            dataType(j) = 101

        ElseIf Parent.SpecialCondition = SpeccondEnum.SpecCondOffWflow Then
            j = j + 1
            Strng(j) = "Special Condition: Off With Flow Through"
            dataType(j) = 101
        End If
        Select Case PumpType
            Case PumpTypeEnum.ApplyCurve
                ' Configurations are indexed from 1. A CurrentConfig of 0 means no configuration,
                ' and every configuration-derived line is skipped.
                If CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        ' The branches below are exclusive. With more than one configuration the
                        ' file gets only the current-config line. The units line and the curve
                        ' constants are written only when there is at most one configuration.
                        If TypeFlag = GraphTypeEnum.FileType And mvarNumConfigs > 1 Then
                            j = j + 1
                            dataType(j) = 103
                            If Not EmptyString(.ConfigName) Then
                                'actual name is available
                                Strng(j) = "Current Config. = " & .ConfigName
                            Else
                                ' A negative RPM marks it as not set, so the configuration is
                                ' identified by its number instead.
                                If .RPM < 0 Then 'A blumin' hidin' place for .rpm is rpm = -1
                                    'if the units for rpm are not present, to avoid crash error ???
                                    Strng(j) = "Current Config. # = " & ToSTR(CurrentConfig)
                                ' A negative diameter or missing units means the impeller size
                                ' can't be shown, so only RPM is given.
                                ElseIf .ImpellerDia < 0 Or UnitsExist(.ImpellerDiaUnits) = False Then
                                    Strng(j) = "Current Config. = " & Str(.RPM) & " RPM"
                                Else
                                    Strng(j) = "Current Config. = " & ToSTR(.RPM) & " RPM, " & ToSTR(.ImpellerDia) & " " & GetCustomDisplayUnit(UnitsIMPELLERDIA, .ImpellerDiaUnits)
                                End If
                            End If

                        ElseIf TypeFlag = GraphTypeEnum.GraphType Then
                            'reading the file to Generate all configuration data
                            j = j + 1
                            dataType(j) = 104
                            ' The closing parenthesis is appended in each branch below; a new
                            ' branch must add it too.
                            Strng(j) = "All Config. Data (Current=" 'now add name or # data from above
                            If Not EmptyString(.ConfigName) Then
                                'actual name is available
                                Strng(j) = Strng(j) & .ConfigName & ")"
                            Else
                                If .RPM < 0 Then
                                    'if the units for rpm are not present, to avoid crash error ???
                                    Strng(j) = Strng(j) & " # = " & ToSTR(CurrentConfig) & ")"
                                ElseIf .ImpellerDia < 0 Or UnitsExist(.ImpellerDiaUnits) = False Then
                                    Strng(j) = Strng(j) & " = " & Str(.RPM) & " RPM)"
                                Else
                                    Strng(j) = Strng(j) & " = " & ToSTR(.RPM) & " RPM, " & ToSTR(.ImpellerDia) & " " & GetCustomDisplayUnit(UnitsIMPELLERDIA, .ImpellerDiaUnits) & ")"
                                End If
                            End If

                        ElseIf TypeFlag = GraphTypeEnum.FileType Then
                            j = j + 1
                            Strng(j) = PopupCommonString(3, PressureType, FlowType, GetCustomDisplayUnit(GetPressureUnitFamily(PressureType), PressureUnits), GetCustomDisplayUnit(GetFlowUnitFamily(FlowType), FlowUnits))
                            dataType(j) = 102
                            'File version has pressure and flow units first ...
                            j = j + 1
                            dataType(j) = 119
                            'Constants for one point curve fit
                            If .CurveFitType = CurveFitEnum.OnePointCurveFit Then
                                ' With no constants the solver defaults apply. Otherwise constant
                                ' 0 comes first and constants 1..NumCurveFitConsts-1 follow, each
                                ' preceded by Sep.
                                If .NumCurveFitConsts = 0 Then 'This should never be true
                                    Strng(j) = "Pump Constants= " & UnknownStr 'Defaults are used
                                Else
                                    Strng(j) = "Pump Constants= " & ToSTR(.CurveFitConstant(0))
                                    For i = 1 To (.NumCurveFitConsts - 1)
                                        Strng(j) = Strng(j) & Sep & ToSTR(.CurveFitConstant(i))
                                    Next i
                                End If
                            ' A curve fit type other than these two leaves this counted line
                            ' empty.
                            ElseIf .CurveFitType = CurveFitEnum.XYInterpolation Then
                                Strng(j) = "Pump Data: X-Y Interpolated"
                            End If

                        End If
                    End With
                End If

                ' Pumps rated at inlet conditions take an air reference state. All others take a
                ' reference density instead, and never both.
                If PressureType = PressureTypeEnum.InletConditions Then
                    Select Case RefInletConditionsType
                        Case refInletConditionsEnum.ISO
                            j = j + 1
                            Strng(j) = "Reference Inlet Conditions= Air @ISO"
                        Case refInletConditionsEnum.UserSpecified
                            j = j + 1
                            Strng(j) = "Reference Inlet Conditions= " & "Air @ " & RefInletStaticPressure & " " & GetCustomDisplayUnit(UnitsPressureAbsolute, RefInletStaticPressureUnits) & " & " & RefInletStaticTemperature & " " & GetCustomDisplayUnit(UnitsTEMPERATURE, RefInletStaticTemperatureUnits)
                    End Select
                Else
                    Select Case RefDensityType
                        Case refdensityEnum.NoCorrection
                            ' No correction is the default, so the file omits it.
                            If TypeFlag <> GraphTypeEnum.FileType Then
                                j = j + 1
                                Strng(j) = "Reference Density= No Correction"
                            End If
                        Case refdensityEnum.WaterAtSTP
                            j = j + 1
                            Strng(j) = "Reference Density= Water @STP"
                        Case refdensityEnum.UserSpecified
                            j = j + 1
                            Strng(j) = "Reference Density= " & RefDensityUserValue.ToString & " " & GetCustomDisplayUnit(UnitsDENSITY, RefDensityUserUnits)
                    End Select
                End If

            'fixed flow head /pressure rise
            'Fixed / Constant  Stagnation / Static Compression Ratio
            Case PumpTypeEnum.ConstantFlow, PumpTypeEnum.ConstantEfficiency
                'not a function of configuration so same treatment for graph or file
                j = j + 1
                dataType(j) = 102
                ' ConstantEfficiency pumps show the fixed flow in mass flow units and ConstantFlow
                ' pumps in volumetric flow units. Settling slurry appends the slurry flow basis in
                ' parentheses.
                Strng(j) = "Fixed Flow= " & ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(If(PumpType = PumpTypeEnum.ConstantFlow, UnitsFLOW, UnitsMASSFLOW), DesignFlowHeadUnits)
                If SlurryMode() = SlurryModeEnum.slurrymodeSettling Then
                    Strng(j) = Strng(j) & " " & AddParen(SlurryFlowText(SlurryFlowType), False)
                End If

            Case PumpTypeEnum.ConstantPressureRise
                j = j + 1
                dataType(j) = 102
                Strng(j) = "Fixed Pressure Rise= " & ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(UnitsPRESSURERISE, DesignFlowHeadUnits)
            Case PumpTypeEnum.ConstantHeadRise
                j = j + 1
                dataType(j) = 102
                Strng(j) = "Fixed Head Rise= " & ToSTR(DesignFlowHead) & " " & GetCustomDisplayUnit(UnitsHGL, DesignFlowHeadUnits)
            Case PumpTypeEnum.ConstantCompressionRatio
                j = j + 1
                dataType(j) = 102
                If Stagnation = StagnationEnum.Stagnation Then
                    Strng(j) = "Fixed Stagnation Compression Ratio= " & ToSTR(DesignFlowHead)
                Else
                    Strng(j) = "Fixed Static Compression Ratio= " & ToSTR(DesignFlowHead)
                End If
        End Select

        ' Submerged pump lines appear only in the graph; the file gets none of them.
        If TypeFlag = GraphTypeEnum.GraphType Then
            If SubmergedPump = GlobalDeclarations.iTrue Then
                j = j + 1
                dataType(j) = 156
                Strng(j) = "Submerged Pump= True" ' (must be "True" or "False")

                j = j + 1
                dataType(j) = 170
                ' Unit family 0 is passed unless the surface type is Pressure.
                Strng(j) = "Submerged Pump Pressure= " & ToSTR(SubmergedPumpPressure) & " " & GetCustomDisplayUnit(If(SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.Pressure, UnitsPressureAbsolute, 0), SubmergedPumpPressureUnits)

                ' Depth applies only to surface conditions.
                If SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                    j = j + 1
                    dataType(j) = 171
                    Strng(j) = "Submerged Pump Depth= " & ToSTR(SubmergedPumpDepth) & " " & GetCustomDisplayUnit(UnitsVERTICALDISTANCE, SubmergedPumpDepthUnits)
                End If
                If IsHeatTransferModeled() Then
                    j = j + 1
                    dataType(j) = 172
                    Strng(j) = "Submerged Pump Temperature= " & ToSTR(SubmergedPumpTemperature) & " " & GetCustomDisplayUnit(UnitsTEMPERATURE, SubmergedPumpTemperatureUnits)
                End If
            End If
        End If

        ' The design flowrate applies only to curve pumps set to be sized. Without units the file
        ' omits the line and the graph shows "Unspecified". The units are written as stored, not
        ' converted for display.
        If mvarOptimizeFlag = constraintsOPField And PumpType = PumpTypeEnum.ApplyCurve Then
            If UnitsExist(DesignFlowHeadUnits) Then
                j = j + 1
                dataType(j) = 105
                Strng(j) = "Design Flowrate= " & ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits
            Else
                If TypeFlag = GraphTypeEnum.GraphType Then
                    j = j + 1
                    dataType(j) = 105
                    Strng(j) = "Design Flowrate= " & UnknownStr 'Sep * is appended in draw code

                End If
            End If
        End If

        '********************************************************************
        '******new for 10/16/98 version - allow design flow for constant flow**pumps
        'if constant flow type
        If TypeFlag = GraphTypeEnum.GraphType And PumpType <> PumpTypeEnum.ApplyCurve Then
            j = j + 1
            dataType(j) = 128
            If (UnitsExist(NominalEfficiencyUnits)) Then
                Strng(j) = "Nominal Efficiency= " & ToSTR(NominalEfficiency) & " " & GetCustomDisplayUnit(UnitsPERCENT, NominalEfficiencyUnits)
            Else
                Strng(j) = "Nominal Efficiency= " & UnknownStr
            End If

            j = j + 1
            dataType(j) = 129
            If (UnitsExist(NominalNPSHUnits)) Then
                Strng(j) = "Nominal NPSH= " & ToSTR(NominalNPSH) & " " & GetCustomDisplayUnit(UnitsHGL, NominalNPSHUnits)
            Else
                Strng(j) = "Nominal NPSH= " & UnknownStr
            End If
        End If

        '******end of new code
        '********************************************************************

        'Speed is always shown in the graph; without units it can't be read
        If TypeFlag = GraphTypeEnum.GraphType Or (Speed <> 1 And Speed > 0) Then
            j = j + 1
            dataType(j) = 106
            If (Speed > 0) Then
                Strng(j) = "Speed= " & ToSTR(100 * Speed) & "%"
            Else
                Strng(j) = "Speed= " & UnknownStr 'Sep * is appended in draw code
            End If
        End If

        ' ImpellerRatio is a fraction: 0.9 shows as "Impeller Ratio= 90%". The file includes the
        ' line only when the impeller differs from unmodified.
        If TypeFlag = GraphTypeEnum.GraphType Or ((ImpellerRatio <> 1 Or ImpellerSize > 0)) Then
            j = j + 1
            dataType(j) = 141
            If (ImpellerVariationType = impellerRatingEnum.unrated) Then
                Strng(j) = "Impeller = Unmodified"
            ElseIf (ImpellerVariationType = impellerRatingEnum.ratio) Then
                Strng(j) = "Impeller Ratio= " & ToSTR(100 * ImpellerRatio) & "%"
            ElseIf (ImpellerVariationType = impellerRatingEnum.size) And CurrentConfig >= 1 Then
                Strng(j) = "Impeller Size= " & ToSTR(ImpellerSize) & " " & GetCustomDisplayUnit(UnitsIMPELLERDIA, Me.PumpConfig(CurrentConfig).ImpellerDiaUnits)
            Else
                Strng(j) = "Impeller Ratio= " & UnknownStr 'Sep * is appended in draw code
            End If
        End If

        'implicit  GraphType end view -all on one line
        Dim PumpCtrlUnitFamily As Integer
        Dim PumpCtrlUnits As String
        ' Control lines require control units. A family of -1 from GetControlTypeUnitFamily means
        ' the control value has no units and shows "None".
        If UnitsExist(ControlUnits) Then
            PumpCtrlUnitFamily = GetControlTypeUnitFamily(ControlType)
            PumpCtrlUnits = If(PumpCtrlUnitFamily > -1, GetCustomDisplayUnit(PumpCtrlUnitFamily, ControlUnits), "None")
            j = j + 1
            dataType(j) = 107
            Strng(j) = "Pump Control= " & ToSTR(ControlValue) & " " & PumpCtrlUnits
            If SlurryMode() = SlurryModeEnum.slurrymodeSettling And IsControlFlowPump Then
                Strng(j) = Strng(j) & " " & AddParen(SlurryFlowText(SlurryFlowType), False)
            End If
            'Only control pressure pumps…
            If IsControlDischargePressurePump Then
                If ControlPressureStagnation = StagnationEnum.Stagnation Then
                    Strng(j) = Strng(j) & " " & "(Discharge Stagnation)"
                Else
                    Strng(j) = Strng(j) & " " & "(Discharge Static)"
                End If
            ElseIf IsControlSuctionPressurePump Then
                If ControlPressureStagnation = StagnationEnum.Stagnation Then
                    Strng(j) = Strng(j) & " " & "(Suction Stagnation)"
                Else
                    Strng(j) = Strng(j) & " " & "(Suction Static)"
                End If
            End If
            ' The control mode goes on a second line with the same dataType 107. An unmatched
            ' ControlIfExceeded leaves it empty.
            j = j + 1
            dataType(j) = 107
            Select Case ControlIfExceeded
                Case ControlIfEnum.NumberIfExceed
                    Strng(j) = "Control Type: Only if value above"
                Case ControlIfEnum.NumberIfFallsBelow
                    Strng(j) = "Control Type: Only if value below"
                Case ControlIfEnum.NumberIfAlways
                    Strng(j) = "Control Type: Always"
            End Select

        ElseIf TypeFlag = GraphTypeEnum.GraphType Then 'No data

            j = j + 1
            dataType(j) = 107
            Strng(j) = "Pump Control= " & UnknownStr 'Sep * is appended in draw code

        End If

        'if currentconfig > 0 then check for parameters that cascade from the configuration
        If TypeFlag = GraphTypeEnum.GraphType And CurrentConfig > 0 Then
            With mvarPumpConfig(CurrentConfig)
                If (.PORUpper > 0) Then
                    j = j + 1
                    dataType(j) = 174
                    Strng(j) = "POR Upper Limit= " & .PORUpper.ToString & "%"
                End If
                If (.PORLower > 0) Then
                    j = j + 1
                    dataType(j) = 175
                    Strng(j) = "POR Lower Limit= " & .PORLower.ToString & "%"
                End If

                If EnableBrownGarnerelFeatures Then
                    ' AOR limits share the flow unit family of the pump's FlowType.
                    Dim AORFlowUnit = DirectCast(GetCustomDisplayUnit(GetFlowUnitFamily(Me.FlowType), .AORFlowUnits), String)
                    If (.AORLowFlowFullSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 177
                        Strng(j) = "AOR Low Flow Full Speed= " & .AORLowFlowFullSpeed.ToString & " " & AORFlowUnit
                    End If
                    If (.AORLowFlowMinSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 178
                        Strng(j) = "AOR Low Flow Min Speed= " & .AORLowFlowMinSpeed.ToString & " " & AORFlowUnit
                    End If
                    If (.AORHighFlowFullSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 179
                        Strng(j) = "AOR High Flow Full Speed= " & .AORHighFlowFullSpeed.ToString & " " & AORFlowUnit
                    End If
                    If (.AORHighFlowMinSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 180
                        Strng(j) = "AOR High Flow Min Speed= " & .AORHighFlowMinSpeed.ToString & " " & AORFlowUnit
                    End If
                    If TypeFlag = GraphTypeEnum.GraphType And (MinPumpSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 182
                        If (MinPumpSpeed > 0) Then
                            ' MinPumpSpeed is a fraction: 0.3 shows as 30%.
                            Strng(j) = "Minimum Speed= " & ToSTR(100 * MinPumpSpeed) & "%"
                        Else
                            Strng(j) = "Minimum Speed= " & UnknownStr 'Sep * is appended in draw code
                        End If
                    End If

                Else
                    'normal  not EnableBrownGarnerelFeatureCase
                    Dim AORFlowUnit = DirectCast(GetCustomDisplayUnit(GetFlowUnitFamily(Me.FlowType), .AORFlowUnits), String)
                    ' Without these features only the full-speed AOR flows are shown, labelled
                    ' Upper and Lower. They reuse dataType 179 and 177 from the branch above.
                    If (.AORHighFlowFullSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 179
                        Strng(j) = "AOR Upper Limit= " & .AORHighFlowFullSpeed.ToString & " " & AORFlowUnit
                    End If
                    If (.AORLowFlowFullSpeed > 0) Then
                        j = j + 1
                        dataType(j) = 177
                        Strng(j) = "AOR Lower Limit= " & .AORLowFlowFullSpeed.ToString & " " & AORFlowUnit
                    End If
                End If

            End With
        End If
        '22306 new code
        If EnableBrownGarnerelFeatures Then
            ' When these features are on, the piping group line is shown in both graph and file,
            ' as "Unspecified" if empty.
            j = j + 1
            dataType(j) = 183
            If Not EmptyString(PipingGroup) Then
                Strng(j) = "Pump Piping Group= " & PipingGroup
            Else
                Strng(j) = "Pump Piping Group= " & UnknownStr 'Sep * is appended in draw code
            End If
        End If
        ' ViscosityCorrection is an Integer tested as a Boolean, so any nonzero value means on. On
        ' writes three lines: the switch, the max efficiency basis and the rated speed.
        If ViscosityCorrection Then
            j = j + 1
            dataType(j) = 108
            Strng(j) = "Viscosity Correction= On"
            j = j + 1
            dataType(j) = 109
            If (MaxEfficiencyType = MaxEfficiencyEnum.NoCorrection) Then
                Strng(j) = "Calculated Flow is at Max. Efficiency"
            ElseIf (MaxEfficiencyType = MaxEfficiencyEnum.Warman) Then  ' -1
                Strng(j) = "Warman Pump Derating"
            ElseIf (MaxEfficiencyType = MaxEfficiencyEnum.UserSpecifiedFlow) Then  ' 1
                Strng(j) = "Max. Efficiency at: " & ToSTR(MaxEfficiencyFlow) & " " & GetCustomDisplayUnit(UnitsFLOW, MaxEfficiencyFlowUnits)
            Else
                Strng(j) = "Max. Efficiency Flow Calculated from Efficiency Data"
            End If
            j = j + 1
            dataType(j) = 153
            Strng(j) = "Rated Pump Speed in RPM: " & ToSTR(RatedPumpSpeedRPM)

        Else
            If TypeFlag = GraphTypeEnum.GraphType Then
                j = j + 1
                dataType(j) = 108
                Strng(j) = "Viscosity Correction= Off"
            End If
        End If
        ' "****Those Following are for Slurry Version only
        If SSLEnabled Then   ' '22284 always show thermal energy since can undo derating
            j = j + 1
            dataType(j) = 154
            Strng(j) = "Derate Method = " & DerateMethodText(SlurryDerateMethod)

            If SlurryDerateMethod = DerateMethodEnum.UserSpecifiedCHCQCE Then
                j = j + 1
                dataType(j) = 166
                Strng(j) = "CH= " & ToSTR(UserPumpCH)
                j = j + 1
                dataType(j) = 167
                Strng(j) = "CQ= " & ToSTR(UserPumpCQ)
                j = j + 1
                dataType(j) = 168
                Strng(j) = "CE= " & ToSTR(UserPumpCE)
            End If
        End If

        '10/9/98
        If TypeFlag = GraphTypeEnum.FileType And (Not UnitsExist(ThermalPercentageUnits) Or Not IsHeatTransferModeled()) Then
            'nothing is written to the file
        ElseIf TypeFlag = GraphTypeEnum.GraphType And Not UnitsExist(ThermalPercentageUnits) Then
            j = j + 1
            dataType(j) = 110
            Strng(j) = "Thermal Energy Transfer= " & UnknownStr 'Sep *
        Else
            j = j + 1
            dataType(j) = 110
            Select Case ThermalEffType
                Case ThermalEffTypeEnum.SeaWater
                    Strng(j) = "Thermal Energy Transfer= " & ToSTR(ThermalPercentage) & "% of ideal efficiency"
                Case ThermalEffTypeEnum.Air
                    Strng(j) = "Thermal Energy Transfer= " & ToSTR(ThermalPercentage) & "% of inefficiency"
                Case ThermalEffTypeEnum.User
                    Strng(j) = "User Specified Heat Input= " & ToSTR(ThermalPercentage) & " " & GetCustomDisplayUnit(UnitsHEATFLOW, ThermalPercentageUnits)
            End Select
        End If
        If TypeFlag = GraphTypeEnum.GraphType Then
            ' The NPSH reference elevation is meaningful only when the junction uses a second
            ' elevation.
            If UnitsExist(Parent.ElevationUnits) And Parent.SecondElevationUsed Then
                j = j + 1
                dataType(j) = 127
                Strng(j) = "NPSH Reference Elev.= " & ToSTR(mvarNPSHRefElevation) & " " & GetCustomDisplayUnit(UnitsVERTICALDISTANCE, Parent.ElevationUnits)
            End If
        End If

        ' NumPumps of 0 writes the parallel count in the graph only. Above 1, the parallel count
        ' is written in both graph and file. Below -1 the series count is written, but only to the
        ' file, because graph output is always taken by the parallel branch first. A NumPumps of 1
        ' or -1 writes nothing to the file.
        If NumPumps = 0 Then
            'Special case when single pump allow both parallel and series selection
            If TypeFlag = GraphTypeEnum.GraphType Then
                j = j + 1
                dataType(j) = 140
                Strng(j) = "Number Of Parallel Pumps= " & ToSTR(NumberParallelPumps)
            End If
        ElseIf NumPumps > 1 Or TypeFlag = GraphTypeEnum.GraphType Then
            j = j + 1
            dataType(j) = 140
            Strng(j) = "Number Of Parallel Pumps= " & ToSTR(NumberParallelPumps)
        ElseIf NumPumps < -1 Or TypeFlag = GraphTypeEnum.GraphType Then
            j = j + 1
            dataType(j) = 140
            Strng(j) = "Number Of Series Pumps= " & ToSTR(NumberSeriesPumps)
        End If

        'New for 36B Begin
        TransientEventMod.GenerateTransientEventStrings(mvarEventParameter, mvarEventOperator, mvarEventValue, mvarEventValueUnits, mvarEventFirstLocation, mvarEventFirstObject, mvarEventSecondLocation, mvarEventSecondObject, FirstEventStr, SecondEventStr)

        '7/9/98
        If TypeFlag = GraphTypeEnum.GraphType Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            j = j + 1
            dataType(j) = 148
            If (mvarEventParameter(0) < 0) Then
                If TypeFlag = GraphTypeEnum.GraphType Then Strng(j) = "First Event = " & "Unspecified"
            Else
                Strng(j) = "First Event = " & FirstEventStr
            End If
            'Show one or two events
            If (AbsoluteTime >= 2 Or TypeFlag = GraphTypeEnum.GraphType) Then
                j = j + 1
                dataType(j) = 149
                If (mvarEventParameter(1) < 0) Then
                    If TypeFlag = GraphTypeEnum.GraphType Then Strng(j) = "Second Event = Unspecified"
                Else
                    Strng(j) = "Second Event = " & SecondEventStr
                End If
            End If
        End If
        'New for 36B End

        'Transient Initialization Switch Add;
        ' If ALL transient datasets have x vs y data Then Show transient switch
        'in file type is always false so file always includes switch info
        '22323
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or TypeFlag = GraphTypeEnum.GraphType Then
            '23508
            j = j + 1
            dataType(j) = 147
            ' An AbsoluteTime outside these four values leaves this counted line empty.
            Select Case AbsoluteTime
                Case PumpTransientAbsoluteTimeEnum.timeInitiationStart
                    Strng(j) = "Transient Initiation: Start Time"
                Case PumpTransientAbsoluteTimeEnum.TimeInitiationAbsoluteTime
                    Strng(j) = "Transient Initiation: Single Event"
                Case PumpTransientAbsoluteTimeEnum.TimeInitiationDualCyclic
                    Strng(j) = "Transient Initiation: Cyclic Dual Events"
                Case PumpTransientAbsoluteTimeEnum.TimeInitiationTwoSequential
                    Strng(j) = "Transient Initiation: Sequential Dual Events"
            End Select
            j = j + 1
            dataType(j) = 142
            Strng(j) = "First Transient Data"
            'For the lines following go with the first current data set
            If (mvarTransientData(0).YDataVaries(1)) Then
                Strng(j) = Strng(j) & " = Exists"
            Else
                Strng(j) = Strng(j) & " = Unspecified"
            End If
            'Show Second data if required
            If AbsoluteTime >= 2 Or TypeFlag = GraphTypeEnum.GraphType Then
                j = j + 1
                dataType(j) = 143
                Strng(j) = "Second Transient Data"
                'For the lines following go with the second data set
                If (mvarTransientData(1).YDataVaries(1)) Then
                    Strng(j) = Strng(j) & " = Exists"
                Else
                    Strng(j) = Strng(j) & " = Unspecified"
                End If
            End If
            If TypeFlag = GraphTypeEnum.GraphType Then
                j = j + 1
                dataType(j) = 146 '23089
                Strng(j) = "Repeat Transient= "
                ' Or on these Integers is bitwise. The result is nonzero, meaning Yes, whenever
                ' either flag is nonzero.
                If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                    Strng(j) = Strng(j) & "Yes"
                Else
                    Strng(j) = Strng(j) & "No"
                End If
            End If
            'Special Transient case-see transient popup screen
            Select Case TransientSpecialCondition
                Case SpeccondEnum.SpecCondNone
                    If TypeFlag = GraphTypeEnum.GraphType Then 'don't show if no special case
                        j = j + 1
                        dataType(j) = 145
                        Strng(j) = "Transient Special Condition: None"
                    End If
                Case SpeccondEnum.SpecCondIgnore
                    j = j + 1
                    dataType(j) = 145
                    Strng(j) = "Transient Special Condition: Ignore Data"
            End Select

        End If
        ' The file records the check valve only when present. The graph always shows the line as
        ' an entry to the check valve data, labelled by whether a valve exists.
        If IntegralCheckValve And TypeFlag = GraphTypeEnum.FileType Then
            j = j + 1
            dataType(j) = 150
            Strng(j) = "Check Valve= Yes"
        ElseIf TypeFlag = GraphTypeEnum.GraphType Then
            j = j + 1
            dataType(j) = 150
            If IntegralCheckValve Then
                Strng(j) = "Check Valve Data"
            Else
                Strng(j) = "Check Valve - Clear Data"
            End If
        End If

        'New for 36B
        'Create a combined VFD Efficiency M/m lotus cell which pops up a dialog
        If TypeFlag = GraphTypeEnum.GraphType Then
            j = j + 1
            dataType(j) = 139
            Strng(j) = "Motor and VFD Efficiencies"
        End If

        'add design requirements back in 36B
        If IsAutomatedSizingUsedAny() Then
            ' When sizing is in use, mvarOptimizeFlag selects the sizing level. Any value other
            ' than the three sizing fields shows "None".
            Select Case mvarOptimizeFlag
                Case OptIncludeInSizeOPField, OptCostReportOPField
                    j = j + 1
                    dataType(j) = 115
                    'Sizing level can be modifed by buttons in the popup
                    'An initial sizing level need not be saved
                    If mvarOptimizeFlag = OptIncludeInSizeOPField Then
                        Strng(j) = "Sizing Level= Cost Used in Sizing"
                    Else
                        Strng(j) = "Sizing Level= Cost Report Only"
                    End If
                Case constraintsOPField
                    j = j + 1
                    dataType(j) = 115
                    Strng(j) = "Sizing Level= Sized"
                Case Else
                    j = j + 1
                    dataType(j) = 115
                    Strng(j) = "Sizing Level= None"
            End Select

            j = j + 1
            dataType(j) = 117
            'Show mvarNumConstraints
            Strng(j) = "# Design Requirements= " & ToSTR(mvarNumConstraints)
            ' Constraint names are indexed from 1. A single requirement is named in parentheses.
            If (NumConstraints = 1) Then
                Strng(j) = Strng(j) & " (" & mvarConstraintName(1) & ")"
            End If
        Else
            'no sizing show include in cost
            Select Case mvarOptimizeFlag
                Case OptCostReportOPField
                    j = j + 1
                    dataType(j) = 115
                    Strng(j) = "Cost Report= Included"
                Case Else
                    j = j + 1
                    dataType(j) = 115
                    Strng(j) = "Cost Report= Not Included"
            End Select
        End If

        '18411
        NumJctTypePopUpLines = j

        FillJctTypePopUp = Strng
    End Function
End Class
