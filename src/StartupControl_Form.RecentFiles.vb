Partial Friend Class StartupControl_Form
    Inherits System.Windows.Forms.Form

#Region "File Menu Supplement"
    Private Sub LoadRecentFluids()
        Dim recFluidName As String
        Dim I As Integer
        With CMB_RecentFluids
            ' BindStart and BindEnd bracket the whole fill; every add must happen between them.
            .BindStart()
            ' Recent fluids are 1-based; with NumRecentFluids = 0 the loop does not run and the
            ' combo stays empty.
            For I = 1 To NumRecentFluids
                ' The prefix names the fluid database the entry came from; a type not listed gets
                ' no prefix and shows the bare name.
                Select Case RecentFluidList(I).FluidDBType
                    Case FluidListType.XTS
                        recFluidName = "RENVEVIA: "
                    Case FluidListType.CP4, FluidListType.CP7
                        recFluidName = "Chempak: "
                    Case FluidListType.REFPROPBENSON, FluidListType.REFPROPSTD
                        recFluidName = "NIST REFPROP: "
                    Case FluidListType.SCT
                        recFluidName = "SteamCalc: "
                    Case FluidListType.BY
                        recFluidName = "Ralsarex: "
                    Case Else
                        recFluidName = ""
                End Select
                'the index number is used to retrieve the fluid information on selection
                'in the combo box
                .AFTListAdd(AddFluidComma(recFluidName & RecentFluidList(I).Name, True), I)
            Next 'Recent Fluid
            .BindEnd()
        End With

        'turn off the button that selects the recent fluids if the list is
        'empty.
        If NumRecentFluids = 0 Then
            OPT_RecentFluid.Enabled = False
            CMB_RecentFluids.Enabled = False
        End If

    End Sub

    Private Sub LoadLastFileList()
        Dim I As Integer
        Dim NumExistingFiles As Integer
        NumExistingFiles = 0
        ' Only entries whose file still exists get a link, filled in the order found, so link N is
        ' not LastFile(N); the real index is kept in the Tag. The loop starts at 1, so LastFile(0)
        ' is never shown, and existing files after the fifth are counted but get no link.
        For I = 1 To UBound(LastFile)
            If FileExists(LastFile(I)) Then
                NumExistingFiles = NumExistingFiles + 1
                Select Case NumExistingFiles
                    Case 1
                        ' The display text is cut with TrimFileName to 60, while the Tag keeps the
                        ' index so the full LastFile entry is used when the link is clicked.
                        LLBL_File1.Text = TrimFileName(LastFile(I), 60)
                        LLBL_File1.Tag = I  'record the index value.
                        LLBL_File1.Visible = True
                    Case 2
                        LLBL_File2.Text = TrimFileName(LastFile(I), 60)
                        LLBL_File2.Tag = I  'record the index value.
                        LLBL_File2.Visible = True
                    Case 3
                        LLBL_File3.Text = TrimFileName(LastFile(I), 60)
                        LLBL_File3.Tag = I  'record the index value.
                        LLBL_File3.Visible = True
                    Case 4
                        LLBL_File4.Text = TrimFileName(LastFile(I), 60)
                        LLBL_File4.Tag = I  'record the index value.
                        LLBL_File4.Visible = True
                    Case 5
                        LLBL_File5.Text = TrimFileName(LastFile(I), 60)
                        LLBL_File5.Tag = I  'record the index value.
                        LLBL_File5.Visible = True
                End Select
            End If
        Next I

        ' No existing file was found. Link 1 then shows a notice, and its Tag is not assigned on
        ' this path, so its click handler opens something only when that Tag converts to a
        ' positive index.
        If LLBL_File1.Visible = False Then
            LLBL_File1.Text = "No Files Available"
            LLBL_File1.Visible = True
        End If
    End Sub

    Private Sub LLBL_File1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File1.LinkClicked
        'save this option because it is not known if there is a model open at
        'this time.
        FormExitType = FormExitOptions.startupOpenModel

        'because there may have been some files that were opened earlier, but
        'no longer exist, the index number has been saved in the links "tag"
        If CInteger(CStr(LLBL_File1.Tag), False) > 0 Then  'the file exists, so open it
            ' Existence was checked when the list was loaded, not at click time, so a file removed
            ' since then still reaches this line with its path.
            FileToOpen = LastFile(LLBL_File1.Tag)
        Else  'this file no longer exists, so
            ' FormExitType was already set to startupOpenModel above and stays that way while the
            ' form remains open after this message.
            ShowMessage("That file no longer exists.", MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If
        ' Setting DialogResult before Close lets a modal caller see OK; the Exit Sub above leaves
        ' the form open with no result.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub LLBL_File2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File2.LinkClicked
        'save this option because it is not known if there is a model open at
        'this time.
        FormExitType = FormExitOptions.startupOpenModel

        'because there may have been some files that were opened earlier, but
        'no longer exist, the index number has been saved in the links "tag"
        If CInteger(CStr(LLBL_File2.Tag), False) > 0 Then  'the file exists, so open it
            FileToOpen = LastFile(LLBL_File2.Tag)
        Else  'this file no longer exists, so
            ShowMessage("That file no longer exists.", MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub LLBL_File3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File3.LinkClicked
        'save this option because it is not known if there is a model open at
        'this time.
        FormExitType = FormExitOptions.startupOpenModel

        'because there may have been some files that were opened earlier, but
        'no longer exist, the index number has been saved in the links "tag"
        If CInteger(CStr(LLBL_File3.Tag), False) > 0 Then  'the file exists, so open it
            FileToOpen = LastFile(LLBL_File3.Tag)
        Else  'this file no longer exists, so
            ShowMessage("That file no longer exists.", MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub LLBL_File4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File4.LinkClicked
        'save this option because it is not known if there is a model open at
        'this time.
        FormExitType = FormExitOptions.startupOpenModel

        'because there may have been some files that were opened earlier, but
        'no longer exist, the index number has been saved in the links "tag"
        If CInteger(CStr(LLBL_File4.Tag), False) > 0 Then  'the file exists, so open it
            FileToOpen = LastFile(LLBL_File4.Tag)
        Else  'this file no longer exists, so
            ShowMessage("That file no longer exists.", MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub LLBL_File5_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_File5.LinkClicked

        'because there may have been some files that were opened earlier, but
        'no longer exist, the index number has been saved in the links "tag"
        If CInteger(CStr(LLBL_File5.Tag), False) > 0 Then  'the file exists, so open it
            FileToOpen = LastFile(LLBL_File5.Tag)
        Else  'this file no longer exists, so
            ShowMessage("That file no longer exists.", MessageBoxButtons.OK, MessageBoxIcon.Error, Me, HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing)
            Exit Sub
        End If
        'save this option because it is not known if there is a model open at
        'this time.
        FormExitType = FormExitOptions.startupOpenModel

        ' Here FormExitType is assigned only after the index check passes, so a failed click on
        ' this link leaves it unchanged.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub BTN_BrowseToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_BrowseToFile.Click
        Dim FilePath As String
        Dim FileName As String
        ' A cancelled dialog leaves FileToOpen, FormExitType and the open form unchanged.
        If BrowseToFile("Open Model", FilePath, FileName) = Windows.Forms.DialogResult.OK Then
            FileToOpen = FilePath
            FormExitType = FormExitOptions.startupOpenModel
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub BTN_ShowExamples_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ShowExamples.Click
        Dim FilePath As String
        Dim FileName As String

        'change to the Examples directory.
        Try
            ' CurrentDirectory is process-wide, so the file dialog opens in Examples and the
            ' change stays in effect after this form closes. If Examples is missing, the
            ' application folder is used; if that also fails, the error is swallowed and the
            ' dialog opens in whatever directory was current.
            System.Environment.CurrentDirectory = My.Application.Info.DirectoryPath & "\Examples"
        Catch  'the directory does not exist
            Try
                System.Environment.CurrentDirectory = My.Application.Info.DirectoryPath
            Catch ex2 As Exception
            End Try
        End Try

        'let the user find the file.
        If BrowseToFile("Open Example Model", FilePath, FileName) = Windows.Forms.DialogResult.OK Then
            FileToOpen = FilePath
            FormExitType = FormExitOptions.startupOpenModel
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub CHK_XTS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_XTS.CheckedChanged
        ' The licence check runs only while the token state is Unknown or Requested. This handler
        ' fires on both check and uncheck, and once the state has moved past those values, later
        ' toggles skip straight past the check.
        If (XTSTotkenState = copyproStateEnum.copyproStateUnknown) Or (XTSTotkenState = copyproStateEnum.copyproStateRequested) Then

            'change cursor
            Dim OldCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            'this may take some time (up to 45 seconds), tell the user that we are
            'doing something and they should be patient
            With LBL_XTS
                .Text = "** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Checking", "", "", "", "", "", "") & " **"
                .Visible = True
                ' DoEvents lets the "Checking" label paint before the blocking call below; without
                ' it the label would not appear until the check had returned.
                System.Windows.Forms.Application.DoEvents()
            End With

            'NOTE: This function will block the application with a dialog, if the
            'NONAGCopyPro module is requested.  This Is why we warned the user that
            'something would happen.
            FindValidModuleProtection(ModuleEnum.ModuleXTS, False)
            ' Runs after FindValidModuleProtection so the checkbox and label are updated from the
            ' result of that check.
            SetModuleInfo(ModuleEnum.ModuleXTS, CHK_XTS, LBL_XTS, XTSTotkenState)

            'change cursor back
            Cursor.Current = OldCursor
        End If
    End Sub

    Private Sub CHK_GSC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_GSC.CheckedChanged
        If (GSCTotkenState = copyproStateEnum.copyproStateUnknown) Or (GSCTotkenState = copyproStateEnum.copyproStateRequested) Then

            'change cursor
            Dim OldCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'this may take some time (up to 45 seconds), tell the user that we are
            'doing something and they should be patient
            With LBL_GSC
                .Text = "** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Checking", "", "", "", "", "", "") & " **"
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
            End With

            'NOTE: This function will block the application with a dialog, if the
            'NONAGCopyPro module is requested.  This Is why we warned the user that
            'something would happen.
            FindValidModuleProtection(ModuleEnum.ModuleGSC, False)
            SetModuleInfo(ModuleEnum.ModuleGSC, CHK_GSC, LBL_GSC, GSCTotkenState)

            'change cursor back.
            System.Windows.Forms.Cursor.Current = OldCursor
        End If

        ' GSC and ANS exclude each other: checking one disables the other. This runs on every
        ' change, outside the licence branch, and does not clear the other box if it is already
        ' checked.
        If CHK_GSC.Checked Then
            CHK_ANS.Enabled = False
        Else
            CHK_ANS.Enabled = True
        End If
    End Sub

    Private Sub CHK_SSL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_SSL.CheckedChanged
        If (SSLTotkenState = copyproStateEnum.copyproStateUnknown) Or (SSLTotkenState = copyproStateEnum.copyproStateRequested) Then

            'change cursor
            Dim OldCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            'this may take some time (up to 45 seconds), tell the user that we are
            'doing something and they should be patient
            With LBL_SSL
                .Text = "** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Checking", "", "", "", "", "", "") & " **"
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
            End With

            'NOTE: This function will block the application with a dialog, if the
            'NONAGCopyPro module is requested.  This Is why we warned the user that
            'something would happen.
            FindValidModuleProtection(ModuleEnum.ModuleSSL, False)
            SetModuleInfo(ModuleEnum.ModuleSSL, CHK_SSL, LBL_SSL, SSLTotkenState)

            'change cursor back.
            Cursor.Current = OldCursor
        End If
    End Sub

#End Region 'File Menu Supplement


#Region "Help Menu Supplement"

    Private Sub TXT_Temperature_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_Temperature.KeyDown

    End Sub

    Private Sub LLBL_LatestRelease_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_LatestRelease.LinkClicked
        Dim newBrowse As New System.Windows.Forms.WebBrowser

        'try to open a browser to find the web page.
        FORMMDI.MNU_HelpWebLatestRelease()
    End Sub
#End Region 'Help Menu Supplement


#Region "Video Dialog"
    Private Sub LLBL_QSVideoEnglish_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_QSVideoEnglish.LinkClicked
        LaunchWebVideos(unitsystemEnum.unitsystemBoth)
    End Sub
    Private Sub LLBL_QSVideoSI_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_QSVideoSI.LinkClicked
        LaunchWebVideos(unitsystemEnum.unitsystemSI)
    End Sub

#End Region ' Video Dialog

#Region "Help Dialog"

    Private Sub LLBL_QuickStartEnglish_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_QuickStartEnglish.LinkClicked
        FORMMDI.MNU_HelpQuickStartGuide(unitsystemEnum.unitsystemEnglish)
    End Sub
    Private Sub LLBL_QuickStartSI_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_QuickStartSI.LinkClicked
        FORMMDI.MNU_HelpQuickStartGuide(unitsystemEnum.unitsystemSI)
    End Sub

    Private Sub LLBL_AppHelpFileEng_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_AppHelpFileEng.LinkClicked
        FORMMDI.MNU_HelpOverview()
    End Sub

    Private Sub LLBL_ExampleHelpEnglish_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_ExampleHelpEnglish.LinkClicked
        RENVEVIAHelp(HelpEnum.Examples_Overview).OpenHelpFile()
    End Sub

    Private Sub LBL_ExampleHelpSI_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LBL_ExampleHelpSI.LinkClicked
        RENVEVIAHelp(HelpEnum.Examples_Overview_Metric).OpenHelpFile()
    End Sub

    Private Sub LLBL_OnlineTutorials_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_OnlineTutorials.LinkClicked
        Dim StartAddress As String = "https://www.vendor.example/learning-center/video-tutorials"
        LaunchApp(StartAddress, 1, False, "")
    End Sub


    Private Sub LLBL_Subscriptions_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LLBL_Subscriptions.LinkClicked
        FORMMDI.MNU_HelpWebSubscriptions()
    End Sub
#End Region ' Help Dialog

#Region "Fluid Menu Supplement"

    Private Sub CMB_RecentFluids_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMB_RecentFluids.SelectedIndexChanged
        If OPT_RecentFluid.Checked Then
            ' Inputs are refilled only when the recent-fluid option is selected; changing the
            ' combo while another option is active does nothing here.
            FillRecientFluidPandTInputs()
        End If
    End Sub

    Private Sub CHK_APS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_APS.CheckedChanged
        If (APSTotkenState = copyproStateEnum.copyproStateUnknown) Or (APSTotkenState = copyproStateEnum.copyproStateRequested) Then

            'change cursor
            Dim OldCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            'this may take some time (up to 45 seconds), tell the user that we are
            'doing something and they should be patient
            With LBL_APS
                .Text = "** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Checking", "", "", "", "", "", "") & " **"
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
            End With

            'NOTE: This function will block the application with a dialog, if the
            'NONAGCopyPro module is requested.  This Is why we warned the user that
            'something would happen.
            FindValidModuleProtection(ModuleEnum.ModuleAPS, False)
            SetModuleInfo(ModuleEnum.ModuleAPS, CHK_APS, LBL_APS, APSTotkenState)

            'change cursor back
            Cursor.Current = OldCursor
        End If
    End Sub

    Private Sub CHK_ANS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ANS.CheckedChanged
        If (ANSTotkenState = copyproStateEnum.copyproStateUnknown) Or (ANSTotkenState = copyproStateEnum.copyproStateRequested) Then

            'change cursor
            Dim OldCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            'this may take some time (up to 45 seconds), tell the user that we are
            'doing something and they should be patient
            With LBL_ANS
                .Text = "** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Checking", "", "", "", "", "", "") & " **"
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
            End With

            'NOTE: This function will block the application with a dialog, if the
            'NONAGCopyPro module is requested.  This Is why we warned the user that
            'something would happen.
            FindValidModuleProtection(ModuleEnum.ModuleANS, False)
            SetModuleInfo(ModuleEnum.ModuleANS, CHK_ANS, LBL_ANS, ANSTotkenState)

            'change cursor back
            Cursor.Current = OldCursor
        End If

        ' Mirror of the GSC rule: checking ANS disables GSC, unchecking re-enables it, whatever
        ' the licence state.
        If CHK_ANS.Checked Then
            CHK_GSC.Enabled = False
        Else
            CHK_GSC.Enabled = True
        End If

    End Sub

    Private Sub CHK_PFA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_PFA.CheckedChanged
        ' In PulsePakMode, changes to this box never start a licence check and leave the label and
        ' token state as they are.
        If PulsePakMode Then Exit Sub
        If (PFATotkenState = copyproStateEnum.copyproStateUnknown) Or (PFATotkenState = copyproStateEnum.copyproStateRequested) Then

            'change cursor
            Dim OldCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

            'this may take some time (up to 45 seconds), tell the user that we are
            'doing something and they should be patient
            With LBL_PFA
                .Text = "** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSTARTUP_CONTROL, "Checking", "", "", "", "", "", "") & " **"
                .Visible = True
                System.Windows.Forms.Application.DoEvents()
            End With

            'NOTE: This function will block the application with a dialog, if the
            'NONAGCopyPro module is requested.  This Is why we warned the user that
            'something would happen.
            FindValidModuleProtection(ModuleEnum.ModulePFA, False)
            SetModuleInfo(ModuleEnum.ModulePFA, CHK_PFA, LBL_PFA, PFATotkenState)

            'change cursor back
            Cursor.Current = OldCursor
        End If
    End Sub

#End Region ' Fluid Menu Supplement

End Class
