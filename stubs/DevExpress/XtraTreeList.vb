' Stand-in for the DevExpress tree list (DevExpress.XtraTreeList): a WinForms TreeView whose nodes
' keep a value per column, showing the first column as their text. Own code written from the
' program's callers; only the members they use.

Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList

    Public Class TreeList
        Inherits TreeView

        Public Shadows ReadOnly Property Nodes As New TreeListNodes(MyBase.Nodes)
        Public ReadOnly Property Columns As New Columns.TreeListColumnCollection

        Public Sub ClearNodes()
            MyBase.Nodes.Clear()
        End Sub

        ''' <summary>Adds a node holding the given column values under parentNode (Nothing: at the top).</summary>
        Public Function AppendNode(nodeData As Object, parentNode As TreeListNode) As TreeListNode
            Dim node As New TreeListNode
            Dim values = TryCast(nodeData, Object())
            If values Is Nothing Then values = {nodeData}
            For i As Integer = 0 To values.Length - 1
                node.SetValue(i, values(i))
            Next
            If parentNode Is Nothing Then MyBase.Nodes.Add(node) Else parentNode.Nodes.Add(node)
            Return node
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    ''' <summary>The child nodes of a tree list or node.</summary>
    Public Class TreeListNodes
        Implements IEnumerable(Of TreeListNode)
        Private ReadOnly inner As TreeNodeCollection

        Friend Sub New(inner As TreeNodeCollection)
            Me.inner = inner
        End Sub

        Public Sub Clear()
            inner.Clear()
        End Sub

        Public Sub RemoveAt(index As Integer)
            inner.RemoveAt(index)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return inner.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                Return DirectCast(inner(index), TreeListNode)
            End Get
        End Property

        Friend Sub Add(node As TreeListNode)
            inner.Add(node)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of TreeListNode) Implements IEnumerable(Of TreeListNode).GetEnumerator
            Return inner.Cast(Of TreeListNode).GetEnumerator
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>A tree list node: a value per column (an index or a column object), the first shown as its text.</summary>
    Public Class TreeListNode
        Inherits TreeNode

        Private ReadOnly values As New Dictionary(Of Object, Object)
        Public Shadows ReadOnly Property Nodes As New TreeListNodes(MyBase.Nodes)

        Public Sub SetValue(column As Object, value As Object)
            values(column) = value
            If Equals(column, 0) Then Text = If(value Is Nothing, "", value.ToString)
        End Sub

        Public Function GetValue(column As Object) As Object
            Dim value As Object = Nothing
            values.TryGetValue(column, value)
            Return value
        End Function

        Public Function GetDisplayText(column As Object) As String
            Dim value As Object = Nothing
            If values.TryGetValue(column, value) AndAlso value IsNot Nothing Then Return value.ToString
            Return ""
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Columns

    Public Class OptionsColumn
        Public Property FixedWidth As Boolean
    End Class

    ''' <summary>A column of a tree list; a node keeps its value for the column under the column object.</summary>
    Public Class TreeListColumn
        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        Public Property Visible As Boolean
        Public Property Width As Integer = 75
        Public ReadOnly Property OptionsColumn As New OptionsColumn
    End Class

    Public Class TreeListColumnCollection
        Inherits ObjectModel.Collection(Of TreeListColumn)

        Public Overloads Function Add() As TreeListColumn
            Dim Column As New TreeListColumn
            MyBase.Add(Column)
            Return Column
        End Function
    End Class

End Namespace
