Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' The list of stacked graphs of a graph set: each top node of tvw_Params is one graph, its value
''' for clParameter the index of its parameter (in ParametersAndUnits' parameter table), and its
''' first child node the second y parameter. Parameters and their units are offered through
''' ParametersAndUnits (table 0: parameters, table 1: units).
''' </summary>
Public Class GraphDataMultiGraph_Form
    Inherits UserControl

    ''' <summary>
    ''' Each top node's Tag holds the GraphMultiParms object itself, and the handlers and GetGraphs
    ''' write into that same object.
    ''' </summary>
    Friend WithEvents tvw_Params As New DevExpress.XtraTreeList.TreeList With {.Dock = DockStyle.Fill, .HideSelection = False}
    Friend clParameter As New DevExpress.XtraTreeList.Columns.TreeListColumn With {.Caption = "Parameter", .Visible = True}
    Private ReadOnly clUnits As New DevExpress.XtraTreeList.Columns.TreeListColumn With {.Caption = "Units", .Visible = True}
    Friend WithEvents CMB_Parameter As New ComboBox With {.Dock = DockStyle.Bottom, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents BTN_AddGraph As New Button With {.Text = "Add Graph", .Dock = DockStyle.Bottom}
    Friend WithEvents BTN_RemoveGraph As New Button With {.Text = "Remove Graph", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' ParameterUnitType and ParameterName read these rows by column position (1 = Index, 2 =
    ''' UnitType, 0 = Name), so the column order set in New must stay as it is.
    ''' </summary>
    Friend ReadOnly ParametersAndUnits As New DataSet

    ''' <summary>What a new graph starts with.</summary>
    Friend AFTDefaultParameter As Integer = -1
    Friend AFTShowMaximum As Boolean
    Friend AFTShowMinimum As Boolean
    Friend AFTShowSteadyState As Boolean
    Friend AFTShowDesignAlerts As Boolean
    Friend RENVEVIANeedsChecks As Boolean

    Public Sub New()
        ' Tables(0) and Tables(1) elsewhere rely on the order the tables are added here.
        With ParametersAndUnits.Tables.Add("Parameters").Columns
            .Add("Name", GetType(String))
            .Add("Index", GetType(Integer))
            .Add("UnitType", GetType(Integer))
        End With
        With ParametersAndUnits.Tables.Add("Units").Columns
            .Add("Name", GetType(String))
            .Add("ID", GetType(Integer))
            .Add("UnitType", GetType(Integer))
        End With
        tvw_Params.Columns.Add(clParameter)
        tvw_Params.Columns.Add(clUnits)
        ' WinForms docks from the last-added control back, so adding the Fill tree first lets it
        ' take only the space the three bottom-docked controls leave.
        Controls.Add(tvw_Params)
        Controls.Add(CMB_Parameter)
        Controls.Add(BTN_RemoveGraph)
        Controls.Add(BTN_AddGraph)
    End Sub

    Friend Sub GraphDatMultiGraph_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A graph is added only to an empty tree, so graphs placed by SetGraphs before loading are
        ' kept.
        If tvw_Params.Nodes.Count = 0 Then AddGraph(New GraphMultiParms With {.Y1 = AFTDefaultParameter, .Y1Show = True})
    End Sub

    Friend Sub ParametersClear()
        ' The table and the combo are cleared together so their items stay in step. Nodes keep
        ' their parameter indexes and show "(none)" until a matching index is added again.
        ParametersAndUnits.Tables(0).Rows.Clear()
        CMB_Parameter.Items.Clear()
    End Sub

    Friend Sub ParametersAdd(ByVal Name As String, ByVal Index As Integer, ByVal UnitType As Integer)
        ParametersAndUnits.Tables(0).Rows.Add(Name, Index, UnitType)
        ' The item's value is the parameter's Index, which the combo handler stores as Y1 or Y2.
        ' Lookups match that Index column, not the row position.
        CMB_Parameter.Items.Add(New AFTListItem(Name, Index))
    End Sub

    Friend Sub UnitsClear()
        ParametersAndUnits.Tables(1).Rows.Clear()
    End Sub

    Friend Sub UnitsAdd(ByVal Name As String, ByVal ID As Integer, ByVal UnitType As Integer)
        ParametersAndUnits.Tables(1).Rows.Add(Name, ID, UnitType)
    End Sub

    ''' <summary>
    ''' A graph with no parameter yet gets the default parameter, and one whose parameter has no
    ''' units yet the preferred units of the parameter's unit type.
    ''' </summary>
    Friend Sub CheckUnits()
        For Each Node As TreeListNode In tvw_Params.Nodes
            Dim Graph As GraphMultiParms = CType(Node.Tag, GraphMultiParms)
            ' TreeNodeSetData rebuilds the whole node, its Y2 child included.
            If Graph.Y1 < 0 AndAlso AFTDefaultParameter >= 0 Then Graph.Y1 = AFTDefaultParameter : TreeNodeSetData(Node, Graph)
            ' Units already shown are kept. Only an empty units cell is filled.
            If Node.GetDisplayText(clUnits) <> "" Then Continue For
            ' A node with no parameter value becomes -1, which finds no unit type, so its units
            ' stay empty.
            Dim UnitType As Integer = ParameterUnitType(CInt(If(Node.GetValue(clParameter), -1)))
            ' Only the cell is set, not Graph.Y1Units; GetGraphs reads the units back from the
            ' cell's display text later.
            If UnitType >= 0 Then Node.SetValue(clUnits, ComponentData.ParameterData.PreferredUnits(UnitType))
        Next
    End Sub

    Private Function ParameterUnitType(ByVal Index As Integer) As Integer
        For Each Row As DataRow In ParametersAndUnits.Tables(0).Rows
            ' With duplicate indexes the first matching row wins.
            If CInt(Row(1)) = Index Then Return CInt(Row(2))
        Next
        Return -1
    End Function

    Private Function ParameterName(ByVal Index As Integer) As String
        For Each Row As DataRow In ParametersAndUnits.Tables(0).Rows
            If CInt(Row(1)) = Index Then Return CStr(Row(0))
        Next
        Return "(none)"
    End Function

    ''' <summary>The graphs of the list; OnlyShown leaves out graphs with no parameter.</summary>
    Friend Function GetGraphs(ByVal OnlyShown As Boolean) As List(Of GraphMultiParms)
        Dim Graphs As New List(Of GraphMultiParms)
        For Each Node As TreeListNode In tvw_Params.Nodes
            Dim Graph As GraphMultiParms = CType(Node.Tag, GraphMultiParms)
            ' Node values are written back into the Tag objects, so the returned objects are the
            ' nodes' own. FormatIndex is the position among all top nodes, counted before
            ' filtering: with three graphs where the middle one has no parameter, OnlyShown
            ' returns indexes 0 and 2.
            Graph.FormatIndex = Node.Index
            Graph.Y1 = CInt(If(Node.GetValue(clParameter), -1))
            Graph.Y1Units = Node.GetDisplayText(clUnits)
            Graph.Y1UnitsDisplay = Graph.Y1Units
            ' Without a child node, Y2 keeps whatever value the object already had.
            If Node.Nodes.Count > 0 Then Graph.Y2 = CInt(If(Node.Nodes(0).GetValue(clParameter), -1))
            If OnlyShown AndAlso Graph.Y1 < 0 Then Continue For
            Graphs.Add(Graph)
        Next
        Return Graphs
    End Function

    Friend ReadOnly Property GetGraphsForDisplay As List(Of GraphMultiParms)
        Get
            Return GetGraphs(True)
        End Get
    End Property

    Friend Sub SetGraphs(ByVal Graphs As IEnumerable(Of GraphMultiParms))
        ' After this the nodes hold the passed objects themselves, not copies.
        tvw_Params.ClearNodes()
        For Each Graph As GraphMultiParms In Graphs
            AddGraph(Graph)
        Next
        ResizeTree()
    End Sub

    Private Sub AddGraph(ByVal Graph As GraphMultiParms)
        TreeNodeSetData(tvw_Params.AppendNode(New Object() {""}, Nothing), Graph)
    End Sub

    ''' <summary>Shows a graph's parameters on its node (the second y parameter on the child node).</summary>
    Friend Sub TreeNodeSetData(ByVal Node As TreeListNode, ByVal Graph As GraphMultiParms)
        Node.Tag = Graph
        Node.SetValue(clParameter, Graph.Y1)
        Node.SetValue(clUnits, Graph.Y1Units)
        Node.Text = ParameterName(Graph.Y1) & If(Graph.Y1Units = "", "", " (" & Graph.Y1Units & ")")
        ' Old children are removed first, so repeated calls do not stack Y2 nodes. The child gets
        ' no Tag; the combo handler reaches the graph through its parent.
        Node.Nodes.Clear()
        If Graph.Y2 >= 0 Then
            Dim Child As TreeListNode = tvw_Params.AppendNode(New Object() {""}, Node)
            Child.SetValue(clParameter, Graph.Y2)
            Child.Text = ParameterName(Graph.Y2) & If(Graph.Y2Units = "", "", " (" & Graph.Y2Units & ")")
        End If
    End Sub

    ''' <summary>True when at least one graph has a parameter.</summary>
    Friend ReadOnly Property ValidateMe As Boolean
        Get
            ' This also runs GetGraphs' write-back into every graph object.
            Return GetGraphs(True).Count > 0
        End Get
    End Property

    ''' <summary>The list is as high as its graphs need.</summary>
    Friend Sub ResizeTree()
        ' Children are expanded so their rows are visible and take part in the height. For
        ' example, with four counted rows, ItemHeight 20, combo height 21 and button height 23,
        ' the height is (4+1)*20 + 21 + 46 = 167.
        tvw_Params.ExpandAll()
        Height = Math.Max(80, (tvw_Params.GetNodeCount(True) + 1) * tvw_Params.ItemHeight + CMB_Parameter.Height + 2 * BTN_AddGraph.Height)
    End Sub

    Private Sub BTN_AddGraph_Click(sender As Object, e As EventArgs) Handles BTN_AddGraph.Click
        ' CheckUnits then gives the new graph the preferred units of its default parameter.
        AddGraph(New GraphMultiParms With {.Y1 = AFTDefaultParameter, .Y1Show = True, .Y1Maximum = AFTShowMaximum, .Y1Minimum = AFTShowMinimum,
                                           .Y1SteadyState = AFTShowSteadyState, .Y1DesignAlerts = AFTShowDesignAlerts})
        CheckUnits()
        ResizeTree()
    End Sub

    Private Sub BTN_RemoveGraph_Click(sender As Object, e As EventArgs) Handles BTN_RemoveGraph.Click
        Dim Node As TreeListNode = TryCast(tvw_Params.SelectedNode, TreeListNode)
        ' Only a top-level graph can be removed, and never the last one, so the list always keeps
        ' at least one graph.
        If Node Is Nothing OrElse Node.Parent IsNot Nothing OrElse tvw_Params.Nodes.Count <= 1 Then Exit Sub
        Node.Remove()
        ResizeTree()
    End Sub

    ''' <summary>The chosen parameter goes to the selected graph (the first with none selected), with the preferred units of its type.</summary>
    Private Sub CMB_Parameter_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CMB_Parameter.SelectionChangeCommitted
        ' With no selection the choice goes to the first graph.
        Dim Node As TreeListNode = If(TryCast(tvw_Params.SelectedNode, TreeListNode), If(tvw_Params.Nodes.Count > 0, tvw_Params.Nodes(0), Nothing))
        If Node Is Nothing OrElse CMB_Parameter.SelectedItem Is Nothing Then Exit Sub
        ' A selected Y2 child resolves to its parent graph, which owns both parameters.
        Dim Top As TreeListNode = If(Node.Parent Is Nothing, Node, CType(Node.Parent, TreeListNode))
        Dim Graph As GraphMultiParms = CType(Top.Tag, GraphMultiParms)
        If Node Is Top Then
            Graph.Y1 = CType(CMB_Parameter.SelectedItem, AFTListItem).Value
            ' Clearing the units makes TreeNodeSetData write an empty units cell, which CheckUnits
            ' then fills with the new parameter's preferred units. A Y2 change leaves the units
            ' alone.
            Graph.Y1Units = ""
        Else
            ' A Y2 child exists only when Y2 is already 0 or more, so this changes a second
            ' parameter but cannot add one.
            Graph.Y2 = CType(CMB_Parameter.SelectedItem, AFTListItem).Value
        End If
        TreeNodeSetData(Top, Graph)
        CheckUnits()
    End Sub

End Class
