''' <summary>The status of the sizing steps: what each still leaves undefined.</summary>
Partial Class SizingConfigPanel_Form

    ''' <summary>
    ''' Works out, for each sizing step in the order of the views, what the model leaves undefined
    ''' (undefinedItems) and whether the step is defined (IsDefined), marks the sizing item of the
    ''' checklist with whether every step is, and draws the marks on the view buttons and the
    ''' status panel.
    ''' </summary>
    Friend Sub SetOptControlStatus()
        Dim Items(sizingpanelButtonsEnum.sizingpanelDependentDesignCases) As List(Of String)
        For i As Integer = 0 To Items.GetUpperBound(0)
            Items(i) = New List(Of String)
        Next
        With OptimizationData
            If .OptimizeLevel = 0 Then Items(sizingpanelButtonsEnum.sizingpanelObjective).Add("The model is not being sized.")
            If .NumObjectiveCostTypes = 0 Then Items(sizingpanelButtonsEnum.sizingpanelObjective).Add("No goal has been set for the sizing.")
            If .DependentDesignCase <> 0 AndAlso .DependentDesignJctMgr.JctIndexes.Count = 0 Then Items(sizingpanelButtonsEnum.sizingpanelDependentDesignCases).Add("No junction is set for the dependent design cases.")
        End With
        Dim NumSized As Integer
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                If .OptimizeFlag < 4 OrElse .LinkData > 0 Then Continue For
                NumSized += 1
                If GetPipeSizeRangeNumber(.PipeSizeRangeName) = 0 Then Items(sizingpanelButtonsEnum.sizingpanelCandidateSets).Add(.NumberAndName(False, 1, True) & " is sized but has no pipe size range.")
            End With
        Next
        If NumSized = 0 Then Items(sizingpanelButtonsEnum.sizingpanelSizeCostAssignments).Add("No pipe is set to be sized.")
        If PipeConstraints.NumConstraintSets < 1 Then Items(sizingpanelButtonsEnum.sizingpanelDesignRequirements).Add("No design requirement set is defined.")
        For r As Integer = 1 To NumberOfProjectPipeSizeRanges
            If PipeSizeRange(r).NumDiscreteSizes = 0 Then Items(sizingpanelButtonsEnum.sizingpanelCostDB).Add("Pipe size range " & PipeSizeRange(r).Name & " has no sizes.")
        Next
        undefinedItems = Items
        IsDefined = Items.Select(Function(List) List.Count = 0).ToArray
        FormChecklist.CheckListUC_OnForm.LBL_Check_OptControl.Image = If(IsDefined.All(Function(Defined) Defined), My.Resources.Sizing_16x16_Defined, My.Resources.Sizing_16x16_Undefined)
        RefreshSizingIconsStatus(undefinedItems, IsDefined)
    End Sub

End Class
