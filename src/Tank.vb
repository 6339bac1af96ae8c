''' <summary>How a tank's shape is given (Tank.TankType): 0 is an infinite reservoir.</summary>
Public Enum TankTypeEnum
    tanktypeInfinite = 0
    tanktypeFinite = 1
    VerticalCylinder = 1
    tanktypeStorage = 2
    tanktypeSurge = 3
End Enum

Public Enum TankVolumeDataEnum
    TANK_USE_FIXED_AREA = 0
    TANK_USE_VOLUME_TABLE = 1
End Enum

''' <summary>
''' A reservoir or tank (type 2): liquid and surface conditions, the depth of each connected
''' pipe, and for a finite tank its shape (area or a height-volume table) and the state the
''' transient solver carries from step to step. Heights and elevations in the solver are feet.
''' </summary>
Public Class Tank
    Inherits JctTypeBase

    Public Enum FiniteTankThermodynamicType
        KnownPressureAndTemperature = 0
        KnownHeatAndVolume = 1
    End Enum

    Public Sub New()
        JctTypeName = "Reservoir"
        mvarMaxNumPipes = 25
    End Sub

#Region "Input"
    Public TankType As Integer
    Public Property IsReferencePressure As Boolean = True
    Public SurfacePressure As Single
    Public SurfacePressureSteady As Double
    Public LiquidElevation As Single
    Public LiquidElevationUnits As String = "feet"
    Public LiquidElevationSteady As Double
    Public TankElevationBottom As Single
    Public TankElevationBottomUnits As String = "feet"
    Public TankHeight As Single
    Public TankArea As Single
    Public TankAreaUnits As String = "feet2"
    Public Temperature As Single
    Public TemperatureUnits As String = ""
    Public Density As Single
    Public DensityUnits As String = ""
    Public UpdateDensityWithTemperature As Boolean
    Public UsePipeElevation As Boolean
    Public UseTankVolumeData As Integer = TankVolumeDataEnum.TANK_USE_FIXED_AREA
    Public TankVolumeData As New RawDataSet
    Public FiniteTankThermodynamics As Integer
    Public PolytropicConstant As Single = 1.0!
    Public TransientModel As Integer
    Public TransientVolume As Single
    Public KnownInitialConditions As Integer
    Public KnownParametersInitially As Integer
    Public UseDownstreamAreaData As Integer
    Private mvarPipeDepth(25) As Single
#End Region

#Region "Solver values"
    Public SurfacePressureSolver As Double
    Public SurfacePressureSolverPreviousTime As Double
    Public PressureMaxSolver As Double
    Public PressureMinSolver As Double
    Public TemperatureSolver As Double
    Public TankDensity As Double
    Public InitialTankVolumeSolver As Double
    Public LastGasVolumeFt3 As Double
    Public LastLiquidVolumeFt3 As Double
    Public LastLiquidOverflowed As Boolean
    Public LevelChangeNew As Double
    Public LevelChangeOld As Double
    Public LiquidElevationNewFt As Double
    Public LiquidElevationOldFt As Double
    Public LiquidElevationFt(1) As Double
    Public LiquidHeightFt(1) As Double
    Public AllPipesSameDepth As Boolean
