''' <summary>
''' The checklist of the model's steps. Its sizing item (OptControl) is marked by the sizing
''' window with whether every sizing step is defined; a double click on it brings the sizing
''' window forward with its status panel open.
''' </summary>
Public Class Checklist_UC
    Inherits UserControl

    Friend WithEvents LBL_Check_OptControl As New Label With {.Text = "Sizing", .Dock = DockStyle.Top, .Height = 24,
        .ImageAlign = ContentAlignment.MiddleLeft, .TextAlign = ContentAlignment.MiddleLeft, .Padding = New Padding(20, 0, 0, 0),
        .Image = My.Resources.Sizing_16x16_Undefined}

    Public Sub New()
        Controls.Add(LBL_Check_OptControl)
    End Sub

    Friend Sub LBL_Check_OptControl_DoubleClick(sender As Object, e As EventArgs) Handles LBL_Check_OptControl.DoubleClick
        FORMMDI.SetActiveForm(FORMSizingPanel)
        FORMSizingPanel.SetOptControlStatus()
        FORMSizingPanel.RefreshSizingStatusPanel(True)
    End Sub

End Class
