''' <summary>Slurry derating methods of a pump (Pump.SlurryDerateMethod).</summary>
Public Enum SDTypeENUM
    SD_HI_121_6 = 2
End Enum
