''' <summary>Pump models of Pump.PumpType: 0 the pump curve (fit or data), then the constant-power models.</summary>
Public Enum PumpCurveModels
    CurveFit = 0
    ConstantHP = 7
    ConstantKWHP = 8
    ConstantKWNoVar = 9
    ConstantKWQ = 10
End Enum
