Option Strict On

Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Registrator

Partial Class SizingConfigPanel_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values start at 0 and are consecutive, so each member can be used directly as an index into
    ''' a zero-based list.
    ''' </summary>
    Friend Enum sizingpanelObjectTypes
        sizingpanelPipes = 0
        sizingpanelPumps
        sizingpanelCVs
        sizingpanelJcts
    End Enum

    ''' <summary>
    ''' Values are used as positions in PNL_SizingButtonPanel.Buttons, so this order must match the
    ''' panel's button order.
    ''' </summary>
    Friend Enum sizingpanelButtonsEnum
        sizingpanelObjective = 0
        sizingpanelSizeCostAssignments
        sizingpanelCandidateSets
        sizingpanelDesignRequirements
        sizingpanelCostDB
        sizingpanelSizingMethod
        sizingpanelDependentDesignCases
        sizingpanelSeparator
        sizingpanelSummary
        ''' <summary>
        ''' This is the loop bound in EnableOrDisableAllButtons, so a button added after Summary
        ''' needs sizingpanelMax moved to it.
        ''' </summary>
        sizingpanelMax = sizingpanelSummary
    End Enum

    ''' <summary>
    ''' Blank lines do not restart numbering: the values run 0 to 21, and inserting a member shifts
    ''' every later value.
    ''' </summary>
    Private Enum DescriptiveTextLinksEnum
        SizingLevelLink
        ObjectiveFundamentalsLink
        CostOverviewLink
        InitialAndRecurringCostsLink
        SizingObjectivePanelLink
        AutomaticallySelectedPipeSizeLink
        CostReportLink
        CommonSizeGroupLink
        SizeCostAssignmentsPanelLink

        CandidateSetFundamentalsLink
        CandidateSetPanelLink

        DesignRequirementFundamentalsLink
        BoundariesvsDesignRequirementsLink
        DesignRequirementPanelLink

        CostDatabasesLink
        EngineeringDatabaseLink
        AssignCostDatabasesPanelLink

        DiscretevsContinuousFundamentalsLink
        SearchMethodsLink
        SizingMethodPanelLink

        ScenarioManagerLink
        DependentDesignCasesPanelLink
    End Enum

    Friend Enum WorkspaceSizingChangeEnum
        workspacePipeChanged
        workspaceJctChanged
        workspaceJctAndPipeChanged
        workspaceCSGsChanged
        workspaceDesReqChanged
        workspaceSizeAssignmentsChanged
        workspaceCostDBsChanged
        workspaceSizingGotFocus
        workspaceSizingPrefsChanged
        workpaceRenumber
    End Enum

    '----------------------------------------------------------------------
    '
    ' Sub name:         Sub SetModelSaveFlag()
    '
    '**
    '**   Purpose:       Updates the model save flag when the user makes
    '**                  a sizing change using the sizing config panel
    '-
    '**
    '**   Arguments:     none
    '**
    '**   Returns:       none
    '**
    '---------------------------------------------------------------------
    Friend Sub SetModelSaveFlag()
        ' Output windows are cleared before the flag is set.
        ClearOutputWindows(False, True, False, False, False)

        ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput
    End Sub

    '----------------------------------------------------------------------
    '
    ' Sub name:         Sub EnableOrDisableAllButtons(ByVal State As Boolean)
    '
    '**
    '**   Purpose: This routine sets the "Enabled" property of
    '**                     all of the button panel buttons to the value
    '**                     of the state passed in to the routine. Button
    '**                     indexes that don't correspond to a panel button
    '**                     (e.g. the separator) are skipped over.
    '**
    '**   Arguments:     State - Value for the "Enabled" property of each button
    '- panel button.
    '**
    '**   Returns: None.
    '**
    '**   Files:         None.
    '**
    '---------------------------------------------------------------------
    Friend Sub EnableOrDisableAllButtons(ByVal State As Boolean)

        ' The loop starts at SizeCostAssignments (1), so the Objective button (0) keeps its
        ' current Enabled state.
        For I1 As sizingpanelButtonsEnum = sizingpanelButtonsEnum.sizingpanelSizeCostAssignments To sizingpanelButtonsEnum.sizingpanelMax
            ' The Separator value (7) is skipped so its slot is never changed.
            If I1 = sizingpanelButtonsEnum.sizingpanelSeparator Then
                Continue For
            End If

            PNL_SizingButtonPanel.Buttons.Item(I1).Properties.Enabled = State
        Next I1

    End Sub
End Class
