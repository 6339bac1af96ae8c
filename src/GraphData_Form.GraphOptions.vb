''' <summary>The option codes a graph set stores and the limits and colours of the graph window.</summary>
Partial Friend Class GraphData_Form

    ''' <summary>Graph_Cls.ShowMaxMin of the gradeline and profile graphs.</summary>
    Friend Enum AFTMaxMinOptions As Integer
        NoMaxMin = 0
        MaxOnly = 1
        MinOnly = 2
        MaxAndMin = 3
    End Enum

    ''' <summary>The same codes under the names the gradeline tab reads them with.</summary>
    Friend Enum profileMaxMin As Integer
        max = AFTMaxMinOptions.MaxOnly
        min = AFTMaxMinOptions.MinOnly
        both = AFTMaxMinOptions.MaxAndMin
    End Enum

    ''' <summary>Graph_Cls.ShowAnimationUsing.</summary>
    Friend Enum AFTAnimationUsingOptions As Integer
        NoAnimation = 0
        AnimateUsingReducedOutput = 1
        AnimateUsingRawSolverData = 2
    End Enum

    ''' <summary>Graph_Cls.PORAOR: 1 for the POR, 2 for the AOR, added.</summary>
    Friend Enum pumpCurveType As Integer
        PumpCurveTypePOR = 1
        PumpCurveTypeAOR = 2
        PumpCurveTypeAORPOR = 3
    End Enum

    ''' <summary>The entries of the solutions graph's component filter.</summary>
    Friend Enum OutputComponentType As Integer
        compTypePipe = 0
        compTypeJct = 1
    End Enum

    ''' <summary>The second parameter list's "no second parameter" entry (GraphMultiParms.Y2 of -1).</summary>
    Friend Enum faParameter As Integer
        paramSeparator = -1
    End Enum

    ''' <summary>The most points a transient graph draws; more are thinned out.</summary>
    Friend Shared GraphMaxTotalPoints As Integer = 500000
    ''' <summary>The most junctions a transient junction list remembers the selection of.</summary>
    Friend Const MaxAllowedJcts As Integer = 1000

    ''' <summary>The tab colours of a graph: made from a graph set, edited, edited and not yet saved.</summary>
    Friend Shared GraphHighlightcolor As Color = Color.LightSteelBlue
    Friend Shared GraphHighlightcolorEdit As Color = Color.Khaki
    Friend Shared GraphHighlightcolorEditNew As Color = Color.LightSalmon

End Class
