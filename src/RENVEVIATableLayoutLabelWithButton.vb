''' <summary>
''' A heading of a table layout with a button that collapses the rows under it (up to the next
''' heading) and opens them again. Collapse tells the new state.
''' </summary>
Public Class RENVEVIATableLayoutLabelWithButton
    Inherits Panel

    Private mCollapsed As Boolean
    Private ReadOnly mLabel As New Label With {.AutoSize = False, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}

    Public ReadOnly Property RENVEVIACollapseButton As New Button With {.Dock = DockStyle.Right, .Width = 20, .FlatStyle = FlatStyle.Flat, .Text = "-"}

    ''' <summary>
    ''' While set, the button does nothing.
    ''' </summary>
    Public Property SuppressButtonClick As Boolean

    Public Event Collapse(ByVal collapsed As Boolean)

    Public Sub New()
        Height = 22
        Controls.Add(mLabel)
        Controls.Add(RENVEVIACollapseButton)
        AddHandler RENVEVIACollapseButton.Click, AddressOf CollapseButton_Click
    End Sub

    Public Overrides Property Text As String
        Get
            Return mLabel.Text
        End Get
        Set(ByVal value As String)
            mLabel.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Whether the rows under the heading are hidden.
    ''' </summary>
    Public Property AFTCollapse As Boolean
        Get
            Return mCollapsed
        End Get
        Set(ByVal value As Boolean)
            mCollapsed = value
            Dim Table As TableLayoutPanel = TryCast(Parent, TableLayoutPanel)
            If Table IsNot Nothing Then
                Dim MyRow As Integer = Table.GetRow(Me)
                Dim NextHeading As Integer = Integer.MaxValue
                For Each Item As Control In Table.Controls
                    If TypeOf Item Is RENVEVIATableLayoutLabelWithButton AndAlso Table.GetRow(Item) > MyRow Then NextHeading = Math.Min(NextHeading, Table.GetRow(Item))
                Next Item
                For Each Item As Control In Table.Controls
                    Dim Row As Integer = Table.GetRow(Item)
                    If Row > MyRow AndAlso Row < NextHeading Then Item.Visible = Not value
                Next Item
            End If
            UpdateText()
            RaiseEvent Collapse(value)
        End Set
    End Property

    ''' <summary>
    ''' Shows the state on the button: "+" to open, "-" to collapse.
    ''' </summary>
    Public Sub UpdateText()
        RENVEVIACollapseButton.Text = If(mCollapsed, "+", "-")
    End Sub

    Private Sub CollapseButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        If SuppressButtonClick Then Exit Sub
        AFTCollapse = Not mCollapsed
    End Sub

End Class
