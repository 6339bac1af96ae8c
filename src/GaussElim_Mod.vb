Option Strict On
Option Explicit On

''' <summary>
''' Linear solve of the solver's Newton system DF * X = F. Rows and columns 1 to N are used
''' (index 0 is spare, as SolveMod allocates them). On return F holds the solution X; DF is
''' overwritten. A zero pivot sets SolveMod.SolverError to MATRIX_ERROR.
''' </summary>
Public Module GaussElim_Mod

    Private Const TinyPivot As Double = 1.0E-30

    ''' <summary>Text of a matrix method index of Solution Control (0 standard, 1 pivoting, 2 LU).</summary>
    Public Function GetMatrixMethodText(ByVal MatrixMethod As Integer) As String
        Select Case MatrixMethod
            Case 1
                Return "Gaussian Elimination with Pivoting"
            Case 2
                Return "LU Decomposition"
            Case Else
                Return "Gaussian Elimination"
        End Select
    End Function

    ''' <summary>Gaussian elimination in row order, no row exchanges.</summary>
    Public Sub GaussElimStandard(ByRef DF(,) As Double, ByRef F() As Double, ByVal N As Integer)
        Eliminate(DF, F, N, False)
    End Sub

    ''' <summary>Gaussian elimination with partial pivoting (largest absolute value in the column).</summary>
    Public Sub GaussElimWithPivoting(ByRef DF(,) As Double, ByRef F() As Double, ByVal N As Integer)
        Eliminate(DF, F, N, True)
    End Sub

    ''' <summary>LU decomposition (Doolittle, with partial pivoting), then forward and back substitution.</summary>
    Public Sub LUD(ByRef DF(,) As Double, ByRef F() As Double, ByVal N As Integer)
        Dim Perm(N) As Integer
        For i As Integer = 1 To N
            Perm(i) = i
        Next
        For k As Integer = 1 To N
            Dim p As Integer = PivotRow(DF, k, N)
            If Math.Abs(DF(p, k)) < TinyPivot Then
                SolveMod.SolverError = SolveMod.SolverErrorEnum.MATRIX_ERROR
                Exit Sub
            End If
            If p <> k Then
                SwapRows(DF, p, k, N)
                Dim t As Integer = Perm(p) : Perm(p) = Perm(k) : Perm(k) = t
            End If
            For i As Integer = k + 1 To N
                DF(i, k) = DF(i, k) / DF(k, k)
                For j As Integer = k + 1 To N
                    DF(i, j) -= DF(i, k) * DF(k, j)
                Next
            Next
        Next
        ' L y = P F
        Dim Y(N) As Double
        For i As Integer = 1 To N
            Dim s As Double = F(Perm(i))
            For j As Integer = 1 To i - 1
                s -= DF(i, j) * Y(j)
            Next
            Y(i) = s
        Next
        ' U x = y
        For i As Integer = N To 1 Step -1
            Dim s As Double = Y(i)
            For j As Integer = i + 1 To N
                s -= DF(i, j) * F(j)
            Next
            F(i) = s / DF(i, i)
        Next
    End Sub

    Private Sub Eliminate(ByRef A(,) As Double, ByRef B() As Double, ByVal N As Integer, ByVal Pivot As Boolean)
        For k As Integer = 1 To N
            If Pivot Then
                Dim p As Integer = PivotRow(A, k, N)
                If p <> k Then
                    SwapRows(A, p, k, N)
                    Dim t As Double = B(p) : B(p) = B(k) : B(k) = t
                End If
            End If
            If Math.Abs(A(k, k)) < TinyPivot Then
                SolveMod.SolverError = SolveMod.SolverErrorEnum.MATRIX_ERROR
                Exit Sub
            End If
            For i As Integer = k + 1 To N
                Dim m As Double = A(i, k) / A(k, k)
                If m <> 0 Then
                    For j As Integer = k To N
                        A(i, j) -= m * A(k, j)
                    Next
                    B(i) -= m * B(k)
                End If
            Next
        Next
        For i As Integer = N To 1 Step -1
            Dim s As Double = B(i)
            For j As Integer = i + 1 To N
                s -= A(i, j) * B(j)
            Next
            B(i) = s / A(i, i)
        Next
    End Sub

    Private Function PivotRow(ByVal A(,) As Double, ByVal k As Integer, ByVal N As Integer) As Integer
        Dim p As Integer = k
        For i As Integer = k + 1 To N
            If Math.Abs(A(i, k)) > Math.Abs(A(p, k)) Then p = i
        Next
        Return p
    End Function

    Private Sub SwapRows(ByRef A(,) As Double, ByVal r1 As Integer, ByVal r2 As Integer, ByVal N As Integer)
        For j As Integer = 1 To N
            Dim t As Double = A(r1, j) : A(r1, j) = A(r2, j) : A(r2, j) = t
        Next
    End Sub

End Module
