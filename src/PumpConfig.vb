' Holds one pump configuration: speed, impeller diameter, three curve fits (head, NPSH, and
' efficiency or power), each with a fit type and constants kept in user units and in solver units,
' plus runout flow, best-efficiency point and operating-range limits. BuildData writes the fields
' as one comma-prefixed record, and ParseData reads the same record back in the same order. In
' both, version numbers gate the BEP pair and the POR/AOR tail. BuildConfigScenarioData walks a
' scenario record and its parent record in that field order and hands each pair to shared compare
' helpers. SetupSolverConstants must run before solver constants are read. The NPSH and efficiency
' data flags are cached and only refreshed by UpdateCheckForDataExist, which ParseData calls at
' its end.
Imports System.Math

Friend Class PumpConfig
#Region "Declarations"
    ''' <summary>
    ''' BuildData passes this through RemoveFluidComma before it goes into the comma-separated
    ''' record, and ParseData reverses that with AddFluidComma.
    ''' </summary>
    Friend ConfigName As String
    Friend RPM As Single
    Friend ImpellerDia As Single
    Friend ImpellerDiaUnits As String
    Friend MaxGraphX As Single
    Friend CurveFitType As Integer
    ''' <summary>
    ''' Number of head constants in use, default 5. The range checks and the write, copy and
    ''' conversion loops use this count rather than the array length, so a negative value read by
    ''' ParseData makes every index fail those checks.
    ''' </summary>
    Friend NumCurveFitConsts As Integer
    ''' <summary>
    ''' Head constants in user units; SetupSolverConstants divides entry i by the flow factor raised
    ''' to the power i.
    ''' </summary>
    Dim mvarCurveFitConstant() As Single
    Dim mvarCurveFitConstantSolverUnits() As Single
    Friend RawDataFileName As String
    Friend NPSHCurveFitType As Integer
    Friend NumNPSHCurveFitConsts As Integer
    Dim mvarNPSHCurveFitConstant() As Single
    Friend NPSHAffinityExponent As Single
    Friend NPSHMinAllowable As Single
    Friend EffCurveFitType As Integer 'N/A for Brake Horsepower curve fit
    Friend NumEffCurveFitConsts As Integer
    Dim mvarEffCurveFitConstant() As Single
    Dim mvarEffCurveFitConstantSolverUnits() As Single
    Friend RunoutFlowType As Integer
    Friend RunoutFlow As Single
    Friend RunoutFlowEstimated As Single
    Friend RunoutFlowUnits As String
    Friend BEPUser As Single
    Friend BEPUserUnits As String
    Friend BEPCalc As Single
    Friend LastBEPDensity As Single
    Friend PORSourceType As Integer
    Friend PORUpper As Single
    Friend PORLower As Single
    Friend AORLowFlowFullSpeed As Single
    Friend AORLowFlowMinSpeed As Single
    Friend AORHighFlowFullSpeed As Single
    Friend AORHighFlowMinSpeed As Single
    Friend AORFlowUnits As String
    ''' <summary>
    ''' Solver-unit head constants, rebuilt by SetupSolverConstants and read through
    ''' CurveFitConstantSolver, whose getter has no range check.
    ''' </summary>
    Dim mvarCurveFitConstantSolver() As Single
    Dim mvarNPSHCurveFitConstantSolver() As Single
    Dim mvarEffCurveFitConstantSolver() As Single
    Friend ImpellerDiaSolver As Single
    ''' <summary>
    ''' Cached results of CheckNPSHDataExists and CheckEfficiencyDataExists. They are refreshed only
    ''' by UpdateCheckForDataExist or copied by CopyCurveConstantsFrom, so they go stale when fit
    ''' types, constants or RawDataFileName change, until that method runs again.
    ''' </summary>
    Dim mvarNPSHDataExists As Boolean
    Dim mvarEfficiencyDataExists As Boolean
#End Region


