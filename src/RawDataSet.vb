''' <summary>
''' A table of data points: X values and one or more groups of Y values, with their units, the
''' values in solver units, linear interpolation in both directions, the text form that the
''' model file stores (BuildDataSetData / ParseDataSetData) and, for the sets that
''' RawDataSetMgr keeps, the list of objects (tag, scenario, type) that use the set.
''' Points and Y groups are numbered from 1.
''' </summary>
Public Class RawDataSet

    Public RefKey As String = ""
    Public XUnits As String = ""
    Public CurveType As Integer
    Public HeaderColumnNames As New List(Of String)
    Private mvarNumYGroups As Integer = 1
    Private mvarYUnits() As String = {"", ""}
    Private mvarX As New List(Of Double)
    Private mvarY As New List(Of Double())
    Private mvarCalc As New List(Of Integer)
    Private mvarXSolver() As Double = {}
    Private mvarYSolver()() As Double = {}
    Private mvarRefTag As New List(Of Integer)
    Private mvarRefScen As New List(Of Integer)
    Public RefObjType As Integer

#Region "Data"
    Public ReadOnly Property NumDataPoints As Integer
        Get
            Return mvarX.Count
        End Get
    End Property
    Public ReadOnly Property NumYGroups As Integer
        Get
            Return mvarNumYGroups
        End Get
    End Property

    Public Property YUnits(ByVal YGroup As Integer) As String
        Get
            If YGroup < 0 OrElse YGroup > mvarYUnits.GetUpperBound(0) Then Return ""
            Return mvarYUnits(YGroup)
        End Get
        Set(ByVal value As String)
            If YGroup > mvarYUnits.GetUpperBound(0) Then ReDim Preserve mvarYUnits(YGroup)
            mvarYUnits(YGroup) = value
        End Set
    End Property

    ''' <summary>Sets the number of Y groups; the values of groups kept stay.</summary>
    Public Sub ResetNumYGroups(ByVal NumGroups As Integer)
        mvarNumYGroups = Math.Max(NumGroups, 1)
        If mvarYUnits.GetUpperBound(0) < mvarNumYGroups Then ReDim Preserve mvarYUnits(mvarNumYGroups)
        For i As Integer = 0 To mvarY.Count - 1
            Dim Row() As Double = mvarY(i)
            ReDim Preserve Row(mvarNumYGroups)
            mvarY(i) = Row
        Next
    End Sub

    Public Sub ClearAllXYData()
        mvarX.Clear() : mvarY.Clear() : mvarCalc.Clear()
        mvarXSolver = {} : mvarYSolver = {}
    End Sub

    ''' <summary>
    ''' Adds Y to group YGroup at X. Group 1 (or an X not yet in the set) starts a new point; a
    ''' later group fills the point with that X. CalcPoint marks a calculated, not entered, point.
    ''' </summary>
    Public Function AddXYData(ByVal X As Double, ByVal Y As Double, ByVal YGroup As Integer, ByVal CalcPoint As Integer, ByVal SortByX As Boolean) As Integer
        If YGroup > mvarNumYGroups Then ResetNumYGroups(YGroup)
        Dim Index As Integer = -1
        If YGroup > 1 Then Index = mvarX.LastIndexOf(X)
        If Index < 0 Then
            Dim Row(mvarNumYGroups) As Double
            Row(YGroup) = Y
            If SortByX Then
                Index = 0
                While Index < mvarX.Count AndAlso mvarX(Index) <= X : Index += 1 : End While
                mvarX.Insert(Index, X) : mvarY.Insert(Index, Row) : mvarCalc.Insert(Index, CalcPoint)
            Else
                mvarX.Add(X) : mvarY.Add(Row) : mvarCalc.Add(CalcPoint)
                Index = mvarX.Count - 1
            End If
        Else
            mvarY(Index)(YGroup) = Y
        End If
        Return Index + 1
    End Function

    Public Function XValue(ByVal Point As Integer) As Double
        If Point < 1 OrElse Point > mvarX.Count Then Return 0
        Return mvarX(Point - 1)
    End Function
    Public Function YValue(ByVal Point As Integer, ByVal YGroup As Integer) As Double
        If Point < 1 OrElse Point > mvarX.Count OrElse YGroup < 0 OrElse YGroup > mvarNumYGroups Then Return 0
        Return mvarY(Point - 1)(YGroup)
    End Function

    Public ReadOnly Property GetMinXValue As Double
        Get
            If mvarX.Count = 0 Then Return 0
            Return mvarX.Min
        End Get
    End Property
    Public ReadOnly Property GetMaxXValue As Double
        Get
            If mvarX.Count = 0 Then Return 0
            Return mvarX.Max
        End Get
    End Property

    ''' <summary>How many points have a non-zero value in group YGroup.</summary>
    Public Function NumValidYDataPoints(ByVal YGroup As Integer) As Integer
        Dim N As Integer = 0
        For i As Integer = 1 To NumDataPoints
            If YValue(i, YGroup) <> 0 Then N += 1
        Next
        Return N
    End Function

    ''' <summary>True when group YGroup holds a non-zero value.</summary>
    Public Function YDataExists(ByVal YGroup As Integer) As Boolean
        For i As Integer = 1 To NumDataPoints
            If YValue(i, YGroup) <> 0 Then Return True
        Next
        Return False
    End Function
    ''' <summary>True when group YGroup does not hold the same value at every point.</summary>
    Public Function YDataVaries(ByVal YGroup As Integer) As Boolean
        For i As Integer = 2 To NumDataPoints
            If YValue(i, YGroup) <> YValue(1, YGroup) Then Return True
        Next
        Return False
    End Function

    ''' <summary>The X of the largest value of group YGroup (group 0 means X itself).</summary>
    Public Function GetIndependentAtMaxValue(ByVal YGroup As Integer) As Double
        If NumDataPoints = 0 Then Return 0
        Dim Best As Integer = 1
        For i As Integer = 2 To NumDataPoints
            If Column(i, YGroup) > Column(Best, YGroup) Then Best = i
        Next
        Return XValue(Best)
    End Function

    Private Function Column(ByVal Point As Integer, ByVal Col As Integer) As Double
        If Col = 0 Then Return XValue(Point)
        Return YValue(Point, Col)
    End Function

    ''' <summary>True when Other holds other points, groups or units.</summary>
    Public Function HasDataChanged(ByVal Other As RawDataSet) As Boolean
        If Other Is Nothing Then Return True
        Return Other.BuildDataSetData(False) <> BuildDataSetData(False)
    End Function

    ''' <summary>Equal when Obj is a set with the same points, groups and units.</summary>
    Public Overrides Function Equals(ByVal Obj As Object) As Boolean
        Return Not HasDataChanged(TryCast(Obj, RawDataSet))
    End Function

    Public Sub CopyMeFrom(ByVal Source As RawDataSet)
        RefKey = Source.RefKey : XUnits = Source.XUnits : CurveType = Source.CurveType
        HeaderColumnNames = New List(Of String)(Source.HeaderColumnNames)
        mvarNumYGroups = Source.mvarNumYGroups
        mvarYUnits = CType(Source.mvarYUnits.Clone, String())
        mvarX = New List(Of Double)(Source.mvarX)
        mvarY = Source.mvarY.Select(Function(r) CType(r.Clone, Double())).ToList
        mvarCalc = New List(Of Integer)(Source.mvarCalc)
        mvarXSolver = CType(Source.mvarXSolver.Clone, Double())
        mvarYSolver = Source.mvarYSolver.Select(Function(r) CType(r.Clone, Double())).ToArray
        RefObjType = Source.RefObjType
    End Sub
