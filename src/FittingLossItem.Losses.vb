''' <summary>
''' The loss correlations FittingLossItem uses: the fully turbulent friction factor f_T, the
''' smooth bend K and the names of the Darby 3-K fitting types. Darby3KElbows and Darby3KValves
''' hold the 3-K constants (K1, K-infinity, K-d) in the order of those names.
''' </summary>
Partial Friend Class FittingLossItem

    ''' <summary>Separator type of the fields of a loss item's data line (comma).</summary>
    Public Const MSPipe_CSV As Integer = 0

    Friend Shared ReadOnly Darby3KElbowNames() As String = {
        "90 deg. threaded standard (r/D=1)", "90 deg. threaded long radius (r/D=1.5)", "90 deg. flanged/welded (r/D=1)",
        "90 deg. flanged/welded (r/D=2)", "90 deg. flanged/welded (r/D=4)", "90 deg. flanged/welded (r/D=6)",
        "90 deg. mitered, 1 weld", "90 deg. mitered, 2 welds", "90 deg. mitered, 3 welds",
        "45 deg. threaded standard (r/D=1)", "45 deg. long radius (r/D=1.5)", "45 deg. mitered, 1 weld", "45 deg. mitered, 2 welds",
        "180 deg. threaded close return", "180 deg. flanged (r/D=1)", "180 deg. all types (r/D=1.5)"}
    Friend Shared ReadOnly Darby3KElbows(,) As Single = {
        {800, 0.14, 4.0}, {800, 0.071, 4.2}, {800, 0.091, 4.0}, {800, 0.056, 3.9}, {800, 0.066, 3.9}, {800, 0.075, 4.2},
        {1000, 0.27, 4.0}, {800, 0.068, 4.1}, {800, 0.035, 4.2},
        {500, 0.071, 4.2}, {500, 0.052, 4.0}, {500, 0.086, 4.0}, {500, 0.052, 4.0},
        {1000, 0.23, 4.0}, {1000, 0.12, 4.0}, {1000, 0.1, 4.0}}
    Friend Shared ReadOnly Darby3KValveNames() As String = {
        "Gate, full line size", "Ball, full line size", "Plug, branch flow", "Plug, straight through", "Plug, three-way flow through",
        "Globe, standard", "Globe, angle or Y-type", "Diaphragm, dam type", "Butterfly",
        "Check, lift", "Check, swing", "Check, tilting disk"}
    Friend Shared ReadOnly Darby3KValves(,) As Single = {
        {300, 0.037, 3.9}, {300, 0.017, 3.5}, {500, 0.41, 4.0}, {300, 0.084, 3.9}, {300, 0.14, 4.0},
        {1500, 1.7, 3.6}, {1000, 0.69, 4.0}, {1000, 0.69, 4.9}, {800, 0.25, 4.0},
        {2000, 2.85, 3.8}, {1500, 0.46, 4.0}, {1000, 0.5, 4.0}}

    ''' <summary>Name of Darby 3-K elbow type Index; with ShowValues the K1, Ki and Kd follow.</summary>
    Public Shared Function Darby3KLossTypeText_Elbows(ByVal Index As Single, ByVal ShowValues As Boolean) As String
        Return Darby3KText(Darby3KElbowNames, Darby3KElbows, CInt(Index), ShowValues)
    End Function
    Public Shared Function Darby3KLossTypeText_Valves(ByVal Index As Single, ByVal ShowValues As Boolean) As String
        Return Darby3KText(Darby3KValveNames, Darby3KValves, CInt(Index), ShowValues)
    End Function
    Private Shared Function Darby3KText(ByVal Names() As String, ByVal Table(,) As Single, ByVal Index As Integer, ByVal ShowValues As Boolean) As String
        If Index < 0 OrElse Index > Names.GetUpperBound(0) Then Return ""
        If Not ShowValues Then Return Names(Index)
        Return Names(Index) & " (K1=" & Table(Index, 0).ToString & ", Ki=" & Table(Index, 1).ToString & ", Kd=" & Table(Index, 2).ToString & ")"
    End Function

    ''' <summary>Fully turbulent friction factor of clean commercial steel pipe (roughness 0.0018 in.) of inner diameter DiaInches.</summary>
    Public Shared Function f_t(ByVal DiaInches As Double) As Double
        If DiaInches <= 0 Then Return 0
        Return 0.25 / Math.Log10(0.0018 / (3.7 * DiaInches)) ^ 2
    End Function

    ''' <summary>
    ''' K of a smooth bend of any angle: the 90 degree K for the radius ratio R_D (in multiples of
    ''' f_T), then for n = Angle/90 quarter turns K = (n - 1)(0.25 pi f_T R_D + 0.5 K90) + K90.
    ''' </summary>
    Public Shared Function K_Bend_Any_Smooth(ByVal DiaFeet As Double, ByVal R_D As Double, ByVal AngleDeg As Double) As Double
        Dim Ratios() As Double = {1, 1.5, 2, 3, 4, 6, 8, 10, 12, 14, 16, 20}
        Dim Multiples() As Double = {20, 14, 12, 12, 14, 17, 24, 30, 34, 38, 42, 50}
        Dim FT As Double = f_t(DiaFeet * 12)
        Dim M As Double
        If R_D <= Ratios(0) Then
            M = Multiples(0)
        ElseIf R_D >= Ratios(Ratios.Length - 1) Then
            M = Multiples(Multiples.Length - 1)
        Else
            Dim i As Integer = 0
            While Ratios(i + 1) < R_D : i += 1 : End While
            M = Multiples(i) + (Multiples(i + 1) - Multiples(i)) * (R_D - Ratios(i)) / (Ratios(i + 1) - Ratios(i))
        End If
        Dim K90 As Double = M * FT
        Dim N As Double = AngleDeg / 90.0
        If N <= 1 Then Return K90 * N
        Return (N - 1) * (0.25 * Math.PI * FT * R_D + 0.5 * K90) + K90
    End Function
End Class
