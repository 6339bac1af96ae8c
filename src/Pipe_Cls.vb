''' <summary>
''' One pipe of the network: its input data (geometry, material, roughness, losses, heat
''' transfer, initial and reference values), its connections by junction number and index, its
''' solver working values and its output. Lengths are held in the user's units and converted to
''' feet on request; the solver works in feet, lbm, seconds and deg. R.
''' </summary>
Public Enum PipeGeometriesEnum
    ''' <summary>
    ''' Cylinder is the only geometry besides geomRectangNonCylinder. IsRectangular compares
    ''' Geometry with value 1, so any other stored value, including an unknown one, is treated as a
    ''' round pipe.
    ''' </summary>
    geomCylinder = 0
    geomRectangNonCylinder = 1
End Enum

''' <summary>
''' The two rectangular names share the value 1, so CompGeomRect and CompGeomRectangular compare
''' equal and either name can be used.
''' </summary>
Public Enum CompGeometryEnum
    CompGeomCircular = 0
    CompGeomRect = 1
    CompGeomRectangular = 1
End Enum

''' <summary>How a pipe's roughness value is to be read; RoughnessTypeSelect returns it.</summary>
Public Enum RoughEnum
    ''' <summary>
    ''' RoughnessType holds these codes. In eps, diaEps is a ratio to the diameter, six codes give
    ''' zero roughness, and every other code is an absolute roughness in RoughnessUnits.
    ''' </summary>
    diaUserInput = 0
    diaEps = 1
    diaSmooth = 2
    diaHW = 3
    diaUserF = 4
    diaNone = 5
    diaColebrookWhiten = 6
    diaWeymouth = 7
    diaPanhandle = 8
    diaManningE = 9
    diaEpsD = 10
End Enum


''' <summary>
''' Array members that hold pipe ends, vertices, length segments, added losses and costs are read
''' from index 1, and slot 0 is left unused or has its own meaning. Loops over them run from 1 to
''' their count, so a new member should follow the same convention.
''' </summary>
Public Class Pipe_Cls

#Region "Enums"
    Public Enum GeometryTypeEnum
        Geometry_Pipe_Straight = 0
        Geometry_Pipe_Rectangular = 1
        Geometry_Pipe_Coiled = 2
    End Enum

    Public Enum RoughnessTypeEnum
        ''' <summary>
        ''' The first two members take their values from RoughEnum, so they equal diaUserInput and
        ''' diaUserF. The members numbered from 11 up lie above RoughEnum's highest value of 10, so
        ''' they cannot clash with it.
        ''' </summary>
        Colebrook_eps = RoughEnum.diaUserInput
        FrictionFactor = RoughEnum.diaUserF
        Haaland = 11
        Cameron_eps = 12
        Drazin_eps_tau_w = 13
        Miller_eps = 14
        MITCrudeRE = 15
        MITCrude_RE_PURCtype = 16
    End Enum

    ''' <summary>Pipe end numbers used for OutputPressureStag and OutputTemperatureStag.</summary>
    Public Class JctConstants
        ''' <summary>
        ''' Both constants index the three-element end arrays (OutputPressureStag,
        ''' OutputTemperatureStag, mvarVP), where slot 0 is not used. Several methods, such as
        ''' JctIndexAtPipeEnd and PipeElevationFeet, treat any end other than vbDwnstrm as the
        ''' upstream end.
        ''' </summary>
        Public Const vbUpstrm As Integer = 1
        Public Const vbDwnstrm As Integer = 2
    End Class
#End Region

#Region "Nested data"
    ''' <summary>One heat transfer resistance layer (wall, insulation, soil ...).</summary>
    Public Class HTResistanceLayer
        ''' <summary>
        ''' When a layer is not applied, the indexer reports a thickness of zero, so the layer drops
        ''' out of any sum of thicknesses.
        ''' </summary>
        Public Applied As Boolean
        Public Thickness As Single
        Public ThicknessUnits As String = "feet"
        Public Conductivity As Single
        Public ConductivityUnits As String = "Btu/hr-ft-R"
        Public ConductivitySourceType As Integer
        Public ConvectionCoeff As Single
        ''' <summary>
        ''' The ratio starts at 1 for each new layer.
        ''' </summary>
        Public HTAreaRatio As Single = 1.0!
        ''' <summary>Thickness in feet, or 0 when the layer is not applied.</summary>
        Default Public ReadOnly Property Item(ByVal DiaType As diaChangeEnum) As Double
            Get
                ' DiaType has no effect on the result. It is there so the layer can be indexed
                ' like the pipe's other diameter-dependent members.
                If Not Applied Then Return 0.0
                ' For example, a Thickness of 0.5 with ThicknessUnits "feet" returns 0.5 if the
                ' converter gives 1 for feet. Other units are scaled by whatever factor
                ' Convert_To_Feet returns.
                Return Thickness * Units_Mod.Convert_To_Feet(ThicknessUnits)
            End Get
        End Property
    End Class

    ''' <summary>Wall temperatures by layer boundary (0..6) and thermal section (0..NumSections).</summary>
    Public Class PipeWallTemperatures
        ''' <summary>
        ''' The first dimension holds boundaries 0 to 6 and the second holds sections. A new object
        ''' has one section column, 0, filled with 0.0 and not with the -1 that CreateSections
        ''' writes.
        ''' </summary>
        Private mvarTemp(,) As Double = New Double(6, 0) {}
        Public ReadOnly Property NumSections As Integer
            Get
                ' This is the upper bound of the section dimension, so a new object reports 0
                ' sections even though column 0 exists.
                Return mvarTemp.GetUpperBound(1)
            End Get
        End Property
        Public Sub CreateSections(ByVal NumberOfSections As Integer, ByVal KeepValues As Boolean)
            ' A negative count is raised to 0, so at least column 0 always exists.
            Dim NewTemp(6, Math.Max(NumberOfSections, 0)) As Double
            For i As Integer = 0 To 6
                For j As Integer = 0 To NewTemp.GetUpperBound(1)
                    ' Columns already present keep their values only when KeepValues is True. New
                    ' columns, and every column when KeepValues is False, start at -1. For
                    ' example, growing from bound 1 to bound 3 with KeepValues keeps columns 0 and
                    ' 1 and sets columns 2 and 3 to -1.
                    If KeepValues AndAlso j <= mvarTemp.GetUpperBound(1) Then NewTemp(i, j) = mvarTemp(i, j) Else NewTemp(i, j) = -1
                Next
            Next
            ' The array is replaced as a whole, so a later read with an index past the new bound
            ' raises an exception. There is no clamping here.
            mvarTemp = NewTemp
        End Sub
        Default Public Property Item(ByVal Boundary As Integer, ByVal Section As Integer) As Double
            Get
                Return mvarTemp(Boundary, Section)
            End Get
            Set(ByVal value As Double)
                mvarTemp(Boundary, Section) = value
            End Set
        End Property
        ''' <summary>
        ''' This reads the same value as the default indexer, in method form.
        ''' </summary>
        Public Function Temp(ByVal Boundary As Integer, ByVal Section As Integer) As Double
            Return mvarTemp(Boundary, Section)
        End Function
    End Class

    ''' <summary>Fittings and losses added to the pipe: item index into AddLossMgr and quantity.</summary>
    Public Class PipeAddLossList
        ''' <summary>
        ''' Entries run from 1 to NumAddLosses. The three arrays are kept the same length so that
        ''' index i describes one fitting.
        ''' </summary>
        Public NumAddLosses As Integer
        Public AddLossType(0) As Integer
        Public LossIndex(0) As Integer
        Public Quantity(0) As Single
        Public Sub Add(ByVal LossItemIndex As Integer, ByVal LossType As Integer, ByVal Count As Single)
            ' The count goes up before the ReDim, so the new entry lands at the new top index.
            ' Preserve keeps the earlier entries. Each Add resizes all three arrays, one more slot
            ' at a time.
            NumAddLosses += 1
            ReDim Preserve AddLossType(NumAddLosses), LossIndex(NumAddLosses), Quantity(NumAddLosses)
            LossIndex(NumAddLosses) = LossItemIndex
            AddLossType(NumAddLosses) = LossType
            Quantity(NumAddLosses) = Count
        End Sub
        ''' <summary>The library ID of loss I (the FittingLossItem's ID).</summary>
        Public Function LossID(ByVal I As Integer) As Integer
            ' LossIndex(I) is an index into ComponentData.AddLossMgr, not a library ID. When the
            ' manager has no item at that index, 0 is returned instead of an ID.
            Dim Item As FittingLossItem = ComponentData.AddLossMgr.AddLossItem(LossIndex(I))
            If Item Is Nothing Then Return 0
            Return Item.ID
        End Function
        Public Sub Clear()
            ' The arrays shrink back to the single unused slot 0, as they are when the object is
            ' new.
            NumAddLosses = 0
            ReDim AddLossType(0), LossIndex(0), Quantity(0)
        End Sub
    End Class
#End Region

#Region "Identity, connections and drawing"
    Public Number As Integer
    Public Name As String = ""
    Public PipeIndex As Integer
    Public UpstreamJctLabel As Integer
    Public DownstreamJctLabel As Integer
    Public UpstreamJctIndex As Integer
    Public DownstreamJctIndex As Integer
    Public isJctConnector As Boolean
    Public Selected As Boolean
    Public ShowInOutput As Boolean = True
    ''' <summary>
    ''' This starts as the hex value &amp;HFF. The code here only stores the value.
    ''' </summary>
    Public ShowOnVR As Integer = &HFF
    Public ShowOnWorkspace As Integer
    Public ModelStatus As Integer
    Public SolutionStatus As Integer
    Public SpecialCondition As Integer
    Public SpecialConditionSolver As Integer
    Public PipeClosedBy As String = ""
    Public PipeColor As Color = Color.Empty
    Public GoPipe As AFTView_Pipe
    Public VRObject As AFTView_Pipe
    Public WkspLinkPipeColor As Color = Color.Black
    Public NumVerticies As Integer
    Public XCenter As Single
    Public YCenter As Single
    ''' <summary>
    ''' Both label coordinates start at -1 until UpdateLabel copies the pipe centre into them.
    ''' </summary>
    Public AbsoluteLabelX As Single = -1
    Public AbsoluteLabelY As Single = -1
    Public VRLabelX As Single = -999999
    Public VRLabelY As Single = -999999
    Public VRIndex As Integer
    Public WSLabelDefaultLocation As Boolean = True
    Public IsGSCGoal As Boolean
    Public IsGSCVariable As Boolean
    Public PipeInWhichLeg As Integer
    Public LegPositionIndex As Integer
    Public OutputGridRow As Integer
    Public OutputTransGridStartRow As Integer
    Public FluidGroup As Integer
    Public FluidIndex As Integer = 1
    Public FluidName As String = ""
    Public FluidType As Integer
    ''' <summary>
    ''' Vertices are stored from index 1. Slot 0 is left alone, and the arrays only grow, through
    ''' SetVertex.
    ''' </summary>
    Private mvarXwksp(2) As Single
    Private mvarYwksp(2) As Single

    Public Function Xwksp(ByVal Vertex As Integer) As Single
        ' An out-of-range vertex, including a negative one, reads as 0 and does not raise an
        ' error. PointEnd therefore reads (0, 0) when NumVerticies is 0.
        If Vertex < 0 OrElse Vertex > mvarXwksp.GetUpperBound(0) Then Return 0
        Return mvarXwksp(Vertex)
    End Function
    Public Function Ywksp(ByVal Vertex As Integer) As Single
        If Vertex < 0 OrElse Vertex > mvarYwksp.GetUpperBound(0) Then Return 0
        Return mvarYwksp(Vertex)
    End Function
    ''' <summary>Sets vertex 1..n of the drawn pipe; the end point and the centre follow.</summary>
    Public Sub SetVertex(ByVal Vertex As Integer, ByVal X As Single, ByVal Y As Single)
        ' The arrays grow to fit a vertex above the current bound, so vertices can be set in any
        ' order.
        If Vertex > mvarXwksp.GetUpperBound(0) Then ReDim Preserve mvarXwksp(Vertex), mvarYwksp(Vertex)
        mvarXwksp(Vertex) = X
        mvarYwksp(Vertex) = Y
        ' NumVerticies only goes up here. ParseData sets it to 0 before re-adding vertices, so the
        ' count starts again from the file.
        If Vertex > NumVerticies Then NumVerticies = Vertex
        ' The centre is the midpoint of the first and last vertex, whatever lies between them. For
        ' example, vertices (0,0), (4,8) and (10,4) give a centre of (5,2).
        XCenter = (mvarXwksp(1) + mvarXwksp(NumVerticies)) / 2
        YCenter = (mvarYwksp(1) + mvarYwksp(NumVerticies)) / 2
    End Sub
    Public ReadOnly Property PointEnd As PointF
        Get
            Return New PointF(Xwksp(NumVerticies), Ywksp(NumVerticies))
        End Get
    End Property

    Public Function JctIndexAtPipeEnd(ByVal PipeEnd As Integer) As Integer
        ' Any end other than 2 counts as the upstream end.
        If PipeEnd = JctConstants.vbDwnstrm Then Return DownstreamJctIndex
        Return UpstreamJctIndex
    End Function

    ''' <summary>The junction index at the other end from JctIndex.</summary>
    Public Function GetOtherJctIndex(ByVal JctIndex As Integer) As Integer
        ' A JctIndex that matches neither end still returns the upstream index. When both ends
        ' share one index, the downstream index is returned.
        If JctIndex = UpstreamJctIndex Then Return DownstreamJctIndex
        Return UpstreamJctIndex
    End Function

    ''' <summary>"P12 (Name)": ShowNumber writes the P-number, ShowName the name; Format 2 puts the name first.</summary>
    Public Function NumberAndName(Optional ByVal ShowNumber As Boolean = True, Optional ByVal Format As Integer = 1, Optional ByVal ShowName As Boolean = True) As String
        ' For example, Number 12 with Name "Main" gives "P12 (Main)", or "Main (P12)" with Format
        ' 2.
        Dim Num As String = "P" & Number.ToString
        ' An empty name always gives the bare P-number, even when ShowNumber is False, so the
        ' result is never empty.
        If Not ShowName OrElse String.IsNullOrEmpty(Name) Then Return Num
        If Not ShowNumber Then Return Name
        If Format = 2 Then Return Name & " (" & Num & ")"
        Return Num & " (" & Name & ")"
    End Function

    ''' <summary>Places the workspace label back at its default place (the pipe's centre).</summary>
    Public Sub UpdateLabel(ByVal ResetLocation As Boolean)
        ' A label the user moved (WSLabelDefaultLocation False) stays where it is unless
        ' ResetLocation is True. It uses the centre that SetVertex last computed, so the vertices
        ' must be set first.
        If ResetLocation OrElse WSLabelDefaultLocation Then
            AbsoluteLabelX = XCenter
            AbsoluteLabelY = YCenter
            WSLabelDefaultLocation = True
        End If
    End Sub

    ''' <summary>A pipe that only joins two junctions: no length, friction or losses of its own.</summary>
    Public Sub SetPipeAsJunctionConnector()
        isJctConnector = True
        ' diaNone makes both eps and DesignFactor return 0, so the connector adds no friction to
        ' the solution.
        RoughnessType = RoughEnum.diaNone
        Losses = 0
        AddLossObj.Clear()
        HeatTransferModel = HT.Adiabatic
    End Sub

    ''' <summary>Re-orders the vertices so that vertex 1 is at the upstream junction.</summary>
    Public Sub SetPipeOrientation()
        ' Pipes with fewer than two vertices, and pipes without a valid upstream junction, are
        ' left unchanged.
        If NumVerticies < 2 OrElse UpstreamJctIndex <= 0 OrElse UpstreamJctIndex > MaxJctIndex Then Exit Sub
        Dim J As JunctionCommon = JctObj(UpstreamJctIndex)
        ' Squared distances are enough to tell which end is nearer, so no square root is taken.
        Dim D1 As Double = (mvarXwksp(1) - J.CenterX) ^ 2 + (mvarYwksp(1) - J.CenterY) ^ 2
        Dim D2 As Double = (mvarXwksp(NumVerticies) - J.CenterX) ^ 2 + (mvarYwksp(NumVerticies) - J.CenterY) ^ 2
        If D2 < D1 Then
            ' Only indices 1 to NumVerticies are reversed, so slot 0 stays as it is. The centre is
            ' the midpoint of the two ends, so swapping them leaves XCenter and YCenter unchanged.
            Array.Reverse(mvarXwksp, 1, NumVerticies)
            Array.Reverse(mvarYwksp, 1, NumVerticies)
        End If
    End Sub
#End Region

#Region "Geometry and material"
    Public Geometry As Integer
    Public Material As String = ""
    Public Size As String = ""
    Public MaterialType As String = ""
    Public SolverMaterialType As String = ""
    Public SolverSize As String = ""
    Public PipeSizeRangeName As String = ""
    Public IDInput As Single
    Public IDUnits As String = "inches"
    Public NonCylinderDimension1 As Single
    Public NonCylinderDimension1Units As String = "inches"
    Public NonCylinderDimension2 As Single
    Public NonCylinderDimension2Units As String = "inches"
    Public Coil_D_Ratio As Single
    Public NumParallelPipes As Integer = 1
    ''' <summary>
    ''' This starts at -1 and is not read by any member shown here.
    ''' </summary>
    Public PartialFullPct As Single = -1
    Public LengthInput As Single
    Public LengthUnits As String = "feet"
    Public LengthTotalFeet As Double
    Public NumLengthSegments As Integer = 1
    Public BeginElevFeet As Double
    ''' <summary>
    ''' Segments run from 1 to NumLengthSegments. The slot for segment i holds its length and the
    ''' end elevation reached at its far end.
    ''' </summary>
    Private mvarSegmentLengthFeet(1) As Double
    Private mvarSegmentEndElevFeet(1) As Double
    Public PipeAngle As Single
    Public ScalingPercent As Single
    ' Sizing results: the solver works with these when the pipe was sized (diaSolver).
    Public ContinuousDiaFt As Double
    Public ContinuousWidthFt As Double
    Public ContinuousHeightFt As Double
    Public DiaNumDiscreteFromCont As Integer
    Public WidthNumDiscreteFromCont As Integer
    Public HeightNumDiscreteFromCont As Integer
    Public IsPipeDiscreteOrDependent As Boolean
    Public OptimizeFlag As Integer
    Public LinkData As Integer
    Public DesignVariableNum As Integer
    Public DesignVariableNum2 As Integer
    Public RectWidthOptimized As Boolean
    Public RectHeightOptimized As Boolean
    Public UniquePipeIndex As Integer
    ''' <summary>
    ''' The solver geometry is filled from the input by ResetPipeIDandArea and from the sizing
    ''' results by UpdateOptimizedParams. It is read only while mvarSolverSized is True.
    ''' </summary>
    Private mvarIDSolverFeet As Double
    Private mvarWidthSolverFeet As Double
    Private mvarHeightSolverFeet As Double
    Private mvarSolverSized As Boolean

    Private ReadOnly Property IsRectangular As Boolean
        Get
            Return Geometry = PipeGeometriesEnum.geomRectangNonCylinder
        End Get
    End Property

    Public Function DuctWidthFeet(ByVal DiaType As diaChangeEnum) As Double
        ' The solver width is used only after sizing and only when DiaType asks for something
        ' other than the input value. Otherwise IDInput, in IDUnits, is read as the duct width.
        If DiaType <> diaChangeEnum.diaInput AndAlso mvarSolverSized Then Return mvarWidthSolverFeet
        Return IDInput * Units_Mod.Convert_To_Feet(IDUnits)
    End Function
    Public Function DuctHeightFeet(ByVal DiaType As diaChangeEnum) As Double
        If DiaType <> diaChangeEnum.diaInput AndAlso mvarSolverSized Then Return mvarHeightSolverFeet
        ' The duct height comes from NonCylinderDimension1 in its own units.
        Return NonCylinderDimension1 * Units_Mod.Convert_To_Feet(NonCylinderDimension1Units)
    End Function

    ''' <summary>Fraction of the diameter left open by scaling (1 = clean pipe).</summary>
    Public Function ScalingFactor(ByVal DiaType As diaChangeEnum) As Double
        ' DiaType is not used. A ScalingPercent of 0 or below, or of 100 or above, counts as no
        ' scaling. For example, 25 percent returns 0.75.
        If ScalingPercent <= 0 OrElse ScalingPercent >= 100 Then Return 1.0
        Return 1.0 - ScalingPercent / 100.0
    End Function

    ''' <summary>Inner (hydraulic, for ducts) diameter in feet: input, solver (sized) or solver reduced by scaling.</summary>
    Public Function IDFeet(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        Dim D As Double
        ' Before the pipe has been sized, every DiaType falls back to the input geometry.
        If DiaType = diaChangeEnum.diaInput OrElse Not mvarSolverSized Then
            If IsRectangular Then
                Dim W As Double = DuctWidthFeet(diaChangeEnum.diaInput), H As Double = DuctHeightFeet(diaChangeEnum.diaInput)
                ' 4A/P for a W by H duct simplifies to 2WH/(W+H), the same form
                ' UpdateOptimizedParams uses. For example, W=2 and H=1 give 4*2/6, about 1.333 ft.
                ' A zero width and height leaves D at 0.
                If W + H > 0 Then D = 4 * W * H / (2 * (W + H))
            Else
                D = IDInput * Units_Mod.Convert_To_Feet(IDUnits)
            End If
        Else
            D = mvarIDSolverFeet
        End If
        ' Only diaSolverReduced applies scaling. For example, a 6 inch input (0.5 ft) scaled by 20
        ' percent returns 0.4 ft, while diaSolver and diaInput return 0.5 ft.
        If DiaType = diaChangeEnum.diaSolverReduced Then D *= ScalingFactor(DiaType)
        Return D
    End Function

    Public ReadOnly Property IDMeters As Double
        Get
            ' 0.3048 is the exact number of metres in a foot, applied to the scaled solver
            ' diameter.
            Return IDFeet(diaChangeEnum.diaSolverReduced) * 0.3048
        End Get
    End Property

    ''' <summary>Flow area of one pipe in square feet.</summary>
    Public Function Area(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Double
        If IsRectangular Then
            ' Scaling shrinks both sides by F, so the duct area shrinks by F squared. For example,
            ' 2 ft by 1 ft at 10 percent scaling gives 2*1*0.81 = 1.62 sq ft.
            Dim F As Double = If(DiaType = diaChangeEnum.diaSolverReduced, ScalingFactor(DiaType), 1.0)
            Return DuctWidthFeet(DiaType) * DuctHeightFeet(DiaType) * F * F
        End If
        ' IDFeet has already applied any scaling here, so it is not applied a second time. For
        ' example, D=0.5 ft gives about 0.19635 sq ft.
        Return Math.PI / 4.0 * IDFeet(DiaType) ^ 2
    End Function

    Public Function WettedPerimeter(ByVal DiaType As diaChangeEnum) As Double
        If IsRectangular Then
            Dim F As Double = If(DiaType = diaChangeEnum.diaSolverReduced, ScalingFactor(DiaType), 1.0)
            ' The perimeter scales linearly with F, while the area scales with F squared.
            Return 2 * (DuctWidthFeet(DiaType) + DuctHeightFeet(DiaType)) * F
        End If
        Return Math.PI * IDFeet(DiaType)
    End Function

    ''' <summary>Puts the solver diameter back to the input diameter before a run.</summary>
    Public Sub ResetPipeIDandArea()
        ' The flag is cleared so that IDFeet and the duct methods read the input geometry again
        ' until UpdateOptimizedParams runs.
        mvarSolverSized = False
        mvarIDSolverFeet = IDFeet(diaChangeEnum.diaInput)
        mvarWidthSolverFeet = DuctWidthFeet(diaChangeEnum.diaInput)
        mvarHeightSolverFeet = DuctHeightFeet(diaChangeEnum.diaInput)
        SolverSize = Size
        SolverMaterialType = MaterialType
        ' Both cached values go back to -1 with each reset, so values left from the earlier
        ' geometry are not carried over.
        PreviousFfactor = -1
        PreviousKCorrection = -1
    End Sub

    ''' <summary>Puts the pipe's solver state back to its input state at the start of a run.</summary>
    Public Sub SetupInitialSolverData(ByVal SolverType As analysisTypeEnum)
        SpecialConditionSolver = SpecialCondition
        SolutionStatus = 0
        PreviousFfactor = -1
        PreviousKCorrection = -1
        PreviousFlow = 0
        ' A FluidIndex or NumParallelPipes below 1 is raised to 1. Both are read as counts or
        ' 1-based indices, and VelocityFPS divides by the number of parallel pipes.
        If FluidIndex < 1 Then FluidIndex = 1
        If NumParallelPipes < 1 Then NumParallelPipes = 1
        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' The accumulated outputs are cleared only for the transient analysis type. Other runs
            ' keep what ClearOutput or earlier runs left in them.
            OutputFlowAccPipe = 0 : OutputSolidMassFlowAcc = 0 : OutputSolidVolFlowAcc = 0
        End If
    End Sub

    ''' <summary>Takes the sizing results (ContinuousDiaFt, Width, Height) as the solver geometry.</summary>
    Public Sub UpdateOptimizedParams()
        If IsRectangular Then
            ' A sizing result of zero or below keeps the earlier solver side length.
            If ContinuousWidthFt > 0 Then mvarWidthSolverFeet = ContinuousWidthFt
            If ContinuousHeightFt > 0 Then mvarHeightSolverFeet = ContinuousHeightFt
            ' This is the hydraulic diameter 2WH/(W+H). For example, 2 ft by 1 ft gives 1.333 ft.
            ' The flag is set even when neither side changed.
            If mvarWidthSolverFeet + mvarHeightSolverFeet > 0 Then mvarIDSolverFeet = 2 * mvarWidthSolverFeet * mvarHeightSolverFeet / (mvarWidthSolverFeet + mvarHeightSolverFeet)
            mvarSolverSized = True
        ElseIf ContinuousDiaFt > 0 Then
            mvarIDSolverFeet = ContinuousDiaFt
            mvarSolverSized = True
        End If
    End Sub

    Public Function LengthSegmentLengthFeet(ByVal Segment As Integer) As Double
        ' A segment outside 1 to NumLengthSegments has no length and reads as 0.
        If Segment < 1 OrElse Segment > NumLengthSegments Then Return 0
        Return mvarSegmentLengthFeet(Segment)
    End Function
    Public Function LengthSegmentEndElevFeet(ByVal Segment As Integer) As Double
        ' Segment 0 or below stands for the start of the pipe, and a segment above the count is
        ' clamped to the last one. PipeElevationFeet relies on this to read the outlet elevation.
        If Segment < 1 Then Return BeginElevFeet
        If Segment > NumLengthSegments Then Segment = NumLengthSegments
        Return mvarSegmentEndElevFeet(Segment)
    End Function

    ''' <summary>Sets the length from LengthInput/LengthUnits as one straight segment.</summary>
    Public Sub SetLength(ByVal Length As Single, ByVal Units As String)
        LengthInput = Length
        LengthUnits = Units
        ' For example, 100 with Units "feet" gives a LengthTotalFeet of 100 times
        ' Convert_To_Feet("feet").
        LengthTotalFeet = Length * Units_Mod.Convert_To_Feet(Units)
        NumLengthSegments = 1
        ' The arrays are cut back to slots 0 and 1, and any multi-segment data is dropped.
        ' Preserve keeps slot 1's stored end elevation until SetEndElevationsToJcts recomputes it.
        ReDim Preserve mvarSegmentLengthFeet(1), mvarSegmentEndElevFeet(1)
        mvarSegmentLengthFeet(1) = LengthTotalFeet
    End Sub

    ''' <summary>Elevation in feet at pipe end 1 (inlet) or 2 (outlet).</summary>
    Public Function PipeElevationFeet(ByVal PipeEnd As Integer) As Double
        If PipeEnd = JctConstants.vbDwnstrm Then Return LengthSegmentEndElevFeet(NumLengthSegments)
        Return BeginElevFeet
    End Function

    ''' <summary>Takes the end elevations from the connected junctions and spreads the rise over the segments.</summary>
    Public Sub SetEndElevationsToJcts()
        ' The current outlet elevation is the fallback when the downstream junction index is
        ' invalid. The upstream side likewise keeps BeginElevFeet.
        Dim EndElev As Double = LengthSegmentEndElevFeet(NumLengthSegments)
        If UpstreamJctIndex > 0 AndAlso UpstreamJctIndex <= MaxJctIndex Then
            With JctObj(UpstreamJctIndex)
                ' The junction reports its elevation at the port where this pipe, identified by
                ' Number, is connected.
                BeginElevFeet = .PipeElevationFeet(.PipeConnectedAt(Number))
            End With
        End If
        If DownstreamJctIndex > 0 AndAlso DownstreamJctIndex <= MaxJctIndex Then
            With JctObj(DownstreamJctIndex)
                EndElev = .PipeElevationFeet(.PipeConnectedAt(Number))
            End With
        End If
        Dim Total As Double = 0
        For i As Integer = 1 To NumLengthSegments
            Total += mvarSegmentLengthFeet(i)
        Next
        Dim Run As Double = 0
        For i As Integer = 1 To NumLengthSegments
            Run += mvarSegmentLengthFeet(i)
            ' The rise is spread in proportion to the cumulative length. For example, segments of
            ' 30 and 70 ft from 10 ft up to 30 ft end at 16 ft and 30 ft. When the total length is
            ' 0, every segment ends at the full EndElev.
            mvarSegmentEndElevFeet(i) = BeginElevFeet + If(Total > 0, (EndElev - BeginElevFeet) * Run / Total, EndElev - BeginElevFeet)
        Next
        If LengthTotalFeet > 0 Then
            ' The ratio is clamped to [-1, 1] so that Asin stays defined when the rise is larger
            ' than LengthTotalFeet. For example, a rise of 20 ft over 100 ft gives about 11.54
            ' degrees.
            PipeAngle = CSng(Math.Asin(Math.Max(-1.0, Math.Min(1.0, (EndElev - BeginElevFeet) / LengthTotalFeet))) * 180 / Math.PI)
        End If
    End Sub

    ''' <summary>Material/size/type key: pipes with the same key share the friction setup.</summary>
    Public Function MST() As String
        ' The "R" round-trip format keeps every digit of the unscaled solver diameter, so pipes
        ' whose diameters differ only slightly get different keys.
        Return Material & "|" & Size & "|" & MaterialType & "|" & Geometry.ToString & "|" & IDFeet(diaChangeEnum.diaSolver).ToString("R")
    End Function
#End Region

#Region "Friction"
    Public Roughness As Single
    Public RoughnessUnits As String = "feet"
    Public RoughnessType As Integer
    Public Losses As Single
    Public AddLossObj As New PipeAddLossList
    Public AddLoss3K As Double
    Public NumberOfEquivLengthTypes As Integer
    Public PipeEquivLengthTableQuantities(7) As Single
    Public PipeTotalEquivLengthFeet As Double
    Public DesignFactorFriction As Single = 1.0!
    Public DesignFactorLosses As Single = 1.0!
    Public DesignFactorHeatTransfer As Single = 1.0!
    Public ViscosityData As New ViscosityModelData
    ' Solver working values set up once per run (SolveMod.PumpSumTextOnlyVars).
    Public RelativeRoughness As Double
    Public ReynoldsConstant As Double
    Public TransLaminar_MassFlow As Double
    Public TransTurbulent_MassFlow As Double
    Public Colebrook_Trans_Slope As Double
    Public Colebrook_Trans_Intercept As Double
    Public ColebrookConstant_A As Double
    Public ColebrookConstant_B As Double
    Public ColebrookConstant_C As Double
    Public SwameeConstant_A As Double
    Public SwameeConstant_B As Double
    Public SwameeConstant_C As Double
    Public HaalandConstant_A As Double
    Public HaalandConstant_B As Double
    Public HaalandConstant_C As Double
    ''' <summary>
    ''' Both friction caches start at -1, the same value that ResetPipeIDandArea and
    ''' SetupInitialSolverData restore.
    ''' </summary>
    Public PreviousFfactor As Double = -1
    Public PreviousFlow As Double
    Public PreviousKCorrection As Double = -1

    Public Function RoughnessTypeSelect(ByVal DiaType As diaChangeEnum) As Integer
        ' DiaType is not used by any of these three selectors. Each one returns the stored input
        ' value.
        Return RoughnessType
    End Function
    Public Function RoughnessSelect(ByVal DiaType As diaChangeEnum) As Double
        Return Roughness
    End Function
    Public Function RoughnessUnitsSelect(ByVal DiaType As diaChangeEnum) As String
        Return RoughnessUnits
    End Function

    ''' <summary>Absolute roughness in feet (relative roughness times the diameter for the eps/D type).</summary>
    Public Function eps(ByVal DiaType As diaChangeEnum) As Double
        Select Case RoughnessTypeSelect(DiaType)
            Case RoughEnum.diaEps
                ' Relative roughness is scaled by the reduced solver diameter. For example, 0.001
                ' on a 0.5 ft pipe gives 0.0005 ft.
                Return RoughnessSelect(DiaType) * IDFeet(diaChangeEnum.diaSolverReduced)
            Case RoughEnum.diaSmooth, RoughEnum.diaNone, RoughEnum.diaHW, RoughEnum.diaUserF, RoughEnum.diaWeymouth, RoughEnum.diaPanhandle
                Return 0.0
            Case Else
                ' When the units are not recognised, the stored value is returned unconverted, as
                ' if it were already in feet.
                If Not UnitsExist(RoughnessUnitsSelect(DiaType)) Then Return RoughnessSelect(DiaType)
                Return RoughnessSelect(DiaType) * Units_Mod.Convert_To_Feet(RoughnessUnitsSelect(DiaType))
        End Select
    End Function

    ''' <summary>Friction multiplier; DesignFactorFriction applies unless the pipe is a junction connector.</summary>
    Public Function DesignFactor(ByVal DiaType As diaChangeEnum) As Double
        ' This returns a zero multiplier for connectors and for diaNone pipes. Every other pipe
        ' uses the input friction factor.
        If isJctConnector OrElse RoughnessTypeSelect(DiaType) = RoughEnum.diaNone Then Return 0.0
        Return DesignFactorFriction
    End Function

    ''' <summary>Sum of the pipe's K factors: the input K plus each added fitting times its quantity.</summary>
    Public Function AddLossK(ByVal IncludeFittings As Boolean) As Double
        Dim K As Double = Losses
        If IncludeFittings Then
            ' Items that are missing from the manager are skipped. Items whose calculated K is 0
            ' or less add nothing.
            For i As Integer = 1 To AddLossObj.NumAddLosses
                Dim Item As FittingLossItem = ComponentData.AddLossMgr.AddLossItem(AddLossObj.LossIndex(i))
                If Item Is Nothing Then Continue For
                Dim ItemK As Double = Item.CalcLossForItem(PipeIndex)
                ' For example, Losses of 0.5 plus a fitting with K 0.3 and quantity 2 gives 0.5 +
                ' 0.6 = 1.1.
                If ItemK > 0 Then K += ItemK * AddLossObj.Quantity(i)
            Next
        End If
        Return K
    End Function

    ''' <summary>The pipe's added fittings as "ID,model,connector,K,eps/f,flag" entries joined by ";" (see AddLossMgr.ParseLossString).</summary>
    Public ReadOnly Property PipeLossString As String
        Get
            Dim Entries As New List(Of String)
            For i As Integer = 1 To AddLossObj.NumAddLosses
                Dim Item As FittingLossItem = ComponentData.AddLossMgr.AddLossItem(AddLossObj.LossIndex(i))
                If Item Is Nothing Then Continue For
                ' Each entry already holds K times quantity, and entries are kept even when K is 0
                ' or less. AddLossK skips those.
                Dim K As Double = Item.CalcLossForItem(PipeIndex) * AddLossObj.Quantity(i)
                ' The invariant culture writes a point as the decimal separator whatever the
                ' machine's culture, so the commas stay field separators.
                Entries.Add(Item.ID.ToString & "," & CInt(Item.LossModelType).ToString & ",0," & K.ToString(Globalization.CultureInfo.InvariantCulture) & ",0,0")
            Next
            ' A pipe without added fittings gives an empty string.
            Return String.Join(";", Entries)
        End Get
    End Property

    ''' <summary>Total equivalent length (feet) of the pipe's equivalent-length fittings.</summary>
    Public ReadOnly Property Update_Pipe_EquivLength_Total As Double
        Get
            Dim Total As Double = 0
            ' With no equivalent-length types in use, the total is 0 whatever the quantity slots
            ' hold.
            If NumberOfEquivLengthTypes <= 0 Then Return 0
            ' Slot 0 holds a direct length; slots 1-7 are fitting counts, each worth L/D diameters.
            Total = PipeEquivLengthTableQuantities(0) * Units_Mod.Convert_To_Feet(LengthUnits)
            Dim LoverD() As Single = {0, 16, 30, 20, 60, 8, 340, 100}
            For i As Integer = 1 To 7
                ' Each count is multiplied by its table value and by the unscaled solver diameter.
                ' For example, a slot 0 length of 10 ft plus 2 in slot 2 on a 0.5 ft pipe gives 10
                ' + 2*30*0.5 = 40 ft.
                Total += PipeEquivLengthTableQuantities(i) * LoverD(i) * IDFeet(diaChangeEnum.diaSolver)
            Next
            Return Total
        End Get
    End Property
#End Region

#Region "Initial, reference and fluid values"
    Public InitialFlow As Single
    Public InitialFlowUnits As String = ""
    Public InitialFlowType As Integer = InitialFlowTypeEnum.volumetric
    Public ReferencePressure As Single
    Public ReferencePressureUnits As String = ""
    Public ReferencePressureType As Integer
    Public ReferencePressureLocation As Integer
    Public FluidTemperature As Single
    Public FluidTemperatureUnits As String = "deg. F"
    Public FluidPressure As Single
    Public rho As Double
    Public mu As Double
    ''' <summary>
    ''' The array holds slots 0 to 2, and the pipe ends use 1 and 2.
    ''' </summary>
    Private mvarVP(2) As Double
    ''' <summary>Vapour pressure (psia) at pipe end 1 or 2; without an end, at the inlet.</summary>
    Public Property vp(Optional ByVal PipeEnd As Integer = 1) As Double
        Get
            Return mvarVP(PipeEnd)
        End Get
        Set(ByVal value As Double)
            mvarVP(PipeEnd) = value
        End Set
    End Property
    Public FluidSpecificHeat As Double
    Public FluidThermalConductivity As Double
    ''' <summary>Pressure (psi) of one foot of the pipe's fluid.</summary>
    Public ReadOnly Property HToP As Double
        Get
            ' Dividing a density in lbm per cubic foot by 144 gives psi per foot of head. For
            ' example, a rho of 62.4 gives about 0.433 psi per foot.
            Return rho / 144.0
        End Get
    End Property
    Public SolidsDensityRatioFunction As Double
#End Region

#Region "Heat transfer"
    Public Property HeatTransferModel As Integer = HT.Adiabatic
    Public AmbientTemperature As Single
    Public AmbientTemperatureUnits As String = "deg. F"
    Friend AmbientFluid As Fluid
    Public AmbientFluidName As String = "None"
    Public AmbientFluidDB As Integer
    Public AmbientFluidID As Integer
    Public AmbientFluidPhase As Integer
    Public AmbientFluidVelocity As Single
    Public AmbientFluidVelocityUnits As String = "feet/sec"
    Public AmbientConvectionCoef As Double
    Public InternalConvectionCoefUser As Double
    Public ConductivityUnits As String = "Btu/hr-ft-R"
    Public PipeSoilDepthUnits As String = "feet"
    Public ResistanceGeometry As Integer
    Public PipeHeatFlux As Double
    Public PipeHeatFluxWithConvection As Double
    Public PipeHeatRate As Double
    Public PowerPerLen As Single
    Public PowerPerLenUnits As String = ""
    Public NumTurnsPerLen As Single
    Public NumTurnsPerLenUnits As String = "feet"
    Public TraceType As Integer
    Public NumThermalPipeSections As Integer = 1
    Public HeatRateSolver As Double
    Public OverallHeatTransferCoefficientSolver As Double
    Public Output_hcExtAvg As Double
    Public PipeWallHT As New PipeWallTemperatures
    ''' <summary>
    ''' Each of the seven layers is its own object, so a change to one layer does not affect the
    ''' others.
    ''' </summary>
    Private ReadOnly mvarHTResistance() As HTResistanceLayer = {New HTResistanceLayer, New HTResistanceLayer, New HTResistanceLayer, New HTResistanceLayer, New HTResistanceLayer, New HTResistanceLayer, New HTResistanceLayer}
    ''' <summary>
    ''' The order array starts as the identity mapping, so position n holds layer n until
    ''' SetHTResistanceOrder changes it.
    ''' </summary>
    Private ReadOnly mvarHTResistanceOrder() As Integer = {0, 1, 2, 3, 4, 5, 6}

    Public ReadOnly Property AmbientTemperatureDegR As Double
        Get
            Return Units_Mod.ConvertTemperature(AmbientTemperature, AmbientTemperatureUnits, "deg. R")
        End Get
    End Property

    ''' <summary>Layers 1..6: inner film, wall, insulation 1-3, outer film or soil.</summary>
    Public Function HTResistance(ByVal Layer As Integer) As HTResistanceLayer
        ' An out-of-range layer number falls back to layer 0 and does not raise an error.
        If Layer < 0 OrElse Layer > 6 Then Layer = 0
        Return mvarHTResistance(Layer)
    End Function
    ''' <summary>The layer found at position 1..6 counted from the fluid outwards.</summary>
    Public Function HTResistanceOrder(ByVal Position As Integer) As Integer
        ' An out-of-range position reads as layer 0.
        If Position < 0 OrElse Position > 6 Then Return 0
        Return mvarHTResistanceOrder(Position)
    End Function
    Public Sub SetHTResistanceOrder(ByVal Position As Integer, ByVal Layer As Integer)
        ' Position has to be within 0 to 6, because the array is indexed directly here.
        mvarHTResistanceOrder(Position) = Layer
    End Sub

    ''' <summary>Conductivity (Btu/hr-ft-R) of a layer: user value, or the insulation material's at the temperature.</summary>
    Public Function WallConductivity(ByVal Layer As Integer, ByVal TemperatureR As Double) As Double
        With HTResistance(Layer)
            ' A positive source type with a conductivity object present gives a conductivity that
            ' depends on temperature. Otherwise the layer's fixed value is used.
            If .ConductivitySourceType > 0 AndAlso ConductivityObj IsNot Nothing Then
                Return ConductivityObj.Conductivity(.ConductivitySourceType, TemperatureR)
            End If
            ' The fixed value is converted with the pipe's ConductivityUnits field.
            Return .Conductivity * Units_Mod.Convert_To_Btu_p_hr_ft_R(ConductivityUnits)
        End With
    End Function
#End Region

#Region "Output"
    Public OutputFlowPipe As Double
    Public OutputFlowAccPipe As Double
    Public OutputPressureStag(2) As Double
    Public OutputTemperatureStag(2) As Double
    Public OutputRPipe As Double
    Public OutputSolidMassFlowAcc As Double
    Public OutputSolidVolFlowAcc As Double
    Public NSections As Integer
    Public TransientOutputType As Integer
    Public SLROutput_BetaAngle As Double
    Public SLROutput_Cvd As Double
    Public SLROutput_d50 As Double
    Public SLROutput_d85 As Double
    Public SLROutput_fm As Double
    Public SLROutput_fw As Double
    Public SLROutput_if As Double
    Public SLROutput_im As Double
    Public SLROutput_imif_SmSf As Double
    Public SLROutput_ImMin As Double
    Public SLROutput_jm As Double
    Public SLROutput_JmStandard As Double
    Public SLROutput_M As Double
    Public SLROutput_Rew As Double
    Public SLROutput_Sf As Double
    Public SLROutput_Sm As Double
    Public SLROutput_Ss As Double
    Public SLROutput_V1 As Double
    Public SLROutput_V2 As Double
    Public SLROutput_V50 As Double
    Public SLROutput_Vsm50 As Double
    Public SLROutput_Vsm85 As Double
    Public SLROutput_Vt50 As Double
    ''' <summary>
    ''' The slot order of this snapshot is the one shared by SaveRecentOutputToTempVars and
    ''' LoadRecentOutputFromTempVars.
    ''' </summary>
    Private mvarTemp() As Double

    ''' <summary>Mean velocity (ft/s) of one of the parallel pipes.</summary>
    Private Function VelocityFPS() As Double
        Dim A As Double = Area(diaChangeEnum.diaSolverReduced)
        If rho <= 0 OrElse A <= 0 Then Return 0
        ' This is mass flow divided by density and area, shared across the parallel pipes. For
        ' example, 10 lbm/s at rho 62.4 through 0.19635 sq ft gives about 0.816 ft/s. A
        ' non-positive density or area gives 0.
        Return OutputFlowPipe / rho / A / Math.Max(NumParallelPipes, 1)
    End Function

    ''' <summary>Static pressure (psia, like the stagnation pressure) at end 1 or 2: stagnation less rho V^2/2.</summary>
    Public Function OutputPressureStatic(ByVal PipeEnd As Integer) As Double
        ' An end number outside 1 to 2 reads end 1. The same velocity is used at both ends.
        If PipeEnd < 1 OrElse PipeEnd > 2 Then PipeEnd = 1
        ' The dynamic pressure rho V^2/2 is converted to lbf per square foot with 32.17404, then
        ' to psi with 144. For example, rho 62.4 at 10 ft/s takes off about 0.673 psi.
        Return OutputPressureStag(PipeEnd) - rho * VelocityFPS() ^ 2 / (2 * 32.17404) / 144.0
    End Function

    ''' <summary>Static temperature (deg. R) at end 1 or 2: stagnation less V^2/(2 cp).</summary>
    Public Function OutputTemperatureStatic(ByVal PipeEnd As Integer) As Double
        If PipeEnd < 1 OrElse PipeEnd > 2 Then PipeEnd = 1
        ' Without a positive specific heat, the static temperature equals the stagnation
        ' temperature, which avoids dividing by zero.
        If FluidSpecificHeat <= 0 Then Return OutputTemperatureStag(PipeEnd)
        Return OutputTemperatureStag(PipeEnd) - VelocityFPS() ^ 2 / (2 * 32.17404 * 778.169 * FluidSpecificHeat)
    End Function

    ''' <summary>Mean of the two end pressures; Iteration is the caller's pass and does not change the result.</summary>
    Public Function OutputPipePressureAverage(Optional ByVal Iteration As Integer = -1) As Double
        Return (OutputPressureStag(1) + OutputPressureStag(2)) / 2
    End Function

    Public Function OutputPipeTemperature(ByVal PipeEnd As Integer) As Double
        If PipeEnd < 1 OrElse PipeEnd > 2 Then PipeEnd = 1
        Return OutputTemperatureStag(PipeEnd)
    End Function

    ''' <summary>Largest or smallest stagnation pressure of the two ends, optionally as gauge.</summary>
    Public Function PressureStagMaxMin(ByVal MaxMinFlag As MaxMinEnum, ByVal BaseOnGagePressure As Boolean) As Double
        Dim P As Double
        ' Only MinFlag and FindMin select the minimum. Every other flag returns the maximum.
        If MaxMinFlag = MaxMinEnum.MinFlag OrElse MaxMinFlag = MaxMinEnum.FindMin Then
            P = Math.Min(OutputPressureStag(1), OutputPressureStag(2))
        Else
            P = Math.Max(OutputPressureStag(1), OutputPressureStag(2))
        End If
        ' The ambient pressure is taken at the pipe's inlet elevation, so both ends are made gauge
        ' against the same value.
        If BaseOnGagePressure Then P -= SolveMod.GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1, CSng(BeginElevFeet), 0)
        Return P
    End Function

    Public Sub ClearOutput()
        OutputFlowPipe = 0 : OutputFlowAccPipe = 0 : OutputRPipe = 0
        OutputSolidMassFlowAcc = 0 : OutputSolidVolFlowAcc = 0
        ' This clears slots 0 to 2 of each end array, so the unused slot 0 is reset as well.
        Array.Clear(OutputPressureStag, 0, 3)
        Array.Clear(OutputTemperatureStag, 0, 3)
        HeatRateSolver = 0 : Output_hcExtAvg = 0
        SolutionStatus = 0
    End Sub

    ''' <summary>Keeps the last converged output so that a failed solver pass can return to it.</summary>
    Public Sub SaveRecentOutputToTempVars()
        ' The eight values are stored in a fixed order. LoadRecentOutputFromTempVars reads them
        ' back by the same positions, so both methods have to change together.
        mvarTemp = {OutputFlowPipe, OutputPressureStag(1), OutputPressureStag(2), OutputTemperatureStag(1), OutputTemperatureStag(2), rho, mu, OutputRPipe}
    End Sub
    Public Sub LoadRecentOutputFromTempVars()
        ' Without an earlier save, the current output is left unchanged.
        If mvarTemp Is Nothing Then Exit Sub
        OutputFlowPipe = mvarTemp(0)
        OutputPressureStag(1) = mvarTemp(1) : OutputPressureStag(2) = mvarTemp(2)
        OutputTemperatureStag(1) = mvarTemp(3) : OutputTemperatureStag(2) = mvarTemp(4)
        rho = mvarTemp(5) : mu = mvarTemp(6) : OutputRPipe = mvarTemp(7)
    End Sub

    ''' <summary>Finds the value of output type OutType in a sizing archive line ("tag,type=value,...").</summary>
    Public Sub GetOptArchiveOutputValue(ByVal ArchiveLine As String, ByVal OutType As Integer, ByRef ArchiveStringValue As String, ByVal ObjTag As Integer)
        ArchiveStringValue = ""
        If String.IsNullOrEmpty(ArchiveLine) Then Exit Sub
        Dim Fields() As String = ArchiveLine.Split(","c)
        ' The line must start with this object's tag. For example, "7,3=12.5,4=0.2" with ObjTag 7
        ' and OutType 4 returns "0.2". Val reads a field that is not a number as 0.
        If Fields.Length = 0 OrElse Val(Fields(0)) <> ObjTag Then Exit Sub
        For i As Integer = 1 To Fields.Length - 1
            Dim Pair() As String = Fields(i).Split("="c)
            ' The first matching pair wins. Pairs that do not have exactly one "=" are skipped.
            If Pair.Length = 2 AndAlso Val(Pair(0)) = OutType Then
                ArchiveStringValue = Pair(1)
                Exit Sub
            End If
        Next
    End Sub
