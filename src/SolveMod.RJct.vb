' Computes the resistance a junction adds to one connected pipe during the transient solve. It
' screens out junction types that carry no loss, then picks one of four branches from the sign of
' the mass flow and whether the junction is the pipe's upstream junction. Each branch first
' chooses the pipe whose properties describe the resistance, then chooses a loss factor K by
' junction type. K comes from the per-pipe KLJ_ direction arrays, junction constants or finder
' helpers such as FindKFactor and FindTeeLoss. K is then scaled by the junction's design factor,
' density and the pipe's reduced flow area, using shared JctObj, PipeObj and
' ComponentData.SystemData state.
Partial Module SolveMod

#Region "Calc Pressure Drop across junctions for Transient Flow"

    ''' <summary>
    ''' Returns the scaled resistance for pipe Pipe at junction jct, and writes the clamped,
    ''' unscaled K to KFactor. DP is passed by reference only to FindKFactorReliefValve. TimeStep
    ''' and IsTransientFlow reach the tee and non-Newtonian helpers. ForceNewtonian is forwarded
    ''' only on some paths: the control valve JctConstant path, the general valve FindKFactor path
    ''' and the Case Else JctConstant paths. Every other non-Newtonian correction call passes False.
    ''' </summary>
    Friend Function RJct(ByRef jct As Integer, ByRef Pipe As Integer, ByVal mdot As Double, Optional ByRef DP As Double = 0.0, Optional ByRef TimeStep As Integer = -1, Optional ByRef KFactor As Single = 0, Optional ByRef IsTransientFlow As Boolean = False, Optional ByVal ForceNewtonian As Boolean = False) As Double

        'calculate K Factor for incoming pipe mdot
        If ErrorTrap = True Then On Error GoTo ErrorHandler
        ' Stays zero on any path that assigns nothing to it, so junction types a branch does not
        ' list contribute no loss on that side.
        Dim Kfact As Single = 0
        ' Chosen in every flow branch before K is found. It supplies density, area and the
        ' Reynolds-number pipe for the finders, and for the final scaling.
        Dim Resistance_PipeInd As Integer


        'Observe traps
        Select Case JctObj(jct).JctType
            ' These types return zero before any pipe lookup. juncPRESSURE_BOUNDARY_CONDITION is a
            ' different member from juncPressureBoundary and is not screened here; it is handled
            ' with plain pipes further down.
            Case GlobalDeclarations.juncEnum.juncInvalid, GlobalDeclarations.juncEnum.juncXCONN, GlobalDeclarations.juncEnum.juncPressureBoundary, GlobalDeclarations.juncEnum.juncXCONN4
                Return 0.0 'no pressure drop if these component junctions
        End Select

        ' With exactly zero flow, K is zero. The resistance pipe is still chosen so the return
        ' expression has a valid index, and the result is zero whenever that denominator is finite
        ' and nonzero.
        If mdot = 0.0 Then
            'assign pipe for determination of Reynolds number (used only with tees or 3-leg crosses)
            Select Case JctObj(jct).JctType
                ' Rule used in all four branches: the listed types use the calling pipe. Every
                ' other type uses the pipe in slot CIdx2 when its signed index is positive,
                ' otherwise the pipe in slot CIdx1. For example, a valve whose CIdx2 signed index
                ' is -7 takes the pipe in slot CIdx1.
                Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncSPRAY, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE, GlobalDeclarations.juncEnum.juncThreeWayValve
                    Resistance_PipeInd = Pipe 'use current pipe in flow calculation
                Case Else
                    If JctObj(jct).PipeIndexSigned(CIdx2) > 0 Then
                        Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx2)
                    Else
                        Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx1)
                    End If
            End Select
            Kfact = 0.0
        ElseIf mdot > 0 Then 'indicates marching from current junction to incoming pipe
            ' The four branches map to the plain-pipe arrays as follows: positive flow with jct
            ' upstream uses KLJ_UpJctFlowPositive, positive flow otherwise uses
            ' KLJ_DownJctFlowPositive, negative flow with jct upstream uses KLJ_UpJctFlowNegative,
            ' and negative flow otherwise uses KLJ_DownJctFlowNegative. This branch and the last
            ' one carry the full component list. The other two cover only a few types.
            If PipeObj(Pipe).UpstreamJctIndex = jct Then
                'pipe junction K factor
                'assign pipe for determination of Reynolds number (used only with tees or 3-leg crosses)
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncSPRAY, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE, GlobalDeclarations.juncEnum.juncThreeWayValve
                        Resistance_PipeInd = Pipe 'use current pipe in flow calculation
                    Case Else
                        If JctObj(jct).PipeIndexSigned(CIdx2) > 0 Then
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx2)
                        Else
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx1)
                        End If
                End Select
                'pipe is at upstream end of junction
                'marching here against the flow direction
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE
                        ' The direction-specific pipe K is multiplied by the non-Newtonian
                        ' correction for the resistance pipe. For these types the resistance pipe
                        ' is the calling pipe itself.
                        Kfact = KLJ_UpJctFlowPositive(Pipe) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                    Case GlobalDeclarations.juncEnum.juncNO_CONNECT
                        Kfact = 0.0
                    Case GlobalDeclarations.juncEnum.juncSPRAY
                        'upstream pipe has both K-factor and R_Spray
                        Kfact = KLJ_UpJctFlowPositive(Pipe)
                        ' The spray resistance is added only when the junction has no equation
                        ' number of its own and SprayJctIsOpen reports it open. Otherwise only the
                        ' pipe K is kept.
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            ' This converts RSpray into K units so that the return expression maps
                            ' it back. With DesignFactor 1 and equal pipe and junction densities,
                            ' the returned value from this term alone is RSpray times the
                            ' non-Newtonian correction. A differing junction density scales it by
                            ' the pipe-to-junction density ratio.
                            Kfact += JctObj(jct).JSpray.RSpray * 2 * GC * PipeObj(Resistance_PipeInd).rho * PipeObj(Resistance_PipeInd).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        ' The correction multiplies the sum, spray term included, and receives the
                        ' spray LossType where other cases pass CIdx1.
                        Kfact *= GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)

                    Case GlobalDeclarations.juncEnum.juncCHECK_VALVE
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.SwingCheck Then
                            ' For both swing and translating models, SpecialConditionSolver 2
                            ' switches to the general FindKFactor with the valve's FlowType. Any
                            ' other value uses the model-specific finder, which takes no flow
                            ' type. Other inertia models always use FindKFactor.
                            If JctObj(jct).SpecialConditionSolver = 2 Then
                                Kfact = FindKFactor(jct, JctObj(jct).JCheckValve.LossType, JctObj(jct).JCheckValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                            Else
                                Kfact = FindKFactorSwingCheckValve(jct, JctObj(jct).JCheckValve.LossType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                            End If
                        ElseIf JctObj(jct).JCheckValve.ValveInertiaModel = CheckValve.checkvalveInertiaType.TranslatingDisk Then
                            If JctObj(jct).SpecialConditionSolver = 2 Then
                                Kfact = FindKFactor(jct, JctObj(jct).JCheckValve.LossType, JctObj(jct).JCheckValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                            Else
                                Kfact = FindKFactorTranslatingCheckValve(jct, JctObj(jct).JCheckValve.LossType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                            End If
                        Else
                            Kfact = FindKFactor(jct, JctObj(jct).JCheckValve.LossType, JctObj(jct).JCheckValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                        End If

                    Case GlobalDeclarations.juncEnum.juncCONTROL_VALVE
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If JctObj(jct).JControlValve.ValveType = controlValveTypeEnum.Sharp_edged_orifice Then
                            'special throttling orifice valve
                            If JctObj(jct).SpecialConditionSolver = 2 Then
                                Kfact = 0.0 'Open as known equation
                            Else
                                ' Unlike the other finder calls, this passes orificeLoss with flow
                                ' type 0 and an area of -1.0F instead of the junction's
                                ' PipeAreaForLossSqFt.
                                Kfact = FindKFactor(jct, LossTypeEnum.orificeLoss, 0, mdot, Resistance_PipeInd, -1.0F, False)
                            End If
                        Else
                            ' Non-orifice control valves get K only in the Inadequate state. In
                            ' any other state, K stays zero on this side.
                            If JctObj(jct).GetJctState() = jctstatusEnum.jctstatusInadequate Then
                                Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, ForceNewtonian)
                            End If
                        End If

                    Case GlobalDeclarations.juncEnum.juncELBOW
                        ' Elbow selection: type 4 under the 3K method uses FindJct3KFactor; type 5
                        ' under either equivalent-length method uses FindJctEquivLengthFactor.
                        ' Type 0 with R_D from 0.5 up to but not including 1.0 uses
                        ' K_Bend_Miller_Smooth, and everything else uses JctConstant. For example,
                        ' R_D 0.75 goes to the Miller path, while R_D 1.0 falls through to
                        ' JctConstant.
                        If ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JElbow.ElbowType = 4 Then
                            Kfact = FindJct3KFactor(jct, Pipe, mdot)
                        ElseIf ((ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English) Or (ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric)) And JctObj(jct).JElbow.ElbowType = 5 Then
                            Kfact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                            ' Rescales the equivalent-length K by the base area ratio squared. A
                            ' ratio of 0.8 divides K by 0.64, raising it by about 56 percent.
                            Kfact /= JctObj(jct).BaseAreaRatio ^ 2
                        ElseIf JctObj(jct).JElbow.ElbowType = 0 And JctObj(jct).JElbow.R_D < 1.0 And JctObj(jct).JElbow.R_D >= 0.5 Then
                            Kfact = K_Bend_Miller_Smooth(jct, Pipe, mdot)
                        Else
                            Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                        End If

                    Case GlobalDeclarations.juncEnum.juncSURGE_FEEDTANK
                        Kfact = FindKFactor(jct, JctObj(jct).JGenComp.LossType, JctObj(jct).JGenComp.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncHeatExch
                        Kfact = FindKFactor(jct, JctObj(jct).JHeatExch.LossType, JctObj(jct).JHeatExch.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncOrifice
                        Kfact = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncRELIEF_VALVE
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If JctObj(jct).SpecialCondition = specialConditionEnum.scndJ_VAPOR_VALVE_CLOSED Then
                            Kfact = 0.0
                        Else
                            Select Case JctObj(jct).JReliefValve.ValveType
                                ' On this side and its mirror in the last branch, rupture disks
                                ' share the Standard loss-type split. In the other two branches a
                                ' rupture disk gives zero.
                                Case controlValveTypeEnum.Standard, controlValveTypeEnum.RuptureDisk
                                    Select Case JctObj(jct).JReliefValve.LossType
                                        Case LossTypeEnum.valveCheckCurvesLoss, LossTypeEnum.valveCheckDetailedLoss
                                            ' Curve and detailed loss types go through the
                                            ' relief-valve finder, which also receives DP by
                                            ' reference.
                                            Kfact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                                        Case Else
                                            Kfact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                                    End Select
                                ' An orifice-type relief valve gives zero on this side. In the
                                ' other two branches it can receive a K when it has no equation
                                ' number and is Open.
                                Case controlValveTypeEnum.Sharp_edged_orifice
                                    'special throttling orifice valve
                                    Kfact = 0.0
                            End Select
                        End If

                    Case GlobalDeclarations.juncEnum.juncSTRAINER, GlobalDeclarations.juncEnum.juncFILTER
                        Kfact = FindKFactor(jct, JctObj(jct).JScreen.LossType, JctObj(jct).JScreen.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncVenturi
                        Kfact = FindKFactor(jct, JctObj(jct).JVenturi.LossType, JctObj(jct).JVenturi.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncValve
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                            Kfact = FindJct3KFactor(jct, Pipe, mdot)
                        ElseIf ((ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English) Or (ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric)) And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                            Kfact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                            Kfact /= JctObj(jct).BaseAreaRatio ^ 2
                        Else
                            Kfact = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                        End If

                    Case GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncXCONN3
                        ' Both tee and three-leg cross use FindTeeLoss with the correction
                        ' applied. Only juncTEE_SINGLE is later exempt from zeroing a negative K,
                        ' so a negative XCONN3 value is clamped.
                        Kfact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)

                    Case GlobalDeclarations.juncEnum.juncThreeWayValve
                        ' K is chosen by which leg the calling pipe is. The pipe in slot CIdx2
                        ' takes K1Solver and the pipe in slot CIdx3 takes K2Solver. Any other
                        ' pipe, such as the one in slot CIdx1, leaves K at zero.
                        If Pipe = JctObj(jct).PipeIndex(CIdx2) Then 'use normal case K1Solver
                            Kfact = JctObj(jct).JThreeWayValve.K1Solver
                        ElseIf Pipe = JctObj(jct).PipeIndex(CIdx3) Then 'when not constant use normal case K2Solver
                            Kfact = JctObj(jct).JThreeWayValve.K2Solver
                        End If

                    Case GlobalDeclarations.juncEnum.juncFILL 'pressure drop calculated as flowing 
                        ' The fill junction's pressure drop is handled by its own equation, so K
                        ' contributes nothing here.
                        Kfact = 0.0
                        'Just to set initial guess, pressure drop equation is solved not K.

                    Case Else 'includes juncFLOW_BC
                        ' Any type not matched above takes its first junction constant times the
                        ' correction, with ForceNewtonian forwarded.
                        Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, ForceNewtonian)
                End Select
            Else 'marching here in the direction of the flow
                'pipe is at the downstream end of junction
                'pipe junction K factor
                'assign pipe for determination of Reynolds number (used only with tees or 3-leg crosses)
                Select Case JctObj(jct).JctType
                    ' Reached for positive flow when jct is not the pipe's upstream junction. The
                    ' resistance pipe follows the same rule as at the top of the function.
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncSPRAY, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE, GlobalDeclarations.juncEnum.juncThreeWayValve
                        Resistance_PipeInd = Pipe 'use current pipe in flow calculation
                    Case Else
                        If JctObj(jct).PipeIndexSigned(CIdx2) > 0 Then
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx2)
                        Else
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx1)
                        End If
                End Select
                ' Only plain pipes, no-connect, spray, flow-known, relief valve, valve, orifice,
                ' tee and three-way valve are listed here. This branch has no Case Else, so
                ' elbows, check valves, control valves and other types leave K at zero on this
                ' side.
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE
                        Kfact = KLJ_DownJctFlowPositive(Pipe) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                    Case GlobalDeclarations.juncEnum.juncNO_CONNECT
                        Kfact = 0.0
                    Case GlobalDeclarations.juncEnum.juncSPRAY
                        Kfact = KLJ_DownJctFlowPositive(Pipe)
                        'upstream pipe has both K-factor and R_Spray
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            Kfact += JctObj(jct).JSpray.RSpray * 2 * GC * PipeObj(Resistance_PipeInd).rho * PipeObj(Resistance_PipeInd).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfact *= GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)
                    Case GlobalDeclarations.juncEnum.juncFLOWKNOWN
                        ' A flow-known junction contributes K on this side only when its Position
                        ' is CIdx1. The negative-flow upstream branch tests CIdx0 instead.
                        If JctObj(jct).JFlowKnown.Position = CIdx1 Then 'enter into system at this junction 
                            Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                        End If
                    Case GlobalDeclarations.juncEnum.juncRELIEF_VALVE
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If JctObj(jct).SpecialCondition = specialConditionEnum.scndJ_VAPOR_VALVE_CLOSED Then
                            Kfact = 0.0
                        Else
                            Select Case JctObj(jct).JReliefValve.ValveType
                                Case controlValveTypeEnum.Standard
                                    Select Case JctObj(jct).JReliefValve.LossType
                                        Case LossTypeEnum.valveCheckCurvesLoss, LossTypeEnum.valveCheckDetailedLoss
                                            Kfact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                                        Case Else
                                            Kfact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                                    End Select
                                ' A rupture disk adds no loss on this side.
                                Case controlValveTypeEnum.RuptureDisk
                                    Kfact = 0.0
                                Case controlValveTypeEnum.Sharp_edged_orifice
                                    'special throttling orifice valve
                                    If JctObj(jct).JctEqnNumber = 0 And JctObj(jct).GetJctState() = jctstatusEnum.jctstatusOpen Then
                                        Select Case JctObj(jct).JReliefValve.LossType
                                            Case LossTypeEnum.valveCheckCurvesLoss, LossTypeEnum.valveCheckDetailedLoss
                                                Kfact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                                            Case Else
                                                Kfact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                                        End Select
                                    End If
                            End Select
                        End If

                    Case GlobalDeclarations.juncEnum.juncValve
                        ' Valves and orifices add K on this side only when ExitType is -1. Any
                        ' other ExitType leaves K at zero here.
                        If JctObj(jct).JValve.ExitType = -1 Then 'only use this pressure drop for specified pipe flow direction
                            If ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                                Kfact = FindJct3KFactor(jct, Pipe, mdot)
                            ElseIf ((ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English) Or (ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric)) And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                                Kfact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                                Kfact /= JctObj(jct).BaseAreaRatio ^ 2
                            Else
                                Kfact = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                            End If
                        End If

                    Case GlobalDeclarations.juncEnum.juncOrifice
                        If JctObj(jct).JOrifice.ExitType = -1 Then 'only use this pressure drop for specified pipe flow direction
                            'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                            Kfact = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                        End If

                    Case GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncXCONN3
                        Kfact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)

                    Case GlobalDeclarations.juncEnum.juncThreeWayValve
                        If Pipe = JctObj(jct).PipeIndex(CIdx2) Then 'use normal case K1Solver
                            Kfact = JctObj(jct).JThreeWayValve.K1Solver
                        ElseIf Pipe = JctObj(jct).PipeIndex(CIdx3) Then 'when not constant use normal case K2Solver
                            Kfact = JctObj(jct).JThreeWayValve.K2Solver
                        End If
                End Select
            End If
        ElseIf mdot < 0 Then
            ' Negative flow with jct as the pipe's upstream junction. It mirrors the positive-flow
            ' branch above with the same short list and no Case Else, and it uses
            ' KLJ_UpJctFlowNegative for plain pipes.
            If PipeObj(Pipe).UpstreamJctIndex = jct Then 'marching here in the direction of the flow
                'pipe is at the upstream end of junction
                'pipe junction K factor
                'assign pipe for determination of Reynolds number (used only with tees or 3-leg crosses)
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncSPRAY, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE, GlobalDeclarations.juncEnum.juncThreeWayValve
                        Resistance_PipeInd = Pipe 'use current pipe in flow calculation
                    Case Else
                        If JctObj(jct).PipeIndexSigned(CIdx2) > 0 Then
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx2)
                        Else
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx1)
                        End If
                End Select
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE
                        Kfact = KLJ_UpJctFlowNegative(Pipe) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                    Case GlobalDeclarations.juncEnum.juncNO_CONNECT
                        Kfact = 0.0
                    Case GlobalDeclarations.juncEnum.juncSPRAY
                        Kfact = KLJ_UpJctFlowNegative(Pipe)
                        'upstream pipe has both K-factor and R_Spray
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            Kfact += JctObj(jct).JSpray.RSpray * 2 * GC * PipeObj(Resistance_PipeInd).rho * PipeObj(Resistance_PipeInd).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfact *= GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)
                    Case GlobalDeclarations.juncEnum.juncFLOWKNOWN
                        ' Here the flow-known test uses Position CIdx0, the opposite slot from the
                        ' positive-flow branch.
                        If JctObj(jct).JFlowKnown.Position = CIdx0 Then 'enter into system at this junction 
                            Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                        End If
                    Case GlobalDeclarations.juncEnum.juncRELIEF_VALVE
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If JctObj(jct).SpecialCondition = specialConditionEnum.scndJ_VAPOR_VALVE_CLOSED Then
                            Kfact = 0.0
                        Else
                            Select Case JctObj(jct).JReliefValve.ValveType
                                Case controlValveTypeEnum.Standard
                                    Select Case JctObj(jct).JReliefValve.LossType
                                        Case LossTypeEnum.valveCheckCurvesLoss, LossTypeEnum.valveCheckDetailedLoss
                                            Kfact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                                        Case Else
                                            Kfact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                                    End Select
                                Case controlValveTypeEnum.RuptureDisk
                                    Kfact = 0.0
                                Case controlValveTypeEnum.Sharp_edged_orifice
                                    'special throttling orifice valve
                                    If JctObj(jct).JctEqnNumber = 0 And JctObj(jct).GetJctState() = jctstatusEnum.jctstatusOpen Then
                                        Select Case JctObj(jct).JReliefValve.LossType
                                            Case LossTypeEnum.valveCheckCurvesLoss, LossTypeEnum.valveCheckDetailedLoss
                                                Kfact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                                            Case Else
                                                Kfact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                                        End Select
                                    End If
                            End Select
                        End If

                    Case GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncXCONN3
                        Kfact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)

                    Case GlobalDeclarations.juncEnum.juncThreeWayValve
                        If Pipe = JctObj(jct).PipeIndex(CIdx2) Then 'use normal case KSolver
                            Kfact = JctObj(jct).JThreeWayValve.K1Solver
                        ElseIf Pipe = JctObj(jct).PipeIndex(CIdx3) Then 'when not constant use normal case KSolver
                            Kfact = JctObj(jct).JThreeWayValve.K2Solver
                        End If
                End Select

            Else
                'here if upstream end of pipe
                'marching here in the opposite direction of the flow

                'assign pipe for determination of Reynolds number (used only with tees or 3-leg crosses)
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncSPRAY, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE, GlobalDeclarations.juncEnum.juncThreeWayValve
                        Resistance_PipeInd = Pipe 'use current pipe in flow calculation
                    Case Else
                        If JctObj(jct).PipeIndexSigned(CIdx2) > 0 Then
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx2)
                        Else
                            Resistance_PipeInd = JctObj(jct).PipeIndex(CIdx1)
                        End If
                End Select

                ' This mirrors the first branch with several differences. Check valves, elbows and
                ' fill junctions have no case here, so they fall to Case Else and take JctConstant
                ' times the correction. An orifice-type control valve gives zero unconditionally,
                ' and NATURAL_CIRCULATION1 gives zero.
                Select Case JctObj(jct).JctType
                    Case GlobalDeclarations.juncEnum.juncPIPE_SINGLE, GlobalDeclarations.juncEnum.juncPRESSURE_BOUNDARY_CONDITION, GlobalDeclarations.juncEnum.juncPIPE_WYE, GlobalDeclarations.juncEnum.juncBACKFLOW_VALVE
                        Kfact = KLJ_DownJctFlowNegative(Pipe) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)
                    Case GlobalDeclarations.juncEnum.juncNO_CONNECT
                        Kfact = 0.0
                    Case GlobalDeclarations.juncEnum.juncSPRAY
                        Kfact = (KLJ_DownJctFlowNegative(Pipe))
                        'upstream pipe has both K-factor and R_Spray
                        If JctObj(jct).JctEqnNumber = 0 And SprayJctIsOpen(jct) Then
                            Kfact += JctObj(jct).JSpray.RSpray * 2 * GC * PipeObj(Resistance_PipeInd).rho * PipeObj(Resistance_PipeInd).Area(diaChangeEnum.diaSolverReduced) ^ 2 / 0.0069444438888889
                        End If
                        Kfact *= GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, JctObj(jct).JSpray.LossType, TimeStep, -1.2201901E+20F, False)

                    Case GlobalDeclarations.juncEnum.juncSURGE_FEEDTANK
                        Kfact = FindKFactor(jct, JctObj(jct).JGenComp.LossType, JctObj(jct).JGenComp.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncCONTROL_VALVE
                        If JctObj(jct).JControlValve.ValveType = controlValveTypeEnum.Sharp_edged_orifice Then
                            'special throttling orifice valve
                            Kfact = 0.0 'assume open for minor losses
                        Else
                            ' As in the first branch, only the Inadequate state assigns K. Other
                            ' states leave zero.
                            If JctObj(jct).GetJctState() = jctstatusEnum.jctstatusInadequate Then
                                Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, ForceNewtonian)
                            End If
                        End If

                    Case GlobalDeclarations.juncEnum.juncHeatExch
                        Kfact = FindKFactor(jct, JctObj(jct).JHeatExch.LossType, JctObj(jct).JHeatExch.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncOrifice
                        Kfact = FindKFactor(jct, JctObj(jct).JOrifice.LossType, JctObj(jct).JOrifice.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncRELIEF_VALVE
                        'note that use of PipeAreaForLossSqFt requires that useUserSpecifiedKFactor No/Closed be initialized appropriate for where this function is used
                        If JctObj(jct).SpecialCondition = specialConditionEnum.scndJ_VAPOR_VALVE_CLOSED Then
                            Kfact = 0.0
                        Else
                            Select Case JctObj(jct).JReliefValve.ValveType
                                Case controlValveTypeEnum.Standard, controlValveTypeEnum.RuptureDisk
                                    Select Case JctObj(jct).JReliefValve.LossType
                                        Case LossTypeEnum.valveCheckCurvesLoss, LossTypeEnum.valveCheckDetailedLoss
                                            Kfact = FindKFactorReliefValve(jct, JctObj(jct).JReliefValve.LossType, mdot, DP, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt)
                                        Case Else
                                            Kfact = FindKFactor(jct, JctObj(jct).JReliefValve.LossType, JctObj(jct).JReliefValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)
                                    End Select
                                Case controlValveTypeEnum.Sharp_edged_orifice
                                    'special throttling orifice valve
                                    Kfact = 0.0
                            End Select
                        End If

                    Case GlobalDeclarations.juncEnum.juncSTRAINER, GlobalDeclarations.juncEnum.juncFILTER
                        Kfact = FindKFactor(jct, JctObj(jct).JScreen.LossType, JctObj(jct).JScreen.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncVenturi
                        Kfact = FindKFactor(jct, JctObj(jct).JVenturi.LossType, JctObj(jct).JVenturi.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, False)

                    Case GlobalDeclarations.juncEnum.juncValve
                        'note that PipeAreaForLossSqFt is not yet initialized when this is called
                        If ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethod3K And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceDarby3K Then
                            Kfact = FindJct3KFactor(jct, Pipe, mdot)
                        ElseIf ((ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English) Or (ComponentData.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric)) And JctObj(jct).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                            Kfact = FindJctEquivLengthFactor(jct, Pipe, mdot)
                            Kfact /= JctObj(jct).BaseAreaRatio ^ 2
                        Else
                            Kfact = FindKFactor(jct, JctObj(jct).JValve.LossType, JctObj(jct).JValve.FlowType, mdot, Resistance_PipeInd, JctObj(jct).PipeAreaForLossSqFt, ForceNewtonian)
                        End If

                    ' Only this branch zeroes this type; in the first branch it falls to Case Else
                    ' and gets JctConstant.
                    Case GlobalDeclarations.juncEnum.juncNATURAL_CIRCULATION1 'address singularity only on returning from ambient
                        Kfact = 0.0

                    Case GlobalDeclarations.juncEnum.juncTEE_SINGLE, GlobalDeclarations.juncEnum.juncXCONN3
                        Kfact = FindTeeLoss(jct, Pipe, TimeStep, IsTransientFlow) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, False)

                    Case GlobalDeclarations.juncEnum.juncThreeWayValve
                        If Pipe = JctObj(jct).PipeIndex(CIdx2) Then 'use normal case K1Solver
                            Kfact = JctObj(jct).JThreeWayValve.K1Solver
                        ElseIf Pipe = JctObj(jct).PipeIndex(CIdx3) Then 'when not constant use normal case K2Solver
                            Kfact = JctObj(jct).JThreeWayValve.K2Solver
                        End If

                    ' Catches every type not listed in this branch, including check valves,
                    ' elbows, fill and flow-known junctions, and applies the first junction
                    ' constant with ForceNewtonian forwarded.
                    Case Else
                        Kfact = JctConstant(jct, CIdx0) * GetKCorrectForNonnewtonian(jct, Resistance_PipeInd, CIdx1, TimeStep, -1.2201901E+20F, ForceNewtonian)
                End Select
            End If
        End If
        ' Negative K is zeroed for every type except juncTEE_SINGLE. A tee returning -0.3 keeps
        ' -0.3, while a valve returning -0.3 becomes 0.
        If Kfact < 0.0 And JctObj(jct).JctType <> GlobalDeclarations.juncEnum.juncTEE_SINGLE Then
            Kfact = 0.0
        End If
        ' The caller receives K after clamping but before the design factor and scaling are
        ' applied.
        KFactor = Kfact

        ' The result is DesignFactor times K times one half times the constant, divided by GC, the
        ' junction density and the squared reduced area of the resistance pipe. For example,
        ' DesignFactor 1.2 and K 3 give a numerator of 1.8 times the constant. Density comes from
        ' GetRhoAtJct, not the pipe density used in the spray conversion.
        Return JctObj(jct).DesignFactor * Kfact * 0.5 * 0.0069444438888889 / (GC * GetRhoAtJct(jct, Resistance_PipeInd) * PipeObj(Resistance_PipeInd).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced) ^ 2)

ErrorHandler:
        ' This handler is reached only through the On Error set when ErrorTrap is True, because
        ' the normal path returns before the label. It yields a tiny positive resistance rather
        ' than zero.
        Return 0.0000000001
    End Function

#End Region

End Module
