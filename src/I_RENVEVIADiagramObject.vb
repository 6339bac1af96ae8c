' Declares a contract for diagram objects: a label and its alignment, the object kind, the
' junction type and linked junction or pipe, plus label-alignment and snap-to-grid operations.
Imports System.ComponentModel

''' <summary>
''' Eight label positions, running clockwise from TopCenter to TopLeft.
''' </summary>
<Serializable()>
Friend Enum RENVEVIADiagramAlign
    TopCenter
    TopRight
    Right
    BottomRight
    BottomCenter
    BottomLeft
    Left
    TopLeft
End Enum

''' <summary>
''' RENVEVIAType tells which kind of diagram object an implementer is.
''' </summary>
Friend Interface RENVEVIADiagramObject

    Property RENVEVIALabel As RENVEVIADiagramLabel
    Property RENVEVIALabelAlign As RENVEVIADiagramAlign
    ReadOnly Property RENVEVIAType As RENVEVIADiagramObjectType
    Property RENVEVIAJunctionType As GlobalDeclarations.JunctionTypeEnum
    Property RENVEVIAJunction As JunctionCommon
    Property RENVEVIAPipe As Pipe_Cls

    Sub RENVEVIAAlignLabel(ByVal alignment As RENVEVIADiagramAlign)
    Sub RENVEVIASnapToGrid(ByVal view As AFTDiagram, Optional ByVal OriginalActionType As UndoRedoMgr.ActionSetTypeEnum = UndoRedoMgr.ActionSetTypeEnum.actionSetUndefined)

End Interface

<Serializable()>
Friend Enum RENVEVIADiagramObjectType
    Pipe
    Junction
    Annotation
End Enum