#End Region

#Region "Cost"
    Public SolverCost As Double
    Public OriginalTotalCost As Single
    ''' <summary>
    ''' Cost slots are indexed by cost type. Slot 0 is not counted in the sum for type 0, and the
    ''' arrays grow in SetCostForType.
    ''' </summary>
    Private mvarPipeCost(0) As Double
    Private mvarAddLossCost(0) As Double

    ''' <summary>Cost of one cost type (0 = total) for the pipe itself or its fittings (objtypeAddLoss).</summary>
    Public Function GetCostForType(ByVal CostType As Integer, Optional ByVal PipeCostType As Integer = objtypesEnum.objtypePipe) As Double
        Dim Costs() As Double = If(PipeCostType = objtypesEnum.objtypeAddLoss, mvarAddLossCost, mvarPipeCost)
        ' A cost type that has never been set, or lies out of range, reads as 0.
        If CostType < 0 OrElse CostType > Costs.GetUpperBound(0) Then Return 0
        Return Costs(CostType)
    End Function

    Public Sub SetCostForType(ByVal CostType As Integer, ByVal PipeCostType As Integer, ByVal Amount As Double)
        If PipeCostType = objtypesEnum.objtypeAddLoss Then
            ' The array grows just far enough to hold the new type. Preserve keeps the earlier
            ' amounts.
            If CostType > mvarAddLossCost.GetUpperBound(0) Then ReDim Preserve mvarAddLossCost(CostType)
            mvarAddLossCost(CostType) = Amount
        Else
            If CostType > mvarPipeCost.GetUpperBound(0) Then ReDim Preserve mvarPipeCost(CostType)
            mvarPipeCost(CostType) = Amount
        End If
    End Sub

    ''' <summary>Pipe plus fitting cost of a cost type; type 0 is the sum of all types.</summary>
    Public Function CostTypeAmount(ByVal CostType As Integer) As Double
        If CostType = 0 Then
            Dim Total As Double = 0
            ' Type 0 adds slots 1 and up of both arrays. For example, pipe types 1=100 and 2=50
            ' plus a fitting type 1=20 give 170.
            For i As Integer = 1 To mvarPipeCost.GetUpperBound(0) : Total += mvarPipeCost(i) : Next
            For i As Integer = 1 To mvarAddLossCost.GetUpperBound(0) : Total += mvarAddLossCost(i) : Next
            Return Total
        End If
        Return GetCostForType(CostType, objtypesEnum.objtypePipe) + GetCostForType(CostType, objtypesEnum.objtypeAddLoss)
    End Function

    Public Sub ResetCostTypeAmounts(ByVal ResetOriginal As Boolean, Optional ByVal PipeCostType As Integer = objtypesEnum.objtypePipe)
        ' Only the chosen array is cleared. The other cost array keeps its amounts.
        If PipeCostType = objtypesEnum.objtypeAddLoss Then ReDim mvarAddLossCost(0) Else ReDim mvarPipeCost(0)
        If ResetOriginal Then OriginalTotalCost = 0
    End Sub