#Region "CopyCurveConstantsFrom"
    ''' <summary>
    ''' Copies only the three fit types, the constant counts, the user and solver constant arrays,
    ''' and the cached data flags from pump config ConfigIndex of TempJctObj. Speed, diameter,
    ''' runout, BEP and range fields are left as they are. User constants come through the
    ''' range-checked getters and solver constants through the unchecked ones, so a source solver
    ''' array shorter than its count raises an error.
    ''' </summary>
    Friend Sub CopyCurveConstantsFrom(ByRef TempJctObj As JunctionCommon, ByRef ConfigIndex As Integer)
        ' With EXE_Mode True any runtime error moves on to the next statement, so a failing step
        ' leaves a partly copied config instead of an exception.
        If EXE_Mode Then On Error Resume Next
        Dim Index As Integer
        With TempJctObj.JPump.PumpConfig(ConfigIndex)
            Me.CurveFitType = .CurveFitType
            Me.NumCurveFitConsts = .NumCurveFitConsts
            ' ReDim with upper bound N gives N+1 slots; the loop fills the first N and the last
            ' stays 0. A count of 0 leaves one zeroed slot and copies nothing.
            ReDim Me.mvarCurveFitConstant(.NumCurveFitConsts)
            ReDim Me.mvarCurveFitConstantSolver(.NumCurveFitConsts)
            For Index = 0 To .NumCurveFitConsts - 1
                Me.mvarCurveFitConstant(Index) = .CurveFitConstant(Index)
                Me.mvarCurveFitConstantSolver(Index) = .CurveFitConstantSolver(Index)
            Next
            Me.NPSHCurveFitType = .NPSHCurveFitType
            Me.NumNPSHCurveFitConsts = .NumNPSHCurveFitConsts
            ReDim Me.mvarNPSHCurveFitConstant(.NumNPSHCurveFitConsts)
            ReDim Me.mvarNPSHCurveFitConstantSolver(.NumNPSHCurveFitConsts)
            For Index = 0 To .NumNPSHCurveFitConsts - 1
                Me.mvarNPSHCurveFitConstant(Index) = .NPSHCurveFitConstant(Index)
                Me.mvarNPSHCurveFitConstantSolver(Index) = .NPSHCurveFitConstantSolver(Index)
            Next
            Me.EffCurveFitType = .EffCurveFitType
            Me.NumEffCurveFitConsts = .NumEffCurveFitConsts
            ReDim Me.mvarEffCurveFitConstant(.NumEffCurveFitConsts)
            ReDim Me.mvarEffCurveFitConstantSolver(.NumEffCurveFitConsts)
            For Index = 0 To .NumEffCurveFitConsts - 1
                Me.mvarEffCurveFitConstant(Index) = .EffCurveFitConstant(Index)
                Me.mvarEffCurveFitConstantSolver(Index) = .EffCurveFitConstantSolver(Index)
            Next
            ' The flags are copied as cached, not recomputed, so they match the source even if
            ' this object's RawDataFileName differs.
            Me.mvarNPSHDataExists = .NPSHDataExists
            Me.mvarEfficiencyDataExists = .EfficiencyDataExists
        End With
    End Sub
#End Region


#Region "Class_Initialize"
    ''' <summary>
    ''' Each curve starts as Polynomial with 5 zeroed constants. The upper bound Num-1 gives exactly
    ''' 5 slots here, unlike the N+1 slots ReDim(N) gives elsewhere. Unset numbers get -1, runout
    ''' flow and both BEP values get 0, and the units strings and raw data file name get "None".
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        If EXE_Mode Then On Error Resume Next
        Dim Index As Integer
        Me.ConfigName = "Default"
        Me.RPM = -1
        Me.ImpellerDia = -1
        Me.ImpellerDiaUnits = "None"
        Me.MaxGraphX = -1 'new value for changing config pumps
        Me.CurveFitType = ePumpCurveFitType.Polynomial
        Me.NumCurveFitConsts = 5 'default consts for polynomial 4th order
        ReDim Me.mvarCurveFitConstant(Me.NumCurveFitConsts - 1)
        ReDim Me.mvarCurveFitConstantSolver(Me.NumCurveFitConsts - 1)
        For Index = 0 To Me.NumCurveFitConsts - 1
            Me.mvarCurveFitConstant(Index) = 0
            Me.mvarCurveFitConstantSolver(Index) = 0
        Next
        Me.RawDataFileName = "None"
        Me.NPSHCurveFitType = ePumpCurveFitType.Polynomial
        Me.NumNPSHCurveFitConsts = 5
        ReDim Me.mvarNPSHCurveFitConstant(Me.NumNPSHCurveFitConsts - 1)
        ReDim Me.mvarNPSHCurveFitConstantSolver(Me.NumNPSHCurveFitConsts - 1)
        For Index = 0 To Me.NumNPSHCurveFitConsts - 1
            Me.mvarNPSHCurveFitConstant(Index) = 0
            Me.mvarNPSHCurveFitConstantSolver(Index) = 0
        Next
        Me.NPSHAffinityExponent = 2
        Me.NPSHMinAllowable = -9999
        Me.EffCurveFitType = ePumpCurveFitType.Polynomial
        Me.NumEffCurveFitConsts = 5
        ReDim Me.mvarEffCurveFitConstant(Me.NumEffCurveFitConsts - 1)
        ReDim Me.mvarEffCurveFitConstantSolver(Me.NumEffCurveFitConsts - 1)
        For Index = 0 To Me.NumEffCurveFitConsts - 1
            Me.mvarEffCurveFitConstant(Index) = 0
            Me.mvarEffCurveFitConstantSolver(Index) = 0
        Next
        Me.RunoutFlowType = ComponentData.ParameterData.FlowType 'updatepumpconfig is called at units changes, force new units to config
        Me.RunoutFlowType = ComponentData.ParameterData.FlowType 'updatepumpconfig is called at units changes, force new units to config
        Me.RunoutFlow = 0
        Me.RunoutFlowUnits = "None"
        Me.BEPUser = 0
        Me.BEPUserUnits = "None"
        Me.BEPCalc = 0
        Me.LastBEPDensity = -1
        Me.PORSourceType = -1 'NOT_DEFINED
        Me.PORUpper = -1
        Me.PORLower = -1
        Me.AORLowFlowFullSpeed = -1
        Me.AORLowFlowMinSpeed = -1
        Me.AORHighFlowFullSpeed = -1
        Me.AORHighFlowMinSpeed = -1
        Me.AORFlowUnits = "None"
    End Sub
    ''' <summary>
    ''' Runs the defaults right after the base constructor, so every field is set before any other
    ''' member is used.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
#End Region


