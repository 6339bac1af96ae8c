''' <summary>
''' The sizing constraint sets of pipes or junctions (Optimization_Mod.PipeConstraints and
''' JctConstraints): each set has a name and its constraints (type, value, units, unit type),
''' numbered from 1. The constraint types are numbered 1..NumConstraintTypes.
''' The file section holds "Number Constraint Sets= N" and one line per set:
''' "name,count,type,value,units,unit type,...".
''' </summary>
Public Class DesignRequirementMgr

    Public Class ConstraintSetData
        Public SetName As String = ""
        Friend Types As New List(Of Integer)
        Friend Values As New List(Of Single)
        Friend Units As New List(Of String)
        Friend UnitTypes As New List(Of Integer)
        Public Function ConstraintType(ByVal I As Integer) As Integer
            Return If(I >= 1 AndAlso I <= Types.Count, Types(I - 1), 0)
        End Function
        Public Function ConstraintValue(ByVal I As Integer) As Single
            Return If(I >= 1 AndAlso I <= Values.Count, Values(I - 1), 0.0!)
        End Function
        Public Function ConstraintUnits(ByVal I As Integer) As String
            Return If(I >= 1 AndAlso I <= Units.Count, Units(I - 1), "")
        End Function
        Public Function ConstraintUnitType(ByVal I As Integer) As Integer
            Return If(I >= 1 AndAlso I <= UnitTypes.Count, UnitTypes(I - 1), 0)
        End Function
        Public Sub AddConstraint(ByVal CType_ As Integer, ByVal Value As Single, ByVal UnitsText As String, ByVal UnitType As Integer)
            Types.Add(CType_) : Values.Add(Value) : Units.Add(UnitsText) : UnitTypes.Add(UnitType)
        End Sub
    End Class

    Private mvarSets As New List(Of ConstraintSetData)
    Public NumConstraintTypes As Integer = 10

    Public ReadOnly Property NumConstraintSets As Integer
        Get
            Return mvarSets.Count
        End Get
    End Property
    Public Function ConstraintSet(ByVal Index As Integer) As ConstraintSetData
        If Index < 1 OrElse Index > mvarSets.Count Then Return New ConstraintSetData
        Return mvarSets(Index - 1)
    End Function
    Private mvarLimitSide As New Dictionary(Of Integer, Integer)
    ''' <summary>Whether constraint type N is an upper (1) or a lower (-1) limit.</summary>
    Default Public Property Item(ByVal N As Integer) As Integer
        Get
            Dim V As Integer
            If mvarLimitSide.TryGetValue(N, V) Then Return V
            Return 1
        End Get
        Set(ByVal value As Integer)
            mvarLimitSide(N) = value
        End Set
    End Property
    ''' <summary>The constraint type code of calculation type N (1..NumConstraintTypes).</summary>
    Public Function ConstraintType(ByVal N As Integer) As Integer
        Return If(N >= 1 AndAlso N <= NumConstraintTypes, N, 0)
    End Function

    Public Function AddSet(ByVal Data As ConstraintSetData) As Integer
        mvarSets.Add(Data)
        Return mvarSets.Count
    End Function
    Public Sub ClearAllSets()
        mvarSets.Clear()
    End Sub

    ''' <summary>Reads the sets from file FileNum, positioned after the section heading; ErrCode comes back above 0 on a read error.</summary>
    Public Sub ReadConstraintSetsFromFile(ByVal FileNum As Integer, ByRef ErrCode As Integer)
        ErrCode = 0
        Dim Head As String = NewLineInput(FileNum)
        Dim Pos As Integer = If(Head, "").IndexOf("="c)
        If Pos < 0 Then ErrCode = 1 : Exit Sub
        For i As Integer = 1 To CInt(Val(Head.Substring(Pos + 1)))
            Dim F() As String = NewLineInput(FileNum).Split(","c)
            If F.Length < 2 Then ErrCode = 2 : Exit Sub
            Dim S As New ConstraintSetData With {.SetName = AddFluidComma(F(0), True)}
            Dim N As Integer = CInt(Val(F(1)))
            For k As Integer = 0 To N - 1
                Dim B As Integer = 2 + 4 * k
                If F.Length < B + 4 Then ErrCode = 3 : Exit Sub
                S.AddConstraint(CInt(Val(F(B))), CSng(Val(F(B + 1))), F(B + 2), CInt(Val(F(B + 3))))
            Next
            mvarSets.Add(S)
        Next
    End Sub
End Class
