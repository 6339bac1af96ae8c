Partial Module USBKey_Mod

    ''' <summary>
    ''' Licence state of each module, set by FindValidModuleProtection. Unknown until the module is
    ''' first asked for.
    ''' </summary>
    Friend XTSTotkenState As copyproStateEnum
    Friend GSCTotkenState As copyproStateEnum
    Friend SSLTotkenState As copyproStateEnum
    Friend PFATotkenState As copyproStateEnum
    Friend APSTotkenState As copyproStateEnum
    Friend ANSTotkenState As copyproStateEnum

    ''' <summary>
    ''' The culture's decimal symbol, removed from the version text written to the key.
    ''' </summary>
    Private ReadOnly Property GetDecimalSymbol As String
        Get
            Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End Get
    End Property

    ''' <summary>
    ''' Look for the module's licence on the USB key with a full check of its feature, and leave the
    ''' module's token state Found or NotFound. PFA has no feature of this application on the key,
    ''' so it is never found. With ShowFailure a missing licence is also told in a message.
    ''' </summary>
    Friend Sub FindValidModuleProtection(ByVal LocalModule As ModuleEnum, ByVal ShowFailure As Boolean)

        Dim FeatureNum As aftHASPProdNumEnum
        Dim ReturnMessage As String = ""
        Dim CheckStatus As cccheckEnum = cccheckEnum.cccheckNoToken
        Dim USBKeyErrorCode As Integer
        Dim KeyType As aftHASPKeyType
        Dim NumNetUsers As Integer
        Dim ProdSerialNum As Integer
        Dim State As copyproStateEnum

        Select Case LocalModule
            Case ModuleEnum.ModuleXTS : FeatureNum = aftHASPProdNumEnum.aftHASPProdNumFthXTS
            Case ModuleEnum.ModuleGSC : FeatureNum = aftHASPProdNumEnum.aftHASPProdNumFthGSC
            Case ModuleEnum.ModuleSSL : FeatureNum = aftHASPProdNumEnum.aftHASPProdNumFthSSL
            Case ModuleEnum.ModuleAPS : FeatureNum = aftHASPProdNumEnum.aftHASPProdNumFthAPS
            Case ModuleEnum.ModuleANS : FeatureNum = aftHASPProdNumEnum.aftHASPProdNumFthANS
        End Select

        If LocalModule <> ModuleEnum.ModulePFA Then
            LogIntoUSBKey(0, FeatureNum, ReturnMessage, CheckStatus, USBKeyErrorCode, KeyType, NumNetUsers,
                          ProdSerialNum, True)
        End If

        If CheckStatus = cccheckEnum.cccheckTokenFound Then
            State = copyproStateEnum.copyproStateFound
        Else
            State = copyproStateEnum.copyproStateNotFound
        End If

        Select Case LocalModule
            Case ModuleEnum.ModuleXTS : XTSTotkenState = State
            Case ModuleEnum.ModuleGSC : GSCTotkenState = State
            Case ModuleEnum.ModuleSSL : SSLTotkenState = State
            Case ModuleEnum.ModulePFA : PFATotkenState = State
            Case ModuleEnum.ModuleAPS : APSTotkenState = State
            Case ModuleEnum.ModuleANS : ANSTotkenState = State
        End Select

        If ShowFailure And State = copyproStateEnum.copyproStateNotFound Then
            If String.IsNullOrEmpty(ReturnMessage) Then
                ReturnMessage = "No license is available for the " & LocalModule.ToString.Substring(6) & " module."
            End If
            ShowMessage(ReturnMessage, MessageBoxButtons.OK, MessageBoxIcon.Information,
                        Nothing, HelpSource.HelpEnum.NoHelp, MessageBoxDefaultButton.Button1, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Show a module's licence state on the start-up window: a found licence hides the label and
    ''' leaves the box as the user set it; otherwise the label says that no licence is available and
    ''' the box is cleared, so the module stays off.
    ''' </summary>
    Friend Sub SetModuleInfo(ByVal LocalModule As ModuleEnum, ByVal ModuleCheckBox As CheckBox,
                             ByVal ModuleLabel As Label, ByVal TokenState As copyproStateEnum)
        If TokenState = copyproStateEnum.copyproStateFound Then
            ModuleLabel.Visible = False
        Else
            ModuleLabel.Text = "[" & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "No license available") & "]"
            ModuleLabel.Visible = True
            ModuleCheckBox.Checked = False
        End If
    End Sub

End Module
