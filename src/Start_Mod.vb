''' <summary>
''' The program's start. The licence check on the USB key comes first; everything else sits behind
''' it in StartProgram.
''' </summary>
Module Start_Mod

    ''' <summary>
    ''' Run the full licence check for the application feature. With a licence found, its key type
    ''' and number are kept for the model files and StartProgram runs the program. Otherwise the key
    ''' diagnostics are shown and the program ends, as they tell. Key sessions are released on the
    ''' way out.
    ''' </summary>
    Friend Sub Main()

        Dim FeatureNum As aftHASPProdNumEnum = aftHASPProdNumEnum.aftHASPProdNumFathom
        Dim ReturnMessage As String = ""
        Dim CheckStatus As cccheckEnum = cccheckEnum.cccheckNoToken
        Dim USBKeyErrorCode As Integer
        Dim KeyType As aftHASPKeyType
        Dim NumNetUsers As Integer
        Dim ProdSerialNum As Integer

        System.Windows.Forms.Application.EnableVisualStyles()

        LogIntoUSBKey(0, FeatureNum, ReturnMessage, CheckStatus, USBKeyErrorCode, KeyType, NumNetUsers,
                      ProdSerialNum, True)

        If CheckStatus = cccheckEnum.cccheckTokenFound Then
            ProtectionMode = GlobalDeclarations.protectmodeEnum.protectmodeUSBKey
            AppKeyType = KeyType
            AppLicenseNum = ProdSerialNum
            StartProgram()
        Else
            ShowUSBKeyDiag(FeatureNum, KeyType)
        End If

        LogOutFromUSBKey()

    End Sub

    ''' <summary>
    ''' Start everything behind the licence check: set the program's globals up for an empty project,
    ''' show the start-up window, then run the main window until the program closes.
    ''' </summary>
    Friend Sub StartProgram()

        InitializeProjectObjects()

        Dim StartupForm As New StartupControl_Form
        StartupForm.ShowDialog()

        System.Windows.Forms.Application.Run(FORMMDI)

    End Sub

End Module
