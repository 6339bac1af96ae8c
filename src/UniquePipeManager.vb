''' <summary>
''' The distinct pipes of a sizing run (by material, size and type): each with the added
''' losses and cost items pipes of its kind carry. AddPipe returns the index of the entry,
''' an existing one when the kind is there already.
''' </summary>
Public Class UniquePipeManager

    Public Class UniquePipe
        Public Material As String = ""
        Public Size As String = ""
        Public MaterialType As String = ""
        Public Tag As Integer
        Public PipeIndex As Integer
        Public ReadOnly AddLossIDs As New List(Of Integer)
        Public CostItem(0) As JunctionCommon.JctCostItem
        Public NumCostItems As Integer
        ''' <summary>Adds loss ID (once); returns its position in the list.</summary>
        Public Function AddNewAddLossID(ByVal LossID As Integer) As Integer
            If Not AddLossIDs.Contains(LossID) Then AddLossIDs.Add(LossID)
            Return AddLossIDs.IndexOf(LossID) + 1
        End Function
        Public Sub AddCostItem(ByVal Item As JunctionCommon.JctCostItem)
            NumCostItems += 1
            ReDim Preserve CostItem(NumCostItems)
            CostItem(NumCostItems) = Item
        End Sub
    End Class

    Private ReadOnly mvarPipes As New List(Of UniquePipe)

    Public ReadOnly Property NumUniquePipes As Integer
        Get
            Return mvarPipes.Count
        End Get
    End Property
    Public Function UniquePipes(ByVal Index As Integer) As UniquePipe
        If Index < 1 OrElse Index > mvarPipes.Count Then Return Nothing
        Return mvarPipes(Index - 1)
    End Function
    Public Function Item(ByVal Index As Integer) As UniquePipe
        Return UniquePipes(Index)
    End Function

    ''' <summary>The entry for Material/Size/Type (Tag: the pipe number, or minus the size range number; PipeIndex: 0 for a range).</summary>
    Public Function AddPipe(ByVal Material As String, ByVal Size As String, ByVal MaterialType As String, ByVal Tag As Integer, ByVal PipeIndex As Integer) As Integer
        For i As Integer = 0 To mvarPipes.Count - 1
            With mvarPipes(i)
                If .Material = Material AndAlso .Size = Size AndAlso .MaterialType = MaterialType Then Return i + 1
            End With
        Next
        mvarPipes.Add(New UniquePipe With {.Material = Material, .Size = Size, .MaterialType = MaterialType, .Tag = Tag, .PipeIndex = PipeIndex})
        Return mvarPipes.Count
    End Function
End Class
