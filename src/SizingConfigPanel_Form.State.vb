''' <summary>
''' The sizing window's own state: which view was shown before, the flags that hold its handlers
''' while it changes itself, and the strip that scrolls its view buttons.
''' </summary>
Partial Class SizingConfigPanel_Form

    Friend WithEvents SCL_SizingButtons As System.Windows.Forms.Panel

    ''' <summary>
    ''' True until the first view is shown.
    ''' </summary>
    Private FirstPanelLoad As Boolean = True
    Private PreviousButton As sizingpanelButtonsEnum
    Private RefreshingScenario As Boolean
    Private SuppressCheckEvent As Boolean

    ''' <summary>
    ''' "Sizing" when the sizing objective is an engineering one, else "Cost"; in lower case where
    ''' LowerCase.
    ''' </summary>
    Friend Function GetSizingCostString(ByVal LowerCase As Boolean) As String
        Dim Text As String = If(OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatEngineering, "Sizing", "Cost")
        Return If(LowerCase, Text.ToLower, Text)
    End Function

End Class