#End Region

#Region "Design alerts and constraints"
    ''' <summary>
    ''' The pipe stores set IDs, not manager indices, so each lookup goes through
    ''' GetDAIndexFromSetID.
    ''' </summary>
    Private mvarDesignAlertSetID As New List(Of Integer)
    Private mvarConstraintSets As New List(Of String)

    Public ReadOnly Property NumDesignAlerts As Integer
        Get
            Return mvarDesignAlertSetID.Count
        End Get
    End Property
    Public Function get_DesignAlertSetID(ByVal Index As Integer) As Integer
        ' Access is 1-based. An index outside 1 to the count reads as 0.
        If Index < 1 OrElse Index > mvarDesignAlertSetID.Count Then Return 0
        Return mvarDesignAlertSetID(Index - 1)
    End Function

    ''' <summary>Adds or removes the design alert set (by its index in DesignAlertMgr) from this pipe.</summary>
    Public Sub ClearDesignAlerts()
        mvarDesignAlertSetID.Clear()
    End Sub

    Public Sub UpdateDesignAlertUsage(ByVal DASetIndex As Integer, ByVal IsSelected As Boolean)
        Dim SetID As Integer = ComponentData.DesignAlertMgr.DesignAlertSet(DASetIndex).SetID
        If IsSelected Then
            ' A set that is selected twice is stored only once. Removing a set that is not present
            ' changes nothing.
            If Not mvarDesignAlertSetID.Contains(SetID) Then mvarDesignAlertSetID.Add(SetID)
        Else
            mvarDesignAlertSetID.Remove(SetID)
        End If
    End Sub

    ''' <summary>
    ''' True when one of the pipe's design alerts limits output parameter Parameter on the
    ''' MaxMinFlag side; the limit and its description come back through Value and Description.
    ''' </summary>
    Public Function DesignAlertExists_FathomArrow(ByVal Parameter As Integer, ByVal MaxMinFlag As MaxMinEnum, ByRef Value As Double, ByRef Description As String) As Boolean
        For i As Integer = 1 To NumDesignAlerts
            Dim DAIndex As Integer = ComponentData.DesignAlertMgr.GetDAIndexFromSetID(get_DesignAlertSetID(i))
            ' A set ID that the manager no longer resolves is skipped.
            If DAIndex <= 0 Then Continue For
            With ComponentData.DesignAlertMgr.DesignAlertSet(DAIndex)
                For k As Integer = 1 To .NumDesignAlertParams
                    Dim P As DesignAlert = .DesignAlertParam(k)
                    ' The first parameter that matches, in the order of the pipe's sets and then
                    ' of the parameters, decides the result.
                    If P.Parameter = Parameter AndAlso P.MinMax = MaxMinFlag Then
                        Value = P.Value
                        Description = .DASetName & ": " & P.GetDisplayString
                        Return True
                    End If
                Next
            End With
        Next
        ' When nothing matches, Value and Description keep whatever the caller passed in.
        Return False
    End Function

    Public Sub AddConstraintSet(ByVal SetName As String)
        ' The match here is case-sensitive, while FindConstraint ignores case.
        If Not mvarConstraintSets.Contains(SetName) Then mvarConstraintSets.Add(SetName)
    End Sub
    ''' <summary>True when the named constraint set applies to this pipe (StartAt skips the first sets).</summary>
    Public Function FindConstraint(ByVal SetName As String, ByVal StartAt As Integer) As Boolean
        ' StartAt is a 0-based list position, and a negative value starts at 0.
        For i As Integer = Math.Max(StartAt, 0) To mvarConstraintSets.Count - 1
            If String.Equals(mvarConstraintSets(i), SetName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
#End Region

#Region "API"
    ''' <summary>
    ''' Changes an input parameter from the API (ParamID the AFTAPI.SetParameters member) by
    ''' ChangeCode (set, add, percent); SetInfo takes the value before and after, or the error.
    ''' </summary>
    Friend Sub ChangePipeParams(ByVal ParamID As Integer, ByVal ChangeCode As ChangeCodeEnum, ByVal NumValue As Object, ByVal TextValue As Object, ByVal BoolValue As Object, ByVal SetInfo As FileIO_Mod.APISetInfo)
        Dim ErrorCode As ChangeObjErrorEnum = ChangeObjErrorEnum.chngerrNone
        Select Case ParamID
            Case AFTAPI.SetParameters.PipeLength
                ' The change is made on a copy, so LengthInput is changed only when the result is
                ' a positive length.
                Dim Length As Single = LengthInput
                SetInfo.ParamPreviousValue = Length
                ChangeSingleValue(ChangeCode, CSng(Val(NumValue)), Length, ErrorCode)
                If ErrorCode = ChangeObjErrorEnum.chngerrNone AndAlso Length > 0 Then
                    ' SetLength keeps the current units and makes the pipe one straight segment.
                    SetLength(Length, LengthUnits)
                    SetInfo.ParamInfo.Value = ToSTR(LengthInput)
                Else
                    SetInfo.ParamInfo.ParamError = "The length must be above 0"
                End If
            Case Else
                ' Length is the only parameter this method changes. Any other ParamID only reports
                ' an error.
                SetInfo.ParamInfo.ParamError = "The parameter cannot be set for a pipe"
        End Select
    End Sub
#End Region

#Region "Model file data"
    Private ReadOnly mvarMDParams As New List(Of Integer)

    ''' <summary>The model-data parameters shown for pipes, as a comma list (GeneralPipeDataObj).</summary>
    Public Function BuildMDParams() As String
        ' Parameters are joined in list order. An empty list gives "", which ReadMDParams reads
        ' back as an empty list.
        Return String.Join(",", mvarMDParams)
    End Function
    ''' <summary>Takes the model-data parameters from a list BuildMDParams wrote.</summary>
    Public Sub ReadMDParams(ByVal ParamList As String)
        mvarMDParams.Clear()
        For Each Param As String In ParamList.Split(","c)
            ' Blank entries, such as those from an empty string or a trailing comma, are skipped.
            If Param.Trim <> "" Then mvarMDParams.Add(CInteger(Param))
        Next
    End Sub

    ''' <summary>
    ''' The pipe's input data as one line of the model file: fields separated by commas, text
    ''' fields passed through RemoveFluidComma. ParseData reads the fields in the same order.
    ''' </summary>
    Public Function BuildData() As String
        Dim S As New System.Text.StringBuilder
        ' The field order here must match the read order in ParseData, one field for one field. A
        ' field added in one method has to be added at the same place in the other.
        S.Append(Number.ToString)
        S.Append("," & RemoveFluidComma(Name, "", True))
        S.Append("," & UpstreamJctLabel.ToString & "," & DownstreamJctLabel.ToString)
        S.Append("," & CDecimalWrite(ToSTR(LengthInput)) & "," & LengthUnits.Trim)
        S.Append("," & Geometry.ToString & "," & CDecimalWrite(ToSTR(IDInput)) & "," & IDUnits.Trim)
        S.Append("," & CDecimalWrite(ToSTR(NonCylinderDimension1)) & "," & NonCylinderDimension1Units.Trim)
        S.Append("," & RemoveFluidComma(Material, "", True) & "," & RemoveFluidComma(Size, "", True) & "," & RemoveFluidComma(MaterialType, "", True))
        S.Append("," & RoughnessType.ToString & "," & CDecimalWrite(ToSTR(Roughness)) & "," & RoughnessUnits.Trim)
        S.Append("," & CDecimalWrite(ToSTR(Losses)) & "," & NumParallelPipes.ToString)
        S.Append("," & CDecimalWrite(ToSTR(DesignFactorFriction)) & "," & CDecimalWrite(ToSTR(DesignFactorLosses)) & "," & CDecimalWrite(ToSTR(DesignFactorHeatTransfer)))
        S.Append("," & SpecialCondition.ToString)
        ' Empty flow units are written as "None" so that the field is never blank.
        S.Append("," & InitialFlowType.ToString & "," & CDecimalWrite(ToSTR(InitialFlow)) & "," & NoneIfEmpty(InitialFlowUnits))
        S.Append("," & HeatTransferModel.ToString & "," & CDecimalWrite(ToSTR(AmbientTemperature)) & "," & AmbientTemperatureUnits.Trim)
        S.Append("," & CDecimalWrite(ToSTR(ScalingPercent)))
        ' The counts come before their repeated groups, so ParseData knows how many loss triples
        ' and vertex pairs follow.
        S.Append("," & AddLossObj.NumAddLosses.ToString)
        For i As Integer = 1 To AddLossObj.NumAddLosses
            S.Append("," & AddLossObj.LossIndex(i).ToString & "," & AddLossObj.AddLossType(i).ToString & "," & CDecimalWrite(ToSTR(AddLossObj.Quantity(i))))
        Next
        S.Append("," & NumVerticies.ToString)
        For i As Integer = 1 To NumVerticies
            ' Vertices are written from 1 to NumVerticies, the same range that SetVertex fills on
            ' reading.
            S.Append("," & CDecimalWrite(ToSTR(Xwksp(i))) & "," & CDecimalWrite(ToSTR(Ywksp(i))))
        Next
        Return S.ToString
    End Function

    Public Sub ParseData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef ErrFlag As Integer)
        Dim T As String = ""
        Dim L As Single, Count As Integer, I1 As Integer, I2 As Integer, F1 As Single, F2 As Single
        ' IPos is advanced by each Get call, and ErrFlag carries the helpers' error status.
        GetIntegerData(DataString, IPos, SepType, Number, ErrFlag)
        GetStringData(DataString, IPos, SepType, T, ErrFlag, True) : Name = AddFluidComma(T, True)
        GetIntegerData(DataString, IPos, SepType, UpstreamJctLabel, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, DownstreamJctLabel, ErrFlag)
        GetSingleData(DataString, IPos, SepType, L, ErrFlag)
        GetStringData(DataString, IPos, SepType, T, ErrFlag, True)
        ' The units are read before SetLength is called, so LengthTotalFeet and segment 1 come
        ' from the file's length.
        SetLength(L, T)
        GetIntegerData(DataString, IPos, SepType, Geometry, ErrFlag)
        GetSingleData(DataString, IPos, SepType, IDInput, ErrFlag)
        GetStringData(DataString, IPos, SepType, IDUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, NonCylinderDimension1, ErrFlag)
        GetStringData(DataString, IPos, SepType, NonCylinderDimension1Units, ErrFlag, True)
        GetStringData(DataString, IPos, SepType, T, ErrFlag, True) : Material = AddFluidComma(T, True)
        GetStringData(DataString, IPos, SepType, T, ErrFlag, True) : Size = AddFluidComma(T, True)
        GetStringData(DataString, IPos, SepType, T, ErrFlag, True) : MaterialType = AddFluidComma(T, True)
        GetIntegerData(DataString, IPos, SepType, RoughnessType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Roughness, ErrFlag)
        GetStringData(DataString, IPos, SepType, RoughnessUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, Losses, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumParallelPipes, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DesignFactorFriction, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DesignFactorLosses, ErrFlag)
        GetSingleData(DataString, IPos, SepType, DesignFactorHeatTransfer, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, SpecialCondition, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, InitialFlowType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, InitialFlow, ErrFlag)
        GetStringData(DataString, IPos, SepType, InitialFlowUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, HeatTransferModel, ErrFlag)
        GetSingleData(DataString, IPos, SepType, AmbientTemperature, ErrFlag)
        GetStringData(DataString, IPos, SepType, AmbientTemperatureUnits, ErrFlag, True)
        GetSingleData(DataString, IPos, SepType, ScalingPercent, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, Count, ErrFlag)
        ' The list is cleared first, so parsing into an existing pipe replaces its fittings
        ' instead of adding to them.
        AddLossObj.Clear()
        For i As Integer = 1 To Count
            GetIntegerData(DataString, IPos, SepType, I1, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, I2, ErrFlag)
            GetSingleData(DataString, IPos, SepType, F1, ErrFlag)
            AddLossObj.Add(I1, I2, F1)
        Next
        GetIntegerData(DataString, IPos, SepType, Count, ErrFlag)
        ' The vertex count is set back to 0 because SetVertex only raises it, so the count in the
        ' file sets the number of vertices.
        NumVerticies = 0
        For i As Integer = 1 To Count
            GetSingleData(DataString, IPos, SepType, F1, ErrFlag)
            GetSingleData(DataString, IPos, SepType, F2, ErrFlag)
            SetVertex(i, F1, F2)
        Next
        ' NumParallelPipes is raised to at least 1 before ResetPipeIDandArea, so the solver
        ' diameter is taken from the geometry just read.
        If NumParallelPipes < 1 Then NumParallelPipes = 1
        ResetPipeIDandArea()
    End Sub

    Private Shared Function NoneIfEmpty(ByVal Units As String) As String
        ' An empty or missing units string is written as "None". Any other value is trimmed.
        If String.IsNullOrEmpty(Units) Then Return "None"
        Return Units.Trim
    End Function
#End Region

End Class
