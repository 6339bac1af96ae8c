''' <summary>Viscosity corrections of a pump (Pump.ViscosityCorrection).</summary>
Public Enum ViscTypeENUM
    VC_None = 0
    VC_HI_99676 = 1
End Enum
