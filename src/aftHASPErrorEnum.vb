''' <summary>
''' Where a USB-key check stopped. LogIntoUSBKey returns it as USBKeyErrorCode and maps it onto
''' cccheckEnum; ShowUSBKeyDiag picks its headline by it. None means every step passed.
''' </summary>
Friend Enum aftHASPErrorEnum
    aftHASPErrorNone = 0
    aftHASPErrorNoInteropDLL
    aftHASPErrorCannotFindKey
    aftHASPErrorLoginFailed
    aftHASPErrorFeatureNotAvailable
    aftHASPErrorCannotGetKeyInfo
    aftHASPErrorCannotParseXMLData
    aftHASPErrorGeneralKeyReading
    aftHASPErrorInactiveKey
    aftHASPErrorKeyIDInvalid
    aftHASPErrorKeyIDMismatch
    aftHASPErrorKeyWiped
    aftHASPErrorInvalidEncrypt
    aftHASPErrorWrongVersion
    aftHASPErrorNoUsers
    aftHASPErrorInUse
    aftHASPErrorAlreadyRunning
End Enum
