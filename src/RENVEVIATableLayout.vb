''' <summary>
''' A table layout panel of the graph settings: it takes the height of its shown rows, plus
''' AFTHeightAdjust pixels, once AFTHeightAdjust is set.
''' </summary>
Public Class RENVEVIATableLayout
    Inherits TableLayoutPanel

    Private mHeightAdjust As Integer = -1

    ''' <summary>
    ''' Pixels added to the height of the shown rows; -1 (the start) leaves the height as set.
    ''' </summary>
    Public Property AFTHeightAdjust As Integer
        Get
            Return mHeightAdjust
        End Get
        Set(ByVal value As Integer)
            mHeightAdjust = value
            PerformLayout()
        End Set
    End Property

    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        If mHeightAdjust < 0 Then Exit Sub
        Dim Shown As Integer = 0
        Dim Heights() As Integer = GetRowHeights()
        For Row As Integer = 0 To Heights.Length - 1
            For Each Item As Control In Controls
                If Item.Visible AndAlso GetRow(Item) = Row Then
                    Shown += Heights(Row)
                    Exit For
                End If
            Next Item
        Next Row
        Dim Wanted As Integer = Shown + Padding.Vertical + mHeightAdjust
        If Height <> Wanted Then Height = Wanted
    End Sub

End Class
