' Keeps an editable copy of the environmental part of the shared SystemData: ambient pressure
' settings, gravity and the laminar and turbulent flow limits. The constructor copies that section
' in and TransferDataToExternalObjects copies it back, so edits stay local until the transfer.
' IsEquivalentTo and GetMyDifferencesListRelativeTo check the same seven groups of fields, one
' giving a yes or no and the other a line per difference. Status validates the inputs that the
' chosen pressure mode needs and then separates default from user-defined settings.
Namespace AnalysisSetup
Friend Class EnvironmentalPropertiesData
    Inherits DataSection



    Public Sub New()
        ci.CopyMeFrom(SystemData, Section.EnvironmentalProperties)
    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body in Visual Basic, so ci already exists
    ''' when the constructor copies into it, even though it is declared below.
    ''' </summary>
    Friend ci As New SystemProperties

    Friend Overrides Sub CopyMeFrom(EnvironmentalPropertiesDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        Dim tempData = TryCast(EnvironmentalPropertiesDataIn, EnvironmentalPropertiesData)
        If tempData IsNot Nothing Then

            With tempData
                ' Only the EnvironmentalProperties section is copied, and an argument of another
                ' type leaves ci unchanged.
                ci.CopyMeFrom(.ci, Section.EnvironmentalProperties)
            End With 'tempData

        End If

    End Sub

    Friend Overrides Function IsEquivalentTo(EnvironmentalPropertiesDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean
        Dim tempData = TryCast(EnvironmentalPropertiesDataIn, EnvironmentalPropertiesData)
        If tempData IsNot Nothing Then

            ' Inside this block a leading dot means the incoming object's properties, while bare
            ' ci is this instance's.
            With tempData.ci

                'test environment data
                If .AmbientPressureVariation <> ci.AmbientPressureVariation Then Return False
                If Not .AmbientPressureTable.Equals(ci.AmbientPressureTable) Then Return False
                ' Value and units are compared as stored, with no conversion, so 1 atm and the
                ' same pressure in other units count as different.
                If (.AmbientPressure <> ci.AmbientPressure) Or (.AmbientPressureUnits <> ci.AmbientPressureUnits) Then Return False
                If (.AmbientPressSubZeroDensity <> ci.AmbientPressSubZeroDensity) Or (.AmbientPressSubZeroDensityUnits <> ci.AmbientPressSubZeroDensityUnits) Then Return False
                If .Gravity <> ci.Gravity Then Return False

                If .ReTransLam <> ci.ReTransLam Then Return False
                If .ReTransTurb <> ci.ReTransTurb Then Return False

            End With

        Else
            Return False
        End If

        Return True

    End Function

    Friend Overrides Function GetMyDifferencesListRelativeTo(EnvironmentalPropertiesDataIn As DataSection,Optional SubSection As section = section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder
        Dim sbDiffs As New System.Text.StringBuilder

        Dim tempData = TryCast(EnvironmentalPropertiesDataIn, EnvironmentalPropertiesData)
        If tempData IsNot Nothing Then

            With tempData.ci

                'test environment data
                If .AmbientPressureVariation <> ci.AmbientPressureVariation Then sbDiffs.AppendLine(GetDifferenceStringForInput("Ambient Pressure Type", tempData.AmbientPressureTypeString, AmbientPressureTypeString))
                If Not .AmbientPressureTable.Equals(ci.AmbientPressureTable) Then sbDiffs.AppendLine("Ambient Pressure Table data was changed")
                ' Each value is joined to its units with a space, giving text such as 1 atm.
                If (.AmbientPressure <> ci.AmbientPressure) Or (.AmbientPressureUnits <> ci.AmbientPressureUnits) Then sbDiffs.AppendLine(GetDifferenceStringForInput("Ambient Pressure", .AmbientPressure & " " & .AmbientPressureUnits, ci.AmbientPressure & " " & ci.AmbientPressureUnits))
                If (.AmbientPressSubZeroDensity <> ci.AmbientPressSubZeroDensity) Or (.AmbientPressSubZeroDensityUnits <> ci.AmbientPressSubZeroDensityUnits) Then sbDiffs.AppendLine(GetDifferenceStringForInput("Sub-Zero Density", .AmbientPressSubZeroDensity & " " & .AmbientPressSubZeroDensityUnits, ci.AmbientPressSubZeroDensity & " " & ci.AmbientPressSubZeroDensityUnits))
                If .Gravity <> ci.Gravity Then sbDiffs.AppendLine(GetDifferenceStringForInput("Gravitational Acceleration", .Gravity, ci.Gravity))

                If .ReTransLam <> ci.ReTransLam Then sbDiffs.AppendLine(GetDifferenceStringForInput("Laminar Flow Upper Limit", .ReTransLam, ci.ReTransLam))
                If .ReTransTurb <> ci.ReTransTurb Then sbDiffs.AppendLine(GetDifferenceStringForInput("Turbulent Flow Lower Limit", .ReTransTurb, ci.ReTransTurb))

            End With

        End If

        If sbDiffs.Length > 0 Then sbDiffs.Insert(0, vbNewLine)

        Return sbDiffs
    End Function

    Friend Overrides Sub TransferDataToExternalObjects(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        SystemData.CopyMeFrom(ci, Section.EnvironmentalProperties)
    End Sub

    Friend Overrides Function Status(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status

        With ci

            ' Each pressure mode validates only the inputs it uses, and any failure returns
            ' Undefined immediately.
            Select Case .AmbientPressureVariation

                ' Make sure error checking is done on input parameters depending upon the
                ' AtmosphericPressureVariation selected. Return Undefined if an error is found

                Case AmbientPressureVariationEnum.ConstantPressure

                    ' Test Constant Ambient Atmospheric Pressure

                    If Not UnitsExist(.AmbientPressureUnits) Then Return Status.Undefined
                    If .AmbientPressure < 0.0 Then Return Status.Undefined

                Case AmbientPressureVariationEnum.SubZeroDensity

                    ' Test Ambient Atmospheric Pressure and Sub Zero Density

                    If Not UnitsExist(.AmbientPressureUnits) Then Return Status.Undefined
                    If .AmbientPressure < 0.0 Then Return Status.Undefined

                    If Not UnitsExist(.AmbientPressSubZeroDensityUnits) Then Return Status.Undefined
                    ' Unlike the ambient pressure, which may be zero, the sub-zero density must be
                    ' strictly greater than zero.
                    If .AmbientPressSubZeroDensity <= 0.0 Then Return Status.Undefined

                Case AmbientPressureVariationEnum.UseTable

                    ' Test to see if pressure table has typed data

                    If Not UnitsExist(.AmbientPressureTable.XUnits) Then Return Status.Undefined
                    ' Only the units of the table's X axis and of its Y units entry at index 1 are
                    ' checked, not the table's values.
                    If Not UnitsExist(.AmbientPressureTable.YUnits(1)) Then Return Status.Undefined

            End Select

            ' Gravity is checked in every mode, after the mode-specific tests.
            If .Gravity < 0.0 Then Return Status.Undefined

            ' Any setting that differs from constant 1 atm pressure, gravity 1.0 and limits of
            ' 2300 and 4000 makes the status OptionalUserDefined. For example, a gravity of 9.81
            ' with everything else at those values gives OptionalUserDefined, and choosing the
            ' table or sub-zero density mode always does.
            If (CInt(.AmbientPressureVariation) <> CInt(AmbientPressureVariationEnum.ConstantPressure)) Or (.AmbientPressure <> Convert.ToSingle(1.0)) Or (.AmbientPressureUnits <> "atm") Or (.Gravity <> Convert.ToSingle(1.0)) Or (.ReTransLam <> Convert.ToSingle(2300.0)) Or (.ReTransTurb <> Convert.ToSingle(4000.0)) Then Return Status.OptionalUserDefined
            Return Status.OptionalDefault





        End With

    End Function

    ''' <summary>
    ''' Returns Nothing for a mode value outside the three listed cases.
    ''' </summary>
    Private Function AmbientPressureTypeString() As String

        With ci
            Select Case .AmbientPressureVariation
                Case AmbientPressureVariationEnum.ConstantPressure
                    Return "Constant"
                Case AmbientPressureVariationEnum.SubZeroDensity
                    Return "Density Below Zero Elevation"
                Case AmbientPressureVariationEnum.UseTable
                    Return "Pressure vs. Elevation Table"
            End Select
        End With
    End Function


End Class
End Namespace
