' Declares the controls and form-wide state of a Windows Forms dialog for graph data, laid out
' with tab pages, table layouts, panels, selector lists, trees, unit combo boxes and context
' menus. The WithEvents control fields let Handles clauses bind directly to each control's events.
' The plain fields below them keep counts, arrays, flags, cached titles and scenario selections
' that every method of the class can read and write between events. Several arrays sit beside
' separate Integer counters. Until assigned, flags read False, counters 0, and arrays, lists and
' dictionaries Nothing, so code must create a collection before touching it.
Option Strict On

Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports MatLibFathom12V.Scenario
Imports MatLibFathom12V.XtraCharts
Imports System.Math
Imports System.Web.UI.WebControls.Expressions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method subscribe through a Handles clause naming this field; if a new
    ''' control is assigned to the field, those handlers move to the new object and leave the old
    ''' one.
    ''' </summary>
    Friend WithEvents pnl_TransientJunctionsTimeFrame As System.Windows.Forms.Panel
    Friend WithEvents btn_TransientJunctionsClearJunctions As System.Windows.Forms.Button
    Friend WithEvents lbl_TransientJunctionsXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientJunctionsParameterY2 As System.Windows.Forms.Label
    Friend WithEvents cmb_ProfileXUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents btn_ProfilePipesSelectList_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_ProfilePipesSelectList_None As System.Windows.Forms.Button
    Friend WithEvents btn_ProfilePipesSelectList_All As System.Windows.Forms.Button
    Friend WithEvents lbl_ProfileParameterY2 As System.Windows.Forms.Label
    Friend WithEvents btn_GradelineSelectList_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_GradelineSelectList_All As System.Windows.Forms.Button
    Friend WithEvents btn_GradelineSelectList_None As System.Windows.Forms.Button
    Friend WithEvents lbl_GradelineXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_GradelineYUnits As System.Windows.Forms.Label
    ''' <summary>
    ''' Each XtraTabPage is one page of a DevExpress tab control; the labels, buttons and combo
    ''' boxes declared near it share its prefix, which keeps each page's controls easy to group by
    ''' name.
    ''' </summary>
    Friend WithEvents tab_Gradeline As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The five buttons with the same prefix and suffixes Special, All, None, Invert and Workspace
    ''' repeat as a set for the XTS objects below, so a change to one set's behaviour usually needs
    ''' the matching change in the other.
    ''' </summary>
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_Special As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_All As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_None As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_SolutionsComponentsSelectListSelected_Workspace As System.Windows.Forms.Button
    Friend WithEvents cmb_SolutionsXUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents lbl_SolutionsXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_SolutionsYUnits As System.Windows.Forms.Label
    Friend WithEvents tab_Solutions As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btn_XTSObjects_Special As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_All As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_None As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_XTSObjects_Workspace As System.Windows.Forms.Button
    Friend WithEvents lbl_XTSParameterY2 As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryStartSystemCurve As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryOperatingPointHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryVsmHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_DataPointsSlurrySystem As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryFlowParameter As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryPressureParameter As System.Windows.Forms.Label
    ''' <summary>
    ''' This Panel uses the frm_ prefix where most other panels use pnl_; code that finds controls
    ''' by prefix would miss it.
    ''' </summary>
    Friend WithEvents frm_TimeFrameForce As System.Windows.Forms.Panel
    Friend WithEvents cmb_YUnits_Forces As CodeBase.AFTUnitComboBox
    Friend WithEvents btn_SelectGridPair_Invert As System.Windows.Forms.Button
    Friend WithEvents btn_SelectGridPair_None As System.Windows.Forms.Button
    Friend WithEvents btn_SelectGridPair_All As System.Windows.Forms.Button
    Friend WithEvents chk_ForcesComponentsMomentum As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ForcesComponentsFriction As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ForcesComponentsDefault As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesComponentsIncludeFrictionHelp As System.Windows.Forms.Button
    ''' <summary>
    ''' The force warnings list and its help button belong to the Forces page together with the
    ''' component check boxes and default button above.
    ''' </summary>
    Friend WithEvents lst_ForceWarnings As CodeBase.AFTListBox
    Friend WithEvents btn_ForcesWarningHelp As System.Windows.Forms.Button
    Friend WithEvents lbl_ForcesXUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_ForcesYUnits As System.Windows.Forms.Label
    Friend WithEvents tab_Forces As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_PVSControlValvesListCommands As System.Windows.Forms.Panel
    ''' <summary>
    ''' This ToolTip field, ToolTip1 and the tt field under the tooltip declarations all hold
    ''' ToolTip objects, so the ToolTip that sets a given control's text must also be the one that
    ''' clears it.
    ''' </summary>
    Friend WithEvents tt_GraphDat As System.Windows.Forms.ToolTip
    Friend WithEvents pnl_GradelineParameters As System.Windows.Forms.Panel
    Friend WithEvents lbl_ProfileXUnits As System.Windows.Forms.Label
    Friend WithEvents pnl_ForceGrid As System.Windows.Forms.Panel
    Friend WithEvents lbl_PvSShowIndividualPumpCurves As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSGenerationMethod As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSControlValves As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSPumps As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSFlowRange As System.Windows.Forms.Label
    Friend WithEvents pnl_PvSPumpsDDRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_PVSPumpsListCommands As System.Windows.Forms.Panel
    Friend WithEvents cmb_PvSGenerationMethod As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Apply As CodeBase.AFTButtonSplit
    Friend WithEvents lbl_ProfileParameter As CodeBase.RENVEVIATableLayoutLabelWithButton
    Friend WithEvents lbl_ProfilePipes As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfilePathType As System.Windows.Forms.Label
    Friend WithEvents pnl_ProfilePipesDDRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_ProfilePipeListCommands As System.Windows.Forms.Panel
    Friend WithEvents lbl_ProfileMaxMin As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileAnimate As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileDesignAlert As System.Windows.Forms.Label
    Friend WithEvents cmb_ProfilePathType As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_ProfileMaxMin As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_GradelinePathType As System.Windows.Forms.Label
    Friend WithEvents pnl_GradelinePipesDDRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_GradelinePipesCommands As System.Windows.Forms.Panel
    Friend WithEvents lbl_GradelineMaxMin As System.Windows.Forms.Label
    Friend WithEvents lbl_GradelineAnimate As System.Windows.Forms.Label
    Friend WithEvents lbl_GradelineDesignAlert As System.Windows.Forms.Label
    Friend WithEvents cmb_GradelinePathType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_GradelineParametersDDLeft As System.Windows.Forms.Label
    Friend WithEvents pnl_SolutionsParametersSelectedDDRight As System.Windows.Forms.Panel
    Friend WithEvents lbl_SolutionsParameterFilter As System.Windows.Forms.Label
    Friend WithEvents lbl_SolutionsComponents As System.Windows.Forms.Label
    Friend WithEvents lbl_SolutionsPipesOrJunctions As System.Windows.Forms.Label
    Friend WithEvents pnl_SolutionsComponentsDDRight As System.Windows.Forms.Panel
    ''' <summary>
    ''' The classic-mode C1 FlexGrid holds the solution components grid; RowOnFocus and ColOnFocus
    ''' further down are the form's plain Integer fields for a focused row and column.
    ''' </summary>
    Friend WithEvents grd_SolutionsComponents As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents pnl_SolutionsComponentsCommands As System.Windows.Forms.Panel
    Friend WithEvents cmb_SolutionsComponentsFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_SolutionsParameters As System.Windows.Forms.Label
    Friend WithEvents cmb_SolutionsParameter As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ErrorProvider shows an icon beside a control once SetError gives it a non-empty message, and
    ''' hides it again when the message is set back to an empty string.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents pnl_PvSControlValvesDDLeft As System.Windows.Forms.Panel
    Friend WithEvents lbl_ProfileSteadyState As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lbl_GradelineSteadyState As System.Windows.Forms.Label
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lbl_Directions As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemDataPoints As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemValveStateChanges As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemJunctions As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemFlowRate As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemPressureType As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemFlowType As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemSearchMethod As System.Windows.Forms.Label
    Friend WithEvents pnl_SystemFlowRate As System.Windows.Forms.Panel
    Friend WithEvents cmb_SystemFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_SystemPressureType As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_SystemSearchMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_SystemJunctions As CodeBase.AFTComboBox
    Friend WithEvents lbl_SlurryDataPoints As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryPumpCurve As System.Windows.Forms.Label
    Friend WithEvents lbl_SlurryWaterSystemCurve As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSParameters As CodeBase.RENVEVIATableLayoutLabelWithButton
    Friend WithEvents lbl_XTSTypes As System.Windows.Forms.Label
    Friend WithEvents pnl_XTSObjectsRight As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSObjectsCommands As System.Windows.Forms.Panel
    Friend WithEvents lbl_XTSDesignAlerts As System.Windows.Forms.Label
    Friend WithEvents pnl_XTSObjectsLeft As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSTimeRange As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSTimeRangeOption As System.Windows.Forms.Panel
    Friend WithEvents lbl_XTSParameterFilter As System.Windows.Forms.Label
    Friend WithEvents lbl_XTSTimeRange As System.Windows.Forms.Label
    Friend WithEvents cmb_XTSParameterFilter As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_ProfilePipes As System.Windows.Forms.Panel
    Friend WithEvents pnl_GradelinePipes As System.Windows.Forms.Panel
    Friend WithEvents pnl_SolutionsPipes As System.Windows.Forms.Panel
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents pnl_PVSControlValves As System.Windows.Forms.Panel
    ''' <summary>
    ''' The apply panel is a TableLayoutPanel, so the split apply button and the error label inside
    ''' it are placed by row and column cells, not by absolute positions.
    ''' </summary>
    Friend WithEvents pnl_Apply As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Error As System.Windows.Forms.Label
    ''' <summary>
    ''' Each graph kind has its own table layout field, and the panel with the same suffix that
    ''' follows holds one page, so adding a graph kind means adding both.
    ''' </summary>
    Friend WithEvents tl_Profile As CodeBase.RENVEVIATableLayout
    Friend WithEvents tl_Gradeline As CodeBase.RENVEVIATableLayout
    Friend WithEvents tl_PvS As CodeBase.RENVEVIATableLayout
    Friend WithEvents tl_XTS As CodeBase.RENVEVIATableLayout
    Friend WithEvents tl_System As CodeBase.RENVEVIATableLayout
    Friend WithEvents tl_Slurry As CodeBase.RENVEVIATableLayout
    Friend WithEvents tl_Solutions As CodeBase.RENVEVIATableLayout
    Friend WithEvents pnl_PVS As System.Windows.Forms.Panel
    Friend WithEvents pnl_SystemCurve As System.Windows.Forms.Panel
    Friend WithEvents pnl_Profile As System.Windows.Forms.Panel
    Friend WithEvents pnl_Gradeline As System.Windows.Forms.Panel
    Friend WithEvents pnl_Solutions As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTS As System.Windows.Forms.Panel
    Friend WithEvents pnl_Slurry As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipe As System.Windows.Forms.Panel
    Friend WithEvents tl_TransientPipe As CodeBase.RENVEVIATableLayout
    Friend WithEvents lbl_TransientPipeDesignAlerts As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientPipeParameterY1 As CodeBase.RENVEVIATableLayoutLabelWithButton
    Friend WithEvents pnl_TransientPipeSelect As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipeSelectBtns As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipeSelect As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientPipeSelected As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipePipeStation As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipeTimeFrame As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientPipeTimes As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunction As System.Windows.Forms.Panel
    Friend WithEvents tl_TransientJunctions As CodeBase.RENVEVIATableLayout
    Friend WithEvents lbl_TransientJunctionsDesignAlerts As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientJunctionsParameterY1 As CodeBase.RENVEVIATableLayoutLabelWithButton
    Friend WithEvents lbl_TransientJunctionsTimeFrame As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientJunctionsSelect As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunctionsBtns As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunctionsSelected As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJunctionsTimeAuto As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForcesAll As System.Windows.Forms.Panel
    Friend WithEvents tl_Forces As CodeBase.RENVEVIATableLayout
    Friend WithEvents lbl_ForcesTimeFrame As System.Windows.Forms.Label
    Friend WithEvents Panel28 As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForceSelected As System.Windows.Forms.Panel
    ''' <summary>
    ''' chklst_Forces is the checked list of force sets; the All, None and Invert buttons next to it
    ''' work on its check states.
    ''' </summary>
    Friend WithEvents chklst_Forces As CodeBase.AFTCheckedListBox
    Friend WithEvents pnl_Forces As System.Windows.Forms.Panel
    Friend WithEvents lbl_ForcesSets As System.Windows.Forms.Label
    Friend WithEvents pnl_ForcesBtns As System.Windows.Forms.Panel
    Friend WithEvents btn_ForcesInvert As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesNone As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesAll As System.Windows.Forms.Button
    Friend WithEvents btn_ForcesDetails As System.Windows.Forms.Button
    Friend WithEvents pnl_ForceWarningsList As System.Windows.Forms.Panel
    Friend WithEvents pnl_ForcesWarnings As System.Windows.Forms.Panel
    Friend WithEvents lbl_ForcesWarningsHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_ForcesComponents As System.Windows.Forms.Label
    Friend WithEvents pnl_ForceComponentsChk As System.Windows.Forms.Panel
    Friend WithEvents lbl_PVSNeglectPressure As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnl_TransientPipeY1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipeY2 As System.Windows.Forms.Panel
    Friend WithEvents RenveviaTableLayout1 As CodeBase.RENVEVIATableLayout
    Friend WithEvents pnl_TransientJctY2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientJctY1 As System.Windows.Forms.Panel
    Friend WithEvents tl_TransientJctTop As CodeBase.RENVEVIATableLayout
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientJunctions As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientJunctionsSelect As System.Windows.Forms.Label
    Friend WithEvents pnl_ProfileParameterY2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_ProfileParameterY1 As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSParameterY2 As System.Windows.Forms.Panel
    Friend WithEvents pnl_XTSParameterY As System.Windows.Forms.Panel
    ''' <summary>
    ''' The parameter selectors for transient pipes, transient junctions, profile and XTS all use
    ''' the same multi-graph type, so a change to that type affects all four pages at once.
    ''' </summary>
    Friend WithEvents tvw_TransientPipeParameters As CodeBase.GraphDataMultiGraph_Form
    Friend WithEvents tvw_TransientJunctionParameters As CodeBase.GraphDataMultiGraph_Form
    Friend WithEvents pnl_ProfileAnimate As System.Windows.Forms.Panel
    ''' <summary>
    ''' RadioButtons clear each other only when they share a parent container, so these three
    ''' profile animation options and the three gradeline options further down stay exclusive only
    ''' while each set has its own parent.
    ''' </summary>
    Friend WithEvents Opt_ProfileAnimateSolver As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_ProfileAnimateOutput As System.Windows.Forms.RadioButton
    Friend WithEvents opt_ProfileAnimateNone As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_ProfileAnimationTimeUnits As System.Windows.Forms.Label
    Friend WithEvents cmb_ProfileAnimationTimeUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents pnl_GradelineAnimate As System.Windows.Forms.Panel
    Friend WithEvents OPT_GradelineAnimateSolver As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GradelineAnimateOutput As System.Windows.Forms.RadioButton
    Friend WithEvents OPT_GradelineAnimateNone As System.Windows.Forms.RadioButton
    Friend WithEvents pnl_GradelineMaxMin As System.Windows.Forms.Panel
    Friend WithEvents cmb_GradelineAnimationTimeUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents lbl_GradelineAnimationTimeUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_TransientPipeSelectPipeStationsHeader As System.Windows.Forms.Label
    Friend WithEvents tl_TransientPipeTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tl_TransientJunctionTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tvw_ProfileParameters As CodeBase.GraphDataMultiGraph_Form
    Friend WithEvents tl_ForcesTimes As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' TableLayoutPanel1, TextBox1, TextBox2, Panel3, Label1 and Label2 keep their default designer
    ''' names, so nothing in the names links them to a page.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ForcesYUnitsY2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' The generate menu's items are held in their own fields, including a separator and the CSV
    ''' item, so that handlers can refer to each item directly.
    ''' </summary>
    Friend WithEvents mnu_Generate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuGenerateReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGenerate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tl_PvSFlowRateUser As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_PvSFlowRateUser As System.Windows.Forms.Label
    Friend WithEvents pnl_SolutionsParameter As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tvw_XTSParameters As CodeBase.GraphDataMultiGraph_Form
    Friend WithEvents lbl_XTSTimes As System.Windows.Forms.Label
    Friend WithEvents tl_XTSTimes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Stacked As System.Windows.Forms.Label
    Friend WithEvents tab_PFA As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents RenveviaTableLayout4 As CodeBase.RENVEVIATableLayout
    Friend WithEvents cmb_PFAPressureUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents lbl_PFAPipeStationSelect As System.Windows.Forms.Label
    Friend WithEvents pnl_PFAPipeStationSelected As System.Windows.Forms.Panel
    Friend WithEvents lbl_PFAPipeStationSelectedStationHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPipeStationSelectedPipeHeader As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPressureUnits As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPipeStationExisting As System.Windows.Forms.Label
    Friend WithEvents lbl_PFAPipeStationSelected As System.Windows.Forms.Label
    Friend WithEvents pnl_PFAPipeStationSelect As System.Windows.Forms.Panel
    ''' <summary>
    ''' The pipe station picker is a plain TreeView, while the selected stations show in the
    ''' AFTListBox below; the add, add-all, remove and remove-all buttons move entries between the
    ''' two.
    ''' </summary>
    Friend WithEvents tvw_PFAPipeStationSelect As System.Windows.Forms.TreeView
    Friend WithEvents pnl_PFAPipeStationSelectCmds As System.Windows.Forms.Panel
    Friend WithEvents btn_PFAPipeStationSelectRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btn_PFAPipeStationSelectRemove As System.Windows.Forms.Button
    Friend WithEvents btn_PFAPipeStationSelectAdd As System.Windows.Forms.Button
    Friend WithEvents pnl_PFAPipeStationSelectedList As System.Windows.Forms.Panel
    Friend WithEvents lst_PFAPipeStationSelected As CodeBase.AFTListBox
    Friend WithEvents cmb_PFAFlowUnits As CodeBase.AFTUnitComboBox
    Friend WithEvents lbl_PFAFlowUnits As System.Windows.Forms.Label
    Friend WithEvents mnuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGenerateToCSVFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_PFAPipeStationSelectAddAll As System.Windows.Forms.Button
    Friend WithEvents btn_PFA_Group As System.Windows.Forms.Button
    ''' <summary>
    ''' cmGroups holds three menu items that keep their default designer names.
    ''' </summary>
    Friend WithEvents cmGroups As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSShowCompositePumpCurves As System.Windows.Forms.Label
    ''' <summary>
    ''' The multi-pump selector on the PvS page uses its own form type, not the multi-graph type
    ''' used by the other parameter trees.
    ''' </summary>
    Friend WithEvents tvw_PVSMultiPump As CodeBase.GraphDataMultiPump_Form
    Friend WithEvents tl_PVSTop As CodeBase.RENVEVIATableLayout
    Friend WithEvents pnl_PvSXUnits As System.Windows.Forms.Panel
    Friend WithEvents cmb_PVSFlowType As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_PvSYUnits As System.Windows.Forms.Panel
    Friend WithEvents cmb_PvSPressureType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_PvSFlowType As System.Windows.Forms.Label
    Friend WithEvents lbl_PvSPressureType As System.Windows.Forms.Label
    Friend WithEvents cmb_PvSCurveType As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_PVSCurveType As System.Windows.Forms.Label
    Friend WithEvents lbl_PVSPORAOR As System.Windows.Forms.Label
    Friend WithEvents pnl_PVSPORAORChecks As System.Windows.Forms.Panel
    Friend WithEvents btn_ProfileScenario As CodeBase.AFTButtonSplit
    Friend WithEvents pnl_TransientPipeScenarios As System.Windows.Forms.Panel
    Friend WithEvents pnl_TransientPipeScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientPipeScenarios As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileScenario As System.Windows.Forms.Label
    Friend WithEvents pnl_TransientJunctionsScenarios As System.Windows.Forms.Panel
    Friend WithEvents btn_TransientJunctionsScenario As CodeBase.AFTButtonSplit
    Friend WithEvents pnl_TransientJctScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_TransientJunctionsScenario As System.Windows.Forms.Label
    Friend WithEvents pnl_ForcesScenarios As System.Windows.Forms.Panel
    Friend WithEvents btn_ForcesScenario As CodeBase.AFTButtonSplit
    Friend WithEvents pnl_ForcesScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_ForcesScenario As System.Windows.Forms.Label
    Friend WithEvents pnl_ProfileScenarios As System.Windows.Forms.Panel
    Friend WithEvents pnl_ProfileScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_SlurryError As System.Windows.Forms.Label
    Friend WithEvents tl_SlurryRange As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_TransientPipeScenarios As CodeBase.AFTButtonSplit
    ''' <summary>
    ''' This context menu has two items, one for picking scenarios and one for the current scenario
    ''' alone, and the split scenario buttons on several pages are declared beside it.
    ''' </summary>
    Friend WithEvents mnuMultiScenario As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mSelectScenario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mCurrentScenarioOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnl_XTSScenarios As System.Windows.Forms.Panel
    Friend WithEvents btn_XTSScenario As CodeBase.AFTButtonSplit
    Friend WithEvents pnl_XTSScenario As System.Windows.Forms.Panel
    Friend WithEvents lbl_XTSScenario As System.Windows.Forms.Label

#Region "DECLARATIONS"
    ''' <summary>
    ''' These two constants give distinct codes 0 and 1, so an Integer compared against them picks
    ''' one of two arrangements; any other value matches neither.
    ''' </summary>
    Private Const SERIES As Integer = 0
    Private Const PARALLEL As Integer = 1
    ''' <summary>
    ''' A class-level Dim is Private. This field shares the formusageEnum type with the keys of
    ''' ScenarioIDXsSelected, so its value can serve directly as a key there.
    ''' </summary>
    Dim mFormUsageType As formusageEnum
    ''' <summary>
    ''' Starts at 0 until assigned, so a comparison with the previous graph type sees 0 before any
    ''' graph type has been recorded.
    ''' </summary>
    Dim GraphTypeLastTime As Integer
    ''' <summary>
    ''' These Dirty flags start False and each is a separate Boolean, so setting one says nothing
    ''' about the others.
    ''' </summary>
    Dim DirtyColors As Boolean
    Dim DirtyGraphTitle As Boolean
    Dim DirtyLeftTitle As Boolean
    Dim DirtyBottomTitle As Boolean
    Dim DirtyLegend As Boolean
    Dim DirtyYAxis As Boolean
    Dim GraphSetColors As Boolean
    ''' <summary>
    ''' The temporary title strings start as Nothing, not as empty strings, so calling a String
    ''' method on one before it is assigned throws a NullReferenceException.
    ''' </summary>
    Dim TempGraphTitle As String
    Dim TempLeftTitle As String
    Dim TempRightTitle As String
    Dim TempBottomTitle As String

#Region "Transient Pipe Parameters"

#End Region

#Region "XTS Cross Profile"

#End Region

#Region "Transient Junction Parameters"

#End Region

#Region "SOLUTIONS"

#End Region

#Region "NEW CODE"

    ''' <summary>
    ''' The counter and the array are separate fields, and the array is Nothing until it is
    ''' dimensioned, so when one is resized the counter has to be updated too.
    ''' </summary>
    Dim NumInternalPipeResults As Integer
    Dim InternalPipeResults() As InternalPipeResultsInfo

    ''' <summary>
    ''' PumpData uses the same JctInfo element type as CVData and SystemJctData, so all three
    ''' junction arrays can be handled by the same JctInfo code.
    ''' </summary>
    Dim PumpData() As JctInfo
    Dim NumPumpsWithFlow As Integer
    Dim NumPumpsMultistagePairs As Integer

    ' CV Data
    Dim CVData() As JctInfo
    ''' <summary>
    ''' The control valve count sits beside CVData as a separate field and starts at 0.
    ''' </summary>
    Dim NumCVsThatControl As Integer
    Dim SystemJctData() As JctInfo
    Dim NumSystemJcts As Integer
    ''' <summary>
    ''' The design alert fields come in matching sets for Y1 and Y2, each with max and min existence
    ''' flags and descriptions. A change to how Y1 alerts are stored should be made the same way for
    ''' Y2.
    ''' </summary>
    Dim MaxDesignAlertExistsY1 As Boolean
    Dim MinDesignAlertExistsY1 As Boolean
    Dim MaxDesignAlertDescriptionY1 As String
    Dim MinDesignAlertDescriptionY1 As String
    Dim MaxDesignAlertExistsY2 As Boolean
    Dim MinDesignAlertExistsY2 As Boolean
    Dim MaxDesignAlertDescriptionY2 As String
    Dim MinDesignAlertDescriptionY2 As String
    ''' <summary>
    ''' These two flags are independent Booleans and both start False, so the code has to set them
    ''' before they describe anything.
    ''' </summary>
    Dim AllStationsInOutput As Boolean
    Dim SomeStationsInOutput As Boolean
    Dim ParameterCurrent As GraphMultiParms
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so skipdata and SkippedData are different only because
    ''' their spelling differs; renaming skipdata to SkippedData would clash.
    ''' </summary>
    Dim OutletStationNumberChanged As Boolean
    Dim SkippedData As Boolean
    Dim skipdata As Integer
    'NEW CODE 2/28/2020
    Dim CurveExplanationString As String
    'END OF NEW CODE
    Dim RowOnFocus As Integer
    Dim ColOnFocus As Integer
    Dim LoadFlag As Boolean
    Dim LastUsageWasAnimation As Boolean ' To know if we can carry over Min Max request
    ''' <summary>
    ''' Like the other count-and-array pairs, this counter and the backed-up selection array are
    ''' stored apart and have to be resized and updated together.
    ''' </summary>
    Dim NumBackUpTransientListSelectionStatus As Integer
    Dim BackUpTransientListSelectionStatus() As Boolean

    ''' <summary>
    ''' mvarDirtySet and DirtyActive are two separate flags from the Dirty title and color flags
    ''' above, and both start False.
    ''' </summary>
    Dim mvarDirtySet As Boolean
    Dim DirtyActive As Boolean
#End Region

    'pvs
    Dim NumSelectedObjects As Integer ' How many pumps or CVs are selected
    Dim SelectedObjects() As Boolean  ' Which ones are selected
    'Pvs Multi
    Dim CompositePumpCurveData As RawDataSet
    ''' <summary>
    ''' A second RawDataSet beside CompositePumpCurveData keeps a modified copy apart, so filling
    ''' one field does not overwrite the other.
    ''' </summary>
    Dim CompositePumpCurveDataMod As RawDataSet
    'Slurry
    Dim SlurryVsm As Single
    Dim SlurryMdot As Single
    Dim SlurryV As Single
    Dim SlurryQ As Single
    Dim SlurryID As Single
    Dim SlurryRho As Single
    ''' <summary>
    ''' This flag starts False, so code that reads it before it is set sees the False case.
    ''' </summary>
    Dim SlurryPumpsExistAllHaveCurves As Boolean
    Dim SlurrySs As Single
    Dim SlurryCvd As Single
    ''' <summary>
    ''' These two Single arrays start as Nothing and have to be dimensioned before use.
    ''' PropertySavedFlag, declared beside them, marks whether their contents hold saved values.
    ''' </summary>
    Dim TempPipeDensity() As Single
    Dim TempPipeViscosity() As Single
    Dim PropertySavedFlag As Boolean

    ''' <summary>
    ''' PumpStationInfo, PumpCalcList, ScenarioIDXsExisting and ScenarioIDXsSelected are Nothing
    ''' until constructed; Add on a list that is still Nothing throws a NullReferenceException.
    ''' </summary>
    Dim PumpStationInfo As List(Of GlobalDeclarations.PumpStationClass)
    Dim PumpCalcList As List(Of GraphMultiPump)
    Dim CompositeItem As GraphMultiPump
    Dim ScenarioIDXsExisting As List(Of Integer)
    ''' <summary>
    ''' Reading this dictionary through its indexer with a usage value that has no entry throws
    ''' KeyNotFoundException, so TryGetValue or ContainsKey is needed for usages that may not have
    ''' been added.
    ''' </summary>
    Dim ScenarioIDXsSelected As Dictionary(Of formusageEnum, List(Of Integer))
    Dim SlurryUnavailableMsg As String

#Region "Series And Bars"

#Region "XTS"

#End Region

#End Region
#Region "AutoGen Variables"

#Region "PVS MULTI PUMPS"

#End Region

#Region "Global Properties"

    ''' <summary>
    ''' AORPORSeries is Nothing until a list is created, so it has to be constructed before any
    ''' series is added to it.
    ''' </summary>
    Private AORPORSeries As List(Of Series)

#End Region

#End Region

#End Region 'DECLARATIONS

#Region "FORM LOADING"

#End Region 'FORM LOADING

#Region "Globals"

    ''' <summary>
    ''' Friend makes this flag visible anywhere in the assembly, unlike the Private and Dim fields
    ''' around it.
    ''' </summary>
    Friend TransientDataExists As Boolean
    Private suppressPvSMultiplePumpsCheck As Boolean
    Private PVSInit As Boolean
    Dim AORPORProc As Graph.AORPORProcessor
    ''' <summary>
    ''' Both fields start empty: the error string is Nothing and LoadingParams is False until set.
    ''' </summary>
    Private GraphParamsLoadError As String
    Private LoadingParams As Boolean

#End Region

#Region "Graph Parameters"

#End Region

#Region "Tooltips HTML"

    ''' <summary>
    ''' tip, lasttip, tt and currentToolTipText make up the tooltip state held between mouse events.
    ''' lasttip and currentToolTipText start as Nothing, so comparing them by value before any
    ''' tooltip is shown needs care.
    ''' </summary>
    Dim tip As RENVEVIATooltipHTML2
    Dim lasttip As String
    Dim tt As ToolTip
    Dim currentToolTipText As String
    ''' <summary>
    ''' frmF is typed only as a Form, so with Option Strict On it must be cast before any member of
    ''' a more specific form type can be used through it.
    ''' </summary>
    Dim frmF As System.Windows.Forms.Form

#End Region

#Region "Force Grid"

#End Region

End Class
