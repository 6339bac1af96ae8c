''' <summary>The checklist window (the global FormChecklist), a tool window over the main window that holds the checklist.</summary>
Public Class Checklist_Form
    Inherits Form

    Friend ReadOnly CheckListUC_OnForm As New Checklist_UC With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Checklist"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        ClientSize = New Size(200, 120)
        Controls.Add(CheckListUC_OnForm)
    End Sub

    Private Sub Checklist_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
