''' <summary>Marks a junction window that holds curve data.</summary>
Public Interface iSpecWinCurveData
End Interface
