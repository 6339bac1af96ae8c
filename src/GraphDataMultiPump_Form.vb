''' <summary>
''' The pumps of a pump-vs-system graph: one node per pump (its Tag a GraphMultiPump with the pump's
''' number and junction index). With SelectMultiple the pumps are checked and a composite node
''' stands first; otherwise one pump is selected.
''' </summary>
Public Class GraphDataMultiPump_Form
    Inherits UserControl

    Friend Enum GetPumpsEnum
        All
        Checked
        Selected
    End Enum

    Friend WithEvents TREE_Pumps As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
    ''' <summary>Raised when a pump is selected in the tree while only one is shown.</summary>
    Friend Event Changed()
    Private ReadOnly CompositeNode As New TreeNode("Composite") With {.Tag = New GraphMultiPump With {.Tag = -1, .index = -1}}
    Private SelectMultipleValue As Boolean

    Public Sub New()
        Controls.Add(TREE_Pumps)
    End Sub

    Friend Property SelectMultiple As Boolean
        Get
            Return SelectMultipleValue
        End Get
        Set(ByVal Value As Boolean)
            SelectMultipleValue = Value
            TREE_Pumps.CheckBoxes = Value
            If Value And Not TREE_Pumps.Nodes.Contains(CompositeNode) Then TREE_Pumps.Nodes.Insert(0, CompositeNode)
            If Not Value Then CompositeNode.Remove()
        End Set
    End Property

    ''' <summary>Lists the pumps (number, text); pumps listed before keep their settings.</summary>
    Friend Sub AddPumps(ByVal Pumps As IDictionary(Of Integer, String))
        Dim Kept As New Dictionary(Of Integer, TreeNode)
        For Each Node As TreeNode In PumpNodes()
            Kept(CType(Node.Tag, GraphMultiPump).Tag) = Node
        Next
        TREE_Pumps.BeginUpdate()
        TREE_Pumps.Nodes.Clear()
        If SelectMultiple Then TREE_Pumps.Nodes.Add(CompositeNode)
        For Each Pump As KeyValuePair(Of Integer, String) In Pumps
            Dim Node As TreeNode = Nothing
            If Not Kept.TryGetValue(Pump.Key, Node) Then Node = New TreeNode With {.Tag = New GraphMultiPump With {.Tag = Pump.Key, .index = JctIndexFromTag(Pump.Key)}}
            Node.Text = Pump.Value
            TREE_Pumps.Nodes.Add(Node)
        Next
        TREE_Pumps.EndUpdate()
    End Sub

    ''' <summary>Checks the pumps of a saved graph set and takes their settings; the pump selected is the Pumps list's.</summary>
    Friend Sub loadPumps(ByVal Pumps As GraphMultiPumps)
        For Each Node As TreeNode In PumpNodes()
            Dim Saved As GraphMultiPump = Pumps.Find(Function(P) P.Tag = CType(Node.Tag, GraphMultiPump).Tag)
            Node.Checked = Saved IsNot Nothing
            If Saved Is Nothing Then Continue For
            Node.Tag = Saved
        Next
    End Sub

    Friend Function GetPumps(ByVal Which As GetPumpsEnum, ByVal ExcludeComposite As Boolean) As GraphMultiPumps
        Dim Pumps As New GraphMultiPumps
        If SelectMultiple And Not ExcludeComposite And Which <> GetPumpsEnum.Selected Then Pumps.Add(GetCompositeItem)
        For Each Node As TreeNode In PumpNodes()
            Select Case Which
                Case GetPumpsEnum.Checked
                    If Not Node.Checked Then Continue For
                Case GetPumpsEnum.Selected
                    If Node IsNot TREE_Pumps.SelectedNode Then Continue For
            End Select
            Pumps.Add(CType(Node.Tag, GraphMultiPump))
        Next
        Return Pumps
    End Function

    Friend ReadOnly Property GetCompositeItem As GraphMultiPump
        Get
            Return CType(CompositeNode.Tag, GraphMultiPump)
        End Get
    End Property

    ''' <summary>The number of the selected pump, or 0 when none is selected; set, selects that pump.</summary>
    Friend Property SelectedPumpTag As Integer
        Get
            If TREE_Pumps.SelectedNode Is Nothing OrElse TREE_Pumps.SelectedNode Is CompositeNode Then Return 0
            Return CType(TREE_Pumps.SelectedNode.Tag, GraphMultiPump).Tag
        End Get
        Set(ByVal Value As Integer)
            TREE_Pumps.SelectedNode = PumpNodes().FirstOrDefault(Function(Node) CType(Node.Tag, GraphMultiPump).Tag = Value)
        End Set
    End Property

    Friend Sub SetCompositeText(ByVal FlowText As String)
        CompositeNode.Text = "Composite (to " & FlowText & ")"
    End Sub

    ''' <summary>True when a pump is checked, or selected when only one is shown.</summary>
    Friend ReadOnly Property ValidateMe As Boolean
        Get
            Return GetPumps(If(SelectMultiple, GetPumpsEnum.Checked, GetPumpsEnum.Selected), True).Count > 0
        End Get
    End Property

    Private Sub TREE_Pumps_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TREE_Pumps.AfterSelect
        If Not SelectMultiple Then RaiseEvent Changed()
    End Sub

    Friend Sub ResizeTree()
        Height = Math.Max(60, (TREE_Pumps.Nodes.Count + 1) * TREE_Pumps.ItemHeight)
    End Sub

    Private Iterator Function PumpNodes() As IEnumerable(Of TreeNode)
        For Each Node As TreeNode In TREE_Pumps.Nodes
            If Node IsNot CompositeNode Then Yield Node
        Next
    End Function

End Class
