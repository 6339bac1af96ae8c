Option Strict Off

''' <summary>Unit checks of the output display orders (ChangeOutputControl).</summary>
Partial Module Output_Mod

    ''' <summary>
    ''' The preferred units of a unit type: the current ones for unit system 0, else the ones that
    ''' unit system (English, SI or both, metric or not) gives, as Units_Mod.ResetUnitSystem sets
    ''' them. The current preferred units are put back afterwards.
    ''' </summary>
    Friend Function GetDefaultUnits(ByVal UnitType As Integer, ByVal UnitSystem As Integer, ByVal Metric As Boolean) As String
        If UnitType < 0 Then Return ""
        If UnitSystem = 0 Then Return ParameterData.PreferredUnits(UnitType)
        Dim Current() As String = CType(ParameterData.PreferredUnits.Clone(), String())
        Try
            Units_Mod.ResetUnitSystem(UnitSystem, Metric)
            Return ParameterData.PreferredUnits(UnitType)
        Finally
            ParameterData.PreferredUnits = Current
        End Try
    End Function

    ''' <summary>True when Units is one of the units the unit type offers now.</summary>
    Friend Function IsUnitsCurrentlyAvaiable(ByVal UnitType As Integer, ByVal Units As String) As Boolean
        If UnitType < 0 OrElse String.IsNullOrEmpty(Units) Then Return False
        Dim Available As Dictionary(Of Integer, String) = Units_Mod.LoadUnitsInDictionary(UnitType)
        If Available Is Nothing Then Return False
        Return Available.ContainsValue(Units.Trim)
    End Function

End Module
