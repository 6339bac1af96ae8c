''' <summary>
''' The licence state of one module. Unknown and Requested mean not checked yet; the check
''' (FindValidModuleProtection) leaves Found or NotFound.
''' </summary>
Friend Enum copyproStateEnum
    copyproStateUnknown = 0
    copyproStateRequested
    copyproStateFound
    copyproStateNotFound
End Enum
