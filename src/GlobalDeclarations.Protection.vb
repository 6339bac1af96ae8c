Partial Module GlobalDeclarations

    ''' <summary>
    ''' How the running licence was found; written to model files as "App Protection Type".
    ''' </summary>
    Friend Enum protectmodeEnum
        protectmodeUSBKey = 0
        protectmodeELicense
    End Enum

End Module
