' Holds a working copy of the cost settings and the cost calculation mode. The constructor seeds
' it from Optimization_Mod.CostSettings and FORMMDI.costcalcMode, and
' TransferDataToExternalObjects writes it back to those same globals. In between, the DataSection
' overrides copy from, compare against and list differences with another CostData. Any other
' section type is ignored by the copy and treated as not equivalent.
Namespace AnalysisSetup
Friend Class CostData
    Inherits DataSection

#Region " Common Model Data "

    ' This region contains only data and methods that pertain to all components,
    ' models and solvers.

#Region " Friend Variables "

    Friend CostMode As costcalcmodeEnum
    Friend cj As New CostInfoType

#End Region

#Region " Methods "

    Public Sub New()

        cj.CopyMeFrom(Optimization_Mod.CostSettings)
        CostMode = FORMMDI.costcalcMode


    End Sub

    ''' <summary>
    ''' Does nothing when the argument is not a CostData, so the current values are kept.
    ''' </summary>
    Friend Overrides Sub CopyMeFrom(ByVal CostDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)

        Dim tempData = TryCast(CostDataIn, CostData)

        If tempData IsNot Nothing Then

            With tempData

                cj.CopyMeFrom(.cj)
                CostMode = .CostMode

            End With

        End If

    End Sub

    ''' <summary>
    ''' Returns False for an argument that is not a CostData or that has a different CostMode, and
    ''' True otherwise, whatever cj holds.
    ''' </summary>
    Friend Overrides Function IsEquivalentTo(ByVal CostDataIn As DataSection, Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Boolean

        Dim tempData = TryCast(CostDataIn, CostData)

        If tempData IsNot Nothing Then

            With tempData

                If CostMode <> .CostMode Then Return False


            End With

        Else
            Return False
        End If

        Return True

    End Function


    Friend Overrides Function GetMyDifferencesListRelativeTo(CostDataIn As DataSection, Optional SubSection As section = section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder

        Dim sbDiffs As New System.Text.StringBuilder

        Dim tempData = TryCast(CostDataIn, CostData)

        If tempData IsNot Nothing Then

            With tempData


                If CostMode <> .CostMode Then sbDiffs.AppendLine(GetDifferenceStringForInput("Cost Mode", .CostMode.ToString, CostMode.ToString))

            End With

        End If

        ' A non-empty list is prefixed with a line break, and when nothing differs the builder
        ' stays empty.
        If sbDiffs.Length > 0 Then sbDiffs.Insert(0, vbNewLine)

        Return sbDiffs

    End Function

    Friend Overrides Sub TransferDataToExternalObjects(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP)
        FORMMDI.costcalcMode = CostMode
        CostSettings.CopyMeFrom(cj)
    End Sub

    ''' <summary>
    ''' Reports OptionalDefault whatever the stored values are.
    ''' </summary>
    Friend Overrides Function Status(Optional SubSection As Section = Section.ALL_SECTIONS_IN_GROUP) As Status


        Return AnalysisSetup.Status.OptionalDefault

    End Function

#End Region
#End Region
End Class
End Namespace
