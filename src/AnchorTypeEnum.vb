''' <summary>
''' What an annotation is anchored to: the diagram itself, a junction or a pipe.
''' </summary>
Friend Enum AnchorTypeEnum
    AnchorObj = 0
    AnchorJunction = 1
    AnchorPipe = 2
End Enum
