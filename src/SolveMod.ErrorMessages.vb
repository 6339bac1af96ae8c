Partial Module SolveMod

    ''' <summary>
    ''' Converts a solver error code into text for the user. Positive codes use the Visual Basic
    ''' runtime error text, negative codes use the table below, and zero or CANCEL_SOLVER give an
    ''' empty string. The parameter is passed ByRef but never assigned here, so the caller's value
    ''' is left unchanged.
    ''' </summary>
    Friend Function GetErrorMessage(ByRef LocalSolverError As SolverErrorEnum) As String

        ' Starting empty means any code that reaches no assignment below, such as zero, returns an
        ' empty string instead of Nothing.
        Dim ErrMessage As String = ""

        ' ErrorToString gives the Visual Basic runtime message for that error number, so positive
        ' codes need no entry in the Select below.
        If LocalSolverError > 0 Then
            ErrMessage = ErrorToString(LocalSolverError)
        ElseIf LocalSolverError = SolverErrorEnum.CANCEL_SOLVER Then
        ElseIf LocalSolverError < 0 Then

            ' Only negative codes reach this table. A new negative enum value needs its own Case
            ' here, or it falls to the Case Else message.
            Select Case LocalSolverError
                ' Select Case tests the Case values from top to bottom and runs only the first
                ' match, so if two enum members ever shared a number, only the earlier Case would
                ' be reached.
                Case SolverErrorEnum.IGNORE_LOCAL_ITERATION_ERROR
                    ' The first Case returns a message even though the code's name suggests a
                    ' problem that was ignored. It is still a negative code, so it comes through
                    ' this table like any other.
                    ErrMessage = "Local iteration problem ignored.."
                ' The gas transient codes start here. Each maps a failed sonic, boundary, branch
                ' or tank iteration to a short sentence that names the element type, so the user
                ' knows where to look.
                Case SolverErrorEnum.GASTRAN_BOUNDARY_SONIC_CONVERGENCE
                    ErrMessage = "The known sonic boundary routine failed to converge."
                Case SolverErrorEnum.GASTRAN_SUPERSONIC_FLOW_DETECTION
                    ' Only the text says the solver was halted. This function stops nothing
                    ' itself; it only turns the code it receives into text.
                    ErrMessage = "Possible supersonic flow was detected. Modeling of supersonic conditions is not supported and the solver was halted."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STAGNATION_INFLOW_CONVERGENCE
                    ' The inflow and outflow versions of each boundary iteration have separate
                    ' codes and separate messages, so the text tells the user which end of the
                    ' boundary failed.
                    ErrMessage = "Stagnation pressure inflow boundary iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STAGNATION_OUTFLOW_CONVERGENCE
                    ErrMessage = "Stagnation pressure outflow boundary iteration problem."
                ' The static pressure boundary messages add "with K Factor", which sets them apart
                ' from the stagnation pressure messages just above.
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_INFLOW_CONVERGENCE
                    ErrMessage = "Static pressure inflow boundary with K Factor iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_STATICPRESSURE_KFACTOR_OUTFLOW_CONVERGENCE
                    ErrMessage = "Static pressure outflow boundary with K Factor iteration problem."
                Case SolverErrorEnum.GASTRAN_BOUNDARY_FLOW_INFLOW_CONVERGENCE
                    ErrMessage = "Known flow inflow boundary iteration problem."
                ' The branch and finite tank messages name the kind of junction whose iteration
                ' failed, not the quantity that failed to converge.
                Case SolverErrorEnum.GASTRAN_BRANCH_CONVERGENCE
                    ErrMessage = "Branch iteration problem."
                Case SolverErrorEnum.GASTRAN_FINITE_TANK_CONVERGENCE
                    ErrMessage = "Finite Tank iteration problem."
                ' The exit and inline flow coefficient codes get different wording. The inline
                ' message is limited to the subsonic iteration.
                Case SolverErrorEnum.GASTRAN_FLOWCOEFF_EXIT_CONVERGENCE
                    ErrMessage = "Exit Flow Coefficient solution did not converge."
                Case SolverErrorEnum.GASTRAN_FLOWCOEFF_INLINE_SUBSONIC_CONVERGENCE
                    ErrMessage = "Inline Flow Coefficient subsonic iteration problem."
                Case SolverErrorEnum.GASTRAN_KFACTOR_INLINE_SUBSONIC_CONVERGENCE
                    ErrMessage = "Inline K Factor subsonic iteration problem."
                ' This section code reports a transient static temperature that fell below the
                ' minimum allowed. The text points to condensation as the likely result.
                Case SolverErrorEnum.GASTRAN_SECTION_CONDENSATION_VIOLATION
                    ErrMessage = "Transient Static Temperature violation of minimum temperature. Condensation likely."
                ' Compare this with the supersonic detection case above. This message is specific
                ' to an interior pipe node, not a boundary.
                Case SolverErrorEnum.GASTRAN_SECTION_MACH_ONE_EXCEEDED
                    ErrMessage = "Mach 1 was exceeded in the calculation of an interior pipe node."
                ' The transient setup codes cover mapping steady results into the transient start,
                ' grid speed, and characteristic interpolation.
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_INPUT
                    ErrMessage = "Problem encountered during mapping of steady state results to transient initial guess."
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_GRIDSPEED
                    ErrMessage = "Gridspeed calculation problem."
                ' The message states the limit directly: an interpolation distance above 1 is what
                ' this code reports.
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_CHARACTERISTIC_INTERPOLATION_ERROR
                    ErrMessage = "The interpolation distance for the characteristics exceeded 1."
                ' This code means the steady solution used to start the transient failed. The text
                ' sends the user to the steady solver to find the cause.
                Case SolverErrorEnum.GASTRAN_STEADY_RESULTS_PROBLEM
                    ErrMessage = "Corvane Arrow Steady solution failed. Run in Corvane Arrow Steady to diagnose."

                ' The known CdA codes also come as an exit and an inline pair, each with its own
                ' text.
                Case SolverErrorEnum.GASTRAN_CDA_EXIT_CONVERGENCE
                    ErrMessage = "Known Exit CdA solution did not converge."
                Case SolverErrorEnum.GASTRAN_CDA_INLINE_CONVERGENCE
                    ErrMessage = "Known Inline CdA solution did not converge."
                ' The compressor curve and fixed flow codes are kept apart, so the user can tell
                ' which compressor model failed to converge.
                Case SolverErrorEnum.GASTRAN_COMPRESSOR_CURVE_CONVERGENCE
                    ErrMessage = "Compressor Curve solution did not converge."
                Case SolverErrorEnum.GASTRAN_COMPRESSOR_FIXED_CONVERGENCE
                    ErrMessage = "Compressor Fixed Flow solution did not converge."
                Case SolverErrorEnum.GASTRAN_RESISTANCECURVE_CONVERGENCE
                    ErrMessage = "Resistance Curve solution did not converge."
                ' The Cv from flow, control valve and sonic area codes all use the same wording:
                ' "solution did not converge."
                Case SolverErrorEnum.GASTRAN_CV_FROM_FLOW_CONVERGENCE
                    ErrMessage = "Cv From Flow solution did not converge."
                Case SolverErrorEnum.GASTRAN_CONTROLVALVE_CONVERGENCE
                    ErrMessage = "Control Valve solution did not converge."
                Case SolverErrorEnum.GASTRAN_SONICAREAFROMFLOW_CONVERGENCE
                    ErrMessage = "Sonic Area from Known Mass Flow solution did not converge."
                ' The message names a menu path in the user interface. If that setting is moved or
                ' renamed, this text must be updated by hand.
                Case SolverErrorEnum.GASTRAN_TRANSIENT_SETUP_EXCESSIVE_STEADYTOTRANS
                    ' The doubled quotes put literal quotation marks around the setting name shown
                    ' to the user.
                    ErrMessage = "A user specified ""Corvane Arrow to Resolved allowable mismatch"" was exceeded. " &
                                "This indicates that the Resolved Solution is notably different than the Corvane Arrow Steady Solution. " &
                                "This check can be disabled or modified in Analysis Setup > Transient Control > Transient Solver Initialization."
                ' This is the last gas transient code in the group. The blank line after it begins
                ' the fluid property and general solver codes.
                Case SolverErrorEnum.GASTRAN_CD_SUBSONIC_CONVERGENCE
                    ErrMessage = "Subsonic Cd solution did not converge."

                ' The property and flow group codes start here. These relate to property
                ' iteration, recalculating flow groups and missing heat transfer data.
                Case SolverErrorEnum.CHEMPAK_TEMP_ITERATION_ERROR
                    ErrMessage = "Chempak Temperature Iteration Error."
                Case SolverErrorEnum.RECALC_FLOWGROUPS_ITERATION_ERROR
                    ErrMessage = "Recalculation of flow groups did not converge."
                ' The text names both insulation and pipe material as possible sources of the
                ' missing data, so the user checks both.
                Case SolverErrorEnum.MISSING_HEAT_TRANSFER_DATA
                    ErrMessage = "An Insulation or Pipe Material is missing data required for heat transfer calculation."

                ' The flow rate, pressure and temperature convergence messages all end with the
                ' same pointer to Help and differ only in the quantity named.
                Case SolverErrorEnum.FLOWRATE_CONVERGENCE_ERROR
                    ErrMessage = "Flow rate did not converge. Check Help for suggestions."
                Case SolverErrorEnum.PRESSURE_CONVERGENCE_ERROR
                    ErrMessage = "Pressure/head did not converge. Check Help for suggestions."
                Case SolverErrorEnum.TEMPERATURE_CONVERGENCE_ERROR
                    ErrMessage = "Temperature did not converge. Check Help for suggestions."
                ' This code and ENTHALPY_INTERPOLATION further down both describe getting
                ' temperature from enthalpy. Their texts differ in whether pressure is mentioned.
                Case SolverErrorEnum.TEMPERATURE_FROM_ENTHALPY_ERROR
                    ErrMessage = "Problem occurred calculating Temperature From Enthalpy."
                Case SolverErrorEnum.HEAT_EXCHANGER_ERROR
                    ErrMessage = "Problem occurred calculating heat exchanger conditions."
                ' The member name mixes cases. Since Case matches on the enum value, the spelling
                ' only matters for the reference to compile.
                Case SolverErrorEnum.PIPE_fluidVariablePropertiesHeatTransfer_ERROR
                    ErrMessage = "Problem occurred calculating heat transfer in a pipe."
                Case SolverErrorEnum.PIPE_HEAT_FLUX_ERROR
                    ErrMessage = "Problem occurred calculating heat flux in a pipe."
                Case SolverErrorEnum.REDLICHKWONG_ERROR
                    ErrMessage = "Problem calculating compressibility using Redlich Kwong."
                ' MACH_NUMBER_ITERATION_ERROR, ADIABATIC_METHOD_ERROR and ISOTHERMAL_METHOD_ERROR
                ' all describe Mach number iteration. The last two name the solution method in
                ' their text.
                Case SolverErrorEnum.MACH_NUMBER_ITERATION_ERROR
                    ErrMessage = "Problem iterating on Mach number."
                Case SolverErrorEnum.GENERALIZED_ENTHALPY_ERROR
                    ErrMessage = "Problem calculating enthalpy with Generalized method."
                Case SolverErrorEnum.LOG_MEAN_TEMP_PROBLEM
                    ErrMessage = "Problem resolving log mean temperature for a pipe."
                Case SolverErrorEnum.ENTHALPY_INTERPOLATION
                    ErrMessage = "Problem occurred calculating temperature from enthalpy and pressure."
                ' This message limits the problem to junctions with dynamic mixing, which narrows
                ' where the user should look.
                Case SolverErrorEnum.MIXTURE_ENTHALPY_CONVERGENCE_ERROR
                    ErrMessage = "Problem calculating enthalpy at a junction with dynamic mixing."
                Case SolverErrorEnum.RELIEF_VALVE_ITERATION_ERROR
                    ErrMessage = "Relief valve convergence problem."
                ' The volumetric flow compressor/fan and control valve codes share a sentence
                ' pattern that differs only in the device named.
                Case SolverErrorEnum.VOL_FLOW_PUMP_ERROR
                    ErrMessage = "Error calculating flow in pipe with volumetric flow compressor/fan."
                Case SolverErrorEnum.VOL_FLOW_CONTROL_VALVE_ERROR
                    ErrMessage = "Error calculating flow in pipe with volumetric flow control valve."
                Case SolverErrorEnum.MATRIX_ERROR
                    ' The suggested alternative is whatever GetMatrixMethodText returns for index
                    ' 1, so changing that method changes this advice too.
                    ErrMessage = "An error occurred during matrix inversion. Try a different matrix method in Solution Control, such as " & GaussElim_Mod.GetMatrixMethodText(1) & "."
                ' This text says cavitation in the steady results prevents the transient run, so
                ' it is meant for the point where a transient would begin.
                Case SolverErrorEnum.CAVITATION_ERROR
                    ErrMessage = "Cavitation exists in steady flow results. Transient calculation cannot be performed."
                Case SolverErrorEnum.REF_TEMPERATURE_ERROR
                    ErrMessage = "Problem calculating reference temperature for fluid."
                Case SolverErrorEnum.ENTHALPY_TABLE_LOOKUP_ERROR
                    ErrMessage = "Problem calculating enthalpy with Table Lookup method."
                Case SolverErrorEnum.COMPRESSIBILITY_FACTOR_ERROR
                    ErrMessage = "Problem calculating compressibility factor."
                Case SolverErrorEnum.ADIABATIC_METHOD_ERROR
                    ErrMessage = "Problem iterating for Mach Number in adiabatic solution."
                Case SolverErrorEnum.ISOTHERMAL_METHOD_ERROR
                    ErrMessage = "Problem iterating for Mach Number in isothermal solution."
                ' The check behind this code compares the steady state input with the initial
                ' transient input. The text reports only that the two disagree.
                Case SolverErrorEnum.INCONSISTENT_TRANSIENT_ERROR
                    ErrMessage = "Steady state and initial transient input is inconsistent."
                ' The pipe and junction cost codes are separate, so the message says which group
                ' of costs is incomplete.
                Case SolverErrorEnum.PIPE_COSTS_NOT_ALL_DEFINED
                    ErrMessage = "Some pipe costs have not been specified."
                Case SolverErrorEnum.JCT_COSTS_NOT_ALL_DEFINED
                    ErrMessage = "Some junction costs have not been specified."
                Case SolverErrorEnum.OPTIMIZATION_SETUP_ERROR
                    ErrMessage = "There were errors in the model setup for sizing."
                ' This code reports a model larger than the recommended size, not a failure. It
                ' still comes through the same table as the errors.
                Case SolverErrorEnum.OPTIMIZATION_SETUP_SIZE
                    ErrMessage = "Model size larger than recommended size."
                Case SolverErrorEnum.UNARCHIVE_ERROR
                    ErrMessage = "Error unarchiving data."
                Case SolverErrorEnum.PIPE_MATERIAL_NOT_IN_DB
                    ErrMessage = "Pipe material not found in library."
                ' The tank codes explain which unknown initial value could not be found and why:
                ' the level fell below the pipe elevations, or the surface pressure would be
                ' negative.
                Case SolverErrorEnum.TANK_LIQUIDLEVEL_ERROR
                    ErrMessage = "Tank with unknown initial liquid level had a liquid level below the pipe elevations, and the level could not be calculated."
                Case SolverErrorEnum.TANK_SURFACEPRESSURE_ERROR
                    ErrMessage = "Tank with unknown initial surface pressure had a negative absolute pressure at the Tank."
                Case SolverErrorEnum.MULTIFLUID_ERROR
                    ErrMessage = "Fluid groups not setup properly for multifluid heat transfer."
                Case SolverErrorEnum.GSC_SETUP_ERROR
                    ErrMessage = "Error setting up Goal Seek and Control."
                Case SolverErrorEnum.FORCE_SET_ERROR
                    ErrMessage = "Force Set definition errors."
                Case SolverErrorEnum.STMCALC_ERROR
                    ErrMessage = "Error getting properties for ASME Steam/Water data."
                ' The text names the missing data exactly (gas thermal conductivity in a custom
                ' fluid), so the user knows which field to fill in.
                Case SolverErrorEnum.FLUID_PROPERTY_ERROR
                    ErrMessage = "Custom fluid created by user does not have gas thermal conductivity data which is required for pipe heat transfer calculations."
                Case SolverErrorEnum.TRANSIENT_ITERATION_ERROR
                    ErrMessage = "Could not converge on finite tank level change during transient."
                Case SolverErrorEnum.BAYER_DLL_ERROR
                    ErrMessage = "Error accessing Bayer Liquor Properties DLL"
                Case SolverErrorEnum.DETERMINE_LEG_ERROR
                    ErrMessage = "Error setting up flow path legs."
                ' The message tells the user to check write permissions on the folder that holds
                ' the model file, because that is where the output file is written.
                Case SolverErrorEnum.OUT_FILE_PERMISSIONS_ERROR
                    ErrMessage = "Could not write to the .out file. Verify you have write permissions to the folder where the model file is located."
                ' NO_REF_PRESSURE_ERROR and DUPLICATE_REF_PRESSURES, further down, are the two
                ' reference pressure checks: missing in some area, or present more than once.
                Case SolverErrorEnum.NO_REF_PRESSURE_ERROR
                    ErrMessage = "There are areas in the model that do not have a reference pressure."
                Case SolverErrorEnum.SOLUTION_CONTROL_ERROR
                    ErrMessage = "Error with Solution Control parameters."
                Case SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
                    ErrMessage = "Could not converge on friction factor."
                Case SolverErrorEnum.PAT_DECOUPLED_STEADY_STATE_ERROR
                    ErrMessage = "Pump As Turbine is decoupled in steady state."
                Case SolverErrorEnum.AIR_VALVE_TEMPERATURE_ERROR
                    ErrMessage = "Air valve does not have temperature data."
                ' The pump, pump as turbine, accumulator, air valve and valve iteration codes each
                ' name the device whose transient iteration failed to converge.
                Case SolverErrorEnum.PUMP_FOUR_QUAD_ITERATION_ERROR
                    ErrMessage = "Four quadrant pump convergence problem."
                Case SolverErrorEnum.PUMP_INERTIA_ERROR
                    ErrMessage = "Pump inertia convergence problem."
                Case SolverErrorEnum.ACCUMULATOR_ITERATION_ERROR
                    ErrMessage = "Accumulator volume convergence problem."
                Case SolverErrorEnum.PUMP_SPEED_ITERATION_ERROR
                    ErrMessage = "Pump speed and head curve convergence problem."
                Case SolverErrorEnum.INTERIOR_FLOW_ERROR
                    ErrMessage = "Interior flow balance error."
                ' This message gives the exact condition checked: a pipe with zero sections.
                Case SolverErrorEnum.PIPE_SECTION_ERROR
                    ErrMessage = "A pipe had zero pipe sections."
                Case SolverErrorEnum.LOCAL_LOSS_ROOT_ERROR
                    ErrMessage = "Root solution error for local loss."
                Case SolverErrorEnum.AIR_VALVE_ITERATION_ERROR
                    ErrMessage = "Air valve convergence problem."
                Case SolverErrorEnum.VALVE_ITERATION_ERROR
                    ErrMessage = "Valve convergence problem."
                Case SolverErrorEnum.TRANSIENT_INPUT_ERROR
                    ErrMessage = "Error in transient input data."
                ' NO_STEADY_SOLUTION_ERROR gives the user a step to take and a likely cause, so
                ' its text is longer than most.
                Case SolverErrorEnum.NO_STEADY_SOLUTION_ERROR
                    ' The two sentences are built separately and then joined, with a leading space
                    ' on the second.
                    Dim Msg As String = "One or more pipes did not have a valid steady-state solution. Run the model as Steady-State Only and check for pipes with 'No Solution'."
                    ' Msg is declared inside this Case block, so it is scoped to the block and
                    ' does not clash with the Msg declared in the cancel case further down.
                    Msg &= " A likely cause of this problem are pipes that are isolated during steady-state calculations due to junction Special Condition application at both ends."
                    ' Only the finished two-sentence text is copied to the return variable.
                    ErrMessage = Msg
                Case SolverErrorEnum.IMPROPER_PARTIAL_PIPE
                    ErrMessage = "Improper use of partially full pipe feature."
                Case SolverErrorEnum.WEIR_ITERATION_ERROR
                    ErrMessage = "Weir liquid level convergence problem."
                Case SolverErrorEnum.DUPLICATE_REF_PRESSURES
                    ErrMessage = "Duplicate reference pressures exist in the system."
                Case SolverErrorEnum.PAT_SPEED_ITERATION_ERROR
                    ErrMessage = "Pump as turbine speed and head curve convergence problem."
                Case SolverErrorEnum.PAT_INERTIA_ERROR
                    ErrMessage = "Pump as turbine inertia convergence problem."
                Case SolverErrorEnum.GENERAL_TRANSIENT_ERROR
                    ErrMessage = "General error occurred during the transient calculations."
                ' This code covers a failure while checking copy protection, which is separate
                ' from solver convergence.
                Case SolverErrorEnum.PROTECTION_ERROR
                    ErrMessage = "Error occurred checking copy protection."
                ' The continuous sizing codes tell apart the stage that failed: a general failure,
                ' the WK dimension, the bounds, the gradient matrix size, or no feasible design.
                Case SolverErrorEnum.CONTINUOUS_ERROR
                    ErrMessage = "Error running the continuous sizing problem."
                Case SolverErrorEnum.CONTINUOUS_ERROR_WK
                    ErrMessage = "Error running the continuous sizing problem in WK dimension. Contact Corvane for assistance."
                Case SolverErrorEnum.CONTINUOUS_ERROR_BOUND
                    ErrMessage = "Error running the continuous sizing problem in upper and lower bounds. Contact Corvane for assistance."
                ' Both codes share one message, so users see no difference between them.
                Case SolverErrorEnum.CONTINUOUS_ERROR_NCOLA1, SolverErrorEnum.CONTINUOUS_ERROR_NCOLA2
                    ErrMessage = "Error running the continuous sizing problem in design requirement gradient matrix size. Contact Corvane for assistance."
                Case SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR
                    ErrMessage = "No feasible design found for the continuous sizing problem."
                Case SolverErrorEnum.PFADATA_ERROR
                    ErrMessage = "PFA data is not valid."
                ' The discrete sizing codes follow the same pattern as the continuous ones, so a
                ' new variant for one usually needs a matching Case for the other.
                Case SolverErrorEnum.DISCRETE_ERROR
                    ErrMessage = "Error running the discrete sizing problem."
                Case SolverErrorEnum.DISCRETE_ERROR_WK
                    ErrMessage = "Error running the discrete sizing problem in WK dimension. Contact Corvane for assistance."
                Case SolverErrorEnum.DISCRETE_ERROR_BOUND
                    ErrMessage = "Error running the discrete sizing problem in upper and lower bounds. Contact Corvane for assistance."
                ' Same as the continuous case: both codes map to one message.
                Case SolverErrorEnum.DISCRETE_ERROR_NCOLA1, SolverErrorEnum.DISCRETE_ERROR_NCOLA2
                    ErrMessage = "Error running the discrete sizing problem in design requirement gradient matrix size. Contact Corvane for assistance."
                Case SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR
                    ErrMessage = "No feasible design found for the discrete sizing problem."
                Case SolverErrorEnum.GENERAL_ERROR
                    ErrMessage = "General Error."
                ' The two zero-length connector codes cover a transient convergence problem and a
                ' connector layout that the transient cannot handle.
                Case SolverErrorEnum.TRANSIENT_JUNCTION_CONNECTOR_ERROR
                    ErrMessage = "Convergence issue running transient Zero-Length Connector routines."
                Case SolverErrorEnum.TRANSIENT_INVALID_JUNCTION_CONNECTOR_LINKS
                    ErrMessage = "A configuration of Zero-Length Connectors that is invalid for transient simulation exists."
                ' The general not-found case covers both the internal system fluid and an external
                ' convection fluid. The next two Cases report each one separately.
                Case SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_GENERAL
                    ErrMessage = "Internal REFPROP system fluid or external convection fluid could not be defined."
                Case SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_EXTERNAL
                    ErrMessage = "One or more external convection fluids could not be defined"
                Case SolverErrorEnum.REFPROP_FLUID_NOT_FOUND_INTERNAL
                    ErrMessage = "REFPROP System fluid could not be defined."
                Case SolverErrorEnum.REFPROP_MIXTURE_COMPONENT_NOT_FOUND
                    ErrMessage = "One or more REFPROP mixture components could not be defined."
                ' The text states the limit directly: steam at 5 mole percent or more is refused
                ' for these mixtures.
                Case SolverErrorEnum.REFPROP_MIXTURE_MOLE_PERCENT_WATER
                    ErrMessage = "REFPROP mixtures do not support Steam compositions of 5 mole % or greater."
                ' This message refers to transient events with several conditions and reports only
                ' that at least one is defined wrongly.
                Case SolverErrorEnum.MULTI_CONDITION_EVENT_ERROR
                    ErrMessage = "One or more transient multi-condition events is not defined properly."
                ' This is the only message built from state outside the parameter. It relies on
                ' RunTerminatedTimeStep and RunTerminatedTime having been set for the cancelled
                ' run.
                Case SolverErrorEnum.CANCEL_SOLVER_KEEP_OUTPUT
                    ' TimeResolvedText gets no starting value. It is assigned and used only inside
                    ' the If below, so it is never read unset.
                    Dim TimeResolvedText As String
                    ' This Msg is a separate variable from the one in the steady-solution case,
                    ' because each Case block has its own scope.
                    Dim Msg As String = "User Cancelled. Parital Output Available."
                    ' If either value is zero or negative, the message stops after "Parital Output
                    ' Available." and gives no step or time.
                    If RunTerminatedTimeStep > 0 And RunTerminatedTime > 0 Then
                        ' The step number is written with CStr, with no formatting. The opening
                        ' parenthesis here is closed by the text added after the time, so the
                        ' whole group appears only when both values are positive.
                        Msg &= " (Last valid time step = " & CStr(RunTerminatedTimeStep)
                        ' The stored time is multiplied by Convert_From_seconds for the current
                        ' TimeStepUnits, then written in scientific format with five decimals. For
                        ' example, a converted value of 0.0125 shows as 1.25000E-02.
                        TimeResolvedText = Format(RunTerminatedTime * Convert_From_seconds(TransientControl.TimeStepUnits), "0.00000E+00")
                        ' The unit label comes from the same TimeStepUnits used for the
                        ' conversion, so the number and its label always agree.
                        Msg &= " at time = " & TimeResolvedText & " " & TransientControl.TimeStepUnits
                    End If
                    ' If the condition above failed, Msg holds only the cancel sentence. Otherwise
                    ' it ends with the step, the converted time and the unit label.
                    ErrMessage = Msg
                ' This message tells the user why flow cannot be found: a run of pipes with zero
                ' friction.
                Case SolverErrorEnum.ZERO_FRICTION_SEQUENCE
                    ErrMessage = "Pipe sequences of zero friction exist, flow rate cannot be calculated."

                ' Reached only by negative codes with no Case above. The user gets a generic
                ' message, and WriteLog is called only on this path.
                Case Else
                    ' A negative code with no Case above gets this text, so a code added to the
                    ' enum but not to this table still returns a non-empty message.
                    ErrMessage = "Unknown error."
                    ' WriteLog is called with no arguments after the message is set. The message
                    ' is still returned to the caller as usual.
                    WriteLog()

            End Select

        End If
        ' Returns an empty string for zero and for CANCEL_SOLVER. Callers should treat an empty
        ' result as "no message to show".
        Return ErrMessage
    End Function

    ''' <summary>
    ''' Writes both pump coefficients onto the pump of junction jct. The arguments are ByRef but
    ''' only read, and jct must be a valid index into JctObj.
    ''' </summary>
    Private Sub SetCH_CQ(ByRef jct As Integer, ByRef CH As Single, ByRef CQ As Single)

        ' The With block looks up JctObj(jct).JPump once for both assignments. An out-of-range jct
        ' fails before either coefficient is written.
        With JctObj(jct).JPump
            ' CH is written before CQ. If the second write fails, the pump keeps the new CH with
            ' its old CQ.
            .PumpCH = CH
            ' The CQ value is copied as passed. No range or sign check is made on either
            ' coefficient here.
            .PumpCQ = CQ
        End With

    End Sub
End Module
