''' <summary>
''' The model's shared data: system (fluid) properties, solution control, output and workspace
''' preferences, the scenario, group, design alert, raw data and added loss managers, and the
''' lists of output parameters. The project imports this class, so its members are also used
''' without the class name. The data classes it holds are nested here and in the
''' ComponentData.*.vb pieces.
''' </summary>
Partial Friend Class ComponentData

#Region "Enums"
    Public Enum objtypesEnum
        objtypePipe = 0
        objtypeJct = 1
        objtypeBoth = 2
        objtypeAddLoss = 3
        objtypePipeOutput = 4
        objtypePipeTransient = 5
        objtypeJctTransient = 6
        objtypePipeOptOutput = 7
        objtypePipeHTOutput = 8
        objtypePipeInternal = 9
        objtypeSlurryOutput = 10
        objtypeSlurryTransient = 11
        objtypeSlurryTransientOutput = 12
        objtypePumpSummary = 13
        objtypePumpTransient = 14
        objtypeValveSummary = 15
        objtypeValveTransient = 16
        objtypeTankSummary = 17
        objtypeTankTransient = 18
        objtypeHexSummary = 19
        objtypeHexTransient = 20
        objtypeCostReport = 21
        objtypeForceSet = 22
        objtypeSummaryTables = 23
        objtypePUMP = 24
        objtypeCVPump = 25
        objtypeFCValve = 26
        objtypePRValve = 27
        objtypePSValve = 28
        objtypeValve = 29
        objtypeTank = 30
        objtypeFitting = 31
        objtypeCapacityRegulator = 32
        objtypeSolarThermal = 33
        objtypePipeJctAnnotation = 34
        objtypePipeRangeSet = 35
        objtypeCalcTime = 36
        objtypeNumModElements = 37
        objtypeInvalidID = -1
        objtypeInvalidName = -2
        objtypeInvalidOutput = -3
        objtypeInvalidParam = -4
        objtypeInvalidRelationshipID = -5
    End Enum
    Public Enum ATKFMethodEnum
        atkfUndefined = 0
        atkfOriginal = 1
        atkfImproved = 2
    End Enum
    Public Enum checksolutionstatusfunctionEnum
        ChkTankSumJunction = 0
        ChkTankSumMultiScenario = 1
    End Enum
    Public Enum JctDeltaTypeEnum
        jctDeltaPstat = 0
        jctDeltaHn
        jctDeltaHn_Spec
        jctDeltaHn_PipesAtJct
        jctDeltaHn_AggrPipes
        jctDeltaHn_PipeSpecificIND
        jctDeltaHn_PipeSpecificDEP
        jctDeltaPstat2
        jctDeltaHn2
        jctDeltaHn2_Spec
        jctDeltaHn2_PipesAtJct
        jctDeltaHn2_AggrPipes
        jctDeltaHn2_PipeSpecificIND
        jctDeltaHn2_PipeSpecificDEP
    End Enum
    Public Enum JctInputEnum
        JctInputTag = 40
        JctInputType = 37
        JctInputStatus = 41
        JctInputJCTBETPIPES = 39
        JctInputOptimLevel = 42
        JctInputOPTLINKING = 44
    End Enum
    Public Enum kcorrectTypeEnum
        kcorrectNone = 0
        kcorrectPipeFriction = 1
        kcorrectATKF = 2
    End Enum
    Public Enum PipeDrawModeEnum
        Line = 0
        Orthogonal = 1
        Isometric = 2
    End Enum
    Public Enum pumptransparamEnum
        ptransparamSPEEDcor = 0
        ptransparamDEVHeadcor = 1
        ptransparamEFFcor = 2
    End Enum
    Public Enum UnitsFamilyCodeEnum
        UNITS_FAMILY_MONETARY_VALUE_CODE = 33
    End Enum
    Public Enum unitstyleEnum
        unitstyleNone = 0
        unitstyleUS = 1
    End Enum
    ''' <summary>The unit types ComponentData's callers name, by the numbers of Units_Mod's UnitTypeEnum (ParameterData.PreferredUnits' slots).</summary>
    Public Enum UnitTypeEnum
        DP = CodeBase.UnitTypeEnum.utPressureDrop
    End Enum
    ''' <summary>Junction type numbers by the names of the loss-model code (see jcttypeEnum).</summary>
    Public Enum cJunctionType
        Valve = 8
        Check_Valve = 10
        Orifice = 12
        Screen = 13
        Venturi = 14
        HeatExch = 15
        Spray_Nozzle = 16
        Generic_Comp = 19
        Relief_Valve = 21
    End Enum
    Public Enum cFlowType
        Volumetric = 0
        Mass = 1
        Velocity = 2
        DimensionlessCv = 3
    End Enum
    Public Enum cLossType
        ResistanceCurveData = 3
    End Enum
    Public Enum cRVType
        Safety = 0
    End Enum
    Public Enum cValueSource
        FortranTableUse = 1
    End Enum
    Public Enum JunctionType
        jtTANK = 2
        jtFlowRegulating = 9
        jtSPRAY = 16
        jtRELIEF_VALVE = 21
    End Enum
    Public Enum ReliefValveType
        rvtRELIEF = 0
        rvtPRESSURE_REGULATING = 1
    End Enum

    ''' <summary>Limits and script settings read by the solver (SolveMod.DebugOutput imports these).</summary>
    Public Class UserLimits
    End Class
    Public Class ScriptData
    End Class
#End Region

#Region "Shared model data"
    Public Shared SystemData As New SystemProperties
    Public Shared SolutionData As New SolutionData_Cls
    Public Shared OutputData As New OutputData_Cls
    Public Shared GeneralPref As New GeneralPref_Cls
    Public Shared TransientControl As New TransientControl_Cls
    Public Shared WorkspacePref As New WorkspacePref_Cls
    Public Shared SizingPrefs As New SizingPrefs_Cls
    Public Shared MDPref As New MDPref_Cls
    Public Shared ParameterData As New ParameterData_Cls
    Public Shared ScenarioMgr As New Scenarios_Cls
    Public Shared WkspGroups As New GroupManager
    Public Shared DesignAlertMgr As New DesignAlertMgr_Cls
    Public Shared RawDataManager As New RawDataSetMgr
    Public Shared AddLossMgr As New AddLossMgr_Cls
    Public Shared AnnotationMgr As New AnnotationMgr_Cls
    Public Shared Bookmarks As New Bookmarks_Cls
    Public Shared PipeCostDatabase As New PipeCostDatabase_Cls
    Public Shared DatabaseObj As New List(Of DatabaseObj_Cls) From {New DatabaseObj_Cls, New DatabaseObj_Cls}
    Public Shared PipeMaterialList() As PipeMaterial_Cls = {}
    Public Shared NumberOfPipeMaterials As Integer
    Public Shared JctDeltas() As JctDelta_Cls = {New JctDelta_Cls}
    Public Shared NumJctDeltas As Integer
    Public Shared ShowTransientFeatures As Boolean
#End Region

#Region "Output parameter lists"
    Public Shared PipeOutputParams() As OutputParameter = {}
    Public Shared PipeTransOutputParams() As OutputParameter = {}
    Public Shared PipeOptOutputParams() As OutputParameter = {}
    Public Shared PipeHTOutputParams() As OutputParameter = {}
    Public Shared JctOutputParams() As OutputParameter = {}
    Public Shared JctTransOutputParams() As OutputParameter = {}
    Public Shared JctTransGraphOutputParams() As OutputParameter = {}
    Public Shared SlurryOutputParams() As OutputParameter = {}
    Public Shared SlurryTransOutputParams() As OutputParameter = {}
    Public Shared PumpSumOutputParams() As OutputParameter = {}
    Public Shared PumpTransSumOutputParams() As OutputParameter = {}
    Public Shared ValveSumOutputParams() As OutputParameter = {}
    Public Shared ValveTransSumOutputParams() As OutputParameter = {}
    Public Shared TankSumOutputParams() As OutputParameter = {}
    Public Shared TankTransSumOutputParams() As OutputParameter = {}
    Public Shared HexSumOutputParams() As OutputParameter = {}
    Public Shared HexTransSumOutputParams() As OutputParameter = {}
    Public Shared CostReportOutputParams() As OutputParameter = {}
#End Region

#Region "Model queries and connections"
    ''' <summary>How many junctions of each type (by type number) the model holds; AutoConnectAll counts them.</summary>
    Public Shared NumberOfComponentTypes() As Integer = New Integer(40) {}

    ''' <summary>The name of junction type JctTypeNum.</summary>
    Public Shared Function JunctionTypeText(ByVal JctTypeNum As Integer) As String
        Select Case JctTypeNum
            Case 1 : Return "Branch"
            Case 2 : Return "Reservoir"
            Case 3 : Return "Assigned Flow"
            Case 4 : Return "Assigned Pressure"
            Case 5 : Return "Area Change"
            Case 6 : Return "Bend"
            Case 7 : Return "Tee/Wye"
            Case 8 : Return "Valve"
            Case 9 : Return "Control Valve"
            Case 10 : Return "Check Valve"
            Case 11 : Return "Dead End"
            Case 12 : Return "Orifice"
            Case 13 : Return "Screen"
            Case 14 : Return "Venturi"
            Case 15 : Return "Heat Exchanger"
            Case 16 : Return "Spray Discharge"
            Case 17 : Return "Pump"
            Case 18 : Return "Jet Pump"
            Case 19 : Return "General Component"
            Case 20 : Return "Separator"
            Case 21 : Return "Relief Valve"
            Case 22 : Return "System Curve"
            Case 23 : Return "Spring"
            Case 24 : Return "Volume Balance"
            Case 25 : Return "Breaker Valve"
            Case 26 : Return "Pressure Regulating Valve"
            Case 27 : Return "Three-Way Valve"
            Case 28 : Return "Weir"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Connects the model: each pipe's end junction indexes from its end labels and each
    ''' junction's pipe list. With ResetLabels the pipes keep their labels; ShowMessages lists
    ''' the pipe ends that find no junction.
    ''' </summary>
    Public Shared Sub AutoConnectAll(ByVal ResetIndexes As Boolean, ByVal ShowMessages As Boolean)
        Dim Unconnected As New List(Of String)
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P)
                .PipeIndex = P
                .UpstreamJctIndex = JctIndexByNumber(.UpstreamJctLabel)
                .DownstreamJctIndex = JctIndexByNumber(.DownstreamJctLabel)
                If .UpstreamJctIndex = 0 OrElse .DownstreamJctIndex = 0 Then Unconnected.Add(.NumberAndName(True, 1, False))
            End With
        Next
        NumberOfComponentTypes = New Integer(40) {}
        Dim Tees As New List(Of JunctionCommon) From {Nothing}
        For J As Integer = 1 To MaxJctIndex
            JctObj(J).JctIndex = J
            JctObj(J).ConnectPipes()
            If JctObj(J).JctType >= 0 AndAlso JctObj(J).JctType <= 40 Then NumberOfComponentTypes(JctObj(J).JctType) += 1
            If JctObj(J).JctType = JunctionCommon.JunctionType.TeeWye Then Tees.Add(JctObj(J))
        Next
        JctTeeWye = Tees.ToArray
        ' The pumps, heat exchangers and control valves, each numbered from 1 as their counts are.
        JctPump = JctsOfKind(17) : JctHeatExch = JctsOfKind(15) : JctControlValve = JctsOfKind(9)
        If ShowMessages AndAlso Unconnected.Count > 0 Then
            MsgBox("These pipes are not connected at both ends: " & String.Join(", ", Unconnected), MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Shared Function JctsOfKind(ByVal JctType As Integer) As JunctionCommon()
        Return New JunctionCommon() {Nothing}.Concat(JctObj.Skip(1).Take(MaxJctIndex).Where(Function(J) J.JctType = JctType)).ToArray()
    End Function

    Private Shared Function JctIndexByNumber(ByVal Number As Integer) As Integer
        For J As Integer = 1 To MaxJctIndex
            If JctObj(J) IsNot Nothing AndAlso JctObj(J).Number = Number Then Return J
        Next
        Return 0
    End Function

    ''' <summary>
    ''' True when every pipe has a length and a diameter and joins two junctions, and every junction
    ''' has its pipes and its data (IsJctDefined, as the Undefined Objects window lists them).
    ''' </summary>
    Public Shared Function AreAllObjDefined() As Boolean
        If MaxPipeIndex + MaxJctIndex = 0 Then Return False
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P)
                If .LengthTotalFeet <= 0 AndAlso Not .isJctConnector Then Return False
                If .IDFeet(diaChangeEnum.diaInput) <= 0 Then Return False
                If JctIndexByNumber(.UpstreamJctLabel) = 0 OrElse JctIndexByNumber(.DownstreamJctLabel) = 0 Then Return False
            End With
        Next
        For J As Integer = 1 To MaxJctIndex
            If Not IsJctDefined(J) Then Return False
        Next
        Return True
    End Function

    ''' <summary>False for a junction joined to no pipe, and for a pump whose data JctPropertiesOK finds incomplete (its curve, ...).</summary>
    Friend Shared Function IsJctDefined(ByVal J As Integer) As Boolean
        If Not PipeObj.Skip(1).Take(MaxPipeIndex).Any(Function(P) P.UpstreamJctLabel = JctObj(J).Number OrElse P.DownstreamJctLabel = JctObj(J).Number) Then Return False
        Dim JctPump As Pump = TryCast(JctObj(J).SpecificJunctionType, Pump)
        If JctPump Is Nothing Then Return True
        JctPump.GetPropertyDefinedString(-2, 0, False, "")
        Return JctPump.JctPropertiesOK(JctObj(J), False)
    End Function

    ''' <summary>The legacy loss data of every junction of the current scenario goes: Darby 3-K constants.</summary>
    Public Shared Sub Clear_Darby3K_From_Scenario()
        For J As Integer = 1 To MaxJctIndex
            With JctObj(J)
                If .JValve IsNot Nothing Then .JValve.LossValue3 = 0 : .JValve.Darby3KLossType = 0
                If .JElbow IsNot Nothing Then .JElbow.LossValue3 = 0 : .JElbow.Darby3KLossType = 0
            End With
        Next
        For P As Integer = 1 To MaxPipeIndex
            PipeObj(P).AddLoss3K = 0
        Next
    End Sub
    ''' <summary>Equivalent-length data of the junctions and pipes of the current scenario goes.</summary>
    Public Shared Sub Clear_EquivLength_From_Scenario()
        For J As Integer = 1 To MaxJctIndex
            With JctObj(J)
                If .JValve IsNot Nothing Then .JValve.LossValue2 = 0 : .JValve.LossValueUser2 = 0 : .JValve.EquivLengthLossType = -1
                If .JElbow IsNot Nothing Then .JElbow.LossValue2 = 0 : .JElbow.LossValueUser2 = 0 : .JElbow.EquivLengthLossType = -1
            End With
        Next
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P)
                .NumberOfEquivLengthTypes = 0
                Array.Clear(.PipeEquivLengthTableQuantities, 0, .PipeEquivLengthTableQuantities.Length)
                .PipeTotalEquivLengthFeet = 0
            End With
        Next
    End Sub
    ''' <summary>The pipes' single K (traditional 1-K) losses and their added fittings of the current scenario go.</summary>
    Public Shared Sub Clear_Traditional_1K_From_Scenario()
        For P As Integer = 1 To MaxPipeIndex
            PipeObj(P).Losses = 0
            PipeObj(P).AddLossObj.Clear()
        Next
    End Sub
#End Region

#Region "Preferred units and defaults"
    ''' <summary>Preferred units of flow type FlowType (0 volumetric, 1 mass, 2 velocity).</summary>
    Public Shared Function GetPreferredFlowUnits(ByVal FlowType As Integer) As String
        Select Case FlowType
            Case 1 : Return ParameterData.PreferredUnits(ParameterData_Cls.SlotMassFlow)
            Case 2 : Return ParameterData.PreferredUnits(ParameterData_Cls.SlotVelocity)
        End Select
        Return ParameterData.PreferredUnits(ParameterData_Cls.SlotVolumetricFlow)
    End Function
    ''' <summary>Preferred units of pressure type PressureType (0 pressure, 1 head); Absolute asks for absolute pressure units.</summary>
    Public Shared Function GetPreferredPressureUnits(ByVal PressureType As Integer, ByVal Absolute As Boolean) As String
        If PressureType = 1 Then Return ParameterData.PreferredUnits(ParameterData_Cls.SlotHead)
        If Absolute Then Return ParameterData.PreferredUnits(ParameterData_Cls.SlotPressure)
        Return ParameterData.PreferredUnits(ParameterData_Cls.SlotPressure)
    End Function

    Public Shared Sub LoadSysDataDefaults(ByRef LocalSysData As SystemProperties)
        LocalSysData = New SystemProperties
        LocalSysData.LoadDefaults()
    End Sub
    ''' <summary>The program's default junction types (bits 1 to 29) for the non-Newtonian corrections: all of them.</summary>
    Public Shared Function GetNonNewtonianJctApplyDefault() As Integer
        Dim Types As Long
        For JctType As Integer = 1 To 29
            PutBit(1, JctType, Types)
        Next JctType
        Return CInt(Types)
    End Function
    Public Shared Sub LoadParamPrefDefaults()
        ParameterData = New ParameterData_Cls
    End Sub
    Public Shared Sub LoadUnitPrefDefaults()
        ParameterData.LoadUnitDefaults()
    End Sub
    Public Shared Sub LoadWorkspacePrefDefaults()
        WorkspacePref = New WorkspacePref_Cls
    End Sub
    Public Shared Sub LoadMDDefaults()
        MDPref = New MDPref_Cls
    End Sub
