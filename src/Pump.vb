' Gives where the current impeller size sits between the smallest and largest configured impeller
' diameters, as a fraction from 0 to 1, with diameters converted to feet. ImpellerVariationType
' selects the current size: the CurrentConfig diameter, that diameter scaled by
' ImpellerRatioSolver, or ImpellerSizeSolver taken directly.
Friend Partial Class Pump

#Region "Member Variables"

    Public CurrentConfig As Integer
    Public ImpellerRatioSolver As Single
    Public ImpellerSizeSolver As Single

#End Region

#Region "Public Functions"

    Public Function GetImpellerDiameterRatio() As Single

        ' With at most one configuration there is no range of sizes, so the full ratio 1 is
        ' returned.
        If NumConfigs <= 1 Then
            Return 1.0
        End If
        Dim maxSize As Single = 0.0 'feet
        ' Starts very large so the first converted diameter becomes the minimum.
        Dim minSize As Single = 1.0E+10
        Dim impellerSize As Single
        Dim config As Integer
        For config = 1 To NumConfigs
            Dim PumpConfig As PumpConfig = Me.PumpConfig(config)
            impellerSize = PumpConfig.ImpellerDia * GetConversionFactor(0, PumpConfig.ImpellerDiaUnits, "feet")

            minSize = CommonNumbers.Minimum(impellerSize, minSize)
            maxSize = CommonNumbers.Maximum(impellerSize, maxSize)
        Next
        Select Case ImpellerVariationType
            Case 0
                Dim PumpConfig As PumpConfig = Me.PumpConfig(CurrentConfig)
                impellerSize = PumpConfig.ImpellerDia * GetConversionFactor(0, PumpConfig.ImpellerDiaUnits, "feet")
            Case 1
                Dim PumpConfig As PumpConfig = Me.PumpConfig(CurrentConfig)
                impellerSize = PumpConfig.ImpellerDia * GetConversionFactor(0, PumpConfig.ImpellerDiaUnits, "feet") * ImpellerRatioSolver
            Case 2
                impellerSize = ImpellerSizeSolver
        End Select
        If maxSize > 0 AndAlso maxSize > minSize Then
            ' Example: sizes from 0.5 to 1.0 feet with a current size of 0.75 give 0.25 / 0.5 =
            ' 0.5; results outside the range are clamped to 0 or 1.
            Dim ratio As Single = (impellerSize - minSize) / (maxSize - minSize)
            If ratio < 0.0 Then
                ratio = 0.0
            ElseIf ratio > 1.0 Then
                ratio = 1.0
            End If
            Return ratio
        End If
        ' Reached when all diameters are equal or none is positive.
        Return 1.0
    End Function

#End Region

End Class
