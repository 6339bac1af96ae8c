''' <summary>
''' The window an annotation belongs to: the workspace or the visual report.
''' </summary>
Friend Enum FormEnum
    FormWorkspace = 1
    FormVR = 2
End Enum
