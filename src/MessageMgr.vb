Option Strict Off
Option Explicit On


Partial Friend Class MessageMgr
    Private Const msgMgrVersion As Integer = 1

    Private mvarNumMessages As Integer
    Private mvarNumDesignAlerts As Integer

    Public Property NumMessages As Integer
        Get
            Return mvarNumMessages
        End Get
        Set(value As Integer)
            mvarNumMessages = value
        End Set
    End Property

    ''' <summary>
    ''' Counts every stored message at one warning level by adding up the list sizes of all message
    ''' types kept under that level.
    ''' </summary>
    Friend Function NumMessagesOfLevel(warningLevel As Output_Mod.warninglevelEnum) As Integer
        Dim total As Integer = 0
        For Each lst As List(Of MsgMgrMessage) In messages(warningLevel).Values
            total = total + lst.Count
        Next
        Return total
    End Function

    Public Property NumDesignAlerts As Integer
        Get
            Return mvarNumDesignAlerts
        End Get
        Set(value As Integer)
            mvarNumDesignAlerts = value
        End Set
    End Property

    ''' <summary>
    ''' Stores a message in messages(level)(msgType), keeping each type's list ordered by objID(0);
    ''' design alerts and other messages are counted in separate totals.
    ''' </summary>
    Friend Sub addMessage(msgType As messageTypeEnum, ByRef params As List(Of String), Optional refTo As Integer = -1, Optional transOrXTS As Boolean = False)
        ' Nothing is recorded while a scenario is being unarchived, and types outside 0 to maxEnum
        ' are dropped.
        If ComponentData.ScenarioMgr.ProcessingUnarchive Then
            Exit Sub
        Else
            If CInt(msgType) > CInt(messageTypeEnum.maxEnum) Or CInt(msgType) < 0 Then Exit Sub
        End If

        Dim msg As New MsgMgrMessage
        buildMsg(msg, msgType, params, refTo, transOrXTS)
        ' The level comes from buildMsg, so msg must be built before it can be filed.
        Dim level As Output_Mod.warninglevelEnum = msg.warningLevel
        ' The output form's warning level only ever rises to the most severe level seen; design
        ' alerts and recommendations never change it.
        If CInt(level) > GlobalDeclarations.FORMOutput.WarningLevel And level <> Output_Mod.warninglevelEnum.warninglevelDesignAlert And level <> Output_Mod.warninglevelEnum.warninglevelRecommendation Then
            GlobalDeclarations.FORMOutput.WarningLevel = CInt(level)
        End If


        msg.paramList = params
        msg.isTransient = transOrXTS

        Select Case msg.outputType
            Case MsgMgrMessage.messageOutputTypeEnum.critical
                ' For critical messages, the search runs from the end of the list for an entry
                ' whose objID(0) equals refTo. Note that found becomes False when a match exists.
                If messages.Item(level).ContainsKey(msgType) Then
                    Dim found As Boolean = True
                    Dim i As Integer = messages(level)(msgType).Count - 1
                    Do
                        If messages(level)(msgType)(i).objID(0) = refTo Then
                            found = False
                            ' The new message goes directly after the last matching entry.
                            i = i + 1
                            Exit Do
                        End If
                        i = i - 1
                    Loop Until i < 0
                    If found Then
                        i = messages(level)(msgType).Count - 1
                        ' With no match, the insert point is after the last entry whose objID(0)
                        ' is not greater. Example: for IDs [3, 8] and a new ID of 5, i drops to 0
                        ' and the message is inserted at index 1.
                        Do While msg.objID(0) < (messages(level)(msgType)(i).objID(0))
                            i = i - 1
                            If i < 0 Then
                                Exit Do
                            End If
                        Loop
                        i = i + 1
                        messages(level)(msgType).Insert(i, msg)
                        ' Critical messages always add to NumMessages, even at the design alert
                        ' level.
                        Me.NumMessages = Me.NumMessages + 1
                    Else
                        messages(level)(msgType).Insert(i, msg)
                        Me.NumMessages = Me.NumMessages + 1
                    End If
                Else
                    GoTo addNewMessageType
                End If
            Case MsgMgrMessage.messageOutputTypeEnum.transient, MsgMgrMessage.messageOutputTypeEnum.XTS
                ' Apart from design alerts, a transient or XTS message is ignored if an entry with
                ' objID(0) equal to refTo already exists.
                If messages(level).ContainsKey(msgType) Then
                    For Each m As MsgMgrMessage In messages(level)(msgType)
                        If level <> Output_Mod.warninglevelEnum.warninglevelDesignAlert Then
                            If m.objID(0) = refTo Then
                                Exit Sub
                            End If
                        End If
                    Next
                    Dim i As Integer = messages(level)(msgType).Count - 1
                    Do
                        ' Entries are ordered by the absolute value of objID(0). On a tie, a
                        ' negative ID goes after its positive twin. Example: for [2, 5] and -5, i
                        ' stays at 1, giving [2, 5, -5]; adding 5 next to an existing -5 places it
                        ' before the -5.
                        If Math.Abs(msg.objID(0)) < Math.Abs(messages(level)(msgType)(i).objID(0)) Then
                            i = i - 1
                        ElseIf Math.Abs(msg.objID(0)) = Math.Abs(messages(level)(msgType)(i).objID(0)) Then
                            If msg.objID(0) < messages(level)(msgType)(i).objID(0) Then
                            Else
                                i = i - 1
                            End If
                            Exit Do
                        Else : Exit Do
                        End If
                        ' This check stops the loop before it can index position -1 when the new
                        ' message belongs at the front.
                        If i < 0 Then
                            Exit Do
                        End If
                    Loop
                    i = i + 1
                    messages(level)(msgType).Insert(i, msg)
                    If level = Output_Mod.warninglevelEnum.warninglevelDesignAlert Then
                        Me.NumDesignAlerts = Me.NumDesignAlerts + 1
                    Else
                        Me.NumMessages = Me.NumMessages + 1
                    End If
                Else
                    GoTo addNewMessageType
                End If
            Case Else
' This point is reached from either branch when the type has no list yet, and also for any other
' output type. Each such case starts a one-item list keyed by msgType.
addNewMessageType:
                Dim lst As New List(Of MsgMgrMessage)
                lst.Add(msg)
                messages(level).Add(msgType, lst)
                If level = Output_Mod.warninglevelEnum.warninglevelDesignAlert Then
                    Me.NumDesignAlerts = Me.NumDesignAlerts + 1
                Else
                    Me.NumMessages = Me.NumMessages + 1

                End If
        End Select

    End Sub

End Class
