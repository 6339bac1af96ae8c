' Sets up and refreshes a pump junction's derived state: control-mode flags, density-dependent
' control targets, raw-data file references, optimization constraints, the multi-parameter list,
' curve evaluation, and the starting values the transient solver reads. UpdateControlSettings
' classifies the control type and always ends by calling UpdateDensityDependentValues, which for
' demand-curve pumps also reruns curve setup and best-efficiency-point updates. CalcHeadRise and
' CalcPressureRise evaluate the same fitted or raw curve and convert the result when the stored
' basis differs from the one asked for. SetupTransientData reads steady-state pipe results through
' JctObj and PipeObj at ParentJctIndex, so it needs a solved steady run and a valid parent
' junction.
Option Strict Off
Option Explicit On

Partial Class Pump

#Region "Class Variables"

    ''' <summary>
    ''' Each of these arrays is declared with upper bound 1, so it holds two entries, indices 0 and
    ''' 1.
    ''' </summary>
    Private mvarTransientData(1) As RawDataSet
    Private mvarRepeatTransient(1) As Integer
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer

    ''' <summary>
    ''' Keyed by integer and kept in ascending key order by the SortedDictionary, so iterating it
    ''' visits entries in key order.
    ''' </summary>
    Public PDAccHeadPipeList As New SortedDictionary(Of Integer, PDAccHeadItem)

#End Region

#Region "Transient Solver Variables"

    Private mvarEventFirstObjectIndex(1) As Integer
    Private mvarEventSecondObjectIndex(1) As Integer
    ''' <summary>
    ''' Declared with upper bound 60, giving indices 0 through 60; the display array has the same
    ''' bounds.
    ''' </summary>
    Private mvarDataOrigin(60) As String
    Private mvarDataOriginDisplay(60) As String

#End Region

