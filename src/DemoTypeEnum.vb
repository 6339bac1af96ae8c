''' <summary>
''' The value of GlobalDeclarations.DemoType: 0 is the stand-alone (full) program, 1 to 4 the demo
''' options that Dialog_Mod and Output_Mod compare by number; the others are further demo modes
''' that nothing in the program sets.
''' </summary>
Public Enum DemoTypeEnum
    stndAlone = 0
    Option1 = 1
    demoFactory = 5
    demoLicensed = 6
    UpdateFileName = 7
    DemoType_KLEAN_HS1 = 8
    netpressure = 9
End Enum