#End Region

#Region "API"
    ''' <summary>
    ''' True when the API parameter ParamID (AFTAPI.GetParameters or SetParameters) exists for an
    ''' object of type ObjType (AFTAPI.ObjectType): a pipe's length and flows; any junction's net
    ''' flow, a pump's speed and an assigned pressure junction's pressure.
    ''' </summary>
    Public Shared Function ObjectAndParameterCompatible(ByVal ParamID As Integer, ByVal ObjType As Integer, ByVal JctTypeNum As Integer) As Boolean
        If ObjType = AFTAPI.ObjectType.Pipe Then
            Return ParamID = AFTAPI.GetParameters.PipeLength OrElse ParamID = AFTAPI.SetParameters.PipeLength OrElse
                   ParamID = AFTAPI.GetParameters.VolumetricFlowrate OrElse ParamID = AFTAPI.GetParameters.MassFlowrate
        End If
        If ObjType <> AFTAPI.ObjectType.Junction Then Return False
        Select Case ParamID
            Case AFTAPI.GetParameters.MassFlowRateNetAtJunction : Return True
            Case AFTAPI.GetParameters.PumpSpeed, AFTAPI.SetParameters.PumpSpeed : Return JctTypeNum = JunctionCommon.JunctionType.Pump
            Case AFTAPI.GetParameters.PressureKnownPressureSet, AFTAPI.SetParameters.PressureKnownPressureSet : Return JctTypeNum = JunctionCommon.JunctionType.AssignedPressure
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Fills ParamInfo with the API parameter it names, read from the object of ObjInfo (its
    ''' name, data type, value and units; the change routines take the same ID), when Compatible
    ''' says the object has it. Flows are those of the last run, in lbm/sec and ft3/sec.
    ''' </summary>
    Public Shared Sub APIMapAndGetParameterData(ByVal ParamInfo As FileIO_Mod.APIParameterInfo, ByVal ObjInfo As FileIO_Mod.APIObjectInfo, ByVal Compatible As Boolean)
        If Not Compatible Then
            ParamInfo.ParamError = "The parameter does not exist for this object"
            Exit Sub
        End If
        ParamInfo.ChangeParamEquivalentID = ParamInfo.ID
        ParamInfo.DataType = "Single"
        If ObjInfo.Type = AFTAPI.ObjectType.Pipe Then
            With PipeObj(ObjInfo.Index)
                Select Case ParamInfo.ID
                    Case AFTAPI.GetParameters.PipeLength, AFTAPI.SetParameters.PipeLength
                        ParamInfo.Name = "Length" : ParamInfo.Value = ToSTR(.LengthInput) : ParamInfo.Units = .LengthUnits
                    Case AFTAPI.GetParameters.VolumetricFlowrate
                        ParamInfo.Name = "Volumetric Flow Rate" : ParamInfo.Value = ToSTR(If(.rho > 0, .OutputFlowPipe / .rho, 0)) : ParamInfo.Units = "ft3/sec"
                    Case AFTAPI.GetParameters.MassFlowrate
                        ParamInfo.Name = "Mass Flow Rate" : ParamInfo.Value = ToSTR(.OutputFlowPipe) : ParamInfo.Units = "lbm/sec"
                End Select
            End With
        Else
            With JctObj(ObjInfo.Index)
                Select Case ParamInfo.ID
                    Case AFTAPI.GetParameters.MassFlowRateNetAtJunction
                        Dim NetFlow As Double
                        For k As Integer = 1 To .NumberOfPipes
                            NetFlow += Math.Sign(.PipeIndexSigned(k)) * PipeObj(Math.Abs(.PipeIndexSigned(k))).OutputFlowPipe
                        Next k
                        ParamInfo.Name = "Net Mass Flow Rate" : ParamInfo.Value = ToSTR(NetFlow) : ParamInfo.Units = "lbm/sec"
                    Case AFTAPI.GetParameters.PumpSpeed, AFTAPI.SetParameters.PumpSpeed
                        ParamInfo.Name = "Speed" : ParamInfo.Value = ToSTR(.JPump.Speed * 100) : ParamInfo.Units = "Percent"
                    Case AFTAPI.GetParameters.PressureKnownPressureSet, AFTAPI.SetParameters.PressureKnownPressureSet
                        ParamInfo.Name = "Pressure" : ParamInfo.Value = ToSTR(.JPresKnown.Pressure) : ParamInfo.Units = .JPresKnown.PressureUnits
                End Select
            End With
        End If
    End Sub
#End Region

End Class
