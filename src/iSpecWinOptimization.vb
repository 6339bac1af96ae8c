''' <summary>Marks a junction window that holds sizing (optimization) settings.</summary>
Public Interface iSpecWinOptimization
End Interface
