''' <summary>
''' A general information window: a title, a header or a question, a list of lines, and the
''' buttons OK; OK and Cancel; or Yes, No and Cancel. The caller fills it, calls one Show... sub
''' to pick the buttons, then ShowDialog.
''' </summary>
Friend Class General_Info_Form

    ''' <summary>The help page the Help button opens. NoHelp opens none.</summary>
    Friend HelpTopic As HelpSource.HelpEnum

    Friend Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>True when the window was closed with Cancel (or its close box).</summary>
    Friend ReadOnly Property Cancelled As Boolean
        Get
            Return DialogResult = DialogResult.Cancel
        End Get
    End Property

    ''' <summary>
    ''' Set the buttons: OK alone when OKOnly, else OK and Cancel. A position above 0 places the
    ''' window there; 0, 0 centres it. The header and question show only when they hold text.
    ''' </summary>
    Friend Sub ShowData(ByVal LeftPos As Integer, ByVal TopPos As Integer, ByVal OKOnly As Boolean)
        If LeftPos > 0 Or TopPos > 0 Then
            StartPosition = FormStartPosition.Manual
            Location = New Point(LeftPos, TopPos)
        End If
        BTN_OK.Text = "OK"
        BTN_OK.DialogResult = DialogResult.OK
        BTN_No.Visible = False
        BTN_Cancel.Visible = Not OKOnly
        If OKOnly Then CancelButton = BTN_OK Else CancelButton = BTN_Cancel
        LBL_Header.Visible = LBL_Header.Text <> ""
        LBL_Question.Visible = LBL_Question.Text <> ""
    End Sub

    ''' <summary>Lines(1) to Lines(NumLines) are added to the list, after clearing it if ClearList.</summary>
    Friend Sub ShowDataWithArray(ByVal LeftPos As Integer, ByVal TopPos As Integer, ByVal Lines() As String,
                                 ByVal NumLines As Integer, ByVal OKOnly As Boolean, ByVal ClearList As Boolean)
        AddLines(Lines, 1, NumLines, ClearList)
        ShowData(LeftPos, TopPos, OKOnly)
    End Sub

    Friend Sub ShowOKCancel()
        ShowData(0, 0, False)
    End Sub

    ''' <summary>Lines(0) to Lines(LastIndex) are listed; the window closes with Yes, No or Cancel.</summary>
    Friend Sub ShowYesNoCancelWithArray(ByVal Lines() As String, ByVal LastIndex As Integer, ByVal ClearList As Boolean)
        AddLines(Lines, 0, LastIndex, ClearList)
        ShowData(0, 0, False)
        BTN_OK.Text = "Yes"
        BTN_OK.DialogResult = DialogResult.Yes
        BTN_No.Visible = True
    End Sub

    ''' <summary>
    ''' Batch runs show no window: the title and header (when WithTitle) and every line go to the
    ''' batch run's message list instead.
    ''' </summary>
    Friend Sub PrintFormToBatchLog(ByVal WithTitle As Boolean)
        If WithTitle Then
            AddStringToBatchErrorArray(Text)
            If LBL_Header.Text <> "" Then AddStringToBatchErrorArray(LBL_Header.Text)
        End If
        For Each Line As Object In LST_Info.Items
            AddStringToBatchErrorArray(Line.ToString)
        Next
    End Sub

    Private Sub AddLines(ByVal Lines() As String, ByVal FirstIndex As Integer, ByVal LastIndex As Integer,
                         ByVal ClearList As Boolean)
        If ClearList Then LST_Info.Items.Clear()
        For i As Integer = FirstIndex To LastIndex
            LST_Info.Items.Add(Lines(i))
        Next
    End Sub

    Private Sub BTN_Help_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Help.Click
        If HelpTopic <> HelpSource.HelpEnum.NoHelp Then HelpSource.RENVEVIAHelp(HelpTopic).OpenHelpFile()
    End Sub

End Class
