''' <summary>The model's cost settings (Optimization_Mod.CostSettings): which costs are included, the energy cost and the money-value data.</summary>
Public Class CostInfoType
    Public CostDataType As Integer
    Public CostLevel As Integer
    Public CostType() As Integer = {0, 0}
    Public NumCostTypes As Integer = 1
    Public UserCostUnits As String = "US Dollars"
    Public EnergyCostSource As Integer
    Public EnergyCostValue As Single
    Public EnergyCostUnits As String = ""
    Public EnergyCostPerUnits As String = ""
    Public InterestRate As Single
    Public InflationRate As Single
    Public RatePerPeriod As Single
    Public SystemLife As Single
    Public SystemLifeUnits As String = "years"

    Public Sub CopyMeFrom(ByVal Source As CostInfoType)
        ' Copies each public instance field from Source by reflection, so any new field is
        ' included too; an array field comes across as the same reference.
        For Each F As Reflection.FieldInfo In GetType(CostInfoType).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            F.SetValue(Me, F.GetValue(Source))
        Next
        ' Gives this object its own CostType array, so changing its entries leaves Source's
        ' untouched.
        CostType = CType(Source.CostType.Clone, Integer())
    End Sub
End Class
