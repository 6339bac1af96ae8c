' Keeps run messages grouped first by severity level and then by message type, shows them in a
' DevExpress TreeList, and turns them into pipe-delimited text lines and back. The constructor
' builds one sorted dictionary per level. Clear, displayMsgs and saveMsgs index the outer
' dictionary by level without checking, so every level they visit must have been added there.
' displayMsgs goes from the error level down to the information level, merges selected message
' types into one composite entry per type, and hands design alerts to displayDesignAlerts.
' saveMsgs writes one line per stored message, loadMsgs clears the manager and re-adds each line
' through addMessage, and CopyMeFrom chains the two.
Imports System.Text

Partial Friend Class MessageMgr

#Region "messageClass"

  ''' <summary>
  ''' Collection of all messages
  ''' </summary>
  ''' <remarks>One sorted dictionary per severity, created in the constructor.
  ''' Messages of each severity are added to the sorted dictionary for that severity.</remarks>
  Private messages As New Dictionary(Of warninglevelEnum, SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage)))

  ''' <summary>
  ''' New messageMgr: sets the sorted dictionaries at each level
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()

    'Define the master dictionary system of dictionaries
    Dim infolist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    ' Each level gets its own SortedDictionary, so message types inside a level are enumerated in
    ' ascending enum order rather than in the order they were added.
    Dim cautionlist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    Dim recommendationlist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    Dim warninglist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    Dim criticallist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    Dim errorlist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    Dim designalertlist As New SortedDictionary(Of messageTypeEnum, List(Of MsgMgrMessage))
    ' All seven levels are registered up front because later code reads messages(level) directly,
    ' and the Dictionary indexer throws KeyNotFoundException for a level that was never added.
    messages.Add(warninglevelEnum.warninglevelInfo, infolist)
    messages.Add(warninglevelEnum.warninglevelCaution, cautionlist)
    messages.Add(warninglevelEnum.warninglevelRecommendation, recommendationlist)
    messages.Add(warninglevelEnum.warninglevelWarning, warninglist)
    messages.Add(warninglevelEnum.warninglevelCritical, criticallist)
    messages.Add(warninglevelEnum.warninglevelError, errorlist)
    messages.Add(warninglevelEnum.warninglevelDesignAlert, designalertlist)
    NumMessages = 0
    NumDesignAlerts = 0
  End Sub

  ''' <summary>
  ''' Clear out the shared class of all messages and reinitializes it
  ''' </summary>
  ''' <remarks></remarks>
  Friend Sub Clear()

    ' Only the inner dictionaries are emptied, so the seven level keys stay in place and later
    ' lookups by level still succeed.
    messages(warninglevelEnum.warninglevelInfo).Clear()
    messages(warninglevelEnum.warninglevelCaution).Clear()
    messages(warninglevelEnum.warninglevelRecommendation).Clear()
    messages(warninglevelEnum.warninglevelWarning).Clear()
    messages(warninglevelEnum.warninglevelCritical).Clear()
    messages(warninglevelEnum.warninglevelError).Clear()
    messages(warninglevelEnum.warninglevelDesignAlert).Clear()
    NumMessages = 0
    NumDesignAlerts = 0

  End Sub

  ''' <summary>
  ''' Message types listed here are collapsed by displayMsgs into one composite entry per type,
  ''' carrying every affected object ID, instead of one tree row per object.
  ''' </summary>
  Dim moList As New List(Of messageTypeEnum)(New messageTypeEnum() {messageTypeEnum.ConstFrictionFactorsUsedInTransAnalysisFrictionEstimated, messageTypeEnum.ConstFrictionFactorsUsedInTransAnalysisSteadyStFriction,
      messageTypeEnum.PipeLargeVaporVolume, messageTypeEnum.PipeVaporVolumeOver100, messageTypeEnum.PipeNegFlowInNFPAPath,
      messageTypeEnum.ChempakPipeTempBelowSaturation, messageTypeEnum.SteamCalcPipeTempBelowSaturation, messageTypeEnum.AFTStandardPipePressAboveSaturation,
      messageTypeEnum.CPPipeInletTempLow, messageTypeEnum.CPPipeOutletTempLow, messageTypeEnum.CPPipeInletTempHigh, messageTypeEnum.CPPipeOutletTempHigh, messageTypeEnum.CPPipeInletPressureLow,
      messageTypeEnum.CPPipeOutletPressureLow, messageTypeEnum.CPPipeInletPressureHigh, messageTypeEnum.CPPipeOutletPressureHigh,
      messageTypeEnum.MultiScenarioOutputScenarioList, messageTypeEnum.MultiScnearioOutputErrorList})

  Private skipCautions As Boolean = False
  Private skipInfos As Boolean = False

  ''' <summary>
  ''' Display all the warnings, cautions and notes on a treelist
  ''' </summary>
  ''' <param name="tree">TreeList for output, the object goes cleared outside this procedure</param>
  ''' <remarks></remarks>
  Friend Sub displayMsgs(tree As DevExpress.XtraTreeList.TreeList, Optional multiScenNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing, Optional scenPath As String = "", Optional isDesignAlerts As Boolean = False)

    ' Design alerts have their own grouping by component category, so they are shown only through
    ' displayDesignAlerts and never mixed into the severity headers below.
    If isDesignAlerts = True Then
      displayDesignAlerts(tree, multiScenNode, scenPath)
      Exit Sub
    End If

    Dim msgDisplayed As Boolean = False

    'Cycle through the messages, going from error to warning to caution to information
    For un As warninglevelEnum = warninglevelEnum.warninglevelError To warninglevelEnum.warninglevelInfo Step -1

      ' These three buckets are rebuilt for every level, so junction, pipe and other messages are
      ' only ever reordered within one severity.
      Dim jctmsgmgrlist As New List(Of MsgMgrMessage)
      Dim pipemsgmgrlist As New List(Of MsgMgrMessage)
      Dim othermsgmgrlist As New List(Of MsgMgrMessage)

      'Cycle through all messages, collecting all instances of each message
      'Messages are first sorted by severity
      Dim firstMsg As Boolean = True 'do message severity header once
      ' The severity header is attached under multiScenNode when a scenario node is passed, which
      ' nests each scenario's messages under its own node.
      Dim parent As DevExpress.XtraTreeList.Nodes.TreeListNode = multiScenNode
      Dim severitynode As New DevExpress.XtraTreeList.Nodes.TreeListNode
      ' A level with no message types yields no keys, so firstMsg stays True and no header row is
      ' created for it. Clear removes the keys, so an emptied level shows nothing.
      For Each umsg As messageTypeEnum In messages(un).Keys()

        'if this is the first message at this serious level, create the parent node for that level
        If firstMsg Then

          Select Case un 'show correct severity level in dropdown 
            Case warninglevelEnum.warninglevelError
              severitynode = tree.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "ERROR")}, parent)
            Case warninglevelEnum.warninglevelCritical
              severitynode = tree.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING")}, parent)
            Case warninglevelEnum.warninglevelWarning
              severitynode = tree.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING")}, parent)
            Case warninglevelEnum.warninglevelRecommendation
              severitynode = tree.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "RECOMMENDATION")}, parent)
            Case warninglevelEnum.warninglevelCaution
              severitynode = tree.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION")}, parent)
            Case warninglevelEnum.warninglevelInfo
              severitynode = tree.AppendNode(New Object() {LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "INFORMATION")}, parent)
          End Select
          firstMsg = False

        End If

        ' Composite path: the first message supplies all its fragments, its object type and its
        ' first object ID, and each later message adds only its fragments from multiObjFgmntSkip
        ' onward plus its first object ID.
        If moList.Contains(umsg) Then

          Dim sppmsg As New MsgMgrMessage
          Dim first As Boolean = True
          For Each nodemsgmgr As MsgMgrMessage In messages(un)(umsg)
            If first Then
              For i = 0 To nodemsgmgr.msgFragments.Count - 1
                sppmsg.msgFragments.Add(nodemsgmgr.msgFragments(i))
              Next
              sppmsg.objtype = nodemsgmgr.objtype
              sppmsg.objID.Add(nodemsgmgr.objID(0))
              first = False
            Else 'skip the leading warning IN or OUT messages
              ' Example: two messages of the same listed type on objects 3 and 7, each with
              ' fragments A, B, C and multiObjFgmntSkip = 1, produce fragments A, B, C, B, C and
              ' objID list 3, 7.
              For i = nodemsgmgr.multiObjFgmntSkip To nodemsgmgr.msgFragments.Count - 1
                sppmsg.msgFragments.Add(nodemsgmgr.msgFragments(i))
              Next
              sppmsg.objID.Add(nodemsgmgr.objID(0))
            End If
          Next
          ' The composite is placed in a bucket by the first message's object type, even if later
          ' messages of that type belong to other kinds of objects.
          If sppmsg.objtype = ComponentData.objtypesEnum.objtypeJct Then
            jctmsgmgrlist.Add(sppmsg) 'add the composite object message
          ElseIf sppmsg.objtype = ComponentData.objtypesEnum.objtypePipe Then
            pipemsgmgrlist.Add(sppmsg) 'add the composite object message
          Else
            othermsgmgrlist.Add(sppmsg) 'add the composite object message
          End If

        Else 'include all other messages

          For Each nodemsgmgr As MsgMgrMessage In messages(un)(umsg)
            If nodemsgmgr.objtype = ComponentData.objtypesEnum.objtypeJct Then
              jctmsgmgrlist.Add(nodemsgmgr)
            ElseIf nodemsgmgr.objtype = ComponentData.objtypesEnum.objtypePipe Then
              pipemsgmgrlist.Add(nodemsgmgr)
            Else
              othermsgmgrlist.Add(nodemsgmgr)
            End If
          Next
        End If
      Next

      ' Within one level, rows appear with junction messages first, then pipe messages, then all
      ' others, each group in message-type order.
      For Each nodemsgmgr As MsgMgrMessage In jctmsgmgrlist
        nodemsgmgr.display(tree, severitynode, scenPath)
        msgDisplayed = True
      Next

      For Each nodemsgmgr As MsgMgrMessage In pipemsgmgrlist
        nodemsgmgr.display(tree, severitynode, scenPath)
        msgDisplayed = True
      Next


      'for all remaining type of objects
      For Each nodemsgmgr As MsgMgrMessage In othermsgmgrlist
        nodemsgmgr.display(tree, severitynode, scenPath)
        msgDisplayed = True
      Next

    Next

    ' Expansion runs once after every level has been appended, so each header shows its rows
    ' without further clicks.
    tree.ExpandAll()

  End Sub

  ''' <summary>
  ''' Adds the design-alert messages under category headers such as pipe, junction, pump or
  ''' transient. Each header is created only when the first message type of that category is found.
  ''' </summary>
  Private Sub displayDesignAlerts(ByVal tree As DevExpress.XtraTreeList.TreeList, ByVal multiScenNode As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal scenPath As String)

    Dim parent As DevExpress.XtraTreeList.Nodes.TreeListNode = multiScenNode

    'Get the parent node for the results from this scenario

    Dim designAlertNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
    ' One flag per category ensures each category header is appended at most once per call.
    Dim firstPipeDesignAlert As Boolean = True
    Dim firstJctDesignAlert As Boolean = True
    Dim firstPumpDesignAlert As Boolean = True
    Dim firstCmpFnDesignAlert As Boolean = True
    Dim firstValveDesignAlert As Boolean = True
    Dim firstHeatExDesignAlert As Boolean = True
    Dim firstTankDesignAlert As Boolean = True
    Dim firstReservoirDesignAlert As Boolean = True
    Dim firstTransientDesignAlert As Boolean = True
    Dim firstForceDesignAlert As Boolean = True
    ' Keys come in ascending enum order. designAlertNode carries over from one key to the next, so
    ' a type that matches no Case, or whose category header already exists, is placed under the
    ' most recently created header.
    For Each umsg As messageTypeEnum In messages(warninglevelEnum.warninglevelDesignAlert).Keys()

      'Create the appropriate parent node if needed
      Select Case umsg

        ' Minimum and maximum alerts, in both their plain and Steady forms, share one pipe header.
        Case messageTypeEnum.DAPipeMin, messageTypeEnum.DAPipeMinSteady, messageTypeEnum.DAPipeMax, messageTypeEnum.DAPipeMaxSteady
          If firstPipeDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Pipe Design Alerts") & " ===="}, parent)
            firstPipeDesignAlert = False
          End If

        Case messageTypeEnum.DAJctMin, messageTypeEnum.DAJctMinSteady, messageTypeEnum.DAJctMax, messageTypeEnum.DAJctMaxSteady
          If firstJctDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Junction Design Alerts") & " ===="}, parent)
            firstJctDesignAlert = False
          End If

        Case messageTypeEnum.DAPumpMin, messageTypeEnum.DAPumpMinSteady, messageTypeEnum.DAPumpMax, messageTypeEnum.DAPumpMaxSteady
          If firstPumpDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Pump Design Alerts") & " ===="}, parent)
            firstPumpDesignAlert = False
          End If

        Case messageTypeEnum.DACompFanMin, messageTypeEnum.DACompFanMinSteady, messageTypeEnum.DACompFanMax, messageTypeEnum.DACompFanMaxSteady
          If firstCmpFnDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Compressor/Fan Design Alerts") & " ===="}, parent)
            firstCmpFnDesignAlert = False
          End If

        Case messageTypeEnum.DAValveMin, messageTypeEnum.DAValveMinSteady, messageTypeEnum.DAValveMax, messageTypeEnum.DAValveMaxSteady
          If firstValveDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Valve Design Alerts") & " ===="}, parent)
            firstValveDesignAlert = False
          End If

        Case messageTypeEnum.DAHeatExMin, messageTypeEnum.DAHeatExMinSteady, messageTypeEnum.DAHeatExMax, messageTypeEnum.DAHeatExMaxSteady
          If firstHeatExDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Heat Exchanger Design Alerts") & " ===="}, parent)
            firstHeatExDesignAlert = False
          End If

        Case messageTypeEnum.DATankMin, messageTypeEnum.DATankMinSteady, messageTypeEnum.DATankMax, messageTypeEnum.DATankMaxSteady
          If firstTankDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Tank Design Alerts") & " ===="}, parent)
            firstTankDesignAlert = False
          End If

        Case messageTypeEnum.DAReservoirMin, messageTypeEnum.DAReservoirMinSteady, messageTypeEnum.DAReservoirMax, messageTypeEnum.DAReservoirMaxSteady
          If firstReservoirDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Reservoir Design Alerts") & " ===="}, parent)
            firstReservoirDesignAlert = False
          End If

        ' Water-hammer alerts for pipes, general junctions, pumps and valves all go under one
        ' transient header instead of their component headers.
        Case messageTypeEnum.DAPipeMinWH, messageTypeEnum.DAPipeMaxWH, messageTypeEnum.DAGenJctMinWH, messageTypeEnum.DAGenJctMaxWH,
            messageTypeEnum.DAPumpMinWH, messageTypeEnum.DAPumpMaxWH, messageTypeEnum.DAValveMinWH, messageTypeEnum.DAValveMaxWH
          If firstTransientDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Transient Design Alerts") & " ===="}, parent)
            firstTransientDesignAlert = False
          End If

        Case messageTypeEnum.DAForceMaxWH
          If firstForceDesignAlert Then
            designAlertNode = tree.AppendNode(New Object() {"==== " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Force Design Alerts") & " ===="}, parent)
            firstForceDesignAlert = False
          End If

      End Select

      ' Every stored instance of the type is displayed under the current header, and True is
      ' passed as display's fourth argument for all design alerts.
      For Each ualert As MsgMgrMessage In messages(warninglevelEnum.warninglevelDesignAlert)(umsg)
        ualert.display(tree, designAlertNode, scenPath, True)
      Next
    Next

    tree.ExpandAll()

  End Sub



#End Region


#Region "File I/O"

  ''' <summary>
  ''' Appends one line per stored message to archive, covering levels from information to design
  ''' alert in numeric enum order. Example line: 1|PipeLargeVaporVolume|2|12.5|ft3|4| followed by
  ''' the transient flag as written by CBooleanWrite.
  ''' </summary>
  Friend Sub saveMsgs(ByRef archive As List(Of String))

    Dim startidentifier As New List(Of String)(New String() {"|"})
    ' The numeric range from information to design alert must contain only levels registered in
    ' the constructor, or the indexer throws.
    For i As warninglevelEnum = warninglevelEnum.warninglevelInfo To warninglevelEnum.warninglevelDesignAlert
      For Each umsg As messageTypeEnum In messages(i).Keys()
        For Each ualert As MsgMgrMessage In messages(i)(umsg)
          Dim thisline As New StringBuilder
          ' The leading 1 is the line format number that loadMsgs reads back into dataversion.
          thisline.Append(1 & "|") 'save messages flat for upgradeability
          thisline.Append(ualert.msgType.ToString & "|")
          thisline.Append(ualert.paramList.Count & "|")
          For Each uparam As String In ualert.paramList
            ' Any pipe inside a parameter becomes a space, because loadMsgs splits on pipes and a
            ' kept pipe would shift the object ID and flag positions.
            uparam = uparam.Replace("|", " ")
            thisline.Append(uparam & "|")
          Next
          ' Only the first object ID is written, so a message holding several IDs comes back with
          ' just the first one.
          thisline.Append(ualert.objID(0) & "|")
          thisline.Append(CBooleanWrite(ualert.isTransient))
          archive.Add(thisline.ToString)
        Next
      Next
    Next

  End Sub

  ''' <summary>
  ''' Rebuilds the manager from lines in the saveMsgs format, passing each line's type, parameters,
  ''' object ID and transient flag to addMessage.
  ''' </summary>
  Friend Sub loadMsgs(ByRef archive As List(Of String))

    ' Clearing first makes loading a replacement rather than a merge with the current messages.
    Me.Clear()

    For Each line As String In archive

      Dim dataversion As Integer
      Dim msgType As messageTypeEnum = CType(-1, messageTypeEnum)
      Dim nparams, pplist_start, pplist_end As Integer
      Dim paramlist As New List(Of String)
      Dim objid As Integer = -1
      ' Field layout after splitting: 0 format number, 1 type name, 2 parameter count, then the
      ' parameters, then object ID, then transient flag.
      Dim splitarray() As String = line.Split(New Char() {CChar("|")}) 'split up the elements of the line and parse

      ' Integer.Parse throws FormatException on a non-numeric field, and a line with too few
      ' fields throws IndexOutOfRangeException, so one bad line ends the whole load.
      dataversion = Integer.Parse(splitarray(0)) 'this will be needed for file backward upgradeability compatibility
      ' A line whose type name is unknown, such as one saved by another version, is skipped.
      If Not System.Enum.TryParse(Of messageTypeEnum)(splitarray(1), msgType) Then Continue For
      nparams = Integer.Parse(splitarray(2))
      ' Example: with 2 parameters they occupy indices 3 and 4, the object ID sits at index 5 and
      ' the flag at 6. With 0 parameters the loop below does not run and the object ID is at index
      ' 3.
      pplist_start = nparams + 3

      pplist_end = pplist_start - 1
      For i As Integer = 3 To pplist_end
        paramlist.Add(splitarray(i))
      Next

      ' The transient flag is read right after the object ID, matching the order saveMsgs writes
      ' them.
      objid = Integer.Parse(splitarray(pplist_start))
      Dim istransient As Boolean = CBoolean(splitarray(pplist_start + 1))
      addMessage(msgType, paramlist, objid, istransient)

    Next

  End Sub

  ''' <summary>
  ''' Copies another manager by writing its messages to text and loading them back here. Only what
  ''' saveMsgs records carries over, and any pipe in a parameter turns into a space.
  ''' </summary>
  Friend Sub CopyMeFrom(ByVal OtherMsgManager As MessageMgr)

    Dim archive As New List(Of String)
    OtherMsgManager.saveMsgs(archive)
    loadMsgs(archive)

  End Sub

#End Region

End Class
