''' <summary>
''' The menu commands that the program's modules switch on and off (the global FORMMenus): copy,
''' graph data selection and formatting, the sizing panel lock and the colouring of linked pipes.
''' The main window shows them in its menus; this form itself is never shown.
''' </summary>
Public Class Menus_Form
    Inherits Form

    Friend WithEvents tb_Edit_Copy As New AFTBarButtonItem With {.Caption = "&Copy", .Enabled = False}
    Friend WithEvents tb_View_SelectGraphData As New AFTBarButtonItem With {.Caption = "Select &Graph Data...", .Enabled = False}
    Friend WithEvents tb_Options_CustomizeGraph As New AFTBarButtonItem With {.Caption = "Customize &Graph...", .Enabled = False}
    Friend WithEvents tb_Tools_SizingLockCurrent As New AFTBarButtonItem With {.Caption = "Lock Panel"}
    Friend WithEvents tb_Optimization_ColorLinks As New AFTBarButtonItem With {.Caption = "Color Linked Pipes", .ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check}

    ''' <summary>The sizing mode of the main window.</summary>
    Friend Property APS_ANS_SizingMode As aps_ans_sizingmodeEnum
        Get
            Return FORMMDI.APS_ANS_SizingMode
        End Get
        Set(ByVal Value As aps_ans_sizingmodeEnum)
            FORMMDI.APS_ANS_SizingMode = Value
        End Set
    End Property

    ''' <summary>Copies the output tables or the graph that is in front.</summary>
    Private Sub tb_Edit_Copy_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_Edit_Copy.ItemClick
        Select Case FORMMDI.PrimaryWindowActive
            Case PrimaryWindowEnum.OUTPUT_WINDOW : OutputEditCopy()
            Case PrimaryWindowEnum.GRAPH_RESULTS_WINDOW : CopyGraph(FORMGraph.GRA_Data)
        End Select
    End Sub

    Private Sub tb_View_SelectGraphData_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_View_SelectGraphData.ItemClick, tb_Options_CustomizeGraph.ItemClick
        Using GraphForm As New GraphData_Form
            GraphForm.Init()
            GraphForm.ReInit()
            If GraphForm.ShowDialog(FORMMDI) = DialogResult.OK Then FORMMDI.SetActiveForm(FormGraphTabber)
        End Using
    End Sub

    ''' <summary>Locks or unlocks the sizing panel that is shown, as its own lock button does.</summary>
    Private Sub tb_Tools_SizingLockCurrent_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_Tools_SizingLockCurrent.ItemClick
        GlobalDeclarations.FORMSizingPanel.BTN_Lock.Down = Not GlobalDeclarations.FORMSizingPanel.BTN_Lock.Down
        GlobalDeclarations.FORMSizingPanel.BTN_Lock_ItemClick(Nothing, Nothing)
    End Sub

    ''' <summary>Redraws the visual report with linked pipes coloured or not.</summary>
    Private Sub tb_Optimization_ColorLinks_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tb_Optimization_ColorLinks.ItemClick
        If OutputData.IsThereOutput Then DisplayVisualReport(True, -1, False)
    End Sub

End Class
