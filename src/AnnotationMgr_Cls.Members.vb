''' <summary>AnnotationMgr_Cls: the views, anchors, handles and ends it names, and the hit test of a line.</summary>
Partial Friend Class AnnotationMgr_Cls
    Friend Enum e_ModelViews
        WKSP = 1
        VR = 2
    End Enum
    Friend Enum eAnnotationAnchor
        NoAnchore = 0
        PipeAnchor = 1
        JunctionAnchor = 2
    End Enum
    Friend Enum eHandleIndex
        StartHandle = 0
        DiagRightHandle = 1
        OppositeEndHandle = 2
        DiagLeftHandle = 3
        StartArrowHandle = 4
        EndArrowHandle = 5
    End Enum
    Friend Enum eTransformEnds
        FirstEnd = 0
        SecondEnd = 1
    End Enum

    ''' <summary>When set, no annotation is drawn.</summary>
    Friend HideAllAnnotations As Boolean
    ''' <summary>The annotation a paste put on the workspace, until the paste is placed.</summary>
    Friend WorkspacePrePasteObject As Object

    ''' <summary>True when (X, Y) lies within Tolerance of the segment (X1, Y1)-(X2, Y2).</summary>
    Friend Function IsMouseClickOnLine(ByVal X As Single, ByVal Y As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Tolerance As Single) As Boolean
        Dim DX As Double = X2 - X1, DY As Double = Y2 - Y1
        Dim L2 As Double = DX * DX + DY * DY
        Dim T As Double = If(L2 > 0, Math.Max(0, Math.Min(1, ((X - X1) * DX + (Y - Y1) * DY) / L2)), 0)
        Dim PX As Double = X1 + T * DX, PY As Double = Y1 + T * DY
        Return Math.Sqrt((X - PX) ^ 2 + (Y - PY) ^ 2) <= Tolerance
    End Function
End Class
