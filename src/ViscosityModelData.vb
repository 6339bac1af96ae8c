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

    ''' <summary>The model's constants 1, 2 and 3 by the names of the model equations.</summary>
    Public Property Ja As Single
        Get
            Return Value(1)
        End Get
        Set(ByVal v As Single)
            SetValue(1, v)
        End Set
    End Property
    Public Property Ka As Single
        Get
            Return Value(2)
        End Get
        Set(ByVal v As Single)
            SetValue(2, v)
        End Set
    End Property
    Public Property Ma As Single
        Get
            Return Value(3)
        End Get
        Set(ByVal v As Single)
            SetValue(3, v)
        End Set
    End Property
    Private mvarConstantUnits() As String = {"", "", "", "", ""}

    ''' <summary>The model's constants (Constants(i) is Value(i)) and their units.</summary>
    Public Function Constants(ByVal Index As Integer) As Single
        Return Value(Index)
    End Function
    Public Property ViscosityConstantUnits(ByVal Index As Integer) As String
        Get
            If Index < 0 OrElse Index > mvarConstantUnits.GetUpperBound(0) Then Return ""
            Return mvarConstantUnits(Index)
        End Get
        Set(ByVal value As String)
            If Index > mvarConstantUnits.GetUpperBound(0) Then ReDim Preserve mvarConstantUnits(Index)
            mvarConstantUnits(Index) = value
        End Set
    End Property

    ''' <summary>The name of viscosity model ModelCode (0 Newtonian, 1 and 2 pulp stock, 3 power law, 4 Bingham plastic, 5 Carreau-Yasuda).</summary>
    Public Function GetViscText(ByVal ModelCode As Integer) As String
        Dim Names() As String = {"Newtonian", "Pulp Stock (Duffy)", "Pulp Stock (Blasius-Hariri)", "Power Law", "Bingham Plastic", "Carreau-Yasuda"}
        If ModelCode < 0 OrElse ModelCode > Names.GetUpperBound(0) Then Return ""
        Return Names(ModelCode)
    End Function

    Public ReadOnly Property Model As Integer
        Get
            Return ViscosityModelIndex
        End Get
    End Property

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
