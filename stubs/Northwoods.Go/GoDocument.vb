' Stand-in for the document side of Northwoods.Go: GoDocument holds the diagram's objects in one layer,
' DefaultLayer, whose order is the z-order (first drawn first, last on top), and tells its views to
' repaint when an object is added, removed, moved or changed.

Namespace Northwoods.Go

    Public Class GoDocument
        Implements IEnumerable(Of GoObject)

        Public ReadOnly Property DefaultLayer As GoLayer
        Public ReadOnly Property UndoManager As New GoUndoManager

        ''' <summary>Raised when the document's content or one of its objects changes.</summary>
        Public Event Changed As EventHandler

        Public Sub New()
            DefaultLayer = New GoLayer(Me)
        End Sub

        ''' <summary>Adds the object on top, taking it out of any document it was in.</summary>
        Public Sub Add(obj As GoObject)
            If obj.mLayer IsNot Nothing Then obj.mLayer.Remove(obj)
            DefaultLayer.Add(obj)
            If Not obj.SkipsUndoManager Then UndoManager.Record(obj)
            RaiseChanged()
        End Sub

        Public Sub Remove(obj As GoObject)
            If Not Contains(obj) Then Exit Sub
            obj.mLayer.Remove(obj)
            If Not obj.SkipsUndoManager Then UndoManager.Record(obj)
            RaiseChanged()
        End Sub

        Public Function Contains(obj As GoObject) As Boolean
            Return obj IsNot Nothing AndAlso obj.Document Is Me
        End Function

        Public Sub Clear()
            DefaultLayer.Clear()
            RaiseChanged()
        End Sub

        Friend Sub RaiseChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The objects in z-order, from a copy, so the loop may change the document.</summary>
        Public Function GetEnumerator() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
            Return DefaultLayer.Items.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>An ordered set of objects; the order is the drawing order.</summary>
    Public Class GoLayer
        Friend ReadOnly Items As New List(Of GoObject)

        Public ReadOnly Property Document As GoDocument

        Friend Sub New(doc As GoDocument)
            Document = doc
        End Sub

        Friend Sub Add(obj As GoObject)
            Items.Add(obj)
            obj.mLayer = Me
        End Sub

        Friend Sub Remove(obj As GoObject)
            Items.Remove(obj)
            obj.mLayer = Nothing
        End Sub

        Friend Sub Clear()
            For Each obj As GoObject In Items
                obj.mLayer = Nothing
            Next
            Items.Clear()
        End Sub

        ''' <summary>Puts obj just behind dest; with dest Nothing, behind everything.</summary>
        Public Sub MoveBefore(dest As GoObject, obj As GoObject)
            If Not Items.Contains(obj) OrElse dest Is obj Then Exit Sub
            Items.Remove(obj)
            Dim i As Integer = If(dest Is Nothing, 0, Items.IndexOf(dest))
            Items.Insert(Math.Max(0, i), obj)
            Document.RaiseChanged()
        End Sub

        ''' <summary>Puts obj just in front of dest; with dest Nothing, in front of everything.</summary>
        Public Sub MoveAfter(dest As GoObject, obj As GoObject)
            If Not Items.Contains(obj) OrElse dest Is obj Then Exit Sub
            Items.Remove(obj)
            Dim i As Integer = If(dest Is Nothing, -1, Items.IndexOf(dest))
            If i < 0 Then Items.Add(obj) Else Items.Insert(i + 1, obj)
            Document.RaiseChanged()
        End Sub
    End Class

    ''' <summary>The document's edit history: the objects added or removed since it was last cleared.</summary>
    Public Class GoUndoManager
        Private ReadOnly mEdited As New List(Of GoObject)

        Friend Sub Record(obj As GoObject)
            mEdited.Add(obj)
        End Sub

        Public Sub Clear()
            mEdited.Clear()
        End Sub
    End Class

End Namespace