#Region "BuildData"
    ''' <summary>
    ''' Every field, the first included, is written with a leading comma, in the order ParseData
    ''' reads them. The default of 9999 writes every section; 0 or less omits the BEP pair, and
    ''' below 11 omits POR/AOR. Example: with 5 head, 5 NPSH and 0 efficiency constants, version 10
    ''' gives 7+5+3+5+4+0+3+2 = 29 fields, and 11 or above adds 8 for 37.
    ''' </summary>
    Friend Function BuildData(Optional ByRef BuildToVersionNum As Integer = 9999) As String
        Dim TempString As New System.Text.StringBuilder
        Dim Index As Integer
        If EXE_Mode Then On Error Resume Next
        TempString.Append("")

        TempString.Append("," & RemoveFluidComma(ConfigName, "", True))
        TempString.Append("," & CDecimalWrite(ToSTR(RPM)))
        TempString.Append("," & CDecimalWrite(ToSTR(ImpellerDia)))
        TempString.Append("," & ImpellerDiaUnits.Trim)
        TempString.Append("," & CDecimalWrite(ToSTR(MaxGraphX)))
        TempString.Append("," & CDecimalWrite(ToSTR(CurveFitType)))
        TempString.Append("," & CDecimalWrite(ToSTR(NumCurveFitConsts)))
        For Index = 0 To Me.NumCurveFitConsts - 1
            ' Head constants go through .ToString and the other values through ToSTR, both then
            ' through CDecimalWrite. Only the first NumCurveFitConsts entries are written, so the
            ' spare trailing slot from ReDim never appears.
            TempString.Append("," & CDecimalWrite(mvarCurveFitConstant(Index).ToString))
        Next
        TempString.Append("," & RemoveFluidComma(RawDataFileName, "", True))
        TempString.Append("," & CDecimalWrite(ToSTR(NPSHCurveFitType)))
        ' Unlike the other counts, the NPSH count is not passed through CDecimalWrite.
        TempString.Append("," & ToSTR(NumNPSHCurveFitConsts))
        For Index = 0 To Me.NumNPSHCurveFitConsts - 1
            TempString.Append("," & CDecimalWrite(ToSTR(mvarNPSHCurveFitConstant(Index))))
        Next
        TempString.Append("," & CDecimalWrite(ToSTR(NPSHAffinityExponent)))
        TempString.Append("," & CDecimalWrite(ToSTR(NPSHMinAllowable)))
        TempString.Append("," & CDecimalWrite(ToSTR(EffCurveFitType)))
        TempString.Append("," & CDecimalWrite(ToSTR(NumEffCurveFitConsts)))
        For Index = 0 To Me.NumEffCurveFitConsts - 1
            TempString.Append("," & CDecimalWrite(ToSTR(mvarEffCurveFitConstant(Index))))
        Next
        TempString.Append("," & CDecimalWrite(ToSTR(RunoutFlowType)))
        TempString.Append("," & CDecimalWrite(ToSTR(RunoutFlow)))
        TempString.Append("," & RunoutFlowUnits.Trim)
        ' A single BEP value is written: BEPUser when UnitsExist accepts its units, BEPCalc
        ' otherwise. ParseData reverses this. Example: with rejected units and BEPCalc 120, the
        ' record holds 120, and reading it back gives BEPCalc 120 and BEPUser 0.
        If BuildToVersionNum > 0 Then 'applies to either BEPUser/BEPCalc, calc value has no units
            If UnitsExist(BEPUserUnits) Then
                TempString.Append("," & CDecimalWrite(ToSTR(BEPUser)))
            Else
                TempString.Append("," & CDecimalWrite(ToSTR(BEPCalc)))
            End If
            TempString.Append("," & BEPUserUnits.Trim)
        End If
        ' This runs for any version and changes the object: with no valid BEP units, serializing
        ' also resets BEPUser to 0.
        If UnitsExist(BEPUserUnits) = False Then
            BEPUser = 0
        End If
        If BuildToVersionNum >= 11 Then
            TempString.Append("," & CDecimalWrite(ToSTR(PORSourceType)))
            TempString.Append("," & CDecimalWrite(ToSTR(PORUpper)))
            TempString.Append("," & CDecimalWrite(ToSTR(PORLower)))

            TempString.Append("," & CDecimalWrite(ToSTR(AORLowFlowFullSpeed)))
            TempString.Append("," & CDecimalWrite(ToSTR(AORLowFlowMinSpeed)))
            TempString.Append("," & CDecimalWrite(ToSTR(AORHighFlowFullSpeed)))
            TempString.Append("," & CDecimalWrite(ToSTR(AORHighFlowMinSpeed)))
            ' Guards against AORFlowUnits having been set to Nothing after construction, since
            ' .Trim on Nothing throws; Class_Initialize itself sets "None".
            If AORFlowUnits Is Nothing Then
                TempString.Append(",None")
            Else
                TempString.Append("," & AORFlowUnits.Trim)
            End If

        End If

        BuildData = TempString.ToString
    End Function
#End Region


