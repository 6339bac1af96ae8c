Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid

Partial Friend Class Pump

    ''' <summary>
    ''' Keeps one pump's settings together with the state written and read by the solver. Arrays
    ''' indexed by constraint, seal drag or configuration start at 1.
    ''' </summary>
    Private mvarPumpType As Integer
    Private mvarDesignFlowHead As Single
    Private mvarDesignFlowHeadUnits As String
    Public SlurryFlowType As Integer
    Public Stagnation As Integer
    Public PressureType As Integer
    Public PressureUnits As String
    Public FlowType As Integer
    Public FlowUnits As String
    Public PowerType As Integer
    Public PowerUnits As String
    Public SubmergedPump As Integer
    Public SubmergedPumpSurfaceType As SubmergedPumpSurfaceTypeEnum
    Public SubmergedPumpPressure As Single
    Public SubmergedPumpPressureUnits As String
    Public SubmergedPumpDepth As Single
    Public SubmergedPumpDepthUnits As String
    Public SubmergedPumpTemperature As Single
    Public SubmergedPumpTemperatureUnits As String
    Private mvarNumConfigs As Integer
    Private mvarPumpConfig() As PumpConfig
    Public Speed As Single
    Public PumpState As Integer
    ''' <summary>
    ''' The sign and size of this value select the impeller modeling mode. See
    ''' ImpellerVariationType.
    ''' </summary>
    Private mvarImpellerData As Single
    Public IntegralCheckValve As Boolean

    '*IMPELLER SPEED COLUMN DEFINITIONS
    '   column 1 is the impeller data line number from the impeller curve form
    '   column 2 is the impeller data from the impeller data form
    '   column 3 is the primary variable (base units)
    '   column 4 is the secondary variable (base units)
    '   columns 5 and 6 are reserved for future use
    '   Added 3/26/92

    '*IMPELLER FREQ COLUMN DEFINITIONS
    '   columns definitions are the same as above

    '*INTERPOLATION FITS
    '   -1 indicates 3rd order polynomial fit
    '    1 indicates log - polynomial fit
    '    0 means that that the fit is undefined
    '   Added 3/27/92

    '*AUTO/MAN DIRECT/REVERSE ROTATION    - Added 2/3/93
    '0 = auto reverse rotation or ForwardDirectionTakeoffRatio = True direction
    '1 = manual forward rotation or ForwardDirectionTakeoffRatio = False direction

    '*MOTOR DATA - Added 5/1/93
    Public TransientModel As Integer 'type of transient data storage

    Private mvarFourQuadSource As Integer
    Public FourQuadData As RawDataSet 'four quad impeller curve
    Public FourQuadDataAngleType As Integer 'degree/radian interpretation based on data source
    Public FourQuadRatedConditions As Integer 'source of four quad design conditions

    Friend FourQuadAutomaticSelection As Boolean
    Public PctDependentValues As Integer
    Private mvarTransientSpecialCondition As Integer
    Public AbsoluteTime As Integer
    Public Periodic As Integer
    Public ChoppedSine As Integer
    Public Frequency As Single
    Public Amplitude As Single
    Public AmplitudeUnits As String
    Public CurrentSealDrag As Integer
    Public NumSealDrags As Integer
    Private mvarSealDragName() As String
    Private mvarSealDrag() As Single
    Private mvarSealDragUnits() As String
    Public ShaftSize As Single
    Public ShaftSizeUnits As String
    Public MaxImpellerDia As Single
    Public MinImpellerDia As Single
    Public MaxMinImpellerDiaUnits As String
    Private mvarControlType As Integer
    Public ControlValue As Single
    Public ControlUnits As String
    Private mvarControlIfExceeded As Integer
    Public ControlPressureStagnation As Integer
    Public RemoteJct As Integer
    Public RemoteJctInOut As Integer
    Public ViscosityCorrection As Integer
    Public MaxEfficiencyType As Integer
    Public MaxEfficiencyFlow As Single
    Public MaxEfficiencyFlowUnits As String
    Public ThermalEffType As Integer
    Public ThermalPercentage As Single
    Public ThermalPercentageUnits As String
    Public SlurryDerateMethod As Integer
    Public SlurryDeratePercentFines As Single
    Public SlurryDerateImpellerSize As Single
    Public SlurryDerateImpellerSizeUnits As String
    Public SlurryDerateImpellerLink As Integer
    Public SlurryEffDeratingType As Integer
    Public SlurryEffDeratingValue As Single
    Public RefDensityType As refdensityEnum
    Public RefDensityUserValue As Single
    Public RefDensityUserUnits As String
    Public RefInletConditionsType As refInletConditionsEnum
    Public RefInletStaticPressure As Single
    Public RefInletStaticTemperature As Single
    Public RefInletStaticPressureUnits As String
    Public RefInletStaticTemperatureUnits As String
    Private mvarOptimizeFlag As Integer
    Private mvarPumpListName As String
    Public LinkData As Integer
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String
    Private mvarNPSHRefElevation As Single
    Public NPSHRefElevationFt As Single
    Private mvarNominalEfficiency As Single
    Private mvarNominalEfficiencyUnits As String
    Private mvarNominalEfficiencyDecimal As Single
    Public NominalNPSH As Single
    Public NominalNPSHUnits As String
    Public NominalNPSHFeet As Single
    Public JctCostDBDesc As String    'for cost estimating.
    Private mvarMotorEfficiency As RawDataSet    'motor efficiency for cost estimating.
    Private mvarVFDEfficiency As RawDataSet    'efficiency of variable frequency drive for cost estimating.

    ''' <summary>
    ''' The sign carries the arrangement: above 1 is parallel, below -1 is series. Read
    ''' NumberParallelPumps and NumberSeriesPumps rather than this raw value.
    ''' </summary>
    Private mvarNumPumps As Integer
    Public CloseVelocity As Single  'new transient inputs for check valve closure algorithm
    Public CloseVelocityUnits As String
    Public DeltaPressureType As Integer  'read rerated delta P from pmp file
    Public DeltaPressure As Single
    Public DeltaPressureUnits As String
    Public BackwardsRotationAllowed As Boolean
    Public Inertia As Single
    Public InertiaUnits As String
    Public RatedSpeed As Single
    Private mvarNumAngleIncr As Integer
    Public AngleIncr As Single

    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As DynamicArray
    Private mvarImpellerVariationType As Integer
    Public IntegralCheckValveClosed As Boolean

    Friend NoLoadCurveConstant As Double
    Friend NoLoadMassFlow As Double
    Public LastSpeed As Single
    Public OutputAccHeadTotal As Single

    Public SlurryFlowMultiplier As Single
    Public SlurryDerateImpellerSizeSolver As Single

    Private mvarIsFixedFlowPump As Boolean                              'added to improve Solver
    Private mvarIsControlFlowPump As Boolean                            'added to improve Solver
    Private mvarIsControlDischargePressurePump As Boolean               'added to improve Solver
    Private mvarIsControlSuctionPressurePump As Boolean                'added to improve Solver
    Private mvarPumpControlPressure As Single                           'added to improve Solver
    Private mvarPumpControlFlow As Single                               'added to improve Solver
    Private mvarIsPumpControlling As Boolean                            'added to improve Solver

    Public RatedPumpSpeedRPM As Single

    Private mvarBEP_Flow As Double
    Private mvarMaxEfficiency As Double
    Private mvarBEP_DH As Double

    Public UserPumpCQ As Single   'User defined Pump Coefficients; User in the drop down on the pump grid for Control Type
    Public UserPumpCH As Single   'User defined Pump Coefficients; User in the drop down on the pump grid for Control Type
    Public UserPumpCE As Single   'User defined Pump Coefficients; User in the drop down on the pump grid for Control Type
    Public PumpCQ As Single
    Public PumpCH As Single
    Public PumpCE As Single
    Public PumpCH_Flow As Single   'used to store the flow at cross over point for Power pumps; 'StopCross_H from last successful solver
    Public MinPumpSpeed As Single 'Hz  
    Public PipingGroup As String
    Public UpstreamJctForTakeoffCalcs As Integer
    Public DownstreamJctForTakeoffCalcs As Integer

    Public HeatRateFixed As Single


    '   ##################################################################
    '   #                                                                #
    '   #  MULTI-IMPELLER DATA - multi-impeller data for pumps           #
    '   #                                                                #
    '   ##################################################################


    '***Added 11/7/91
    Public NumImpellersAtRPM As Integer
    Private mvarConfigsAtRPM() As Integer
    Private mvarPumpConfigUnadjusted() As PumpConfig
    Private mvarPumpConfigAdjusted() As PumpConfig
    Private mvarRawDataUnadjusted() As RawDataSet
    Private mvarRawDataAdjusted() As RawDataSet 'added to store adjustable speed wheel cuts for pump ratings 12/21/2006

    Public LastImpellerSize As Single
    Public LastImpellerRatio As Single
    Public LastCH As Single
    Public LastCQ As Single
    Public LastCE As Single
    Public LastRho As Single
    Public LastTurbineFlow As Double
    Public LastTurbineSpeed As Double
    Public LastTurbinePower As Double

    Private LoadFlag As Boolean     'Flag used when loading junction, so multiple MsgBox's
    ' aren't displayed for the same value error
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public BaseAreaType As Integer
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer 'number of outputs to the out file
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    Public ParentJctIndex As Integer '???junction for which this junctype is defined???
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer
    Private mvarStoredSpeed As Single
    Private mvarStoredControlValue As Single
    Private mvarStoredDesignFlowHead As Single
    Private mvarStoredImpellerData As Single

    Public TransientExists As Boolean
    Public SteadySpeed As Single
    Public SteadyTurbineSpeed As Single
    Public SteadyFlowOnePump As Double                  'Exposed for display in pump editor summary (subroutine IndividualPumpReport in modOutput.vb)
    Public SteadyFlowCombinedPump As Double
    Public SteadyPressureUpstream As Double
    Public SteadyPressureDownstream As Double
    Public SteadyPressureRise As Double
    Public SubmergedPressureSolver As Double              'This is more simply steady presure at this junction regardless if pump is submerged
    Public SubmergedTemperatureSolver As Double           'This is more simply steady temp at this junction regardless if pump is submerged
    Public CloseFlowrateSolver As Single
    Public DeltaPressureSolver As Single

    Public FourQuadOutsideRangeFlag As Boolean  'New vars added to show Warning messages for pumps at end of 
    Public FourQuadOutsideRangeTime As Single   'Four Quad Curve or Speed Change versus Time Curve
    'Pump Warning Flags
    Public TransWarnFlag_StandPumpCurveReverseFlow As Boolean
    Public TransWarnFlag_FourQuadForcedToBEP As Boolean
    Public TransWarnFlag_PDPumpAddedNegativeDP As Boolean
    Public TransWarnFlag_EffOver100Percent As Boolean
    Public TransWarnFlag_NegativePower As Boolean
    Public TransWarnFlag_SPCEndOfCurveExceeded As Boolean
    Public TransWarnFlag_SPCNegativeHeadRegion As Boolean
    Public TransWarnFlag_SPCEndofCurveExceededValue As Single
    Public TransWarnFlag_SPCEndofCurveExceededTime As Single
    Public TransWarnFlag_SPCEndofCurveExceededSpeed As Single
    Public SpeedSolver As Single   'current pump speed, mulitple config
    Public ImpellerSolver As Single
    Public LastDP As Single
    Public LastPower As Single
    Public StartIndex As Integer
    Public PumpFlowSolver As Double
    Public DischargePressureSolver As Double
    Public SuctionPressureSolver As Double
    Public PressureRiseSolver As Double
    Public PumpIsControllingTransient As Boolean
    Public OutputVolFlowAcc As Single
    Public OutputMassFlowAcc As Single
    Public OutputOverallPowerAcc As Single
    Public OutputIdealPowerAcc As Single
    Public OutputShaftPowerAcc As Single
    Public OutputMotorPowerAcc As Single
    Public ControlValueSolver As Single

    '#################################################################################################

    Private mvarNumPropDefs As Integer '# Propperty Definitions
    Private mvarPropDefString() As String ' property design string values
    Private mvarPropDefStatus() As Integer ' status TRUE/FALSE
    'User Defined Pump Curve 
    'Inertia Estimator
    Public InertiaEstimate_RatedSpeed As Single
    Public InertiaEstimate_RatedHead As Single
    Public InertiaEstimate_RatedHeadUnits As String
    Public InertiaEstimate_RatedFlow As Single
    Public InertiaEstimate_RatedFlowUnits As String
    Public InertiaEstimate_RatedEff As Single
    Public InertiaEstimate_RatedEffUnits As String
    Public InertiaEstimate_FluidDensity As Single
    Public InertiaEstimate_FluidDensityUnits As String
    Public InertiaEstimate_UseSystemProperties As Boolean
    Public InertiaEstimate_FlowType As Integer
    Public InertiaEstimate_PressType As Integer
    Public InertiaEstimate_isCustom As Boolean
    Public InertiaEstimate_NumStages As Integer
    Public InertiaEstimate_ImpellerMax As Single
    Public InertiaEstimate_ImpellerActual As Single
    Public InertiaEstimate_ImpellerUnits As String

    'Four Quad Transform dialog properties 
    Public FourQuadEntry_TransformType As Integer
    Public FourQuadEntry_TransformFlowType As Integer
    Public FourQuadEntry_TransformFlow As Single
    Public FourQuadEntry_TransformPressureType As Integer
    Public FourQuadEntry_TransformPressure As Single
    Public FourQuadEntry_TransformTestedOP As Single

    Public PumpCategory As Integer

    'PD Pump Accel Head Variables 
    Public CalcPDAccHead As Boolean
    Public PDAccHead_PumpType As Integer
    Public PDAccHead_FluidType As Integer
    Public PDAccHead_SpeedRPM As Single
    Public PDAccHead_C As Single
    Public PDAccHead_K As Single

    Public PD_FlowrateType As Integer
    Public PD_NumHeads As Integer
    Public PD_SpeedRPM As Single
    Public PD_Bore As Single
    Public PD_BoreUnits As String
    Public PD_Stroke As Single
    Public PD_StrokeUnits As String
    Public PD_RodLength As Single
    Public PD_RodLengthUnits As String
    Public PD_PrimeAngleRadiansSolver As Single
    Public PD_BoreFeet As Single
    Public PD_StrokeFeet As Single
    Public PD_RodLengthFeet As Single
    Public PAT_CurveKnown As Boolean
    Public PAT_MinFlowrate As Single    'min flowrate of pump in PAT condition
    Public PAT_MinFlowrateUnits As String
    Public PAT_TurbineSpeed As Single   'speed of pump as turbine in PAT condition
    Public PAT_PumpSpeed As Single      'speed of pump as pump in PAT condition (corresponding to turbine condition)
    Public PAT_CoupledToGenerator As Boolean     'flag denoting if pump is coupled to a generator
    Public ReverseFlowAllowed As Integer         'Sets the reverse flow solution when the pump is off or stops

    'pump startup sequence options
    Public RotationalInertiaType As Integer
    Public StartupSpeedType As Integer
    Public SynchronousMotorSpeedRPM As Single

    Private _downStreamPumpForTakeoff As Integer

    ''' <summary>
    ''' Index is not used. Every index reads and writes the same single value.
    ''' </summary>
    Private Property DownStreamPumpForTakeoff(ByVal Index As Integer) As Integer
        Get
            Return _downStreamPumpForTakeoff
        End Get
        Set(value As Integer)
            _downStreamPumpForTakeoff = value
        End Set
    End Property

#Region " Get Filtered Pump Info For List Index"


#End Region

    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = Nothing) As Boolean
        '*PURPOSE - Returns index for given constraint name

        If EXE_Mode Then On Error Resume Next
        Dim X As Integer

        FindConstraint = False

        ' Linear search over the 1-based names that returns the first exact match. If nothing
        ' matches, the result is False and ConstraintIndex is left untouched.
        For X = 1 To mvarNumConstraints
            If mvarConstraintName(X) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = X
                Exit Function
            End If
        Next X
        Exit Function


    End Function

    ''' <summary>
    ''' Flow types other than the three listed fall through and return 0.
    ''' </summary>
    Private Function GetFlowUnitFamily(ByVal FlowTypeIn As FlowTypeEnum) As Integer

        'returns the flow unit family based on what pump the selection is (pump curve or fixed flow rate)
        If FlowTypeIn = FlowTypeEnum.TYPE_VOLFLOW Then
            Return 4
        ElseIf FlowTypeIn = FlowTypeEnum.TYPE_MASSFLOW Then
            Return 5
        ElseIf FlowTypeIn = FlowTypeEnum.TYPE_VELOCITY Then
            Return 3
        End If

    End Function
    Private Function GetPressureUnitFamily(ByVal PressureTypeIn As PressureTypeEnum) As Integer

        'returns the pressure unit family based on what pump the selection is (pump curve or fixed flow rate)       
        If PressureTypeIn = PressureTypeEnum.TYPE_PRESSURE Then
            Return 6
        End If

    End Function
    Private Function GetPumpTypeFlowUnitFamily(ByVal PumpTypeIn As PumpTypeEnum) As Integer

        Select Case PumpTypeIn
            Case PumpTypeEnum.PumpTypeCurve
                Return -1
            Case PumpTypeEnum.PumpTypeVolFlow
                Return 4
            Case PumpTypeEnum.PumpTypeMassFlow
                Return 28
            Case PumpTypeEnum.PumpTypeFixedHeadRise
                Return 0
            Case PumpTypeEnum.PumpTypeFixedPressureRise
                Return 11
        End Select
    End Function
    Private Function GetControlTypeUnitFamily(ByVal ControlTypeIn As PumpCtrlTypeEnum) As Integer

        ' The head variants share one family and the pressure variants share another. Unlisted
        ' control types return -1.
        Select Case ControlTypeIn
            Case PumpCtrlTypeEnum.PumpCtrlTypeVolFlow
                Return 4
            Case PumpCtrlTypeEnum.PumpCtrlTypeMassFlow
                Return 5
            Case PumpCtrlTypeEnum.PumpCtrlTypeHeadDischarge
                Return 0
            Case PumpCtrlTypeEnum.PumpCtrlTypePressureDischarge
                Return 6
            Case PumpCtrlTypeEnum.PumpCtrlTypeHeadSuction
                Return 0
            Case PumpCtrlTypeEnum.PumpCtrlTypePressureSuction
                Return 6
            Case Else
                Return -1
        End Select

    End Function


