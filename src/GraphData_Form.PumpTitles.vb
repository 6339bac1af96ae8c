''' <summary>The titles of the pump and system curves and the comparison of pump curves.</summary>
Partial Friend Class GraphData_Form

    ''' <summary>
    ''' Titles the series of a pump vs. system graph (Graphics.NumSetTitles(k) for series k - 1)
    ''' from the legend codes the drawing routines give them: "System" or "System:Corrected",
    ''' "n:PumpCorrection", "n" or "n:Uncorrected|Corrected:Full|Min|A:speed", "Composite:...",
    ''' "n:Efficiency:...", "n:AOR", "n:POR" (n a junction number; the title names the pump and its speed).
    ''' </summary>
    Private Sub SetPumpTitles(ByVal NumberOfPumps As Integer, ByVal CurveDescriptor As String, ByVal CurvesDiffer As Boolean)
        Dim Series As DevExpress.XtraCharts.SeriesCollection = FORMGraph.GRA_Data.Series
        For k As Integer = 1 To Math.Min(Graphics.NumSetTitles.GetUpperBound(0), Series.Count)
            Graphics.NumSetTitles(k) = PumpSeriesTitle(Series(k - 1).LegendText, CurveDescriptor)
        Next
    End Sub

    Private Shared Function PumpSeriesTitle(ByVal Legend As String, ByVal CurveDescriptor As String) As String
        Dim F() As String = Legend.Split(":"c)
        Dim Title As String
        Dim Number As Integer
        Dim Pump As String = If(Integer.TryParse(F(0), Number) AndAlso JctIndexFromTag(Number) > 0, JctObj(JctIndexFromTag(Number)).NumberAndName(True, 2), CurveDescriptor & " " & F(0))
        Select Case F(0).ToUpperInvariant
            Case "SYSTEM"
                Title = "System Curve"
            Case "COMPOSITE"
                Title = "Composite " & CurveDescriptor & " Curve"
            Case Else
                Title = Pump
        End Select
        If F.Length > 1 Then
            Select Case F(1)
                Case "Corrected"
                    Title &= " (Corrected)"
                Case "PumpCorrection"
                    Title = "System Curve (" & Pump & " Correction)"
                Case "Efficiency"
                    Title = "Efficiency " & Pump
                Case "AOR", "POR"
                    Title &= " " & F(1)
            End Select
        End If
        If F.Length > 3 AndAlso F(3).EndsWith("%") Then Title &= " at " & F(3)
        Return LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, Title, "", "", "", "", "", "")
    End Function

    ''' <summary>Whether two pumps' current head curves give the same head rise, to Digits significant digits, at a flow.</summary>
    Private Function PumpConfigurationHeadDataAreSame(ByVal Jct1 As Integer, ByVal Jct2 As Integer, ByVal Flowrate As Double, ByVal Digits As Integer) As Boolean
        With JctObj(Jct1).JPump
            Dim H1 As Double = .CalcHeadRise(.CurrentConfig, Flowrate)
            With JctObj(Jct2).JPump
                Return SameToDigits(H1, .CalcHeadRise(.CurrentConfig, Flowrate), Digits)
            End With
        End With
    End Function

    ''' <summary>Whether two pumps' current efficiency curves agree, to Digits significant digits, at a flow.</summary>
    Private Function PumpConfigurationEfficiencyDataAreSame(ByVal Jct1 As Integer, ByVal Jct2 As Integer, ByVal Flowrate As Double, ByVal Digits As Integer) As Boolean
        With JctObj(Jct1).JPump
            Dim E1 As Double = .CalcEfficiency(.CurrentConfig, Flowrate)
            With JctObj(Jct2).JPump
                Return SameToDigits(E1, .CalcEfficiency(.CurrentConfig, Flowrate), Digits)
            End With
        End With
    End Function

    Private Shared Function SameToDigits(ByVal A As Double, ByVal B As Double, ByVal Digits As Integer) As Boolean
        Return Math.Abs(A - B) <= Math.Pow(10, -Digits) * Math.Max(Math.Abs(A), Math.Abs(B))
    End Function

End Class