#Region "Item properties"
    ''' <summary>
    ''' Default indexed property, so indexing a PumpConfig directly reads or writes an NPSH
    ''' constant. A get outside 0..NumNPSHCurveFitConsts-1 returns 0, and a set there is ignored.
    ''' </summary>
    Default Friend Property NPSHCurveFitConstant(ByVal Index As Integer) As Single 'find
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumNPSHCurveFitConsts Then
                NPSHCurveFitConstant = mvarNPSHCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumNPSHCurveFitConsts Then
                mvarNPSHCurveFitConstant(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rule as the NPSH property: reads outside 0..NumCurveFitConsts-1 return 0 and writes
    ''' there are dropped.
    ''' </summary>
    Friend Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumCurveFitConsts Then
                CurveFitConstant = mvarCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumCurveFitConsts Then
                mvarCurveFitConstant(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter indexes the array unchecked, so an index past its end raises an error; the setter
    ''' checks against NumCurveFitConsts and ignores bad indexes.
    ''' </summary>
    Friend Property CurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            CurveFitConstantSolver = mvarCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumCurveFitConsts Then
                mvarCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as CurveFitConstantSolver, bounded by NumNPSHCurveFitConsts in the setter only.
    ''' </summary>
    Friend Property NPSHCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            NPSHCurveFitConstantSolver = mvarNPSHCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumNPSHCurveFitConsts Then
                mvarNPSHCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as CurveFitConstantSolver, bounded by NumEffCurveFitConsts in the setter only.
    ''' </summary>
    Friend Property EffCurveFitConstantSolver(ByVal Index As Integer) As Single
        Get
            EffCurveFitConstantSolver = mvarEffCurveFitConstantSolver(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumEffCurveFitConsts Then
                mvarEffCurveFitConstantSolver(Index) = Value
            End If
        End Set
    End Property
    Friend Property EffCurveFitConstant(ByVal Index As Integer) As Single 'find
        Get
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumEffCurveFitConsts Then
                EffCurveFitConstant = mvarEffCurveFitConstant(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If Index >= 0 And Index < Me.NumEffCurveFitConsts Then
                mvarEffCurveFitConstant(Index) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the cached flag; call UpdateCheckForDataExist first if the NPSH fit or the raw data
    ''' file has changed.
    ''' </summary>
    Friend ReadOnly Property NPSHDataExists() As Boolean 'find
        Get
            NPSHDataExists = mvarNPSHDataExists
        End Get
    End Property
    Friend ReadOnly Property EfficiencyDataExists() As Boolean 'find
        Get
            EfficiencyDataExists = mvarEfficiencyDataExists
        End Get
    End Property
#End Region


#Region "ParseData"
    ''' <summary>
    ''' Reads one record written by BuildData, starting at IPos, which the Get*Data helpers advance
    ''' field by field, so the read order must match BuildData's write order exactly.
    ''' DataStringVersion gates the BEP pair (1 and above) and POR/AOR (11 and above); absent fields
    ''' keep their current values. An exception is logged with WriteLog and not rethrown, leaving a
    ''' partly filled config and skipping the final flag refresh.
    ''' </summary>
    Friend Sub ParseData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer)
        Dim Index As Integer
        Dim TempString As String
        Dim TempInteger As Integer
        Dim TempSingle As Single


        Try

            GetStringData(DataString, IPos, SepType, TempString, ErrFlag, True)
            Me.ConfigName = AddFluidComma(TempString, True)
            GetSingleData(DataString, IPos, SepType, Me.RPM, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.ImpellerDia, ErrFlag)
            GetStringData(DataString, IPos, SepType, Me.ImpellerDiaUnits, ErrFlag, True)
            GetSingleData(DataString, IPos, SepType, Me.MaxGraphX, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.CurveFitType, ErrFlag)

            ' A stored type of 0 becomes Polynomial. The NPSH and efficiency types below inherit
            ' this head type when they read 0, so a record with 0 in all three ends up Polynomial
            ' in all three.
            If Me.CurveFitType = 0 Then
                Me.CurveFitType = ePumpCurveFitType.Polynomial
            End If
            GetIntegerData(DataString, IPos, SepType, Me.NumCurveFitConsts, ErrFlag)
            ' Abs lets a negative count still size the array and consume |N| values, keeping IPos
            ' aligned with the fields after it. The count keeps its sign, so BuildData and the
            ' range-checked properties then see no constants. Example: -3 reads 3 values into a
            ' 4-slot array.
            ReDim Me.mvarCurveFitConstant(Abs(Me.NumCurveFitConsts))
            For Index = 0 To Abs(Me.NumCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, Me.mvarCurveFitConstant(Index), ErrFlag)
            Next
            GetStringData(DataString, IPos, SepType, Me.RawDataFileName, ErrFlag, True)
            GetIntegerData(DataString, IPos, SepType, Me.NPSHCurveFitType, ErrFlag)
            If Me.NPSHCurveFitType = 0 Then
                Me.NPSHCurveFitType = Me.CurveFitType
            End If
            GetIntegerData(DataString, IPos, SepType, Me.NumNPSHCurveFitConsts, ErrFlag)
            ReDim Me.mvarNPSHCurveFitConstant(Abs(Me.NumNPSHCurveFitConsts))
            For Index = 0 To Abs(Me.NumNPSHCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, Me.mvarNPSHCurveFitConstant(Index), ErrFlag)
            Next
            GetSingleData(DataString, IPos, SepType, Me.NPSHAffinityExponent, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.NPSHMinAllowable, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.EffCurveFitType, ErrFlag)
            If Me.EffCurveFitType = 0 Then
                Me.EffCurveFitType = Me.CurveFitType
            End If
            GetIntegerData(DataString, IPos, SepType, Me.NumEffCurveFitConsts, ErrFlag)
            ReDim Me.mvarEffCurveFitConstant(Abs(Me.NumEffCurveFitConsts))
            For Index = 0 To Abs(Me.NumEffCurveFitConsts) - 1
                GetSingleData(DataString, IPos, SepType, Me.mvarEffCurveFitConstant(Index), ErrFlag)
            Next
            ' A positive efficiency count whose values NonZeroElementsExist reports as having no
            ' nonzero element is cut to 0. The values stay in the array, but count-bounded loops
            ' ignore them, so CheckEfficiencyDataExists returns False for a Polynomial fit.
            If Me.NumEffCurveFitConsts > 0 Then
                If NonZeroElementsExist(Me.mvarEffCurveFitConstant, 0, -1) = False Then
                    Me.NumEffCurveFitConsts = 0
                End If
            End If


            GetIntegerData(DataString, IPos, SepType, Me.RunoutFlowType, ErrFlag)
            GetSingleData(DataString, IPos, SepType, Me.RunoutFlow, ErrFlag)
            GetStringData(DataString, IPos, SepType, Me.RunoutFlowUnits, ErrFlag, True)
            If DataStringVersion >= 1 Then
                GetSingleData(DataString, IPos, SepType, Me.BEPUser, ErrFlag)
                GetStringData(DataString, IPos, SepType, Me.BEPUserUnits, ErrFlag, True)
                ' Without valid BEP units the stored value is the calculated BEP, as BuildData
                ' wrote it, so it moves to BEPCalc and BEPUser is cleared.
                If UnitsExist(Me.BEPUserUnits) = False Then
                    Me.BEPCalc = Me.BEPUser
                    Me.BEPUser = 0
                End If
            End If
            If DataStringVersion >= 11 Then
                GetIntegerData(DataString, IPos, SepType, Me.PORSourceType, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.PORUpper, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.PORLower, ErrFlag)

                GetSingleData(DataString, IPos, SepType, Me.AORLowFlowFullSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORLowFlowMinSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORHighFlowFullSpeed, ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.AORHighFlowMinSpeed, ErrFlag)
                GetStringData(DataString, IPos, SepType, Me.AORFlowUnits, ErrFlag, True)


            End If

            ' Recomputes the cached NPSH and efficiency flags now that fit types, constants and
            ' RawDataFileName are loaded.
            Me.UpdateCheckForDataExist()


        Catch ex As Exception
            WriteLog(ex)
        End Try
    End Sub
#End Region


#Region "BuildConfigScenarioData"


#Region "  BuildConfigScenarioData"
    ''' <summary>
    ''' Walks ScenarioString from IPos and ParentString from ParentPos field by field in BuildData's
    ''' order, passing each pair to CompareDataString; TempString, handed to every compare call, is
    ''' what is returned. Field numbers follow the record: 1–7 up to the head count, 8 head
    ''' constants, 9–11 file name, NPSH type and count, 12 NPSH constants, 13–16, 17 efficiency
    ''' constants, 18–20 runout, 21–22 BEP, 23–30 POR/AOR.
    ''' </summary>
    Friend Function BuildConfigScenarioData _
(ByRef ActionType As Integer, _
 ByRef IPos As Integer, _
 ByRef ScenarioString As String, _
 ByRef ParentPos As Integer, _
 ByRef ParentString As String, _
 ByRef SepType As Integer, _
 ByRef ConfigDataSource As DataSourceEnum, _
 ByRef ScenarioName As String, _
 ByRef ScenarioAppNum As Integer, _
 ByRef ScenarioDataVer As Integer, _
 ByRef ParentAppNum As Integer, _
 ByRef ParentDataVer As Integer) As String

        ' // ** Declarations ** //
        If EXE_Mode Then On Error Resume Next
        Dim TempString As String = ""
        Dim ReadStr As String 'Scenario Data
        Dim CompareStr As String 'Config Data
        Dim ScenarioLen As Integer 'Scenario Data
        Dim ConfigLen As Integer 'Config Data
        Dim CurDataSource As DataSourceEnum
        Dim DestinationFieldChange As Integer 'nonzero if Data in config different then scenario
        Dim Index As Integer
        Dim DataExists As Boolean
        Dim OldConfigDataSource As DataSourceEnum
        Dim UnitsReadStr As String
        Dim UnitsCompareStr As String
        Dim ConversionDisabled As Boolean
        Dim NumSets As Integer
        Dim ItemValueDataLen As Integer
        Dim GroupDataCountLen As Integer


        ' Fields 1 to 7. Field 7, the head count, goes through SetCounterFieldInfo, whose output
        ' variables feed the group compare that follows. Plain fields reset DestinationFieldChange
        ' to 0.
        Index = 1
        Do
            GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
            GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
            Select Case Index
                Case 7

                    SetCounterFieldInfo(ActionType, 1, GroupDataCountLen, IPos, ScenarioString, ItemValueDataLen, ParentPos, ParentString, SepType, ReadStr, CompareStr, ScenarioLen, DestinationFieldChange, 0)
                Case Else
                    DestinationFieldChange = 0
            End Select
            CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, DestinationFieldChange)
            Index = Index + 1
        Loop While Index <= 7
        ' NumSets takes the field number of the variable group being compared (8, 12, 17).
        NumSets = 8

        CompareVariableDataString(ActionType, 1, NumSets, 1, TempString, GroupDataCountLen, IPos, ScenarioString, ItemValueDataLen, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, DestinationFieldChange, False, -999)

        'Scenario Data
        DataExists = False
        ' Fields 9 to 11: raw data file name, NPSH fit type, and NPSH count.
        Index = 9
        Do
            GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
            GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
            Select Case Index
                Case 11

                    SetCounterFieldInfo(ActionType, 1, GroupDataCountLen, IPos, ScenarioString, ItemValueDataLen, ParentPos, ParentString, SepType, ReadStr, CompareStr, ScenarioLen, DestinationFieldChange, 0)
                Case 9
                    DestinationFieldChange = 0
                    If ActionType = 3 Then
                        ReadStr = ""
                        CompareStr = "" 'fake the means all items are always different so 
                    Else
                        If ReadStr = "-" Then
                            ReadStr = "" 'this is a workaround for a bug for 5.25 and earlier
                            ScenarioLen = 1 'scenario is a blank string, assume this is a long string flag issue
                        End If
                    End If
                Case Else
                    DestinationFieldChange = 0
            End Select
            CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, DestinationFieldChange)
            Index = Index + 1
        Loop While Index <= 11
        ' ConfigDataSource is saved before the NPSH group compare. When ActionType is 3 and
        ' DataExists is True, any change that compare made to it is undone.
        OldConfigDataSource = ConfigDataSource
        NumSets = 12
        CompareVariableDataString(ActionType, 1, NumSets, 1, TempString, GroupDataCountLen, IPos, ScenarioString, ItemValueDataLen, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, DestinationFieldChange, DataExists, -999)
        If ActionType = 3 And DataExists = True Then
            ConfigDataSource = OldConfigDataSource
        End If
        ' Fields 13 to 16: affinity exponent, minimum NPSH, efficiency fit type, and efficiency
        ' count.
        Index = 13
        Do
            GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
            GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
            Select Case Index
                Case 16

                    SetCounterFieldInfo(ActionType, 1, GroupDataCountLen, IPos, ScenarioString, ItemValueDataLen, ParentPos, ParentString, SepType, ReadStr, CompareStr, ScenarioLen, DestinationFieldChange, 0)
                Case Else
                    DestinationFieldChange = 0
            End Select
            CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, DestinationFieldChange)
            Index = Index + 1
        Loop While Index <= 16
        NumSets = 17
        CompareVariableDataString(ActionType, 1, NumSets, 1, TempString, GroupDataCountLen, IPos, ScenarioString, ItemValueDataLen, ParentPos, ParentString, SepType, ConfigDataSource, ScenarioName, DestinationFieldChange, False, -999)
        DataExists = False
        ' Fields 18 to 20, runout type, flow and units, are compared as plain fields.
        Index = 18
        Do
            GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
            GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
            CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, 0)
            Index = Index + 1
        Loop While Index <= 20

        ' Fields 21 and 22 are the BEP value and its units. At 21 both are read from each record
        ' that has them, and 22 reuses the saved units string without reading again. A record
        ' below version 1 contributes a blank of length 1, and its position does not move.
        For Index = 21 To 22
            If ScenarioDataVer >= 1 Then
                If Index = 21 Then
                    GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
                    GetStringData(ScenarioString, IPos, SepType, UnitsReadStr, ScenarioLen, True)
                    ' When ActionType is 3 and the scenario's BEP units fail UnitsExist, field 21
                    ' compares the parent's value against itself, provided the parent has the
                    ' field.
                    If ActionType = 3 And UnitsExist(UnitsReadStr) = False Then
                        ConversionDisabled = True
                    Else
                        ConversionDisabled = False
                    End If
                ElseIf Index = 22 Then
                    ReadStr = UnitsReadStr
                End If
            Else
                ScenarioLen = 1
                ReadStr = ""
            End If
            If ParentDataVer >= 1 Then
                If Index = 21 Then
                    GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
                    GetStringData(ParentString, ParentPos, SepType, UnitsCompareStr, ConfigLen, True)
                    If ConversionDisabled Then
                        ReadStr = CompareStr
                    End If
                ElseIf Index = 22 Then
                    CompareStr = UnitsCompareStr
                End If
            Else
                ConfigLen = 1
                CompareStr = ""
            End If
            CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, 0)
        Next Index
        ' POR/AOR fields 23–30 exist only from version 11. When both records have them, they are
        ' compared pairwise. When only one does, its eight fields are compared against blanks of
        ' length 1, so only that record's position advances.
        If ScenarioDataVer >= 11 And ParentDataVer >= 11 Then
            For Index = 23 To 30
                GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
                GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
                CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, 0)
            Next
        Else
            If ScenarioDataVer >= 11 Then 'don' remove for version 10

                ' Eight passes for the eight POR/AOR fields; the index value is not used inside
                ' the loop.
                For Index = 139 To 146
                    GetStringData(ScenarioString, IPos, SepType, ReadStr, ScenarioLen, True)
                    ConfigLen = 1
                    CompareStr = ""
                    CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, 0)
                Next Index
            End If
            If ParentDataVer >= 11 Then


                For Index = 139 To 146
                    ScenarioLen = 1
                    ReadStr = ""
                    GetStringData(ParentString, ParentPos, SepType, CompareStr, ConfigLen, True)
                    CompareDataString(ActionType, TempString, ReadStr, CompareStr, CurDataSource, ConfigDataSource, ScenarioLen, ConfigLen, 0)
                Next Index
            End If
        End If
        BuildConfigScenarioData = TempString
    End Function
