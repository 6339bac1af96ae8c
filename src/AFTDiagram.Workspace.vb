Imports Northwoods.Go

''' <summary>
''' What the workspace and visual report windows ask of their diagram: clearing it, selecting all,
''' the pipe drawing style, the grid cell size and line colour, and a background picture drawn
''' behind the objects at its own size.
''' </summary>
Partial Public Class AFTDiagram

    ''' <summary>A picture behind the diagram; setting Image takes its size, which can then be scaled.</summary>
    Public Class BackgroundPicture
        Private mImage As Image
        Public Property Width As Single
        Public Property Height As Single

        Public Property Image As Image
            Get
                Return mImage
            End Get
            Set(ByVal Value As Image)
                mImage = Value
                If Value IsNot Nothing Then
                    Width = Value.Width
                    Height = Value.Height
                End If
            End Set
        End Property
    End Class

    Public ReadOnly Property AFTBackgroundImage As New BackgroundPicture
    Private mPipeDrawStyle As AFTPipeDrawStyleEnum = AFTPipeDrawStyleEnum.line

    Public Property AFTPipeDrawStyle As AFTPipeDrawStyleEnum
        Get
            Return mPipeDrawStyle
        End Get
        Set(ByVal Value As AFTPipeDrawStyleEnum)
            mPipeDrawStyle = Value
            Invalidate()
        End Set
    End Property

    Public Property AFTGridLineColor As Color
        Get
            Return GridLineColor
        End Get
        Set(ByVal Value As Color)
            GridLineColor = Value
        End Set
    End Property

    Public Property GridCellSizeWidth As Single
        Get
            Return GridCellSize.Width
        End Get
        Set(ByVal Value As Single)
            GridCellSize = New SizeF(Value, GridCellSize.Height)
        End Set
    End Property

    Public Property GridCellSizeHeight As Single
        Get
            Return GridCellSize.Height
        End Get
        Set(ByVal Value As Single)
            GridCellSize = New SizeF(GridCellSize.Width, Value)
        End Set
    End Property

    ''' <summary>Removes every object and the background picture.</summary>
    Public Sub AFTClear()
        Selection.Clear()
        Document.Clear()
        AFTBackgroundImage.Image = Nothing
        Invalidate()
    End Sub

    Public Sub AFTSelectAll()
        For Each Item As GoObject In Document
            If Item.Selectable AndAlso Not Selection.Contains(Item) Then Selection.Add(Item)
        Next
    End Sub

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        If AFTBackgroundImage.Image IsNot Nothing Then e.Graphics.DrawImage(AFTBackgroundImage.Image, 0, 0, AFTBackgroundImage.Width, AFTBackgroundImage.Height)
    End Sub

End Class
