' Prepares the solver's working arrays and starting temperatures, then computes per-leg
' hydrostatic pressure, temperatures along each leg, and pump ideal power.
' SetupSolverOnlyArrays_Fathom has to run before the other routines. It sizes the per-pipe and
' per-junction arrays, loads the Refprop or Chempak fluid data, and seeds the pipe and junction
' OutputTemperatureStag values. CalcPipeJctEnergy later reads those seeded junction temperatures
' at the start of each leg. Every temperature written here passes through TemperatureLimit, so the
' IgnoreTPLimits, MaxTemperatureLimit and MinTemperatureLimit settings apply to all of them.
Imports System.Math
Imports FathomGlobals.FathomGlobalModule
Imports ASCE.FluidProperties
Imports AFT
Imports MatLib
Imports Chempak_Functions
Imports Fathom_Constants_Functions


Partial Module SolveMod
#Region "Module-Level Declarations"

    'low-level boundary condition array for adiabatic analysis:

    '1st col = Constant from Sum(K*Q^2) = Left side of Energy Equation (i.e. DT Jct to Upstream Jct)
    '2nd col = Constant from Sum(K*Q^2) = Right side of Energy Equation (i.e. Downstream Jct to UT Jct)
    '3rd col = Equals Sum (1/2*slope1*L + 1/2*slope2*L + slope1*YP1 - slope2*YP2)
    '           Note: slope1 and slope2 are the slopes into and out of the jct, regardless of flow direction
    '4th col = Upstream Static System Head Constant
    '5th col = Downstream Static System Head Constant


#End Region

