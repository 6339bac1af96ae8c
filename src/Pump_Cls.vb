''' <summary>Pump categories as the applied-standards report reads them (Pump.PumpCategory).</summary>
Public Class Pump_Cls
    Public Enum PumpCategoryENUM
        pumprac_PositiveDisplacementPump = 1
    End Enum
End Class
