Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports FathomViewer.ImportFromCSV
Imports AFT.FM_Common
Imports EGIS.ShapeFileLib
Imports System.Collections.Generic

#Region "This is the large Solve procedure exposed externally as Sub Solve"
Partial Module SolveMod


#Region "Top level calculation subroutines"

    ''' <summary>
    ''' Fills the two event-message list boxes and adds a tab page for each, only when at least one
    ''' junction has messages.
    ''' </summary>
    Private Sub DispGenEventMessages()

        Dim JJ As Integer
        Dim JRow As Integer
        Dim NC As Integer '# messages
        Dim IC As Integer
        Dim DispMessage As String
        Dim timestr As String
        Dim timeval As Single
        Dim UnitsConversionFactor As Single
        Dim DblMessageIndex As Integer
        Dim AddTaggedEvent As Boolean = False 'set to true if at least one junction has event messages
        Dim Result As Integer

        'clear it in case analysis done multiple times
        FORMOutput.LST_EventMessagesByJct.Items.Clear()
        FORMOutput.LST_EventMessagesByTime.Items.Clear()

        For JJ = 1 To MaxJctIndex
            If JctObj(JJ).NumTransientMessages > 0 Then
                AddTaggedEvent = True
                Exit For
            End If
        Next

        ' Resetting the tags here keeps a "1" from an earlier run from marking empty lists as
        ' exportable.
        If AddTaggedEvent = False Then
            'make sure these tag values are initialized to 0
            FORMOutput.LST_EventMessagesByJct.Tag = "0"
            FORMOutput.LST_EventMessagesByTime.Tag = "0"
            Exit Sub
        End If

        'set it so that Exporting will work
        FORMOutput.LST_EventMessagesByJct.Tag = "1"
        FORMOutput.LST_EventMessagesByTime.Tag = "1"

        With FORMOutput.TAB_GeneralOutput
            Dim TabPage As AFTTabPage
            'define the new tab page to contain the messages by jct
            TabPage = New AFTTabPage
            With TabPage
                .Name = "Event_Messages_By_Jct"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Event Messages By Jct", "", "", "", "", "", "")
                .Tag = CommonStrings.ToSTR(-16)
                ' The same list box objects are reused on every run, which is why their items are
                ' cleared first.
                .Controls.Add(FORMOutput.LST_EventMessagesByJct)
                .BackColor = System.Drawing.SystemColors.Control
            End With
            'add the contol to the tab control
            FORMOutput.LST_EventMessagesByJct.Dock = DockStyle.Fill
            .TabPages.Add(TabPage)

            'define the new tab page to contain the messages by Time
            TabPage = New AFTTabPage
            With TabPage
                .Name = "Event_Messages_By_Time"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Event Messages By Time", "", "", "", "", "", "")
                .Tag = CommonStrings.ToSTR(-17)
                .Controls.Add(FORMOutput.LST_EventMessagesByTime)
                .BackColor = System.Drawing.SystemColors.Control
            End With
            'add the contol to the tab control
            FORMOutput.LST_EventMessagesByTime.Dock = DockStyle.Fill
            .TabPages.Add(TabPage)
        End With

        'get the time convert to user's preferred units
        UnitsConversionFactor = 1.0!
        ' Only format index 0 gets a units factor; every other index keeps 1, which leaves the
        ' stored time text unchanged in the by-junction list.
        If OutputData.TimeFormatIndex = 0 Then UnitsConversionFactor = Convert_From_seconds(OutputData.TimeFormat)

        'display by jct no
        DispMessage = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Events Sorted By Jct Number", "", "", "", "", "", "")

        ' A named time format is shown in the header; with index 0 the unit is written after each
        ' converted time instead.
        If OutputData.TimeFormatIndex <> 0 Then
            DispMessage = DispMessage & AddParen(GetNumberFormatTextFromIndex(OutputData.TimeFormatIndex), False)
        End If
        'display a spacer
        With FORMOutput.LST_EventMessagesByJct
            .Items.Add("*** " & DispMessage & " ***")
            .Items.Add(" ")

            For JRow = 1 To MaxJctIndex
                'Do this so that it sorts the messages in the order as shown in the table
                JJ = JctIndexFromRow(JRow)
                NC = JctObj(JJ).NumTransientMessages ' controls the for loop
                For IC = 1 To NC
                    ' 2147483645 is the last count that still leaves room for this message plus
                    ' the size-limit notice.
                    If .Items.Count <= System.Int32.MaxValue - 2 Then 'otherwise overflow error on insert

                        DispMessage = JctObj(JJ).TransientMessages(IC)

                        'format the time field
                        Select Case OutputData.TimeFormatIndex
                            Case TimeFormatEnum.tfHHMM
                                timestr = TimeDisplay(JctObj(JJ).TransientMessageTime(IC), False, False, -10, TransientControl.StopTimeSeconds)
                                ' Relies on each stored message having its time field right after
                                ' its first colon; everything after that colon is replaced.
                                DblMessageIndex = DispMessage.IndexOf(":")
                                'find the location of the first ":"
                                'the time field occurs immediatelyt to the right of this location
                                DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr
                            Case TimeFormatEnum.tfNumDays
                                timestr = TimeDisplay(JctObj(JJ).TransientMessageTime(IC), True, False, -10, TransientControl.StopTimeSeconds)
                                DblMessageIndex = DispMessage.IndexOf(":")
                                'find the location of the first ":"
                                'the time field occurs immediatelyt to the right of this location
                                DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr
                            Case TimeFormatEnum.tfHHMMNumDays
                                timestr = TimeDisplay(JctObj(JJ).TransientMessageTime(IC), True, True, -10, TransientControl.StopTimeSeconds)
                                DblMessageIndex = DispMessage.IndexOf(":")
                                'find the location of the first ":"
                                'the time field occurs immediatelyt to the right of this location
                                DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr
                            Case Else 'for all other time formats
                                ' With a factor of exactly 1 the message keeps its stored time
                                ' text.
                                If UnitsConversionFactor <> 1.0 Then
                                    timeval = UnitsConversionFactor * JctObj(JJ).TransientMessageTime(IC)
                                    timestr = Format(timeval, TransientControl.TimeFormat)
                                    timestr = RemoveDecimalZeroes(timestr, True)
                                    DblMessageIndex = DispMessage.IndexOf(":")
                                    'find the location of the first ":"
                                    'the time field occurs immediatelyt to the right of this location
                                    DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)
                                End If
                        End Select
                        Result = .Items.Add(DispMessage)
                    ' Matches once only: after the last message is added the count is 2147483646,
                    ' the notice takes it to 2147483647, and later iterations add nothing.
                    ElseIf .Items.Count = 2147483646 Then
                        'this adds a msg stating indicating the list is too long to display in its own row...exists even after overwrite
                        Result = .Items.Add("*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "More messages exist but cannot be displayed due to size limitations", "", "", "", "", "", "") & " ***")
                    End If
                Next
            Next JRow
        End With

        DispMessage = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Events Sorted By Time", "", "", "", "", "", "") & " "

        ' The header carries the unit because the time column added in front of each row has none
        ' when the factor is 1.
        If OutputData.TimeFormatIndex = 0 Then
            DispMessage = DispMessage & AddParen(GetCustomDisplayUnit(24, OutputData.TimeFormat), False)
        Else
            DispMessage = DispMessage & AddParen(GetNumberFormatTextFromIndex(OutputData.TimeFormatIndex), False)
        End If
        'display a spacer line
        With FORMOutput.LST_EventMessagesByTime
            'add a tabstop in the specified list box
            Result = CommonControls.SetTabStopsInListBox(FORMOutput.LST_EventMessagesByTime, New Integer() {30})
            .Items.Add("*** " & DispMessage & " ***")
            .Items.Add(" ")

            For IC = 1 To NumEventMessagesAllJcts
                If .Items.Count <= System.Int32.MaxValue - 2 Then 'otherwise overflow error on insert
                    ' IC is 1-based while both lists are zero-based.
                    DispMessage = EventMessagesByTimeList.Item(IC - 1)
                    'format the time field
                    Select Case OutputData.TimeFormatIndex
                        Case TimeFormatEnum.tfHHMM
                            timestr = TimeDisplay(EventMessagesActualTimeList.Item(IC - 1), False, False, -10, TransientControl.StopTimeSeconds)
                            DblMessageIndex = DispMessage.IndexOf(":")
                            'find the location of the first ":"
                            'the time field occurs immediatelyt to the right of this location
                            DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr
                        Case TimeFormatEnum.tfNumDays
                            timestr = TimeDisplay(EventMessagesActualTimeList.Item(IC - 1), True, False, -10, TransientControl.StopTimeSeconds)
                            DblMessageIndex = DispMessage.IndexOf(":")
                            'find the location of the first ":"
                            'the time field occurs immediatelyt to the right of this location
                            DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr
                        Case TimeFormatEnum.tfHHMMNumDays
                            timestr = TimeDisplay(EventMessagesActualTimeList.Item(IC - 1), True, True, -10, TransientControl.StopTimeSeconds)
                            DblMessageIndex = DispMessage.IndexOf(":")
                            'find the location of the first ":"
                            'the time field occurs immediatelyt to the right of this location
                            DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr
                        Case Else 'for all other time formats
                            ' With a factor of 1 only the leading time column is formatted, to
                            ' OutputData.Digits; the message text is left as stored.
                            If UnitsConversionFactor = 1.0 Then
                                'use the actual triggered time for this message
                                Dim TimeValSeconds As Single = EventMessagesActualTimeList.Item(IC - 1)
                                Dim TimeValText As String = TimeValSeconds.ToString
                                'for both tfNumber and tfAuto format, just call FormattedNumber
                                timestr = FormattedNumber(TimeValText, TimeValText, TimeValText, OutputData.Digits)
                            Else
                                timeval = UnitsConversionFactor * EventMessagesActualTimeList.Item(IC - 1)
                                timestr = Format(timeval, TransientControl.TimeFormat)
                                timestr = RemoveDecimalZeroes(timestr, True)
                                DblMessageIndex = DispMessage.IndexOf(":")
                                'find the location of the first ":"
                                'the time field occurs immediatelyt to the right of this location
                                DispMessage = DispMessage.Substring(0, DblMessageIndex + 1) & " " & timestr & " " & GetCustomDisplayUnit(24, OutputData.TimeFormat)
                            End If

                    End Select
                    ' The tab aligns the message text to the tab stop set above, after the time
                    ' column.
                    Result = .Items.Add(timestr & vbTab & DispMessage)
                ' Same one-time notice as in the by-junction list: reached only when the count is
                ' exactly 2147483646.
                ElseIf .Items.Count = 2147483646 Then
                    'this adds a msg stating indicating the list is too long to display in its own row...exists even after overwrite
                    Result = .Items.Add("*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "More messages exist but cannot be displayed due to size limitations", "", "", "", "", "", "") & " ***")
                End If
            Next
        End With
    End Sub

#End Region

End Module
#End Region
