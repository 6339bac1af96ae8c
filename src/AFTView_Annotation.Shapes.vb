''' <summary>
''' The border shapes of an annotation, as BorderShape holds them.
''' </summary>
Partial Class AFTView_Annotation

    Friend Enum SHAPES
        Rectangle = 0
        Oval = 1
        RoundCorner = 2
    End Enum

End Class
