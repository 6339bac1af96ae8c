''' <summary>
''' One message of the message manager: its type and level, the objects it is about, the
''' parameters it was raised with, and its text as fragments (MessageMgr.buildMsg makes them).
''' </summary>
Friend Class MsgMgrMessage
    Public Enum messageOutputTypeEnum
        critical = 0
        transient = 1
        XTS = 2
    End Enum

    Public msgType As MessageMgr.messageTypeEnum
    Public warningLevel As Output_Mod.warninglevelEnum = Output_Mod.warninglevelEnum.warninglevelInfo
    Public outputType As messageOutputTypeEnum = messageOutputTypeEnum.critical
    Public objtype As Integer = ComponentData.objtypesEnum.objtypeBoth
    Public objID As New List(Of Integer)
    Public paramList As New List(Of String)
    Public msgFragments As New List(Of String)
    Public multiObjFgmntSkip As Integer
    Public isTransient As Boolean

    ''' <summary>The message's text: its fragments joined, followed by the objects it names.</summary>
    Public ReadOnly Property Text As String
        Get
            Dim S As String = String.Join(" ", msgFragments)
            Dim Prefix As String = If(objtype = ComponentData.objtypesEnum.objtypePipe, "P", If(objtype = ComponentData.objtypesEnum.objtypeJct, "J", ""))
            Dim Objects As List(Of String) = objID.Where(Function(x) x > 0).Select(Function(x) Prefix & x.ToString).ToList
            If Objects.Count > 0 AndAlso Prefix <> "" Then S = String.Join(", ", Objects) & ": " & S
            Return S
        End Get
    End Property

    Public ReadOnly Property dbgDisplay As String
        Get
            Return CInt(warningLevel).ToString & "|" & msgType.ToString & "|" & Text
        End Get
    End Property

    ''' <summary>Adds the message as a node under Parent of the output tree; with ShowScenario the scenario path is shown.</summary>
    Public Sub display(ByVal Tree As DevExpress.XtraTreeList.TreeList, ByVal Parent As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal ScenPath As String, Optional ByVal ShowScenario As Boolean = False)
        Dim Line As String = Text
        If ShowScenario AndAlso Not String.IsNullOrEmpty(ScenPath) Then Line = ScenPath & ": " & Line
        Tree.AppendNode(New Object() {Line}, Parent)
    End Sub
End Class