#Region "Setup Solver Arrays"
    ''' <summary>
    ''' Steps run in this order: resize the arrays, set up the fluid property package, seed each
    ''' pipe's inlet temperature and wall sections, call SetUpFluidSource, fill the reference
    ''' temperature and enthalpy per fluid, read Chempak molecular weights, and finally set the
    ''' temperature-unit indices. An error goes to Prz only when ErrorTrap is set at entry.
    ''' </summary>
    Private Sub SetupSolverOnlyArrays_Fathom(
                    Optional ByRef ShowFormIterateMessages As Boolean = False)
        Dim PipeIndex As Integer
        Dim TotJunctionHeadLoss As Single
        Dim FluidIndex As Integer
        Dim PureFluidIndex As Integer
        Dim ErrMsg As String
        Dim curPipe As Pipe_Cls
        Dim MaxNumMixFluids As Integer
        Dim FluidObj As Fluid
        Dim N, k As Integer
        Dim TmpC(,) As Double
        Dim j As Integer
        Dim PTIndex, WallIndex As Integer

        ' When ErrorTrap is False no handler is installed, so errors leave this routine instead of
        ' being turned into a SolverError.
        If ErrorTrap Then On Error GoTo Prz

        If ShowFormIterateMessages Then
            Dim locString As String = "Setting up input..."
            AddMessageToIterateForm(locString)
        End If

        ' ReDim without Preserve clears these arrays, so each setup starts from zeroed values
        ' rather than the previous run's results.
        ReDim KLJ_UpJctFlowPositive(MaxPipeIndex)
        ReDim KLJ_UpJctFlowNegative(MaxPipeIndex)
        ReDim KLJ_DownJctFlowPositive(MaxPipeIndex)
        ReDim KLJ_DownJctFlowNegative(MaxPipeIndex)

        ' Columns 0 to 4 give five columns per junction, one for each column described in the
        ' declarations region.
        ReDim JctConstant(MaxJctIndex, 4)
        ReDim P_Exit(MaxJctIndex)
        ReDim JctFluidSource(MaxJctIndex)
        ReDim Temperature_InFlowPipe(MaxJctIndex)
        ReDim DT_In(MaxPipeIndex)
        ReDim DT_Out(MaxPipeIndex)

        ' Three paths: (1) project fluids exist and none is handled by Chempak, so Refprop
        ' composition arrays are configured; (2) heat transfer is modeled, so Chempak is
        ' initialized with the full mixture; (3) otherwise Chempak is initialized only if a
        ' Chempak fluid exists. `And` does not short-circuit, so ChempakFluidIndex() is evaluated
        ' even when there are no project fluids.
        If ComponentData.SystemData.NumberOfProjectFluids > 0 And ChempakFluidIndex() = 0 Then
            For FluidIndex = 1 To ComponentData.SystemData.NumberOfProjectFluids
                Select Case ComponentData.SystemData.ProjectFluid(FluidIndex).FluidType
                    Case FluidTypeEnum.RefpropPureFluid, FluidTypeEnum.RefpropMixtureFluid
                        PureFluidIndex = 0
                        ConfigureProjectFluidCompositionArrays(PureFluidIndex)
                End Select
            Next FluidIndex
            ' FluidIndex is cleared after the loop; the pipe loop below assigns it again per pipe.
            FluidIndex = 0
        ElseIf IsHeatTransferModeled() Then
            FluidIndex = ChempakFluidIndex()
            If FluidIndex > 0 Then
                ChempakInitialize(FluidIndex, FluidIndex)
                ' If Chempak initialization reports an error, setup stops here and none of the
                ' arrays after this point are sized.
                If SolverError <> 0 Then Exit Sub

                FluidObj = ComponentData.SystemData.ProjectFluid(FluidIndex)
                ' MaxNumMixFluids is 1 for a pure component and the mixture count for a
                ' pseudo-component. Any other type leaves it at 0.
                Select Case FluidObj.FluidType
                    Case FluidTypeEnum.PureComponentFluid
                        MaxNumMixFluids = 1
                    Case FluidTypeEnum.PseudoComponentFluid
                        MaxNumMixFluids = FluidObj.CPNumFluidsInMixture
                End Select

                ' C_System has two rows (0 and 1) and MaxNumMixFluids+1 columns. Only row 1, from
                ' column 1 up, holds the composition. For example, a three-component mixture gives
                ' a 2 x 4 array with the fractions in C_System(1,1..3).
                ReDim C_System(1, MaxNumMixFluids)
                ReDim TmpC(1, MaxNumMixFluids)
                ReDim MoleFractionHolder(MaxNumMixFluids)
                ReDim MassFractionHolder(MaxNumMixFluids)
                ReDim Mw_Prop(MaxNumMixFluids)
                'assign the input "pure" or "component" composition
                Select Case FluidObj.FluidType
                    Case FluidTypeEnum.PureComponentFluid
                        C_System(1, 1) = 1.0
                    Case FluidTypeEnum.PseudoComponentFluid
                        ReDim C_System(1, MaxNumMixFluids)
                        For j = 1 To MaxNumMixFluids
                            C_System(1, j) = ComponentData.SystemData.ProjectFluid(FluidIndex).CPMixture(j).MixtureFraction
                        Next j
                End Select
                FluidObj = Nothing
                ' Passes the assembled composition to Chempak so later property calls use this
                ' mixture.
                AFTSetPipeConcentrations(C_System, MaxNumMixFluids, 1, True, FluidIndex)
            Else
                ' Heat transfer is modeled but no Chempak fluid exists, so only the count of pure
                ' fluids is set.
                NumberOfPureFluids = 1
            End If
        Else
            ' Without heat transfer, Chempak is initialized with index 1 for both arguments,
            ' whichever project fluid ChempakFluidIndex identified.
            If ChempakFluidIndex() > 0 Then
                PureFluidIndex = 1
                FluidIndex = 1
                Call ChempakInitialize(PureFluidIndex, FluidIndex)
            End If
        End If

        ' A new conductivity object is created on every setup, but it is only initialized when
        ' heat transfer is modeled.
        ConductivityObj = Nothing
        ConductivityObj = New InsulationMaterialThermal
        If IsHeatTransferModeled() Then ConductivityObj.SetupObj()

        'setup input variables for pipes:
        For PipeIndex = 1 To MaxPipeIndex
            curPipe = PipeObj(PipeIndex)
            curPipe.SetEndElevationsToJcts()
            TotJunctionHeadLoss = curPipe.AddLossK(False)

            'set inlet temperature:
            Select Case ComponentData.SystemData.VariableProperties
                Case SystemData_Cls.VariablePropertiesLevelEnum.SteadyStateOnly
                    FluidIndex = curPipe.FluidIndex
                    If UnitsExist(ComponentData.SystemData.TemperatureUnits) And ComponentData.SystemData.ProjectFluid(FluidIndex).IndependentVariableType = SystemData_Cls.IndependentVariableTypeEnum.TemperaturePropertyType Then
                        curPipe.OutputTemperatureStag(1) = Units_Mod.ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "")
                    Else
                        curPipe.OutputTemperatureStag(1) = 530 'use a default temperature if the units have not been set
                    End If
                Case SystemData_Cls.VariablePropertiesLevelEnum.ConstantProperty
                    FluidIndex = FindProjectFluidIndex(ComponentData.SystemData, curPipe.FluidName, curPipe.FluidType, PipeIndex)
                    ' If no matching project fluid is found (0), fluid 1 is used so that
                    ' ProjectFluid is never indexed at 0.
                    If FluidIndex = 0 Then FluidIndex = 1
                    If UnitsExist(curPipe.FluidTemperatureUnits) And
                        ComponentData.SystemData.ProjectFluid(FluidIndex).IndependentVariableType = SystemData_Cls.IndependentVariableTypeEnum.TemperaturePropertyType Then
                        curPipe.OutputTemperatureStag(1) = Units_Mod.ConvertTemperature(curPipe.FluidTemperature, curPipe.FluidTemperatureUnits, "")
                    Else
                        curPipe.OutputTemperatureStag(1) = 530 'use a default temperature if the units have not been set
                    End If
                Case SystemData_Cls.VariablePropertiesLevelEnum.TemperatureVariableProperty, SystemData_Cls.VariablePropertiesLevelEnum.ThermodynamicVariableProperty
                    If curPipe.HeatTransferModel <> HT.Isothermal Then
                        If curPipe.FluidGroup <> 0 Then
                            curPipe.OutputTemperatureStag(1) = Units_Mod.ConvertTemperature(ComponentData.WkspGroups(curPipe.FluidGroup).Temperature, ComponentData.WkspGroups(curPipe.FluidGroup).TemperatureUnits, "")
                        Else
                            FluidIndex = FindProjectFluidIndex(ComponentData.SystemData, curPipe.FluidName, curPipe.FluidType, PipeIndex)
                            If FluidIndex = 0 Then FluidIndex = 1  'this is an error, but proceed
                            If UnitsExist(curPipe.FluidTemperatureUnits) And
                                ComponentData.SystemData.ProjectFluid(FluidIndex).IndependentVariableType = SystemData_Cls.IndependentVariableTypeEnum.TemperaturePropertyType Then
                                curPipe.OutputTemperatureStag(1) = Units_Mod.ConvertTemperature(curPipe.FluidTemperature, curPipe.FluidTemperatureUnits, "")
                            Else
                                curPipe.OutputTemperatureStag(1) = 530 'use a default temperature if the units have not been set
                            End If
                        End If
                    Else
                        'for isothermal analysis, use the ambient temperature of the pipe for the reference temp
                        curPipe.OutputTemperatureStag(1) = PipeObj(PipeIndex).AmbientTemperatureDegR
                    End If
            End Select

            ' Both ends of the pipe start at the inlet temperature; CalcPipeJctEnergy overwrites
            ' the exit end later.
            curPipe.OutputTemperatureStag(2) = curPipe.OutputTemperatureStag(1)

            'set temperature data for each wall section:
            Select Case curPipe.HeatTransferModel
                Case HT.Convection, HT.Convection_HeatFlux, HT.Convection_HeatTrace, HT.BuriedPipe
                    curPipe.PipeWallHT.CreateSections(curPipe.NumThermalPipeSections, False)
                    For PTIndex = 0 To 6
                        For WallIndex = 0 To curPipe.PipeWallHT.NumSections
                            If curPipe.PipeWallHT(PTIndex, WallIndex) <= 0 Then
                                'set the initial PipeWallHT value to the ambient temperature.
                                curPipe.PipeWallHT(PTIndex, WallIndex) = curPipe.AmbientTemperatureDegR
                            End If
                            'set the intial limits on the input wall temperatures
                            If PTIndex = 0 Then curPipe.PipeWallHT(PTIndex, WallIndex) = TemperatureLimit(curPipe.PipeWallHT(PTIndex, WallIndex))
                        Next WallIndex
                    Next PTIndex
                Case HT.HeatFlux, HT.FixedHeatRate
                    curPipe.PipeWallHT.CreateSections(curPipe.NumThermalPipeSections, False)
            End Select

            'Set the initial limits on the input temperature
            If curPipe.UpstreamJctLabel > 0 Then
                JctObj(JctIndexFromTag(curPipe.UpstreamJctLabel)).OutputTemperatureStag = TemperatureLimit(curPipe.OutputTemperatureStag(1))
            End If
            If curPipe.DownstreamJctLabel > 0 Then
                JctObj(JctIndexFromTag(curPipe.DownstreamJctLabel)).OutputTemperatureStag = TemperatureLimit(curPipe.OutputTemperatureStag(1))
            End If
            curPipe = Nothing
        Next PipeIndex

        ' Runs after every pipe and junction has its seeded temperature.
        SetUpFluidSource()

        ' For thermodynamic variable properties, each project fluid gets a reference temperature
        ' and enthalpy in the solver's units. A stored RefTemp of -99999 or less is treated as
        ' unset and stored as 0. For example, RefTemp = -100000 gives RefTemp = 0 and RefEnthalpy
        ' = 0.
        ReDim Temp_Prop(ComponentData.SystemData.NumberOfProjectFluids)
        If ComponentData.SystemData.VariableProperties = SystemData_Cls.VariablePropertiesLevelEnum.ThermodynamicVariableProperty Then
            ReDim RefTemp(ComponentData.SystemData.NumberOfProjectFluids)
            ReDim RefEnthalpy(ComponentData.SystemData.NumberOfProjectFluids)
            For FluidIndex = 1 To ComponentData.SystemData.NumberOfProjectFluids
                Temp_Prop(FluidIndex) = GetTemperatureUnitsIndex(ComponentData.SystemData.ProjectFluid(FluidIndex).TemperatureUnits)
                'convert input reference values for each fluid to the required input units so that 
                'the fluid property matrix is assembled correctly.
                If ComponentData.SystemData.ProjectFluid(FluidIndex).RefTemp > -99999 Then
                    RefTemp(FluidIndex) = Units_Mod.ConvertTemperature(ComponentData.SystemData.ProjectFluid(FluidIndex).RefTemp, ComponentData.SystemData.ProjectFluid(FluidIndex).TemperatureUnits, "")
                    RefEnthalpy(FluidIndex) = ComponentData.SystemData.ProjectFluid(FluidIndex).RefEnthalpy * Units_Mod.Convert_To_Btu_p_lbm(ComponentData.SystemData.ProjectFluid(FluidIndex).RefEnthalpyUnits)
                Else
                    RefTemp(FluidIndex) = 0
                    RefEnthalpy(FluidIndex) = 0
                End If
            Next FluidIndex
        Else
            'Analyzing a single fluid at a time.
            ReDim RefTemp(1)
            ReDim RefEnthalpy(1)
            Temp_Prop(1) = GetTemperatureUnitsIndex(ComponentData.SystemData.ProjectFluid(1).TemperatureUnits)
            If IsHeatTransferModeled() Then
                If ComponentData.SystemData.ProjectFluid(1).RefTemp > -99999 Then
                    RefTemp(1) = Units_Mod.ConvertTemperature(ComponentData.SystemData.ProjectFluid(1).RefTemp, ComponentData.SystemData.ProjectFluid(1).TemperatureUnits, "")
                    RefEnthalpy(1) = ComponentData.SystemData.ProjectFluid(1).RefEnthalpy * Units_Mod.Convert_To_Btu_p_lbm(ComponentData.SystemData.ProjectFluid(1).RefEnthalpyUnits)
                Else
                    RefTemp(1) = 0
                    RefEnthalpy(1) = 0
                End If
            End If
        End If

        'reset for Chempak (Chempak is the only object that we are accessing with the temperature property array)
        If IsHeatTransferModeled() And ChempakFluidIndex() > 0 Then
            FluidIndex = ChempakFluidIndex()
            Select Case ComponentData.SystemData.ProjectFluid(FluidIndex).FluidType
                Case FluidTypeEnum.PureComponentFluid
                    MaxNumMixFluids = 1
                Case FluidTypeEnum.PseudoComponentFluid
                    MaxNumMixFluids = ComponentData.SystemData.ProjectFluid(FluidIndex).CPNumFluidsInMixture
            End Select
            System.Array.Copy(C_System, TmpC, 2 * (MaxNumMixFluids + 1))
            For k = 1 To MaxNumMixFluids
                PureFluidIndex = 1
                SetPureConcentration(PureFluidIndex, k)
                AFTSetPipeConcentrations(C_System, MaxNumMixFluids, 1, True, FluidIndex)
                Mw_Prop(k) = AFTGetPureProperty(9, k, N)   'Get molecular weight for all points.
            Next k
            ' The Chempak fluid's temperature-unit index is set to the same "" units that
            ' ConvertTemperature targets elsewhere in this file.
            Temp_Prop(ChempakFluidIndex()) = GetTemperatureUnitsIndex("")
            System.Array.Copy(TmpC, C_System, 2 * (MaxNumMixFluids + 1))
            AFTSetPipeConcentrations(C_System, MaxNumMixFluids, 1, True, FluidIndex)
        End If

        'Reset the temp scale back to the requested units in the temperature property array
        For FluidIndex = 1 To ComponentData.SystemData.NumberOfProjectFluids
            Select Case ComponentData.SystemData.ProjectFluid(FluidIndex).FluidType
                Case FluidTypeEnum.RefpropPureFluid, FluidTypeEnum.RefpropMixtureFluid
                    Temp_Prop(FluidIndex) = GetTemperatureUnitsIndex("")
            End Select
        Next FluidIndex

        Exit Sub

