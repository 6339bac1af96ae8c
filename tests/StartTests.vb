Imports System.Windows.Forms

Public Class StartTests

    ' Job 9: the start's full check for the application feature. No key is attached, so the
    ' feature login is refused and no token, key number or licence comes back.
    <Fact>
    Public Sub StartLicenceCheckFindsNoToken()
        Dim ReturnMessage As String = ""
        Dim CheckStatus As cccheckEnum = cccheckEnum.cccheckTokenFound
        Dim USBKeyErrorCode As Integer
        Dim KeyType As aftHASPKeyType
        Dim NumNetUsers As Integer
        Dim ProdSerialNum As Integer = 99

        LogIntoUSBKey(0, aftHASPProdNumEnum.aftHASPProdNumFathom, ReturnMessage, CheckStatus, USBKeyErrorCode,
                      KeyType, NumNetUsers, ProdSerialNum, True)

        Assert.Equal(cccheckEnum.cccheckNoToken, CheckStatus)
        Assert.Equal(CInt(aftHASPErrorEnum.aftHASPErrorFeatureNotAvailable), USBKeyErrorCode)
        Assert.Equal(0, ProdSerialNum)
    End Sub

    ' Job 5: a module box of the start-up window asks for its licence; with no key the module is
    ' not found, the box is cleared and the label tells that no licence is available.
    <Fact>
    Public Sub ModuleWithoutLicenceStaysOff()
        Dim ModuleBox As New CheckBox With {.Checked = True}
        Dim ModuleLabel As New Label With {.Text = "** Checking **"}

        FindValidModuleProtection(ModuleEnum.ModuleGSC, False)
        SetModuleInfo(ModuleEnum.ModuleGSC, ModuleBox, ModuleLabel, GSCTotkenState)

        Assert.Equal(copyproStateEnum.copyproStateNotFound, GSCTotkenState)
        Assert.False(ModuleBox.Checked)
        Assert.Contains("No license available", ModuleLabel.Text)
    End Sub

    ' Job 5: PFA is used only with its licence found on the key; with no key it is off from the
    ' start, and a fast-track model that asks for it leaves it off.
    <Fact>
    Public Sub PFAStaysOffWithoutLicence()
        SetupProgram()
        Try
            Assert.NotEqual(pfaAccessEnum.pfaAccessUse, FORMMDI.pfaAccess)
            FindValidModuleProtection(ModuleEnum.ModulePFA, False)
            OpenMainWindow(StartupControl_Form.FormExitOptions.startupFastTrackModel, "", New StartupControl_Form.FastTrackFlags With {.UsePFA = True})
            Assert.NotEqual(pfaAccessEnum.pfaAccessUse, FORMMDI.pfaAccess)
        Finally
            FORMMDI.Close()
        End Try
    End Sub

    ' The version code on the key and in model files ("06090": application 6, version 9.0), and
    ' the version the model-file header carries, read back the way the file check reads it.
    <Fact>
    Public Sub VersionCodeAndHeaderReadBack()
        Assert.Equal(9.0F, GetAppVersion("06090"))
        Assert.Equal(GetAppVersion(), CSng(Val(GetAppVersionString(1).Substring("Version".Length))))
    End Sub

End Class