#End Region

#End Region

#Region "Public Method CheckEfficiencyDataExists"
    ''' <summary>
    ''' For a Polynomial fit, returns True when any of the first NumEffCurveFitConsts constants is
    ''' above 0; zero or negative constants alone give False. For MeasuredData, returns True only
    ''' when RawDataFileName is non-empty, the raw data manager returns an index above 0 for it, and
    ''' that set reports Y data at index 3. Any other fit type gives False.
    ''' </summary>
    Friend Function CheckEfficiencyDataExists() As Boolean
        Dim RawDataManagerIndex As Integer
        Dim DataSetOut As RawDataSet
        Dim FlowDatIndex As Integer
        Dim Index As Integer
        CheckEfficiencyDataExists = False
        Select Case Me.EffCurveFitType
            Case ePumpCurveFitType.Polynomial
                For Index = 0 To Me.NumEffCurveFitConsts - 1
                    If Me.mvarEffCurveFitConstant(Index) > 0 Then
                        CheckEfficiencyDataExists = True
                        Exit For
                    End If
                Next
            Case ePumpCurveFitType.MeasuredData
                If EmptyString(Me.RawDataFileName) = False Then
                    RawDataManagerIndex = ComponentData.RawDataManager.GetDataSetIndex(Me.RawDataFileName)
                    ' An index of 0 or less is treated as no data set, leaving the result False.
                    If RawDataManagerIndex > 0 Then
                        DataSetOut = ComponentData.RawDataManager(RawDataManagerIndex)
                        FlowDatIndex = 3
                        CheckEfficiencyDataExists = DataSetOut.YDataExists(FlowDatIndex)
                    End If
                End If
        End Select

    End Function