#End Region

#Region "Interpolation"
    ''' <summary>Linear interpolation of Y group YGroup at X, in the data's own units.</summary>
    Public Function GetInterpolatedValue(ByVal X As Double, ByVal YGroup As Integer, ByVal AllowExtrapolation As Boolean, ByVal InterpolateLogY As Boolean, Optional ByVal XColumn As Integer = 0) As Double
        Dim Xs(NumDataPoints - 1) As Double, Ys(NumDataPoints - 1) As Double
        For i As Integer = 1 To NumDataPoints
            Xs(i - 1) = Column(i, XColumn) : Ys(i - 1) = YValue(i, YGroup)
        Next
        Dim Outside As Boolean
        Return Interpolate(Xs, Ys, X, AllowExtrapolation, InterpolateLogY, Outside)
    End Function

    ''' <summary>X (or column XColumn) at which Y group YGroup takes the value Y.</summary>
    Public Function GetInterpolatedXValueFromY(ByVal Y As Double, ByVal YGroup As Integer, ByVal AllowExtrapolation As Boolean, ByVal XColumn As Integer, ByVal InterpolateLogY As Boolean) As Double
        Dim Xs(NumDataPoints - 1) As Double, Ys(NumDataPoints - 1) As Double
        For i As Integer = 1 To NumDataPoints
            Xs(i - 1) = Column(i, XColumn) : Ys(i - 1) = YValue(i, YGroup)
        Next
        Dim Outside As Boolean
        Return Interpolate(Ys, Xs, Y, AllowExtrapolation, False, Outside)
    End Function

    ''' <summary>
    ''' Interpolation in solver units (SetupArraysInSolverUnits must have run). XColumn 0 uses X,
    ''' k uses Y group k as the independent value. ExtendedOut comes back True when X lies outside
    ''' the data; ValveWithKData interpolates K data as 1/Sqrt(K), the way a valve's opening varies.
    ''' </summary>
    Public Function GetInterpolatedValueSolverUnits(ByVal X As Double, Optional ByVal YGroup As Integer = 1, Optional ByVal AllowExtrapolation As Boolean = True, Optional ByVal XColumn As Integer = 0, Optional ByRef ExtendedOut As Boolean = False, Optional ByVal ValveWithKData As Boolean = False, Optional ByVal InterpolateLogY As Boolean = False) As Double
        Dim N As Integer = mvarXSolver.Length
        If N = 0 Then SetupArraysInSolverUnits(-1, -1, -1, False) : N = mvarXSolver.Length
        Dim Xs(N - 1) As Double, Ys(N - 1) As Double
        For i As Integer = 0 To N - 1
            Xs(i) = If(XColumn = 0, mvarXSolver(i), mvarYSolver(i)(XColumn))
            Ys(i) = mvarYSolver(i)(YGroup)
            If ValveWithKData Then Ys(i) = If(Ys(i) > 0, 1 / Math.Sqrt(Ys(i)), 0)
        Next
        Dim Value As Double = Interpolate(Xs, Ys, X, AllowExtrapolation, InterpolateLogY, ExtendedOut)
        If ValveWithKData Then Value = If(Value > 0, 1 / (Value * Value), 1.0E+30)
        Return Value
    End Function

    ''' <summary>
    ''' For a tank's height-volume table (X height, Y group 1 volume, solver units): the height
    ''' reached from Height when the volume changes by VolumeChange.
    ''' </summary>
    Public Function GetInterpolatedXValueFromVolume(ByVal Height As Double, ByVal VolumeChange As Double) As Double
        Dim Volume As Double = GetInterpolatedValueSolverUnits(Height, 1, True, 0, False, False, False)
        Dim N As Integer = mvarXSolver.Length
        Dim Hs(N - 1) As Double, Vs(N - 1) As Double
        For i As Integer = 0 To N - 1
            Hs(i) = mvarXSolver(i) : Vs(i) = mvarYSolver(i)(1)
        Next
        Dim Outside As Boolean
        Return Interpolate(Vs, Hs, Volume + VolumeChange, True, False, Outside)
    End Function

    Private Shared Function Interpolate(ByVal Xs() As Double, ByVal Ys() As Double, ByVal X As Double, ByVal AllowExtrapolation As Boolean, ByVal LogY As Boolean, ByRef Outside As Boolean) As Double
        Outside = False
        Dim N As Integer = Xs.Length
        If N = 0 Then Return 0
        If N = 1 Then Outside = (X <> Xs(0)) : Return Ys(0)
        Dim Order() As Integer = Enumerable.Range(0, N).OrderBy(Function(k) Xs(k)).ToArray
        Dim Lo As Integer = 0
        If X <= Xs(Order(0)) Then
            Outside = X < Xs(Order(0))
            If Not AllowExtrapolation Then Return Ys(Order(0))
            Lo = 0
        ElseIf X >= Xs(Order(N - 1)) Then
            Outside = X > Xs(Order(N - 1))
            If Not AllowExtrapolation Then Return Ys(Order(N - 1))
            Lo = N - 2
        Else
            While Xs(Order(Lo + 1)) < X : Lo += 1 : End While
        End If
        Dim X1 As Double = Xs(Order(Lo)), X2 As Double = Xs(Order(Lo + 1))
        Dim Y1 As Double = Ys(Order(Lo)), Y2 As Double = Ys(Order(Lo + 1))
        If X2 = X1 Then Return Y1
        If LogY AndAlso Y1 > 0 AndAlso Y2 > 0 Then Return Math.Exp(Math.Log(Y1) + (Math.Log(Y2) - Math.Log(Y1)) * (X - X1) / (X2 - X1))
        Return Y1 + (Y2 - Y1) * (X - X1) / (X2 - X1)
    End Function
#End Region

#Region "Solver units"
    ''' <summary>A value in the given units, in the solver's units ("" as target means solver units).</summary>
    Private Shared Function ToSolver(ByVal Value As Double, ByVal Units As String) As Double
        If Not UnitsExist(Units) Then Return Value
        If Units.Trim.StartsWith("deg", StringComparison.OrdinalIgnoreCase) Then Return Units_Mod.ConvertTemperature(Value, Units, "")
        Return Value * Units_Mod.GetConversionFactor(-1, Units, "")
    End Function

    ''' <summary>
    ''' Fills the solver-unit copies of X and every Y group. A family argument of -1 takes the
    ''' units of the data; the last argument keeps arrays already set up.
    ''' </summary>
    Public Sub SetupArraysInSolverUnits(ByVal XFamily As Integer, ByVal YFamily As Integer, ByVal YGroup As Integer, ByVal KeepIfSetUp As Boolean)
        If KeepIfSetUp AndAlso mvarXSolver.Length = NumDataPoints Then Exit Sub
        ReDim mvarXSolver(NumDataPoints - 1)
        ReDim mvarYSolver(NumDataPoints - 1)
        For i As Integer = 0 To NumDataPoints - 1
            mvarXSolver(i) = ToSolver(mvarX(i), XUnits)
            Dim Row(mvarNumYGroups) As Double
            For k As Integer = 1 To mvarNumYGroups
                Row(k) = ToSolver(mvarY(i)(k), YUnits(k))
            Next
            mvarYSolver(i) = Row
        Next
    End Sub

    Public Function XValueSolverUnits(ByVal Point As Integer) As Double
        If Point < 1 OrElse Point > mvarXSolver.Length Then Return 0
        Return mvarXSolver(Point - 1)
    End Function
    Public Function YValueSolverUnits(ByVal Point As Integer, ByVal YGroup As Integer) As Double
        If Point < 1 OrElse Point > mvarYSolver.Length Then Return 0
        Return mvarYSolver(Point - 1)(YGroup)
    End Function
    Public ReadOnly Property MinXSolver As Double
        Get
            If mvarXSolver.Length = 0 Then Return 0
            Return mvarXSolver.Min
        End Get
    End Property
    Public ReadOnly Property MaxXSolver As Double
        Get
            If mvarXSolver.Length = 0 Then Return 0
            Return mvarXSolver.Max
        End Get
    End Property

    ''' <summary>Sets point Point's solver values directly (a calculated point).</summary>
    Public Sub AdjustXYSolver(ByVal Point As Integer, ByVal X As Double, ByVal Y As Double, ByVal CalcPoint As Integer)
        If Point < 1 OrElse Point > mvarXSolver.Length Then Exit Sub
        mvarXSolver(Point - 1) = X
        mvarYSolver(Point - 1)(1) = Y
        If Point <= mvarCalc.Count Then mvarCalc(Point - 1) = CalcPoint
    End Sub
#End Region

#Region "Model file text"
    ''' <summary>
    ''' The set as comma-separated fields: [key,] X units, number of groups, the groups' units,
    ''' curve type, number of points, then each point's X and Y values.
    ''' </summary>
    Public Function BuildDataSetData(ByVal IncludeKey As Boolean) As String
        Dim S As New System.Text.StringBuilder
        If IncludeKey Then S.Append(RemoveFluidComma(RefKey, "", True) & ",")
        S.Append(NoneIfEmpty(XUnits) & "," & mvarNumYGroups.ToString)
        For k As Integer = 1 To mvarNumYGroups
            S.Append("," & NoneIfEmpty(YUnits(k)))
        Next
        S.Append("," & CurveType.ToString & "," & NumDataPoints.ToString)
        For i As Integer = 0 To NumDataPoints - 1
            S.Append("," & CDecimalWrite(ToSTR(mvarX(i))))
            For k As Integer = 1 To mvarNumYGroups
                S.Append("," & CDecimalWrite(ToSTR(mvarY(i)(k))))
            Next
        Next
        Return S.ToString
    End Function

    Public Sub ParseDataSetData(ByRef DataString As String, ByRef IPos As Integer, ByVal IncludeKey As Boolean)
        Dim ErrFlag As Integer, Sep As Integer = 0, T As String = "", N As Integer, G As Integer
        If IncludeKey Then GetStringData(DataString, IPos, Sep, T, ErrFlag, True) : RefKey = AddFluidComma(T, True)
        GetStringData(DataString, IPos, Sep, XUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, Sep, G, ErrFlag)
        ClearAllXYData()
        ResetNumYGroups(G)
        For k As Integer = 1 To mvarNumYGroups
            GetStringData(DataString, IPos, Sep, T, ErrFlag, True) : YUnits(k) = T
        Next
        GetIntegerData(DataString, IPos, Sep, CurveType, ErrFlag)
        GetIntegerData(DataString, IPos, Sep, N, ErrFlag)
        For i As Integer = 1 To N
            Dim X As Double, Row(mvarNumYGroups) As Double
            GetStringData(DataString, IPos, Sep, T, ErrFlag, True) : X = Val(T)
            For k As Integer = 1 To mvarNumYGroups
                GetStringData(DataString, IPos, Sep, T, ErrFlag, True) : Row(k) = Val(T)
            Next
            mvarX.Add(X) : mvarY.Add(Row) : mvarCalc.Add(0)
        Next
    End Sub

    Private Shared Function NoneIfEmpty(ByVal Text As String) As String
        If String.IsNullOrEmpty(Text) Then Return "None"
        Return Text.Trim
    End Function
#End Region

#Region "References"
    Public ReadOnly Property NumRefObjects As Integer
        Get
            Return mvarRefTag.Count
        End Get
    End Property
    Public Function RefObjTag(ByVal Index As Integer) As Integer
        If Index < 1 OrElse Index > mvarRefTag.Count Then Return 0
        Return mvarRefTag(Index - 1)
    End Function
    Public Function RefObjectScenarioNum(ByVal Index As Integer) As Integer
        If Index < 1 OrElse Index > mvarRefScen.Count Then Return 0
        Return mvarRefScen(Index - 1)
    End Function

    ''' <summary>Adds object Tag of scenario ScenarioNum as a user of the set; returns its index (an existing one when already there).</summary>
    Public Function AddRefObj(ByVal Tag As Integer, ByVal ScenarioNum As Integer, ByVal ObjType As Integer) As Integer
        For i As Integer = 0 To mvarRefTag.Count - 1
            If mvarRefTag(i) = Tag AndAlso mvarRefScen(i) = ScenarioNum Then Return i + 1
        Next
        mvarRefTag.Add(Tag) : mvarRefScen.Add(ScenarioNum)
        RefObjType = ObjType
        Return mvarRefTag.Count
    End Function
    Public Sub RemoveRefObj(ByVal Tag As Integer, ByVal ScenarioNum As Integer)
        For i As Integer = mvarRefTag.Count - 1 To 0 Step -1
            If mvarRefTag(i) = Tag AndAlso mvarRefScen(i) = ScenarioNum Then mvarRefTag.RemoveAt(i) : mvarRefScen.RemoveAt(i)
        Next
    End Sub
    ''' <summary>Drops the references of scenario ScenarioNum (0: of every scenario).</summary>
    Public Sub ClearAllReferences(ByVal ScenarioNum As Integer)
        For i As Integer = mvarRefTag.Count - 1 To 0 Step -1
            If ScenarioNum = 0 OrElse mvarRefScen(i) = ScenarioNum Then mvarRefTag.RemoveAt(i) : mvarRefScen.RemoveAt(i)
        Next
    End Sub
    ''' <summary>A scenario was deleted: its references go and later scenario numbers move down by one.</summary>
    Public Sub DeleteAndShiftScenarioReferences(ByVal ScenarioIndex As Integer)
        ClearAllReferences(ScenarioIndex)
        For i As Integer = 0 To mvarRefScen.Count - 1
            If mvarRefScen(i) > ScenarioIndex Then mvarRefScen(i) -= 1
        Next
    End Sub

    ''' <summary>"key,type,count,tag,scenario,..."; with OnlyIncludeScenariosWritten only the scenarios being saved.</summary>
    Public Function BuildDataSetReference(ByVal OnlyIncludeScenariosWritten As Boolean) As String
        Dim Pairs As New List(Of String)
        For i As Integer = 0 To mvarRefTag.Count - 1
            If OnlyIncludeScenariosWritten AndAlso Not ComponentData.ScenarioMgr.IsScenarioBeingWritten(mvarRefScen(i)) Then Continue For
            Pairs.Add(mvarRefTag(i).ToString & "," & mvarRefScen(i).ToString)
        Next
        Dim S As String = RemoveFluidComma(RefKey, "", True) & "," & RefObjType.ToString & "," & Pairs.Count.ToString
        If Pairs.Count > 0 Then S &= "," & String.Join(",", Pairs)
        Return S
    End Function

    Public Sub ParseDataSetReferences(ByRef DataString As String, ByRef IPos As Integer)
        Dim ErrFlag As Integer, Sep As Integer = 0, T As String = "", N As Integer, Tag As Integer, Scen As Integer
        GetStringData(DataString, IPos, Sep, T, ErrFlag, True)
        GetIntegerData(DataString, IPos, Sep, RefObjType, ErrFlag)
        GetIntegerData(DataString, IPos, Sep, N, ErrFlag)
        For i As Integer = 1 To N
            GetIntegerData(DataString, IPos, Sep, Tag, ErrFlag)
            GetIntegerData(DataString, IPos, Sep, Scen, ErrFlag)
            AddRefObj(Tag, Scen, RefObjType)
        Next
    End Sub

    ''' <summary>Writes the set's references to the debug output.</summary>
    Public Sub PrintRawDataReferences()
        Debug.WriteLine("Raw data set " & RefKey & ": " & NumRefObjects.ToString & " reference(s)")
        For i As Integer = 1 To NumRefObjects
            Debug.WriteLine("  object " & RefObjTag(i).ToString & " in scenario " & RefObjectScenarioNum(i).ToString)
        Next
    End Sub
#End Region

End Class
