' Prepares a pump for a solver run and converts its solver results back to the units the user
' entered. SetupInitialSolverData is the entry step. It resets transient warnings, sets the curve
' reference density on the parent junction, and builds the curve, BEP and check valve values. It
' also rescales any GSC variable bounds for this junction into solver units.
' GetSolverValueInUserUnits runs the other way, turning solver speed, flow, pressure rise,
' impeller or control values into user units. It relies on the getDensity and GetHtoP helpers,
' which fall back from the first connected pipe to system or junction data. The efficiency, NPSHR
' and impeller trim helpers read the pump's curve data sets and configurations.
Partial Friend Class Pump
    
    ''' <summary>
    ''' Several later steps depend on earlier ones: the BEP and check valve values read data set up
    ''' by InitializeSolverVariables and SetupPumpCurveData, and the GSC bound conversion reads
    ''' ControlType, ControlUnits and the junction density. Reordering these steps can leave those
    ''' values stale. SolverType only decides whether TransientExists is re-evaluated here.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As GlobalDeclarations.analysisTypeEnum)
        'this sub sets the pump index for all pumps, given it's
        'pump type.  For steady state, it is always
        'the first index in the pump index vector.
        'for transient, it depends on the pump control
        'and the flat is set after everything (pump
        'control type) is setup
        'see the SetupTransientData routibve for the transient
        'pump curve index setup
        Dim pipeIndex As Int32
        Dim JctPtr As JunctionCommon
        Dim lowerValue As Single
        Dim upperValue As Single
        Dim ambientPressure As Single
        Dim VarIndex As Int32

        ' Clearing every transient warning flag first means warnings raised in a previous run are
        ' not reported again for this one.
        TransWarnFlag_StandPumpCurveReverseFlow = False
        TransWarnFlag_FourQuadForcedToBEP = False
        TransWarnFlag_PDPumpAddedNegativeDP = False
        TransWarnFlag_EffOver100Percent = False
        TransWarnFlag_NegativePower = False
        TransWarnFlag_SPCEndOfCurveExceeded = False
        TransWarnFlag_SPCNegativeHeadRegion = False
        'first get the curve reference rho setup for this pipe
        If ParentJctIndex > 0 Then
            ' A value of -1 on the junction means no density correction. A user-specified density
            ' with no recognised units also falls back to -1 rather than using an unconverted
            ' number.
            JctPtr = JctObj(ParentJctIndex)
            Select Case RefDensityType
                Case GlobalDeclarations.refdensityEnum.NoCorrection
                    JctPtr.CurveRefDensitySolver = -1
                Case GlobalDeclarations.refdensityEnum.WaterAtSTP
                    JctPtr.CurveRefDensitySolver = 62.375
                Case GlobalDeclarations.refdensityEnum.UserSpecified
                    If UnitsExist(RefDensityUserUnits) Then
                        JctPtr.CurveRefDensitySolver = RefDensityUserValue * Convert_To_lbm_ft3(RefDensityUserUnits)
                    Else
                        JctPtr.CurveRefDensitySolver = -1
                    End If
            End Select
            JctPtr = Nothing
        End If
        'be sure the control settings are up to date
        UpdateControlSettings()

        'setup the pump variable values
        InitializeSolverVariables(True)

        'setup the pump curve type data
        Select Case PumpType
            Case 0, 3, 4
                SetupPumpCurveData()
        End Select

        ' The no-load curve constant is computed only for PumpCategory 4 and after the curve data
        ' above is set up.
        If Me.PumpCategory = 4 Then
            GetPATNoLoadCurveConstant()
        End If

        ' TransientSpecialCondition of 1 or more always forces TransientExists to False. Otherwise
        ' the flag follows whether the Y data of the first transient data set varies, judged on
        ' its column 1.
        If SolverType = GlobalDeclarations.analysisTypeEnum.analysisTypeTransientXTS Then
            'next check to see if the pump speed or whatever goes over it's initial designated parameter
            'if it does, then set the transient exists flag
            If TransientSpecialCondition >= 1 Then
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If
        End If

        'finally, check the close valve option, if the valve is closed, set it here
        If JctObj(ParentJctIndex).GetJctState = GlobalDeclarations.jctstatusEnum.jctstatusOpen Then
            IntegralCheckValveClosed = False
        Else
            IntegralCheckValveClosed = True
        End If

        'enforce the propper density into the Max Efficiency flow
        If PumpType = 0 Then
            ' For ImpellerVariationType 0 or 1, only the current configuration's BEP is refreshed.
            ' For larger values every configuration from 1 to NumConfigs is refreshed, and each
            ' one records the curve reference density used.
            If ImpellerVariationType <= 1 Then
                UpdateBEP(CurrentConfig, 0, -1, 0)
                PumpConfig(CurrentConfig).LastBEPDensity = CSng(GetCurveRefDensity())
                If MaxEfficiencyType = 2 Then
                    MaxEfficiencyFlow = CSng(mvarBEP_Flow)
                    MaxEfficiencyFlowUnits = FlowUnits
                End If
            Else
                For pumpconfigIndex As Int32 = 1 To NumConfigs
                    UpdateBEP(pumpconfigIndex, 0, -1, 0)
                    PumpConfig(pumpconfigIndex).LastBEPDensity = CSng(GetCurveRefDensity())
                    If MaxEfficiencyType = 2 Then
                        ' Inside the loop MaxEfficiencyFlow is overwritten on each pass, so with
                        ' MaxEfficiencyType 2 it ends up holding the BEPCalc of configuration
                        ' NumConfigs.
                        Me.MaxEfficiencyFlow = Me.PumpConfig(pumpconfigIndex).BEPCalc
                        MaxEfficiencyFlowUnits = FlowUnits
                    End If
                Next
            End If
        End If

        'now that pump data is solved, determine the check valve dp
        DeltaPressureSolver = 0
        ' The check valve pressure drop stays 0 unless units were entered and an integral check
        ' valve exists. DeltaPressureType 0 is a head and 1 is a pressure; any other type also
        ' leaves it at 0.
        If UnitsExist(DeltaPressureUnits) And IntegralCheckValve = True Then
            Select Case DeltaPressureType
                Case 0
                    ' Head is first taken to feet, then multiplied by the parent junction density
                    ' and the fixed factor to give the pressure noted at the end of the line.
                    DeltaPressureSolver = DeltaPressure * Convert_To_Feet(DeltaPressureUnits) * JctObj(ParentJctIndex).rho * 0.0069444438888889 'lbf/in2
                Case 1
                    DeltaPressureSolver = ConvertPressure(DeltaPressure, DeltaPressureUnits, "", -1)
            End Select
        End If

        'now that pump data is solved, determine the check valve close valve flowrate
        'use default close flowrate of 0 for no check
        CloseFlowrateSolver = 0
        If UnitsExist(CloseVelocityUnits) And IntegralCheckValve = True Then
            ' A submerged pump takes the pipe area from the junction's first connected pipe, and
            ' any other pump from its second. The close flowrate is velocity times density times
            ' the reduced solver area, so it is a mass rate like the solver flow.
            If SubmergedPump <> 0 Then
                pipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
            Else
                pipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
            End If
            CloseFlowrateSolver = CloseVelocity * Convert_to_FPS(CloseVelocityUnits) * JctObj(ParentJctIndex).rho * PipeObj(pipeIndex).Area(GlobalDeclarations.diaChangeEnum.diaSolverReduced)
        End If

        ' GSC bound conversion runs only for a junction-attached pump and only when GSC access is
        ' set to use. Each bound is converted only when its user value lies above the flag
        ' returned by GetSpecialOutputFlags(0, False), so flagged bounds keep their solver value.
        If ParentJctIndex > 0 And FORMMDI.gscAccess = GlobalDeclarations.gscAccessEnum.gscAccessUse Then
            If JctObj(ParentJctIndex).IsGSCVariableTypeUsed(1) Then
                VarIndex = GSCManager.GetVarIndexForJunction(JctObj(ParentJctIndex).Number, 1)
                With GSCManager.VariableObj(VarIndex)
                    Select Case PumpType
                        ' Only a PumpType 1 pump has its type 1 variable bounds scaled here, by
                        ' the junction density. Other pump types leave these bounds untouched.
                        Case 1
                            'convert slugs/ft3 to slugs/s
                            If .BoundLower > GetSpecialOutputFlags(0, False) Then _
                                .BoundLowerSolver = .BoundLowerSolver * JctObj(ParentJctIndex).rho
                            If .BoundUpper > GetSpecialOutputFlags(0, False) Then _
                                .BoundUpperSolver = .BoundUpperSolver * JctObj(ParentJctIndex).rho
                    End Select
                End With
            End If

            'do teh same for special outputs
            If JctObj(ParentJctIndex).IsGSCVariableTypeUsed(2) Then
                VarIndex = GSCManager.GetVarIndexForJunction(JctObj(ParentJctIndex).Number, 2)
                With GSCManager.VariableObj(VarIndex)
                    Select Case PumpType
                        ' For a PumpType 3 pump, the type 2 variable bounds are scaled by the
                        ' junction density and the same fixed factor used for the check valve head
                        ' above. Other pump types are left as they are.
                        Case 3
                            'convert slugs/ft3 to slugs/s
                            If .BoundLower > GetSpecialOutputFlags(0, False) Then _
                                .BoundLowerSolver = .BoundLowerSolver * JctObj(ParentJctIndex).rho * 0.0069444438888889
                            If .BoundUpper > GetSpecialOutputFlags(0, False) Then _
                                .BoundUpperSolver = .BoundUpperSolver * JctObj(ParentJctIndex).rho * 0.0069444438888889
                    End Select
                End With
            End If

            'do teh same for control point
            If JctObj(ParentJctIndex).IsGSCVariableTypeUsed(4) Then
                VarIndex = GSCManager.GetVarIndexForJunction(JctObj(ParentJctIndex).Number, 4)
                With GSCManager.VariableObj(VarIndex)
                    'save the initial values
                    lowerValue = .BoundLower
                    upperValue = .BoundUpper
                    'convert special output
                    If lowerValue < GetSpecialOutputFlags(3, False) Then lowerValue = 0
                    If upperValue < GetSpecialOutputFlags(3, False) Then upperValue = 0
                    Select Case ControlType
                        ' ControlType 3 uses the second pipe and the junction's second elevation;
                        ' ControlType 5 uses the first pipe and first elevation. Pressure is (head
                        ' − elevation) × HToP + ambient. For example, head 100 ft, elevation 20,
                        ' HToP 0.5 and ambient 14.7 give (80 × 0.5) + 14.7 = 54.7.
                        Case 3
                            'solver converts to the units used by the system ft
                            lowerValue = lowerValue * Convert_To_Feet(ControlUnits)
                            'get the parent pipe index
                            pipeIndex = JctObj(ParentJctIndex).PipeIndex(2)
                            ambientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                            'convert head to pressure using the pipe's h to p conversion factor
                            .BoundLowerSolver = ((lowerValue - JctObj(ParentJctIndex).JctElevation(2)) * PipeObj(pipeIndex).HToP) + ambientPressure
                            'for the upper bound, get the parent pipe index
                            upperValue = upperValue * Convert_To_Feet(ControlUnits)
                            .BoundUpperSolver = ((upperValue - JctObj(ParentJctIndex).JctElevation(2)) * PipeObj(pipeIndex).HToP) + ambientPressure
                        Case 5
                            'solver converts to the units used by the system ft
                            lowerValue = lowerValue * Convert_To_Feet(ControlUnits)
                            'get the parent pipe index
                            pipeIndex = JctObj(ParentJctIndex).PipeIndex(1)
                            ambientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                            'convert head to pressure using the pipe's h to p conversion factor
                            .BoundLowerSolver = ((lowerValue - JctObj(ParentJctIndex).JctElevation(1)) * PipeObj(pipeIndex).HToP) + ambientPressure
                            'for the upper bound, get the parent pipe index
                            upperValue = upperValue * Convert_To_Feet(ControlUnits)
                            .BoundUpperSolver = ((upperValue - JctObj(ParentJctIndex).JctElevation(1)) * PipeObj(pipeIndex).HToP) + ambientPressure
                        ' ControlType 1 flows are taken to cfs and multiplied by the junction
                        ' density. Control types 2, 4 and 6 fall through this Select, so their
                        ' solver bounds are not converted here.
                        Case 1
                            'solver converts to cfs
                            .BoundLowerSolver = lowerValue * Convert_To_CFS(ControlUnits) * JctObj(ParentJctIndex).rho
                            'for the upper bound, get the parent pipe index
                            .BoundUpperSolver = upperValue * Convert_To_CFS(ControlUnits) * JctObj(ParentJctIndex).rho
                    End Select

                    'get any special outputs to reapply
                    'moved 2020 9 29
                    If .BoundLower < GetSpecialOutputFlags(0, False) Then _
                        .BoundLowerSolver = GetSpecialOutputFlags(3, False)
                    ' Together with the lower-bound test just above, this runs after the
                    ' conversion. Any user bound below GetSpecialOutputFlags(0, False) therefore
                    ' has its solver bound replaced by GetSpecialOutputFlags(3, False), whatever
                    ' the Select produced.
                    If .BoundUpper < GetSpecialOutputFlags(0, False) Then _
                        .BoundUpperSolver = GetSpecialOutputFlags(3, False)
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' The result is in user units, and ReturnUnits is set to their name. SolverValue is filled
    ''' with the matching value in solver units. Any case not handled below returns 0, and
    ''' ReturnUnits stays empty unless that case sets it.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As GlobalDeclarations.solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single
        Dim OriginalSolverValue As Single
        Dim ambientPressure As Single

        'get the pump data
        ReturnUnits = ""
        Select Case solverValueType
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeXTS
                'ignore the control point gsc variable type for
                'this case
                If TransientExists = True Then
                    ' In the XTS branch nothing is computed unless TransientExists is True.
                    ' PumpType 0 reports speed when it has no control type and the controlled
                    ' quantity otherwise. Pump types 1 to 4 report their design flow or head in
                    ' DesignFlowHeadUnits.
                    If PumpType = 0 And ControlType = 0 Then
                        'return as relative speed
                        SolverValue = SpeedSolver
                        ' Relative speed is scaled to percent, so a SpeedSolver of 0.85 returns 85
                        ' with units "Percent".
                        OriginalSolverValue = SpeedSolver * 100
                        ReturnUnits = "Percent"
                    ElseIf PumpType = 0 And ControlType > 0 Then
                        ReturnUnits = ControlUnits
                        Select Case ControlType
                            Case 1
                                'In MMI, these are gpms. For math model, 2 digits of precision for cfs
                                SolverValue = PumpFlowSolver / getDensity()
                                ' Solver flow divided by getDensity gives the volumetric rate in
                                ' cfs that Convert_From_CFS expects. Control type 2 below passes
                                ' the solver flow straight to the lbm/s conversion instead.
                                OriginalSolverValue = SolverValue * Convert_From_CFS(ControlUnits)
                            Case 2
                                SolverValue = PumpFlowSolver
                                OriginalSolverValue = SolverValue * Convert_from_lbm_s(ControlUnits, -1)
                            Case 3
                                ' Discharge head is (pressure − ambient) ÷ HtoP + elevation, using
                                ' the junction's first elevation. For example, pressure 50,
                                ' ambient 14.7, HtoP 0.5 and elevation 10 give 35.3 ÷ 0.5 + 10 =
                                ' 80.6 ft before the unit conversion.
                                SolverValue = DischargePressureSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = (SolverValue / GetHtoP()) + JctObj(ParentJctIndex).JctElevation(1)
                                OriginalSolverValue = SolverValue * Convert_From_Feet(ControlUnits)
                            Case 4
                                SolverValue = DischargePressureSolver
                                ambientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                OriginalSolverValue = ConvertPressure(SolverValue, "", ControlUnits, ambientPressure)
                            Case 5
                                ' Suction head follows the same formula as discharge head, using
                                ' SuctionPressureSolver and the junction's first elevation.
                                SolverValue = SuctionPressureSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = (SolverValue / GetHtoP()) + JctObj(ParentJctIndex).JctElevation(1)
                                OriginalSolverValue = SolverValue * Convert_From_Feet(ControlUnits)
                            Case 6
                                SolverValue = SuctionPressureSolver
                                ambientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                OriginalSolverValue = ConvertPressure(SolverValue, "", ControlUnits, ambientPressure)
                        End Select
                    ElseIf PumpType = 1 Then
                        'In MMI, these are gpms. For math model, 2 digits of precision for cfs
                        SolverValue = PumpFlowSolver / getDensity()
                        ' The volumetric flow in cfs is converted to the pump's design flow units,
                        ' which are also returned as ReturnUnits.
                        OriginalSolverValue = SolverValue * Convert_From_CFS(DesignFlowHeadUnits)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 2 Then
                        SolverValue = PumpFlowSolver
                        OriginalSolverValue = SolverValue * Convert_from_lbm_s(DesignFlowHeadUnits, -1)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 3 Then
                        SolverValue = PressureRiseSolver / GetHtoP()
                        OriginalSolverValue = SolverValue * Convert_From_Feet(DesignFlowHeadUnits)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 4 Then
                        SolverValue = PressureRiseSolver
                        OriginalSolverValue = ConvertPressure(SolverValue, "", DesignFlowHeadUnits, -1)
                        ReturnUnits = DesignFlowHeadUnits
                    ElseIf PumpType = 5 Then
                        ' PumpType 5 only fills SolverValue. The return value stays 0 and
                        ' ReturnUnits stays empty.
                        SolverValue = PressureRiseSolver
                    End If
                End If

            ' GSCParameter selects the quantity: 0 speed, 1 flow, 2 pressure rise, 3 impeller, 4
            ' control point. For 1 and 2, ReturnUnits is set even when PumpType matches neither
            ' branch, in which case the value returned is 0.
            Case GlobalDeclarations.solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case 0
                        'ignore the control point gsc variable type for
                        'this case
                        'return as relative speed
                        SolverValue = SpeedSolver
                        OriginalSolverValue = SpeedSolver * 100
                        ReturnUnits = "Percent"

                    Case 1
                        If PumpType = 1 Then
                            'In MMI, these are gpms. For math model, 2 digits of precision for cfs
                            SolverValue = PumpFlowSolver / getDensity()
                            OriginalSolverValue = SolverValue * Convert_From_CFS(DesignFlowHeadUnits)
                        ElseIf PumpType = 2 Then
                            SolverValue = PumpFlowSolver
                            OriginalSolverValue = SolverValue * Convert_from_lbm_s(DesignFlowHeadUnits, -1)
                        End If
                        ReturnUnits = DesignFlowHeadUnits

                    Case 2
                        If PumpType = 3 Then
                            SolverValue = PressureRiseSolver / GetHtoP()
                            OriginalSolverValue = SolverValue * Convert_From_Feet(DesignFlowHeadUnits)
                        ElseIf PumpType = 4 Then
                            SolverValue = PressureRiseSolver
                            OriginalSolverValue = ConvertPressure(SolverValue, "", DesignFlowHeadUnits, -1)
                        End If
                        ReturnUnits = DesignFlowHeadUnits

                    Case 3
                        ' An impeller ratio is reported in percent. An impeller diameter is
                        ' converted from feet to the current configuration's diameter units. Other
                        ' ImpellerVariationType values return 0 with empty units.
                        If ImpellerVariationType = 1 Then
                            SolverValue = ImpellerRatioSolver
                            OriginalSolverValue = ImpellerRatioSolver * 100
                            ReturnUnits = "Percent"
                        ElseIf ImpellerVariationType = 2 Then
                            SolverValue = ImpellerSizeSolver
                            ReturnUnits = PumpConfig(CurrentConfig).ImpellerDiaUnits
                            OriginalSolverValue = ImpellerSizeSolver * Convert_From_Feet(ReturnUnits)
                        End If

                    Case 4
                        'ignore the control point gsc variable type for
                        'this case
                        ReturnUnits = ControlUnits
                        ' The control point conversions repeat the XTS ones above, keyed only on
                        ' ControlType and regardless of PumpType or TransientExists.
                        Select Case ControlType
                            Case 1
                                'In MMI, these are gpms. For math model, 2 digits of precision for cfs
                                SolverValue = PumpFlowSolver / getDensity()
                                OriginalSolverValue = SolverValue * Convert_From_CFS(ControlUnits)
                            Case 2
                                SolverValue = PumpFlowSolver
                                OriginalSolverValue = SolverValue * Convert_from_lbm_s(ControlUnits, -1)
                            Case 3
                                SolverValue = DischargePressureSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = (SolverValue / GetHtoP()) + JctObj(ParentJctIndex).JctElevation(1)
                                OriginalSolverValue = SolverValue * Convert_From_Feet(ControlUnits)
                            Case 4
                                SolverValue = DischargePressureSolver
                                ambientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(2), 0)
                                OriginalSolverValue = ConvertPressure(SolverValue, "", ControlUnits, ambientPressure)
                            Case 5
                                SolverValue = SuctionPressureSolver - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                SolverValue = (SolverValue / GetHtoP()) + JctObj(ParentJctIndex).JctElevation(1)
                                OriginalSolverValue = SolverValue * Convert_From_Feet(ControlUnits)
                            Case 6
                                SolverValue = SuctionPressureSolver
                                ambientPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(1), 0)
                                OriginalSolverValue = ConvertPressure(SolverValue, "", ControlUnits, ambientPressure)
                        End Select
                End Select
        End Select
        ' Only the user-unit value is returned. The solver-unit value reaches callers through the
        ' ByRef SolverValue argument.
        GetSolverValueInUserUnits = OriginalSolverValue
    End Function
    Private Function CalcMotorEfficiency(ByRef PowerBtuPerSec As Double) As Double
        Dim me_mef As Double
        Dim powerInUnits As Single
        Dim interpolatedValue As Double
        'motor/VFD efficiency is not used in motor amps calculation
        If mvarMotorEfficiency Is Nothing Or UnitsExist(MotorEfficiency.XUnits) = False Then
            ' With no motor efficiency curve, or no recognised X units on it, the result is the
            ' special-output flag value rather than an efficiency.
            me_mef = GetSpecialOutputFlags(3, False)
        Else
            With MotorEfficiency
                'this returns 0..1 values
                'rawdataset efficiencies are in percentage, so must 100 divide them here
                powerInUnits = PowerBtuPerSec * GetConversionFactor(9, "Btu/s", .XUnits)
                ' Power is converted from Btu/s into the curve's X units before interpolating. An
                ' interpolated value above GetSpecialOutputFlags(0, True) is read as a percentage
                ' and divided by 100, so 92 becomes 0.92. Lower values, including flagged ones,
                ' pass through unchanged.
                interpolatedValue = .GetInterpolatedValue(powerInUnits, 1, False, False, 0)
                If interpolatedValue > GetSpecialOutputFlags(0, True) Then
                    me_mef = interpolatedValue / 100.0#
                Else
                    me_mef = interpolatedValue
                End If
            End With
        End If
        CalcMotorEfficiency = me_mef
    End Function
    ''' <summary>
    ''' The point is appended to the transient data set at Index. When EXE_Mode is True, On Error
    ''' Resume Next means an error while adding the point is skipped silently instead of raised.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Int32, ByRef Time As Single, ByRef Trans As Single)

        Dim newPoint As Int32

        'used when reading XTS data from a file
        If EXE_Mode = True Then On Error Resume Next

        With mvarTransientData(Index)
            newPoint = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub
    ''' <summary>
    ''' Follows the same steps as CalcMotorEfficiency but uses the VFD efficiency curve: flag value
    ''' when there is no curve or no units, otherwise power-converted interpolation with percentages
    ''' divided by 100.
    ''' </summary>
    Private Function CalcVFDEfficiency(ByRef PowerBtuPerSec As Double) As Double
        Dim vfde_mef As Double
        Dim powerInUnits As Single
        Dim interpolatedValue As Double
        'motor/VFD efficiency is not used in motor amps calculation
        If mvarVFDEfficiency Is Nothing Or UnitsExist(VFDEfficiency.XUnits) = False Then
            vfde_mef = GetSpecialOutputFlags(3, False)
        Else
            With VFDEfficiency
                'this returns 0..1 values
                'rawdataset efficiencies are in percentage, so must 100 divide them here
                powerInUnits = PowerBtuPerSec * GetConversionFactor(9, "Btu/s", .XUnits)
                interpolatedValue = .GetInterpolatedValue(powerInUnits, 1, False, False, 0)
                If interpolatedValue > GetSpecialOutputFlags(0, True) Then
                    vfde_mef = interpolatedValue / 100.0#
                Else
                    vfde_mef = interpolatedValue
                End If
            End With
        End If
        CalcVFDEfficiency = vfde_mef
    End Function
    Public Function CalcNPSHR(ByRef LocalConfig As Int32, ByRef Flowrate As Double, Optional ByRef Density As Single = -1, Optional ByRef LocalG As Single = 1) As Double
        Dim NPSHR_ft As Single
        Dim NPHSR_P As Single
        Dim dataSetIndex As Int32
        Dim flowrateValue As Single
        Dim RHO As Single
        'geth rho
        If Density < 0 Then
            ' A negative Density, including the default -1, falls back to the value also used for
            ' water at STP.
            RHO = 62.375
        Else
            RHO = Density
        End If

        'get the npsh
        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then
            ' A LocalConfig outside 1 to mvarNumConfigs, or an unknown NPSHCurveFitType, leaves
            ' the result at 0.
            With mvarPumpConfig(LocalConfig)
                Select Case .NPSHCurveFitType
                    Case 1
                        ' Polynomial fit: constants c0, c1, c2 evaluated as c0 + c1·Q + c2·Q². For
                        ' example, constants 5, 0.1 and 0.01 at Q = 10 give 5 + 1 + 1 = 7.
                        For index As Int32 = 0 To .NumNPSHCurveFitConsts - 1
                            NPSHR_ft = NPSHR_ft + (.NPSHCurveFitConstant(index) * (Flowrate ^ index))
                        Next index
                    Case 2
                        flowrateValue = Flowrate
                        ' Raw-data fits interpolate the named data set, but only when it is found
                        ' and holds at least two points. Otherwise NPSHR stays 0.
                        dataSetIndex = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If dataSetIndex > 0 Then
                            If RawDataManager.RawDataSet(dataSetIndex).NumDataPoints > 1 Then
                                NPSHR_ft = RawDataManager.RawDataSet(dataSetIndex).GetInterpolatedValue(flowrateValue, 2, True, False, 0)
                            End If
                        End If
                End Select
                ' With PressureType 1 the curve gives NPSHR as a pressure. It is converted to psid
                ' and then divided by density, LocalG and fixed factors to turn it into head in
                ' feet.
                Select Case PressureType
                    Case 1
                        NPHSR_P = ConvertPressure(NPSHR_ft, PressureUnits, "psid", -1)
                        NPSHR_ft = NPHSR_P / (RHO * LocalG * 0.0002158399718807119 * 32.17404)
                End Select
            End With
        End If
        CalcNPSHR = NPSHR_ft
    End Function
    ''' <summary>
    ''' Density is resolved through fallbacks: the default with no parent junction, then system
    ''' density, then the first connected pipe's density, and finally the parent junction's density.
    ''' Location does not affect the result.
    ''' </summary>
    Public Function getDensity(Optional ByRef Location As Integer = 0) As Single
        'no need to check for Location because it is never used.

        Dim tempDensity As Single
        Dim PipeToUse As Int32
        tempDensity = 62.375

        If ParentJctIndex <= 0 Then
            getDensity = tempDensity
            Exit Function

        Else
            PipeToUse = JctObj(ParentJctIndex).PipeIndex(1)

            ' A first pipe index of 0 uses the system density, but only when its units are
            ' recognised. Without them the code falls through to the junction density branch,
            ' since 0 is not a valid pipe index.
            If PipeToUse = 0 Then
                If UnitsExist(SystemData.DensityUnits) = True Then
                    tempDensity = SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits)
                    getDensity = tempDensity
                    Exit Function
                End If
            End If

            ' A valid pipe with non-positive rho keeps the default value rather than falling back
            ' to the junction.
            If PipeToUse > 0 And PipeToUse <= MaxPipeIndex Then
                If PipeObj(PipeToUse).rho > 0 Then
                    tempDensity = PipeObj(PipeToUse).rho
                End If

            Else
                tempDensity = JctObj(System.Math.Abs(ParentJctIndex)).rho
                getDensity = tempDensity
                Exit Function
            End If
        End If
        getDensity = tempDensity
    End Function
    ''' <summary>
    ''' The result is always positive, because 0.43 is the default whenever no parent junction
    ''' exists or the lookup yields 0. When the first pipe index is 0, the value is built from
    ''' getDensity and the system gravity.
    ''' </summary>
    Public Function GetHtoP() As Single
        'return the HtoP calculated from input density in appropriate pipe with Solver Flowrate (always cfs)

        GetHtoP = 0.43

        If ParentJctIndex > 0 Then
            Dim PipeToUse As Int32
            PipeToUse = JctObj(ParentJctIndex).PipeIndex(1)

            If PipeToUse = 0 Then
                GetHtoP = getDensity() * SystemData.Gravity * 0.0069444438888889
            Else
                If PipeToUse > 0 And PipeToUse <= MaxPipeIndex Then
                    ' A pipe HToP that is not positive is rebuilt from the junction density and
                    ' system gravity. A pipe index outside 1 to MaxPipeIndex keeps the default.
                    If PipeObj(PipeToUse).HToP > 0 Then
                        GetHtoP = PipeObj(PipeToUse).HToP
                    Else
                        GetHtoP = JctObj(ParentJctIndex).rho * 0.0069444438888889 * SystemData.Gravity
                    End If
                End If
                ' Catches a zero from the junction fallback, for example a junction density of 0,
                ' so callers that divide by HtoP never divide by zero.
                If GetHtoP = 0 Then GetHtoP = 0.43
            End If
        End If
    End Function
    ''' <summary>
    ''' Trim is allowed only for a PumpType 0 pump with a current configuration and a positive RPM.
    ''' Every other configuration with the same RPM must also share its curve fit type and impeller
    ''' diameter units.
    ''' </summary>
    Public Function ImpellerTrimOkToUse() As Boolean
        'check to see if impeller trim is allowed, same rpm and same curve type - BEP for all configs


        ImpellerTrimOkToUse = False
        If PumpType <> 0 Then Exit Function
        If CurrentConfig = 0 Then Exit Function
        If PumpConfig(CurrentConfig).RPM <= 0 Then Exit Function

        ' RPMs are compared through their ToSTR string forms rather than as numbers, so two
        ' configurations match only when their formatted RPM strings are equal.
        Dim targetRPM As String = CommonStrings.ToSTR(PumpConfig(CurrentConfig).RPM)
        Dim targetUnits As String = PumpConfig(CurrentConfig).ImpellerDiaUnits
        Dim targetCurveType As Integer = PumpConfig(CurrentConfig).CurveFitType
        ImpellerTrimOkToUse = True

        For config As Int32 = 1 To NumConfigs
            With Me.PumpConfig(config)
                ' Configurations with a different RPM are ignored. The first same-RPM
                ' configuration with a different curve type or diameter units makes the result
                ' False and ends the loop.
                If config <> CurrentConfig And CommonStrings.ToSTR(.RPM) = targetRPM Then
                    'this config has the same RPM
                    If .CurveFitType <> targetCurveType Or .ImpellerDiaUnits <> targetUnits Then
                        ImpellerTrimOkToUse = False
                        Exit For
                    End If
                End If
            End With
        Next
    End Function
End Class
