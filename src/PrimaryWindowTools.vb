''' <summary>The commands of the main window that follow what the primary windows can do.</summary>
Module PrimaryWindowTools

    ''' <summary>
    ''' Sets the menu commands for MenuOption: with MENUOPTION_VIEW results can be viewed, so
    ''' customizing the graph, which clearing the output switched off, works again; with MENUOPTION_SIZING
    ''' the lock command follows the view of the sizing window (no lock on its summary).
    ''' </summary>
    Friend Sub ChangeMenus(ByVal MenuOption As MenuOptionsEnum)
        Select Case MenuOption
            Case MenuOptionsEnum.MENUOPTION_VIEW
                FORMMenus.tb_Options_CustomizeGraph.Enabled = True
            Case MenuOptionsEnum.MENUOPTION_SIZING
                FORMMenus.tb_Tools_SizingLockCurrent.Enabled = FORMSizingPanel.GetCurrentSizingPanel <> SizingConfigPanel_Form.sizingpanelButtonsEnum.sizingpanelSummary
                FORMSizingPanel.RefreshMenuLockText()
        End Select
    End Sub

End Module
