Partial Module GlobalDeclarations

    ''' <summary>
    ''' How the running licence was found; written to model files as "App Protection Type".
    ''' </summary>
    Friend Enum protectmodeEnum
        protectmodeUSBKey = 0
        protectmodeELicense
    End Enum

    '//** The running licence, set by the start once the check found it, and written to model files
    Friend ProtectionMode As protectmodeEnum
    Friend AppKeyType As aftHASPKeyType
    Friend AppLicenseNum As Integer
    Friend AppProtectionID As String = ""

End Module
