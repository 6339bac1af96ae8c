' Holds shared solver definitions as part of SolveMod: numeric codes for fluid property lookups,
' solver error results, tee flow patterns, pipe wall layers, pipe value kinds, run modes and pump
' control states, plus a record of per-iteration convergence counts. The routines work on the
' module-wide pipe and junction arrays, always scanning them from index 1 up to MaxPipeIndex or
' MaxJctIndex. They set ambient fluid data, copy the first cost amount into each object's original
' total cost, choose the cost or sizing level, and warn on a friction-factor setup. Two further
' routines read the global SolverError and point TransOutFile at the current scenario's transient
' output. Option Compare Text makes the string comparisons below case-insensitive.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Windows.Forms

Imports con = Config
Imports EPS = Fathom.DouBINGEpsilon
Imports Fathom.MathLib_Mod

Partial Module SolveMod


#Region "ChemPak Definitions"

    ''' <summary>
    ''' SATURATED is fixed at -1, so the auto-numbered members that follow take the values 0 to 4:
    ''' NO_SPECIAL is 0 and LO_PRES_RANGE is 4.
    ''' </summary>
    Friend Enum ChempakSpecialEnum
        SATURATED = -1
        NO_SPECIAL
        HI_TEMP_RANGE          'Pressure and density are high-temperature values
        LO_TEMP_RANGE          'Pressure and density are low-temperature values
        HI_PRES_RANGE          'Density is high-pressure values
        LO_PRES_RANGE          'Density is low-pressure values
    End Enum

    ''' <summary>
    ''' Values run consecutively from CP_PRESSURE at 0 to CP_SONIC_VELOCITY at 13, so inserting a
    ''' member in the middle renumbers every later one.
    ''' </summary>
    Friend Enum ChempakConstants
        CP_PRESSURE = 0
        CP_TEMPERATURE
        CP_DENSITY
        CP_ENTHALPY
        CP_ENTROPY
        CP_SPECHEAT_P
        CP_VISCOSITY
        CP_CONDUCTIVITY
        CP_COMP_FACTOR
        CP_MOLWEIGHT
        CP_SPECHEAT_V
        CP_GAMMA
        CP_BULKMODULUS
        CP_SONIC_VELOCITY
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so a value of 0 matches none of these error members.
    ''' </summary>
    Friend Enum ChempakErrorConstants
        CP_LOWTEMPERATURE_ERROR = 1
        CP_HIGHTEMPERATURE_ERROR
        CP_LOWPRESSURE_ERROR
        CP_HIGHPRESSURE_ERROR
    End Enum
#End Region

    ''' <summary>
    ''' NO_ERRORS is 0 and every other member is negative. Values are assigned explicitly, so some
    ''' numbers such as -13, -14, -28, -29, -73 and -96 are not used. FatalSolverErrorExists treats
    ''' every value except NO_ERRORS and CANCEL_SOLVER_KEEP_OUTPUT as fatal.
    ''' </summary>
    Public Enum SolverErrorEnum
        NO_ERRORS = 0
        FLOWRATE_CONVERGENCE_ERROR = -1
        PRESSURE_CONVERGENCE_ERROR = -2
        CANCEL_SOLVER = -3
        TEMPERATURE_CONVERGENCE_ERROR = -4
        GENERAL_ERROR = -5
        TEMPERATURE_FROM_ENTHALPY_ERROR = -6
        HEAT_EXCHANGER_ERROR = -7
        PIPE_fluidVariablePropertiesHeatTransfer_ERROR = -8
        PIPE_HEAT_FLUX_ERROR = -9
        REDLICHKWONG_ERROR = -10
        MACH_NUMBER_ITERATION_ERROR = -11
        GENERALIZED_ENTHALPY_ERROR = -12
        LOG_MEAN_TEMP_PROBLEM = -15
        ENTHALPY_INTERPOLATION = -16
        MIXTURE_ENTHALPY_CONVERGENCE_ERROR = -17
        VOL_FLOW_PUMP_ERROR = -18
        VOL_FLOW_CONTROL_VALVE_ERROR = -19
        MATRIX_ERROR = -20
        ENTHALPY_CONVERGENCE_ERROR = -21
        REF_TEMPERATURE_ERROR = -22
        ENTHALPY_TABLE_LOOKUP_ERROR = -23
        COMPRESSIBILITY_FACTOR_ERROR = -24
        ADIABATIC_METHOD_ERROR = -25
        ISOTHERMAL_METHOD_ERROR = -26
        INCONSISTENT_TRANSIENT_ERROR = -27
        PIPE_COSTS_NOT_ALL_DEFINED = -30
        JCT_COSTS_NOT_ALL_DEFINED = -31
        OPTIMIZATION_SETUP_ERROR = -32
        OPTIMIZATION_SETUP_SIZE = -33
        UNARCHIVE_ERROR = -34
        PIPE_MATERIAL_NOT_IN_DB = -35
        RELIEF_VALVE_ITERATION_ERROR = -36
        TANK_LIQUIDLEVEL_ERROR = -37
        TANK_SURFACEPRESSURE_ERROR = -38
        MULTIFLUID_ERROR = -39
        GSC_SETUP_ERROR = -40
        FORCE_SET_ERROR = -41

        STMCALC_ERROR = -50
        TRANSIENT_ITERATION_ERROR = -51
        BAYER_DLL_ERROR = -52
        DETERMINE_LEG_ERROR = -53
        OUT_FILE_PERMISSIONS_ERROR = -54
        FLUID_PROPERTY_ERROR = -55
        NO_REF_PRESSURE_ERROR = -56
        SOLUTION_CONTROL_ERROR = -57
        FRICTION_FACTOR_CONVERGENCE_ERROR = -58
        PAT_DECOUPLED_STEADY_STATE_ERROR = -59
        AIR_VALVE_TEMPERATURE_ERROR = -60
        PUMP_FOUR_QUAD_ITERATION_ERROR = -61
        ARTIFICIAL_TRANSIENT_ERROR = -62
        PUMP_INERTIA_ERROR = -63
        ACCUMULATOR_ITERATION_ERROR = -64
        PUMP_SPEED_ITERATION_ERROR = -65
        INTERIOR_FLOW_ERROR = -66   'Interior pipe flow rate unconstrained
        LOCAL_LOSS_ROOT_ERROR = -67  'Root extraction from local loss equation
        AIR_VALVE_ITERATION_ERROR = -68
        PIPE_SECTION_ERROR = -69  'Pipe section transformation error
        TRANSIENT_INPUT_ERROR = -70
        NO_STEADY_SOLUTION_ERROR = -71
        IMPROPER_PARTIAL_PIPE = -72
        VALVE_ITERATION_ERROR = -74
        CAVITATION_ERROR = -75
        WEIR_ITERATION_ERROR = -76
        DUPLICATE_REF_PRESSURES = -77
        PAT_SPEED_ITERATION_ERROR = -78
        PAT_INERTIA_ERROR = -79
        DGCM_VALVE_ITERATION_ERROR = -80
        DGCM_PUMP_ITERATION_ERROR = -81
        DGCM_GENCOMP_ITERATION_ERROR = -82
        DGCM_SPRAY_ERROR = -83
        DGCM_FOURQUAD_ITERATION_ERROR = -84
        DGCM_RELIEFVALVE_ITERATION_ERROR = -85
        CHKVLV_DECELERATION_OUTOFRANGE = -86
        CHKVLV_SWINGCHK_ITERATION_ERROR = -87
        SURGE_TANK_HEIGHT_ERROR = -88
        CHKVLV_SWINGCHKOPENING_ITERATION_ERROR = -89
        MULTI_CONDITION_EVENT_ERROR = -90
        GAS_ACCUMULATOR_GAS_VOLUME_OUT_OF_BOUNDS = -91
        GAS_ACCUMULATOR_INITIAL_LIQUID_HEIGHT_CONVERGENCE_ERROR = -92
        TRANSIENT_JUNCTION_CONNECTOR_ERROR = -93
        TRANSIENT_INVALID_JUNCTION_CONNECTOR_LINKS = -94
        ZERO_FRICTION_SEQUENCE = -95
        CANCEL_SOLVER_KEEP_OUTPUT = -97
        GENERAL_TRANSIENT_ERROR = -98

        PROTECTION_ERROR = -99

        ''' <summary>
        ''' The -200 block repeats the -100 block offset by 100, so CONTINUOUS_ERROR_WK at -101
        ''' pairs with DISCRETE_ERROR_WK at -201.
        ''' </summary>
        CONTINUOUS_ERROR = -100
        CONTINUOUS_ERROR_WK = -101
        CONTINUOUS_ERROR_BOUND = -102
        CONTINUOUS_ERROR_NCOLA1 = -103
        CONTINUOUS_ERROR_NCOLA2 = -104
        CONTINUOUS_INFEASIBLE_ERROR = -105
        NONPROGRESS_ERROR = -106
        PFADATA_ERROR = -110

        DISCRETE_ERROR = -200
        DISCRETE_ERROR_WK = -201
        DISCRETE_ERROR_BOUND = -202
        DISCRETE_ERROR_NCOLA1 = -203
        DISCRETE_ERROR_NCOLA2 = -204
        DISCRETE_INFEASIBLE_ERROR = -205

        REFPROP_FLUID_NOT_FOUND_GENERAL = -300
        REFPROP_FLUID_NOT_FOUND_INTERNAL = -301
        REFPROP_FLUID_NOT_FOUND_EXTERNAL = -302
        REFPROP_MIXTURE_COMPONENT_NOT_FOUND = -303
        REFPROP_MIXTURE_MOLE_PERCENT_WATER = -304

        ''' <summary>
        ''' Values in this -500 block are sparse, so a new member needs an unused number chosen
        ''' explicitly.
        ''' </summary>
        GASTRAN_BOUNDARY_SONIC_CONVERGENCE = -500
        GASTRAN_BOUNDARY_STAGNATION_INFLOW_CONVERGENCE = -502
        GASTRAN_BOUNDARY_STAGNATION_OUTFLOW_CONVERGENCE = -505
        GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_INFLOW_CONVERGENCE = -506
        GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_OUTFLOW_CONVERGENCE = -507
        GASTRAN_BOUNDARY_FLOW_INFLOW_CONVERGENCE = -508
        GASTRAN_BRANCH_CONVERGENCE = -511
        GASTRAN_FINITE_TANK_CONVERGENCE = -512
        GASTRAN_FLOWCOEFF_EXIT_CONVERGENCE = -513
        GASTRAN_FLOWCOEFF_INLINE_SUBSONIC_CONVERGENCE = -519
        GASTRAN_KFACTOR_INLINE_SUBSONIC_CONVERGENCE = -526
        GASTRAN_SECTION_CONDENSATION_VIOLATION = -528
        GASTRAN_SECTION_MACH_ONE_EXCEEDED = -529
        GASTRAN_TRANSIENT_SETUP_INPUT = -531
        GASTRAN_TRANSIENT_SETUP_GRIDSPEED = -532
        GASTRAN_TRANSIENT_SETUP_CHARACTERISTIC_INTERPOLATION_ERROR = -533
        GASTRAN_STEADY_RESULTS_PROBLEM = -534
        GASTRAN_CDA_EXIT_CONVERGENCE = -535
        GASTRAN_CDA_INLINE_CONVERGENCE = -536
        GASTRAN_COMPRESSOR_CURVE_CONVERGENCE = -537
        GASTRAN_COMPRESSOR_FIXED_CONVERGENCE = -538
        GASTRAN_RESISTANCECURVE_CONVERGENCE = -539
        GASTRAN_CV_FROM_FLOW_CONVERGENCE = -540
        GASTRAN_CONTROLVALVE_CONVERGENCE = -541
        GASTRAN_SONICAREAFROMFLOW_CONVERGENCE = -542
        GASTRAN_TRANSIENT_SETUP_EXCESSIVE_STEADYTOTRANS = -543
        GASTRAN_CD_SUBSONIC_CONVERGENCE = -544
        GASTRAN_SUPERSONIC_FLOW_DETECTION = -545

        CHEMPAK_TEMP_ITERATION_ERROR = -600
        RECALC_FLOWGROUPS_ITERATION_ERROR = -601
        MISSING_HEAT_TRANSFER_DATA = -602

        IGNORE_LOCAL_ITERATION_ERROR = -999
    End Enum


    ''' <summary>
    ''' Diverging and converging forms alternate, giving odd values 1, 3 and 5 to the diverging
    ''' patterns and even values 2, 4 and 6 to the converging ones.
    ''' </summary>
    Public Enum TeePatterns
        TEE_DIV_RIGHT = 1
        TEE_CONV_RIGHT
        TEE_DIV_LEFT
        TEE_CONV_LEFT
        TEE_DIV_BRANCH
        TEE_CONV_BRANCH
    End Enum

    ''' <summary>
    ''' Node numbering starts at 1 while wallBoundaryEnum starts at 0, so there are six node values
    ''' and seven boundary values.
    ''' </summary>
    Friend Enum wallNodeEnum
        wallNodeFluid = 1
        wallNodePipe
        wallNodePipeIns1
        wallNodePipeIns2
        wallNodePipeIns3
        wallNodeExternal
    End Enum

    Friend Enum wallBoundaryEnum
        wallBoundaryFluid = 0
        wallBoundaryPipeID
        wallBoundaryPipeOD
        wallBoundaryPipeIns1OD
        wallBoundaryPipeIns2OD
        wallBoundaryPipeIns3OD
        wallBoundaryExternal
    End Enum

    Friend Enum pipeMagnitudeEnum
        pipeMagnitudeStaticInlet = 1
        pipeMagnitudeStaticOutlet
        pipeMagnitudeStagInlet
        pipeMagnitudeStagOutlet
        pipeMagnitudeMaximum
        pipeMagnitudeMinimum
        pipeMagnitudeStaticAverage
        pipeMagnitudeStagAverage
    End Enum

    ''' <summary>
    ''' runsolverResume is 0, so a default Integer converts to a resume run.
    ''' </summary>
    Friend Enum runsolverEnum
        runsolverResume = 0
        runsolverNewRun
        runsolverArchive
        runsolverGraph
        RunSolverTransient
        RunBatchFile
    End Enum

    ''' <summary>
    ''' PumpCtrlStateNotPump is 0, so a pipe with no state set reads as not being a pump. The
    ''' remaining states run from 1 to 6.
    ''' </summary>
    Friend Enum PumpCtrlStateEnum
        PumpCtrlStateNotPump = 0    'Pipe is not even a pump.
        PumpCtrlStateNotControlled  'Pump is not under direct control
        PumpCtrlStateOff    'Pump flow is OFF
        PumpCtrlStatePressureNotExceeded    'Pump may oper
        PumpCtrlStateFlow   'break during this Deltat because flow at or above control flow.
        PumpCtrlStatePressureExceeded   'Pump is off due to pressure
        PumpCtrlStatePressureAlways     'pump is controlled by pressure always
    End Enum

    ''' <summary>
    ''' Groups integer totals and locals with two maxima. Each maximum is a Single paired with an
    ''' Integer pipe field and an Integer junction field.
    ''' </summary>
    Structure HistoryInfo
        Dim HType As String
        Dim Flow_Total As Integer
        Dim TH_Total As Integer
        Dim TH_Local As Integer
        Dim P_Total As Integer
        Dim P_Local As Integer
        Dim C_Total As Integer
        Dim C_Local As Integer

        Dim MaxResRel As Single
        Dim MaxPipeRel As Integer
        Dim MaxJctRel As Integer

        Dim MaxResAbs As Single
        Dim MaxPipeAbs As Integer
        Dim MaxJctAbs As Integer
    End Structure


    ''' <summary>
    ''' Only pipes whose AmbientFluidName differs from "None" are set up, and the text comparison
    ''' makes "none" or "NONE" count as None too. A single CustomPipeFluidIndex local is passed to
    ''' every call and is not read afterwards here.
    ''' </summary>
    Private Sub SetupAmbientFluids()
        Dim p As Integer
        Dim CustomPipeFluidIndex As Integer

        For p = 1 To MaxPipeIndex
            With PipeObj(p)
                If .AmbientFluidName <> "None" Then
                    Call SetUpCustomFluidData(.AmbientFluidName, _
                    PipeObj(p).AmbientFluid, _
                            0, _
                    CustomPipeFluidIndex)
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Copies element 0 of each object's CostTypeAmount into OriginalTotalCost, narrowing it to
    ''' Single with CSng, for pipes 1 to MaxPipeIndex and junctions 1 to MaxJctIndex.
    ''' </summary>
    Private Sub SetOriginalObjCosts()
        Dim p, j As Integer

        For p = 1 To MaxPipeIndex
            PipeObj(p).OriginalTotalCost = CSng(PipeObj(p).CostTypeAmount(0))
        Next p
        For j = 1 To MaxJctIndex
            JctObj(j).OriginalTotalCost = CSng(JctObj(j).CostTypeAmount(0))
        Next j

    End Sub




    'Determines whether costs or sizing are calculated
    Friend Function CostOrSizingLevel() As optlevelEnum
        ' When no automated sizing is used, the stored CostLevel is cast directly with CType, so
        ' it must hold a value that matches an optlevelEnum member.
        If IsAutomatedSizingUsedAny() Then
            If OptimizationData.OptimizeLevel = 0 Then   'Don't optimize is 0
                Return optlevelEnum.optlevelNone       'So then optlevelnone to solve and size at every slu
            Else
                Return optlevelEnum.optlevelCostReportOnly  'With optimization, only size and calculate costs with final slu
            End If
        Else
            Return CType(CostSettings.CostLevel, optlevelEnum)
        End If

    End Function

    ''' <summary>
    ''' Issues at most one warning, and only while ATKFMethodUndefined is True. A pipe is checked
    ''' only when system properties are constant or that pipe's Wa is 0, and the whole check is
    ''' skipped unless system properties vary or the system Wa is 0. The first pipe that fails the
    ''' roughness check ends the scan. Reynolds values are then fetched, and the warning fires if
    ''' any pipe falls below SystemData.ReTransLam.
    ''' </summary>
    Private Sub ChkImprovedAFTFUpdate()
        Dim roughIn As Single

        Dim LowRetrans As Boolean = False
        Dim SubNREckertEntr As Boolean = False
        Dim i As Integer
        Dim ReynoldsSent() As Double
        ' ReDim to MaxPipeIndex gives slots 0 to MaxPipeIndex, so the 1-based pipe loop below can
        ' index it directly.
        ReDim ReynoldsSent(MaxPipeIndex)
        Dim ColOverride As Boolean
        If Not ATKFMethodUndefined Then Exit Sub
        If SystemData.VariableProperties <> VariablePropertyEnum.propertyConstant OrElse SystemData.ViscosityData.Wa = 0 Then
            For i = 1 To MaxPipeIndex 'Check pipes
                ColOverride = False

                If SystemData.VariableProperties = VariablePropertyEnum.propertyConstant Then
                    ColOverride = True
                ElseIf PipeObj(i).ViscosityData.Wa = 0 Then
                    ColOverride = True
                End If

                If ColOverride Then
                    Select Case PipeObj(i).RoughnessTypeSelect(diaChangeEnum.diaSolver)
                        Case 0
                            'did not use Systime object to convert as before Mar2009
                            If UnitsExist(PipeObj(i).RoughnessUnits) Then
                                ' Converts roughness to inches by going to feet and multiplying by
                                ' 12. For example, 0.0002 ft becomes 0.0024 in, which is inside
                                ' the range, while 0.001 ft becomes 0.012 in, which is above
                                ' 0.0048 and sets the flag.
                                roughIn = PipeObj(i).Roughness * Convert_To_Feet(PipeObj(i).RoughnessUnits) * 12
                            End If

                            If (roughIn > 0.0048) Or (roughIn < 0.0008) Then
                                SubNREckertEntr = True
                                Exit For
                            End If

                        ' Roughness types 7 and 8 never set the flag. Any type other than 0, 7 or
                        ' 8 sets it straight away.
                        Case 7, 8
                            'good
                        Case Else
                            SubNREckertEntr = True
                            Exit For
                    End Select
                End If
            Next i
            If SubNREckertEntr Then
                Dim DUMMYPIPE As Integer = -1
                ' Fills ReynoldsSent with one value per pipe. DUMMYPIPE is a local variable set to
                ' -1 so it can be passed to the call.
                Call GetPipeOutputVars(ReynoldsSent, 89, "", 0, False, _
                                       False, DUMMYPIPE, False, 3)

                For i = 1 To MaxPipeIndex
                    ' Stops at the first pipe whose value is below the laminar transition Reynolds
                    ' number; one such pipe is enough to trigger the warning.
                    If ReynoldsSent(i) < SystemData.ReTransLam Then
                        LowRetrans = True
                        Exit For
                    End If
                Next
            End If

            If LowRetrans Then
                ' Adds a warning with an empty string list and -1 as arguments.
                Call MessageManager.addMessage(MessageMgr.messageTypeEnum.warning_Renamed, _
                                                New List(Of String), -1, False)
            End If

        End If
    End Sub


    Friend Function FatalSolverErrorExists() As Boolean
        ' CANCEL_SOLVER_KEEP_OUTPUT counts as non-fatal like NO_ERRORS, so a cancelled run that
        ' keeps its output is not reported as failed. Plain CANCEL_SOLVER and all the other codes
        ' return True.
        If ((SolverError = SolveMod.SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT) _
        OrElse (SolverError = SolveMod.SolverErrorEnum.NO_ERRORS)) Then

            Return False
        Else
            Return True
        End If
    End Function

    Friend Function SetTransFileToCurrentMSFileObj() As Boolean 'must reset the TransOutFile for the scenario being run (added 7/06/2010)
        Dim i As Integer
        ' Searches the scenarios from 1 to MSOutputNumScenarios and uses the first entry whose
        ' index equals the current scenario number. If no entry matches, or the count is 0, the
        ' function returns False and TransOutFile keeps its previous value.
        For i = 1 To MSOutputNumScenarios
            If MSOutputScenarioIndex(i) = ScenarioMgr.CurrentNumber Then
                TransOutFile = MSOutputTransFile(i)
                Return True
            End If
        Next
        Return False
    End Function
End Module
