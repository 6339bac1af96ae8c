' Fills the solver's loss table JctConstant from each junction's loss input, either for one
' junction or for every junction from 1 to MaxJctIndex. For each junction it first refreshes the
' pipe area used for loss, then branches on junction type and loss type. Most branches produce a
' loss coefficient, usually a K divided by the square of BaseAreaRatio and scaled by the loss
' multiplier, or a K converted from a Cv, Kv or discharge coefficient against one connected pipe.
' Curve-fit losses go to SetupJctVarLoss or to the raw data set named by the junction. Spray-type
' junctions also set a spray resistance RSpray and the flow MDotSpray, and ScaledSprayR keeps a
' per-junction record in SprayRBase so that a design factor applied to a carried-over RSpray does
' not compound from call to call.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>
    ''' LocalJctIndex above 0 limits the pass to that one junction; 0 or a negative value processes
    ''' all of them. SetAll selects the full setup. With SetAll false, the following are not
    ''' refreshed: curve-fit arrays, Spray junctions, manual damper set points, flow junction
    ''' constants and pipe-specific K values. Pipe areas are then refreshed only under the check
    ''' below. Cases that write nothing leave that junction's existing JctConstant row as it was.
    ''' </summary>
    Friend Sub SetJctLossData(Optional ByVal LocalJctIndex As Integer = 0, Optional ByRef SetAll As Boolean = True, Optional ByRef UpdateSTP As Boolean = False)

        Dim CvSolver As Single
        Dim Ro As Single
        Dim j As Integer
        Dim JctIndex As Integer, EndingJctIndex As Integer
        Dim KvSolver As Single
        Dim m As Integer
        Dim Constant(4) As Single, YValue As Single, K As Single
        Dim Xt As Single
        Dim DP As Single
        Dim P As Single


        ' Example: LocalJctIndex = 7 gives the range 7 to 7, while LocalJctIndex = 0 gives 1 to
        ' MaxJctIndex.
        If LocalJctIndex > 0 Then
            JctIndex = LocalJctIndex
            EndingJctIndex = LocalJctIndex
        Else
            JctIndex = 1
            EndingJctIndex = MaxJctIndex
        End If

        For j = JctIndex To EndingJctIndex

            ' Unqualified members here belong to JctObj(j). The nested With blocks below switch to
            ' a sub-object, which is why they spell out JctObj(j) for junction-level data such as
            ' pipe indices and BaseAreaRatio.
            With JctObj(j)
                'Some difficulties arose with using pipe area if it had been replaced with orifice or venturi area.
                '  In real life, I suppose junction dimensions would see if removed pipe was bigger than junction size
                '  In FATHOM, the area assigned to a disconnected pipe can be overwritten, even if it is larger than the junction assigned to the pipe.
                '  This patch checks for the cases that seem to occur here:
                '  IF pipe-specific and Orifice loss type,junction area is not used to define diameter, set diameter based on pipe diameter
                '  Element Change N77 added to adjust all input/solver parameters for pipe reversing, in particular, JctObj.PipeAreaforLoss
                '   Cannot reverse yet when lumped and pipe have different loss types/diameters.  Error message is generated
                '   When JctIndex is reset, PipeAreaForLossSqFt is restored to old value if the loss type or JctPipeEndType has been changed (for pipe-spec jcts)
                '    by ucLossSpec and various Element Change type calls.
                If SetAll Then
                    ' On a full setup the pipe area for loss is refreshed to the solver-reduced
                    ' diameter every time, before any loss constant of this junction is computed.
                    .UpdatePipeAreaForLoss(diaChangeEnum.diaSolverReduced)
                Else
                    ' On a partial update the area is refreshed only when one is already assigned
                    ' (positive) and the base area type is at or below baseareaDownstream in the
                    ' enum order. A zero area, or a later base area type, keeps the current value.
                    If .PipeAreaForLossSqFt > 0 Then 'Must be a dependent (or uncoupled independent??) junction.
                        If .SpecificJunctionType.BaseAreaType <= BaseAreaTypeEnum.baseareaDownstream Then
                            .UpdatePipeAreaForLoss(diaChangeEnum.diaSolverReduced)
                        End If
                    End If
                End If

                ' Most cases write the junction's constant into JctConstant(j, 0); linear relief
                ' losses also fill columns 1 to 4. A common form is K / BaseAreaRatio^2 *
                ' multiplier. For example, K = 0.5, BaseAreaRatio = 0.5 and multiplier 1.2 give
                ' 0.5 / 0.25 * 1.2 = 2.4.
                Select Case .JctType
                    Case JunctionType.NoSpecialLoss
                        '
                    Case JunctionType.TeeBranch
                        ' The area-change value is read in solver units and divided by the squared
                        ' base area ratio, with no loss multiplier. CSng narrows the Double result
                        ' to the Single table.
                        JctConstant(j, 0) = CSng(.JAreaChange(diaChangeEnum.diaSolver) / .BaseAreaRatio ^ 2)
                        '
                    Case JunctionType.PipeSpecific
                        If SetAll Then
                            ' Pipe-specific K values are set only on a full setup; a partial
                            ' update keeps whatever SetPipeSpecificJctKValues stored earlier.
                            SetPipeSpecificJctKValues(j)

                        End If
                    ' Check valves branch on loss type; a loss type not listed here leaves
                    ' JctConstant(j, 0) unchanged.
                    Case JunctionType.CheckValve
                        With .JCheckValve
                            Select Case .LossType
                                Case LossTypeEnum.CVCvLoss
                                    ' Cv is converted to K against one connected pipe:
                                    ' PipeIndex(1) when its signed index is positive, otherwise
                                    ' PipeIndex(2). The same choice of m recurs for every Cv, Kv
                                    ' and spray conversion below.
                                    If JctObj(j).PipeIndexSigned(1) > 0 Then
                                        m = JctObj(j).PipeIndex(1)
                                    Else
                                        m = JctObj(j).PipeIndex(2)
                                    End If
                                    ' The Cv is taken in input units, and the multiplier is
                                    ' applied to the resulting K rather than to the Cv.
                                    JctConstant(j, 0) = Solver3.K_From_Cv_Fathom(m, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue

                                Case LossTypeEnum.CVKvLoss
                                    If JctObj(j).PipeIndexSigned(1) > 0 Then
                                        m = JctObj(j).PipeIndex(1)
                                    Else
                                        m = JctObj(j).PipeIndex(2)
                                    End If
                                    JctConstant(j, 0) = Solver3.K_From_Kv_Fathom(m, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue

                                Case LossTypeEnum.CVKLoss
                                    ' A direct K needs no pipe lookup; it is only corrected by the
                                    ' area ratio and the multiplier.
                                    JctConstant(j, 0) = (.LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue

                                Case LossTypeEnum.CVCVChangingLoss, LossTypeEnum.CVKChangingLoss
                                    ' Curve fits other than type 2 get their five constants scaled
                                    ' by the loss multiplier, then SetupJctVarLoss stores them
                                    ' with the flow and pressure types and units. Type 2 instead
                                    ' prepares the raw data set whose file name the junction
                                    ' holds. With SetAll false neither runs, so nothing is
                                    ' re-prepared in this pass. The same block recurs for the
                                    ' other curve-fit losses below.
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        ' Only a positive set index is used; for 0 the raw-data
                                        ' arrays are not set up in this pass and no error is
                                        ' raised.
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        'Problem if RawSetIndex = 0, when loading bfm files
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                            End Select
                        End With
                        '
                    Case JunctionType.Damper
                        With .JControlValve
                            ' A non-manual damper gets its full-open loss. Cv or Kv comes from
                            ' FullOpenLoss when CvKvFromTable is 0; otherwise it is read from
                            ' OpenPctInfo at an opening of 100. The pipe m for the conversion is
                            ' picked as elsewhere.
                            If Not .ValveType = ValveTypeEnum.CONTROL_INLINE_MANUAL Then
                                If JctObj(j).PipeIndexSigned(1) > 0 Then
                                    m = JctObj(j).PipeIndex(1)
                                Else
                                    m = JctObj(j).PipeIndex(2)
                                End If
                                Select Case .LossType
                                    Case LossTypeEnum.CVCvLoss
                                        If .CvKvFromTable = 0 Then
                                            CvSolver = .FullOpenLoss
                                            Xt = .FullOpenXt
                                        Else 'CvKv values from table
                                            CvSolver = .OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0) 'get value for lift = full open
                                        End If
                                        ' Damper Cv and Kv conversions apply neither the loss
                                        ' multiplier nor the area ratio; the value goes straight
                                        ' to K for pipe m.
                                        JctConstant(j, 0) = K_From_Cv_Fathom(m, CvSolver)

                                    Case LossTypeEnum.CVKvLoss
                                        If .CvKvFromTable = 0 Then
                                            KvSolver = .FullOpenLoss
                                            Xt = .FullOpenXt
                                        Else 'CvKv values from table
                                            KvSolver = .OpenPctInfo.GetInterpolatedValue(100, 1, True, False, 0)
                                        End If
                                        JctConstant(j, 0) = K_From_Kv_Fathom(m, KvSolver)

                                    ' A K-type damper stores FullOpenLoss as it stands, with no
                                    ' area ratio or multiplier.
                                    Case LossTypeEnum.CVKLoss
                                        JctConstant(j, 0) = .FullOpenLoss

                                    ' Any other damper loss type clears the constant to 0.
                                    Case Else
                                        JctConstant(j, 0) = 0
                                End Select
                            ElseIf (.ValveType = ValveTypeEnum.CONTROL_INLINE_MANUAL) And SetAll Then

                                ' A manual damper stores a control set point rather than a loss,
                                ' and only on a full setup. Without control units the set point is
                                ' 0. A piezometric value is converted from its units to feet and
                                ' then to pressure through HToP on PipeIndex(1); any other value
                                ' goes through ConvertPressure.
                                If UnitsExist(.ControlUnits) Then
                                    If .ControlType = ValveControlTypeEnum.piezometric Then
                                        JctConstant(j, 0) = HToP(JctObj(j).PipeIndex(1), G, True, False) * (Convert_To_Feet(.ControlUnits) * .ControlValue)
                                    Else 'Convert back to pressure units here
                                        JctConstant(j, 0) = ConvertPressure(.ControlValue, .ControlUnits, "", -1)
                                    End If
                                Else
                                    JctConstant(j, 0) = 0
                                End If
                            End If
                        End With
                    Case JunctionType.SubmergedFlowOutlet
                        'No lookup required

                    Case JunctionType.PipeJunction
                        ' Liu bends with a radius ratio from 0.5 up to, but not including, 1.0 get
                        ' K from the current output flow of pipe m, so the result depends on the
                        ' flow at the time of the call. For example, R_D = 0.75 takes this path,
                        ' while R_D = 1.0 falls to the next branch.
                        If JctObj(j).JElbow.ElbowType = BendLiu And JctObj(j).JElbow.R_D < 1.0 And JctObj(j).JElbow.R_D >= 0.5 Then
                            If JctObj(j).PipeIndexSigned(1) > 0 Then
                                m = JctObj(j).PipeIndex(1)
                            Else
                                m = JctObj(j).PipeIndex(2)
                            End If
                            JctConstant(j, 0) = K_Bend_Miller_Smooth(j, m, PipeObj(m).OutputFlowPipe) / (JctObj(j).BaseAreaRatio ^ 2)
                        ElseIf JctObj(j).JElbow.ElbowType = BendLiu Or JctObj(j).JElbow.ElbowType = BendMiller Or JctObj(j).JElbow.ElbowType = BendIdelchik Then
                            ' Other Liu, Miller and Idelchik bends use the solver-unit loss value
                            ' with the area correction but no multiplier. All remaining elbow
                            ' types use the input value times the multiplier.
                            JctConstant(j, 0) = (JctObj(j).JElbow.LossValue(diaChangeEnum.diaSolver) / JctObj(j).BaseAreaRatio ^ 2)
                        Else
                            JctConstant(j, 0) = (JctObj(j).JElbow.LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * JctObj(j).JElbow.LossMultiplierValue
                        End If
                        '
                    Case JunctionType.FlowJct
                        'dummy node for data input only; no contribution to flow solution
                        If SetAll Then JctConstant(j, 0) = CSng(JctObj(j).JFlowKnown.LossValue / JctObj(j).BaseAreaRatio ^ 2)
                        '
                    Case JunctionType.EquipmentJct
                        '
                    Case JunctionType.GeneralJct
                        With .JGenComp
                            Select Case .LossType
                                ' Loss type 1 is a fixed K read through Item in input units. Types
                                ' 2 and 3 are curve fits handled like the check valve curves. Any
                                ' other loss type writes nothing.
                                Case 1
                                    JctConstant(j, 0) = (.Item(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                Case 2, 3
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        '  If not yet set up (RawSetIndex = 0) cannot find set name (RawDataFileName = "")
                                        '  Causes reading error for project saved from previously opened file
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                            End Select
                        End With
                        '
                    Case JunctionType.HeatExchJct
                        With .JHeatExch
                            Select Case .LossType
                                ' Heat exchangers follow the same rules as the general component:
                                ' type 1 is a fixed K, types 2 and 3 are curve fits.
                                Case 1
                                    JctConstant(j, 0) = (.Item(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                Case 2, 3
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        '  If not yet set up (RawSetIndex = 0) cannot find set name (RawDataFileName = "")
                                        '  Causes reading error for project saved from previously opened file
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                            End Select
                        End With
                        '
                    Case JunctionType.CombiningTeeJct
                        'nothing needed here; area change considered at main branch; K set in K subroutine
                        '
                    Case JunctionType.SplittingTeeJct
                        'nothing needed here; area change considered at main branch; K set in K subroutine
                    Case JunctionType.Orifice
                        With .JOrifice
                            ' Orifice types below 2 take the solver-unit loss value, corrected by
                            ' area ratio and multiplier. Type 2 first derives an opening area
                            ' ratio. Higher orifice types write nothing.
                            If .OrificeType < 2 Then
                                'sharp-edged orifice (.LossType = 2); ratio of orifice to pipe areas
                                JctConstant(j, 0) = CSng(.LossValue(diaChangeEnum.diaSolver) / JctObj(j).BaseAreaRatio ^ 2 * .LossMultiplierValue)
                            ElseIf .OrificeType = 2 Then
                                If UnitsExist(.FlowAreaUnits) Then
                                    ' Ro is the orifice flow area in solver units over the
                                    ' solver-reduced area of PipeIndex(1), and K_Orifice_From_Cd
                                    ' uses it. Without area units it defaults to 1. For example,
                                    ' an area of 0.05 over a pipe area of 0.2 gives Ro = 0.25.
                                    Ro = .FlowAreaSolver / PipeObj(JctObj(j).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                                Else
                                    Ro = 1.0!
                                End If
                                ' Only Cd, K and changing-curve losses are handled for a type 2
                                ' orifice; other loss types leave the constant unchanged.
                                Select Case .LossType
                                    Case LossTypeEnum.orificeCdLoss
                                        JctConstant(j, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), Ro) * .LossMultiplierValue
                                    Case LossTypeEnum.CVKLoss
                                        JctConstant(j, 0) = (.LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                    Case LossTypeEnum.CVCVChangingLoss, LossTypeEnum.CVKChangingLoss
                                        If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                            For m = 0 To 4
                                                Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                            Next m
                                            SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                        ElseIf SetAll And .CurveFitType = 2 Then
                                            Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                            'Problem if RawSetIndex = 0, when loading bfm files
                                            If RawSetIndex > 0 Then
                                                RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                            End If
                                        End If
                                End Select
                            End If
                        End With
                        '
                    Case JunctionType.PipeEntrance
                        ' Pipe entrances, like pipe exits below, only have their K values set on a
                        ' full setup.
                        If SetAll Then SetPipeSpecificJctKValues(j)
                        '
                    Case JunctionType.SetAreaJct
                        'can be set for any junction type (i.e.--Elbow, Special Loss....
                        '
                    Case JunctionType.ReliefValve
                        With .JReliefValve
                            Select Case .LossType
                                Case LossTypeEnum.CVCvLoss
                                    If JctObj(j).PipeIndexSigned(1) > 0 Then
                                        m = JctObj(j).PipeIndex(1)
                                    Else
                                        m = JctObj(j).PipeIndex(2)
                                    End If
                                    JctConstant(j, 0) = K_From_Cv_Fathom(m, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue
                                    ' For a spray relief valve the resistance comes from the
                                    ' multiplied Cv, the average density at the junction and two
                                    ' fixed factors: RSpray = 1 / ((Cv * multiplier)^2 * rho *
                                    ' 62.375 * 4.964028560100001E-06). MDotSpray takes the summed
                                    ' junction flow. Unlike the Spray junction type, this runs
                                    ' whether or not SetAll is set.
                                    If .ValveType = ValveTypeEnum.SPRAY Then
                                        .RSpray = 1 / ((.LossValue(diaChangeEnum.diaInput) * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(j) * 62.375 * 4.964028560100001E-06)
                                        .MDotSpray = SumFlowAtJct(j)
                                    End If

                                Case LossTypeEnum.CVKvLoss
                                    If JctObj(j).PipeIndexSigned(1) > 0 Then
                                        m = JctObj(j).PipeIndex(1)
                                    Else
                                        m = JctObj(j).PipeIndex(2)
                                    End If
                                    JctConstant(j, 0) = K_From_Kv_Fathom(m, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue
                                    If .ValveType = ValveTypeEnum.SPRAY Then
                                        ' Kv is first turned into a Cv so that the same resistance
                                        ' formula applies.
                                        CvSolver = Kv_To_Cv(.LossValue(diaChangeEnum.diaInput))
                                        .RSpray = 1 / ((CvSolver * .LossMultiplierValue) ^ 2 * AvgRhoAtJct(j) * 62.375 * 4.964028560100001E-06)
                                        .MDotSpray = SumFlowAtJct(j)
                                    End If

                                ' K relief losses are corrected by area ratio and multiplier like
                                ' other K inputs.
                                Case LossTypeEnum.CVKLoss
                                    JctConstant(j, 0) = .LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2 * .LossMultiplierValue
                                    If .ValveType = ValveTypeEnum.SPRAY Then
                                        If JctObj(j).PipeIndexSigned(1) > 0 Then
                                            m = JctObj(j).PipeIndex(1)
                                        Else
                                            m = JctObj(j).PipeIndex(2)
                                        End If
                                        ' With a K input, the spray Cv is recovered from the final
                                        ' K, which already includes the area ratio and multiplier,
                                        ' so the multiplier is not applied a second time in
                                        ' RSpray.
                                        YValue = Cv_From_K_Fathom(m, JctConstant(j, 0), diaChangeEnum.diaSolverReduced)
                                        .RSpray = 1 / (YValue ^ 2 * AvgRhoAtJct(j) * 62.375 * 4.964028560100001E-06)
                                        .MDotSpray = SumFlowAtJct(j)
                                    End If

                                ' Changing and linear losses share the curve-fit setup; only the
                                ' linear ones also copy pressure-scaled constants into the table.
                                Case LossTypeEnum.CVCVChangingLoss, LossTypeEnum.CVKChangingLoss, _
                                      LossTypeEnum.CVCvLinearLoss, LossTypeEnum.CVKLinearLoss
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                        ' Linear losses also fill JctConstant(j, 0 to 4) with the
                                        ' already multiplied constants times a pressure factor.
                                        ' For piezometric data the factor P is HToP on
                                        ' PipeIndex(1) with gravity 32.17404, times
                                        ' Convert_To_Feet of the pressure units. For pressure-drop
                                        ' data the factor DP converts one stored pressure unit to
                                        ' psid. With a factor of 2 and Constant = {1, 0.5, 0, 0,
                                        ' 0}, the row becomes {2, 1, 0, 0, 0}. Other pressure
                                        ' types leave the row to SetupJctVarLoss.
                                        If .LossType = LossTypeEnum.CVCvLinearLoss Or .LossType = LossTypeEnum.CVKLinearLoss Then
                                            Select Case .PressureType
                                                Case lossTypePiezometric
                                                    P = HToP(JctObj(j).PipeIndex(1), 32.17404, True, False) * Convert_To_Feet(.PressureUnits)
                                                    For m = 0 To 4
                                                        JctConstant(j, m) = P * Constant(m)
                                                    Next m
                                                Case lossTypePressureDrop
                                                    DP = ConvertPressure(1.0, .PressureUnits, "psid", -1)
                                                    For m = 0 To 4
                                                        JctConstant(j, m) = DP * Constant(m)
                                                    Next m
                                            End Select
                                        End If
                                        ' In this branch RSpray is not rebuilt from the curve. It
                                        ' is carried over from earlier calls, rescaled when the
                                        ' junction has an equation, and then replaced by 1 if
                                        ' zero. MDotSpray is refreshed from the summed junction
                                        ' flow.
                                        If .ValveType = ValveTypeEnum.SPRAY Then
                                            If JctObj(j).JctEqnNumber > 0 Then
                                                ' This path never recomputes RSpray, so the factor is
                                                ' applied to the unscaled value kept from the last
                                                ' call: 0.3 with a factor of 2 stays 0.6.
                                                .RSpray = ScaledSprayR(j, .RSpray, JctObj(j).DesignFactor)
                                            End If
                                            If .RSpray = 0 Then
                                                .RSpray = 1 ' so something not zero
                                            End If
                                            'note that RSpray alway < 1.0, so do not need to limit last flow
                                            .MDotSpray = SumFlowAtJct(j)
                                        End If
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        'Problem if RawSetIndex = 0, when loading bfm files
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                                    '
                                Case LossTypeEnum.CVCdLoss
                                    ' Cd relief valves reuse the orifice area-ratio rule: flow
                                    ' area in solver units over the solver-reduced area of
                                    ' PipeIndex(1), or 1 without area units.
                                    If UnitsExist(.FlowAreaUnits) Then
                                        Ro = .FlowAreaSolver / PipeObj(JctObj(j).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                                    Else
                                        Ro = 1.0!
                                    End If
                                    JctConstant(j, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), Ro) * .LossMultiplierValue
                                    If .ValveType = ValveTypeEnum.SPRAY Then
                                        If JctObj(j).PipeIndexSigned(1) > 0 Then
                                            m = JctObj(j).PipeIndex(1)
                                        Else
                                            m = JctObj(j).PipeIndex(2)
                                        End If
                                        ' The spray Cv is back-calculated from the Cd-derived K,
                                        ' which includes the multiplier, so RSpray follows the
                                        ' same formula as the Cv case.
                                        YValue = Cv_From_K_Fathom(m, JctConstant(j, 0), diaChangeEnum.diaSolverReduced)
                                        .RSpray = 1 / (YValue ^ 2 * AvgRhoAtJct(j) * 62.375 * 4.964028560100001E-06)
                                        .MDotSpray = SumFlowAtJct(j)
                                    End If
                                Case Else
                                    'not required anymore; junction can have ANY loss or component
                            End Select
                        End With

                        '
                    Case JunctionType.PipeExit
                        If SetAll Then SetPipeSpecificJctKValues(j)
                        '
                    Case JunctionType.Screen
                        With .JScreen
                            Select Case .LossType
                                Case 1
                                    ' Screen types below 4 use the solver-unit loss value and the
                                    ' rest use the input value. Both are area-ratio corrected and
                                    ' multiplied.
                                    If .ScreenType < 4 Then
                                        JctConstant(j, 0) = .LossValue(diaChangeEnum.diaSolver) / JctObj(j).BaseAreaRatio ^ 2 * .LossMultiplierValue
                                    Else
                                        JctConstant(j, 0) = (.LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                    End If
                                Case 2, 3
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        'Problem if RawSetIndex = 0, when loading bfm files
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                            End Select
                        End With
                        '
                    Case JunctionType.Spray
                        With .JSpray
                            ' Spray junctions are set up only on a full setup.
                            ' SetPipeSpecificJctKValues runs first, then RSpray is chosen by loss
                            ' type.
                            If SetAll Then
                                SetPipeSpecificJctKValues(j)
                                ' Loss type 0 needs flow area units and uses SprayCdA; type 1 uses
                                ' SprinklerCdA. RSpray is -1 in any of these cases: a non-empty
                                ' JctClosedBy, a special condition other than JctNone, or a CdA of
                                ' 0 or less.
                                If (.LossType = 0 And UnitsExist(.FlowAreaUnits)) Or (.LossType = 1) Then
                                    If .LossType = 0 Then
                                        K = .SprayCdA
                                    ElseIf .LossType = 1 Then
                                        K = .SprinklerCdA
                                    End If
                                    If Not String.IsNullOrEmpty(JctObj(j).JctClosedBy) Then
                                        .RSpray = -1
                                    ElseIf K > 0.0 And JctObj(j).SpecialConditionSolver = JctSpecialCondition.JctNone Then
                                        ' RSpray = 1 / (2 * CdA^2 * rho * 32.17404 /
                                        ' 0.0069444438888889), so doubling CdA divides RSpray by
                                        ' four.
                                        .RSpray = 1 / (2 * K ^ 2 * AvgRhoAtJct(j) * 32.17404 / 0.0069444438888889)
                                        ' RSpray was just recomputed, so the DesignFactor is
                                        ' applied once per call here.
                                        If JctObj(j).JctEqnNumber > 0 Then
                                            .RSpray = JctObj(j).DesignFactor * .RSpray 'kluge to allow equations to change the spray radius
                                        End If
                                    Else
                                        .RSpray = -1
                                    End If
                                ElseIf UnitsExist(.FlowUnits) And .LossType = 3 Then
                                    If SetAll And .CurveFitType <> 2 Then
                                        For m = 0 To 4
                                            'if T-dependent, new K for every iteration
                                            Constant(m) = .CurveFitConstant(m)
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        'Problem if RawSetIndex = 0, when loading bfm files
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                                    ' Same as the relief spray path: RSpray is only rescaled here,
                                    ' from the unscaled value kept from the last call.
                                    If JctObj(j).JctEqnNumber > 0 Then
                                        .RSpray = ScaledSprayR(j, .RSpray, JctObj(j).DesignFactor)
                                    End If
                                    If .RSpray = 0 Then
                                        .RSpray = 1
                                    End If
                                Else
                                    .RSpray = 1
                                End If
                            End If
                        End With
                        '
                    Case JunctionType.PumpJct
                        '
                    Case JunctionType.TankJct
                        '
                    Case JunctionType.Valve
                        ' Valves branch on loss type; a type not listed leaves the constant
                        ' unchanged.
                        With .JValve
                            Select Case .LossType
                                Case LossTypeEnum.CVCvLoss
                                    If JctObj(j).PipeIndexSigned(1) > 0 Then
                                        m = JctObj(j).PipeIndex(1)
                                    Else
                                        m = JctObj(j).PipeIndex(2)
                                    End If
                                    JctConstant(j, 0) = K_From_Cv_Fathom(m, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue
                                Case LossTypeEnum.CVKvLoss
                                    If JctObj(j).PipeIndexSigned(1) > 0 Then
                                        m = JctObj(j).PipeIndex(1)
                                    Else
                                        m = JctObj(j).PipeIndex(2)
                                    End If
                                    JctConstant(j, 0) = K_From_Kv_Fathom(m, .LossValue(diaChangeEnum.diaInput)) * .LossMultiplierValue
                                Case LossTypeEnum.CVKLoss
                                    ' Handbook valves read their K in solver units, while other
                                    ' sources read it in input units; both are area-ratio
                                    ' corrected and multiplied.
                                    If .ValveSource = valveSourceEnum.valveSourceHandbook Then
                                        JctConstant(j, 0) = (.LossValue(diaChangeEnum.diaSolver) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                    Else
                                        JctConstant(j, 0) = (.LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                    End If
                                Case LossTypeEnum.CVCVChangingLoss, LossTypeEnum.CVKChangingLoss
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        'Problem if RawSetIndex = 0, when loading bfm files
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                            End Select
                        End With
                        '
                    Case JunctionType.Venturi
                        With .JVenturi
                            If UnitsExist(.FlowAreaUnits) Then
                                ' Unlike the orifice, the venturi converts its raw FlowArea with
                                ' Convert_To_Feet_Squared of its own units before dividing by the
                                ' pipe area. Ro is computed before the loss-type switch even when
                                ' the chosen loss type does not use it.
                                Ro = Convert_To_Feet_Squared(.FlowAreaUnits) * .FlowArea / PipeObj(JctObj(j).PipeIndex(1)).Area(diaChangeEnum.diaSolverReduced)
                            Else
                                Ro = 1.0!
                            End If
                            Select Case .LossType
                                Case LossTypeEnum.orificeCdLoss
                                    ' Cd venturi losses go through the same orifice relation as Cd
                                    ' orifices, using this Ro.
                                    JctConstant(j, 0) = K_Orifice_From_Cd(.LossValue(diaChangeEnum.diaInput), Ro) * .LossMultiplierValue
                                Case LossTypeEnum.CVKLoss
                                    JctConstant(j, 0) = (.LossValue(diaChangeEnum.diaInput) / JctObj(j).BaseAreaRatio ^ 2) * .LossMultiplierValue
                                Case LossTypeEnum.CVCVChangingLoss, LossTypeEnum.CVKChangingLoss
                                    If SetAll And .CurveFitType <> 2 Then 'If this is SetAll, need to lookup saved dp, flow data, set up arrays for solution.
                                        For m = 0 To 4
                                            Constant(m) = .CurveFitConstant(m) * .LossMultiplierValue
                                        Next m
                                        SetupJctVarLoss(j, .LossType, .FlowType, .FlowUnits, .PressureType, .PressureUnits, Constant)
                                    ElseIf SetAll And .CurveFitType = 2 Then
                                        Dim RawSetIndex As Integer = RawDataManager.GetDataSetIndex(JctObj(j).RawDataFileName)
                                        'Problem if RawSetIndex = 0, when loading bfm files
                                        If RawSetIndex > 0 Then
                                            RawDataManager(RawSetIndex).SetupArraysInSolverUnits(-1.0, -1.0, -1.0, False)
                                        End If
                                    End If
                            End Select
                        End With
                        '
                    Case JunctionType.FlowToCavity
                        'nothing needed here; area change considered at main branch; K set in K subroutine
                        '
                    Case JunctionType.BoilerJct

                End Select


            End With


        Next j
    End Sub

    ''' <summary>
    ''' Keyed by junction index, this holds the pair {unscaled, last scaled} spray resistance
    ''' written by ScaledSprayR. Entries stay for the module's lifetime, since no code here removes
    ''' them.
    ''' </summary>
    Private SprayRBase As New System.Collections.Generic.Dictionary(Of Integer, Single())

    ' Applies Factor to the unscaled spray resistance of junction j; a value equal to the one
    ' returned last time for j is taken back to its unscaled value first.
    Private Function ScaledSprayR(ByVal j As Integer, ByVal R As Single, ByVal Factor As Single) As Single
        ' Example: a first call with R = 0.3 and Factor = 2 stores {0.3, 0.6} and returns 0.6. If
        ' the caller passes 0.6 back, it matches Saved(1), so R returns to 0.3, and a new factor
        ' of 1.5 gives 0.45 rather than 0.9. Any other incoming R is taken as a new unscaled
        ' value. The match is an exact Single equality.
        Dim Saved As Single() = Nothing
        ' AndAlso keeps Saved(1) from being read when the junction has no entry yet.
        If SprayRBase.TryGetValue(j, Saved) AndAlso Saved(1) = R Then R = Saved(0)
        ' The pair is overwritten on every call, so only the most recent result can be recognised
        ' on the next call.
        SprayRBase(j) = New Single() {R, Factor * R}
        Return Factor * R
    End Function


End Module
