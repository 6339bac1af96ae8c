''' <summary>
''' A group box whose heading is a check box (AFTCheckBox, its text AFTText): the controls in the
''' box are enabled only while it is checked.
''' </summary>
Public Class RENVEVIACheckedGroupBox
    Inherits GroupBox

    Public ReadOnly Property AFTCheckBox As New CheckBox With {.AutoSize = True, .Location = New Point(8, 0)}

    Public Sub New()
        Controls.Add(AFTCheckBox)
        AddHandler AFTCheckBox.CheckedChanged, Sub(sender, e) EnableContents()
    End Sub

    Public Property AFTText As String
        Get
            Return AFTCheckBox.Text
        End Get
        Set(ByVal value As String)
            AFTCheckBox.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Checks (or unchecks) the heading and enables (or disables) the box's controls to match.
    ''' </summary>
    Public WriteOnly Property RENVEVIACheckAndInitialize As Boolean
        Set(ByVal value As Boolean)
            AFTCheckBox.Checked = value
            EnableContents()
        End Set
    End Property

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        If e.Control IsNot AFTCheckBox Then e.Control.Enabled = AFTCheckBox.Checked
    End Sub

    Private Sub EnableContents()
        For Each Item As Control In Controls
            If Item IsNot AFTCheckBox Then Item.Enabled = AFTCheckBox.Checked
        Next Item
    End Sub

End Class