#End Region


#Region "class terminate"
    Private Sub Class_Terminate_Renamed()
    End Sub
#End Region

#Region "CheckNPSHDataExists"
    ''' <summary>
    ''' Same rules as CheckEfficiencyDataExists, applied to the NPSH fit type and constants, with Y
    ''' data index 2.
    ''' </summary>
    Private Function CheckNPSHDataExists() As Boolean
        Dim RawDataManagerIndex As Integer
        Dim FlowDatIndex As Integer
        Dim Index As Integer
        Dim DataSetOut As RawDataSet
        CheckNPSHDataExists = False

        Select Case Me.NPSHCurveFitType
            Case ePumpCurveFitType.Polynomial
                For Index = 0 To Me.NumNPSHCurveFitConsts - 1
                    If Me.mvarNPSHCurveFitConstant(Index) > 0 Then
                        CheckNPSHDataExists = True
                        Exit For
                    End If
                Next
            Case ePumpCurveFitType.MeasuredData
                If EmptyString(Me.RawDataFileName) = False Then
                    RawDataManagerIndex = ComponentData.RawDataManager.GetDataSetIndex(Me.RawDataFileName)
                    If RawDataManagerIndex > 0 Then
                        DataSetOut = ComponentData.RawDataManager(RawDataManagerIndex)
                        FlowDatIndex = 2
                        CheckNPSHDataExists = DataSetOut.YDataExists(FlowDatIndex)
                    End If
                End If
        End Select
    End Function