#End Region

    Public ReadOnly Property BottomTankElevationFt As Double
        Get
            Return TankElevationBottom * Units_Mod.Convert_To_Feet(TankElevationBottomUnits)
        End Get
    End Property
    Public ReadOnly Property TankHeightFt As Double
        Get
            Return TankHeight * Units_Mod.Convert_To_Feet(LiquidElevationUnits)
        End Get
    End Property
    Public ReadOnly Property TankAreaFt2 As Double
        Get
            Return TankArea * Convert_To_Feet_Squared(TankAreaUnits)
        End Get
    End Property

    Public Overrides Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        MyBase.InitializeJctType(JctName, MaxNumPipes, SpcCond)
        BalanceEnergy = True
        JctHasPipeValues = True
        TankVolumeData = New RawDataSet
    End Sub

    ''' <summary>Input depth (above the tank bottom, in LiquidElevationUnits) of the pipe at position 1..n.</summary>
    Public Property PipeDepth(ByVal Position As Integer) As Single
        Get
            If Position < 0 OrElse Position > mvarPipeDepth.GetUpperBound(0) Then Return 0
            Return mvarPipeDepth(Position)
        End Get
        Set(ByVal value As Single)
            If Position > mvarPipeDepth.GetUpperBound(0) Then ReDim Preserve mvarPipeDepth(Position)
            mvarPipeDepth(Position) = value
        End Set
    End Property

    ''' <summary>The junction position 1..n of a pipe given by its index, or Arg itself when it is no connected pipe's index.</summary>
    Protected Function PositionOf(ByVal Arg As Integer) As Integer
        If ParentJctIndex > 0 AndAlso ParentJctIndex <= MaxJctIndex Then
            With JctObj(ParentJctIndex)
                For i As Integer = 1 To .NumberOfPipes
                    If Math.Abs(.PipeIndex(i)) = Arg Then Return i
                Next
            End With
        End If
        Return Arg
    End Function

    ''' <summary>Elevation (feet) where the pipe at position 1..n (or with that pipe index) enters the tank.</summary>
    Public Function PipeElevFt(ByVal PositionOrPipe As Integer, ByVal Level As Integer, ByVal UseSolverLevel As Boolean) As Double
        Dim Pos As Integer = PositionOf(PositionOrPipe)
        Dim D As Double = PipeDepth(Pos) * Units_Mod.Convert_To_Feet(LiquidElevationUnits)
        If UsePipeElevation Then Return D
        Return BottomTankElevationFt + D
    End Function

    ''' <summary>Depth of liquid (feet) above the pipe with index PipeIndex at liquid level Level (negative when the pipe is uncovered).</summary>
    ''' With one argument, that argument is the pipe's position and the level is the initial one.
    Public Overridable Function PipeDepthFt(ByVal Level As Integer, Optional ByVal PipeIndex As Integer = -1) As Double
        If PipeIndex < 0 Then PipeIndex = Level : Level = 0
        Return LiquidElevationFt(Math.Max(0, Math.Min(1, Level))) - PipeElevFt(PipeIndex, Level, True)
    End Function

    ''' <summary>Hydrostatic pressure (psi) of the liquid above the pipe (index or position), from TankDensity.</summary>
    Public Function HydroPressAtPipe(ByVal PositionOrPipe As Integer) As Double
        Dim Depth As Double = LiquidElevationFt(0) - PipeElevFt(PositionOrPipe, 0, True)
        Return TankDensity * Depth / 144.0
    End Function

    ''' <summary>
    ''' The solver's values at the start of a run: the surface pressure in psia (from its units,
    ''' as psia where it has none) and the liquid levels in feet, kept as the steady values, and
    ''' the temperature in deg. R (the system temperature when the tank has none).
    ''' </summary>
    Public Sub SetupInitialSolverData()
        SurfacePressureSolver = If(UnitsExist(PressureUnits), Units_Mod.ConvertPressure(SurfacePressure, PressureUnits, "", -1), SurfacePressure)
        SurfacePressureSteady = SurfacePressureSolver
        SurfacePressureSolverPreviousTime = SurfacePressureSolver
        UpdatePipeDepthData(False)
        LiquidElevationSteady = LiquidElevationFt(0)
        If UnitsExist(TemperatureUnits) Then
            TemperatureSolver = Units_Mod.ConvertTemperature(Temperature, TemperatureUnits, "")
        Else
            TemperatureSolver = Units_Mod.ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "")
        End If
    End Sub

    ''' <summary>Refreshes the liquid levels in feet from the input, and whether every pipe sits at the same depth.</summary>
    Public Sub UpdatePipeDepthData(Optional ByVal UseSolverLevels As Boolean = False)
        If Not UseSolverLevels Then
            LiquidElevationFt(0) = LiquidElevation * Units_Mod.Convert_To_Feet(LiquidElevationUnits)
            LiquidElevationFt(1) = LiquidElevationFt(0)
        End If
        LiquidHeightFt(0) = LiquidElevationFt(0) - BottomTankElevationFt
        LiquidHeightFt(1) = LiquidElevationFt(1) - BottomTankElevationFt
        AllPipesSameDepth = True
        If ParentJctIndex > 0 AndAlso ParentJctIndex <= MaxJctIndex Then
            For i As Integer = 2 To JctObj(ParentJctIndex).NumberOfPipes
                If PipeDepth(i) <> PipeDepth(1) Then AllPipesSameDepth = False
            Next
        End If
    End Sub

    Protected Overrides Function BuildTypeData() As String
        Dim S As String = MyBase.BuildTypeData() & "," & mvarPipeDepth.GetUpperBound(0).ToString
        For i As Integer = 1 To mvarPipeDepth.GetUpperBound(0)
            S &= "," & CDecimalWrite(ToSTR(mvarPipeDepth(i)))
        Next
        Return S
    End Function
    Protected Overrides Sub ParseTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef ErrFlag As Integer)
        MyBase.ParseTypeData(DataString, IPos, SepType, ErrFlag)
        Dim N As Integer
        GetIntegerData(DataString, IPos, SepType, N, ErrFlag)
        ReDim mvarPipeDepth(Math.Max(N, 1))
        For i As Integer = 1 To N
            GetSingleData(DataString, IPos, SepType, mvarPipeDepth(i), ErrFlag)
        Next
    End Sub

    Public Overrides Function CloneType() As JctTypeBase
        Dim C As Tank = CType(MyBase.CloneType, Tank)
        C.mvarPipeDepth = CType(mvarPipeDepth.Clone, Single())
        C.LiquidElevationFt = CType(LiquidElevationFt.Clone, Double())
        C.LiquidHeightFt = CType(LiquidHeightFt.Clone, Double())
        Return C
    End Function
End Class
