''' <summary>
''' The graph list of the main window: lst_Current holds the graph sets made (each node's Tag a
''' Graph_Cls, whose properties GraphData_Form.GraphParamsLoad reads); a node clicked shows its
''' graph again. While a graph is being generated the list is locked.
''' </summary>
Friend Class GraphList_UC
    Inherits UserControl

    Friend WithEvents lst_Current As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
    ''' <summary>The graph that a batch run generates for every scenario; empty for none.</summary>
    Friend BatchMultiScenarioGraphName As String = ""
    Private ProcessDepth As Integer

    Friend Sub New()
        Controls.Add(lst_Current)
    End Sub

    Friend Sub GraphProcessStart(ByVal Suppress As Boolean)
        ProcessDepth += 1
        lst_Current.Enabled = False
        If Not Suppress Then Cursor.Current = Cursors.WaitCursor
    End Sub

    Friend Sub GraphProcessEnd(ByVal Suppress As Boolean, ByVal Generated As Boolean)
        ProcessDepth = Math.Max(0, ProcessDepth - 1)
        If ProcessDepth = 0 Then lst_Current.Enabled = True
        If Not Suppress Then Cursor.Current = Cursors.Default
        If Generated AndAlso FORMGraph.Generated Then ListGraphSet()
    End Sub

    ''' <summary>Lists a copy of the graph set just made, named by its header; a set of that name is replaced.</summary>
    Private Sub ListGraphSet()
        Dim GraphSet As New Graph_Cls
        GraphSet.SetProperties(FORMGraph.GraphGraphset.GetProperties())
        GraphSet.Name = FORMGraph.GraphHeaderNoTime
        Dim Node As TreeNode = If(FindTreeNodeByText(lst_Current, GraphSet.Name), lst_Current.Nodes.Add(GraphSet.Name))
        Node.Tag = GraphSet
    End Sub

    ''' <summary>A graph set clicked in the list is made again and shown.</summary>
    Private Sub lst_Current_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles lst_Current.NodeMouseClick
        If GenerateGraph(e.Node) Then FORMMDI.SetActiveForm(FormGraphTabber)
    End Sub

    ''' <summary>Generates each listed graph and writes its data as "&lt;project&gt;_&lt;graph&gt;.csv" in Path.</summary>
    Friend Sub BatchExport(ByVal Path As String, ByVal ProjectName As String)
        For Each Node As TreeNode In AllGraphNodes(lst_Current.Nodes)
            If GenerateGraph(Node) Then
                Dim FileName As String = Path & IO.Path.GetFileNameWithoutExtension(ProjectName) & "_" & Node.Text & ".csv"
                IO.File.WriteAllText(FileName, CopyGraphDataToStr(Nothing, Nothing, ","))
            End If
        Next
    End Sub

    ''' <summary>Generates the graph named BatchMultiScenarioGraphName, which shows the scenarios it names.</summary>
    Friend Sub BatchMultiScenario()
        For Each Node As TreeNode In AllGraphNodes(lst_Current.Nodes)
            If Node.Text = BatchMultiScenarioGraphName Then GenerateGraph(Node)
        Next
    End Sub

    Private Function GenerateGraph(ByVal Node As TreeNode) As Boolean
        Dim Graphset As Graph_Cls = TryCast(Node.Tag, Graph_Cls)
        If Graphset Is Nothing Then Return False
        Using GraphForm As New GraphData_Form
            GraphForm.Init()
            GraphForm.ReInit()
            GraphForm.GraphParamsLoad(Graphset.GetProperties())
            Return CBool(GraphForm.Generate(True))
        End Using
    End Function

    Private Iterator Function AllGraphNodes(ByVal Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each Node As TreeNode In Nodes
            If Node.Tag IsNot Nothing Then Yield Node
            For Each Child As TreeNode In AllGraphNodes(Node.Nodes)
                Yield Child
            Next
        Next
    End Function

End Class
