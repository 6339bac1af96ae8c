''' <summary>
''' The units of one kind of quantity (a unit type code such as 4, volumetric flow). A value in
''' unit i is converted to the family's base unit as Value * Factor + Offset.
''' </summary>
Public Class UnitFamily_Cls

    Public Class UnitInfo
        Public Name As String = ""
        Public CustomName As String = ""
        Public Factor As Double = 1.0#
        Public Offset As Double
        ''' <summary>0 both unit systems, 1 English, 2 SI.</summary>
        Public UnitSystem As Integer
        ''' <summary>1 while the unit is offered by the unit system, filter and industries.</summary>
        Public Status As Integer = 1
        Public Common As Boolean
        Public Industry As String = ""

        Public Function Clone() As UnitInfo
            Return DirectCast(MemberwiseClone(), UnitInfo)
        End Function

        Public ReadOnly Property DisplayName As String
            Get
                Return If(CustomName = "", Name, CustomName)
            End Get
        End Property
    End Class

    Public FamilyName As String = ""
    Public BaseUnit As String = ""
    Public EnglishDefault As String = ""
    Public SIDefault As String = ""
    ''' <summary>The units, from index 1.</summary>
    Public UnitType() As UnitInfo = {Nothing}

    Public ReadOnly Property NumUnits As Integer
        Get
            Return UnitType.GetUpperBound(0)
        End Get
    End Property

    Public Sub AddUnit(ByVal Unit As UnitInfo)
        ReDim Preserve UnitType(NumUnits + 1)
        UnitType(NumUnits) = Unit
    End Sub

    ''' <summary>The index of a unit by its name or its custom name; 0 when the family has none.</summary>
    Public Function GetCustomIndex(ByVal UnitName As String) As Integer
        If UnitName Is Nothing Then Return 0
        UnitName = UnitName.Trim
        For i As Integer = 1 To NumUnits
            If String.Equals(UnitType(i).Name, UnitName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next i
        For i As Integer = 1 To NumUnits
            If UnitType(i).CustomName <> "" AndAlso String.Equals(UnitType(i).CustomName, UnitName, StringComparison.OrdinalIgnoreCase) Then Return i
        Next i
        Return 0
    End Function

    Public Sub CopyMeFrom(ByVal Source As UnitFamily_Cls)
        FamilyName = Source.FamilyName
        BaseUnit = Source.BaseUnit
        EnglishDefault = Source.EnglishDefault
        SIDefault = Source.SIDefault
        ReDim UnitType(Source.NumUnits)
        For i As Integer = 1 To Source.NumUnits
            UnitType(i) = Source.UnitType(i).Clone
        Next i
    End Sub

End Class
