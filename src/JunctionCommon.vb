''' <summary>
''' One junction of the network: what every junction has (number, name, elevation, connected
''' pipes and solver legs, state, cost, design alerts, transient messages, output) and the
''' object of its type (JPump, JTank, JValve ...), made by InitializeJctType. Data that a type
''' owns (transient profiles, events) is reached through SpecificJunctionType.
''' </summary>
Public Class JunctionCommon
    Inherits JctClass

#Region "Enums"
    ''' <summary>
    ''' CopyMeFrom stops after the basic data only for CopyBasic_ForGraph; any other value copies
    ''' everything.
    ''' </summary>
    Public Enum CopyEnum
        CopyBasic_ForGraph = 1
        CopyAll = 5
    End Enum
    Public Enum ObjectType
        Pipe = 4
        Jct = 5
    End Enum
    ''' <summary>
    ''' These numbers are the same as the JunctionType numbers of the same kinds of junction.
    ''' </summary>
    Public Enum JctModelTypeEnum
        Valve = 8
        CtrlValve = 9
        CheckValve = 10
        HeatExchanger = 15
        Pump = 17
        ReliefValve = 21
        ThreeWayValve = 27
    End Enum
    ''' <summary>
    ''' Values that can be stored in JctType. jctConOrExp and jctReducer are two names for 5, the
    ''' area change number of JunctionType.
    ''' </summary>
    Public Enum jcttypeEnum
        jctNode = 1
        jctTank = 2
        jctFlowKnown = 3
        jctConOrExp = 5
        jctReducer = 5
        jctElbow = 6
        jctControl = 9
        jctSpray = 16
        jctPump = 17
        jctJetPump = 18
        jctPSV = 21
        jctPRSV = 26
        jctWeir = 28
    End Enum
    ''' <summary>
    ''' InitializeJctType and SpecificJunctionType switch on these numbers, and BuildData writes
    ''' them as the type field. Renumbering them changes what existing model files load as. A number
    ''' with no case of its own gets JctTypeBasic data.
    ''' </summary>
    Public Enum JunctionType
        Branch = 1
        Tank = 2
        AssignedFlow = 3
        AssignedPressure = 4
        AreaChange = 5
        Bend = 6
        TeeWye = 7
        Valve = 8
        ControlValve = 9
        CheckValve = 10
        DeadEnd = 11
        Orifice = 12
        Screen = 13
        Venturi = 14
        HeatExchanger = 15
        Spray = 16
        Pump = 17
        JetPump = 18
        GeneralComponent = 19
        ReliefValve = 21
        SystemCurve = 22
        VolumeBalance = 24
        ThreeWayValve = 27
        Weir = 28
    End Enum
    ''' <summary>
    ''' Gives the system curve number as a plain Integer constant.
    ''' </summary>
    Public Class jcttypes
        Public Const JctTypeSystemCurve As Integer = JunctionType.SystemCurve
    End Class
    Public Enum ModelStatusTypeEnum
        ModelNormal = 0
        ModelByPass = 1
        ModelZeroDelta = 2
    End Enum
    Public Enum OutputTypeEnum
        OutputMassflowOverall = 1
        OutputVolumeFlowOverall = 2
        OutputMassflowThru = 3
        OutputVolumeFlowThru = 4
    End Enum
    Public Enum specialconditionTypeSolverEnum
        ETConditionNone = 0
        ETConditionExists = 1
    End Enum

    ''' <summary>One cost item of the junction's cost library entries.</summary>
    Public Class JctCostItem
        Public CostDBDesc As String = ""
        Public CostDBIndex As Integer
        Public CostFileName As String = ""
    End Class
#End Region

#Region "Identity and drawing"
    ''' <summary>
    ''' Number is the J-number users see and the value pipes' end labels compare with. JctIndex is
    ''' the junction's position in JctObj. The two need not be equal.
    ''' </summary>
    Public Number As Integer
    Public Name As String = ""
    Public JctIndex As Integer
    Public Selected As Boolean
    Public ShowInModelData As Boolean = True
    Public ShowInOutput As Boolean = True
    Public ShowOnVR As Integer = &HFF
    Public TransientOutput As Boolean
    Public ThisIsATempObj As Boolean
    Public GoJunction As AFTView_Junction
    Public VRObject As AFTView_Junction
    Public IconIndex As Integer
    Public IconRotation As Single
    ''' <summary>The colour the icon is drawn in; Color.Empty keeps the art's own colours.</summary>
    Public IconColor As Color = Color.Empty
    Public CenterX As Single
    Public CenterY As Single
    Public LabelX As Single
    Public LabelY As Single
    Public AbsoluteLabelX As Single = -1
    Public AbsoluteLabelY As Single = -1
    Public AbsoluteLabelX_VR As Single = -1
    Public AbsoluteLabelY_VR As Single = -1
    Public VRLabelX As Single = -999999
    Public VRLabelY As Single = -999999
    Public VRIndex As Integer
    Public WSLabelDefaultLocation As Boolean = True
    Public SolverCustomName As String = ""
    Public IsGSCGoal As Boolean
    Public IsGSCVariable As Boolean
    Public GSCDesignVariableDirty As Boolean
    Public GSCDesignVariableElevation As Boolean
    Public JctOptimizationLevel As Integer
    Public OptLinking As Integer
    Public JctUsesGeneralConstraints As Boolean
    Public KbaseComponentType As Integer
    ''' <summary>
    ''' SetGSCVariableTypeUsed keeps IsGSCVariable equal to "this list is not empty". Setting
    ''' IsGSCVariable directly does not change the list.
    ''' </summary>
    Private mvarGSCVariableTypes As New List(Of Integer)

    ''' <summary>"J3 (Name)": ShowNumber writes the J-number, ShowName the name; Format 2 puts the name first.</summary>
    Public Function NumberAndName(Optional ByVal ShowNumber As Boolean = True, Optional ByVal Format As Integer = 1, Optional ByVal ShowName As Boolean = True) As String
        Dim Num As String = "J" & Number.ToString
        ' With Number 3 and Name "Feed": the default gives "J3 (Feed)", Format 2 gives "Feed
        ' (J3)", and ShowNumber False gives "Feed". An empty name always gives "J3", even when
        ' ShowNumber is False.
        If Not ShowName OrElse String.IsNullOrEmpty(Name) Then Return Num
        If Not ShowNumber Then Return Name
        If Format = 2 Then Return Name & " (" & Num & ")"
        Return Num & " (" & Name & ")"
    End Function

    ''' <summary>The name's first line (the label shows the name on up to two lines).</summary>
    Public ReadOnly Property FirstNameLine As String
        Get
            ' The name is split into at most two parts. CRLF is listed first so a Windows line
            ' break is not cut at the LF with a CR left behind.
            Dim Lines() As String = Name.Split({vbCrLf, vbLf}, 2, StringSplitOptions.None)
            Return Lines(0)
        End Get
    End Property
    Public ReadOnly Property SecondNameLine As String
        Get
            Dim Lines() As String = Name.Split({vbCrLf, vbLf}, 2, StringSplitOptions.None)
            ' A one-line name has an empty second line. A third line stays inside the second part,
            ' because the split stops at two.
            If Lines.Length < 2 Then Return ""
            Return Lines(1)
        End Get
    End Property

    ''' <summary>Places the label back below the icon when asked or when it still sits at its default place.</summary>
    Public Sub UpdateJctLabel(ByVal ResetLocation As Boolean)
        ' A label the user moved (WSLabelDefaultLocation False) stays where it is unless
        ' ResetLocation is True.
        If ResetLocation OrElse WSLabelDefaultLocation Then
            LabelX = CenterX
            LabelY = CenterY + 20
            AbsoluteLabelX = LabelX
            AbsoluteLabelY = LabelY
            ' Marking the label as default again means later calls keep moving it with the icon.
            WSLabelDefaultLocation = True
        End If
    End Sub

    ''' <summary>
    ''' For a valve or relief valve icon: the ratio of the present to the full-open flow area,
    ''' signed negative when the valve is closed. ReliefSign -2 asks for the magnitude only.
    ''' </summary>
    Public Function CheckAndSetIconColors(ByRef ReliefSign As Short) As Double
        ' Types other than the two valves below report 1.
        Dim Ratio As Double = 1.0
        Select Case JctType
            Case JunctionType.ReliefValve
                ' With LastCv 40 and MaxCv 100, the ratio is 0.4. A MaxCv of 0 or less leaves 1.
                If JReliefValve IsNot Nothing AndAlso JReliefValve.MaxCv > 0 Then Ratio = JReliefValve.LastCv / JReliefValve.MaxCv
            Case JunctionType.ControlValve
                ' The ratio is used only when both the full-open loss and LastCv are positive;
                ' otherwise it stays 1.
                If JControlValve IsNot Nothing AndAlso JControlValve.FullOpenLoss > 0 AndAlso JControlValve.LastCv > 0 Then Ratio = JControlValve.LastCv / JControlValve.FullOpenLoss
        End Select
        ' A closed junction reports 0 whatever its Cv ratio.
        If GetJctState() = GlobalDeclarations.jctstatusEnum.jctstatusClosed Then Ratio = 0
        ' The single-line If/Else If sets ReliefSign to -1 when the junction is closed and to 1
        ' otherwise. A passed value of -2 is left as it is.
        If ReliefSign <> -2 AndAlso GetJctState() = GlobalDeclarations.jctstatusEnum.jctstatusClosed Then ReliefSign = -1 Else If ReliefSign <> -2 Then ReliefSign = 1
        Return Ratio
    End Function

    ''' <summary>True when the junction is a GSC design variable of the type (any type when omitted).</summary>
    Public Function IsGSCVariableTypeUsed(Optional ByVal VariableType As Integer = -1) As Boolean
        ' A negative VariableType asks whether any type is used.
        If VariableType < 0 Then Return mvarGSCVariableTypes.Count > 0
        Return mvarGSCVariableTypes.Contains(VariableType)
    End Function
    Public Sub SetGSCVariableTypeUsed(ByVal VariableType As Integer, ByVal Used As Boolean)
        If Used Then
            If Not mvarGSCVariableTypes.Contains(VariableType) Then mvarGSCVariableTypes.Add(VariableType)
        Else
            mvarGSCVariableTypes.Remove(VariableType)
        End If
        ' Keeps the public flag in step with the list after every change.
        IsGSCVariable = mvarGSCVariableTypes.Count > 0
    End Sub
#End Region

#Region "Junction type objects"
    ''' <summary>
    ''' InitializeJctType creates only the field for the new type and does not clear the others. A
    ''' field left from an earlier type stays set until it is replaced.
    ''' </summary>
    Public JBranch As Global.Fathom.Branch
    Public JTank As Tank
    Public JWeir As Weir
    Public JFlowKnown As AssignedFlow
    Public JPresKnown As AssignedPressure
    Public JElbow As Bend
    Public JTeeWye As TeeWye
    Public JValve As Valve
    Public Property JControlValve As ControlValve
    Public JCheckValve As CheckValve
    Public JOrifice As Orifice
    Public JScreen As Screen_Cls
    Public JVenturi As Venturi
    Public JHeatExch As HeatExchanger
    Public JSpray As Spray
    ''' <summary>
    ''' The pump is handled on its own in every forwarding member below: it is tested first, by
    ''' JctType and JPump, before TypeData is tried.
    ''' </summary>
    Friend JPump As Pump
    Public JJetPump As JetPump
    Public JGenComp As GeneralComponent
    Public JReliefValve As ReliefValve
    Public JThreeWayValve As ThreeWayValve
    ''' <summary>The data of a type without a class of its own (area change, dead end, system curve ...).</summary>
    Private JBasic As JctTypeBasic
    ''' <summary>
    ''' Stays 2 until InitializeJctType sets the type's count.
    ''' </summary>
    Public MaxNumPipes As Integer = 2
    Public SpecialCondition As Integer

    ''' <summary>The object of the junction's type (Pump, Tank, Valve ...); branches and the types without a class of their own give their JctTypeBasic data.</summary>
    Public ReadOnly Property SpecificJunctionType As Object
        Get
            Select Case JctType
                Case JunctionType.Tank : Return JTank
                Case JunctionType.AssignedFlow : Return JFlowKnown
                Case JunctionType.AssignedPressure : Return JPresKnown
                Case JunctionType.Bend : Return JElbow
                Case JunctionType.TeeWye : Return JTeeWye
                Case JunctionType.Valve : Return JValve
                Case JunctionType.ControlValve : Return JControlValve
                Case JunctionType.CheckValve : Return JCheckValve
                Case JunctionType.Orifice : Return JOrifice
                Case JunctionType.Screen : Return JScreen
                Case JunctionType.Venturi : Return JVenturi
                Case JunctionType.HeatExchanger : Return JHeatExch
                Case JunctionType.Spray : Return JSpray
                Case JunctionType.Pump : Return JPump
                Case JunctionType.JetPump : Return JJetPump
                Case JunctionType.GeneralComponent : Return JGenComp
                Case JunctionType.ReliefValve : Return JReliefValve
                Case JunctionType.ThreeWayValve : Return JThreeWayValve
                Case JunctionType.Weir : Return JWeir
            End Select
            ' Branch, area change, dead end, system curve, volume balance and any other number
            ' without a case land here. The result is Nothing if InitializeJctType has not run.
            Return JBasic
        End Get
    End Property

    ''' <summary>The type object when it is one of the types that derive from JctTypeBase.</summary>
    Private ReadOnly Property TypeData As JctTypeBase
        Get
            ' Gives Nothing when the type object is not set or is not a JctTypeBase, so callers
            ' check it before use.
            Return TryCast(SpecificJunctionType, JctTypeBase)
        End Get
    End Property

    ''' <summary>Makes the junction a junction of type JctTypeNum, with that type's default data.</summary>
    Public Sub InitializeJctType(ByVal JctTypeNum As Integer)
        JctType = JctTypeNum
        Dim TypeName As String = ""
        Dim SpcCond As Integer = 0
        ' Each type's InitializeJctType overwrites MaxPipes by reference. Starting from the
        ' current value only matters if a type leaves it unchanged.
        Dim MaxPipes As Integer = MaxNumPipes
        Select Case JctTypeNum
            Case JunctionType.Branch
                JBranch = New Global.Fathom.Branch
                JBasic = New JctTypeBasic : JBasic.InitializeJctType(TypeName, MaxPipes, SpcCond)
                ' Branch overrides what JBasic returned: up to 25 pipes, which matches the 0..25
                ' slots of mvarPipeIndex, and the name "Branch".
                MaxPipes = 25 : TypeName = "Branch"
            Case JunctionType.Tank : JTank = New Tank : JTank.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.AssignedFlow : JFlowKnown = New AssignedFlow : JFlowKnown.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.AssignedPressure : JPresKnown = New AssignedPressure : JPresKnown.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Bend : JElbow = New Bend : JElbow.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.TeeWye : JTeeWye = New TeeWye : JTeeWye.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Valve : JValve = New Valve : JValve.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.ControlValve : JControlValve = New ControlValve : JControlValve.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.CheckValve : JCheckValve = New CheckValve : JCheckValve.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Orifice : JOrifice = New Orifice : JOrifice.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Screen : JScreen = New Screen_Cls : JScreen.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Venturi : JVenturi = New Venturi : JVenturi.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.HeatExchanger : JHeatExch = New HeatExchanger : JHeatExch.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Spray : JSpray = New Spray : JSpray.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Pump : JPump = New Pump : JPump.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.JetPump : JJetPump = New JetPump : JJetPump.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.GeneralComponent : JGenComp = New GeneralComponent : JGenComp.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.ReliefValve : JReliefValve = New ReliefValve : JReliefValve.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.ThreeWayValve : JThreeWayValve = New ThreeWayValve : JThreeWayValve.InitializeJctType(TypeName, MaxPipes, SpcCond)
            Case JunctionType.Weir : JWeir = New Weir : JWeir.InitializeJctType(TypeName, MaxPipes, SpcCond)
            ' Area change, dead end, system curve, volume balance and any unknown number get the
            ' common data only.
            Case Else : JBasic = New JctTypeBasic : JBasic.InitializeJctType(TypeName, MaxPipes, SpcCond)
        End Select
        MaxNumPipes = MaxPipes
        SpecialCondition = SpcCond
        ' A name already set is kept. ParseData clears Name before calling this, then replaces the
        ' type name with the file's name.
        If String.IsNullOrEmpty(Name) Then Name = TypeName
        If JPump IsNot Nothing Then JPump.ParentJctIndex = JctIndex
        ' Both the pump and the other type objects learn the junction index, which
        ' FirstPipeDiameterInches needs to find the first pipe.
        If TypeData IsNot Nothing Then TypeData.ParentJctIndex = JctIndex
    End Sub

    ''' <summary>The loss factor of an area change (type 5) between its two pipes, based on the smaller area.</summary>
    Public Function JAreaChange(ByVal DiaType As diaChangeEnum) As Double
        ' An area change needs two pipes; otherwise there is no loss.
        If NumberOfPipes < 2 Then Return 0
        Dim A1 As Double = PipeArea(1, DiaType), A2 As Double = PipeArea(2, DiaType)
        ' A missing pipe gives area 0, and then there is no loss.
        If A1 <= 0 OrElse A2 <= 0 Then Return 0
        ' A negative signed index means pipe 1 starts here, so flow enters through pipe 2. The
        ' swap makes A1 the inlet area.
        If PipeIndexSigned(1) < 0 Then
            Dim T As Double = A1 : A1 = A2 : A2 = T
        End If
        ' A1 is the inlet area. Expansion: K = (1 - A1/A2)^2; contraction: K = 0.5 (1 - A2/A1).
        If A1 < A2 Then Return (1 - A1 / A2) ^ 2
        ' Contraction from A1 = 2 to A2 = 1 gives 0.5 × (1 − 0.5) = 0.25. Expansion from 1 to 2
        ' gives (1 − 0.5)² = 0.25. Equal areas reach this line and give 0.
        Return 0.5 * (1 - A2 / A1)
    End Function

    Private Function PipeArea(ByVal Position As Integer, ByVal DiaType As diaChangeEnum) As Double
        ' The stored index may carry a sign, so its magnitude is used.
        Dim P As Integer = Math.Abs(PipeIndex(Position))
        ' Returns 0 for no pipe. JAreaChange and UpdatePipeAreaForLoss both treat 0 as "no area".
        If P <= 0 OrElse P > MaxPipeIndex Then Return 0
        Return PipeObj(P).Area(DiaType)
    End Function
#End Region

#Region "Elevation"
    Public Elevation As Single
    Public ElevationOut As Single
    Public ElevationUnits As String = "feet"
    Public SecondElevationUsed As Boolean

    ''' <summary>Elevation in feet of the inlet (1) or, when a second elevation is used, the outlet (2).</summary>
    Public Function JctElevation(ByVal Side As Integer) As Double
        ' The factor is computed from ElevationUnits on each call, so changing the units changes
        ' the feet returned without touching the stored value.
        Dim Conv As Double = Units_Mod.Convert_To_Feet(ElevationUnits)
        ' Without a second elevation, both sides return Elevation. An Elevation of 10 in metres
        ' gives about 32.8 ft.
        If Side = 2 AndAlso SecondElevationUsed Then Return ElevationOut * Conv
        Return Elevation * Conv
    End Function

    ''' <summary>Elevation in feet where the pipe at position 1..n connects: outlet pipes take the outlet elevation.</summary>
    Public Function PipeElevationFeet(ByVal Position As Integer) As Double
        ' Positions out of range and inflow pipes use the inlet elevation; only a pipe that starts
        ' here uses side 2.
        If Position >= 1 AndAlso Position <= NumberOfPipes AndAlso PipeIndexSigned(Position) < 0 Then Return JctElevation(2)
        Return JctElevation(1)
    End Function
#End Region

#Region "Connected pipes and solver legs"
    ''' <summary>
    ''' Positions run from 1; slot 0 is left unused by ConnectPipes. The bound 25 matches a branch's
    ''' maximum, and the setter grows the array beyond it.
    ''' </summary>
    Private mvarPipeIndex(25) As Integer
    ''' <summary>The index of the pipe at position 1..n (position 1 when none is given).</summary>
    Public Property PipeIndex(Optional ByVal Position As Integer = 1) As Integer
        Get
            If Position < 0 OrElse Position > mvarPipeIndex.GetUpperBound(0) Then Return 0
            Return mvarPipeIndex(Position)
        End Get
        Set(ByVal value As Integer)
            If Position > mvarPipeIndex.GetUpperBound(0) Then ReDim Preserve mvarPipeIndex(Position)
            mvarPipeIndex(Position) = value
        End Set
    End Property
    Public NumberOfPipes As Integer
    Private mvarLegs As New List(Of Integer)
    ''' <summary>
    ''' The count is only reset here, by AddLegToJct with Reset; NumOpenLegsAtJct subtracts it from
    ''' the legs added.
    ''' </summary>
    Public NumClosedLegsAtJct As Integer
    Public JctInWhichLeg As Integer
    Public LegPositionIndex As Integer
    Public JctEqnNumber As Integer
    Public JctDoneStatus As Integer

    ''' <summary>The pipe index at position 1..n, positive for a pipe that ends here (inflow) and negative for one that starts here.</summary>
    Public Function PipeIndexSigned(ByVal Position As Integer) As Integer
        ' Position 0 gives 0 here even though PipeIndex(0) can be read.
        If Position < 1 OrElse Position > mvarPipeIndex.GetUpperBound(0) Then Return 0
        Dim P As Integer = Math.Abs(PipeIndex(Position))
        If P <= 0 OrElse P > MaxPipeIndex Then Return 0
        ' Direction comes from the pipe's downstream label matching this junction's Number, not
        ' from any sign stored in mvarPipeIndex. For J3, pipe 7 ending at J3 gives +7, and pipe 7
        ' starting there gives −7.
        If PipeObj(P).DownstreamJctLabel = Number Then Return P
        Return -P
    End Function

    ''' <summary>The pipe number at position 1..n, signed as PipeIndexSigned; setting it puts the pipe with that number at the position.</summary>
    Public Property PipeNumber(ByVal Position As Integer) As Integer
        Get
            Dim P As Integer = PipeIndexSigned(Position)
            If P = 0 Then Return 0
            ' Returns the pipe's Number, not its index, carrying the direction sign.
            Return Math.Sign(P) * PipeObj(Math.Abs(P)).Number
        End Get
        Set(ByVal value As Integer)
            ' A linear search over all pipes that ignores the sign of value and takes the first
            ' pipe with that number. When none matches, the position keeps its old index.
            For P As Integer = 1 To MaxPipeIndex
                If PipeObj(P).Number = Math.Abs(value) Then PipeIndex(Position) = P : Exit For
            Next
        End Set
    End Property

    ''' <summary>The position 1..n of the pipe numbered PipeNum, or 0 when it is not connected here.</summary>
    Public Function PipeConnectedAt(ByVal PipeNum As Integer) As Integer
        ' Only positions 1..NumberOfPipes are searched.
        For i As Integer = 1 To NumberOfPipes
            Dim P As Integer = Math.Abs(PipeIndex(i))
            If P > 0 AndAlso P <= MaxPipeIndex AndAlso PipeObj(P).Number = PipeNum Then Return i
        Next
        Return 0
    End Function

    ''' <summary>Pipe numbers in the order the model file gave the positions; ConnectPipes takes them once.</summary>
    Private mvarPipeOrder As List(Of Integer)

    ''' <summary>
    ''' Rebuilds the pipe list from the pipes whose end labels name this junction. The pipes keep
    ''' the order the model file gave or that they stood in (a tee's arrangement); a pipe new here
    ''' follows by index.
    ''' </summary>
    Public Sub ConnectPipes()
        ' The type data learn the junction's place in the model too.
        If JPump IsNot Nothing Then JPump.ParentJctIndex = JctIndex
        If TypeData IsNot Nothing Then TypeData.ParentJctIndex = JctIndex
        ' Uses the file order ParseData saved, if any; otherwise the current pipe numbers in their
        ' current positions. Pipes at positions holding numbers 5 and 2 give Order {5, 2}.
        Dim Order As List(Of Integer) = If(mvarPipeOrder, Enumerable.Range(1, NumberOfPipes).Select(Function(i) Math.Abs(PipeNumber(i))).ToList)
        ' Cleared so the file order is used only by the first ConnectPipes after loading.
        mvarPipeOrder = Nothing
        NumberOfPipes = 0
        ' Clearing every slot keeps stale indexes from remaining past the new pipe count.
        Array.Clear(mvarPipeIndex, 0, mvarPipeIndex.Length)
        ' Scans pipes by ascending index. A pipe whose two ends both name this junction is counted
        ' once.
        For P As Integer = 1 To MaxPipeIndex
            If PipeObj(P) Is Nothing Then Continue For
            If PipeObj(P).UpstreamJctLabel = Number OrElse PipeObj(P).DownstreamJctLabel = Number Then
                NumberOfPipes += 1
                PipeIndex(NumberOfPipes) = P
            End If
        Next
        ' Sorts positions 1..NumberOfPipes: pipes found in Order come first by their place there,
        ' and new ones get Integer.MaxValue. OrderBy is stable, so new pipes keep index order.
        ' Order {5, 2} with pipes numbered 2, 9, 5 found by index gives 5, 2, 9. Slot 0 is not
        ' touched.
        mvarPipeIndex.Skip(1).Take(NumberOfPipes).OrderBy(Function(P) If(Order.Contains(PipeObj(P).Number), Order.IndexOf(PipeObj(P).Number), Integer.MaxValue)).ToArray.CopyTo(mvarPipeIndex, 1)
    End Sub

    ''' <summary>The first pipe that flows into the junction (or, with IncludeOutlets, the first pipe at all).</summary>
    Public Function GetUpstreamPipeIndex(ByVal IncludeOutlets As Boolean) As Integer
        For i As Integer = 1 To NumberOfPipes
            ' The first positive signed index, that is, the first pipe ending here.
            If PipeIndexSigned(i) > 0 Then Return PipeIndexSigned(i)
        Next
        ' With no inflow pipe, IncludeOutlets falls back to the pipe at position 1, unsigned.
        If IncludeOutlets AndAlso NumberOfPipes > 0 Then Return Math.Abs(PipeIndexSigned(1))
        Return 0
    End Function

    ''' <summary>The first inflow pipe that the solver has not closed; with AllowClosed the first inflow pipe.</summary>
    Public Function GetFirstOpenUpstreamPipeIndex(ByVal AllowClosed As Boolean) As Integer
        For i As Integer = 1 To NumberOfPipes
            Dim P As Integer = PipeIndexSigned(i)
            ' SpecialConditionSolver 0 is taken as an open pipe; AllowClosed skips that test.
            If P > 0 AndAlso (AllowClosed OrElse PipeObj(P).SpecialConditionSolver = 0) Then Return P
        Next
        Return 0
    End Function

    ''' <summary>Adds leg SignedLeg (negative when the leg starts here); Reset empties the list first.</summary>
    Public Sub AddLegToJct(ByVal SignedLeg As Integer, ByVal Reset As Boolean)
        ' Resetting clears the closed-leg count and leg membership along with the list, so a
        ' rebuild starts with one Reset call.
        If Reset Then
            mvarLegs.Clear()
            NumClosedLegsAtJct = 0
            JctInWhichLeg = 0
        End If
        ' A leg of 0 is not added, so AddLegToJct(0, True) just empties the list.
        If SignedLeg <> 0 Then mvarLegs.Add(SignedLeg)
    End Sub
    Public ReadOnly Property NumLegsAtJct As Integer
        Get
            Return mvarLegs.Count
        End Get
    End Property
    Public ReadOnly Property NumOpenLegsAtJct As Integer
        Get
            Return mvarLegs.Count - NumClosedLegsAtJct
        End Get
    End Property
    Public Function LegsAtJctSigned(ByVal Index As Integer) As Integer
        ' Legs are numbered from 1; out of range gives 0.
        If Index < 1 OrElse Index > mvarLegs.Count Then Return 0
        Return mvarLegs(Index - 1)
    End Function
    Public Function LegsAtJct(ByVal Index As Integer) As Integer
        Return Math.Abs(LegsAtJctSigned(Index))
    End Function
#End Region

#Region "State, fluid and solver values"
    ''' <summary>
    ''' Starts open. SetupInitialSolverData sets it again from SpecialCondition at the start of each
    ''' run.
    ''' </summary>
    Private mvarJctState As GlobalDeclarations.jctstatusEnum = GlobalDeclarations.jctstatusEnum.jctstatusOpen
    Public JctClosedBy As String = ""
    Public ModelStatus As Integer
    Public SolutionStatus As Integer
    Public SpecialConditionSolver As Integer
    Public SpecialConditionForTimeStep As Integer
    Public DesignFactor As Single = 1.0!
    Public FluidIndex As Integer = 1
    Public FluidGroup As Integer
    Public FluidPipeIndex As Integer
    Public rho As Double
    ''' <summary>
    ''' A value of -1, or any value of 0 or less, means no reference density, and RefDensityRatio
    ''' then returns 1.
    ''' </summary>
    Public CurveRefDensitySolver As Double = -1
    Public Property IsReferencePressure As Boolean
    Public InitialPressure As Single
    Public InitialPressureUnits As String = ""
    Public InitialPressureType As Integer
    Public InitialTemperature As Single
    Public InitialTemperatureUnits As String = ""
    Public SystemCurveIsFixedFlow As Boolean
    Public SystemCurveMdot As Double
    Public SystemCurvePipeIndexWithFlow As Integer
    Public PipeAreaForLossSqFt As Double
    Private mvarBaseAreaRatio As Double = 1.0

    Public Function GetJctState() As GlobalDeclarations.jctstatusEnum
        Return mvarJctState
    End Function
    Public Sub PutJctState(ByVal NewState As GlobalDeclarations.jctstatusEnum)
        mvarJctState = NewState
    End Sub

    ''' <summary>Fluid density over the density the type's curve data was taken at (1 when none was given).</summary>
    Public Function RefDensityRatio(ByVal Density As Double) As Double
        ' A density of 62.4 over a reference of 60 gives a ratio of 1.04. A density of 0 or less
        ' also gives 1.
        If CurveRefDensitySolver <= 0 OrElse Density <= 0 Then Return 1.0
        Return Density / CurveRefDensitySolver
    End Function

    ''' <summary>
    ''' Sets PipeAreaForLossSqFt, the area the junction's loss is based on: the first inflow pipe,
    ''' the first outflow pipe, or the type's restricted area, by the type's BaseAreaType. The base
    ''' area ratio is that area over the first pipe's area.
    ''' </summary>
    Public Sub UpdatePipeAreaForLoss(ByVal DiaType As diaChangeEnum)
        Dim T As JctTypeBase = TypeData
        Dim First As Double = PipeArea(1, DiaType)
        Dim BaseArea As Double = First
        If T IsNot Nothing Then
            ' Type 1 takes the first pipe that starts here. With no outflow pipe, the first pipe's
            ' area stays.
            If T.BaseAreaType = 1 Then
                For i As Integer = 1 To NumberOfPipes
                    If PipeIndexSigned(i) < 0 Then BaseArea = PipeArea(i, DiaType) : Exit For
                Next
            ElseIf T.BaseAreaType > 1 AndAlso T.RestrictedArea > 0 Then
                ' Converted to square feet. A restricted area of 0 or less keeps the first pipe's
                ' area.
                BaseArea = T.RestrictedArea * Convert_To_Feet_Squared(T.RestrictedAreaUnits)
            End If
        End If
        PipeAreaForLossSqFt = BaseArea
        ' A restricted area of 0.1 ft² with a first pipe of 0.2 ft² gives a ratio of 0.5. If
        ' either area is 0, the ratio is 1.
        mvarBaseAreaRatio = If(First > 0 AndAlso BaseArea > 0, BaseArea / First, 1.0)
    End Sub
    Public Function BaseAreaRatio() As Double
        Return mvarBaseAreaRatio
    End Function

    ''' <summary>Puts the solver state back to the input state at the start of a run.</summary>
    Public Sub SetupInitialSolverData(ByVal SolverType As analysisTypeEnum, Optional ByVal ClearMessagesFlag As Boolean = True)
        ' The input special condition is the starting value for both the run and the time step.
        ' Any nonzero value starts the junction closed.
        SpecialConditionSolver = SpecialCondition
        SpecialConditionForTimeStep = SpecialCondition
        SolutionStatus = 0
        JctDoneStatus = 0
        mvarJctState = If(SpecialCondition <> 0, GlobalDeclarations.jctstatusEnum.jctstatusClosed, GlobalDeclarations.jctstatusEnum.jctstatusOpen)
        TransientDataExtrapolated = False
        EventStartTime = 0
        TimeLastEvent = 0
        TransEventFlag = 0
        If ClearMessagesFlag Then ClearTransientMessages()
        ' Errors are always cleared, even when messages are kept.
        mvarErrors.Clear()
        ' Type-specific resets are done only for tanks, assigned pressures and pumps. Each relies
        ' on the matching field having been created by InitializeJctType.
        If JctType = JunctionType.Tank Then JTank.SetupInitialSolverData()
        If JctType = JunctionType.AssignedPressure Then JPresKnown.SetupInitialSolverData()
        If JctType = JunctionType.Pump Then JPump.SetupInitialSolverData(SolverType)
        ' Only a transient run zeroes the accumulated flows and sets up the profiles and event
        ' values, passing SolverSetup True.
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            OutputMassFlowAcc = 0 : OutputVolFlowAcc = 0 : OutputMassFlowThruAcc = 0 : OutputVolFlowThruAcc = 0
            SetupTransientData(True)
        End If
    End Sub
#End Region

#Region "Transient data and events"
    Public StartIndex As Integer
    Public TransientDataExtrapolated As Boolean
    Public EventStartTime As Double
    Public TimeLastEvent As Double
    Public TransEventFlag As Integer
    Private mvarEventValueSolver(1) As Double
    Private ReadOnly mvarMessages As New List(Of String)
    Private ReadOnly mvarMessageTimes As New List(Of Double)
    Private ReadOnly mvarErrors As New List(Of String)

    Public ReadOnly Property TransientExists As Boolean
        Get
            Dim T As Object = SpecificJunctionType
            If T Is Nothing Then Return False
            ' For JctTypeBase types, this is the flag their SetupTransientData last computed.
            If TypeOf T Is JctTypeBase Then Return CType(T, JctTypeBase).TransientExists
            ' For a pump, a transient special condition counts as a transient even with no profile
            ' points.
            If JPump IsNot Nothing AndAlso JctType = JunctionType.Pump Then Return JPump.TransientSpecialCondition <> 0 OrElse JPump.TransientData(0).NumDataPoints > 0
            Return False
        End Get
    End Property
    Public Function TransientDataExists() As Boolean
        Return TransientExists
    End Function
    Public ReadOnly Property TransientData0 As RawDataSet
        Get
            Return TypeTransientData(0)
        End Get
    End Property
    Public ReadOnly Property TransientData1 As RawDataSet
        Get
            Return TypeTransientData(1)
        End Get
    End Property
    Private Function TypeTransientData(ByVal Index As Integer) As RawDataSet
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.TransientData(Index)
        If TypeData IsNot Nothing Then Return TypeData.TransientData(Index)
        ' Never returns Nothing. A junction without type data gets a new empty set that is not
        ' stored, so changes to it are not kept.
        Return New RawDataSet
    End Function

    Public Property AbsoluteTime As Integer
        Get
            If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.AbsoluteTime
            If TypeData IsNot Nothing Then Return TypeData.AbsoluteTime
            Return 0
        End Get
        Set(ByVal value As Integer)
            If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then JPump.AbsoluteTime = value
            If TypeData IsNot Nothing Then TypeData.AbsoluteTime = value
        End Set
    End Property
    Public ReadOnly Property PctDependentValues As Integer
        Get
            If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.PctDependentValues
            If TypeData IsNot Nothing Then Return TypeData.PctDependentValues
            Return 0
        End Get
    End Property
    Public Property TransientSpecialCondition As Integer
        Get
            If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.TransientSpecialCondition
            If TypeData IsNot Nothing Then Return TypeData.TransientSpecialCondition
            Return 0
        End Get
        Set(ByVal value As Integer)
            If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then JPump.TransientSpecialCondition = value
            If TypeData IsNot Nothing Then TypeData.TransientSpecialCondition = value
        End Set
    End Property
    Public Function RepeatTransient(ByVal Index As Integer) As Boolean
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return CBool(JPump.RepeatTransient(Index))
        If TypeData IsNot Nothing Then Return TypeData.RepeatTransient(Index)
        Return False
    End Function
    Public ReadOnly Property JctHasEvents As Boolean
        Get
            ' Either event slot set to 0 or more counts. Junctions without type data report -1 for
            ' both.
            Return EventParameter(0) >= 0 OrElse EventParameter(1) >= 0
        End Get
    End Property
    Public Function EventParameter(ByVal Index As Integer) As Integer
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.EventParameter(Index)
        If TypeData IsNot Nothing Then Return TypeData.EventParameter(Index)
        Return -1
    End Function
    Public Function EventOperator(ByVal Index As Integer) As Integer
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.EventOperator(Index)
        If TypeData IsNot Nothing Then Return TypeData.EventOperator(Index)
        Return 0
    End Function
    Public Function EventFirstObjectIndex(ByVal Index As Integer) As Integer
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.EventFirstObjectIndex(Index)
        If TypeData IsNot Nothing Then Return TypeData.EventFirstObjectIndex(Index)
        Return 0
    End Function
    Public Function EventFirstLocation(ByVal Index As Integer) As Integer
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.EventFirstLocation(Index)
        If TypeData IsNot Nothing Then Return TypeData.EventFirstLocation(Index)
        Return 0
    End Function
    Public Function EventSecondObjectIndex(ByVal Index As Integer) As Integer
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.EventSecondObjectIndex(Index)
        If TypeData IsNot Nothing Then Return TypeData.EventSecondObjectIndex(Index)
        Return 0
    End Function
    Public Function EventSecondLocation(ByVal Index As Integer) As Integer
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then Return JPump.EventSecondLocation(Index)
        If TypeData IsNot Nothing Then Return TypeData.EventSecondLocation(Index)
        Return 0
    End Function

    ''' <summary>The event's trigger value in solver units (set by SetupTransientData).</summary>
    Public Function EventValueSolver(ByVal Index As Integer) As Double
        Return mvarEventValueSolver(Index)
    End Function

    ''' <summary>Lets the type set up its profiles and converts the event values to solver units.</summary>
    Public Sub SetupTransientData(ByVal SolverSetup As Boolean)
        ' StartIndex is reset on every setup, so a run begins at the start of the profile.
        StartIndex = 0
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then
            JPump.SetupTransientData(SolverSetup)
        ElseIf TypeData IsNot Nothing Then
            TypeData.SetupTransientData(SolverSetup)
        End If
        For i As Integer = 0 To 1
            Dim Value As Double, Units As String
            If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then
                Value = JPump.EventValue(i) : Units = JPump.EventValueUnits(i)
            ElseIf TypeData IsNot Nothing Then
                Value = TypeData.EventValue(i) : Units = TypeData.EventValueUnits(i)
            Else
                ' With no type data, the slot keeps its previous solver value.
                Continue For
            End If
            ' With units that UnitsExist accepts, the value is multiplied by the factor to solver
            ' units. Otherwise it passes unchanged.
            mvarEventValueSolver(i) = Value * If(UnitsExist(Units), Units_Mod.GetConversionFactor(0, Units, ""), 1.0)
        Next
    End Sub

    Public Sub TransientUpdate()
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then
            JPump.TransientUpdate()
        ElseIf TypeData IsNot Nothing Then
            TypeData.TransientUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Messages and times are kept in parallel lists, so index n of one matches index n of the
    ''' other.
    ''' </summary>
    Public Sub AddTransientMessage(ByVal Message As String, ByVal TimeSeconds As Double)
        mvarMessages.Add(Message)
        mvarMessageTimes.Add(TimeSeconds)
    End Sub
    Public Sub ClearTransientMessages()
        mvarMessages.Clear()
        mvarMessageTimes.Clear()
    End Sub
    Public ReadOnly Property NumTransientMessages As Integer
        Get
            Return mvarMessages.Count
        End Get
    End Property
    Public Function TransientMessages(ByVal Index As Integer) As String
        ' Numbered from 1; out of range gives an empty string.
        If Index < 1 OrElse Index > mvarMessages.Count Then Return ""
        Return mvarMessages(Index - 1)
    End Function
    Public Function TransientMessageTime(ByVal Index As Integer) As Double
        If Index < 1 OrElse Index > mvarMessageTimes.Count Then Return 0
        Return mvarMessageTimes(Index - 1)
    End Function

    ''' <summary>Problems found in the junction's data while checking it; the checks show them to the user.</summary>
    Public Sub AddStringToErrorArray(ByVal Message As String)
        mvarErrors.Add(Message)
    End Sub
#End Region

#Region "Output"
    Public FlowJct As Double
    Public OutputPressureStag As Double
    Public OldOutputPressureStag As Double
    Public OutputTemperatureStag As Double
    Public OutputTemperatureStatic As Double
    Public OutputMassFlowAcc As Double
    Public OutputMassFlowThruAcc As Double
    Public OutputVolFlowAcc As Double
    Public OutputVolFlowThruAcc As Double
    Public OutputGridRow As Integer
    Public OutputTransGridStartRow As Integer
    Public OutputSumTransGridStartRow As Integer
    Private mvarTemp() As Double

    Public Sub ClearOutput()
        ' Clears the results and solution status but leaves rho and the saved snapshot.
        FlowJct = 0 : OutputPressureStag = 0 : OldOutputPressureStag = 0
        OutputTemperatureStag = 0 : OutputTemperatureStatic = 0
        OutputMassFlowAcc = 0 : OutputMassFlowThruAcc = 0 : OutputVolFlowAcc = 0 : OutputVolFlowThruAcc = 0
        SolutionStatus = 0
    End Sub
    Public Sub SaveRecentOutputToTempVars()
        ' A snapshot of five values. LoadRecentOutputFromTempVars restores them in the same order.
        mvarTemp = {FlowJct, OutputPressureStag, OutputTemperatureStag, OutputTemperatureStatic, rho}
    End Sub
    Public Sub LoadRecentOutputFromTempVars()
        ' Loading before any save leaves the output as it is.
        If mvarTemp Is Nothing Then Exit Sub
        FlowJct = mvarTemp(0) : OutputPressureStag = mvarTemp(1) : OutputTemperatureStag = mvarTemp(2)
        OutputTemperatureStatic = mvarTemp(3) : rho = mvarTemp(4)
    End Sub
#End Region

#Region "Cost"
    Public InitialCost As Double
    Public SolverCost As Double
    Public OriginalTotalCost As Single
    ''' <summary>
    ''' Numbered from 1, with slot 0 unused. AddCostItem grows the array by one for each item.
    ''' </summary>
    Public CostItem(0) As JctCostItem
    Public NumCostItems As Integer
    ''' <summary>
    ''' Indexed by cost type. Slot 0 can be set and read through GetCostForType, but
    ''' CostTypeAmount(0) sums only from slot 1.
    ''' </summary>
    Private mvarCost(0) As Double
    Private mvarMaxCostGroup(0) As String

    Public Function GetCostForType(ByVal CostType As Integer) As Double
        If CostType < 0 OrElse CostType > mvarCost.GetUpperBound(0) Then Return 0
        Return mvarCost(CostType)
    End Function
    Public Sub SetCostForType(ByVal CostType As Integer, ByVal Amount As Double)
        If CostType > mvarCost.GetUpperBound(0) Then ReDim Preserve mvarCost(CostType)
        mvarCost(CostType) = Amount
    End Sub
    ''' <summary>Cost of a cost type; type 0 is the sum of all types.</summary>
    Public Function CostTypeAmount(ByVal CostType As Integer) As Double
        If CostType <> 0 Then Return GetCostForType(CostType)
        Dim Total As Double = 0
        ' Types 1 and 2 holding 100 and 50 give 150.
        For i As Integer = 1 To mvarCost.GetUpperBound(0) : Total += mvarCost(i) : Next
        Return Total
    End Function
    Public Sub ResetCostTypeAmounts(ByVal ResetOriginal As Boolean)
        ' ReDim without Preserve drops every amount and leaves only slot 0.
        ReDim mvarCost(0)
        If ResetOriginal Then OriginalTotalCost = 0
    End Sub
    ''' <summary>The name of the group whose maximum cost applies to this junction for the cost type.</summary>
    Public Function GetMaxCostGroup(ByVal CostType As Integer) As String
        If CostType < 0 OrElse CostType > mvarMaxCostGroup.GetUpperBound(0) Then Return ""
        ' Slots added by growth hold Nothing and come back as "".
        Return If(mvarMaxCostGroup(CostType), "")
    End Function
    Public Sub SetMaxCostGroup(ByVal CostType As Integer, ByVal GroupName As String)
        If CostType > mvarMaxCostGroup.GetUpperBound(0) Then ReDim Preserve mvarMaxCostGroup(CostType)
        mvarMaxCostGroup(CostType) = GroupName
    End Sub
    Public Sub AddCostItem(ByVal Item As JctCostItem)
        NumCostItems += 1
        ReDim Preserve CostItem(NumCostItems)
        CostItem(NumCostItems) = Item
    End Sub
#End Region

#Region "Design alerts"
    ''' <summary>
    ''' Holds design alert set IDs, not positions. DesignAlertExists_FathomArrow maps each ID to the
    ''' manager's current index.
    ''' </summary>
    Private ReadOnly mvarDesignAlertSetID As New List(Of Integer)
    Public ReadOnly Property NumDesignAlerts As Integer
        Get
            Return mvarDesignAlertSetID.Count
        End Get
    End Property
    ''' <summary>The set ID of the junction's design alert 1..n.</summary>
    Public Function DesignAlertIndex(ByVal Index As Integer) As Integer
        If Index < 1 OrElse Index > mvarDesignAlertSetID.Count Then Return 0
        Return mvarDesignAlertSetID(Index - 1)
    End Function
    ''' <summary>The set ID of the junction's design alert 1..n (as DesignAlertIndex).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Integer
        Get
            Return DesignAlertIndex(Index)
        End Get
    End Property

    ''' <summary>True when a design alert of the junction limits output parameter Parameter of object type ObjType on the MaxMinFlag side.</summary>
    Public Function DesignAlertExists_FathomArrow(ByVal ObjType As Integer, ByVal Parameter As Integer, ByVal MaxMinFlag As MaxMinEnum, ByRef Value As Double, ByRef Description As String) As Boolean
        For i As Integer = 1 To NumDesignAlerts
            Dim DAIndex As Integer = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(DesignAlertIndex(i))
            ' Set IDs the manager no longer knows give an index of 0 or less and are skipped.
            If DAIndex <= 0 Then Continue For
            With ComponentData.DesignAlertMgr.DesignAlertSet(DAIndex)
                If .DASetObjType <> ObjType Then Continue For
                For k As Integer = 1 To .NumDesignAlertParams
                    Dim P As DesignAlert = .DesignAlertParam(k)
                    ' The first matching parameter in the first matching set wins. With no match,
                    ' Value and Description are left unchanged.
                    If P.Parameter = Parameter AndAlso P.MinMax = MaxMinFlag Then
                        Value = P.Value
                        Description = .DASetName & ": " & P.GetDisplayString
                        Return True
                    End If
                Next
            End With
        Next
        Return False
    End Function

    Public Sub ClearDesignAlerts()
        mvarDesignAlertSetID.Clear()
    End Sub

    Public Sub UpdateDesignAlertUsage(ByVal DASetIndex As Integer, ByVal IsSelected As Boolean)
        ' Stores the set's ID taken from its index, so the junction's list does not depend on
        ' where the set sits in the manager.
        Dim SetID As Integer = ComponentData.DesignAlertMgr.DesignAlertSet(DASetIndex).SetID
        If IsSelected Then
            If Not mvarDesignAlertSetID.Contains(SetID) Then mvarDesignAlertSetID.Add(SetID)
        Else
            mvarDesignAlertSetID.Remove(SetID)
        End If
    End Sub
#End Region

#Region "Master data parameters and edit grid"
    ''' <summary>
    ''' One list of parameter numbers per junction type, kept in the order they were selected.
    ''' BuildMDParams joins them in that order.
    ''' </summary>
    Private ReadOnly mvarMDParams As New Dictionary(Of Integer, List(Of Integer))

    ''' <summary>The model-data parameters chosen for junction type JctTypeNum, as a comma list.</summary>
    Public Function BuildMDParams(ByVal JctTypeNum As Integer) As String
        If Not mvarMDParams.ContainsKey(JctTypeNum) Then Return ""
        Return String.Join(",", mvarMDParams(JctTypeNum))
    End Function
    Public Sub SetMDParam(ByVal JctTypeNum As Integer, ByVal Param As Integer, ByVal Selected As Boolean)
        ' A type's list is created even on deselection; an empty list still gives "".
        If Not mvarMDParams.ContainsKey(JctTypeNum) Then mvarMDParams(JctTypeNum) = New List(Of Integer)
        If Selected Then
            If Not mvarMDParams(JctTypeNum).Contains(Param) Then mvarMDParams(JctTypeNum).Add(Param)
        Else
            mvarMDParams(JctTypeNum).Remove(Param)
        End If
    End Sub

    ''' <summary>Section header of the custom data of junction type JctTypeNum in the model file.</summary>
    Public Function GetCustomHeader(ByVal JctTypeNum As Integer) As String
        Return "[CUSTOM JUNCTION TYPE " & JctTypeNum.ToString & "]"
    End Function

    ''' <summary>Adds the rows every junction shares (name, elevation, design factor, initial pressure) to the global edit grid.</summary>
    Public Sub FillEditGridJctCommon(ByVal GEGrid As Object, ByVal Parent As JunctionCommon, ByVal ShowAll As Boolean)
        ' The rows are filled from Parent rather than from this object.
        AddCheckBoxGridRow(GEGrid, "Name", Parent.Name, 0, 90, "", False, "")
        AddCheckBoxGridRow(GEGrid, "Elevation", ToSTR(Parent.Elevation) & " " & Parent.ElevationUnits, 0, 91, "", False, "")
        AddCheckBoxGridRow(GEGrid, "Design Factor", ToSTR(Parent.DesignFactor), 0, 92, "", False, "")
        ' The initial pressure row appears only when it has units, unless ShowAll asks for every
        ' row.
        If ShowAll OrElse UnitsExist(Parent.InitialPressureUnits) Then
            AddCheckBoxGridRow(GEGrid, "Initial Pressure", ToSTR(Parent.InitialPressure) & " " & Parent.InitialPressureUnits, 0, 93, "", False, "")
        End If
    End Sub
#End Region

#Region "Raw data"
    ''' <summary>The pump configuration (1..n) whose raw data file is RefKey, or 0.</summary>
    Public Function GetRawDataConfigIndex(ByVal RefKey As String) As Integer
        If JPump Is Nothing Then Return 0
        For i As Integer = 1 To JPump.NumConfigs
            ' A case-insensitive match; the first configuration with that file name wins.
            If String.Equals(JPump.PumpConfig(i).RawDataFileName, RefKey, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return 0
    End Function
    ''' <summary>The raw data set key of the pump's current configuration.</summary>
    Public Property RawDataFileName As String
        Get
            If JPump Is Nothing OrElse JPump.NumConfigs < 1 Then Return ""
            ' Uses CurrentConfig as it stands, with no range check of its own.
            Return JPump.PumpConfig(JPump.CurrentConfig).RawDataFileName
        End Get
        Set(ByVal value As String)
            If JPump Is Nothing OrElse JPump.NumConfigs < 1 Then Exit Property
            JPump.PumpConfig(JPump.CurrentConfig).RawDataFileName = value
        End Set
    End Property
#End Region

#Region "Copy, API and model data"
    ''' <summary>Copies Source into this junction: everything (CopyAll, ObjectType.Jct), or only the basic data for a graph (CopyBasic_ForGraph).</summary>
    Public Sub CopyMeFrom(ByVal Source As JunctionCommon, ByVal CopyType As Integer)
        Number = Source.Number : Name = Source.Name : JctIndex = Source.JctIndex
        Elevation = Source.Elevation : ElevationOut = Source.ElevationOut : ElevationUnits = Source.ElevationUnits
        SecondElevationUsed = Source.SecondElevationUsed
        ' The copy gets its own pipe array, so reconnecting one junction does not change the
        ' other.
        mvarPipeIndex = CType(Source.mvarPipeIndex.Clone, Integer())
        NumberOfPipes = Source.NumberOfPipes : MaxNumPipes = Source.MaxNumPipes
        rho = Source.rho : FluidIndex = Source.FluidIndex : DesignFactor = Source.DesignFactor
        SpecialCondition = Source.SpecialCondition : SpecialConditionSolver = Source.SpecialConditionSolver
        IsReferencePressure = Source.IsReferencePressure
        mvarJctState = Source.mvarJctState
        ' A graph copy ends here. The type, position, icon and type object are not copied, so the
        ' copy keeps its own.
        If CopyType = CopyEnum.CopyBasic_ForGraph Then Exit Sub
        JctType = Source.JctType
        CenterX = Source.CenterX : CenterY = Source.CenterY : IconIndex = Source.IconIndex : IconRotation = Source.IconRotation
        InitialPressure = Source.InitialPressure : InitialPressureUnits = Source.InitialPressureUnits : InitialPressureType = Source.InitialPressureType
        InitialTemperature = Source.InitialTemperature : InitialTemperatureUnits = Source.InitialTemperatureUnits
        CurveRefDensitySolver = Source.CurveRefDensitySolver
        mvarGSCVariableTypes = New List(Of Integer)(Source.mvarGSCVariableTypes)
        If Source.JctType = JunctionType.Pump AndAlso Source.JPump IsNot Nothing Then
            ' IPos starts at 2, past the comma the built string begins with.
            Dim T As String = "", MP As Integer, SC As Integer, IPos As Integer = 2, Err As Integer = 0
            JPump = New Pump
            JPump.InitializeJctType(T, MP, SC)
            ' The pump is copied by writing its full data string and parsing it into a fresh pump,
            ' so nothing is shared with the source.
            JPump.ParseJctTypeData(Source.JPump.BuildJctTypeData(False), IPos, 0, False, 99, Err)
            JPump.ParentJctIndex = Source.JPump.ParentJctIndex
        ElseIf Source.TypeData IsNot Nothing Then
            ' Other types are cloned, and SetTypeObject places the clone in the field for its
            ' class.
            SetTypeObject(Source.TypeData.CloneType())
        End If
        ' The branch object is shared with the source, not copied.
        If Source.JctType = JunctionType.Branch Then JBranch = Source.JBranch
    End Sub

    ''' <summary>Puts a junction-type object into the field that holds objects of its class.</summary>
    Private Sub SetTypeObject(ByVal T As JctTypeBase)
        ' TypeOf also matches subclasses, so where one of these classes derives from another, the
        ' derived one must be tested first. JctTypeBasic comes last.
        If TypeOf T Is Weir Then
            JWeir = CType(T, Weir)
        ElseIf TypeOf T Is Tank Then
            JTank = CType(T, Tank)
        ElseIf TypeOf T Is AssignedFlow Then
            JFlowKnown = CType(T, AssignedFlow)
        ElseIf TypeOf T Is AssignedPressure Then
            JPresKnown = CType(T, AssignedPressure)
        ElseIf TypeOf T Is Bend Then
            JElbow = CType(T, Bend)
        ElseIf TypeOf T Is TeeWye Then
            JTeeWye = CType(T, TeeWye)
        ElseIf TypeOf T Is Valve Then
            JValve = CType(T, Valve)
        ElseIf TypeOf T Is ControlValve Then
            JControlValve = CType(T, ControlValve)
        ElseIf TypeOf T Is CheckValve Then
            JCheckValve = CType(T, CheckValve)
        ElseIf TypeOf T Is Orifice Then
            JOrifice = CType(T, Orifice)
        ElseIf TypeOf T Is Screen_Cls Then
            JScreen = CType(T, Screen_Cls)
        ElseIf TypeOf T Is Venturi Then
            JVenturi = CType(T, Venturi)
        ElseIf TypeOf T Is HeatExchanger Then
            JHeatExch = CType(T, HeatExchanger)
        ElseIf TypeOf T Is Spray Then
            JSpray = CType(T, Spray)
        ElseIf TypeOf T Is JetPump Then
            JJetPump = CType(T, JetPump)
        ElseIf TypeOf T Is GeneralComponent Then
            JGenComp = CType(T, GeneralComponent)
        ElseIf TypeOf T Is ReliefValve Then
            JReliefValve = CType(T, ReliefValve)
        ElseIf TypeOf T Is ThreeWayValve Then
            JThreeWayValve = CType(T, ThreeWayValve)
        ElseIf TypeOf T Is JctTypeBasic Then
            JBasic = CType(T, JctTypeBasic)
        End If
    End Sub

    ''' <summary>
    ''' Changes an input parameter from the API (ParamID the AFTAPI.SetParameters member) by
    ''' ChangeCode (set, add, percent): a pump's speed (in percent) through the pump's change
    ''' routine, an assigned pressure. SetInfo takes the value before and after, or the error.
    ''' </summary>
    Friend Sub ChangeJctParams(ByVal ParamID As Integer, ByVal ChangeCode As ChangeCodeEnum, ByVal NumValue As Object, ByVal TextValue As Object, ByVal BoolValue As Object, ByVal SetInfo As FileIO_Mod.APISetInfo)
        Dim ErrorCode As ChangeObjErrorEnum = ChangeObjErrorEnum.chngerrNone
        Select Case ParamID
            Case AFTAPI.SetParameters.PumpSpeed
                ' The pump's own routine applies the change. The reported value is the speed in
                ' percent: a speed of 0.9 is reported as "90".
                ErrorCode = JPump.ChangeJctSpecificParams(Pump.ChangeParamsEnum.prmJctPumpSpeed, ChangeCode, CSng(Val(NumValue)), 0, "", SetInfo)
                If ErrorCode = ChangeObjErrorEnum.chngerrNone Then SetInfo.ParamInfo.Value = ToSTR(JPump.Speed * 100)
            Case AFTAPI.SetParameters.PressureKnownPressureSet
                ' The previous value is recorded before the change is applied.
                Dim Pressure As Single = JPresKnown.Pressure
                SetInfo.ParamPreviousValue = Pressure
                ' ChangeSingleValue applies the change code to a local copy. The pump's pressure
                ' and the reported value change only on success.
                ChangeSingleValue(ChangeCode, CSng(Val(NumValue)), Pressure, ErrorCode)
                If ErrorCode = ChangeObjErrorEnum.chngerrNone Then
                    JPresKnown.Pressure = Pressure
                    SetInfo.ParamInfo.Value = ToSTR(Pressure)
                End If
            Case Else
                ErrorCode = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
        ' The error text ends with the enum member's name.
        If ErrorCode <> ChangeObjErrorEnum.chngerrNone Then SetInfo.ParamInfo.ParamError = "The value cannot be set: " & ErrorCode.ToString
    End Sub

    ''' <summary>
    ''' The junction as one line of the model file: number, type, name, elevations, state and
    ''' label, the drawing position and icon (index, rotation, colour), the numbers of its pipes in
    ''' their order, then the type's own data (BuildJctTypeData).
    ''' </summary>
    Public Function BuildData() As String
        Dim S As New System.Text.StringBuilder
        ' Commas are stripped from the name so it stays one field; ParseData restores them with
        ' AddFluidComma.
        S.Append(Number.ToString & "," & JctType.ToString & "," & RemoveFluidComma(Name, "", True))
        S.Append("," & CDecimalWrite(ToSTR(Elevation)) & "," & CDecimalWrite(ToSTR(ElevationOut)) & "," & ElevationUnits.Trim & "," & If(SecondElevationUsed, "1", "0"))
        S.Append("," & SpecialCondition.ToString & "," & CDecimalWrite(ToSTR(DesignFactor)) & "," & If(IsReferencePressure, "1", "0"))
        ' Units that UnitsExist rejects are written as "None".
        S.Append("," & InitialPressureType.ToString & "," & CDecimalWrite(ToSTR(InitialPressure)) & "," & If(UnitsExist(InitialPressureUnits), InitialPressureUnits.Trim, "None"))
        S.Append("," & CDecimalWrite(ToSTR(CenterX)) & "," & CDecimalWrite(ToSTR(CenterY)) & "," & IconIndex.ToString)
        ' Color.Empty gives ToArgb 0, which ParseData reads back as Color.Empty.
        S.Append("," & CDecimalWrite(ToSTR(IconRotation)) & "," & IconColor.ToArgb.ToString)
        ' The pipe count, then the pipe numbers without sign in their current order. ParseData
        ' keeps these for ConnectPipes to restore the arrangement.
        S.Append("," & NumberOfPipes.ToString & String.Concat(Enumerable.Range(1, NumberOfPipes).Select(Function(i) "," & Math.Abs(PipeNumber(i)).ToString)))
        ' The type data begin with their own comma, so they are appended with no separator.
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then
            S.Append(JPump.BuildJctTypeData(False))
        ElseIf TypeData IsNot Nothing Then
            S.Append(TypeData.BuildJctTypeData(False))
        End If
        Return S.ToString
    End Function

    Public Sub ParseData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef ErrFlag As Integer)
        Dim T As String = "", I As Integer, Flag As Integer
        GetIntegerData(DataString, IPos, SepType, Number, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, I, ErrFlag)
        ' Clearing the name lets InitializeJctType fill in the type name, which the file's name
        ' then replaces.
        Name = ""
        ' The type object is created before the rest is read, so it exists when its data are
        ' parsed at the end.
        InitializeJctType(I)
        GetStringData(DataString, IPos, SepType, T, ErrFlag, True) : Name = AddFluidComma(T, True)
        GetSingleData(DataString, IPos, SepType, Elevation, ErrFlag)
        GetSingleData(DataString, IPos, SepType, ElevationOut, ErrFlag)
        GetStringData(DataString, IPos, SepType, ElevationUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, Flag, ErrFlag) : SecondElevationUsed = (Flag <> 0)
        GetIntegerData(DataString, IPos, SepType, SpecialCondition, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DesignFactor, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, Flag, ErrFlag) : IsReferencePressure = (Flag <> 0)
        GetIntegerData(DataString, IPos, SepType, InitialPressureType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, InitialPressure, ErrFlag)
        GetStringData(DataString, IPos, SepType, InitialPressureUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, CenterX, ErrFlag)
        GetSingleData(DataString, IPos, SepType, CenterY, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, IconIndex, ErrFlag)
        GetSingleData(DataString, IPos, SepType, IconRotation, ErrFlag)
        ' A stored 0 means no colour override; any other value is an ARGB colour.
        GetIntegerData(DataString, IPos, SepType, I, ErrFlag) : IconColor = If(I = 0, Color.Empty, Color.FromArgb(I))
        GetIntegerData(DataString, IPos, SepType, I, ErrFlag)
        ' Only the pipe numbers are remembered here. The positions are filled when ConnectPipes
        ' runs.
        mvarPipeOrder = New List(Of Integer)
        For Position As Integer = 1 To I
            GetIntegerData(DataString, IPos, SepType, Flag, ErrFlag) : mvarPipeOrder.Add(Flag)
        Next
        If JctType = JunctionType.Pump AndAlso JPump IsNot Nothing Then
            ' CustomJctDataOnly False matches BuildData, which writes the transient data; version
            ' 99 is passed as given.
            JPump.ParseJctTypeData(DataString, IPos, SepType, False, 99, ErrFlag)
        ElseIf TypeData IsNot Nothing Then
            TypeData.ParseJctTypeData(DataString, IPos, SepType, False, 99, ErrFlag)
        End If
    End Sub
#End Region

End Class