' Every trapped error first marks a general solver error. Error 9, when numErrorTraps is at most
' 1, is passed through as SolverError without a message. Any other error shows its text in a
' message box.
Prz:
        SolverError = SolverErrorEnum.GENERAL_ERROR
        If Err.Number = 9 And numErrorTraps <= 1 Then
            SolverError = Err.Number 'choose chempak error
        Else
            ErrMsg = "The following error occurred during model setup:" & vbCrLf & vbCrLf
            ErrMsg = ErrMsg & "".PadLeft(6) & ErrorToString(Err.Number)
            ShowMessage(ErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Clamps a temperature into [MinTemperatureLimit, MaxTemperatureLimit] unless IgnoreTPLimits
    ''' is set. InTemp is ByRef but is not modified. For example, with a maximum of 1000, an input
    ''' of 1200 returns 1000 and an input of 900 is returned unchanged.
    ''' </summary>
    Friend Function TemperatureLimit(ByRef InTemp As Double) As Double
        TemperatureLimit = InTemp

        If IgnoreTPLimits Then
            'do nothing
        Else
            If InTemp > MaxTemperatureLimit Then TemperatureLimit = MaxTemperatureLimit
            If InTemp < MinTemperatureLimit Then TemperatureLimit = MinTemperatureLimit
        End If
    End Function
    ''' <summary>
    ''' For each leg, sums (upstream elevation + dElevUp - downstream elevation - dElevDn) times
    ''' density over its pipes, then scales the sum once by G*pCon. A negative signed pipe index
    ''' means the leg crosses that pipe against its defined direction, so its end junctions are
    ''' swapped.
    ''' </summary>
    Private Sub CalcLegHydroPress()
        Dim legIndex, i, PipeIndex, UpJctIndex, DnJctIndex As Integer
        Dim dElevUp, dElevDn, UpJctElev, DnJctElev As Single

        Dim CSS_Result As Integer
        Dim legDP_Hydro_Sd As Single
        Dim LegDP_Hydro_CSS As Single
        Dim LegLength As Single

        For legIndex = 1 To NumSolverLegObjs
            With SolverLegObj(legIndex)
                .LegDP_Hydro = 0  'this value is reset every iteration.
                For i = 1 To .NumPipes
                    PipeIndex = .PipeIndexSigned(i)
                    If PipeIndex > 0 Then
                        Call GetPipeUpDownJcts(PipeIndex, UpJctIndex, DnJctIndex)
                    Else
                        PipeIndex = Abs(PipeIndex)
                        UpJctIndex = PipeObj(PipeIndex).DownstreamJctIndex
                        DnJctIndex = PipeObj(PipeIndex).UpstreamJctIndex
                    End If
                    ' For a tank whose system curve is not fixed-flow, a non-negative pipe depth
                    ' is converted into equivalent head of the pipe fluid. For example, a depth of
                    ' 10 ft, tank density 62 and pipe rho 50 give 10*(62-50)/50 = 2.4 ft. The rho
                    ' > 0 test prevents division by zero. A negative depth adds its magnitude
                    ' directly.
                    dElevUp = 0
                    dElevDn = 0
                    If JctObj(UpJctIndex).JctType = JunctionTypeEnum.Tank And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        LegLength = JctObj(UpJctIndex).JTank.PipeDepthFt(0, PipeIndex)
                        If LegLength >= 0 Then
                            If PipeObj(PipeIndex).rho > 0 Then
                                dElevUp = LegLength * (JctObj(UpJctIndex).JTank.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                            End If
                        Else
                            dElevUp = -LegLength
                        End If
                    End If
                    If JctObj(DnJctIndex).JctType = JunctionTypeEnum.Tank And Not JctObj(DnJctIndex).SystemCurveIsFixedFlow Then
                        LegLength = JctObj(DnJctIndex).JTank.PipeDepthFt(0, PipeIndex)
                        If LegLength >= 0 Then
                            If PipeObj(PipeIndex).rho > 0 Then
                                dElevDn = LegLength * (JctObj(DnJctIndex).JTank.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                            End If
                        Else
                            dElevDn = -LegLength
                        End If
                    End If

                    'To compute the Delta Elev between weir levels:
                    If JctObj(UpJctIndex).JctType = JunctionTypeEnum.Weir And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        LegLength = JctObj(UpJctIndex).JWeir.PipeDepthFt(2)
                        If LegLength < 0 Then
                            dElevUp = -LegLength
                        End If
                    End If
                    If JctObj(DnJctIndex).JctType = JunctionTypeEnum.Weir And Not JctObj(DnJctIndex).SystemCurveIsFixedFlow Then
                        LegLength = JctObj(DnJctIndex).JWeir.PipeDepthFt(1)
                        If LegLength < 0 Then
                            dElevDn = -LegLength
                        End If
                    End If

                    'use the hydrostatic elevation of the tank for tank junctions:
                    If JctObj(UpJctIndex).JctType = JunctionTypeEnum.Tank And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        UpJctElev = JctObj(UpJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro)
                    ElseIf JctIsPRV(UpJctIndex) Then
                        UpJctElev = JctObj(UpJctIndex).JctElevation(2)
                    ElseIf JctIsFlowPump(UpJctIndex) Then
                        UpJctElev = JctObj(UpJctIndex).JctElevation(2)
                    ElseIf JctIsControlDischargePressurePump(UpJctIndex) Then
                        UpJctElev = JctObj(UpJctIndex).JctElevation(2)
                    ElseIf JctObj(UpJctIndex).JctType = JunctionTypeEnum.Weir And Not JctObj(UpJctIndex).SystemCurveIsFixedFlow Then
                        'Use the hydraulic depth to determine head elevation
                        UpJctElev = JctObj(UpJctIndex).JWeir.LiquidDownElevationFt
                    Else
                        UpJctElev = JctObj(UpJctIndex).JctElevation(1)
                    End If

                    If JctObj(DnJctIndex).JctType = JunctionTypeEnum.Tank And Not JctObj(DnJctIndex).SystemCurveIsFixedFlow Then
                        DnJctElev = JctObj(DnJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro)
                    ElseIf JctObj(DnJctIndex).JctType = JunctionTypeEnum.Weir And Not JctObj(DnJctIndex).SystemCurveIsFixedFlow Then
                        'Use the hydraulic depth to determine head elevation
                        DnJctElev = JctObj(DnJctIndex).JWeir.LiquidUpElevationFt
                    Else
                        DnJctElev = JctObj(DnJctIndex).JctElevation(1)
                    End If

                    ' With SSLEnabled, codes 5 and 7 from the system or pipe ViscosityData replace
                    ' pipe rho. The replacement is the project fluid's pure density times (1 +
                    ' SLROutput_Sm - SLROutput_Sf) and the stated constant. Every other case uses
                    ' pipe rho.
                    If SSLEnabled Then
                        If ComponentData.SystemData.VariableProperties = SystemData_Cls.VariablePropertiesLevelEnum.SteadyStateOnly Then
                            CSS_Result = ComponentData.SystemData.ViscosityData.wa
                        Else
                            CSS_Result = PipeObj(PipeIndex).ViscosityData.wa
                        End If
                        Select Case CSS_Result
                            Case 5, 7
                                legDP_Hydro_Sd = UpJctElev + dElevUp - DnJctElev - dElevDn
                                With PipeObj(PipeIndex)
                                    LegDP_Hydro_CSS = (1 + .SLROutput_Sm - .SLROutput_Sf) *
                                        ComponentData.SystemData.ProjectFluid(.FluidIndex).DensityPureFluid * 0.06242796548856326
                                End With
                                .LegDP_Hydro = .LegDP_Hydro + LegDP_Hydro_CSS * legDP_Hydro_Sd
                            Case Else
                                .LegDP_Hydro = .LegDP_Hydro + (UpJctElev + dElevUp - DnJctElev - dElevDn) * PipeObj(PipeIndex).rho
                        End Select
                    Else
                        .LegDP_Hydro = .LegDP_Hydro + (UpJctElev + dElevUp - DnJctElev - dElevDn) * PipeObj(PipeIndex).rho
                    End If
                Next
                ' G*pCon is applied after the loop, so each leg is multiplied once rather than
                ' once per pipe.
                .LegDP_Hydro = .LegDP_Hydro * G * pCon
            End With
        Next
    End Sub
    ''' <summary>
    ''' Marches fluid temperature along every leg in its current flow direction. At each pipe it
    ''' applies the from-junction's effect (heat exchanger or pump temperature rise) and then the
    ''' pipe's heat transfer model. UpdateThermalLinkHex is called before and after the march.
    ''' </summary>
    Private Sub CalcPipeJctEnergy(ByRef RunningSolver As Boolean, Optional ByVal CalcPipeValsBecauseOfGSC As Boolean = False)
        Dim legIndex As Integer
        Dim i As Integer
        Dim PipeIndex As Integer
        Dim FromJctOffset, ToJctOffset As Integer
        Dim First_i, Last_i, Inc_i As Integer
        Dim FromJctIndex As Integer
        Dim hin, hout As Double
        Dim TEMPORARY As Double
        Dim NewT As Double
        Dim tmpValue As Single
        Dim ErrCode As Integer = 0

        Call SolveMod.UpdateThermalLinkHex(ErrCode)

        tmpValue = AbsTemperatureEnthalpyTolerance

        For legIndex = 1 To NumSolverLegObjs
            With SolverLegObj(legIndex)
                ' A non-negative FlowLeg walks the pipes 1..NumPipes; a negative one walks
                ' NumPipes..1.
                If .FlowLeg >= 0 Then
                    First_i = 1
                    Last_i = .NumPipes
                    Inc_i = 1
                Else
                    First_i = .NumPipes
                    Last_i = 1
                    Inc_i = -1
                End If
                hout = 0
                For i = First_i To Last_i Step Inc_i
                    PipeIndex = .PipeIndexSigned(i)

                    ' If the pipe's sign matches the walking direction, flow enters at end 1. For
                    ' example, in a forward-walked leg (Inc_i = 1), pipe -7 enters at end 2 and
                    ' leaves at end 1.
                    If Sign(PipeIndex) = Inc_i Then
                        FromJctOffset = 1
                        ToJctOffset = 2
                    Else
                        FromJctOffset = 2
                        ToJctOffset = 1
                    End If
                    PipeIndex = Abs(PipeIndex)

                    ' The first pipe of a leg starts from its from-junction's stored temperature.
                    ' Later pipes start from hout carried over from the previous pass of this
                    ' loop, which is reset to 0 at the start of each leg.
                    If PipeObj(PipeIndex).HeatTransferModel <> HT.Isothermal Then  'set the input temp at the upstream end of the first pipe

                        If i = First_i Then
                            FromJctIndex = PipeObj(PipeIndex).JctIndexAtPipeEnd(FromJctOffset)
                            hin = JctObj(FromJctIndex).OutputTemperatureStag
                        Else
                            'Set starting temperature
                            FromJctIndex = PipeObj(PipeIndex).JctIndexAtPipeEnd(FromJctOffset)
                            hin = hout
                        End If
                        'limit input temperature:
                        hin = TemperatureLimit(hin)

                        ' Heat exchangers and pumps replace hin with their outlet temperature
                        ' hout; every other junction passes hin through. For a two-pipe junction
                        ' on the first pipe of a leg, hin is first taken from the exit end of the
                        ' junction's pipe 1. If the heat exchanger calculation leaves a fatal
                        ' error, hout falls back to hin.
                        Select Case JctObj(FromJctIndex).JctType

                            Case JunctionTypeEnum.HeatExchanger
                                If i = First_i And JctObj(FromJctIndex).NumberOfPipes = 2 Then
                                    hin = PipeObj(JctObj(FromJctIndex).PipeIndex(1)).OutputPipeTemperature(2)
                                    hin = TemperatureLimit(hin)
                                End If
                                Call CalcHeatExchangerConditions_Fathom(FromJctIndex, PipeObj(PipeIndex).OutputFlowPipe, hin, hout)
                                If FatalSolverErrorExists() Then hout = hin
                            Case JunctionTypeEnum.Pump
                                'Get input temp
                                If i = First_i And JctObj(FromJctIndex).NumberOfPipes = 2 Then
                                    hin = PipeObj(JctObj(FromJctIndex).PipeIndex(1)).OutputPipeTemperature(2)
                                    hin = TemperatureLimit(hin)
                                ElseIf JctObj(FromJctIndex).JPump.SubmergedPump = True Then
                                    If IsHeatTransferModeled() Then
                                        'set the temperature of the pumped fluid to the submerged fluid temperature
                                        hin = Units_Mod.ConvertTemperature(JctObj(FromJctIndex).JPump.SubmergedPumpTemperature, JctObj(FromJctIndex).JPump.SubmergedPumpTemperatureUnits, "")
                                    Else
                                        'set the temperature of the pumped fluid to the fluid temperature
                                        hin = Units_Mod.ConvertTemperature(ComponentData.SystemData.Temperature, ComponentData.SystemData.TemperatureUnits, "")
                                    End If
                                End If
                                ' Flow is passed as an absolute value, so the pump temperature
                                ' rise does not depend on the flow sign.
                                Call CalcPumpTempRise(FromJctIndex, Abs(PipeObj(PipeIndex).OutputFlowPipe), hin, hout, RunningSolver)
                            Case Else
                                hout = hin
                        End Select 'end of from junction checking

                        ' The junction outlet temperature becomes the pipe's inlet-end
                        ' temperature; isothermal pipes use their ambient temperature instead.
                        PipeObj(PipeIndex).OutputTemperatureStag(FromJctOffset) = TemperatureLimit(hout)

                    Else
                        'set the starting temperature for isothermal pipes to the actual isothermal ambient temperature
                        PipeObj(PipeIndex).OutputTemperatureStag(FromJctOffset) = TemperatureLimit(PipeObj(PipeIndex).AmbientTemperatureDegR)
                    End If


                    'Get fluid outlet temperature after crossing through the component:
                    TEMPORARY = PipeObj(PipeIndex).OutputTemperatureStag(FromJctOffset)
                    ' Isothermal and adiabatic pipes copy the inlet temperature to the exit.
                    ' Heat-transfer models compute the exit temperature. Any other model keeps the
                    ' previous exit-end value read here.
                    NewT = PipeObj(PipeIndex).OutputTemperatureStag(ToJctOffset)
                    Select Case PipeObj(PipeIndex).HeatTransferModel
                        Case HT.Isothermal
                            NewT = TEMPORARY
                        Case HT.Adiabatic
                            NewT = TEMPORARY
                        Case HT.Convection, HT.HeatFlux,
                                HT.FixedHeatRate, HT.Convection_HeatFlux,
                                HT.Convection_HeatTrace, HT.BuriedPipe

                            NewT = CalcPipeExitTemperature(PipeIndex)
                    End Select
                    PipeObj(PipeIndex).OutputTemperatureStag(ToJctOffset) = TemperatureLimit(NewT)

                    'set input temperature to the downstream junction:
                    If i <> Last_i Then
                        FromJctIndex = PipeObj(PipeIndex).JctIndexAtPipeEnd(FromJctOffset)
                        JctObj(PipeObj(PipeIndex).JctIndexAtPipeEnd(ToJctOffset)).OutputTemperatureStag = TemperatureLimit(NewT)
                    End If
                Next i
            End With
        Next
        ' ErrCode is cleared before the second call, so the result of the first call is not
        ' carried over.
        ErrCode = 0
        Call SolveMod.UpdateThermalLinkHex(ErrCode)
    End Sub

    ''' <summary>
    ''' Ideal power is the pressure rise times PToH times the flow in the junction's first pipe
    ''' times a fixed factor. For a controlling or fixed-flow pump, the rise is the negated junction
    ''' pressure drop. When RunningSolver is set, solution variables are transferred first and
    ''' controlled discharge junctions are reset. Otherwise PumpDP evaluates the rise at that pipe's
    ''' flow.
    ''' </summary>
    Friend Function CalcPumpIdealPower(ByRef JctIndex As Integer, ByRef RunningSolver As Boolean) As Single
        'use the pipe at the first junction pipe to get the input flow rate
        Dim PipeIndex As Integer = JctObj(JctIndex).PipeIndex(1)
        Dim estDPUsingRated As Single

        If JctIsControlOrFlowPump(JctIndex, False) And
            (JctObj(JctIndex).JPump.IsPumpControlling Or JctObj(JctIndex).JPump.IsFixedFlowPump) Then
            If RunningSolver Then
                Call SolveMod.XferSolutionVars(0, True, True, False, 0.0F)
                ResetControlledDischargePressureJcts()
            End If
            If JctObj(JctIndex).JPump.SubmergedPump Then
                ' A submerged pump excludes the hydrostatic part of the junction pressure drop.
                estDPUsingRated = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
            Else
                estDPUsingRated = -DP_FCV_or_PumpFlow(JctIndex, True)
            End If
        Else
            estDPUsingRated = PumpDP(JctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False, -1)
        End If
        'pump power based on the flow going into the pump.
        CalcPumpIdealPower = estDPUsingRated * PToH(PipeIndex, 32.17404F) * PipeObj(PipeIndex).OutputFlowPipe * 0.00128506746
    End Function

#End Region

End Module
