''' <summary>
''' A heat exchanger (type 15): its loss, heat transfer model (heat rate, temperature rise, U-A with a second fluid ...), heat rate curve and tube data.
''' </summary>
Public Class HeatExchanger
    Inherits JctTypeBase

    Public Sub New()
        JctTypeName = "Heat Exchanger"
        ' The base class's pipe limit is set to 2 for this junction type.
        mvarMaxNumPipes = 2
    End Sub

    Public AdditionalLossFactor As Single
    Public DesignFactorHeatTransfer As Single
    Public DischargeTemperatureR As Double
    Public EnthalpyRise As Single
    Public HeatRateCurveFitType As Integer
    Public HeatRateCurveUnits As String = ""
    Public HeatRateFlowType As Integer
    Public HeatRateFlowUnits As String = ""
    Public HeatRateRawDataFileName As String = ""
    Public HeatRateSolver As Double
    Public HexArea As Single
    Public HexCSecond As Single
    Public HexHeatRate As Single
    Public HexInletTemp As Single
    Public HexTubeObj As Pipe_Cls
    Public HexType As Integer
    Public HexU As Single
    Public LinkThermalToHexIndex As Integer
    Public LinkThermalToHexNumber As Integer
    Public NumHeatRateCurveFitConsts As Integer
    Public NumPasses As Integer
    Public NumThermalHexSections As Integer
    Public OutputEnergyAcc As Double
    Public PctBlockedTubes As Single
    Public SecondFlowRateSolver As Double
    Public SecondInletTempSolver As Double
    Public SecondSpecificHeatSolver As Double
    Public TemperatureRiseR As Double
    Public TotalNumTubes As Integer

    Public Enum HeatExchangerType
        NONE = 0
        BasedOnConstantUAndMdot = 1
        BasedOnConstantUSteamQuality = 2
        BasedOnParallelFlow = 3
        BasedOnCounterFlow = 4
    End Enum

    ''' <summary>
    ''' Declared with upper bound 5, each array has six elements, indexes 0 to 5.
    ''' </summary>
    Private mvarHeatRateConst(5) As Single
    Private mvarHeatRateConstSolver(5) As Single

    ''' <summary>Constants of the heat rate curve (heat rate as a polynomial in flow), as entered and in solver units.</summary>
    Public Property HeatRateCurveFitConstant(ByVal Index As Integer) As Single
        Get
            ' An index outside 0..upper bound reads as 0 rather than raising an error.
            If Index < 0 OrElse Index > mvarHeatRateConst.GetUpperBound(0) Then Return 0
            Return mvarHeatRateConst(Index)
        End Get
        Set(ByVal value As Single)
            ' A larger index grows the array, keeping the existing values; setting index 7 on a
            ' 0..5 array gives 0..7 with index 6 left at 0.
            If Index > mvarHeatRateConst.GetUpperBound(0) Then ReDim Preserve mvarHeatRateConst(Index)
            mvarHeatRateConst(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' The solver constants are kept in their own array, so its length can differ from that of the
    ''' entered constants.
    ''' </summary>
    Public Property HeatRateCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            If Index < 0 OrElse Index > mvarHeatRateConstSolver.GetUpperBound(0) Then Return 0
            Return mvarHeatRateConstSolver(Index)
        End Get
        Set(ByVal value As Single)
            If Index > mvarHeatRateConstSolver.GetUpperBound(0) Then ReDim Preserve mvarHeatRateConstSolver(Index)
            mvarHeatRateConstSolver(Index) = value
        End Set
    End Property

    Public Overrides Function CloneType() As JctTypeBase
        Dim C As HeatExchanger = CType(MyBase.CloneType, HeatExchanger)
        ' The arrays are replaced with copies so that setting a constant on the clone does not
        ' change the original; the copies are fully independent because Single is a value type.
        C.mvarHeatRateConst = CType(mvarHeatRateConst.Clone, Single())
        C.mvarHeatRateConstSolver = CType(mvarHeatRateConstSolver.Clone, Single())
        Return C
    End Function
End Class
