' Lets the user choose how laminar and non-Newtonian corrections are applied to pipe and junction
' losses, editing them through the shared SystemData object. LoadATKFInfo copies SystemData into
' the controls and TransferATKFInfo writes the controls back. Loss-type checkboxes and the
' junction list are stored as bit masks, with list item values used as bit positions. Radio-button
' CheckedChanged handlers reset dependent checkboxes, so anything that selects a radio button must
' set the checkboxes afterwards. The default buttons briefly swap values in SystemData so the INI
' readers and writers can be used, then restore them, leaving SystemData unchanged.
Option Strict Off
Option Explicit On
Imports AFT.SharedMemory
Partial Public Class AS_LaminarNewtonianCorrectionsUC

    ''' <summary>
    ''' A private copy of the fluid data passed to the constructor, so edits here do not reach the
    ''' caller's object directly.
    ''' </summary>
    Friend NewtonianCorrectionData As AnalysisSetup.FluidPropertiesData

    Friend Sub New(NewtonianCorrectionDataIn As AnalysisSetup.FluidPropertiesData)

        ' InitializeComponent must run before any control below is touched, because the loaders
        ' write straight into the designer-created controls.
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim appname As String = ""
        If GetAppNumber(appname) = 9 Then
            BTN_NonNewtonianAppDefault.Text = "Impulse Default"
        End If

        NewtonianCorrectionData = New AnalysisSetup.FluidPropertiesData()
        ' The list has to be filled before LoadATKFInfo, because SelectNonNewtonianJcts only ticks
        ' items that already exist.
        NewtonianCorrectionData.CopyMeFrom(NewtonianCorrectionDataIn, AnalysisSetup.Section.ALL_SECTIONS_IN_GROUP)
        LoadNonNewtonianJctsIntoList()
        LoadATKFInfo()

    End Sub

    Private Sub LoadATKFInfo()
        ' Selecting a radio button here fires its CheckedChanged handler, which overwrites the
        ' loss checkboxes and ATKF checkboxes; the saved values are applied after the radio
        ' selection so they win.
        With SystemData

            ' The friction-ratio option is disabled when wa is zero, but a saved friction-ratio
            ' method is still shown as selected below.
            If .ViscosityData.wa = 0 Then OPT_Fittings_FrictionRatio.Enabled = False
            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction Then
                OPT_Fittings_FrictionRatio.Checked = True
            ElseIf .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                OPT_Fittings_EqLen.Checked = True
            Else
                OPT_Fittings_None.Checked = True
            End If
            ' Bits 1 to 4 of KCorrectForNonnewtonian map to the four loss checkboxes in the same
            ' order TransferATKFInfo writes them.
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState = GetBit(1, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctK.CheckState = GetBit(2, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState = GetBit(3, .KCorrectForNonnewtonian)
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState = GetBit(4, .KCorrectForNonnewtonian)
            SelectNonNewtonianJcts(.KCorrectForNonnewtonianJctsUsed)
            If .UseATKFInTurbulent Then
                CHK_ATKFInTurbulent.Checked = True
            Else
                CHK_ATKFInTurbulent.Checked = False
            End If
            If .ATKFMethod = ATKFMethodEnum.atkfOriginal Then
                CHK_ATKFImproved.Checked = False
            Else
                CHK_ATKFImproved.Checked = True
            End If
        End With

    End Sub

    Friend Sub TransferATKFInfo()

        With SystemData
            ' The mask is cleared first so that only the checkboxes ticked now end up set; PutBit
            ' then sets or clears each bit from the CheckState value.
            .KCorrectForNonnewtonian = 0
            If OPT_Fittings_FrictionRatio.Checked Then
                .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectPipeFriction
            ElseIf OPT_Fittings_EqLen.Checked Then
                .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF
            Else
                .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectNone
            End If
            ' When ComplexityLevel is 100 or more, the method is forced to none whatever radio
            ' button is selected.
            If Not ComplexityLevel < 100 Then .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectNone
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_PipeLosses.CheckState), 1, .KCorrectForNonnewtonian)
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctK.CheckState), 2, .KCorrectForNonnewtonian)
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctSpecial.CheckState), 3, .KCorrectForNonnewtonian)
            PutBit(CInteger(CHK_NonNewtonianCorrectionToLosses_JctPolynomial.CheckState), 4, .KCorrectForNonnewtonian)
            .KCorrectForNonnewtonianJctsUsed = ReturnSelectedNonNewtonianJcts()
            ' Turbulent use is reset and turned on again only under the ATKF method, so a ticked
            ' box left over from another method is not saved.
            .UseATKFInTurbulent = False
            If .KCorrectForNonnewtonianMethod = kcorrectTypeEnum.kcorrectATKF Then
                If CHK_ATKFInTurbulent.Checked Then
                    .UseATKFInTurbulent = True
                End If
            End If
            If CHK_ATKFImproved.Checked Then
                .ATKFMethod = ATKFMethodEnum.atkfImproved
            Else
                .ATKFMethod = ATKFMethodEnum.atkfOriginal
            End If
        End With

        NewtonianCorrectionData.SyncInternalData()

    End Sub

    ''' <summary>
    ''' Each item's value is its junction type number (1 to 29), which later serves as its bit
    ''' position in KCorrectForNonnewtonianJctsUsed. Types 11, 17, 18, 19 and 28 are left out, and
    ''' type 9 gets a suffix on its label.
    ''' </summary>
    Private Sub LoadNonNewtonianJctsIntoList()

        Dim i As Integer
        With LST_NonNewtonianJctApply
            ' Load the Junction Types into the Listboxes
            .BindStart()
            For i = 1 To 29
                If IsJctTypeValidForApp(i) Then
                    Select Case i
                        Case 11, 17, 18, 19, 28
                            ' Do Nothing.  These cases are handled in the NSL Options
                        Case 9
                            .AFTListAdd(JunctionTypeText(i) & " (non-controlling)", i)
                        Case Else
                            .AFTListAdd(JunctionTypeText(i), i)
                    End Select
                End If
            Next i
            .BindEnd()
        End With


    End Sub

    ''' <summary>
    ''' Ticks each list item whose junction number is a set bit in JctListValue and unticks the
    ''' rest, so bits for junction types missing from the list are ignored.
    ''' </summary>
    Private Sub SelectNonNewtonianJcts(JctListValue As Integer)
        Dim iList As Integer
        Dim value As Integer
        With LST_NonNewtonianJctApply
            For iList = 0 To .Items.Count - 1
                value = CInt(.Items(iList).Value)
                If GetBit(value, JctListValue) = 1 Then
                    .SetItemChecked(iList, True)
                Else
                    .SetItemChecked(iList, False)
                End If
            Next
        End With
    End Sub


    ''' <summary>
    ''' Builds the junction mask from ticked items, starting from zero. For example, ticking the
    ''' items with values 3 and 5 sets bit positions 3 and 5.
    ''' </summary>
    Private Function ReturnSelectedNonNewtonianJcts() As Integer

        Dim i As Integer
        ReturnSelectedNonNewtonianJcts = 0
        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    PutBit(1, .Items(i).Value, ReturnSelectedNonNewtonianJcts)
                End If
            Next
        End With
    End Function


    ''' <summary>
    ''' Opens the help topic for the ATKF method.
    ''' </summary>
    Private Sub BTN_ATKFInfo_Click(sender As Object, e As EventArgs) Handles BTN_ATKFInfo.Click

        HelpSource.RENVEVIAHelp(HelpSource.HelpEnum.System_Properties_ATKF_Info).OpenHelpFile()

    End Sub

    ''' <summary>
    ''' Ticks every junction in the list; nothing is stored until TransferATKFInfo runs.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAll_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianJctsAll.Click
        Dim i As Integer
        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, True)
            Next
        End With


    End Sub
    ''' <summary>
    ''' Unticks every junction in the list.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsNone_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianJctsNone.Click
        Dim i As Integer
        With LST_NonNewtonianJctApply
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, False)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Checking the equivalent-length option also fires its handler, but only when that option was
    ''' not already selected, so each checkbox is also set here.
    ''' </summary>
    Private Sub BTN_NonNewtonianJctsAppDefault_Click(sender As Object, e As EventArgs) Handles BTN_NonNewtonianAppDefault.Click
        Dim jctList As Integer
        OPT_Fittings_EqLen.Checked = True
        CHK_ATKFInTurbulent.Checked = False
        CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
        CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True
        ' Applies the default junction mask to the list through the same bit-to-item mapping used
        ' at load.
        jctList = GetNonNewtonianJctApplyDefault()
        SelectNonNewtonianJcts(jctList)
    End Sub

    ''' <summary>
    ''' Saves the current window choices as the user defaults in the INI file, after a confirmation
    ''' that defaults to No.
    ''' </summary>
    Private Sub BTN_SetAsDefault_Click(sender As Object, e As EventArgs) Handles BTN_SetAsDefault.Click
        Dim correctFT As Integer
        Dim Method As Integer
        Dim jctsUsed As Integer
        Dim turb As Boolean
        Dim atkfmeth As Integer
        Try
            Dim msg As String = "Setting current window system data for laminar and non-newtonian correction preferences as the default will erase all previous user default settings. Are you sure you want to change the user defaults?"
            Dim mbAnswer = ShowMessage(msg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, Me, , MessageBoxDefaultButton.Button2)
            If mbAnswer = DialogResult.Yes Then
                Cursor.Current = Cursors.WaitCursor
                ' SystemData is saved first, then loaded from the window so that
                ' Write_INI_SystemDataPreferences stores what is shown, then restored so the model
                ' only changes when the window's own transfer runs.
                correctFT = SystemData.KCorrectForNonnewtonian
                Method = SystemData.KCorrectForNonnewtonianMethod
                jctsUsed = SystemData.KCorrectForNonnewtonianJctsUsed
                turb = SystemData.UseATKFInTurbulent
                atkfmeth = SystemData.ATKFMethod
                TransferATKFInfo()
                Write_INI_SystemDataPreferences()
                SystemData.KCorrectForNonnewtonian = correctFT
                SystemData.KCorrectForNonnewtonianMethod = Method
                SystemData.KCorrectForNonnewtonianJctsUsed = jctsUsed
                SystemData.UseATKFInTurbulent = turb
                SystemData.ATKFMethod = atkfmeth
                Cursor.Current = Cursors.Default
            End If
        Catch ex As Exception
            ShowMessage(ex, Me, "")
        End Try
    End Sub

    Private Sub BTN_UserDefault_Click(sender As Object, e As EventArgs) Handles BTN_UserDefault.Click

        ' In EXE mode, On Error GoTo 0 turns off any active error handler, so errors in this
        ' handler go to the caller.
        If EXE_Mode Then On Error GoTo 0
        Dim correctFT As Integer
        Dim correctMethod As Integer
        Dim nonnewtonianjct As Integer
        Dim Turbulent As Boolean
        Dim atkfmeth As Integer
        Dim ErrorCount As Integer
        ' CheckINIFile sets ErrorCount to -1 when the INI file cannot be used, and then nothing is
        ' loaded.
        Call CheckINIFile(ErrorCount)
        If ErrorCount = -1 Then
            'Note that checkinifile already displays warning messages on error, so there is no need for a msgbox, here
        Else
            Cursor.Current = Cursors.WaitCursor

            ' The five correction fields are saved before the INI read overwrites SystemData.
            ' After LoadATKFInfo has shown the defaults in the controls, they are restored, so
            ' only the window shows the defaults until they are transferred.
            correctFT = SystemData.KCorrectForNonnewtonian
            correctMethod = SystemData.KCorrectForNonnewtonianMethod
            nonnewtonianjct = SystemData.KCorrectForNonnewtonianJctsUsed
            Turbulent = SystemData.UseATKFInTurbulent
            atkfmeth = SystemData.ATKFMethod
            Read_INI_SystemDataPreferences(SystemData)
            LoadATKFInfo()
            SystemData.KCorrectForNonnewtonian = correctFT
            SystemData.KCorrectForNonnewtonianMethod = correctMethod
            SystemData.KCorrectForNonnewtonianJctsUsed = nonnewtonianjct
            SystemData.UseATKFInTurbulent = Turbulent
            SystemData.ATKFMethod = atkfmeth

            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Equivalent length enables both ATKF checkboxes, ticks the improved method and all four loss
    ''' types, and enables the loss and junction frames.
    ''' </summary>
    Private Sub OPT_Fittings_EqLen_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_EqLen.CheckedChanged

        If OPT_Fittings_EqLen.Checked Then

            CHK_ATKFInTurbulent.Enabled = True
            CHK_ATKFImproved.Enabled = True
            CHK_ATKFImproved.Checked = True
            TXT_ATKFWarning.Visible = False
            FRM_KNonNewtonian.Enabled = True
            FRM_NonNewtonianJctsApply.Enabled = True
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = True
            CHK_NonNewtonianCorrectionToLosses_JctK.Checked = True
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = True
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = True

        End If
    End Sub

    ''' <summary>
    ''' With no correction, the ATKF and loss checkboxes are cleared and both frames are disabled,
    ''' so TransferATKFInfo writes an empty loss mask.
    ''' </summary>
    Private Sub OPT_Fittings_None_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_None.CheckedChanged

        If OPT_Fittings_None.Checked Then

            CHK_ATKFInTurbulent.Enabled = False
            CHK_ATKFImproved.Enabled = False
            TXT_ATKFWarning.Visible = True
            CHK_ATKFInTurbulent.Checked = False
            CHK_ATKFImproved.Checked = False
            FRM_KNonNewtonian.Enabled = False
            FRM_NonNewtonianJctsApply.Enabled = False
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
            CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False

        End If
    End Sub


    ''' <summary>
    ''' Friction ratio keeps the loss and junction frames enabled but clears the loss checkboxes and
    ''' disables the ATKF options, which only apply to the equivalent-length method.
    ''' </summary>
    Private Sub OPT_Fittings_FrictionRatio_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_Fittings_FrictionRatio.CheckedChanged

        If OPT_Fittings_FrictionRatio.Checked Then

            CHK_ATKFInTurbulent.Enabled = False
            CHK_ATKFImproved.Enabled = False
            TXT_ATKFWarning.Visible = True
            CHK_ATKFInTurbulent.Checked = False
            CHK_ATKFImproved.Checked = False
            FRM_KNonNewtonian.Enabled = True
            FRM_NonNewtonianJctsApply.Enabled = True
            CHK_NonNewtonianCorrectionToLosses_PipeLosses.Checked = False
            CHK_NonNewtonianCorrectionToLosses_JctK.Checked = False
            CHK_NonNewtonianCorrectionToLosses_JctSpecial.Checked = False
            CHK_NonNewtonianCorrectionToLosses_JctPolynomial.Checked = False

        End If
    End Sub


End Class
