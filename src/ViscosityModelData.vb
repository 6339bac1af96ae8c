''' <summary>
''' Viscosity model of the system fluid or of one pipe: the model index (Newtonian, power law,
''' Bingham, pulp stock ...), its constants and, for pulp stock, the pulp type.
''' </summary>
Public Class ViscosityModelData
    Public ViscosityModelIndex As Integer
    Public wa As Integer
    Public NonNewtonianOption As Integer
    Public PulpType As Integer
    Public ViscosityUnitsENUM As Integer
    Private mvarValue(4) As Single
    Private ReadOnly mvarStockNamesDuffy As New List(Of String)
    Private ReadOnly mvarStockNamesBH As New List(Of String)

    ''' <summary>Model constant 1..4 (power-law K and n, Bingham yield stress and plastic viscosity ...).</summary>
    Public Function Value(ByVal Index As Integer) As Single
        If Index < 0 OrElse Index > mvarValue.GetUpperBound(0) Then Return 0
        Return mvarValue(Index)
    End Function
    Public Sub SetValue(ByVal Index As Integer, ByVal NewValue As Single)
        If Index > mvarValue.GetUpperBound(0) Then ReDim Preserve mvarValue(Index)
        mvarValue(Index) = NewValue
    End Sub

    ''' <summary>Names of the pulp stocks of the Duffy and Blasius-Hariri correlations, by pulp type.</summary>
    Public Function StockTextDuffy(ByVal PulpTypeIndex As Integer) As String
        If PulpTypeIndex >= 0 AndAlso PulpTypeIndex < mvarStockNamesDuffy.Count Then Return mvarStockNamesDuffy(PulpTypeIndex)
        Return "Pulp " & PulpTypeIndex.ToString
    End Function
    Public Function StockTextBH(ByVal PulpTypeIndex As Integer) As String
        If PulpTypeIndex >= 0 AndAlso PulpTypeIndex < mvarStockNamesBH.Count Then Return mvarStockNamesBH(PulpTypeIndex)
        Return "Pulp " & PulpTypeIndex.ToString
    End Function
    Public Sub SetStockNames(ByVal DuffyNames As IEnumerable(Of String), ByVal BHNames As IEnumerable(Of String))
        mvarStockNamesDuffy.Clear() : mvarStockNamesDuffy.AddRange(DuffyNames)
        mvarStockNamesBH.Clear() : mvarStockNamesBH.AddRange(BHNames)
    End Sub

    ''' <summary>True when Other describes the same model with the same constants.</summary>
    Public Function IsEquivalentTo(ByVal Other As ViscosityModelData) As Boolean
        If Other Is Nothing Then Return False
        Return ViscosityModelIndex = Other.ViscosityModelIndex AndAlso wa = Other.wa AndAlso NonNewtonianOption = Other.NonNewtonianOption AndAlso
            PulpType = Other.PulpType AndAlso mvarValue.SequenceEqual(Other.mvarValue)
    End Function

    Public Sub CopyMeFrom(ByVal Source As ViscosityModelData)
        ViscosityModelIndex = Source.ViscosityModelIndex : wa = Source.wa
        NonNewtonianOption = Source.NonNewtonianOption : PulpType = Source.PulpType
        ViscosityUnitsENUM = Source.ViscosityUnitsENUM
        mvarValue = CType(Source.mvarValue.Clone, Single())
    End Sub
End Class