#Region " Property Procedures "

    Public Property FourQuadSource As Integer
        Get
            Return mvarFourQuadSource
        End Get
        Set(value As Integer)
        End Set
    End Property

    Public Property NPSHRefElevation() As Single
        Get
            NPSHRefElevation = mvarNPSHRefElevation
        End Get
        Set(value As Single)
            mvarNPSHRefElevation = value
            ' The feet value is only refreshed when a parent junction is assigned and its
            ' elevation units are known. Otherwise NPSHRefElevationFt keeps its old value. With a
            ' factor of 3.2808, an elevation of 10 gives 32.808 feet.
            If ParentJctIndex > 0 Then
                If UnitsExist(JctObj(ParentJctIndex).ElevationUnits) Then
                    NPSHRefElevationFt = mvarNPSHRefElevation * Convert_To_Feet(JctObj(ParentJctIndex).ElevationUnits)
                End If
            End If
        End Set
    End Property

    Public Property NumAngleIncr() As Integer
        Get
            Return mvarNumAngleIncr
        End Get
        Set(value As Integer)
            mvarNumAngleIncr = value
            ' Values of 0 or below give AngleIncr = 0 instead of dividing by zero. 72 increments
            ' give 360 / 72 = 5 per step.
            If mvarNumAngleIncr > 0 Then
                AngleIncr = 360 / mvarNumAngleIncr
            Else
                AngleIncr = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' Needs ParentJctIndex to point at a valid JctObj entry, because the getter reads the parent
    ''' junction's special condition on every call.
    ''' </summary>
    Public Property IsPumpControlling() As Boolean
        'IsPumpControlling determines if the the pump can be set to Pressure or Flow control
        'this does not apply if the junction is in SpecialCondition = HAMMER.  In this case the junction is first or last
        'junction of a column. Therefore the pump can never control - the column is always full of liquid.
        Get
            ' In a HAMMER special condition the stored flag is hidden, not cleared. The pump
            ' reports it can control again as soon as the junction leaves that condition.
            If JctObj(ParentJctIndex).SpecialCondition = SpecialConditionEnum.HAMMER Then
                IsPumpControlling = False
            Else
                IsPumpControlling = mvarIsPumpControlling 'pump can be set to control
            End If
        End Get
        Set(value As Boolean)
            mvarIsPumpControlling = value
        End Set
    End Property

    Public Property ControlType() As Integer
        Get
            Return mvarControlType
        End Get
        Set(value As Integer)

            ' The field is written before UpdateControlSettings runs, so that call sees the new
            ' control type.
            mvarControlType = value
            UpdateControlSettings()


        End Set
    End Property


    ''' <summary>
    ''' A count above 1 marks pumps in parallel. NumPumps = 4 gives 4. Zero and all negative counts
    ''' give 1, so a series setting never reads as parallel.
    ''' </summary>
    Public ReadOnly Property NumberParallelPumps() As Integer
        Get
            If NumPumps > 1 Then
                NumberParallelPumps = NumPumps
            Else
                NumberParallelPumps = 1
            End If
        End Get
    End Property

    Public Property MotorEfficiency() As RawDataSet
        Get
            MotorEfficiency = mvarMotorEfficiency
        End Get
        Set(value As RawDataSet)
            mvarMotorEfficiency = value
        End Set
    End Property

    ''' <summary>
    ''' Shares storage with ThermalPercentage, so writing either property changes the other.
    ''' </summary>
    Public Property PolytropicConstant() As Single
        Get
            Return ThermalPercentage
        End Get
        Set(value As Single)
            ThermalPercentage = value
        End Set
    End Property


    Public Property VFDEfficiency() As RawDataSet
        Get
            Return mvarVFDEfficiency
        End Get
        Set(value As RawDataSet)
            mvarVFDEfficiency = value
        End Set
    End Property


    Public ReadOnly Property BEP_Flow() As Single
        '****COAL SLURRY DESIGN***
        Get
            'Used for slurry
            If mvarBEP_Flow > 0 Then
                BEP_Flow = mvarBEP_Flow
            Else
                BEP_Flow = 0
            End If
        End Get
    End Property

    Public ReadOnly Property BEP_DH() As Single
        '****COAL SLURRY DESIGN***
        Get
            'Used for slurry
            If mvarBEP_DH > 0 Then
                BEP_DH = mvarBEP_DH
            Else
                BEP_DH = 0
            End If
        End Get
    End Property

    Public ReadOnly Property MaxEfficiency() As Single
        '****COAL SLURRY DESIGN***
        Get
            'Used for slurry
            If mvarMaxEfficiency > 0 Then
                MaxEfficiency = mvarMaxEfficiency
            Else
                MaxEfficiency = 0
            End If
        End Get
    End Property
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        ' Gets the Global Constraint index by considering the Junction constraint (to store Constraint info page)
        ' Searches through all of the Global constraints to find the constraint name in the constriant name array
        Get
            If EXE_Mode Then On Error Resume Next
            Dim cx As Integer
            ' 0 means "not found", which is safe as a sentinel because constraint indexes start at
            ' 1.
            GetConstraintIndexForJunction = 0
            For cx = 1 To mvarNumConstraints
                If mvarConstraintName(cx) = ConstraintName Then
                    GetConstraintIndexForJunction = cx
                    Exit Property
                End If
            Next cx
            Exit Property
        End Get
    End Property
    Public ReadOnly Property NumMDParams() As Integer
        Get
            Return mvarNumMDParameters
        End Get
    End Property
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            ' Indexes outside 1 to mvarNumMDParameters return 0.
            If Index > 0 And Index <= mvarNumMDParameters Then

                MDParam = mvarMDParameters(Index)

            End If
        End Get
    End Property
    Public ReadOnly Property SealDragName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' Valid indexes are 1 to NumSealDrags. Because NumSealDrags is public, the seal drag
            ' arrays must be resized whenever it changes.
            If Index > 0 And Index <= NumSealDrags Then
                SealDragName = mvarSealDragName(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property SealDrag(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= NumSealDrags Then
                ' The numeric drag is returned as text via ToSTR. Out of range, the default string
                ' value is returned.
                SealDrag = ToSTR(mvarSealDrag(Index))
            End If
        End Get
    End Property

    Public ReadOnly Property SealDragUnits(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= NumSealDrags Then
                SealDragUnits = mvarSealDragUnits(Index)
            End If
        End Get
    End Property


    Public ReadOnly Property NumConfigs() As Integer
        Get
            NumConfigs = mvarNumConfigs
        End Get
    End Property

#End Region


    '-----------------------------------------------------------------
    Public Property ImpellerData() As Single
        'Impeller Data for this pump/junction. If > 0 this pump HAS ALREADY BEEN MODIFIED with a specific Impeller Ratio

        Get
            ImpellerData = mvarImpellerData
        End Get
        Set(value As Single)

            ' The variation type is derived only here. Any write that goes straight to
            ' mvarImpellerData leaves ImpellerVariationType out of step with the stored value.
            mvarImpellerData = value

            ' The 1000 test must come before the > 0 test. Otherwise the 1001 that the PumpType
            ' setter writes would be taken as an impeller ratio of 1001.
            If mvarImpellerData >= 1000 Then
                mvarImpellerVariationType = ImpellerVariationTypeEnum.NoImpellerTrimModeling
            ElseIf mvarImpellerData > 0 Then
                mvarImpellerVariationType = ImpellerVariationTypeEnum.ImpellerRatioModeling
            ElseIf mvarImpellerData < 0 Then
                mvarImpellerVariationType = ImpellerVariationTypeEnum.ImpellerSizeModeling
            Else
                mvarImpellerVariationType = ImpellerVariationTypeEnum.NoImpellerTrimModeling
            End If

        End Set

    End Property


    Public Property NumPumps() As Integer
        Get

            NumPumps = mvarNumPumps

        End Get
        Set(value As Integer)

            mvarNumPumps = value

        End Set
    End Property

    Public Property OptimizeFlag() As Integer
        Get

            OptimizeFlag = mvarOptimizeFlag

        End Get
        Set(value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = value

        End Set
    End Property

    Public Property TransientSpecialCondition() As Integer


        Get

            TransientSpecialCondition = mvarTransientSpecialCondition

        End Get
        Set(value As Integer)

            mvarTransientSpecialCondition = value

            ' The value is copied onto the parent junction as well, but only once a parent is
            ' assigned. A value set before that stays local until it is set again.
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If


        End Set
    End Property

    Public Property TransientData(ByVal Index As Integer) As RawDataSet
        Get

            TransientData = mvarTransientData(Index)

        End Get
        Set(value As RawDataSet)

            mvarTransientData(Index) = value


        End Set
    End Property


    ''' <summary>
    ''' The event accessors do not check bounds, so Index must lie within the event arrays.
    ''' </summary>
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)

        End Get
        Set(value As Integer)
            mvarEventFirstLocation(Index) = value
        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get

            EventFirstObject = mvarEventFirstObject(Index)


        End Get
        Set(value As Integer)
            mvarEventFirstObject(Index) = value
        End Set
    End Property
    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get

            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)


        End Get
        Set(value As Integer)

            mvarEventFirstObjectIndex(Index) = value


        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)

        End Get
        Set(value As Integer)

            mvarEventOperator(Index) = value

        End Set
    End Property
    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)

        End Get
        Set(value As Integer)
            mvarEventParameter(Index) = value

        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)

        End Get
        Set(value As Integer)

            mvarEventSecondLocation(Index) = value

        End Set
    End Property
    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)

        End Get
        Set(value As Integer)

            mvarEventSecondObject(Index) = value


        End Set
    End Property

    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get

            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)

        End Get
        Set(value As Integer)

            mvarEventSecondObjectIndex(Index) = value

        End Set
    End Property

    Public ReadOnly Property IsControlDischargePressurePump() As Boolean
        Get
            If JctObj(ParentJctIndex).SpecialCondition = SpecialConditionEnum.HAMMER Then
                Return False
            Else
                Return mvarIsControlDischargePressurePump
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same rule as the parameterless form, but it takes the junction directly and so does not
    ''' depend on ParentJctIndex.
    ''' </summary>
    Public ReadOnly Property IsControlDischargePressurePump(ByVal ParentJct As JunctionCommon) As Boolean

        ' ***********************************************************************************
        ' Pumps cannot be a control pressure pump or control flow pump if it is in a column
        ' These pump types control the current transient and would try to fill the column
        ' ***********************************************************************************
        Get
            If ParentJct.SpecialCondition = SpecialConditionEnum.HAMMER Then
                Return False
            Else
                Return mvarIsControlDischargePressurePump
            End If
        End Get
    End Property
    Public ReadOnly Property IsControlSuctionPressurePump() As Boolean

        Get
            If JctObj(ParentJctIndex).SpecialCondition = SpecialConditionEnum.HAMMER Then
                Return False
            Else
                Return mvarIsControlSuctionPressurePump
            End If
        End Get
    End Property

    Public ReadOnly Property IsControlSuctionPressurePump(ByVal ParentJct As JunctionCommon) As Boolean

        ' ***********************************************************************************
        ' Pumps cannot be a control pressure pump or control flow pump if it is in a column
        ' These pump types control the current transient and would try to fill the column
        ' ***********************************************************************************
        Get
            If ParentJct.SpecialCondition = SpecialConditionEnum.HAMMER Then
                Return False
            Else
                Return mvarIsControlSuctionPressurePump
            End If
        End Get
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get

            EventValue = mvarEventValue(Index)

        End Get
        Set(value As Single)

            mvarEventValue(Index) = value

        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get

            EventValueUnits = mvarEventValueUnits(Index)

        End Get
        Set(value As String)

            mvarEventValueUnits(Index) = value


        End Set
    End Property



    ''' <summary>
    ''' Stored as an Integer but exposed as a Boolean. True is written as -1, and any nonzero stored
    ''' value reads back as True.
    ''' </summary>
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean

        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(value As Boolean)
            mvarRepeatTransient(Index) = value
        End Set

    End Property

    Public Property PumpConfig(ByVal Index As Integer) As PumpConfig
        Get
            If EXE_Mode Then On Error Resume Next
            ' Out-of-range indexes are ignored. A get returns the type's default value and a set
            ' changes nothing.
            If Index > 0 And Index <= mvarNumConfigs Then
                PumpConfig = mvarPumpConfig(Index)
            End If
        End Get
        Set(value As PumpConfig)
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumConfigs Then

                mvarPumpConfig(Index) = value

            End If
        End Set
    End Property

    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' Indexes outside 1 to NumConstraints return an empty string instead of raising an
            ' error.
            If Index <= 0 Or Index > mvarNumConstraints Then ConstraintName = "" : Exit Property
            ConstraintName = mvarConstraintName(Index)

        End Get
    End Property

    '********************************************************************************************************

    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property
    '*****************************************************************

    Public Property NominalEfficiencyDecimal() As Single
        Get
            'returns Nominal Efficiency Decimal
            NominalEfficiencyDecimal = mvarNominalEfficiencyDecimal

        End Get
        Set(value As Single)
            ' A direct write here is overwritten the next time NominalEfficiency or
            ' NominalEfficiencyUnits is set with known units.
            mvarNominalEfficiencyDecimal = value
        End Set
    End Property
    '********************************************************************************************************

    Public Property DesignFlowHead() As Single
        Get
            'part of propties applicable to a pump at 100% efficiency.  Units specifiy wheter it is head or flow
            DesignFlowHead = mvarDesignFlowHead

        End Get
        Set(value As Single)

            mvarDesignFlowHead = value

        End Set
    End Property

    Public Property DesignFlowHeadUnits() As String
        Get
            'stores units string for Design Flow Head variable
            DesignFlowHeadUnits = mvarDesignFlowHeadUnits
        End Get
        Set(value As String)

            mvarDesignFlowHeadUnits = value

        End Set
    End Property

    Public Property PumpType() As Integer
        Get

            'stores the type of pump; provided by dropdown on the pump status grid

            PumpType = mvarPumpType

        End Get
        Set(value As Integer)

            mvarPumpType = value

            Select Case mvarPumpType
                ' Pump types not listed here leave mvarIsFixedFlowPump at whatever value it
                ' already held.
                Case PumpTypeEnum.PumpTypeCurve, PumpTypeEnum.PumpTypeFixedHeadRise, PumpTypeEnum.PumpTypeFixedPressureRise, 5
                    mvarIsFixedFlowPump = False
                Case PumpTypeEnum.PumpTypeVolFlow
                    mvarIsFixedFlowPump = True

                Case PumpTypeEnum.PumpTypeMassFlow
                    mvarIsFixedFlowPump = True
            End Select


            ' This assignment goes through the ImpellerData property, not the field, so that the
            ' variation type is reset to no trim modeling. With no trim modeling, ImpellerRatio
            ' reads 1 and ImpellerSize reads -1.
            If mvarPumpType <> PumpTypeEnum.PumpTypeCurve Then ImpellerData = 1001

        End Set
    End Property

    ''' <summary>
    ''' A fixed-flow pump also reports False under HAMMER. The value set by the PumpType setter is
    ''' kept for when the condition changes.
    ''' </summary>
    Public ReadOnly Property IsFixedFlowPump() As Boolean
        Get
            If JctObj(ParentJctIndex).SpecialCondition = SpecialConditionEnum.HAMMER Then
                Return False
            Else
                Return mvarIsFixedFlowPump
            End If


        End Get
    End Property
    Public ReadOnly Property IsControlFlowPump() As Boolean
        Get
            If JctObj(ParentJctIndex).SpecialCondition = SpecialConditionEnum.HAMMER Then
                Return False
            Else
                Return mvarIsControlFlowPump
            End If
        End Get
    End Property

    ''' <summary>
    ''' With ControlPressureStagnation = 0 the setpoint is used as stored. Otherwise the supplied
    ''' dynamic pressure is added, so a setpoint of 50 with DynPressure = 2 gives 52. Omitting
    ''' DynPressure makes both forms equal.
    ''' </summary>
    Public ReadOnly Property PumpControlPressure(Optional ByVal DynPressure As Single = 0) As Single
        Get
            If ControlPressureStagnation = 0 Then
                Return mvarPumpControlPressure
            Else
                Return mvarPumpControlPressure + DynPressure
            End If
        End Get
    End Property
    Public ReadOnly Property PumpControlFlow() As Single
        Get
            Return mvarPumpControlFlow
        End Get
    End Property

    Public Property ControlIfExceeded() As Integer
        Get
            'control if exceeded was implimented so that pumps can be set to control Flow or Pressure ONLY if their value exceeds a given control set point.
            'the values for control if exceeded are indicated in JctCtrlIfExceededEnum
            'Eample:  a pump can be set to control Flow if the flow exceeds the control value.  Otherwise the pump can control either flow or pressure as requested by user
            ControlIfExceeded = mvarControlIfExceeded

        End Get
        Set(value As Integer)


            ' The field is written before UpdateControlSettings runs, so that call sees the new
            ' setting.
            mvarControlIfExceeded = value
            UpdateControlSettings()


        End Set
    End Property

    ''' <summary>
    ''' A negative pump count marks pumps in series. NumPumps = -3 gives 3 series pumps. Any value
    ''' from -1 upward gives 1.
    ''' </summary>
    Public ReadOnly Property NumberSeriesPumps() As Integer
        Get
            If NumPumps < -1 Then
                NumberSeriesPumps = Math.Abs(NumPumps)
            Else
                NumberSeriesPumps = 1
            End If
        End Get
    End Property
    '********************************************************************************************************

    Public Property NominalEfficiency() As Single
        Get
            NominalEfficiency = mvarNominalEfficiency

        End Get
        Set(value As Single)

            mvarNominalEfficiency = value

            ' The decimal is recomputed by both the value setter and the units setter. Whichever
            ' is assigned second completes it: 85 with a factor of 0.01 gives 0.85. If the units
            ' are unknown, the previous decimal stays.
            If UnitsExist(mvarNominalEfficiencyUnits) Then
                mvarNominalEfficiencyDecimal = NominalEfficiency * Convert_To_Decimal(NominalEfficiencyUnits)
            End If

        End Set
    End Property
    '********************************************************************************************************

    Public Property NominalEfficiencyUnits() As String
        Get
            NominalEfficiencyUnits = mvarNominalEfficiencyUnits
        End Get
        Set(value As String)

            mvarNominalEfficiencyUnits = value

            If UnitsExist(mvarNominalEfficiencyUnits) Then
                mvarNominalEfficiencyDecimal = NominalEfficiency * Convert_To_Decimal(NominalEfficiencyUnits)
            End If

        End Set
    End Property


    '****************************************************************************************************************************************
    'Required Impeller Ratio returns the correctly signed value, negative, or positive, for the three modeling conditons analyzed in code,
    'Impeller Ratio, Impeller Size, No Impeller trim.

    Public ReadOnly Property ImpellerRatio() As Single

        'Impeller Data for this pump/junction. If > 0 this pump HAS ALREADY BEEN MODIFIED with a specific Impeller Ratio
        Get

            Dim DummyIR As Single

            Select Case ImpellerVariationType
                Case ImpellerVariationTypeEnum.NoImpellerTrimModeling
                    DummyIR = 1
                Case ImpellerVariationTypeEnum.ImpellerSizeModeling
                    DummyIR = 1
                Case ImpellerVariationTypeEnum.ImpellerRatioModeling
                    'return the user specified impeller ratio
                    DummyIR = ImpellerData

            End Select
            Return DummyIR

        End Get
    End Property


    ''' <summary>
    ''' Returns -1 unless size modeling is active, so a negative result means "no size given". With
    ''' ImpellerData = -250 this returns 250, and ImpellerRatio returns 1.
    ''' </summary>
    Public ReadOnly Property ImpellerSize() As Single

        'Impeller Data for this pump/junction.
        'this pump HAS ALREADY BEEN MODIFIED with a specific Impeller Ratio [if > 0]
        '*****************************************************************************
        Get


            'returns the size of the impeller
            'impeller type is documneted in the rotating file (*.rot) for the indicated pump
            'if the impeller type is defined and is not changed in the graphical user interface by the user
            '       then the sign of the impeller size  will be stored as negative valud of impeller ratio
            '           which is reported as a negative value
            'if the impeller tyep is changed to ratio via the grapical interface then
            '       the sign of the impeller size will be stored as positive valued impeller ratio
            Dim DummyIS As Single

            Select Case ImpellerVariationType
                Case ImpellerVariationTypeEnum.NoImpellerTrimModeling, ImpellerVariationTypeEnum.ImpellerRatioModeling 'modify pump speed instead
                    DummyIS = -1

                Case ImpellerVariationTypeEnum.ImpellerSizeModeling
                    DummyIS = Math.Abs(ImpellerData)
            End Select

            Return DummyIS

        End Get

    End Property

    ''' <summary>
    ''' Encoding held in ImpellerData: 1000 or more and exactly 0 mean no trim modeling, other
    ''' positive values mean ratio modeling, negative values mean size modeling. For example 0.9
    ''' gives ratio modeling, -250 gives size modeling and 1001 gives no trim modeling.
    ''' </summary>
    Public ReadOnly Property ImpellerVariationType() As Integer
        Get
            Return mvarImpellerVariationType
        End Get

    End Property

