''' <summary>
''' What the junction-type objects (valves, tanks, sprays, orifices ...) have in common, in the
''' pattern Pump follows: InitializeJctType sets the defaults, BuildJctTypeData and
''' ParseJctTypeData carry the type's data in the model file, and the loss, curve fit, transient
''' profile and event data sit here. JunctionCommon reaches the object of its type through
''' SpecificJunctionType.
''' </summary>
Public MustInherit Class JctTypeBase

    ''' <summary>
    ''' Subclass constructors overwrite JctTypeName and mvarMaxNumPipes, as JetPump does with "Jet
    ''' Pump" and 3. InitializeJctType hands both back to the junction, and the junction uses the
    ''' name when it has none of its own.
    ''' </summary>
    Protected Friend JctTypeName As String = "Junction"
    Protected Friend mvarMaxNumPipes As Integer = 2
    ''' <summary>
    ''' The index of the owning junction in JctObj, set by JunctionCommon.InitializeJctType and
    ''' ConnectPipes. While it is 0 or out of range, FirstPipeDiameterInches returns 0, so
    ''' UpdateLossFactorFromLoverD leaves LossValue alone.
    ''' </summary>
    Public ParentJctIndex As Integer

#Region "Loss data"
    ''' <summary>
    ''' LossType is the first field BuildJctTypeData writes and the first ParseJctTypeData reads.
    ''' Moving or inserting any of these saved fields changes the model file layout for every
    ''' junction type.
    ''' </summary>
    Public LossType As Integer
    ''' <summary>
    ''' A multiplier of 1 leaves the loss unchanged. InitializeJctType resets it to 1 for each new
    ''' type object.
    ''' </summary>
    Public LossMultiplierValue As Single = 1.0!
    Public FlowType As Integer
    Public FlowUnits As String = ""
    Public PressureType As Integer
    Public PressureUnits As String = ""
    Public CurveFitType As Integer
    Public NumCurveFitConsts As Integer
    ''' <summary>
    ''' JunctionCommon.UpdatePipeAreaForLoss uses this area, converted through RestrictedAreaUnits
    ''' to square feet, as the loss base only when BaseAreaType is above 1 and the area is positive.
    ''' </summary>
    Public RestrictedArea As Single
    Public RestrictedAreaUnits As String = ""
    Public JctHasRestrictedArea As Integer
    ''' <summary>
    ''' In JunctionCommon.UpdatePipeAreaForLoss, 1 selects the first outflow pipe, a value above 1
    ''' selects the restricted area, and anything else keeps the first pipe's area.
    ''' </summary>
    Public BaseAreaType As Integer
    Public BalanceEnergy As Boolean
    Public JctHasPipeValues As Boolean
    ''' <summary>
    ''' JunctionCommon.CheckAndSetIconColors divides the relief valve's or control valve's LastCv by
    ''' its full-open value to get the open-area ratio.
    ''' </summary>
    Public LastCv As Double
    Public ValveState As Integer
    Public OutputMassFlowAcc As Double
    Public OutputVolFlowAcc As Double
    ''' <summary>
    ''' Slot 0 backs LossValue, slot 1 backs LossValue2 and slot 2 backs LossValue3. The size is
    ''' fixed, so the properties index it without checks.
    ''' </summary>
    Protected mvarLossValue(2) As Single
    ''' <summary>
    ''' Starts with six constants (0..5). The setter grows the array, and the getter returns 0 past
    ''' its end.
    ''' </summary>
    Protected mvarCurveFitConstant(5) As Single
    ''' <summary>
    ''' Branch numbers index mvarKIn and mvarKOut directly, so slot 0 exists but is not a branch.
    ''' Both start with bound 3 and grow together in SetBranchK.
    ''' </summary>
    Protected mvarKIn(3) As Double
    Protected mvarKOut(3) As Double
    ''' <summary>
    ''' AddConstraint keeps names unique with a case-sensitive test, while FindConstraint ignores
    ''' case. "A" and "a" can therefore both be stored, and either is found by both spellings.
    ''' </summary>
    Private mvarConstraintNames As New List(Of String)

    ''' <summary>The loss value (K, Cv, Kv ... per LossType); the diameter state does not change the input value.</summary>
    Public Property LossValue(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Return mvarLossValue(0)
        End Get
        Set(ByVal value As Single)
            mvarLossValue(0) = value
        End Set
    End Property

    ''' <summary>Equivalent length L/D (group 2) and the 3-K constant (group 3) of the fitting.</summary>
    Public Property LossValue2(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Return mvarLossValue(1)
        End Get
        Set(ByVal value As Single)
            mvarLossValue(1) = value
        End Set
    End Property
    ''' <summary>
    ''' BuildJctTypeData writes only slot 0 of the loss values. Slots 1 and 2 reach the model file
    ''' only if a subclass's BuildTypeData writes them, although CloneType copies all three.
    ''' </summary>
    Public Property LossValue3(Optional ByVal DiaType As diaChangeEnum = diaChangeEnum.diaInput) As Single
        Get
            Return mvarLossValue(2)
        End Get
        Set(ByVal value As Single)
            mvarLossValue(2) = value
        End Set
    End Property

    ''' <summary>Diameter (inches) of the junction's first pipe, for the friction-factor based losses.</summary>
    Private Function FirstPipeDiameterInches(ByVal DiaType As diaChangeEnum) As Double
        ' Returning 0 tells UpdateLossFactorFromLoverD that there is no diameter yet, so it keeps
        ' the previous K.
        If ParentJctIndex <= 0 OrElse ParentJctIndex > MaxJctIndex Then Return 0
        ' The stored pipe index may carry a sign, so its magnitude is used. The first pipe sets
        ' the diameter whatever its flow direction.
        Dim P As Integer = Math.Abs(JctObj(ParentJctIndex).PipeIndex(1))
        If P <= 0 OrElse P > MaxPipeIndex Then Return 0
        ' IDFeet times 12 gives inches, the unit passed to f_t. An inside diameter of 0.5 ft gives
        ' 6 inches.
        Return PipeObj(P).IDFeet(DiaType) * 12
    End Function

    ''' <summary>
    ''' Recomputes K from the equivalent length: L/D from the standard table for
    ''' EquivLengthLossType (or the user's LossValueUser2), times the fully turbulent friction
    ''' factor of the first pipe's diameter.
    ''' </summary>
    Protected Sub UpdateLossFactorFromLoverD(ByVal DiaType As diaChangeEnum, ByVal StandardLoverD() As Single,
                                             ByVal EquivLengthLossType As Integer, ByVal LossValueUser2 As Single)
        ' A positive user L/D always wins. The table value replaces it only when LossValueUser2 is
        ' 0 or negative and EquivLengthLossType is a valid table index. With user 30 and type 2
        ' the result is 30; with user 0 and type 2 it is StandardLoverD(2).
        Dim LD As Single = LossValueUser2
        If EquivLengthLossType >= 0 AndAlso EquivLengthLossType <= StandardLoverD.GetUpperBound(0) AndAlso LD <= 0 Then LD = StandardLoverD(EquivLengthLossType)
        ' The L/D actually used is stored in slot 1 even when it is 0, so LossValue2 shows what
        ' the K came from.
        LossValue2 = LD
        Dim D As Double = FirstPipeDiameterInches(DiaType)
        ' K = f_t × L/D. With a friction factor of 0.015 and an L/D of 30, K = 0.45. When the
        ' diameter or L/D is not positive, LossValue keeps its previous value.
        If D > 0 AndAlso LD > 0 Then LossValue = CSng(FittingLossItem.f_t(D) * LD)
    End Sub

    ''' <summary>The loss value for the diameter state, as the solver indexes the object.</summary>
    Default Public ReadOnly Property Item(ByVal DiaType As diaChangeEnum) As Single
        Get
            ' As the default property, this lets the solver write TypeObject(DiaType) instead of
            ' naming LossValue.
            Return LossValue(DiaType)
        End Get
    End Property

    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            ' An out-of-range read, negative indexes included, gives 0 instead of raising an
            ' error. BuildJctTypeData therefore writes zeros for any constant counted in
            ' NumCurveFitConsts but never set.
            If Index < 0 OrElse Index > mvarCurveFitConstant.GetUpperBound(0) Then Return 0
            Return mvarCurveFitConstant(Index)
        End Get
        Set(ByVal value As Single)
            ' The array only grows, with ReDim Preserve keeping earlier constants. It does not
            ' shrink when NumCurveFitConsts drops.
            If Index > mvarCurveFitConstant.GetUpperBound(0) Then ReDim Preserve mvarCurveFitConstant(Index)
            mvarCurveFitConstant(Index) = value
        End Set
    End Property

    ''' <summary>Loss factor into and out of the junction for branch pipe 1..n.</summary>
    Public Function K_In(ByVal BranchIndex As Integer) As Double
        ' A branch outside the array gives 0, so a branch whose K was never set adds no loss.
        If BranchIndex < 0 OrElse BranchIndex > mvarKIn.GetUpperBound(0) Then Return 0
        Return mvarKIn(BranchIndex)
    End Function
    Public Function K_Out(ByVal BranchIndex As Integer) As Double
        If BranchIndex < 0 OrElse BranchIndex > mvarKOut.GetUpperBound(0) Then Return 0
        Return mvarKOut(BranchIndex)
    End Function
    Public Sub SetBranchK(ByVal BranchIndex As Integer, ByVal KIn As Double, ByVal KOut As Double)
        ' Both arrays are grown to the same bound together, so K_In and K_Out see matching sizes.
        If BranchIndex > mvarKIn.GetUpperBound(0) Then ReDim Preserve mvarKIn(BranchIndex), mvarKOut(BranchIndex)
        mvarKIn(BranchIndex) = KIn
        mvarKOut(BranchIndex) = KOut
    End Sub

    Public Sub AddConstraint(ByVal SetName As String)
        ' This test is case-sensitive, unlike FindConstraint.
        If Not mvarConstraintNames.Contains(SetName) Then mvarConstraintNames.Add(SetName)
    End Sub
    ''' <summary>
    ''' A linear scan comparing ordinal text without case, returning on the first match.
    ''' </summary>
    Public Function FindConstraint(ByVal SetName As String) As Boolean
        For Each Name As String In mvarConstraintNames
            If String.Equals(Name, SetName, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
#End Region

#Region "Transient profiles and events"
    ''' <summary>
    ''' These transient settings are saved after the type's own data only when CustomJctDataOnly is
    ''' False. JunctionCommon's same-named members read and write them through TypeData.
    ''' </summary>
    Public AbsoluteTime As Integer
    Public PctDependentValues As Integer
    Public TransientSpecialCondition As Integer
    Public TransientExists As Boolean
    ''' <summary>
    ''' Two profile slots, 0 and 1, created on demand by TransientData. Only slot 0 decides
    ''' TransientExists.
    ''' </summary>
    Protected mvarTransientData(1) As RawDataSet
    ''' <summary>
    ''' Stored as 0/1 integers so BuildJctTypeData and ParseJctTypeData can pass them directly.
    ''' RepeatTransient exposes them as Boolean.
    ''' </summary>
    Protected mvarRepeatTransient(1) As Integer
    ''' <summary>
    ''' -1 in a slot means no event; JunctionCommon.JctHasEvents treats any value of 0 or more as an
    ''' event. InitializeJctType sets both slots back to -1.
    ''' </summary>
    Protected mvarEventParameter() As Integer = {-1, -1}
    Protected mvarEventOperator(1) As Integer
    Protected mvarEventValue(1) As Single
    ''' <summary>
    ''' Units start empty, not Nothing. An empty unit is saved as "None".
    ''' </summary>
    Protected mvarEventValueUnits() As String = {"", ""}
    Protected mvarEventFirstObjectIndex(1) As Integer
    Protected mvarEventFirstLocation(1) As Integer
    Protected mvarEventSecondObjectIndex(1) As Integer
    Protected mvarEventSecondLocation(1) As Integer

    Public Function TransientData(ByVal Index As Integer) As RawDataSet
        ' Creates the data set on first use, so callers never get Nothing for slot 0 or 1. An
        ' index other than 0 or 1 is outside the array.
        If mvarTransientData(Index) Is Nothing Then mvarTransientData(Index) = New RawDataSet
        Return mvarTransientData(Index)
    End Function
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            ' Any nonzero stored value reads as True. A file value of 2 is written back as 2
            ' unless the setter has normalised it to 1.
            Return mvarRepeatTransient(Index) <> 0
        End Get
        Set(ByVal value As Boolean)
            mvarRepeatTransient(Index) = If(value, 1, 0)
        End Set
    End Property
    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            Return mvarEventParameter(Index)
        End Get
        Set(ByVal value As Integer)
            mvarEventParameter(Index) = value
        End Set
    End Property
    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            Return mvarEventOperator(Index)
        End Get
        Set(ByVal value As Integer)
            mvarEventOperator(Index) = value
        End Set
    End Property
    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            Return mvarEventValue(Index)
        End Get
        Set(ByVal value As Single)
            mvarEventValue(Index) = value
        End Set
    End Property
    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            Return mvarEventValueUnits(Index)
        End Get
        Set(ByVal value As String)
            mvarEventValueUnits(Index) = value
        End Set
    End Property
    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal value As Integer)
            mvarEventFirstObjectIndex(Index) = value
        End Set
    End Property
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstLocation(Index)
        End Get
        Set(ByVal value As Integer)
            mvarEventFirstLocation(Index) = value
        End Set
    End Property
    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal value As Integer)
            mvarEventSecondObjectIndex(Index) = value
        End Set
    End Property
    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondLocation(Index)
        End Get
        Set(ByVal value As Integer)
            mvarEventSecondLocation(Index) = value
        End Set
    End Property

    ''' <summary>A profile exists when slot 0 holds data points; relative profiles need the steady value.</summary>
    Public Overridable Sub SetupTransientData(ByVal SolverSetup As Boolean)
        ' Slot 1 alone never makes a profile exist. SolverSetup is not used in the base;
        ' overriding types receive it.
        TransientExists = mvarTransientData(0) IsNot Nothing AndAlso mvarTransientData(0).NumDataPoints > 0
    End Sub

    ''' <summary>Called after each transient step; the profile flag follows the data.</summary>
    Public Overridable Sub TransientUpdate()
        ' Re-deriving the flag after each step keeps TransientExists in line with slot 0 if a step
        ' changed its points.
        SetupTransientData(False)
    End Sub

    ''' <summary>
    ''' A profile that starts after time zero leaves the start of the transient undefined: that is
    ''' reported as inconsistent with the steady state.
    ''' </summary>
    Public Overridable Function SteadyTransientConsistent(ByVal Parent As JunctionCommon, ByRef InconsistencyText As String, ByVal ShowMessages As Boolean) As Boolean
        InconsistencyText = ""
        ' A junction with no profile is always consistent.
        If Not TransientExists Then Return True
        With TransientData(0)
            ' XValue is indexed from 1 here, so this is the first point's time. A first point at 2
            ' s fails with the message, a first point at 0 passes, and a negative start also
            ' passes.
            If .NumDataPoints > 0 AndAlso .XValue(1) > 0 Then
                InconsistencyText = "the transient data start after time zero"
                Return False
            End If
        End With
        Return True
    End Function
