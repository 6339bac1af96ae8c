Partial Module SolveMod

    ''' <summary>The Darby 3-K constants K1, K-infinity and K-d of elbow type Index (0 when there is no such type).</summary>
    Friend Sub Darby3KLossTypeValues_Elbows(ByVal Index As Integer, ByRef K1 As Single, ByRef K_Inf As Single, ByRef K_d As Single)
        Darby3KValues(FittingLossItem.Darby3KElbows, Index, K1, K_Inf, K_d)
    End Sub

    ''' <summary>The Darby 3-K constants K1, K-infinity and K-d of valve type Index (0 when there is no such type).</summary>
    Friend Sub Darby3KLossTypeValues_Valves(ByVal Index As Integer, ByRef K1 As Single, ByRef K_Inf As Single, ByRef K_d As Single)
        Darby3KValues(FittingLossItem.Darby3KValves, Index, K1, K_Inf, K_d)
    End Sub

    Private Sub Darby3KValues(ByVal Table(,) As Single, ByVal Index As Integer, ByRef K1 As Single, ByRef K_Inf As Single, ByRef K_d As Single)
        If Index < 0 OrElse Index > Table.GetUpperBound(0) Then
            K1 = 0 : K_Inf = 0 : K_d = 0
        Else
            K1 = Table(Index, 0) : K_Inf = Table(Index, 1) : K_d = Table(Index, 2)
        End If
    End Sub

End Module
