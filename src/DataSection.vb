''' <summary>
''' The base of the analysis setup sections (fluid, environment, cost, miscellaneous data). Each
''' section keeps its own copy of its data: it can be copied, compared, listed against another copy,
''' reported as defined or not, and handed on to the model's global objects.
''' </summary>
Friend MustInherit Class DataSection

    Friend MustOverride Sub CopyMeFrom(ByVal DataIn As DataSection, Optional ByVal SubSection As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

    Friend MustOverride Function IsEquivalentTo(ByVal DataIn As DataSection, Optional ByVal SubSection As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) As Boolean

    ''' <summary>
    ''' One line for each input that differs from DataIn.
    ''' </summary>
    Friend MustOverride Function GetMyDifferencesListRelativeTo(ByVal DataIn As DataSection, Optional ByVal SubSection As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) As System.Text.StringBuilder

    Friend MustOverride Function Status(Optional ByVal SubSection As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP) As AnalysisSetup.Status

    Friend MustOverride Sub TransferDataToExternalObjects(Optional ByVal SubSection As AnalysisSetup.Section = AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)

    ''' <summary>
    ''' One line of a differences list, for example "Cost Mode: None -> Calculate".
    ''' </summary>
    Friend Shared Function GetDifferenceStringForInput(ByVal InputName As String, ByVal OtherValue As String, ByVal MyValue As String) As String
        Return InputName & ": " & OtherValue & " -> " & MyValue
    End Function

    ''' <summary>True for the sections of the Analysis Setup this program has (those of Section), the slurry ones only with the slurry module.</summary>
    Friend Shared Function IsAnalysisSetupSectionValidForApp(ByVal SubSection As AnalysisSetup.Section) As Boolean
        If SubSection >= AnalysisSetup.Section.SSL_SlurryModel AndAlso SubSection <= AnalysisSetup.Section.SSL_SlurryDefinition AndAlso Not SSLEnabled Then Return False
        Return [Enum].IsDefined(GetType(AnalysisSetup.Section), SubSection)
    End Function

End Class
