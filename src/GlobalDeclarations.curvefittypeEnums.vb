Partial Module GlobalDeclarations
    ''' <summary>Kinds of curve a data set or loss item uses.</summary>
    Public Enum curvefittypeEnums
        curvefittypePolynomial = 1
        curvefittypeXYInterpolation = 2
    End Enum
End Module
