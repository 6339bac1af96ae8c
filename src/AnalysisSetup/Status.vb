Namespace AnalysisSetup
    ''' <summary>
    ''' Whether a section's data is complete. Defined is 0: a section whose status is 0 passes.
    ''' </summary>
    Friend Enum Status
        Defined = 0
        OptionalDefault = 1
        OptionalUserDefined = 2
        Undefined = 3
    End Enum
End Namespace
