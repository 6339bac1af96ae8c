Imports CodeBase

Public Class SolverTests

    ' 2x + y - z = 8, -3x - y + 2z = -11, -2x + y + 2z = -3  ->  (2, 3, -1); index 0 is spare as in SolveMod.
    Private Shared Function System3(ByRef F() As Double) As Double(,)
        F = New Double() {0, 8, -11, -3}
        Return New Double(,) {{0, 0, 0, 0}, {0, 2, 1, -1}, {0, -3, -1, 2}, {0, -2, 1, 2}}
    End Function

    <Fact>
    Public Sub LinearSolve_EachMatrixMethod_SolvesSystem()
        For Each solve As Action(Of Double(,), Double()) In {
                Sub(a, f) GaussElim_Mod.GaussElimStandard(a, f, 3),
                Sub(a, f) GaussElim_Mod.GaussElimWithPivoting(a, f, 3),
                Sub(a, f) GaussElim_Mod.LUD(a, f, 3)}
            Dim F() As Double = Nothing
            Dim A = System3(F)
            solve(A, F)
            Assert.Equal(2.0, F(1), 9) : Assert.Equal(3.0, F(2), 9) : Assert.Equal(-1.0, F(3), 9)
        Next
    End Sub

    <Fact>
    Public Sub LinearSolve_ZeroLeadingPivot_StandardFailsPivotingSolves()
        Dim A(,) As Double = {{0, 0, 0}, {0, 0, 1}, {0, 1, 1}}
        Dim F() As Double = {0, 2, 5}
        SolveMod.SolverError = SolveMod.SolverErrorEnum.NO_ERRORS
        GaussElim_Mod.GaussElimStandard(A.Clone(), F.Clone(), 2)
        Assert.Equal(SolveMod.SolverErrorEnum.MATRIX_ERROR, SolveMod.SolverError)
        SolveMod.SolverError = SolveMod.SolverErrorEnum.NO_ERRORS
        GaussElim_Mod.GaussElimWithPivoting(A, F, 2)
        Assert.Equal(SolveMod.SolverErrorEnum.NO_ERRORS, SolveMod.SolverError)
        Assert.Equal(3.0, F(1), 9) : Assert.Equal(2.0, F(2), 9)
    End Sub

    <Fact>
    Public Sub Cubic_ThreeRealRoots_ReturnedInAscendingOrder()
        Dim x1, x2, x3 As Double, n As Integer
        PolynomialRoot_Mod.CUBIC(1, -6, 11, -6, x1, x2, x3, n) ' (x-1)(x-2)(x-3)
        Assert.Equal(3, n)
        Assert.Equal(1.0, x1, 9) : Assert.Equal(2.0, x2, 9) : Assert.Equal(3.0, x3, 9)
    End Sub

    <Fact>
    Public Sub NPSHA_IsSuctionAboveVaporPressureInFeetOfFluid()
        ' Water at 62.4 lbm/ft3, 14.7 psia suction, 0.5 psia vapor pressure: 14.2 psi = 32.77 ft.
        Assert.Equal(14.2 * 144 / 62.4, SolveMod.NPSHFromPressures(14.7, 0.5, 62.4, 32.174), 3)
        Assert.True(SolveMod.NPSHFromPressures(0.4, 0.5, 62.4, 32.174) < 0)
    End Sub

    <Fact>
    Public Sub PumpCurve_PolynomialHeadReadAtFlow()
        Dim p As New Pump
        p.AddPumpConfig()
        With p.PumpConfig(1)
            .CurveFitConstant(0) = 100 : .CurveFitConstant(1) = 0 : .CurveFitConstant(2) = -0.5
        End With
        Assert.Equal(50.0, p.CalcHeadRise(1, 10.0), 3)
        Assert.Equal(100.0, p.CalcHeadRise(1, 0.0), 3)
    End Sub

End Class
