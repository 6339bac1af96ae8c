''' <summary>
''' How a message is made from its type: the level by the type's block in messageTypeEnum, the
''' object kind by the type's name, and the text from the name's words and the parameters.
''' </summary>
Partial Friend Class MessageMgr

    Private Shared Function LevelOfType(ByVal Code As Integer) As Output_Mod.warninglevelEnum
        Select Case Code
            Case 1 To 6, 195 To 206, 209 To 219 : Return Output_Mod.warninglevelEnum.warninglevelError
            Case 7 To 58, 207, 208 : Return Output_Mod.warninglevelEnum.warninglevelCaution
            Case 59, 60 : Return Output_Mod.warninglevelEnum.warninglevelRecommendation
            Case 61 To 77, 221 To 230, 272 : Return Output_Mod.warninglevelEnum.warninglevelWarning
            Case 78 To 194, 220 : Return Output_Mod.warninglevelEnum.warninglevelCritical
            Case 231 To 271 : Return Output_Mod.warninglevelEnum.warninglevelDesignAlert
        End Select
        Return Output_Mod.warninglevelEnum.warninglevelInfo
    End Function

    ''' <summary>Fills Msg for type MsgType raised with Params about object RefTo (transient when TransOrXTS).</summary>
    Friend Sub buildMsg(ByVal Msg As MsgMgrMessage, ByVal MsgType As messageTypeEnum, ByVal Params As List(Of String), ByVal RefTo As Integer, ByVal TransOrXTS As Boolean)
        Dim Name As String = MsgType.ToString
        Msg.msgType = MsgType
        Msg.warningLevel = LevelOfType(CInt(MsgType))
        Msg.outputType = If(TransOrXTS, MsgMgrMessage.messageOutputTypeEnum.transient, MsgMgrMessage.messageOutputTypeEnum.critical)
        Msg.isTransient = TransOrXTS
        Dim Bare As String = If(Name.StartsWith("DA"), Name.Substring(2), Name)
        If Bare.StartsWith("Pipe") Then
            Msg.objtype = ComponentData.objtypesEnum.objtypePipe
        ElseIf {"Jct", "GenJct", "Pump", "Valve", "CheckValve", "ControlValve", "Relief", "Tank", "Reservoir", "Spray", "HeatExch", "Force"}.Any(Function(p) Bare.StartsWith(p)) Then
            Msg.objtype = ComponentData.objtypesEnum.objtypeJct
        Else
            Msg.objtype = ComponentData.objtypesEnum.objtypeBoth
        End If
        Msg.objID.Clear()
        Msg.objID.Add(RefTo)
        Msg.paramList = If(Params, New List(Of String))
        Msg.msgFragments.Clear()
        Msg.msgFragments.Add(System.Text.RegularExpressions.Regex.Replace(Bare, "(?<=[a-z0-9])(?=[A-Z])", " "))
        Msg.multiObjFgmntSkip = 1
        For Each P As String In Msg.paramList
            Msg.msgFragments.Add(P)
        Next
    End Sub
End Class