#End Region


#Region "SetupSolverConstants"
    ''' <summary>
    ''' Rebuilds the solver arrays from the user constants, using the units and pressure, flow and
    ''' power types of JctObj(|JctIndex|).JPump and the density from getDensity(0). Each constant i
    ''' is scaled by a unit factor and divided by a flow factor to the power i. Example: with
    ''' density × Convert_To_CFS = 2, a gauge volumetric head constant c2 = 8 becomes GetHtoP ×
    ''' Convert_To_Feet × 8 / 4.
    ''' </summary>
    Friend Sub SetupSolverConstants(ByRef JctIndex As Integer)

        If EXE_Mode Then On Error Resume Next
        ' A negative junction index is accepted; only its magnitude picks the junction.
        Dim AbsJctIndex As Integer = Abs(JctIndex)
        Dim SolverDensity As Single
        Dim Index As Integer
        With JctObj(AbsJctIndex).JPump
            'Curve Fit Constants for Hydraulic Solver
            ReDim Me.mvarCurveFitConstantSolver(Me.NumCurveFitConsts)
            For Index = 0 To Me.NumCurveFitConsts - 1
                Me.mvarCurveFitConstantSolver(Index) = Me.mvarCurveFitConstant(Index)
            Next

            'NPSH Curve Constants for Hydraulic Solver
            ReDim Me.mvarNPSHCurveFitConstantSolver(Me.NumNPSHCurveFitConsts)
            For Index = 0 To Me.NumNPSHCurveFitConsts - 1
                Me.mvarNPSHCurveFitConstantSolver(Index) = Me.NPSHCurveFitConstantSolver(Index)
            Next

            'Efficiency Curve Constants for Hydraulic Solver
            ReDim Me.mvarEffCurveFitConstantSolver(Me.NumEffCurveFitConsts)
            For Index = 0 To Me.NumEffCurveFitConsts - 1
                Me.mvarEffCurveFitConstantSolver(Index) = Me.EffCurveFitConstantSolver(Index)
            Next

            ' Density is read once and reused for every constant. Volumetric cases require it
            ' above 0 because it multiplies the flow factor; most mass cases use RefDensityRatio
            ' instead and skip that check.
            SolverDensity = .getDensity(0)
            For Index = 0 To Me.NumCurveFitConsts - 1
                ' Gauge numerator: GetHtoP × Convert_To_Feet × c. Absolute numerator:
                ' RefDensityRatio × ConvertPressure(c, units, "", -1). Denominator: density ×
                ' Convert_To_CFS for volumetric flow, or RefDensityRatio × Convert_To_lbm_s for
                ' mass flow, raised to Index.
                Select Case .PressureType
                    Case ePressureType.Gauge
                        Select Case .FlowType
                            Case eFlowType.Volumetric
                                If SolverDensity > 0 Then
                                    Me.mvarCurveFitConstantSolver(Index) = (.GetHtoP * Convert_To_Feet(.PressureUnits) * Me.CurveFitConstant(Index)) / (SolverDensity * Convert_To_CFS(.FlowUnits)) ^ Index
                                End If
                            Case eFlowType.Mass
                                Me.mvarCurveFitConstantSolver(Index) = (.GetHtoP * Convert_To_Feet(.PressureUnits) * Me.CurveFitConstant(Index)) / (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_lbm_s(.FlowUnits, -1)) ^ Index
                        End Select

                    Case ePressureType.AbsolutePressure
                        Select Case .FlowType
                            Case eFlowType.Volumetric
                                If SolverDensity > 0 Then
                                    Me.mvarCurveFitConstantSolver(Index) = (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * ConvertPressure(Me.CurveFitConstant(Index), .PressureUnits, "", -1)) / (SolverDensity * Convert_To_CFS(.FlowUnits)) ^ Index
                                End If
                            Case eFlowType.Mass
                                Me.mvarCurveFitConstantSolver(Index) = (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * ConvertPressure(Me.CurveFitConstant(Index), .PressureUnits, "", -1)) / (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_lbm_s(.FlowUnits, -1)) ^ Index
                        End Select
                End Select
            Next
            ' Unlike head, gauge NPSH has no GetHtoP factor, while absolute NPSH divides by
            ' GetHtoP once before the flow term. Because ^ binds tighter than /, only the flow
            ' factor is raised to Index.
            For Index = 0 To Me.NumNPSHCurveFitConsts - 1
                Select Case .PressureType
                    Case ePressureType.Gauge
                        Select Case .FlowType
                            Case eFlowType.Volumetric
                                If SolverDensity > 0 Then
                                    Me.mvarNPSHCurveFitConstantSolver(Index) = (Convert_To_Feet(.PressureUnits) * Me.NPSHCurveFitConstant(Index)) / (SolverDensity * Convert_To_CFS(.FlowUnits)) ^ Index
                                End If
                            Case eFlowType.Mass
                                Me.mvarNPSHCurveFitConstantSolver(Index) = (Convert_To_Feet(.PressureUnits) * Me.NPSHCurveFitConstant(Index)) / (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_lbm_s(.FlowUnits, -1)) ^ Index
                        End Select
                    Case ePressureType.AbsolutePressure
                        Select Case .FlowType
                            Case eFlowType.Volumetric
                                If SolverDensity > 0 Then
                                    Me.mvarNPSHCurveFitConstantSolver(Index) = (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * ConvertPressure(Me.NPSHCurveFitConstant(Index), .PressureUnits, "", -1)) / .GetHtoP / (SolverDensity * Convert_To_CFS(.FlowUnits)) ^ Index
                                End If
                            Case eFlowType.Mass
                                If SolverDensity > 0 Then
                                    Me.mvarNPSHCurveFitConstantSolver(Index) = (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * ConvertPressure(Me.NPSHCurveFitConstant(Index), .PressureUnits, "", -1)) / .GetHtoP / (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_lbm_s(.FlowUnits, -1)) ^ Index
                                End If
                        End Select
                End Select
            Next

            ' Brake power scales by RefDensityRatio × Convert_To_Btu_p_s; hydraulic power scales
            ' by Convert_To_Decimal with no density ratio. Both use the same flow-factor
            ' denominators as head.
            For Index = 0 To Me.NumEffCurveFitConsts - 1
                Select Case .PowerType
                    Case ePowerType.Brake ' for brake HP, No sign conversion
                        Select Case .FlowType
                            Case eFlowType.Volumetric
                                If SolverDensity > 0 Then
                                    Me.mvarEffCurveFitConstantSolver(Index) = (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_Btu_p_s(.PowerUnits) * Me.EffCurveFitConstant(Index)) / (SolverDensity * Convert_To_CFS(.FlowUnits)) ^ Index
                                End If
                            Case eFlowType.Mass
                                Me.mvarEffCurveFitConstantSolver(Index) = (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_Btu_p_s(.PowerUnits) * Me.EffCurveFitConstant(Index)) / (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_lbm_s(.FlowUnits, -1)) ^ Index
                        End Select
                    Case ePowerType.Hydraulic
                        Select Case .FlowType
                            Case eFlowType.Volumetric
                                If SolverDensity > 0 Then
                                    Me.mvarEffCurveFitConstantSolver(Index) = (Convert_To_Decimal(.PowerUnits) * Me.EffCurveFitConstant(Index)) / (SolverDensity * Convert_To_CFS(.FlowUnits)) ^ Index
                                End If
                            Case eFlowType.Mass
                                Me.mvarEffCurveFitConstantSolver(Index) = (Convert_To_Decimal(.PowerUnits) * Me.EffCurveFitConstant(Index)) / (JctObj(AbsJctIndex).RefDensityRatio(SolverDensity) * Convert_To_lbm_s(.FlowUnits, -1)) ^ Index
                        End Select
                End Select
            Next

        End With
    End Sub
#End Region


    ''' <summary>
    ''' Refreshes both cached flags from the current fit types, constants and RawDataFileName. Call
    ''' it after changing any of these through the setters, since NPSHDataExists and
    ''' EfficiencyDataExists return only the cached values.
    ''' </summary>
    Friend Sub UpdateCheckForDataExist()
        Me.mvarNPSHDataExists = Me.CheckNPSHDataExists
        Me.mvarEfficiencyDataExists = Me.CheckEfficiencyDataExists
    End Sub
End Class