#Region "Add Impeller Data to data grid for a Raw Data Curve Type Pump"

#End Region


    Public Property PumpListName() As String
        Get
            PumpListName = mvarPumpListName
        End Get
        Set(value As String)

            If mvarPumpListName <> value Then
                mvarPumpListName = value
            End If


        End Set
    End Property
    '*****************************************************************

    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        '*PURPOSE - Removes named constraint and succeeding constraints from
        '           constraint array. Resets NumConstraints by subtracting one

        If EXE_Mode Then On Error Resume Next
        Dim i As Integer

        ' Entries after ConstraintIndex move down one place, keeping the 1-based list without
        ' gaps. The array is then shrunk to the new count.
        If ConstraintIndex < mvarNumConstraints Then
            For i = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(i) = mvarConstraintName(i + 1)
            Next i
        End If

        mvarConstraintName(i) = ""
        mvarNumConstraints = mvarNumConstraints - 1
        ' ReDim Preserve keeps entries 0 through the new count. Slot 0 is never read by the search
        ' loops.
        ReDim Preserve mvarConstraintName(mvarNumConstraints)

    End Function


    ''' <summary>
    ''' With one configuration or none this returns 1.0. It also returns 1.0 when every
    ''' configuration RPM is 0 or less, so the result is never a division by zero. Configurations of
    ''' 1800, 1200 and 3600 RPM with CurrentConfig = 2 give 1200 / 3600 = 0.333.
    ''' </summary>
    Public Function GetSpeedRatio() As Single
        '*PURPOSE - Returns speed ratio with respect to largest RPM for speed
        '           change junction type  Added 11/13/91
        Dim i As Integer, JctMaxRPM As Single

        'number of configurations for the pump ie; 1, 2, or 3 speed pump
        'defined in the pmp *.pmp file 
        'NumConfigs computed as  NumConfigs = mvarNumConfigs; 

        If Not (NumConfigs > 1) Then
            'return 1.0 so speed is not changed
            GetSpeedRatio = 1.0
            Exit Function
        End If

        'loop to find max pump rpm for number of pump configurations 1, 2, or 3 - pump speed
        JctMaxRPM = 0

        ' Configurations are 1-based, from 1 to NumConfigs. The search starts from 0, so only
        ' positive RPMs can set the maximum.
        For i = 1 To NumConfigs

            'Maximum() sets MaxRPM equal to the largest value of PumpConfig[i].RPM( MaxRPM, PumpConfig[i].RPM);
            JctMaxRPM = Maximum(JctMaxRPM, PumpConfig(i).RPM)

        Next i

        'get speed ratio (cur rpm / max rpm for all configurations( 1, 2, or 3  pump speed configurations)
        If JctMaxRPM > 0.0 Then
            'CurrentConfig is used to identify the configuration ie; 1, 2, or 3 speed pump
            'CurrentConfig is set in Junction.IterateSolver for each pump and configuration
            GetSpeedRatio = PumpConfig(CurrentConfig).RPM / JctMaxRPM
            Exit Function
        End If


        'return 1.0 in error situation
        GetSpeedRatio = 1.0


        Exit Function

    End Function

End Class
