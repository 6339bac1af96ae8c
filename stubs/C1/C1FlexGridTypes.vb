' Stand-in for the settings, rows, columns, styles and event data of ComponentOne's C1.Win.C1FlexGrid and
' C1.Win.C1FlexGrid.Classic, as the program's grids use them. Written from the program's calls; the
' numbers of the Classic settings are those the program itself passes (CType(20, CellPropertySettings)
' is flexcpData), and the two families of alignment and check values share one numbering.

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        Columns = 1
    End Enum

    Public Enum CheckEnum
        Checked = 1
        Unchecked = 2
        TSChecked = 3
        TSUnchecked = 4
    End Enum

    Public Enum FocusRectEnum
        None = 0
    End Enum

    Public Enum HighLightEnum
        Never = 0
        flexHighlightNever = 0
    End Enum

    Public Enum ScrollFlags
        None = 0
    End Enum

    Public Enum ShowButtonsEnum
        WithFocus = 0
        Always = 1
        WhenEditing = 2
        Never = 3
    End Enum

    Public Enum ShowSortPositionEnum
        None = 0
    End Enum

    ''' <summary>Cell alignment; the same numbers as Classic.AlignmentSettings.</summary>
    Public Enum TextAlignEnum
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightBottom = 8
    End Enum

    Public Enum VisualStyle
        Custom = 0
    End Enum

    ''' <summary>Style of a cell: font and text colour, handed out by name from the grid's Styles.</summary>
    Public Class CellStyle
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
    End Class

    Public Class CellStyleCollection
        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mGrid As Control

        Friend Sub New(grid As Control)
            mGrid = grid
        End Sub

        ''' <summary>A new style under the name, replacing one of the same name; it starts with the grid's font.</summary>
        Public Function Add(name As String) As CellStyle
            Dim style As New CellStyle With {.Font = mGrid.Font}
            mStyles(name) = style
            Return style
        End Function

        Friend Function Find(name As String) As CellStyle
            Dim style As CellStyle = Nothing
            mStyles.TryGetValue(name, style)
            Return style
        End Function
    End Class

    ''' <summary>One cell of the store; made when something is first written into it.</summary>
    Friend Class CellInfo
        Friend Text As String = ""
        Friend Checked As Integer
        Friend Data As Object
        Friend Alignment As Integer = -1
        Friend PictureAlignment As Integer = -1
        Friend BackColor As Color = Color.Empty
        Friend Style As CellStyle
    End Class

    ''' <summary>A grid row: its cells, its data, height and flags. AddItem hands back the row it added.</summary>
    Public Class Row
        Friend ReadOnly Cells As New List(Of CellInfo)
        Friend Data As Object
        Friend Height As Integer = -1
        Friend Hidden As Boolean
        Friend IsSubtotal As Boolean

        Friend Sub New(cols As Integer)
            For i As Integer = 1 To cols
                Cells.Add(Nothing)
            Next
        End Sub

        Friend Function CellAt(col As Integer) As CellInfo
            If Cells(col) Is Nothing Then Cells(col) = New CellInfo
            Return Cells(col)
        End Function
    End Class

    ''' <summary>A grid column: width, whether the user may edit it, its data and alignments.</summary>
    Public Class Column
        Public Property Width As Integer = 75
        Public Property AllowEditing As Boolean = True
        Friend Data As Object
        Friend Alignment As Integer = -1
        Friend FixedAlignment As Integer = -1
    End Class

    ''' <summary>Raised before the cursor cell moves.</summary>
    Public Class RangeEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>The cell that an edit starts or ends in.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer

        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    ''' <summary>Same numbers as System.Windows.Forms.BorderStyle.</summary>
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    ''' <summary>Same numbers as C1FlexGrid.TextAlignEnum.</summary>
    Public Enum AlignmentSettings
        flexAlignLeftCenter = 1
        flexAlignLeftBottom = 2
        flexAlignCenterCenter = 4
        flexAlignCenterBottom = 5
    End Enum

    Public Enum AllowUserResizeSettings
        flexResizeNone = 0
    End Enum

    Public Enum AutoSizeSettings
        flexAutoSizeColWidth = 0
    End Enum

    Public Enum CellCheckedSettings
        flexChecked = 1
        flexUnchecked = 2
    End Enum

    Public Enum CellPropertySettings
        flexcpText = 0
        flexcpAlignment = 2
        flexcpPictureAlignment = 4
        flexcpChecked = 5
        flexcpBackColor = 6
        flexcpForeColor = 7
        flexcpData = 20
    End Enum

    Public Enum EditableSettings
        flexEDKbdMouse = 2
    End Enum

    Public Enum ExplorerBarSettings
        flexExNone = 0
    End Enum

    Public Enum OutlineBarSettings
        flexOutlineBarSimple = 1
        Simple = 1
    End Enum

    Public Enum PictureAlignmentSettings
        flexPicAlignCenterCenter = 4
    End Enum

    Public Enum RedrawSettings
        flexRDNone = 0
        None = 0
        flexRDDirect = 1
        Direct = 1
    End Enum

    Public Enum SelModeSettings
        flexSelectionByRow = 1
    End Enum

    Public Enum TabBehaviorSettings
        flexTabCells = 1
    End Enum

End Namespace
