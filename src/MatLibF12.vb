''' <summary>
''' The solver's matrix library object (SolveMod.MatLibTest). The linear solves themselves
''' are in GaussElim_Mod; this object holds no state of its own.
''' </summary>
Public Class MatLibF12
End Class
