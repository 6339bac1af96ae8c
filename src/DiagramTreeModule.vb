''' <summary>The views of the sizing window that the output files read.</summary>
Friend Module DiagramTreeModule
    ''' <summary>The sizing summary view, once the sizing window has shown it.</summary>
    Friend FormSizingSummary As SizingSummary_UC
End Module
