Imports Northwoods.Go

''' <summary>
''' The pipes and junctions (by index) and the annotations (by number) of the user's last
''' selection on the workspace, as it stood when the selection gesture ended. Code that changes
''' the diagram's selection afterwards (selecting whole legs, for example) still reads this list.
''' </summary>
Friend Class SelectedObjects_Cls

    Private ReadOnly Pipes As New List(Of Integer)
    Private ReadOnly Jcts As New List(Of Integer)
    Private ReadOnly Annotations As New List(Of Integer)

    Public ReadOnly Property NumSelectedPipes As Integer
        Get
            Return Pipes.Count
        End Get
    End Property

    Public ReadOnly Property NumSelectedJcts As Integer
        Get
            Return Jcts.Count
        End Get
    End Property

    ''' <summary>The pipe index of the N-th selected pipe, N from 1.</summary>
    Public Function GetSelectedPipe(ByVal N As Integer) As Integer
        Return Pipes(N - 1)
    End Function

    ''' <summary>The junction index of the N-th selected junction, N from 1.</summary>
    Public Function GetSelectedJct(ByVal N As Integer) As Integer
        Return Jcts(N - 1)
    End Function

    ''' <summary>An annotation that is deleted leaves the selection.</summary>
    Public Sub RemoveSelectedAnnotation(ByVal AnnotationNumber As Integer)
        Annotations.Remove(AnnotationNumber)
    End Sub

    ''' <summary>Takes the selection of the workspace diagram as the user left it, and marks its pipes and junctions Selected.</summary>
    Public Sub SetFrom(ByVal Selection As GoSelection)
        Pipes.Clear()
        Jcts.Clear()
        Annotations.Clear()
        For Each Item As GoObject In Selection.CopyArray
            If TypeOf Item Is AFTView_Pipe Then
                Pipes.Add(CType(Item, AFTView_Pipe).AFTPipe.PipeIndex)
            ElseIf TypeOf Item Is AFTView_Junction Then
                Jcts.Add(CType(Item, AFTView_Junction).AFTJunction.JctIndex)
            ElseIf TypeOf Item Is AFTView_Annotation Then
                Annotations.Add(ComponentData.AnnotationMgr.FindAnnotationNumber(CType(Item, AFTView_Annotation)))
            End If
        Next
        For P As Integer = 1 To MaxPipeIndex : PipeObj(P).Selected = Pipes.Contains(P) : Next
        For J As Integer = 1 To MaxJctIndex : JctObj(J).Selected = Jcts.Contains(J) : Next
    End Sub

End Class
