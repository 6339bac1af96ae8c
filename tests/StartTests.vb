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

    ' Jobs 10 and 11: with no key the start shows the key diagnostics and then says that the
    ' program shuts down; here, beside the test runner, they find no interop file to try the key
    ' with and no NetHasp.ini. The start then ends, logging out of the key sessions that a passed
    ' check keeps: none.
    <Fact>
    Public Sub StartWithNoKeyShowsTheKeyDiagnosticsAndEnds()
        Dim Report() As String = {}
        Using Answers As New DialogAnswerer With {.Answering = Sub(Window)
                                                                   If TypeOf Window Is General_Info_Form Then Report = CType(Window, General_Info_Form).LST_Info.Items.Cast(Of Object).Select(Function(Line) Line.ToString).ToArray
                                                                   Window.DialogResult = DialogResult.OK
                                                               End Sub}
            Start_Mod.Main()
            Assert.Equal({"USB Key Diagnostics", AFTAppName & " will now shut down."}, Answers.Texts)
        End Using
        Assert.Contains("Could not find the file: Interop.AKSHASP.dll", Report)
        Assert.Contains("The NetHasp.ini file does not exist in the application folder.", Report)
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

End Class