#End Region

#Region "Initialize, build and parse"
    ''' <summary>Sets the type's default values and returns its name, pipe count and special condition.</summary>
    Public Overridable Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        ' Name and pipe count come from the fields the subclass constructor set; the base always
        ' reports special condition 0.
        JctName = JctTypeName
        MaxNumPipes = mvarMaxNumPipes
        SpcCond = 0
        LossMultiplierValue = 1.0!
        ' A fresh array sets both event slots back to "no event".
        mvarEventParameter = {-1, -1}
        ' New empty data sets replace any profiles the object held before. TransientExists is not
        ' recomputed here.
        mvarTransientData(0) = New RawDataSet
        mvarTransientData(1) = New RawDataSet
    End Sub

    ''' <summary>The common loss, curve and transient fields, then the type's own (BuildTypeData).</summary>
    Public Function BuildJctTypeData(Optional ByVal CustomJctDataOnly As Boolean = False) As String
        Dim S As New System.Text.StringBuilder
        ' Each value is preceded by a comma, so the result starts with "," and is appended
        ' straight onto the junction's line by JunctionCommon.BuildData. ParseJctTypeData must
        ' read the same fields in this exact order.
        S.Append("," & LossType.ToString & "," & CDecimalWrite(ToSTR(LossValue)) & "," & CDecimalWrite(ToSTR(LossMultiplierValue)))
        S.Append("," & FlowType.ToString & "," & NoneIfEmpty(FlowUnits) & "," & PressureType.ToString & "," & NoneIfEmpty(PressureUnits))
        S.Append("," & CurveFitType.ToString & "," & NumCurveFitConsts.ToString)
        ' Exactly NumCurveFitConsts constants are written, and the parse reads that count back to
        ' know how many follow.
        For i As Integer = 0 To NumCurveFitConsts - 1
            S.Append("," & CDecimalWrite(ToSTR(CurveFitConstant(i))))
        Next
        S.Append("," & CDecimalWrite(ToSTR(RestrictedArea)) & "," & NoneIfEmpty(RestrictedAreaUnits))
        ' The subclass's own fields sit between the common loss data and the transient data.
        ' ParseJctTypeData calls ParseTypeData at the same point.
        S.Append(BuildTypeData())
        ' With CustomJctDataOnly, the transient settings, events and profiles are left out. The
        ' parse must be given the same flag, or it reads fields that were never written.
        If Not CustomJctDataOnly Then
            S.Append("," & PctDependentValues.ToString & "," & TransientSpecialCondition.ToString & "," & AbsoluteTime.ToString)
            S.Append("," & mvarRepeatTransient(0).ToString & "," & mvarRepeatTransient(1).ToString)
            For i As Integer = 0 To 1
                ' Four fields per event: parameter, operator, value and units. The event object
                ' indexes and locations are not part of this string.
                S.Append("," & mvarEventParameter(i).ToString & "," & mvarEventOperator(i).ToString & "," & CDecimalWrite(ToSTR(mvarEventValue(i))) & "," & NoneIfEmpty(mvarEventValueUnits(i)))
            Next
            ' True here, and False for the type's own data sets, must match the argument
            ' ParseDataSetData gets when reading them back.
            S.Append("," & TransientData(0).BuildDataSetData(True))
            S.Append("," & TransientData(1).BuildDataSetData(True))
        End If
        Return S.ToString
    End Function

    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByVal CustomJctDataOnly As Boolean, ByVal DataStringVersion As Integer, ByRef ErrFlag As Integer)
        Dim F As Single
        ' Each Get call reads one field at IPos and advances it. The sequence mirrors
        ' BuildJctTypeData field for field.
        GetIntegerData(DataString, IPos, SepType, LossType, ErrFlag)
        ' LossValue is a property with a parameter, so the value is read into a local first and
        ' then assigned.
        GetSingleData(DataString, IPos, SepType, F, ErrFlag) : LossValue = F
        GetSingleData(DataString, IPos, SepType, LossMultiplierValue, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, CurveFitType, ErrFlag)
        GetIntegerData(DataString, IPos, SepType, NumCurveFitConsts, ErrFlag)
        ' The count just read decides how many constants follow. The CurveFitConstant setter grows
        ' the array to fit them.
        For i As Integer = 0 To NumCurveFitConsts - 1
            GetSingleData(DataString, IPos, SepType, F, ErrFlag) : CurveFitConstant(i) = F
        Next
        GetSingleData(DataString, IPos, SepType, RestrictedArea, ErrFlag)
        GetStringData(DataString, IPos, SepType, RestrictedAreaUnits, ErrFlag, True)
        ParseTypeData(DataString, IPos, SepType, ErrFlag)
        If Not CustomJctDataOnly Then
            ' DataStringVersion is not consulted, so every version value is read with this same
            ' layout.
            GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
            For i As Integer = 0 To 1
                GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
            Next
            TransientData(0).ParseDataSetData(DataString, IPos, True)
            TransientData(1).ParseDataSetData(DataString, IPos, True)
            ' Recomputes TransientExists from the profile just read into slot 0.
            SetupTransientData(False)
        End If
    End Sub

    ''' <summary>
    ''' The public fields that the type's own class declares (numbers, flags, text and data
    ''' sets), in declaration order: BuildTypeData writes them and ParseTypeData reads them back.
    ''' </summary>
    Private Function TypeFields() As List(Of Reflection.FieldInfo)
        Dim Fields As New List(Of Reflection.FieldInfo)
        Dim T As Type = Me.GetType
        ' The walk stops before JctTypeBase, so the base's own public fields, which
        ' BuildJctTypeData writes separately, are not included twice.
        While T IsNot GetType(JctTypeBase)
            ' GetFields promises no order, so sorting by MetadataToken is what gives declaration
            ' order within one class level. DeclaredOnly keeps each level to its own fields.
            Dim Own = T.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly).OrderBy(Function(f) f.MetadataToken)
            ' Each level is inserted at the front, so base-most fields come first. For C deriving
            ' from B deriving from JctTypeBase, B's fields precede C's.
            Fields.InsertRange(0, Own)
            T = T.BaseType
        End While
        Return Fields
    End Function

    Protected Overridable Function BuildTypeData() As String
        Dim S As New System.Text.StringBuilder
        For Each F As Reflection.FieldInfo In TypeFields()
            Dim V As Object = F.GetValue(Me)
            ' The first matching case is taken. Fields of other types, such as enums, arrays or
            ' other objects, are skipped both here and in ParseTypeData, so they are not saved.
            Select Case True
                Case F.FieldType Is GetType(RawDataSet)
                    ' A Nothing data set is written as an empty one, so the reader still finds a
                    ' data set at this spot.
                    S.Append("," & If(V Is Nothing, New RawDataSet, CType(V, RawDataSet)).BuildDataSetData(False))
                Case F.FieldType Is GetType(String)
                    ' Commas in the text would split the field, so RemoveFluidComma strips them
                    ' and ParseTypeData restores them with AddFluidComma. Empty text becomes
                    ' "None".
                    S.Append("," & NoneIfEmpty(RemoveFluidComma(CStr(V), "", True)))
                Case F.FieldType Is GetType(Boolean)
                    S.Append(If(CBool(V), ",1", ",0"))
                Case F.FieldType Is GetType(Integer), F.FieldType Is GetType(Single), F.FieldType Is GetType(Double)
                    ' Integer, Single and Double fields all go through ToSTR and CDecimalWrite.
                    S.Append("," & CDecimalWrite(ToSTR(V)))
            End Select
        Next
        Return S.ToString
    End Function

    Protected Overridable Sub ParseTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef ErrFlag As Integer)
        For Each F As Reflection.FieldInfo In TypeFields()
            ' A data set is read from IPos by ParseDataSetData with False, matching
            ' BuildDataSetData(False), and replaces the field's object.
            If F.FieldType Is GetType(RawDataSet) Then
                Dim D As New RawDataSet
                D.ParseDataSetData(DataString, IPos, False)
                F.SetValue(Me, D)
                Continue For
            End If
            Dim T As String = ""
            Select Case True
                Case F.FieldType Is GetType(String)
                    GetStringData(DataString, IPos, SepType, T, ErrFlag, True)
                    ' "None" turns back into an empty string, and anything else gets its commas
                    ' restored.
                    F.SetValue(Me, If(T = "None", "", AddFluidComma(T, True)))
                Case F.FieldType Is GetType(Boolean)
                    GetStringData(DataString, IPos, SepType, T, ErrFlag, True)
                    ' Booleans were written as 1/0, and any nonzero number reads back as True.
                    F.SetValue(Me, Val(T) <> 0)
                Case F.FieldType Is GetType(Integer)
                    GetStringData(DataString, IPos, SepType, T, ErrFlag, True)
                    ' CInt rounds half to even, so a stored "2.5" reads as 2.
                    F.SetValue(Me, CInt(Val(T)))
                Case F.FieldType Is GetType(Single)
                    GetStringData(DataString, IPos, SepType, T, ErrFlag, True)
                    F.SetValue(Me, CSng(Val(T)))
                Case F.FieldType Is GetType(Double)
                    GetStringData(DataString, IPos, SepType, T, ErrFlag, True)
                    F.SetValue(Me, Val(T))
            End Select
        Next
    End Sub

    Protected Shared Function NoneIfEmpty(ByVal Text As String) As String
        ' Nothing and empty both become "None". Other text is trimmed, so surrounding spaces are
        ' not saved.
        If String.IsNullOrEmpty(Text) Then Return "None"
        Return Text.Trim
    End Function

    ''' <summary>A field-for-field copy (data sets included) for the temporary junctions of the graph and sizing forms.</summary>
    Public Overridable Function CloneType() As JctTypeBase
        ' MemberwiseClone copies value fields and shares every reference. The following lines
        ' replace each array, list and data set so the copy can be edited without touching the
        ' original.
        Dim Copy As JctTypeBase = CType(Me.MemberwiseClone, JctTypeBase)
        Copy.mvarLossValue = CType(mvarLossValue.Clone, Single())
        Copy.mvarCurveFitConstant = CType(mvarCurveFitConstant.Clone, Single())
        Copy.mvarConstraintNames = New List(Of String)(mvarConstraintNames)
        Copy.mvarKIn = CType(mvarKIn.Clone, Double())
        Copy.mvarKOut = CType(mvarKOut.Clone, Double())
        ' A fresh two-slot array; a slot that was Nothing in the original stays Nothing in the
        ' copy.
        Copy.mvarTransientData = New RawDataSet(1) {}
        For i As Integer = 0 To 1
            If mvarTransientData(i) IsNot Nothing Then
                Copy.mvarTransientData(i) = New RawDataSet
                Copy.mvarTransientData(i).CopyMeFrom(mvarTransientData(i))
            End If
        Next
        Copy.mvarRepeatTransient = CType(mvarRepeatTransient.Clone, Integer())
        Copy.mvarEventParameter = CType(mvarEventParameter.Clone, Integer())
        Copy.mvarEventOperator = CType(mvarEventOperator.Clone, Integer())
        Copy.mvarEventValue = CType(mvarEventValue.Clone, Single())
        Copy.mvarEventValueUnits = CType(mvarEventValueUnits.Clone, String())
        ' The subclass's data set fields are deep-copied through CopyMeFrom. Its other reference
        ' fields stay shared between original and copy.
        For Each F As Reflection.FieldInfo In TypeFields()
            If F.FieldType Is GetType(RawDataSet) AndAlso F.GetValue(Me) IsNot Nothing Then
                Dim D As New RawDataSet
                D.CopyMeFrom(CType(F.GetValue(Me), RawDataSet))
                F.SetValue(Copy, D)
            End If
        Next
        Return Copy
    End Function
#End Region

End Class
