''' <summary>
''' The controls of the Select Graph Data window: one tab page per graph type (in the order of
''' formusageEnum), each control of a graph type stacked in that tab's table or in the panel its
''' name belongs to (on the pump, system curve, profile and solutions tabs each label beside its
''' fields), the Apply and Close buttons below, and the handlers that carry no Handles clause.
''' Labels, buttons and menu items without a text show the words of their names.
''' </summary>
Partial Friend Class GraphData_Form

    ''' <summary>Set once the window has been disposed.</summary>
    Private cu As Boolean

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GRD_ProfilePipes = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic() With {.Name = "GRD_ProfilePipes"}
        Me.GRD_GradelinePipes = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic() With {.Name = "GRD_GradelinePipes"}
        Me.cmb_SolutionsYUnits = New AFTUnitComboBox() With {.Name = "cmb_SolutionsYUnits"}
        Me.lbl_XTSObjects = New Label() With {.Name = "lbl_XTSObjects"}
        Me.GRD_ForcesGraphData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic() With {.Name = "GRD_ForcesGraphData"}
        Me.chklst_SolutionsParameters = New AFTCheckedListBox() With {.Name = "chklst_SolutionsParameters"}
        Me.chklst_SolutionsComponents = New AFTCheckedListBox() With {.Name = "chklst_SolutionsComponents"}
        Me.tab_SlurrySystem = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_SlurrySystem"}
        Me.tab_Specs = New DevExpress.XtraTab.XtraTabControl() With {.Name = "tab_Specs"}
        Me.cmb_PvSXUnits = New AFTUnitComboBox() With {.Name = "cmb_PvSXUnits"}
        Me.lbl_PvSValveStateChanges = New Label() With {.Name = "lbl_PvSValveStateChanges"}
        Me.txt_PvSFlowEnd = New TextBox() With {.Name = "txt_PvSFlowEnd"}
        Me.txt_PvSFlowStart = New TextBox() With {.Name = "txt_PvSFlowStart"}
        Me.cmb_PvSYUnits = New AFTUnitComboBox() With {.Name = "cmb_PvSYUnits"}
        Me.chk_PvSShowCompositeEfficiencyCurve = New CheckBox() With {.Name = "chk_PvSShowCompositeEfficiencyCurve"}
        Me.cmb_SystemXUnits = New AFTUnitComboBox() With {.Name = "cmb_SystemXUnits"}
        Me.txt_SystemFlowStart = New TextBox() With {.Name = "txt_SystemFlowStart"}
        Me.txt_SystemFlowEnd = New TextBox() With {.Name = "txt_SystemFlowEnd"}
        Me.cmb_SystemYUnits = New AFTUnitComboBox() With {.Name = "cmb_SystemYUnits"}
        Me.chk_SystemValveStateChanges = New CheckBox() With {.Name = "chk_SystemValveStateChanges"}
        Me.cmb_SystemDataPoints = New AFTComboBox() With {.Name = "cmb_SystemDataPoints"}
        Me.chk_ProfileDesignAlerts = New CheckBox() With {.Name = "chk_ProfileDesignAlerts"}
        Me.chk_GradelineSteadyState = New CheckBox() With {.Name = "chk_GradelineSteadyState"}
        Me.chklst_GradelineParameters = New AFTCheckedListBox() With {.Name = "chklst_GradelineParameters"}
        Me.pnl_PvSPumpsDDLeft = New Panel() With {.Name = "pnl_PvSPumpsDDLeft"}
        Me.chklst_GradelinePipes = New AFTCheckedListBox() With {.Name = "chklst_GradelinePipes"}
        Me.chk_ProfileSteadyState = New CheckBox() With {.Name = "chk_ProfileSteadyState"}
        Me.chk_GradelineDesignAlerts = New CheckBox() With {.Name = "chk_GradelineDesignAlerts"}
        Me.chk_GradelineMin = New CheckBox() With {.Name = "chk_GradelineMin"}
        Me.chk_GradelineMax = New CheckBox() With {.Name = "chk_GradelineMax"}
        Me.lbl_PvSShowCompositeEfficiencyCurve = New Label() With {.Name = "lbl_PvSShowCompositeEfficiencyCurve"}
        Me.chk_PVSAOR = New CheckBox() With {.Name = "chk_PVSAOR"}
        Me.chk_PVSPOR = New CheckBox() With {.Name = "chk_PVSPOR"}
        Me.cmb_ProfileParameters = New AFTComboBox() With {.Name = "cmb_ProfileParameters"}
        Me.cmb_ProfileParametersY2 = New AFTComboBox() With {.Name = "cmb_ProfileParametersY2"}
        Me.btn_TransientJunctionsRemoveJunction = New Button() With {.Name = "btn_TransientJunctionsRemoveJunction"}
        Me.lst_TransientJunctions = New AFTListBox() With {.Name = "lst_TransientJunctions"}
        Me.cmb_TransientPipeParametersY2 = New AFTComboBox() With {.Name = "cmb_TransientPipeParametersY2"}
        Me.cmb_TransientJunctionsParameterY2 = New AFTComboBox() With {.Name = "cmb_TransientJunctionsParameterY2"}
        Me.cmb_XTSParameterY2 = New AFTComboBox() With {.Name = "cmb_XTSParameterY2"}
        Me.cmb_YUnits_ForcesY2 = New AFTUnitComboBox() With {.Name = "cmb_YUnits_ForcesY2"}
        Me.Button1 = New Button() With {.Name = "Button1"}
        Me.cmb_GradelineXUnits = New AFTUnitComboBox() With {.Name = "cmb_GradelineXUnits"}
        Me.cmb_GradelineYUnits = New AFTUnitComboBox() With {.Name = "cmb_GradelineYUnits"}
        Me.cmb_TransientJunctionsXUnits = New AFTUnitComboBox() With {.Name = "cmb_TransientJunctionsXUnits"}
        Me.btn_ProfilePipesSelectList_Workspace = New Button() With {.Name = "btn_ProfilePipesSelectList_Workspace"}
        Me.btn_ProfilePipesSelectList_Special = New Button() With {.Name = "btn_ProfilePipesSelectList_Special"}
        Me.lbl_TransientJunctionTimes = New Label() With {.Name = "lbl_TransientJunctionTimes"}
        Me.btn_GradelineSelectList_Workspace = New Button() With {.Name = "btn_GradelineSelectList_Workspace"}
        Me.btn_GradelineSelectList_Special = New Button() With {.Name = "btn_GradelineSelectList_Special"}
        Me.opt_XTSTimeRange_UserSpecified = New RadioButton() With {.Name = "opt_XTSTimeRange_UserSpecified"}
        Me.cmb_TransientJunctionsYUnits = New AFTUnitComboBox() With {.Name = "cmb_TransientJunctionsYUnits"}
        Me.cmb_ProfileYUnits = New AFTUnitComboBox() With {.Name = "cmb_ProfileYUnits"}
        Me.lbl_SlurryStart = New Label() With {.Name = "lbl_SlurryStart"}
        Me.lbl_SlurryOperatingPoint = New Label() With {.Name = "lbl_SlurryOperatingPoint"}
        Me.lbl_SlurryVsm = New Label() With {.Name = "lbl_SlurryVsm"}
        Me.lbl_SlurryInverseTime = New Label() With {.Name = "lbl_SlurryInverseTime"}
        Me.txt_Stoptimeforce = New TextBox() With {.Name = "txt_Stoptimeforce"}
        Me.txt_StartTimeForce = New TextBox() With {.Name = "txt_StartTimeForce"}
        Me.opt_StartStoptimeForce_AllTimes = New RadioButton() With {.Name = "opt_StartStoptimeForce_AllTimes"}
        Me.opt_StartStoptimeForce_UserSpecified = New RadioButton() With {.Name = "opt_StartStoptimeForce_UserSpecified"}
        Me.cmb_XUnits_Forces = New AFTUnitComboBox() With {.Name = "cmb_XUnits_Forces"}
        Me.opt_DisplayPairs_ShowApplied = New RadioButton() With {.Name = "opt_DisplayPairs_ShowApplied"}
        Me.opt_DisplayPairs_ShowAll = New RadioButton() With {.Name = "opt_DisplayPairs_ShowAll"}
        Me.LBL_SystemFlowUnits = New Label() With {.Name = "LBL_SystemFlowUnits"}
        Me.cmb_TransientPipeParameters = New AFTComboBox() With {.Name = "cmb_TransientPipeParameters"}
        Me.CHK_TransientPipeDesignAlerts = New CheckBox() With {.Name = "CHK_TransientPipeDesignAlerts"}
        Me.cmb_TransientJunctionsParameter = New AFTComboBox() With {.Name = "cmb_TransientJunctionsParameter"}
        Me.chk_TransientJunctionsDesignAlerts = New CheckBox() With {.Name = "chk_TransientJunctionsDesignAlerts"}
        Me.cmb_TransientPipeYUnitsY2 = New AFTUnitComboBox() With {.Name = "cmb_TransientPipeYUnitsY2"}
        Me.cmb_TransientJunctionsY2Units = New AFTUnitComboBox() With {.Name = "cmb_TransientJunctionsY2Units"}
        Me.cmb_ProfileY2Units = New AFTUnitComboBox() With {.Name = "cmb_ProfileY2Units"}
        Me.lbl_ForcesTimes = New Label() With {.Name = "lbl_ForcesTimes"}
        Me.tab_TransientJct = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_TransientJct"}
        Me.tab_Profile = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_Profile"}
        Me.tab_XTS = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_XTS"}
        Me.chk_SlurryShowWaterCurve = New CheckBox() With {.Name = "chk_SlurryShowWaterCurve"}
        Me.cmb_SlurryXUnits = New AFTUnitComboBox() With {.Name = "cmb_SlurryXUnits"}
        Me.cmb_SlurryYUnits = New AFTUnitComboBox() With {.Name = "cmb_SlurryYUnits"}
        Me.cmb_SlurryFlowParameter = New AFTComboBox() With {.Name = "cmb_SlurryFlowParameter"}
        Me.cmb_SlurryPressureParameter = New AFTComboBox() With {.Name = "cmb_SlurryPressureParameter"}
        Me.txt_SlurryStart = New TextBox() With {.Name = "txt_SlurryStart"}
        Me.txt_SlurryEnd = New TextBox() With {.Name = "txt_SlurryEnd"}
        Me.cmb_SlurryDataPoints = New AFTComboBox() With {.Name = "cmb_SlurryDataPoints"}
        Me.chk_SlurryShowPumpCurve = New CheckBox() With {.Name = "chk_SlurryShowPumpCurve"}
        Me.cmb_XTSYUnits = New AFTUnitComboBox() With {.Name = "cmb_XTSYUnits"}
        Me.cmb_XTSXUnits = New AFTUnitComboBox() With {.Name = "cmb_XTSXUnits"}
        Me.opt_XTSTimeRange_AllTimes = New RadioButton() With {.Name = "opt_XTSTimeRange_AllTimes"}
        Me.txt_XTSTimeRangeStop = New TextBox() With {.Name = "txt_XTSTimeRangeStop"}
        Me.txt_XTSTimeRangeStart = New TextBox() With {.Name = "txt_XTSTimeRangeStart"}
        Me.chklst_XTSObjects = New AFTCheckedListBox() With {.Name = "chklst_XTSObjects"}
        Me.chk_XTSDesignAlerts = New CheckBox() With {.Name = "chk_XTSDesignAlerts"}
        Me.cmb_XTSTypes = New AFTComboBox() With {.Name = "cmb_XTSTypes"}
        Me.cmb_XTSParameterY = New AFTComboBox() With {.Name = "cmb_XTSParameterY"}
        Me.cmb_XTSY2Units = New AFTUnitComboBox() With {.Name = "cmb_XTSY2Units"}
        Me.lst_TransientJunctionsSelect = New AFTListBox() With {.Name = "lst_TransientJunctionsSelect"}
        Me.btn_TransientJunctionsAddJunction = New Button() With {.Name = "btn_TransientJunctionsAddJunction"}
        Me.chklst_ProfilePipes = New AFTCheckedListBox() With {.Name = "chklst_ProfilePipes"}
        Me.chk_PvSShowCompositePumpCurves = New CheckBox() With {.Name = "chk_PvSShowCompositePumpCurves"}
        Me.btn_PvSCurveGenerationHelp = New Button() With {.Name = "btn_PvSCurveGenerationHelp"}
        Me.chk_PvSShowIndividualPumpCurves = New CheckBox() With {.Name = "chk_PvSShowIndividualPumpCurves"}
        Me.opt_PvSFlowRangeAutomatic = New RadioButton() With {.Name = "opt_PvSFlowRangeAutomatic"}
        Me.opt_PvSFlowRangeUser = New RadioButton() With {.Name = "opt_PvSFlowRangeUser"}
        Me.lbl_PvSFlowStartUnits = New Label() With {.Name = "lbl_PvSFlowStartUnits"}
        Me.pnl_PvSFlowRange = New Panel() With {.Name = "pnl_PvSFlowRange"}
        Me.chk_PvSValveStateChanges = New CheckBox() With {.Name = "chk_PvSValveStateChanges"}
        Me.btn_PvSSelectAllControlValves = New Button() With {.Name = "btn_PvSSelectAllControlValves"}
        Me.btn_PvSSelectNoneControlValves = New Button() With {.Name = "btn_PvSSelectNoneControlValves"}
        Me.chklst_PvSMultiplePumps = New AFTCheckedListBox() With {.Name = "chklst_PvSMultiplePumps"}
        Me.cmb_PvSDataPoints = New AFTComboBox() With {.Name = "cmb_PvSDataPoints"}
        Me.chklst_PvSControlValves = New AFTCheckedListBox() With {.Name = "chklst_PvSControlValves"}
        Me.btn_PvSSelectAllPumps = New Button() With {.Name = "btn_PvSSelectAllPumps"}
        Me.btn_PvSSelectNonePumps = New Button() With {.Name = "btn_PvSSelectNonePumps"}
        Me.lst_PvSSinglePumps = New AFTListBox() With {.Name = "lst_PvSSinglePumps"}
        Me.lbl_PvSDataPoints = New Label() With {.Name = "lbl_PvSDataPoints"}
        Me.tab_PvS = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_PvS"}
        Me.tab_SystemCurve = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_SystemCurve"}
        Me.cmb_TransientPipeYUnits = New AFTUnitComboBox() With {.Name = "cmb_TransientPipeYUnits"}
        Me.cmb_TransientPipeXUnits = New AFTUnitComboBox() With {.Name = "cmb_TransientPipeXUnits"}
        Me.lst_TransientPipeSections = New AFTListBox() With {.Name = "lst_TransientPipeSections"}
        Me.btn_TransientPipeSelectAddPipe = New Button() With {.Name = "btn_TransientPipeSelectAddPipe"}
        Me.btn_TransientPipeSelectRemovePipe = New Button() With {.Name = "btn_TransientPipeSelectRemovePipe"}
        Me.btn_TransientPipeSelectClearPipes = New Button() With {.Name = "btn_TransientPipeSelectClearPipes"}
        Me.TVW_TransientPipeSelect = New TreeView() With {.Name = "TVW_TransientPipeSelect"}
        Me.lbl_TransientPipePipe = New Label() With {.Name = "lbl_TransientPipePipe"}
        Me.lbl_TransientPipeSection = New Label() With {.Name = "lbl_TransientPipeSection"}
        Me.lbl_TransientPipeSectionHeader = New Label() With {.Name = "lbl_TransientPipeSectionHeader"}
        Me.opt_TransientPipeStartStoptimeAllTimes = New RadioButton() With {.Name = "opt_TransientPipeStartStoptimeAllTimes"}
        Me.opt_TransientPipeStartStoptimeUserSpecified = New RadioButton() With {.Name = "opt_TransientPipeStartStoptimeUserSpecified"}
        Me.txt_TransientPipeStartTime = New TextBox() With {.Name = "txt_TransientPipeStartTime"}
        Me.txt_TransientPipeStoptime = New TextBox() With {.Name = "txt_TransientPipeStoptime"}
        Me.lbl_TransientPipeTimes = New Label() With {.Name = "lbl_TransientPipeTimes"}
        Me.pnl_TransientPipeTimeFrame = New Panel() With {.Name = "pnl_TransientPipeTimeFrame"}
        Me.lbl_TransientPipeParameterY2 = New Label() With {.Name = "lbl_TransientPipeParameterY2"}
        Me.lbl_TransientPipeXUnits = New Label() With {.Name = "lbl_TransientPipeXUnits"}
        Me.tab_TransientPipe = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_TransientPipe"}
        Me.opt_TransientJunctionsTimeUserSpecified = New RadioButton() With {.Name = "opt_TransientJunctionsTimeUserSpecified"}
        Me.opt_TransientJunctionsTimeAllTimes = New RadioButton() With {.Name = "opt_TransientJunctionsTimeAllTimes"}
        Me.txt_TransientJunctionsStoptime = New TextBox() With {.Name = "txt_TransientJunctionsStoptime"}
        Me.txt_TransientJunctionsStartTime = New TextBox() With {.Name = "txt_TransientJunctionsStartTime"}
        Me.pnl_TransientJunctionsTimeFrame = New Panel() With {.Name = "pnl_TransientJunctionsTimeFrame"}
        Me.btn_TransientJunctionsClearJunctions = New Button() With {.Name = "btn_TransientJunctionsClearJunctions"}
        Me.lbl_TransientJunctionsXUnits = New Label() With {.Name = "lbl_TransientJunctionsXUnits"}
        Me.lbl_TransientJunctionsParameterY2 = New Label() With {.Name = "lbl_TransientJunctionsParameterY2"}
        Me.cmb_ProfileXUnits = New AFTUnitComboBox() With {.Name = "cmb_ProfileXUnits"}
        Me.btn_ProfilePipesSelectList_Invert = New Button() With {.Name = "btn_ProfilePipesSelectList_Invert"}
        Me.btn_ProfilePipesSelectList_None = New Button() With {.Name = "btn_ProfilePipesSelectList_None"}
        Me.btn_ProfilePipesSelectList_All = New Button() With {.Name = "btn_ProfilePipesSelectList_All"}
        Me.lbl_ProfileParameterY2 = New Label() With {.Name = "lbl_ProfileParameterY2"}
        Me.btn_GradelineSelectList_Invert = New Button() With {.Name = "btn_GradelineSelectList_Invert"}
        Me.btn_GradelineSelectList_All = New Button() With {.Name = "btn_GradelineSelectList_All"}
        Me.btn_GradelineSelectList_None = New Button() With {.Name = "btn_GradelineSelectList_None"}
        Me.lbl_GradelineXUnits = New Label() With {.Name = "lbl_GradelineXUnits"}
        Me.lbl_GradelineYUnits = New Label() With {.Name = "lbl_GradelineYUnits"}
        Me.tab_Gradeline = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_Gradeline"}
        Me.btn_SolutionsComponentsSelectListSelected_Special = New Button() With {.Name = "btn_SolutionsComponentsSelectListSelected_Special"}
        Me.btn_SolutionsComponentsSelectListSelected_All = New Button() With {.Name = "btn_SolutionsComponentsSelectListSelected_All"}
        Me.btn_SolutionsComponentsSelectListSelected_None = New Button() With {.Name = "btn_SolutionsComponentsSelectListSelected_None"}
        Me.btn_SolutionsComponentsSelectListSelected_Invert = New Button() With {.Name = "btn_SolutionsComponentsSelectListSelected_Invert"}
        Me.btn_SolutionsComponentsSelectListSelected_Workspace = New Button() With {.Name = "btn_SolutionsComponentsSelectListSelected_Workspace"}
        Me.cmb_SolutionsXUnits = New AFTUnitComboBox() With {.Name = "cmb_SolutionsXUnits"}
        Me.lbl_SolutionsXUnits = New Label() With {.Name = "lbl_SolutionsXUnits"}
        Me.lbl_SolutionsYUnits = New Label() With {.Name = "lbl_SolutionsYUnits"}
        Me.tab_Solutions = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_Solutions"}
        Me.btn_XTSObjects_Special = New Button() With {.Name = "btn_XTSObjects_Special"}
        Me.btn_XTSObjects_All = New Button() With {.Name = "btn_XTSObjects_All"}
        Me.btn_XTSObjects_None = New Button() With {.Name = "btn_XTSObjects_None"}
        Me.btn_XTSObjects_Invert = New Button() With {.Name = "btn_XTSObjects_Invert"}
        Me.btn_XTSObjects_Workspace = New Button() With {.Name = "btn_XTSObjects_Workspace"}
        Me.lbl_XTSParameterY2 = New Label() With {.Name = "lbl_XTSParameterY2"}
        Me.lbl_XTSXUnits = New Label() With {.Name = "lbl_XTSXUnits"}
        Me.lbl_SlurryStartSystemCurve = New Label() With {.Name = "lbl_SlurryStartSystemCurve"}
        Me.lbl_SlurryOperatingPointHeader = New Label() With {.Name = "lbl_SlurryOperatingPointHeader"}
        Me.lbl_SlurryVsmHeader = New Label() With {.Name = "lbl_SlurryVsmHeader"}
        Me.lbl_DataPointsSlurrySystem = New Label() With {.Name = "lbl_DataPointsSlurrySystem"}
        Me.lbl_SlurryFlowParameter = New Label() With {.Name = "lbl_SlurryFlowParameter"}
        Me.lbl_SlurryPressureParameter = New Label() With {.Name = "lbl_SlurryPressureParameter"}
        Me.frm_TimeFrameForce = New Panel() With {.Name = "frm_TimeFrameForce"}
        Me.cmb_YUnits_Forces = New AFTUnitComboBox() With {.Name = "cmb_YUnits_Forces"}
        Me.btn_SelectGridPair_Invert = New Button() With {.Name = "btn_SelectGridPair_Invert"}
        Me.btn_SelectGridPair_None = New Button() With {.Name = "btn_SelectGridPair_None"}
        Me.btn_SelectGridPair_All = New Button() With {.Name = "btn_SelectGridPair_All"}
        Me.chk_ForcesComponentsMomentum = New CheckBox() With {.Name = "chk_ForcesComponentsMomentum"}
        Me.chk_ForcesComponentsFriction = New CheckBox() With {.Name = "chk_ForcesComponentsFriction"}
        Me.btn_ForcesComponentsDefault = New Button() With {.Name = "btn_ForcesComponentsDefault"}
        Me.btn_ForcesComponentsIncludeFrictionHelp = New Button() With {.Name = "btn_ForcesComponentsIncludeFrictionHelp"}
        Me.lst_ForceWarnings = New AFTListBox() With {.Name = "lst_ForceWarnings"}
        Me.btn_ForcesWarningHelp = New Button() With {.Name = "btn_ForcesWarningHelp"}
        Me.lbl_ForcesXUnits = New Label() With {.Name = "lbl_ForcesXUnits"}
        Me.lbl_ForcesYUnits = New Label() With {.Name = "lbl_ForcesYUnits"}
        Me.tab_Forces = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_Forces"}
        Me.Panel2 = New Panel() With {.Name = "Panel2"}
        Me.pnl_PVSControlValvesListCommands = New Panel() With {.Name = "pnl_PVSControlValvesListCommands"}
        Me.tt_GraphDat = New ToolTip(Me.components)
        Me.pnl_GradelineParameters = New Panel() With {.Name = "pnl_GradelineParameters"}
        Me.lbl_ProfileXUnits = New Label() With {.Name = "lbl_ProfileXUnits"}
        Me.pnl_ForceGrid = New Panel() With {.Name = "pnl_ForceGrid"}
        Me.lbl_PvSShowIndividualPumpCurves = New Label() With {.Name = "lbl_PvSShowIndividualPumpCurves"}
        Me.lbl_PvSGenerationMethod = New Label() With {.Name = "lbl_PvSGenerationMethod"}
        Me.lbl_PvSControlValves = New Label() With {.Name = "lbl_PvSControlValves"}
        Me.lbl_PvSPumps = New Label() With {.Name = "lbl_PvSPumps"}
        Me.lbl_PvSFlowRange = New Label() With {.Name = "lbl_PvSFlowRange"}
        Me.pnl_PvSPumpsDDRight = New Panel() With {.Name = "pnl_PvSPumpsDDRight"}
        Me.pnl_PVSPumpsListCommands = New Panel() With {.Name = "pnl_PVSPumpsListCommands"}
        Me.cmb_PvSGenerationMethod = New ComboBox() With {.Name = "cmb_PvSGenerationMethod"}
        Me.btn_Apply = New AFTButtonSplit() With {.Name = "btn_Apply"}
        Me.lbl_ProfileParameter = New RENVEVIATableLayoutLabelWithButton() With {.Name = "lbl_ProfileParameter"}
        Me.lbl_ProfilePipes = New Label() With {.Name = "lbl_ProfilePipes"}
        Me.lbl_ProfilePathType = New Label() With {.Name = "lbl_ProfilePathType"}
        Me.pnl_ProfilePipesDDRight = New Panel() With {.Name = "pnl_ProfilePipesDDRight"}
        Me.pnl_ProfilePipeListCommands = New Panel() With {.Name = "pnl_ProfilePipeListCommands"}
        Me.lbl_ProfileMaxMin = New Label() With {.Name = "lbl_ProfileMaxMin"}
        Me.lbl_ProfileAnimate = New Label() With {.Name = "lbl_ProfileAnimate"}
        Me.lbl_ProfileDesignAlert = New Label() With {.Name = "lbl_ProfileDesignAlert"}
        Me.cmb_ProfilePathType = New ComboBox() With {.Name = "cmb_ProfilePathType"}
        Me.cmb_ProfileMaxMin = New ComboBox() With {.Name = "cmb_ProfileMaxMin"}
        Me.lbl_GradelinePathType = New Label() With {.Name = "lbl_GradelinePathType"}
        Me.pnl_GradelinePipesDDRight = New Panel() With {.Name = "pnl_GradelinePipesDDRight"}
        Me.pnl_GradelinePipesCommands = New Panel() With {.Name = "pnl_GradelinePipesCommands"}
        Me.lbl_GradelineMaxMin = New Label() With {.Name = "lbl_GradelineMaxMin"}
        Me.lbl_GradelineAnimate = New Label() With {.Name = "lbl_GradelineAnimate"}
        Me.lbl_GradelineDesignAlert = New Label() With {.Name = "lbl_GradelineDesignAlert"}
        Me.cmb_GradelinePathType = New ComboBox() With {.Name = "cmb_GradelinePathType"}
        Me.lbl_GradelineParametersDDLeft = New Label() With {.Name = "lbl_GradelineParametersDDLeft"}
        Me.pnl_SolutionsParametersSelectedDDRight = New Panel() With {.Name = "pnl_SolutionsParametersSelectedDDRight"}
        Me.lbl_SolutionsParameterFilter = New Label() With {.Name = "lbl_SolutionsParameterFilter"}
        Me.lbl_SolutionsComponents = New Label() With {.Name = "lbl_SolutionsComponents"}
        Me.lbl_SolutionsPipesOrJunctions = New Label() With {.Name = "lbl_SolutionsPipesOrJunctions"}
        Me.pnl_SolutionsComponentsDDRight = New Panel() With {.Name = "pnl_SolutionsComponentsDDRight"}
        Me.grd_SolutionsComponents = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic() With {.Name = "grd_SolutionsComponents"}
        Me.pnl_SolutionsComponentsCommands = New Panel() With {.Name = "pnl_SolutionsComponentsCommands"}
        Me.cmb_SolutionsComponentsFilter = New ComboBox() With {.Name = "cmb_SolutionsComponentsFilter"}
        Me.lbl_SolutionsParameters = New Label() With {.Name = "lbl_SolutionsParameters"}
        Me.cmb_SolutionsParameter = New ComboBox() With {.Name = "cmb_SolutionsParameter"}
        Me.ErrorProvider1 = New ErrorProvider(Me.components)
        Me.pnl_PvSControlValvesDDLeft = New Panel() With {.Name = "pnl_PvSControlValvesDDLeft"}
        Me.lbl_ProfileSteadyState = New Label() With {.Name = "lbl_ProfileSteadyState"}
        Me.Panel4 = New Panel() With {.Name = "Panel4"}
        Me.lbl_GradelineSteadyState = New Label() With {.Name = "lbl_GradelineSteadyState"}
        Me.pnlBottom = New Panel() With {.Name = "pnlBottom"}
        Me.lbl_Directions = New Label() With {.Name = "lbl_Directions"}
        Me.lbl_SystemDataPoints = New Label() With {.Name = "lbl_SystemDataPoints"}
        Me.lbl_SystemValveStateChanges = New Label() With {.Name = "lbl_SystemValveStateChanges"}
        Me.lbl_SystemJunctions = New Label() With {.Name = "lbl_SystemJunctions"}
        Me.lbl_SystemFlowRate = New Label() With {.Name = "lbl_SystemFlowRate"}
        Me.lbl_SystemPressureType = New Label() With {.Name = "lbl_SystemPressureType"}
        Me.lbl_SystemFlowType = New Label() With {.Name = "lbl_SystemFlowType"}
        Me.lbl_SystemSearchMethod = New Label() With {.Name = "lbl_SystemSearchMethod"}
        Me.pnl_SystemFlowRate = New Panel() With {.Name = "pnl_SystemFlowRate"}
        Me.cmb_SystemFlowType = New ComboBox() With {.Name = "cmb_SystemFlowType"}
        Me.cmb_SystemPressureType = New ComboBox() With {.Name = "cmb_SystemPressureType"}
        Me.cmb_SystemSearchMethod = New ComboBox() With {.Name = "cmb_SystemSearchMethod"}
        Me.cmb_SystemJunctions = New AFTComboBox() With {.Name = "cmb_SystemJunctions"}
        Me.lbl_SlurryDataPoints = New Label() With {.Name = "lbl_SlurryDataPoints"}
        Me.lbl_SlurryPumpCurve = New Label() With {.Name = "lbl_SlurryPumpCurve"}
        Me.lbl_SlurryWaterSystemCurve = New Label() With {.Name = "lbl_SlurryWaterSystemCurve"}
        Me.lbl_XTSParameters = New RENVEVIATableLayoutLabelWithButton() With {.Name = "lbl_XTSParameters"}
        Me.lbl_XTSTypes = New Label() With {.Name = "lbl_XTSTypes"}
        Me.pnl_XTSObjectsRight = New Panel() With {.Name = "pnl_XTSObjectsRight"}
        Me.pnl_XTSObjectsCommands = New Panel() With {.Name = "pnl_XTSObjectsCommands"}
        Me.lbl_XTSDesignAlerts = New Label() With {.Name = "lbl_XTSDesignAlerts"}
        Me.pnl_XTSObjectsLeft = New Panel() With {.Name = "pnl_XTSObjectsLeft"}
        Me.pnl_XTSTimeRange = New Panel() With {.Name = "pnl_XTSTimeRange"}
        Me.pnl_XTSTimeRangeOption = New Panel() With {.Name = "pnl_XTSTimeRangeOption"}
        Me.lbl_XTSParameterFilter = New Label() With {.Name = "lbl_XTSParameterFilter"}
        Me.lbl_XTSTimeRange = New Label() With {.Name = "lbl_XTSTimeRange"}
        Me.cmb_XTSParameterFilter = New ComboBox() With {.Name = "cmb_XTSParameterFilter"}
        Me.pnl_ProfilePipes = New Panel() With {.Name = "pnl_ProfilePipes"}
        Me.pnl_GradelinePipes = New Panel() With {.Name = "pnl_GradelinePipes"}
        Me.pnl_SolutionsPipes = New Panel() With {.Name = "pnl_SolutionsPipes"}
        Me.btn_Close = New Button() With {.Name = "btn_Close"}
        Me.pnl_PVSControlValves = New Panel() With {.Name = "pnl_PVSControlValves"}
        Me.pnl_Apply = New TableLayoutPanel() With {.Name = "pnl_Apply"}
        Me.lbl_Error = New Label() With {.Name = "lbl_Error"}
        Me.tl_Profile = New RENVEVIATableLayout() With {.Name = "tl_Profile"}
        Me.tl_Gradeline = New RENVEVIATableLayout() With {.Name = "tl_Gradeline"}
        Me.tl_PvS = New RENVEVIATableLayout() With {.Name = "tl_PvS"}
        Me.tl_XTS = New RENVEVIATableLayout() With {.Name = "tl_XTS"}
        Me.tl_System = New RENVEVIATableLayout() With {.Name = "tl_System"}
        Me.tl_Slurry = New RENVEVIATableLayout() With {.Name = "tl_Slurry"}
        Me.tl_Solutions = New RENVEVIATableLayout() With {.Name = "tl_Solutions"}
        Me.pnl_PVS = New Panel() With {.Name = "pnl_PVS"}
        Me.pnl_SystemCurve = New Panel() With {.Name = "pnl_SystemCurve"}
        Me.pnl_Profile = New Panel() With {.Name = "pnl_Profile"}
        Me.pnl_Gradeline = New Panel() With {.Name = "pnl_Gradeline"}
        Me.pnl_Solutions = New Panel() With {.Name = "pnl_Solutions"}
        Me.pnl_XTS = New Panel() With {.Name = "pnl_XTS"}
        Me.pnl_Slurry = New Panel() With {.Name = "pnl_Slurry"}
        Me.Panel5 = New Panel() With {.Name = "Panel5"}
        Me.pnl_TransientPipe = New Panel() With {.Name = "pnl_TransientPipe"}
        Me.tl_TransientPipe = New RENVEVIATableLayout() With {.Name = "tl_TransientPipe"}
        Me.lbl_TransientPipeDesignAlerts = New Label() With {.Name = "lbl_TransientPipeDesignAlerts"}
        Me.lbl_TransientPipeParameterY1 = New RENVEVIATableLayoutLabelWithButton() With {.Name = "lbl_TransientPipeParameterY1"}
        Me.pnl_TransientPipeSelect = New Panel() With {.Name = "pnl_TransientPipeSelect"}
        Me.pnl_TransientPipeSelectBtns = New Panel() With {.Name = "pnl_TransientPipeSelectBtns"}
        Me.lbl_TransientPipeSelect = New Label() With {.Name = "lbl_TransientPipeSelect"}
        Me.pnl_TransientPipeSelected = New Panel() With {.Name = "pnl_TransientPipeSelected"}
        Me.lbl_TransientPipePipeStation = New Panel() With {.Name = "lbl_TransientPipePipeStation"}
        Me.lbl_TransientPipeTimeFrame = New Label() With {.Name = "lbl_TransientPipeTimeFrame"}
        Me.pnl_TransientPipeTimes = New Panel() With {.Name = "pnl_TransientPipeTimes"}
        Me.pnl_TransientJunction = New Panel() With {.Name = "pnl_TransientJunction"}
        Me.tl_TransientJunctions = New RENVEVIATableLayout() With {.Name = "tl_TransientJunctions"}
        Me.lbl_TransientJunctionsDesignAlerts = New Label() With {.Name = "lbl_TransientJunctionsDesignAlerts"}
        Me.lbl_TransientJunctionsParameterY1 = New RENVEVIATableLayoutLabelWithButton() With {.Name = "lbl_TransientJunctionsParameterY1"}
        Me.lbl_TransientJunctionsTimeFrame = New Label() With {.Name = "lbl_TransientJunctionsTimeFrame"}
        Me.pnl_TransientJunctionsSelect = New Panel() With {.Name = "pnl_TransientJunctionsSelect"}
        Me.pnl_TransientJunctionsBtns = New Panel() With {.Name = "pnl_TransientJunctionsBtns"}
        Me.pnl_TransientJunctionsSelected = New Panel() With {.Name = "pnl_TransientJunctionsSelected"}
        Me.pnl_TransientJunctionsTimeAuto = New Panel() With {.Name = "pnl_TransientJunctionsTimeAuto"}
        Me.pnl_ForcesAll = New Panel() With {.Name = "pnl_ForcesAll"}
        Me.tl_Forces = New RENVEVIATableLayout() With {.Name = "tl_Forces"}
        Me.lbl_ForcesTimeFrame = New Label() With {.Name = "lbl_ForcesTimeFrame"}
        Me.Panel28 = New Panel() With {.Name = "Panel28"}
        Me.pnl_ForceSelected = New Panel() With {.Name = "pnl_ForceSelected"}
        Me.chklst_Forces = New AFTCheckedListBox() With {.Name = "chklst_Forces"}
        Me.pnl_Forces = New Panel() With {.Name = "pnl_Forces"}
        Me.lbl_ForcesSets = New Label() With {.Name = "lbl_ForcesSets"}
        Me.pnl_ForcesBtns = New Panel() With {.Name = "pnl_ForcesBtns"}
        Me.btn_ForcesInvert = New Button() With {.Name = "btn_ForcesInvert"}
        Me.btn_ForcesNone = New Button() With {.Name = "btn_ForcesNone"}
        Me.btn_ForcesAll = New Button() With {.Name = "btn_ForcesAll"}
        Me.btn_ForcesDetails = New Button() With {.Name = "btn_ForcesDetails"}
        Me.pnl_ForceWarningsList = New Panel() With {.Name = "pnl_ForceWarningsList"}
        Me.pnl_ForcesWarnings = New Panel() With {.Name = "pnl_ForcesWarnings"}
        Me.lbl_ForcesWarningsHeader = New Label() With {.Name = "lbl_ForcesWarningsHeader"}
        Me.lbl_ForcesComponents = New Label() With {.Name = "lbl_ForcesComponents"}
        Me.pnl_ForceComponentsChk = New Panel() With {.Name = "pnl_ForceComponentsChk"}
        Me.lbl_PVSNeglectPressure = New Label() With {.Name = "lbl_PVSNeglectPressure"}
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.pnl_TransientPipeY1 = New Panel() With {.Name = "pnl_TransientPipeY1"}
        Me.pnl_TransientPipeY2 = New Panel() With {.Name = "pnl_TransientPipeY2"}
        Me.RenveviaTableLayout1 = New RENVEVIATableLayout() With {.Name = "RenveviaTableLayout1"}
        Me.pnl_TransientJctY2 = New Panel() With {.Name = "pnl_TransientJctY2"}
        Me.pnl_TransientJctY1 = New Panel() With {.Name = "pnl_TransientJctY1"}
        Me.tl_TransientJctTop = New RENVEVIATableLayout() With {.Name = "tl_TransientJctTop"}
        Me.Panel11 = New Panel() With {.Name = "Panel11"}
        Me.lbl_TransientJunctions = New Label() With {.Name = "lbl_TransientJunctions"}
        Me.lbl_TransientJunctionsSelect = New Label() With {.Name = "lbl_TransientJunctionsSelect"}
        Me.pnl_ProfileParameterY2 = New Panel() With {.Name = "pnl_ProfileParameterY2"}
        Me.pnl_ProfileParameterY1 = New Panel() With {.Name = "pnl_ProfileParameterY1"}
        Me.pnl_XTSParameterY2 = New Panel() With {.Name = "pnl_XTSParameterY2"}
        Me.pnl_XTSParameterY = New Panel() With {.Name = "pnl_XTSParameterY"}
        Me.tvw_TransientPipeParameters = New GraphDataMultiGraph_Form() With {.Name = "tvw_TransientPipeParameters"}
        Me.tvw_TransientJunctionParameters = New GraphDataMultiGraph_Form() With {.Name = "tvw_TransientJunctionParameters"}
        Me.pnl_ProfileAnimate = New Panel() With {.Name = "pnl_ProfileAnimate"}
        Me.Opt_ProfileAnimateSolver = New RadioButton() With {.Name = "Opt_ProfileAnimateSolver"}
        Me.Opt_ProfileAnimateOutput = New RadioButton() With {.Name = "Opt_ProfileAnimateOutput"}
        Me.opt_ProfileAnimateNone = New RadioButton() With {.Name = "opt_ProfileAnimateNone"}
        Me.lbl_ProfileAnimationTimeUnits = New Label() With {.Name = "lbl_ProfileAnimationTimeUnits"}
        Me.cmb_ProfileAnimationTimeUnits = New AFTUnitComboBox() With {.Name = "cmb_ProfileAnimationTimeUnits"}
        Me.pnl_GradelineAnimate = New Panel() With {.Name = "pnl_GradelineAnimate"}
        Me.OPT_GradelineAnimateSolver = New RadioButton() With {.Name = "OPT_GradelineAnimateSolver"}
        Me.OPT_GradelineAnimateOutput = New RadioButton() With {.Name = "OPT_GradelineAnimateOutput"}
        Me.OPT_GradelineAnimateNone = New RadioButton() With {.Name = "OPT_GradelineAnimateNone"}
        Me.pnl_GradelineMaxMin = New Panel() With {.Name = "pnl_GradelineMaxMin"}
        Me.cmb_GradelineAnimationTimeUnits = New AFTUnitComboBox() With {.Name = "cmb_GradelineAnimationTimeUnits"}
        Me.lbl_GradelineAnimationTimeUnits = New Label() With {.Name = "lbl_GradelineAnimationTimeUnits"}
        Me.lbl_TransientPipeSelectPipeStationsHeader = New Label() With {.Name = "lbl_TransientPipeSelectPipeStationsHeader"}
        Me.tl_TransientPipeTimes = New TableLayoutPanel() With {.Name = "tl_TransientPipeTimes"}
        Me.tl_TransientJunctionTimes = New TableLayoutPanel() With {.Name = "tl_TransientJunctionTimes"}
        Me.tvw_ProfileParameters = New GraphDataMultiGraph_Form() With {.Name = "tvw_ProfileParameters"}
        Me.tl_ForcesTimes = New TableLayoutPanel() With {.Name = "tl_ForcesTimes"}
        Me.TableLayoutPanel1 = New TableLayoutPanel() With {.Name = "TableLayoutPanel1"}
        Me.TextBox1 = New TextBox() With {.Name = "TextBox1"}
        Me.TextBox2 = New TextBox() With {.Name = "TextBox2"}
        Me.lbl_ForcesYUnitsY2 = New Label() With {.Name = "lbl_ForcesYUnitsY2"}
        Me.Panel3 = New Panel() With {.Name = "Panel3"}
        Me.Label1 = New Label() With {.Name = "Label1"}
        Me.Label2 = New Label() With {.Name = "Label2"}
        Me.mnu_Generate = New ContextMenuStrip(Me.components) With {.Name = "mnu_Generate"}
        Me.mnuGenerateReset = New ToolStripMenuItem() With {.Name = "mnuGenerateReset"}
        Me.mnuGenerate = New ToolStripMenuItem() With {.Name = "mnuGenerate"}
        Me.tl_PvSFlowRateUser = New TableLayoutPanel() With {.Name = "tl_PvSFlowRateUser"}
        Me.lbl_PvSFlowRateUser = New Label() With {.Name = "lbl_PvSFlowRateUser"}
        Me.pnl_SolutionsParameter = New Panel() With {.Name = "pnl_SolutionsParameter"}
        Me.Panel6 = New Panel() With {.Name = "Panel6"}
        Me.Panel7 = New Panel() With {.Name = "Panel7"}
        Me.Panel8 = New Panel() With {.Name = "Panel8"}
        Me.Panel10 = New Panel() With {.Name = "Panel10"}
        Me.Label3 = New Label() With {.Name = "Label3"}
        Me.Label5 = New Label() With {.Name = "Label5"}
        Me.tvw_XTSParameters = New GraphDataMultiGraph_Form() With {.Name = "tvw_XTSParameters"}
        Me.lbl_XTSTimes = New Label() With {.Name = "lbl_XTSTimes"}
        Me.tl_XTSTimes = New TableLayoutPanel() With {.Name = "tl_XTSTimes"}
        Me.lbl_Stacked = New Label() With {.Name = "lbl_Stacked"}
        Me.tab_PFA = New DevExpress.XtraTab.XtraTabPage() With {.Name = "tab_PFA"}
        Me.Panel9 = New Panel() With {.Name = "Panel9"}
        Me.RenveviaTableLayout4 = New RENVEVIATableLayout() With {.Name = "RenveviaTableLayout4"}
        Me.cmb_PFAPressureUnits = New AFTUnitComboBox() With {.Name = "cmb_PFAPressureUnits"}
        Me.lbl_PFAPipeStationSelect = New Label() With {.Name = "lbl_PFAPipeStationSelect"}
        Me.pnl_PFAPipeStationSelected = New Panel() With {.Name = "pnl_PFAPipeStationSelected"}
        Me.lbl_PFAPipeStationSelectedStationHeader = New Label() With {.Name = "lbl_PFAPipeStationSelectedStationHeader"}
        Me.lbl_PFAPipeStationSelectedPipeHeader = New Label() With {.Name = "lbl_PFAPipeStationSelectedPipeHeader"}
        Me.lbl_PFAPressureUnits = New Label() With {.Name = "lbl_PFAPressureUnits"}
        Me.lbl_PFAPipeStationExisting = New Label() With {.Name = "lbl_PFAPipeStationExisting"}
        Me.lbl_PFAPipeStationSelected = New Label() With {.Name = "lbl_PFAPipeStationSelected"}
        Me.pnl_PFAPipeStationSelect = New Panel() With {.Name = "pnl_PFAPipeStationSelect"}
        Me.tvw_PFAPipeStationSelect = New TreeView() With {.Name = "tvw_PFAPipeStationSelect"}
        Me.pnl_PFAPipeStationSelectCmds = New Panel() With {.Name = "pnl_PFAPipeStationSelectCmds"}
        Me.btn_PFAPipeStationSelectRemoveAll = New Button() With {.Name = "btn_PFAPipeStationSelectRemoveAll"}
        Me.btn_PFAPipeStationSelectRemove = New Button() With {.Name = "btn_PFAPipeStationSelectRemove"}
        Me.btn_PFAPipeStationSelectAdd = New Button() With {.Name = "btn_PFAPipeStationSelectAdd"}
        Me.pnl_PFAPipeStationSelectedList = New Panel() With {.Name = "pnl_PFAPipeStationSelectedList"}
        Me.lst_PFAPipeStationSelected = New AFTListBox() With {.Name = "lst_PFAPipeStationSelected"}
        Me.cmb_PFAFlowUnits = New AFTUnitComboBox() With {.Name = "cmb_PFAFlowUnits"}
        Me.lbl_PFAFlowUnits = New Label() With {.Name = "lbl_PFAFlowUnits"}
        Me.mnuSeparator = New ToolStripSeparator() With {.Name = "mnuSeparator"}
        Me.mnuGenerateToCSVFile = New ToolStripMenuItem() With {.Name = "mnuGenerateToCSVFile"}
        Me.btn_PFAPipeStationSelectAddAll = New Button() With {.Name = "btn_PFAPipeStationSelectAddAll"}
        Me.btn_PFA_Group = New Button() With {.Name = "btn_PFA_Group"}
        Me.cmGroups = New ContextMenuStrip(Me.components) With {.Name = "cmGroups"}
        Me.ToolStripMenuItem2 = New ToolStripMenuItem() With {.Name = "ToolStripMenuItem2"}
        Me.ToolStripMenuItem3 = New ToolStripMenuItem() With {.Name = "ToolStripMenuItem3"}
        Me.ToolStripMenuItem4 = New ToolStripMenuItem() With {.Name = "ToolStripMenuItem4"}
        Me.Label4 = New Label() With {.Name = "Label4"}
        Me.lbl_PvSShowCompositePumpCurves = New Label() With {.Name = "lbl_PvSShowCompositePumpCurves"}
        Me.tvw_PVSMultiPump = New GraphDataMultiPump_Form() With {.Name = "tvw_PVSMultiPump"}
        Me.tl_PVSTop = New RENVEVIATableLayout() With {.Name = "tl_PVSTop"}
        Me.pnl_PvSXUnits = New Panel() With {.Name = "pnl_PvSXUnits"}
        Me.cmb_PVSFlowType = New ComboBox() With {.Name = "cmb_PVSFlowType"}
        Me.pnl_PvSYUnits = New Panel() With {.Name = "pnl_PvSYUnits"}
        Me.cmb_PvSPressureType = New ComboBox() With {.Name = "cmb_PvSPressureType"}
        Me.lbl_PvSFlowType = New Label() With {.Name = "lbl_PvSFlowType"}
        Me.lbl_PvSPressureType = New Label() With {.Name = "lbl_PvSPressureType"}
        Me.cmb_PvSCurveType = New ComboBox() With {.Name = "cmb_PvSCurveType"}
        Me.lbl_PVSCurveType = New Label() With {.Name = "lbl_PVSCurveType"}
        Me.lbl_PVSPORAOR = New Label() With {.Name = "lbl_PVSPORAOR"}
        Me.pnl_PVSPORAORChecks = New Panel() With {.Name = "pnl_PVSPORAORChecks"}
        Me.btn_ProfileScenario = New AFTButtonSplit() With {.Name = "btn_ProfileScenario"}
        Me.pnl_TransientPipeScenarios = New Panel() With {.Name = "pnl_TransientPipeScenarios"}
        Me.pnl_TransientPipeScenario = New Panel() With {.Name = "pnl_TransientPipeScenario"}
        Me.lbl_TransientPipeScenarios = New Label() With {.Name = "lbl_TransientPipeScenarios"}
        Me.lbl_ProfileScenario = New Label() With {.Name = "lbl_ProfileScenario"}
        Me.pnl_TransientJunctionsScenarios = New Panel() With {.Name = "pnl_TransientJunctionsScenarios"}
        Me.btn_TransientJunctionsScenario = New AFTButtonSplit() With {.Name = "btn_TransientJunctionsScenario"}
        Me.pnl_TransientJctScenario = New Panel() With {.Name = "pnl_TransientJctScenario"}
        Me.lbl_TransientJunctionsScenario = New Label() With {.Name = "lbl_TransientJunctionsScenario"}
        Me.pnl_ForcesScenarios = New Panel() With {.Name = "pnl_ForcesScenarios"}
        Me.btn_ForcesScenario = New AFTButtonSplit() With {.Name = "btn_ForcesScenario"}
        Me.pnl_ForcesScenario = New Panel() With {.Name = "pnl_ForcesScenario"}
        Me.lbl_ForcesScenario = New Label() With {.Name = "lbl_ForcesScenario"}
        Me.pnl_ProfileScenarios = New Panel() With {.Name = "pnl_ProfileScenarios"}
        Me.pnl_ProfileScenario = New Panel() With {.Name = "pnl_ProfileScenario"}
        Me.lbl_SlurryError = New Label() With {.Name = "lbl_SlurryError"}
        Me.tl_SlurryRange = New TableLayoutPanel() With {.Name = "tl_SlurryRange"}
        Me.btn_TransientPipeScenarios = New AFTButtonSplit() With {.Name = "btn_TransientPipeScenarios"}
        Me.mnuMultiScenario = New ContextMenuStrip(Me.components) With {.Name = "mnuMultiScenario"}
        Me.mSelectScenario = New ToolStripMenuItem() With {.Name = "mSelectScenario"}
        Me.mCurrentScenarioOnly = New ToolStripMenuItem() With {.Name = "mCurrentScenarioOnly"}
        Me.pnl_XTSScenarios = New Panel() With {.Name = "pnl_XTSScenarios"}
        Me.btn_XTSScenario = New AFTButtonSplit() With {.Name = "btn_XTSScenario"}
        Me.pnl_XTSScenario = New Panel() With {.Name = "pnl_XTSScenario"}
        Me.lbl_XTSScenario = New Label() With {.Name = "lbl_XTSScenario"}

        Me.mnu_Generate.Items.AddRange(New ToolStripItem() {Me.mnuGenerate, Me.mnuGenerateReset, Me.mnuSeparator, Me.mnuGenerateToCSVFile})
        Me.mnuMultiScenario.Items.AddRange(New ToolStripItem() {Me.mSelectScenario, Me.mCurrentScenarioOnly})
        Me.cmGroups.Items.AddRange(New ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.cmb_ProfilePathType.Items.AddRange({"Pipes", "Groups"})
        Me.cmb_GradelinePathType.Items.AddRange({"Pipes", "Groups"})
        Me.cmb_ProfileMaxMin.Items.AddRange({"None", "Maximum and Minimum"})
        Me.cmb_SolutionsComponentsFilter.Items.AddRange({"Pipes", "Junctions"})
        Me.cmb_SolutionsParameter.Items.AddRange({"Solutions Data", "Steady Results"})
        Me.btn_Apply.SplitMenuStrip = Me.mnu_Generate
        Me.btn_ProfileScenario.SplitMenuStrip = Me.mnuMultiScenario
        Me.btn_TransientPipeScenarios.SplitMenuStrip = Me.mnuMultiScenario
        Me.btn_TransientJunctionsScenario.SplitMenuStrip = Me.mnuMultiScenario
        Me.btn_ForcesScenario.SplitMenuStrip = Me.mnuMultiScenario
        Me.btn_XTSScenario.SplitMenuStrip = Me.mnuMultiScenario

        Me.tab_Specs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tab_PvS, Me.tab_SystemCurve, Me.tab_TransientPipe, Me.tab_TransientJct, Me.tab_Profile, Me.tab_Gradeline, Me.tab_Solutions, Me.tab_XTS, Me.tab_SlurrySystem, Me.tab_Forces, Me.tab_PFA})
        Stack(Me.tab_PvS, Me.pnl_PVS)
        Stack(Me.pnl_PVS, Me.tl_PvS)
        Rows(Me.tl_PvS, {Me.tl_PVSTop}, {Me.lbl_PVSCurveType, Me.cmb_PvSCurveType}, {Me.lbl_PvSGenerationMethod, Me.cmb_PvSGenerationMethod}, _
             {Me.lbl_PvSPumps, Me.lst_PvSSinglePumps}, {Me.pnl_PvSPumpsDDLeft}, {Me.chklst_PvSMultiplePumps}, {Me.tvw_PVSMultiPump}, {Me.pnl_PvSPumpsDDRight}, _
             {Me.pnl_PVSPumpsListCommands}, {Me.lbl_PvSFlowType, Me.cmb_PVSFlowType, Me.pnl_PvSXUnits}, {Me.lbl_PvSPressureType, Me.cmb_PvSPressureType, Me.pnl_PvSYUnits}, _
             {Me.lbl_PvSDataPoints, Me.cmb_PvSDataPoints}, {Me.pnl_PvSFlowRange}, {Me.tl_PvSFlowRateUser, Me.txt_PvSFlowStart, Me.txt_PvSFlowEnd, Me.lbl_PvSFlowStartUnits}, _
             {Me.lbl_PvSValveStateChanges, Me.chk_PvSValveStateChanges}, {Me.lbl_PvSShowIndividualPumpCurves, Me.chk_PvSShowIndividualPumpCurves}, _
             {Me.lbl_PvSShowCompositePumpCurves, Me.chk_PvSShowCompositePumpCurves}, {Me.lbl_PvSShowCompositeEfficiencyCurve, Me.chk_PvSShowCompositeEfficiencyCurve}, _
             {Me.lbl_PVSPORAOR, Me.pnl_PVSPORAORChecks}, {Me.pnl_PVSControlValves}, {Me.lbl_PVSNeglectPressure}, {Me.btn_PvSCurveGenerationHelp})
        Stack(Me.pnl_PVSPORAORChecks, Me.chk_PVSAOR, Me.chk_PVSPOR)
        Stack(Me.pnl_PVSPumpsListCommands, Me.btn_PvSSelectAllPumps, Me.btn_PvSSelectNonePumps)
        Stack(Me.pnl_PVSControlValvesListCommands, Me.btn_PvSSelectAllControlValves, Me.btn_PvSSelectNoneControlValves)
        Stack(Me.pnl_PvSFlowRange, Me.lbl_PvSFlowRange, Me.opt_PvSFlowRangeAutomatic, Me.opt_PvSFlowRangeUser)
        Stack(Me.pnl_PVSControlValves, Me.lbl_PvSControlValves, Me.chklst_PvSControlValves, Me.pnl_PVSControlValvesListCommands, Me.pnl_PvSControlValvesDDLeft)
        Stack(Me.tl_PvSFlowRateUser, Me.lbl_PvSFlowRateUser)
        Stack(Me.pnl_PvSXUnits, Me.cmb_PvSXUnits)
        Stack(Me.pnl_PvSYUnits, Me.cmb_PvSYUnits)
        Stack(Me.tab_SystemCurve, Me.pnl_SystemCurve)
        Stack(Me.pnl_SystemCurve, Me.tl_System)
        Rows(Me.tl_System, {Me.lbl_SystemFlowType, Me.cmb_SystemFlowType, Me.cmb_SystemXUnits}, {Me.lbl_SystemPressureType, Me.cmb_SystemPressureType, Me.cmb_SystemYUnits}, _
             {Me.pnl_SystemFlowRate, Me.txt_SystemFlowStart, Me.txt_SystemFlowEnd, Me.LBL_SystemFlowUnits}, {Me.lbl_SystemDataPoints, Me.cmb_SystemDataPoints}, _
             {Me.lbl_SystemSearchMethod, Me.cmb_SystemSearchMethod}, {Me.lbl_SystemJunctions, Me.cmb_SystemJunctions}, {Me.lbl_SystemValveStateChanges, Me.chk_SystemValveStateChanges})
        Stack(Me.pnl_SystemFlowRate, Me.lbl_SystemFlowRate)
        Stack(Me.tab_TransientPipe, Me.pnl_TransientPipe)
        Stack(Me.pnl_TransientPipe, Me.tl_TransientPipe)
        Stack(Me.tl_TransientPipe, Me.cmb_TransientPipeParametersY2, Me.cmb_TransientPipeParameters, Me.CHK_TransientPipeDesignAlerts, Me.cmb_TransientPipeYUnitsY2, Me.cmb_TransientPipeYUnits, Me.cmb_TransientPipeXUnits, _
              Me.lst_TransientPipeSections, Me.lbl_TransientPipePipe, Me.lbl_TransientPipeSection, Me.lbl_TransientPipeSectionHeader, Me.opt_TransientPipeStartStoptimeAllTimes, Me.opt_TransientPipeStartStoptimeUserSpecified, _
              Me.txt_TransientPipeStartTime, Me.txt_TransientPipeStoptime, Me.pnl_TransientPipeTimeFrame, Me.lbl_TransientPipeParameterY2, Me.lbl_TransientPipeXUnits, Me.lbl_TransientPipeDesignAlerts, _
              Me.lbl_TransientPipeParameterY1, Me.pnl_TransientPipeSelect, Me.lbl_TransientPipePipeStation, Me.pnl_TransientPipeY1, Me.pnl_TransientPipeY2, Me.tvw_TransientPipeParameters, _
              Me.pnl_TransientPipeScenario)
        Stack(Me.pnl_TransientPipeTimeFrame, Me.lbl_TransientPipeTimeFrame)
        Stack(Me.pnl_TransientPipeSelect, Me.btn_TransientPipeSelectAddPipe, Me.btn_TransientPipeSelectRemovePipe, Me.btn_TransientPipeSelectClearPipes, Me.TVW_TransientPipeSelect, Me.pnl_TransientPipeSelectBtns, Me.lbl_TransientPipeSelect, _
              Me.pnl_TransientPipeSelected, Me.lbl_TransientPipeSelectPipeStationsHeader)
        Stack(Me.pnl_TransientPipeScenario, Me.pnl_TransientPipeScenarios)
        Stack(Me.pnl_TransientPipeScenarios, Me.lbl_TransientPipeScenarios, Me.btn_TransientPipeScenarios)
        Stack(Me.tab_TransientJct, Me.pnl_TransientJunction)
        Stack(Me.pnl_TransientJunction, Me.tl_TransientJunctions)
        Stack(Me.tl_TransientJunctions, Me.btn_TransientJunctionsRemoveJunction, Me.lst_TransientJunctions, Me.cmb_TransientJunctionsParameterY2, Me.cmb_TransientJunctionsXUnits, Me.cmb_TransientJunctionsYUnits, Me.cmb_TransientJunctionsParameter, _
              Me.chk_TransientJunctionsDesignAlerts, Me.cmb_TransientJunctionsY2Units, Me.btn_TransientJunctionsAddJunction, Me.opt_TransientJunctionsTimeUserSpecified, Me.opt_TransientJunctionsTimeAllTimes, Me.txt_TransientJunctionsStoptime, _
              Me.txt_TransientJunctionsStartTime, Me.pnl_TransientJunctionsTimeFrame, Me.btn_TransientJunctionsClearJunctions, Me.lbl_TransientJunctionsXUnits, Me.lbl_TransientJunctionsParameterY2, Me.lbl_TransientJunctionsDesignAlerts, _
              Me.lbl_TransientJunctionsParameterY1, Me.pnl_TransientJunctionsSelect, Me.pnl_TransientJunctionsBtns, Me.pnl_TransientJunctionsTimeAuto, Me.pnl_TransientJctY2, Me.pnl_TransientJctY1, _
              Me.tl_TransientJctTop, Me.lbl_TransientJunctions, Me.tvw_TransientJunctionParameters, Me.tl_TransientJunctionTimes, Me.pnl_TransientJunctionsScenarios, Me.btn_TransientJunctionsScenario, _
              Me.pnl_TransientJctScenario, Me.lbl_TransientJunctionsScenario)
        Stack(Me.pnl_TransientJunctionsTimeFrame, Me.lbl_TransientJunctionsTimeFrame)
        Stack(Me.pnl_TransientJunctionsSelect, Me.lst_TransientJunctionsSelect, Me.pnl_TransientJunctionsSelected, Me.lbl_TransientJunctionsSelect)
        Stack(Me.tl_TransientJunctionTimes, Me.lbl_TransientJunctionTimes)
        Stack(Me.tab_Profile, Me.pnl_Profile)
        Stack(Me.pnl_Profile, Me.tl_Profile)
        Rows(Me.tl_Profile, {Me.lbl_ProfileXUnits, Me.cmb_ProfileXUnits}, {Me.lbl_ProfilePathType, Me.cmb_ProfilePathType}, {Me.lbl_ProfilePipes, Me.pnl_ProfilePipes}, {Me.lbl_ProfileMaxMin, Me.cmb_ProfileMaxMin}, _
             {Me.lbl_ProfileDesignAlert, Me.chk_ProfileDesignAlerts}, {Me.lbl_ProfileSteadyState, Me.chk_ProfileSteadyState}, {Me.lbl_ProfileParameter}, {Me.pnl_ProfileParameterY1}, {Me.pnl_ProfileParameterY2}, _
             {Me.tvw_ProfileParameters}, {Me.pnl_ProfileAnimate}, {Me.lbl_ProfileAnimationTimeUnits, Me.cmb_ProfileAnimationTimeUnits}, {Me.pnl_ProfileScenario})
        Stack(Me.pnl_ProfilePipes, Me.GRD_ProfilePipes, Me.chklst_ProfilePipes, Me.pnl_ProfilePipeListCommands)
        Stack(Me.pnl_ProfilePipeListCommands, Me.btn_ProfilePipesSelectList_All, Me.btn_ProfilePipesSelectList_None, Me.btn_ProfilePipesSelectList_Invert, Me.btn_ProfilePipesSelectList_Workspace, Me.btn_ProfilePipesSelectList_Special)
        Stack(Me.pnl_ProfileParameterY1, Me.cmb_ProfileParameters, Me.cmb_ProfileYUnits)
        Stack(Me.pnl_ProfileParameterY2, Me.lbl_ProfileParameterY2, Me.cmb_ProfileParametersY2, Me.cmb_ProfileY2Units)
        Stack(Me.pnl_ProfileAnimate, Me.lbl_ProfileAnimate, Me.Opt_ProfileAnimateSolver, Me.Opt_ProfileAnimateOutput, Me.opt_ProfileAnimateNone)
        Stack(Me.pnl_ProfileScenario, Me.btn_ProfileScenario, Me.lbl_ProfileScenario, Me.pnl_ProfileScenarios)
        Stack(Me.tab_Gradeline, Me.pnl_Gradeline)
        Stack(Me.pnl_Gradeline, Me.tl_Gradeline)
        Stack(Me.tl_Gradeline, Me.chk_GradelineSteadyState, Me.chk_GradelineDesignAlerts, Me.chk_GradelineMin, Me.chk_GradelineMax, Me.cmb_GradelineXUnits, Me.cmb_GradelineYUnits, _
              Me.btn_GradelineSelectList_Workspace, Me.btn_GradelineSelectList_Special, Me.btn_GradelineSelectList_Invert, Me.btn_GradelineSelectList_All, Me.btn_GradelineSelectList_None, Me.lbl_GradelineXUnits, _
              Me.lbl_GradelineYUnits, Me.pnl_GradelineParameters, Me.lbl_GradelinePathType, Me.lbl_GradelineDesignAlert, Me.cmb_GradelinePathType, Me.lbl_GradelineSteadyState, _
              Me.pnl_GradelinePipes, Me.pnl_GradelineAnimate, Me.pnl_GradelineMaxMin, Me.cmb_GradelineAnimationTimeUnits, Me.lbl_GradelineAnimationTimeUnits)
        Stack(Me.pnl_GradelineParameters, Me.chklst_GradelineParameters, Me.lbl_GradelineParametersDDLeft)
        Stack(Me.pnl_GradelinePipes, Me.GRD_GradelinePipes, Me.chklst_GradelinePipes, Me.pnl_GradelinePipesDDRight, Me.pnl_GradelinePipesCommands)
        Stack(Me.pnl_GradelineAnimate, Me.lbl_GradelineAnimate, Me.OPT_GradelineAnimateSolver, Me.OPT_GradelineAnimateOutput, Me.OPT_GradelineAnimateNone)
        Stack(Me.pnl_GradelineMaxMin, Me.lbl_GradelineMaxMin)
        Stack(Me.tab_Solutions, Me.pnl_Solutions)
        Stack(Me.pnl_Solutions, Me.tl_Solutions)
        Rows(Me.tl_Solutions, {Me.lbl_SolutionsPipesOrJunctions, Me.cmb_SolutionsComponentsFilter}, {Me.lbl_SolutionsComponents, Me.pnl_SolutionsPipes}, _
             {Me.lbl_SolutionsParameterFilter, Me.cmb_SolutionsParameter}, {Me.lbl_SolutionsParameters, Me.chklst_SolutionsParameters}, {Me.lbl_SolutionsYUnits, Me.cmb_SolutionsYUnits}, {Me.lbl_SolutionsXUnits, Me.cmb_SolutionsXUnits})
        Stack(Me.pnl_SolutionsPipes, Me.chklst_SolutionsComponents, Me.pnl_SolutionsComponentsCommands)
        Stack(Me.pnl_SolutionsComponentsCommands, Me.btn_SolutionsComponentsSelectListSelected_All, Me.btn_SolutionsComponentsSelectListSelected_None, Me.btn_SolutionsComponentsSelectListSelected_Invert, _
              Me.btn_SolutionsComponentsSelectListSelected_Workspace, Me.btn_SolutionsComponentsSelectListSelected_Special)
        Stack(Me.tab_XTS, Me.pnl_XTS)
        Stack(Me.pnl_XTS, Me.tl_XTS)
        Stack(Me.tl_XTS, Me.lbl_XTSObjects, Me.cmb_XTSYUnits, Me.cmb_XTSXUnits, Me.chklst_XTSObjects, Me.chk_XTSDesignAlerts, Me.cmb_XTSTypes, _
              Me.cmb_XTSY2Units, Me.btn_XTSObjects_Special, Me.btn_XTSObjects_All, Me.btn_XTSObjects_None, Me.btn_XTSObjects_Invert, Me.btn_XTSObjects_Workspace, _
              Me.lbl_XTSXUnits, Me.lbl_XTSParameters, Me.lbl_XTSTypes, Me.pnl_XTSObjectsRight, Me.pnl_XTSObjectsCommands, Me.lbl_XTSDesignAlerts, _
              Me.pnl_XTSObjectsLeft, Me.pnl_XTSTimeRange, Me.lbl_XTSParameterFilter, Me.cmb_XTSParameterFilter, Me.pnl_XTSParameterY, Me.tvw_XTSParameters, _
              Me.tl_XTSTimes, Me.pnl_XTSScenario)
        Stack(Me.pnl_XTSTimeRange, Me.opt_XTSTimeRange_UserSpecified, Me.opt_XTSTimeRange_AllTimes, Me.txt_XTSTimeRangeStop, Me.txt_XTSTimeRangeStart, Me.pnl_XTSTimeRangeOption, Me.lbl_XTSTimeRange)
        Stack(Me.pnl_XTSParameterY, Me.cmb_XTSParameterY, Me.pnl_XTSParameterY2)
        Stack(Me.pnl_XTSParameterY2, Me.cmb_XTSParameterY2, Me.lbl_XTSParameterY2)
        Stack(Me.tl_XTSTimes, Me.lbl_XTSTimes)
        Stack(Me.pnl_XTSScenario, Me.pnl_XTSScenarios, Me.btn_XTSScenario, Me.lbl_XTSScenario)
        Stack(Me.tab_SlurrySystem, Me.pnl_Slurry)
        Stack(Me.pnl_Slurry, Me.tl_Slurry)
        Stack(Me.tl_Slurry, Me.lbl_SlurryStart, Me.lbl_SlurryOperatingPoint, Me.lbl_SlurryVsm, Me.lbl_SlurryInverseTime, Me.chk_SlurryShowWaterCurve, Me.cmb_SlurryXUnits, _
              Me.cmb_SlurryYUnits, Me.cmb_SlurryFlowParameter, Me.cmb_SlurryPressureParameter, Me.txt_SlurryStart, Me.txt_SlurryEnd, Me.cmb_SlurryDataPoints, _
              Me.chk_SlurryShowPumpCurve, Me.lbl_SlurryStartSystemCurve, Me.lbl_SlurryOperatingPointHeader, Me.lbl_SlurryVsmHeader, Me.lbl_DataPointsSlurrySystem, Me.lbl_SlurryFlowParameter, _
              Me.lbl_SlurryPressureParameter, Me.lbl_SlurryDataPoints, Me.lbl_SlurryPumpCurve, Me.lbl_SlurryWaterSystemCurve, Me.lbl_SlurryError, Me.tl_SlurryRange)
        Stack(Me.tab_Forces, Me.pnl_ForcesAll)
        Stack(Me.pnl_ForcesAll, Me.pnl_ForceGrid, Me.tl_Forces)
        Stack(Me.pnl_ForceGrid, Me.GRD_ForcesGraphData, Me.Button1)
        Stack(Me.tl_Forces, Me.cmb_YUnits_ForcesY2, Me.cmb_XUnits_Forces, Me.frm_TimeFrameForce, Me.cmb_YUnits_Forces, Me.btn_SelectGridPair_Invert, Me.btn_SelectGridPair_None, _
              Me.btn_SelectGridPair_All, Me.chk_ForcesComponentsMomentum, Me.chk_ForcesComponentsFriction, Me.btn_ForcesComponentsDefault, Me.btn_ForcesComponentsIncludeFrictionHelp, Me.lst_ForceWarnings, _
              Me.btn_ForcesWarningHelp, Me.lbl_ForcesXUnits, Me.lbl_ForcesYUnits, Me.lbl_ForcesTimeFrame, Me.pnl_ForceSelected, Me.chklst_Forces, _
              Me.pnl_Forces, Me.lbl_ForcesSets, Me.pnl_ForcesBtns, Me.btn_ForcesInvert, Me.btn_ForcesNone, Me.btn_ForcesAll, _
              Me.btn_ForcesDetails, Me.pnl_ForceWarningsList, Me.pnl_ForcesWarnings, Me.lbl_ForcesComponents, Me.pnl_ForceComponentsChk, Me.tl_ForcesTimes, _
              Me.lbl_ForcesYUnitsY2, Me.pnl_ForcesScenario)
        Stack(Me.frm_TimeFrameForce, Me.txt_Stoptimeforce, Me.txt_StartTimeForce, Me.opt_StartStoptimeForce_AllTimes, Me.opt_StartStoptimeForce_UserSpecified)
        Stack(Me.pnl_Forces, Me.opt_DisplayPairs_ShowApplied, Me.opt_DisplayPairs_ShowAll)
        Stack(Me.pnl_ForcesWarnings, Me.lbl_ForcesWarningsHeader)
        Stack(Me.tl_ForcesTimes, Me.lbl_ForcesTimes)
        Stack(Me.pnl_ForcesScenario, Me.pnl_ForcesScenarios, Me.btn_ForcesScenario, Me.lbl_ForcesScenario)
        Stack(Me.tab_PFA, Me.Panel9)
        Stack(Me.Panel9, Me.RenveviaTableLayout4)
        Stack(Me.RenveviaTableLayout4, Me.cmb_PFAPressureUnits, Me.lbl_PFAPressureUnits, Me.lbl_PFAPipeStationExisting, Me.pnl_PFAPipeStationSelect, Me.cmb_PFAFlowUnits, Me.lbl_PFAFlowUnits, _
              Me.btn_PFA_Group)
        Stack(Me.pnl_PFAPipeStationSelect, Me.lbl_PFAPipeStationSelect, Me.pnl_PFAPipeStationSelected, Me.tvw_PFAPipeStationSelect, Me.pnl_PFAPipeStationSelectCmds, Me.btn_PFAPipeStationSelectRemoveAll, Me.btn_PFAPipeStationSelectRemove, _
              Me.btn_PFAPipeStationSelectAdd, Me.btn_PFAPipeStationSelectAddAll)
        Stack(Me.pnl_PFAPipeStationSelected, Me.lbl_PFAPipeStationSelectedStationHeader, Me.lbl_PFAPipeStationSelectedPipeHeader, Me.lbl_PFAPipeStationSelected, Me.pnl_PFAPipeStationSelectedList, Me.lst_PFAPipeStationSelected)
        Me.pnl_ForceGrid.Visible = False

        Me.pnl_Apply.ColumnCount = 2
        Me.pnl_Apply.Controls.AddRange(New Control() {Me.btn_Apply, Me.btn_Close})
        Me.pnl_Apply.Size = New Size(200, 30)
        Me.Panel5.Dock = DockStyle.Fill
        Me.lbl_Error.Dock = DockStyle.Top
        Me.lbl_Error.Visible = False
        Me.pnlBottom.Controls.AddRange(New Control() {Me.Panel5, Me.lbl_Error, Me.pnl_Apply})
        Me.pnl_Apply.BringToFront()
        Me.pnlBottom.Height = 42
        Me.pnlBottom.Dock = DockStyle.Bottom
        Me.lbl_Stacked.Dock = DockStyle.Bottom
        Me.lbl_Directions.Visible = False
        Me.lbl_Directions.Dock = DockStyle.Fill
        Me.tab_Specs.Dock = DockStyle.Fill
        ' The generate commands stand in the window's menu bar: the window hides btn_Apply when it loads.
        Dim GenerateBar As New MenuStrip With {.Name = "mnu_GenerateBar"}
        GenerateBar.Items.Add(New ToolStripMenuItem("&Generate") With {.DropDown = Me.mnu_Generate})
        Me.Controls.AddRange(New Control() {Me.tab_Specs, Me.lbl_Directions, Me.lbl_Stacked, Me.pnlBottom, GenerateBar})
        Me.ClientSize = New Size(420, 640)
        Me.Text = "Select Graph Data"
        SetCaptions(Me.Controls)
        For Each Menu As ContextMenuStrip In New ContextMenuStrip() {Me.mnu_Generate, Me.mnuMultiScenario, Me.cmGroups}
            For Each Item As ToolStripItem In Menu.Items
                If Item.Text = "" AndAlso TypeOf Item Is ToolStripMenuItem Then Item.Text = Caption(Item.Name, False)
            Next
        Next

        AddHandler Me.tvw_PFAPipeStationSelect.AfterSelect, AddressOf Me.tvw_PFAPipeStationSelect_AfterSelect
        AddHandler Me.tvw_PFAPipeStationSelect.DoubleClick, AddressOf Me.tvw_PFAPipeStationSelect_DoubleClick
        AddHandler Me.tvw_PFAPipeStationSelect.NodeMouseDoubleClick, AddressOf Me.tvw_PFAPipeStationSelect_NodeMouseDoubleClick
        AddHandler Me.btn_PFAPipeStationSelectAdd.Click, AddressOf Me.btn_PFAPipeStationSelectAdd_Click
        AddHandler Me.btn_PFAPipeStationSelectAddAll.Click, AddressOf Me.btn_PFAPipeStationSelectAddAll_Click
        AddHandler Me.btn_PFAPipeStationSelectRemove.Click, AddressOf Me.btn_PFAPipeStationSelectRemove_Click
        AddHandler Me.btn_PFAPipeStationSelectRemoveAll.Click, AddressOf Me.btn_PFAPipeStationSelectRemoveAll_Click
        AddHandler Me.lst_PFAPipeStationSelected.SelectedIndexChanged, AddressOf Me.lst_PFAPipeStationSelected_SelectedIndexChanged
        AddHandler Me.btn_PFA_Group.Click, AddressOf Me.btn_PFA_Group_Click
        AddHandler Me.mnuGenerate.Click, AddressOf Me.mnuGenerate_Click
        AddHandler Me.mnuGenerateReset.Click, AddressOf Me.mnuGenerateReset_Click
        AddHandler Me.mnuGenerateToCSVFile.Click, AddressOf Me.mnuGenerateToCSVFile_Click
        AddHandler Me.btn_Apply.Click, AddressOf Me.btnApply_Click
        AddHandler Me.btn_Close.Click, AddressOf Me.btnClose_Click
        AddHandler Me.tab_Specs.SelectedIndexChanged, AddressOf Me.TAB_Specs_SelectedIndexChanged
        AddHandler Me.tab_Specs.Click, AddressOf Me.tab_Specs_Click
        AddHandler Me.tab_Forces.VisibleChanged, AddressOf Me.tab_Forces_VisibleChanged
        AddHandler Me.lbl_Error.Click, AddressOf Me.lbl_Error_Click
        AddHandler Me.lbl_Error.Paint, AddressOf Me.lbl_Error_Paint
        AddHandler Me.lbl_Stacked.Click, AddressOf Me.lbl_Stacked_Click
        AddHandler Me.lbl_Stacked.Paint, AddressOf Me.lbl_Stacked_Paint
        AddHandler Me.pnl_Profile.Paint, AddressOf Me.pnl_Profile_Paint
        AddHandler Me.pnl_TransientJunction.Paint, AddressOf Me.pnl_TransientJunction_Paint
        AddHandler Me.tvw_ProfileParameters.Load, AddressOf Me.tvw_ProfileParameters_Load
        AddHandler Me.chk_PVSPOR.CheckedChanged, AddressOf Me.chk_PVSShowPOR_CheckedChanged
        AddHandler Me.chk_PVSAOR.CheckedChanged, AddressOf Me.chk_PVSShowAOR_CheckedChanged
        AddHandler Me.chk_PvSShowCompositeEfficiencyCurve.CheckedChanged, AddressOf Me.CHK_CompositeEfficiencyCurve_CheckedChanged
        AddHandler Me.cmb_PvSCurveType.SelectedIndexChanged, AddressOf Me.cmb_PvSCurveType_SelectedIndexChanged
        AddHandler Me.cmb_PVSFlowType.SelectedIndexChanged, AddressOf Me.cmb_PVSFlowType_SelectedIndexChanged
        AddHandler Me.cmb_PvSPressureType.SelectedIndexChanged, AddressOf Me.cmb_PvSPressureType_SelectedIndexChanged
        AddHandler Me.cmb_PvSXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_PumpVsSystem_SelectedIndexChanged
        AddHandler Me.cmb_PvSYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_PumpVsSystem_SelectedIndexChanged
        AddHandler Me.txt_PvSFlowStart.TextChanged, AddressOf Me.txt_PvSFlowStart_TextChanged
        AddHandler Me.txt_PvSFlowEnd.TextChanged, AddressOf Me.txt_PvSFlowEnd_TextChanged
        AddHandler Me.chklst_PvSMultiplePumps.SelectedIndexChanged, AddressOf Me.chklst_PvSMultiplePumps_SelectedIndexChanged
        AddHandler Me.tvw_PVSMultiPump.Changed, AddressOf Me.tvw_PVSMultiPump_Changed
        AddHandler Me.btn_PvSCurveGenerationHelp.Click, AddressOf Me.BTN_PumpSystemCurveGenerationHelp_Click
        AddHandler Me.cmb_SystemFlowType.SelectedIndexChanged, AddressOf Me.OPT_FlowTypeSystem_Mass_CheckedChanged
        AddHandler Me.cmb_SystemPressureType.SelectedIndexChanged, AddressOf Me.OPT_PressureTypeSystem_Head_CheckedChanged
        AddHandler Me.cmb_SystemXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_SystemCurve_SelectedIndexChanged
        AddHandler Me.cmb_SystemYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_SystemCurve_SelectedIndexChanged
        AddHandler Me.cmb_SystemSearchMethod.SelectedIndexChanged, AddressOf Me.cmb_SystemSearchMethod_SelectedIndexChanged
        AddHandler Me.cmb_SystemJunctions.SelectedIndexChanged, AddressOf Me.cmb_SystemJunctions_SelectedIndexChanged
        AddHandler Me.cmb_SystemJunctions.SelectedIndexChanged, AddressOf Me.LST_JunctionsSystemCurve_SelectedIndexChanged
        AddHandler Me.cmb_SystemDataPoints.SelectedIndexChanged, AddressOf Me.cmb_SystemDataPoints_SelectedIndexChanged
        AddHandler Me.txt_SystemFlowStart.TextChanged, AddressOf Me.txt_SystemFlowStart_TextChanged
        AddHandler Me.txt_SystemFlowEnd.TextChanged, AddressOf Me.txt_SystemFlowEnd_TextChanged
        AddHandler Me.chk_SystemValveStateChanges.CheckedChanged, AddressOf Me.chk_SystemValveStateChanges_CheckedChanged
        AddHandler Me.cmb_SlurryPressureParameter.SelectedIndexChanged, AddressOf Me.cmb_SlurryPressureParameter_SelectedIndexChanged
        AddHandler Me.cmb_SlurryFlowParameter.SelectedIndexChanged, AddressOf Me.cmb_SlurryFlowParameter_SelectedIndexChanged
        AddHandler Me.cmb_SlurryDataPoints.SelectedIndexChanged, AddressOf Me.cmb_SlurryDataPoints_SelectedIndexChanged
        AddHandler Me.cmb_SlurryXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_SlurrySystem_SelectedIndexChanged
        AddHandler Me.cmb_SlurryXUnits.DrawItem, AddressOf Me.cmb_XUnits_SlurrySystem_DrawItem
        AddHandler Me.cmb_SlurryYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_SlurrySystem_SelectedIndexChanged
        AddHandler Me.txt_SlurryStart.TextChanged, AddressOf Me.txt_SlurryStart_TextChanged
        AddHandler Me.txt_SlurryEnd.TextChanged, AddressOf Me.txt_SlurryEnd_TextChanged
        AddHandler Me.chk_SlurryShowWaterCurve.CheckedChanged, AddressOf Me.chk_SlurryShowWaterCurve_CheckedChanged
        AddHandler Me.chk_SlurryShowPumpCurve.CheckedChanged, AddressOf Me.chk_SlurryShowPumpCurve_CheckedChanged
        AddHandler Me.cmb_TransientPipeParameters.SelectedIndexChanged, AddressOf Me.cmb_TransientPipeParameters_SelectedIndexChanged
        AddHandler Me.cmb_TransientPipeParametersY2.SelectedIndexChanged, AddressOf Me.cmb_TransientPipeParameters_SelectedIndexChanged
        AddHandler Me.lbl_TransientPipeSelect.Click, AddressOf Me.lbl_TransientPipeSelect_Click
        AddHandler Me.btn_TransientJunctionsAddJunction.Click, AddressOf Me.BTN_AddJunction_Click
        AddHandler Me.btn_TransientJunctionsRemoveJunction.Click, AddressOf Me.BTN_RemoveJunction_Click
        AddHandler Me.btn_TransientJunctionsClearJunctions.Click, AddressOf Me.BTN_ClearJunctions_Click
        AddHandler Me.lst_TransientJunctionsSelect.SelectedIndexChanged, AddressOf Me.LST_Junctions_SelectedIndexChanged
        AddHandler Me.lst_TransientJunctionsSelect.DoubleClick, AddressOf Me.LST_Junctions_DoubleClick
        AddHandler Me.lst_TransientJunctions.SelectedIndexChanged, AddressOf Me.LST_TransientJunctions_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsParameter.SelectedIndexChanged, AddressOf Me.cmb_TransientJunctionsParameter_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsParameterY2.SelectedIndexChanged, AddressOf Me.cmb_TransientJunctionsParameter_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_TransientJct_SelectedIndexChanged
        AddHandler Me.cmb_TransientJunctionsYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_TransientJct_SelectedIndexChanged
        AddHandler Me.cmb_ProfilePathType.SelectedIndexChanged, AddressOf Me.cmb_ProfilePathType_SelectedIndexChanged
        AddHandler Me.cmb_ProfileParameters.SelectedIndexChanged, AddressOf Me.cmb_ProfileParameters_SelectedIndexChanged
        AddHandler Me.cmb_ProfileParametersY2.SelectedIndexChanged, AddressOf Me.cmb_ProfileParameters_SelectedIndexChanged
        AddHandler Me.cmb_ProfileMaxMin.SelectedIndexChanged, AddressOf Me.cmb_ProfieMaxMin_SelectedIndexChanged
        AddHandler Me.cmb_ProfileXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_ProfilePath_SelectedIndexChanged
        AddHandler Me.cmb_ProfileYUnits.SelectedIndexChanged, AddressOf Me.cmb_ProfileYUnits_SelectedIndexChanged
        AddHandler Me.chk_ProfileSteadyState.CheckedChanged, AddressOf Me.OPT_ParameterProfile_SteadyState_CheckedChanged
        AddHandler Me.chk_ProfileSteadyState.CheckedChanged, AddressOf Me.chk_ProfileSteadyState_CheckedChanged
        AddHandler Me.chk_ProfileDesignAlerts.CheckedChanged, AddressOf Me.chk_ProfileDesignAlerts_CheckedChanged
        AddHandler Me.Opt_ProfileAnimateSolver.CheckedChanged, AddressOf Me.opt_ProfileAnimateCheckChanged
        AddHandler Me.Opt_ProfileAnimateOutput.CheckedChanged, AddressOf Me.opt_ProfileAnimateCheckChanged
        AddHandler Me.opt_ProfileAnimateNone.CheckedChanged, AddressOf Me.opt_ProfileAnimateCheckChanged
        AddHandler Me.chklst_ProfilePipes.ItemCheck, AddressOf Me.chklst_ProfilePipes_ItemCheck
        AddHandler Me.chklst_ProfilePipes.DrawItem, AddressOf Me.chklst_ProfilePipes_Drawitem
        AddHandler Me.chklst_ProfilePipes.SelectedIndexChanged, AddressOf Me.LST_PipesProfile_SelectedIndexChanged
        AddHandler Me.btn_ProfilePipesSelectList_All.Click, AddressOf Me.BTN_SelectListProfile_All_Click
        AddHandler Me.btn_ProfilePipesSelectList_Invert.Click, AddressOf Me.BTN_SelectListProfile_Invert_Click
        AddHandler Me.btn_ProfilePipesSelectList_None.Click, AddressOf Me.BTN_SelectListProfile_None_Click
        AddHandler Me.btn_ProfilePipesSelectList_Special.Click, AddressOf Me.BTN_SelectListProfile_Special_Click
        AddHandler Me.btn_ProfilePipesSelectList_Workspace.Click, AddressOf Me.BTN_SelectListProfile_Workspace_Click
        AddHandler Me.GRD_ProfilePipes.AfterEdit, AddressOf Me.GRD_PipesProfile_AfterEdit
        AddHandler Me.GRD_ProfilePipes.BeforeEdit, AddressOf Me.GRD_PipesProfile_BeforeEdit
        AddHandler Me.GRD_ProfilePipes.MouseWheel, AddressOf Me.GRD_ProfilePipes_MouseWheel
        AddHandler Me.cmb_GradelinePathType.SelectedIndexChanged, AddressOf Me.OPT_GradelinePath_MultiplePaths_CheckedChanged
        AddHandler Me.cmb_GradelineXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_EGLProfile_SelectedIndexChanged
        AddHandler Me.cmb_GradelineYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_EGLProfile_SelectedIndexChanged
        AddHandler Me.chk_GradelineMax.CheckedChanged, AddressOf Me.OPT_ParameterGradeline_Max_CheckedChanged
        AddHandler Me.chk_GradelineMin.CheckedChanged, AddressOf Me.OPT_ParameterGradeline_Max_CheckedChanged
        AddHandler Me.chk_GradelineSteadyState.CheckedChanged, AddressOf Me.OPT_ParameterGradeline_SteadyState_CheckedChanged
        AddHandler Me.chk_GradelineDesignAlerts.CheckedChanged, AddressOf Me.chk_GradelineDesignAlerts_CheckedChanged
        AddHandler Me.OPT_GradelineAnimateSolver.CheckedChanged, AddressOf Me.OPT_ParameterGradelineCheckedChanged
        AddHandler Me.OPT_GradelineAnimateOutput.CheckedChanged, AddressOf Me.OPT_ParameterGradelineCheckedChanged
        AddHandler Me.OPT_GradelineAnimateNone.CheckedChanged, AddressOf Me.OPT_ParameterGradelineCheckedChanged
        AddHandler Me.chklst_GradelinePipes.SelectedIndexChanged, AddressOf Me.CHKLST_PipesGradeline_SelectedIndexChanged
        AddHandler Me.chklst_GradelineParameters.SelectedIndexChanged, AddressOf Me.LST_ParametersGradeline_SelectedIndexChanged
        AddHandler Me.btn_GradelineSelectList_All.Click, AddressOf Me.BTN_SelectListGradeline_All_Click
        AddHandler Me.btn_GradelineSelectList_Invert.Click, AddressOf Me.BTN_SelectListGradeline_Invert_Click
        AddHandler Me.btn_GradelineSelectList_None.Click, AddressOf Me.BTN_SelectListGradeline_None_Click
        AddHandler Me.btn_GradelineSelectList_Special.Click, AddressOf Me.BTN_SelectListGradeline_Special_Click
        AddHandler Me.btn_GradelineSelectList_Workspace.Click, AddressOf Me.BTN_SelectListGradeline_Workspace_Click
        AddHandler Me.GRD_GradelinePipes.AfterEdit, AddressOf Me.GRD_GradelinePipes_AfterEdit
        AddHandler Me.GRD_GradelinePipes.BeforeEdit, AddressOf Me.GRD_GradelinePipes_BeforeEdit
        AddHandler Me.GRD_GradelinePipes.MouseWheel, AddressOf Me.GRD_GradelinePipes_MouseWheel
        AddHandler Me.cmb_SolutionsComponentsFilter.SelectedIndexChanged, AddressOf Me.cmb_SolutionsComponentsFilter_SelectedIndexChanged
        AddHandler Me.cmb_SolutionsParameter.SelectedIndexChanged, AddressOf Me.cmb_SolutionsParameter_SelectedIndexChanged
        AddHandler Me.cmb_SolutionsXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_Solutions_SelectedIndexChanged
        AddHandler Me.cmb_SolutionsYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_Solutions_SelectedIndexChanged
        AddHandler Me.chklst_SolutionsParameters.SelectedIndexChanged, AddressOf Me.LST_ParametersSelectedSolutions_SelectedIndexChanged
        AddHandler Me.chklst_SolutionsComponents.SelectedIndexChanged, AddressOf Me.CHKLST_ComponentsSelectedSolutions_SelectedIndexChanged
        AddHandler Me.btn_SolutionsComponentsSelectListSelected_All.Click, AddressOf Me.BTN_SelectListSelected_All_Click
        AddHandler Me.btn_SolutionsComponentsSelectListSelected_Invert.Click, AddressOf Me.BTN_SelectListSelected_Invert_Click
        AddHandler Me.btn_SolutionsComponentsSelectListSelected_None.Click, AddressOf Me.BTN_SelectListSelected_None_Click
        AddHandler Me.btn_SolutionsComponentsSelectListSelected_Special.Click, AddressOf Me.BTN_SelectListSelected_Special_Click
        AddHandler Me.btn_SolutionsComponentsSelectListSelected_Workspace.Click, AddressOf Me.BTN_SelectListSelected_Workspace_Click
        AddHandler Me.cmb_XTSTypes.SelectedIndexChanged, AddressOf Me.LST_TransientXTSTypes_SelectedIndexChanged
        AddHandler Me.cmb_XTSParameterY.SelectedIndexChanged, AddressOf Me.cmb_XTSParameterY_SelectedIndexChanged
        AddHandler Me.cmb_XTSParameterFilter.SelectedIndexChanged, AddressOf Me.cmb_XTSParameterFilter_SelectedIndexChanged
        AddHandler Me.cmb_XTSXUnits.SelectedIndexChanged, AddressOf Me.CMB_XUnits_XTS_SelectedIndexChanged
        AddHandler Me.cmb_XTSYUnits.SelectedIndexChanged, AddressOf Me.CMB_YUnits_XTS_SelectedIndexChanged
        AddHandler Me.chklst_XTSObjects.ItemCheck, AddressOf Me.chklst_XTSObjects_ItemCheck
        AddHandler Me.chklst_XTSObjects.SelectedIndexChanged, AddressOf Me.LST_TransientXTSObjects_SelectedIndexChanged
        AddHandler Me.chk_XTSDesignAlerts.CheckedChanged, AddressOf Me.chk_XTSDesignAlerts_CheckedChanged
        AddHandler Me.txt_XTSTimeRangeStart.TextChanged, AddressOf Me.txt_XTSTimeRangeStart_TextChanged
        AddHandler Me.txt_XTSTimeRangeStop.TextChanged, AddressOf Me.txt_XTSTimeRangeStop_TextChanged
        AddHandler Me.opt_XTSTimeRange_AllTimes.CheckedChanged, AddressOf Me.OPT_StartStopTimeXTSObject_AllTimes_CheckedChanged
        AddHandler Me.opt_XTSTimeRange_UserSpecified.CheckedChanged, AddressOf Me.OPT_StartStopTimeXTSObject_UserSpecified_CheckedChanged
        AddHandler Me.btn_XTSObjects_All.Click, AddressOf Me.BTN_SelectListTransientXTS_All_Click
        AddHandler Me.btn_XTSObjects_Invert.Click, AddressOf Me.BTN_SelectListTransientXTS_Invert_Click
        AddHandler Me.btn_XTSObjects_None.Click, AddressOf Me.BTN_SelectListTransientXTS_None_Click
        AddHandler Me.btn_XTSObjects_Special.Click, AddressOf Me.BTN_SelectListTransientXTS_Special_Click
        AddHandler Me.btn_XTSObjects_Workspace.Click, AddressOf Me.BTN_SelectListTransientXTS_Workspace_Click
        AddHandler Me.cmb_XUnits_Forces.SelectedIndexChanged, AddressOf Me.CMB_XUnits_Forces_SelectedIndexChanged
        AddHandler Me.cmb_YUnits_Forces.SelectedIndexChanged, AddressOf Me.CMB_YUnits_Forces_SelectedIndexChanged
        AddHandler Me.opt_StartStoptimeForce_AllTimes.CheckedChanged, AddressOf Me.OPT_StartStopTimeForce_AllTimes_CheckedChanged
        AddHandler Me.opt_StartStoptimeForce_UserSpecified.CheckedChanged, AddressOf Me.OPT_StartStopTimeForce_UserSpecified_CheckedChanged
        AddHandler Me.opt_DisplayPairs_ShowAll.CheckedChanged, AddressOf Me.OPT_DisplayPairs_ShowAll_CheckedChanged
        AddHandler Me.opt_DisplayPairs_ShowApplied.CheckedChanged, AddressOf Me.OPT_DisplayPairs_ShowApplied_CheckedChanged
        AddHandler Me.btn_SelectGridPair_All.Click, AddressOf Me.BTN_SelectGridPair_All_Click
        AddHandler Me.btn_SelectGridPair_Invert.Click, AddressOf Me.BTN_SelectGridPair_Invert_Click
        AddHandler Me.btn_SelectGridPair_None.Click, AddressOf Me.BTN_SelectGridPair_None_Click
        AddHandler Me.btn_ForcesAll.Click, AddressOf Me.Button2_Click
        AddHandler Me.btn_ForcesNone.Click, AddressOf Me.Button4_Click
        AddHandler Me.btn_ForcesInvert.Click, AddressOf Me.Button5_Click
        AddHandler Me.btn_ForcesDetails.Click, AddressOf Me.Button7_Click
        AddHandler Me.Button1.Click, AddressOf Me.Button1_Click
        AddHandler Me.btn_ForcesComponentsDefault.Click, AddressOf Me.BTN_ForceDefault_Click
        AddHandler Me.btn_ForcesComponentsIncludeFrictionHelp.Click, AddressOf Me.btn_ForcesComponentsIncludeFrictionHelp_Click
        AddHandler Me.btn_ForcesWarningHelp.Click, AddressOf Me.btn_ForcesWarningHelp_Click
        AddHandler Me.chklst_Forces.ItemCheck, AddressOf Me.AftCheckedListBox1_ItemCheck
        AddHandler Me.chklst_Forces.MouseLeave, AddressOf Me.AftCheckedListBox1_MouseLeave
        AddHandler Me.chklst_Forces.MouseMove, AddressOf Me.chklst_Forces_MouseMove
        AddHandler Me.GRD_ForcesGraphData.AfterEdit, AddressOf Me.GRD_ForcePairGraphData_AfterEdit
        AddHandler Me.GRD_ForcesGraphData.MouseWheel, AddressOf Me.GRD_ForcesGraphData_MouseWheel
        AddHandler Me.pnl_PVS.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_SystemCurve.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_TransientPipe.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_TransientJunction.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_Profile.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_Gradeline.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_Solutions.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_XTS.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_Slurry.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.pnl_ForcesAll.SizeChanged, AddressOf Me.tab_SizeChanged
        AddHandler Me.Panel9.SizeChanged, AddressOf Me.tab_SizeChanged
    End Sub

    ''' <summary>
    ''' Puts Items into Parent from top to bottom: in a table one row each, elsewhere docked to the
    ''' top. Parent panels and tables take the height of what they hold; a window hosted as an item
    ''' becomes a child window.
    ''' </summary>
    Private Shared Sub Stack(ByVal Parent As Control, ByVal ParamArray Items() As Control)
        ' A table gets one column and a new row for each control added, and sizes itself to its
        ' rows. Rows later widens it to four columns.
        Dim Table As TableLayoutPanel = TryCast(Parent, TableLayoutPanel)
        If Table IsNot Nothing Then
            Table.ColumnCount = 1
            Table.GrowStyle = TableLayoutPanelGrowStyle.AddRows
            Table.AutoSize = True
        ElseIf TypeOf Parent Is TabPage Then
            ' The page's panel scrolls and fills what the error label, docked on the page's top by the window, leaves: docking lays it out last.
            DirectCast(Items(0), ScrollableControl).AutoScroll = True
            AddHandler Parent.Layout, Sub() Items(0).BringToFront()
        ElseIf TypeOf Parent Is Panel Then
            ' GrowAndShrink lets the panel shrink as well as grow, so hiding an item closes the
            ' gap it leaves.
            DirectCast(Parent, Panel).AutoSizeMode = AutoSizeMode.GrowAndShrink
            Parent.AutoSize = True
        End If
        ' Docked controls are placed from the last one added, so a panel takes its items in reverse.
        For i As Integer = 0 To Items.Length - 1
            ' For a panel, items A, B, C are added as C, B, A, so A is docked first and ends at
            ' the top. A table takes them in order instead, one row each.
            Dim Item As Control = Items(If(Table Is Nothing, Items.Length - 1 - i, i))
            ' A form must stop being top-level before it is added to another control's Controls,
            ' which would otherwise throw. It also stays hidden until it is made visible.
            If TypeOf Item Is Form Then DirectCast(Item, Form).TopLevel = False : Item.Visible = True
            Item.Dock = If(TypeOf Parent Is TabPage, DockStyle.Fill, DockStyle.Top)
            Parent.Controls.Add(Item)
        Next
    End Sub

    ''' <summary>
    ''' Stacks a tab's table in rows of four columns: each row's label at the left with its fields
    ''' beside it, the row's last control spanning what is left (a check box beside its label shows
    ''' no words of its own).
    ''' </summary>
    Private Shared Sub Rows(ByVal Table As TableLayoutPanel, ByVal ParamArray Items()() As Control)
        ' Each control first takes a row of its own in one column. The cell positions set below
        ' then move it into its row and column.
        Stack(Table, Items.SelectMany(Function(Row) Row).ToArray)
        Table.ColumnCount = 4
        ' The label column is a fixed 130 pixels, and the three field columns share the rest
        ' equally.
        Table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))
        For c As Integer = 1 To 3
            Table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33))
        Next
        For r As Integer = 0 To Items.Length - 1
            For c As Integer = 0 To Items(r).Length - 1
                Dim Item As Control = Items(r)(c)
                Item.Dock = DockStyle.Fill
                ' A check box is a ButtonBase, so SetCaptions would give an empty one the words of
                ' its name. A single space keeps it blank.
                If TypeOf Item Is CheckBox AndAlso c > 0 Then Item.Text = " "
                Table.SetCellPosition(Item, New TableLayoutPanelCellPosition(c, r))
                ' In a row of {label, combo, panel}, the panel at column 2 spans 2 columns. A row
                ' holding only one control spans all 4.
                If c = Items(r).Length - 1 Then Table.SetColumnSpan(Item, 4 - c)
            Next
        Next
    End Sub

    ''' <summary>Gives labels, buttons and tab pages without a text the words of their names.</summary>
    Private Shared Sub SetCaptions(ByVal Items As Control.ControlCollection)
        For Each Item As Control In Items
            If Item.Text = "" AndAlso (TypeOf Item Is Label OrElse TypeOf Item Is ButtonBase OrElse TypeOf Item Is TabPage OrElse TypeOf Item Is RENVEVIATableLayoutLabelWithButton) Then
                Item.Text = Caption(Item.Name, TypeOf Item Is TabPage)
            End If
            ' Recursion reaches controls nested in panels and tables. Menu items are not controls
            ' and are captioned separately.
            SetCaptions(Item.Controls)
        Next
    End Sub

    ''' <summary>
    ''' The words of a control name: after its type prefix (lbl_, btn_, mnu ...), the part after a
    ''' last underscore, else without the graph type it belongs to. "btn_GradelineSelectList_All"
    ''' gives "All", "chk_PvSShowCompositePumpCurves" "Show Composite Pump Curves".
    ''' </summary>
    Friend Shared Function Caption(ByVal Name As String, ByVal KeepGraphType As Boolean) As String
        Dim Words As String
        If Name.Contains("_") Then
            Words = Name.Substring(Name.IndexOf("_"c) + 1)
            If Words.Contains("_") Then
                ' "btn_GradelineSelectList_All" keeps only "All".
                Words = Words.Substring(Words.LastIndexOf("_"c) + 1)
            ElseIf Not KeepGraphType Then
                ' The match ignores case, so "lbl_PVSCurveType" loses "PVS" and leaves
                ' "CurveType".
                Dim Rest As String = System.Text.RegularExpressions.Regex.Replace(Words, "^(PvS|System|Slurry|TransientPipe|TransientJunctions?|TransientJct|Profile|Gradeline|Solutions|XTS|Forces?|PFA)", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' A name that is only a graph type, such as "tab_Profile", keeps "Profile" rather
                ' than becoming empty.
                If Rest <> "" Then Words = Rest
            End If
        Else
            ' "mnuGenerateReset" drops its lowercase prefix and becomes "GenerateReset". "Button1"
            ' keeps every character.
            Words = Name.TrimStart("abcdefghijklmnopqrstuvwxyz".ToCharArray)
        End If
        ' A space goes before each capital that follows a lowercase letter or digit, so
        ' "GenerateReset" becomes "Generate Reset" while a run of capitals stays joined.
        Return System.Text.RegularExpressions.Regex.Replace(Words, "(?<=[a-z0-9])(?=[A-Z])", " ")
    End Function

End Class