#Region "Class Procedures and Functions"

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)

        If EXE_Mode Then On Error Resume Next

    End Sub

    ''' <summary>
    ''' Returns at once while LoadFlag is set, so the flags are left as loaded until a later call. A
    ''' control type not listed in the Select leaves all four flags unchanged.
    ''' </summary>
    Private Sub UpdateControlSettings()
        'sets mvarIsControlFlowPump and mvarIsControlDischargePressurePump

        If LoadFlag Then Exit Sub

        Select Case mvarControlType
            Case 0
                mvarIsControlFlowPump = False
                mvarIsControlDischargePressurePump = False
                mvarIsControlSuctionPressurePump = False
                Me.IsPumpControlling = False
            Case FlowAtNodeBy, HeadAtNodeBy
                mvarIsControlFlowPump = False
                mvarIsControlDischargePressurePump = True
                mvarIsControlSuctionPressurePump = False
                ' When ControlIfExceeded is nonzero, IsPumpControlling keeps whatever value it
                ' already had.
                If ControlIfExceeded = 0 Then
                    Me.IsPumpControlling = True
                Else
                    'this case is undefined, needs to be updated when adding a pump to a junction (for discharge junctions)
                End If
            Case FlowAtPump, FlowAtPumpBy
                mvarIsControlFlowPump = True
                mvarIsControlDischargePressurePump = False
                mvarIsControlSuctionPressurePump = False
                Me.IsPumpControlling = True
            Case PressureAtNode, PressureAtPump
                mvarIsControlFlowPump = False
                mvarIsControlDischargePressurePump = False
                mvarIsControlSuctionPressurePump = True
                If ControlIfExceeded = 0 Then
                    Me.IsPumpControlling = True
                Else
                    'this case is undefined, needs to be updated when adding a pump to a junction (for suction junctions)
                End If
        End Select

        ' Runs after every flag change, so the stored control pressure and flow always match the
        ' newly chosen control type.
        UpdateDensityDependentValues()

    End Sub

    ''' <summary>
    ''' A CheckConfigNum of zero or less means the current configuration. If the resolved
    ''' configuration is still zero, the result is False.
    ''' </summary>
    Public Function EfficiencyDataExists(Optional ByVal CheckConfigNum As Integer = 0) As Boolean
        Dim Index As Integer
        Dim I As Integer
        Dim RawFileName As String

        Dim LocalNumConsts As Integer
        Dim LocalConsts(4) As Single
        Dim ConfigNum As Integer

        If CheckConfigNum < 1 Then
            ConfigNum = Me.CurrentConfig
        Else
            ConfigNum = CheckConfigNum
        End If

        If ConfigNum > 0 Then
            If Me.PumpConfig(ConfigNum).CurveFitType = RawCurve Then
                RawFileName = Me.PumpConfig(ConfigNum).RawDataFileName
                Index = RawDataManager.GetDataSetIndex(RawFileName)
            End If
        End If

        EfficiencyDataExists = False

        If ConfigNum > 0 Then
            With Me.PumpConfig(ConfigNum)
                Select Case .EffCurveFitType
                    Case RawCurve
                        If RawDataManager(Index) IsNot Nothing Then
                            ' Raw efficiency data needs at least two valid points in Y column 3
                            ' before it counts as present; one point gives False.
                            If RawDataManager(Index).NumValidYDataPoints(3) > 1 Then
                                EfficiencyDataExists = True
                            End If
                        End If

                    Case Else
                        ' The constants are copied into a local array and PolyDataExists decides
                        ' whether they amount to usable data.
                        LocalNumConsts = .NumEffCurveFitConsts
                        For I = 0 To LocalNumConsts - 1
                            LocalConsts(I) = .EffCurveFitConstant(I)
                        Next
                        EfficiencyDataExists = PolyDataExists(LocalNumConsts, LocalConsts)
                End Select
            End With
        End If

    End Function

    ''' <summary>
    ''' RawDataKey is ByRef: when the manager returns 0 for the new reference, the caller's variable
    ''' is overwritten with "None". An empty key is left alone and nothing is registered.
    ''' </summary>
    Public Sub UpdateRawDataRefs(ByRef RawDataKey As String, ByRef JctNumber As Integer)

        ' With EXE_Mode set, any run-time error in the rest of this Sub is skipped and execution
        ' continues; otherwise errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        If CommonStrings.EmptyString(RawDataKey) = False Then
            If RawDataManager.AddRawDataReference(RawDataKey, JctNumber, ScenarioMgr.CurrentNumber, 1) = 0 Then
                RawDataKey = "None"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves each configuration's raw-data reference from the old junction number to the new one
    ''' within the current scenario. The old reference is removed before the new one is added, and
    ''' configurations with no file name are skipped.
    ''' </summary>
    Public Sub UpdateRawDataLink(ByRef OldNumber As Integer, ByRef NewNumber As Integer)
        Dim ConfigNum As Integer
        Dim JctNum As Integer

        If EXE_Mode Then On Error Resume Next

        For ConfigNum = 1 To mvarNumConfigs
            With mvarPumpConfig(ConfigNum)
                If EmptyString(.RawDataFileName) = False Then
                    RawDataManager.RemoveRawDataReference(.RawDataFileName, OldNumber, ScenarioMgr.CurrentNumber)
                    JctNum = RawDataManager.AddRawDataReference(.RawDataFileName, NewNumber, ScenarioMgr.CurrentNumber, 1)
                End If
            End With
        Next

    End Sub

    Public Sub RenameConstraint(ByRef Index As Integer, ByRef NewName As String)

        ' Constraint indices are 1-based; an index outside 1 to mvarNumConstraints is ignored
        ' without error.
        If Index > 0 And Index <= mvarNumConstraints Then
            mvarConstraintName(Index) = NewName
        End If

    End Sub

    ''' <summary>
    ''' Takes the other pump's optimization flag, list name and link data, then rebuilds constraints
    ''' by name in the other pump's order. The clear must come first, or the copied names would be
    ''' appended to the existing list.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherPump As Pump)
        Dim NumConstraints As Integer
        Dim I As Integer
        Dim ConstraintName As String

        If EXE_Mode Then On Error Resume Next

        With OtherPump
            mvarOptimizeFlag = .OptimizeFlag
            PumpListName = .PumpListName
            LinkData = .LinkData

            'delete all constraints first
            Call ClearConstraints()

            NumConstraints = .NumConstraints
            For I = 1 To NumConstraints
                ConstraintName = .ConstraintName(I)
                AddConstraint(ConstraintName)
            Next
        End With

    End Sub

    ''' <summary>
    ''' Builds the parameter list as NumBefore common entries, then 14 pump-specific ones, then
    ''' NumAfter common entries, using slots from 1 up; slot 0 is unused. For example, NumBefore 3
    ''' and NumAfter 2 give 19 slots: CommonArray(1..3) fill 1 to 3, the pump parameters fill 4 to
    ''' 17, and CommonArray(4..5) fill 18 and 19.
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        Dim NumObjParms As Integer
        Dim I As Integer

        If EXE_Mode Then On Error Resume Next

        'store data about collection
        NumObjParms = 14
        mvarNumMDParameters = NumBefore + NumObjParms + NumAfter
        ' ReDim without Preserve discards any earlier parameter list.
        ReDim mvarMDParameters(mvarNumMDParameters)

        For I = 1 To NumBefore
            mvarMDParameters(I) = CommonArray(I)
        Next

        mvarMDParameters(NumBefore + 1) = gINFLOW_PARM '101
        mvarMDParameters(NumBefore + 2) = gCH_PARM '102
        mvarMDParameters(NumBefore + 3) = gPRESSUREDEADHEAD_PARM '105
        mvarMDParameters(NumBefore + 4) = gINITIALSPEED_PARM '103
        mvarMDParameters(NumBefore + 5) = gMAXPUMPSPEED_PARM '118
        mvarMDParameters(NumBefore + 6) = gSUBMERGEDPUMP_PARM '119
        mvarMDParameters(NumBefore + 7) = gSUBMERGEDPRESSURE_PARM '123
        mvarMDParameters(NumBefore + 8) = gSUBMERGEDDEPTH_PARM '106
        mvarMDParameters(NumBefore + 9) = gSUBMERGEDTEMPERATURE_PARM '107
        mvarMDParameters(NumBefore + 10) = gINITIALVALVESETTING_PARM '110
        'parms 142-149 added for density save and solver variables
        mvarMDParameters(NumBefore + 11) = gFLOWACTUAL_PARM '142
        mvarMDParameters(NumBefore + 12) = gPRESSUREACTUAL_PARM '145
        mvarMDParameters(NumBefore + 13) = gSPEEDSOLVER_PARM '148
        mvarMDParameters(NumBefore + 14) = gPOWERSOLVER_PARM '149

        For I = 1 To NumAfter
            ' The trailing common entries come from CommonArray directly after the leading ones,
            ' so CommonArray must hold at least NumBefore + NumAfter entries from index 1.
            mvarMDParameters(NumBefore + NumObjParms + I) = CommonArray(NumBefore + I)
        Next

    End Sub

    ''' <summary>
    ''' Sets the junction type text from JunctionTypeText(17), limits the pump to two connected
    ''' pipes and starts with an empty parameter list.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        JctTypeName = JunctionTypeText(17)
        mvarMaxNumPipes = 2
        mvarNumMDParameters = 0
        JctTypeVerNum = 14

    End Sub

    Public Sub New()
        MyBase.New()

        Class_Initialize_Renamed()

    End Sub

    Private Sub Class_Terminate_Renamed()

        mvarMDStore = Nothing

    End Sub

    ''' <summary>
    ''' Returns 0 for a configuration number outside 1 to mvarNumConfigs, or for a curve type other
    ''' than polynomial or raw. Sums are accumulated in a Single, so the Double result carries only
    ''' single precision.
    ''' </summary>
    Public Function CalcHeadRise(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = 62.375, Optional ByRef LocalG As Single = 1.0) As Double
        Dim HeadRise As Single
        Dim PressureRise As Single
        Dim T As Integer
        Dim RawIndex As Integer
        Dim LocalFlowrate As Single

        HeadRise = 0.0#
        PressureRise = 0.0#

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then

            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case PolyCurve
                        ' Evaluates the polynomial constant by constant. For constants 10, -1 and
                        ' -0.5 at a flow of 2, the sum is 10 - 2 - 2 = 6.
                        For T = 0 To .NumCurveFitConsts - 1
                            HeadRise = HeadRise + .CurveFitConstant(T) * (Flowrate ^ T)
                        Next
                    Case RawCurve
                        LocalFlowrate = Flowrate
                        RawIndex = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        ' A raw curve with a missing data set, or with fewer than two points,
                        ' leaves the rise at 0.
                        If RawIndex > 0 Then
                            If RawDataManager(RawIndex).NumDataPoints > 1 Then
                                HeadRise = RawDataManager(RawIndex).GetInterpolatedValue(LocalFlowrate, 1, True, False, 0)
                            End If
                        End If
                End Select

                Select Case PressureType
                    ' A pressure-based curve stores pressure, so its value is converted to psid
                    ' and divided by density, gravity and the fixed factors to give head; a
                    ' head-based curve is returned as evaluated.
                    Case PressureBased
                        PressureRise = Units_Mod.ConvertPressure(HeadRise, PressureUnits, "psid")
                        HeadRise = PressureRise / (Density * LocalG * 0.0002158399718807119 * 32.17404)
                    Case HeadBased
                End Select
            End With
        End If

        Return HeadRise

    End Function

    ''' <summary>
    ''' Mirrors CalcHeadRise but returns pressure: a pressure-based curve is returned as evaluated,
    ''' and a head-based one is scaled by density. The default Density here differs from
    ''' CalcHeadRise's default, so callers relying on defaults get different scalings.
    ''' </summary>
    Public Function CalcPressureRise(ByRef LocalConfig As Integer, ByRef Flowrate As Double, Optional ByRef Density As Single = 0.07, Optional ByRef LocalG As Single = 1.0) As Double
        Dim PressureRise As Single
        Dim T As Integer
        Dim RawIndex As Integer
        Dim LocalFlowrate As Single

        PressureRise = 0.0#

        If LocalConfig > 0 And LocalConfig <= mvarNumConfigs Then

            With mvarPumpConfig(LocalConfig)
                Select Case .CurveFitType
                    Case PolyCurve
                        For T = 0 To .NumCurveFitConsts - 1
                            PressureRise = PressureRise + .CurveFitConstant(T) * (Flowrate ^ T)
                        Next
                    Case RawCurve
                        LocalFlowrate = Flowrate
                        RawIndex = RawDataManager.GetDataSetIndex(.RawDataFileName)
                        If RawIndex > 0 Then
                            If RawDataManager(RawIndex).NumDataPoints > 1 Then
                                PressureRise = RawDataManager(RawIndex).GetInterpolatedValue(LocalFlowrate, 1, True, False, 0)
                            End If
                        End If
                End Select

                Select Case PressureType
                    Case HeadBased
                        ' For head-based curves, the fitted value is multiplied by Density *
                        ' 0.0069444438888889. With the default Density 0.07, the multiplier is about
                        ' 0.000486.
                        PressureRise = PressureRise * (Density * 0.0069444438888889)
                    Case PressureBased
                End Select
            End With
        End If

        CalcPressureRise = PressureRise

    End Function

    ''' <summary>
    ''' Both stored values are zeroed first, so every early exit below leaves them at 0. An early
    ''' exit also skips the demand-curve work at the end of this Sub.
    ''' </summary>
    Public Sub UpdateDensityDependentValues()
        'this sub updates stored values in PumpControlPressure and PumpControlFlow that depend on density
        'and JunctionCommon values
        Dim Density As Single
        Dim ControlValInFeet As Single
        Dim ControlValInPressure As Single
        Dim Cnt As Integer

        mvarPumpControlPressure = 0.0#
        mvarPumpControlFlow = 0.0#

        If mvarControlType = None Then Exit Sub
        If ParentJctIndex <= 0 Then Exit Sub
        If UnitsExist(ControlUnits) = False Then Exit Sub

        ' Evaluated once here and used by every branch and by the best-efficiency-point check
        ' below.
        Density = getDensity(0)

        Select Case mvarControlType
            Case PressureAtPump
                ' Ambient pressure is taken at the suction-end elevation and passed as the
                ' reference for converting the control value, so gauge-type units can become the
                ' solver's pressure basis.
                ControlValInPressure = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(SUCTION_END), 0)
                mvarPumpControlPressure = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", ControlValInPressure)
            Case HeadAtNodeBy
                ' Head control at the node uses the discharge-node elevation for its ambient
                ' reference, unlike PressureAtPump, which uses the suction end.
                ControlValInPressure = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(DISCHARGE_NODE), 0)
                mvarPumpControlPressure = Units_Mod.ConvertPressure(ControlValue, ControlUnits, "", ControlValInPressure)
            Case FlowAtPump
                If Density <= 0.0# Then Exit Sub
                ' A volumetric control flow is turned into mass flow by converting to cubic feet
                ' per second and multiplying by density, then scaled by the number of parallel
                ' pumps. With two parallel pumps the stored flow is twice the per-pump value.
                mvarPumpControlFlow = ControlValue * Units_Mod.Convert_To_CFS(ControlUnits) * Density * NumberParallelPumps
            Case FlowAtPumpBy
                ' The mass-flow conversion needs no density, so this branch has no density check.
                mvarPumpControlFlow = ControlValue * Units_Mod.Convert_To_lbm_s(ControlUnits, -1) * NumberParallelPumps
            Case FlowAtNodeBy
                If Density <= 0.0# Then Exit Sub
                ' The control value is a head above datum; subtracting the discharge-node
                ' elevation leaves the head above the node, which is converted to pressure and
                ' added to the ambient pressure there.
                ControlValInFeet = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits) - JctObj(ParentJctIndex).JctElevation(DISCHARGE_NODE)
                ControlValInPressure = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(DISCHARGE_NODE), 0)

                ' A Gravity of 0 uses standard gravity, 32.17404. Otherwise it is
                ' scaled by Gravity * 32.17404. With Density 62.375 and Gravity 1, 10 above the
                ' node adds about 4.33 to the ambient pressure.
                If SystemData.Gravity = 0.0# Then
                    mvarPumpControlPressure = ControlValInFeet * Density * 32.17404 * 0.0002158399718807119 + ControlValInPressure
                Else
                    mvarPumpControlPressure = ControlValInFeet * Density * SystemData.Gravity * 32.17404 * 0.0002158399718807119 + ControlValInPressure
                End If
            Case PressureAtNode
                If Density <= 0.0# Then Exit Sub
                ' Same conversion as FlowAtNodeBy, but measured from the suction-end elevation.
                ControlValInFeet = ControlValue * Units_Mod.Convert_To_Feet(ControlUnits) - JctObj(ParentJctIndex).JctElevation(SUCTION_END)
                ControlValInPressure = SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(ParentJctIndex).JctElevation(SUCTION_END), 0)

                If SystemData.Gravity = 0.0# Then
                    mvarPumpControlPressure = ControlValInFeet * Density * 32.17404 * 0.0002158399718807119 + ControlValInPressure
                Else
                    mvarPumpControlPressure = ControlValInFeet * Density * SystemData.Gravity * 32.17404 * 0.0002158399718807119 + ControlValInPressure
                End If
            Case Else
        End Select

        ' Demand-curve pumps rebuild their curve data whenever density-dependent values change.
        ' Any error from that setup is written to the log and not rethrown, so the BEP update
        ' below still runs.
        If Me.PumpType = PT_DEMANDCURVE Then
            Try
                Me.SetupPumpCurveData()
            Catch ex As Exception
                CommonFiles.WriteLog(ex)
            End Try
            'for variable BEP need to do some stuff
            If Density > 0.0# Then
                If Me.PowerType = PowerOptimize Then
                    If Me.CurrentConfig > 0 Then
                        ' Impeller variation types up to CURVESHIFT update only the current
                        ' configuration; higher types update every configuration, since each may
                        ' be used.
                        If Me.ImpellerVariationType <= CURVESHIFT Then
                            ' LastBEPDensity caches the density used for the last BEP update, so
                            ' BEP is recomputed only when density has moved outside the
                            ' NearRealNumbers tolerance, and repeat calls at the same density cost
                            ' nothing.
                            If NearRealNumbers(Density, Me.PumpConfig(Me.CurrentConfig).LastBEPDensity, 0.99999) = False Then
                                Call UpdateBEP(Me.CurrentConfig, 0.0#, Density, 0.0#)
                                Me.PumpConfig(Me.CurrentConfig).LastBEPDensity = Density
                            End If
                        Else
                            For Cnt = 1 To Me.NumConfigs
                                If NearRealNumbers(Density, Me.PumpConfig(Cnt).LastBEPDensity, 0.99999) = False Then
                                    Call UpdateBEP(Cnt, 0.0#, Density, 0.0#)
                                    Me.PumpConfig(Cnt).LastBEPDensity = Density
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Seeds the transient solver from the steady-state solution: flows, upstream and downstream
    ''' pressures, speed, power, pressure rise, slurry multiplier and control target. Needs
    ''' ParentJctIndex to name a junction whose pipes already hold steady results.
    ''' </summary>
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
        Dim ResultPipe As Integer
        Dim PhysicalPipeNum As Integer
        Dim DefaultPressure As Single

        ResultPipe = JctObj(ParentJctIndex).PipeIndex(JUNCTION_ONLY_PIPE)

        SteadyFlowCombinedPump = PipeObj(ResultPipe).OutputFlowPipe
        ' The combined pipe flow is split evenly among parallel pumps; for example, 300 through 3
        ' parallel pumps gives 100 each.
        SteadyFlowOnePump = SteadyFlowCombinedPump / NumberParallelPumps

        ' ControlPressureStagnation equal to 0 reads stagnation pressures from the pipes; any
        ' other value reads static pressures.
        If ControlPressureStagnation = 0 Then
            If Not SubmergedPump Then 'this is not a submerged pump
                SteadyPressureUpstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(SUCTION_END)).OutputPressureStag(JUNCTION_PIPE)
                SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(DISCHARGE_NODE)).OutputPressureStag(PIPE_JUNCTION)
            Else
                ' Uses the value SubmergedPressureSolver holds on entry; it is cleared and
                ' recomputed only further below.
                SteadyPressureUpstream = SubmergedPressureSolver
                ' A submerged pump's outlet pressure comes from the suction-end pipe at its
                ' pipe-junction end.
                SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(SUCTION_END)).OutputPressureStag(PIPE_JUNCTION)
            End If
        Else
            If Not SubmergedPump Then 'this is not a submerged pump
                SteadyPressureUpstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(SUCTION_END)).OutputPressureStatic(JUNCTION_PIPE)
                SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(DISCHARGE_NODE)).OutputPressureStatic(PIPE_JUNCTION)
            Else
                SteadyPressureUpstream = SubmergedPressureSolver
                SteadyPressureDownstream = PipeObj(JctObj(ParentJctIndex).PipeIndex(SUCTION_END)).OutputPressureStatic(PIPE_JUNCTION)
            End If
        End If

        ' Cleared here so a non-submerged pump carries 0 into the transient run.
        SubmergedPressureSolver = 0.0#

        If Me.SubmergedPump Then
            If SubmergedPumpSurfaceType = SubmergedPumpSurfaceTypeEnum.SurfaceConditions Then
                'Compute the elevation head difference and adjust the pump pressure accordingly
                Dim SPPressureUnconverted As Single
                Dim SPPressureDifference As Single

                SPPressureUnconverted = Units_Mod.ConvertPressure(Me.SubmergedPumpPressure, Me.SubmergedPumpPressureUnits, "")

                ' For surface conditions, the surface pressure is converted to solver units, the
                ' hydrostatic pressure of the submerged depth is added, and the total is converted
                ' back to the pump's own pressure units before it goes to
                ' ConvertExitValueToPressure.
                SPPressureDifference = Units_Mod.ConvertPressure(SPPressureUnconverted + SolveMod.HToP(JctObj(Me.ParentJctIndex).PipeIndex(JUNCTION_ONLY_PIPE), SolveMod.G, True, False) * (Units_Mod.Convert_To_Feet(Me.SubmergedPumpDepthUnits) * Me.SubmergedPumpDepth), "", Me.SubmergedPumpPressureUnits)
                SubmergedPressureSolver = Junction_Mod.ConvertExitValueToPressure(Me.ParentJctIndex, Me.SubmergedPumpSurfaceType, SPPressureDifference, Me.SubmergedPumpPressureUnits, JUNCTION_ONLY_PIPE)
            Else
                SubmergedPressureSolver = Junction_Mod.ConvertExitValueToPressure(Me.ParentJctIndex, Me.SubmergedPumpSurfaceType, Me.SubmergedPumpPressure, Me.SubmergedPumpPressureUnits, JUNCTION_ONLY_PIPE)
            End If

            ' With heat transfer modeled, the pump's own temperature is used; otherwise the system
            ' temperature, and only if its units are set, else the previous value is kept.
            If IsHeatTransferModeled() Then
                SubmergedTemperatureSolver = Units_Mod.ConvertTemperature(Me.SubmergedPumpTemperature, Me.SubmergedPumpTemperatureUnits, "deg. R")
            Else
                If UnitsExist(SystemData.TemperatureUnits) Then
                    SubmergedTemperatureSolver = Units_Mod.ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. R")
                End If
            End If
        End If

        'set steady pressure rise
        SteadyPressureRise = SteadyPressureDownstream - SteadyPressureUpstream + DP_JctHydro(ParentJctIndex)
        SteadyPressureRise = SteadyPressureRise / NumberSeriesPumps

        ' A special condition other than those listed here leaves SteadySpeed at its previous
        ' value.
        Select Case JctObj(Me.ParentJctIndex).SpecialCondition
            Case esManifoldSection, esDeadEnd
                SteadySpeed = 0.0#
                If Me.PumpCategory = GlobalDeclarations.PumpCategoryEnum.Turbine Then
                    SteadyTurbineSpeed = 0.0#
                End If

            Case 0
                If GSCManager.ActiveVariableIndex(GSCTypeEnum.SetRotationalSpeed, JctObj(ParentJctIndex).Number, 0) > 0 Then
                    'solve will sort this one out, it varies each
                    'time step, don't set seed
                    SteadySpeed = SpeedSolver
                Else
                    ' Speed 1.0 is the starting point; an uncontrolled pump with a positive Speed
                    ' uses that instead, and a controlled pump gets its speed from
                    ' CalcCtrlPumpSpeed.
                    SteadySpeed = 1.0#
                    If Speed > 0.0# And mvarControlType = ControlTypeEnum.None Then
                        SteadySpeed = Speed
                    ElseIf mvarControlType > ControlTypeEnum.None Then
                        SteadySpeed = CalcCtrlPumpSpeed(ParentJctIndex, 0)
                    End If
                End If
        End Select

        ' Both the solver speed and the last speed start from the same steady value, so the first
        ' transient step sees no speed change.
        SpeedSolver = SteadySpeed
        LastSpeed = SteadySpeed

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            If Me.TransientModel = TransientModelTypeEnum.DecoupledFromGSC Then
                JctObj(Me.ParentJctIndex).AddTransientMessage(Solver3.BuildEventMessage(Me.ParentJctIndex, 0, "decoupled from generator"), 0.0#)
            End If
        End If


        'set power draw
        If Me.NumConfigs >= 1 Then
            ' Power is computed per pump at the per-pump steady flow; zero speed forces zero
            ' power. With no configurations, LastPower keeps its previous value.
            If SteadySpeed > 0.0# Then
                ' When FourQuadRatedConditions is 2, the last argument to CalcPowerSolverUnits is
                ' False; otherwise it is True.
                If Me.FourQuadRatedConditions = 2 Then
                    LastPower = CalcPowerSolverUnits(Me.CurrentConfig, SteadyFlowOnePump, False, Double.NaN, False)
                Else
                    LastPower = CalcPowerSolverUnits(Me.CurrentConfig, SteadyFlowOnePump, False, Double.NaN, True)
                End If
            Else
                LastPower = 0.0#
            End If
        End If


        'set pressure rise
        If Me.ParentJctIndex > 0 Then
            If Me.PumpCH > 0.0# Then
                ' Multiplying back by the series count gives the total rise, which is then divided
                ' by the junction design factor and, when positive, by PumpCH. For example, 50 per
                ' pump, 2 series, design factor 1 and PumpCH 0.9 give about 111.1.
                PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps / JctObj(Me.ParentJctIndex).DesignFactor / Me.PumpCH
            Else
                PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps / JctObj(Me.ParentJctIndex).DesignFactor
            End If
        Else
            'ParentJctIndex should never be zero.   If it is, default to what it used to be.
            PressureRiseSolver = SteadyPressureRise * NumberSeriesPumps
        End If

        ' Multiplying back by the parallel count restores the combined flow before the slurry
        ' multiplier is applied.
        PumpFlowSolver = SteadyFlowOnePump * Me.NumberParallelPumps
        SlurryFlowMultiplier = 1.0#

        ' Only positive-displacement and progressive-cavity pumps get a slurry multiplier here;
        ' every other type keeps 1.
        If Me.PumpType = PT_PD Then
            SlurryFlowMultiplier = GetSlurryFlowMultiplier(Me.ParentJctIndex, JctObj(Me.ParentJctIndex).PipeIndex(JUNCTION_ONLY_PIPE), Me.SlurryFlowType, SLURRY_PUMPS_DISCHARGE)

        ElseIf Me.PumpType = PT_PROGCAVITY Then

            SlurryFlowMultiplier = GetSlurryFlowMultiplier(Me.ParentJctIndex, JctObj(Me.ParentJctIndex).PipeIndex(JUNCTION_ONLY_PIPE), Me.SlurryFlowType, SLURRY_PUMPS_POSITIVEDISPLACEMENT)
        End If

        PumpFlowSolver = PumpFlowSolver * SlurryFlowMultiplier

        'set control values
        Select Case Me.ControlType
            Case None
                ControlValueSolver = 0.0#
                PumpIsControllingTransient = False

            Case FlowAtNodeBy, HeadAtNodeBy
                ' When a GSC variable sets head or pressure at this junction, ControlValueSolver
                ' is not computed here and keeps its previous value.
                If (JctObj(Me.ParentJctIndex).IsGSCVariableTypeUsed(GSCTypeEnum.SetHeadPressure) = False) Then
                    If Me.ControlType = FlowAtNodeBy Then
                        PhysicalPipeNum = JctObj(Me.ParentJctIndex).PipeIndex(DISCHARGE_PIPE)
                        ControlValueSolver = Me.ControlValue * Units_Mod.Convert_To_Feet(ControlUnits)
                        DefaultPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(DISCHARGE_END), 0)
                        ' Head above datum minus discharge elevation gives head above the node,
                        ' which the discharge pipe's HToP turns into pressure before the ambient
                        ' pressure is added.
                        ControlValueSolver = ((ControlValueSolver - JctObj(Me.ParentJctIndex).JctElevation(DISCHARGE_END)) * PipeObj(PhysicalPipeNum).HToP) + DefaultPressure
                    ElseIf Me.ControlType = HeadAtNodeBy Then
                        DefaultPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(DISCHARGE_END), 0)
                        ControlValueSolver = Units_Mod.ConvertPressure(Me.ControlValue, ControlUnits, "", DefaultPressure)
                    End If
                End If

                ' Dead-end and manifold sections never control in the transient; a normal junction
                ' follows IsPumpControlling, and other conditions leave the flag unchanged.
                Select Case JctObj(Me.ParentJctIndex).SpecialCondition
                    Case esDeadEnd, esManifoldSection
                        PumpIsControllingTransient = False
                    Case 0
                        PumpIsControllingTransient = Me.IsPumpControlling
                End Select

            Case FlowAtPump, FlowAtPumpBy
                If JctObj(Me.ParentJctIndex).IsGSCVariableTypeUsed(GSCTypeEnum.SetHeadPressure) = False Then
                    If Me.ControlType = FlowAtPumpBy Then
                        ControlValueSolver = Me.ControlValue * Units_Mod.Convert_To_lbm_s(ControlUnits, -1) * NumberParallelPumps
                        ' SlurryFlowMultiplier is overwritten with the mass-flow variant here,
                        ' after PumpFlowSolver has already been scaled by the value set above.
                        Me.SlurryFlowMultiplier = GetSlurryFlowMultiplier(Me.ParentJctIndex, JctObj(Me.ParentJctIndex).PipeIndex(JUNCTION_ONLY_PIPE), Me.SlurryFlowType, SLURRY_MASS_FLOWRATE)
                    ElseIf Me.ControlType = FlowAtPump Then
                        ' Volumetric control flow becomes mass flow using the junction's rho and
                        ' the parallel pump count.
                        ControlValueSolver = Me.ControlValue * Units_Mod.Convert_To_CFS(ControlUnits) * JctObj(Me.ParentJctIndex).rho * NumberParallelPumps
                        Me.SlurryFlowMultiplier = GetSlurryFlowMultiplier(Me.ParentJctIndex, JctObj(Me.ParentJctIndex).PipeIndex(JUNCTION_ONLY_PIPE), Me.SlurryFlowType, SLURRY_VOLUMETRIC_FLOWRATE)
                    End If

                    ControlValueSolver = ControlValueSolver * Me.SlurryFlowMultiplier
                End If

                Select Case JctObj(Me.ParentJctIndex).SpecialCondition

                    Case esDeadEnd, esManifoldSection
                        PumpIsControllingTransient = False
                    Case 0
                        ' Unlike head and pressure control, flow control in a normal junction
                        ' always controls, whatever IsPumpControlling holds.
                        PumpIsControllingTransient = True
                End Select

            Case PressureAtNode, PressureAtPump

                If (JctObj(Me.ParentJctIndex).IsGSCVariableTypeUsed(GSCTypeEnum.SetHeadPressure) = False) Then
                    If Me.ControlType = PressureAtNode Then
                        PhysicalPipeNum = JctObj(Me.ParentJctIndex).PipeIndex(SUCTION_END)
                        ControlValueSolver = Me.ControlValue * Units_Mod.Convert_To_Feet(ControlUnits)
                        DefaultPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(SUCTION_END), 0)
                        ' Same head-to-pressure conversion as FlowAtNodeBy, but measured from the
                        ' suction end using the suction pipe's HToP.
                        ControlValueSolver = ((ControlValueSolver - JctObj(Me.ParentJctIndex).JctElevation(SUCTION_END)) * PipeObj(PhysicalPipeNum).HToP) + DefaultPressure
                    ElseIf Me.ControlType = PressureAtPump Then
                        DefaultPressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(Me.ParentJctIndex).JctElevation(SUCTION_END), 0)
                        ControlValueSolver = Units_Mod.ConvertPressure(Me.ControlValue, ControlUnits, "", DefaultPressure)
                    End If
                End If

                Select Case JctObj(Me.ParentJctIndex).SpecialCondition
                    Case esDeadEnd, esManifoldSection
                        PumpIsControllingTransient = False
                    Case 0
                        PumpIsControllingTransient = Me.IsPumpControlling
                End Select
        End Select

        'reset useful counters
        StartIndex = 0

    End Sub

#End Region

End Class
