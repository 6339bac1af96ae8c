''' <summary>
''' The scenario tree of the main window and of the scenario manager: a node per scenario of
''' ScenarioMgr, under its parent; the current scenario is selected. Double-clicking a scenario
''' loads it.
''' </summary>
Friend Class ScenarioMgrControl_UC
    Inherits UserControl

    Friend WithEvents TREE_Scenarios As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}

    Friend Sub New()
        Controls.Add(TREE_Scenarios)
    End Sub

    ''' <summary>Builds the tree and selects the current scenario.</summary>
    Friend Sub initialize()
        LoadScenarioTreeView(True)
    End Sub

    Friend Sub LoadScenarioTreeView(ByVal SelectCurrent As Boolean)
        TREE_Scenarios.BeginUpdate()
        TREE_Scenarios.Nodes.Clear()
        Dim Nodes As New Dictionary(Of String, TreeNode)(StringComparer.OrdinalIgnoreCase)
        For I As Integer = 1 To ScenarioMgr.NumScenarios
            Dim FullPath As String = ScenarioMgr.Scenario(I).FullPath
            Dim Node As New TreeNode(FullPath.Substring(FullPath.LastIndexOf("\") + 1)) With {.Tag = I}
            Dim ParentPath As String = CStr(ScenarioMgr.Scenario(I).Parent)
            If Not String.IsNullOrEmpty(ParentPath) AndAlso Nodes.ContainsKey(ParentPath) Then
                Nodes(ParentPath).Nodes.Add(Node)
            Else
                TREE_Scenarios.Nodes.Add(Node)
            End If
            Nodes(FullPath) = Node
        Next
        TREE_Scenarios.ExpandAll()
        TREE_Scenarios.EndUpdate()
        If SelectCurrent AndAlso ScenarioMgr.NumScenarios > 0 Then FindScenarioNode(ScenarioMgr.CurrentPathName, True)
    End Sub

    ''' <summary>The node of the scenario with this full path, selected if asked; Nothing when there is none.</summary>
    Friend Function FindScenarioNode(ByVal FullPath As String, ByVal SelectIt As Boolean) As TreeNode
        For Each Node As TreeNode In AllNodes(TREE_Scenarios.Nodes)
            If String.Equals(ScenarioMgr.Scenario(CInt(Node.Tag)).FullPath, FullPath, StringComparison.OrdinalIgnoreCase) Then
                If SelectIt Then TREE_Scenarios.SelectedNode = Node
                Return Node
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>The scenario number of the selected node, or 0.</summary>
    Friend ReadOnly Property SelectedScenario As Integer
        Get
            If TREE_Scenarios.SelectedNode Is Nothing Then Return 0
            Return CInt(TREE_Scenarios.SelectedNode.Tag)
        End Get
    End Property

    ''' <summary>
    ''' Loads the selected scenario unless it is the current one (which keeps its edits), draws it
    ''' on the workspace and shows its archived results when it has any.
    ''' </summary>
    Friend Sub LoadSelectedScenario()
        Dim Number As Integer = SelectedScenario
        If Number = 0 OrElse Number = ScenarioMgr.CurrentNumber Then Exit Sub
        ScenarioMgr.SetScenario(ScenarioMgr.Scenario(Number).FullPath)
        SetupWorkspaceObjects()
        ClearOutputWindows(False, False)
        If SetupSolverForUnarchive() = "" Then DisplayArchiveData()
        LoadScenarioTreeView(True)
    End Sub

    Private Sub TREE_Scenarios_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TREE_Scenarios.NodeMouseDoubleClick
        LoadSelectedScenario()
    End Sub

    Private Iterator Function AllNodes(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each Node As TreeNode In Nodes
            Yield Node
            For Each Child As TreeNode In AllNodes(Node.Nodes)
                Yield Child
            Next
        Next
    End Function

End Class
