' Placeholder declarations of what the program's files use and do not yet hold, generated from their callers by ../shared/tools/gapscan. Each type leaves this file when its real code is written; the file is deleted when nothing is left in it.
Option Strict Off
Option Explicit On
Option Infer On
Namespace Global.AFT
End Namespace
Namespace Global.AFT.CommonRoutines
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.AFT.FM_Common
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.AFT.RegionalSettings
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.AFT.SharedMemory
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.ASCE
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.ASCE.FluidProperties
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.ASCEND
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.ASCEND.Common
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
  Public Enum ActionTypeEnum
    atInsert
    atIntersection
    atScenarioNewID
  End Enum
  Partial Module AFTAPI
    Partial Class AFTAPIService
      Public Function MapAPIChangeTypeToChangeCodeEnum(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function ObjectAndParameterCompatible(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
    End Class
  End Module
  Public Enum AirCorrectionEnum
    InputValues
  End Enum
  Public Enum AmbientPressureVariationEnum
    ConstantPressure
    SubZeroDensity
    UseTable
  End Enum
  Public Enum AnimationModeEnum
    AnimationModeActive
    AnimationModeInitialize
    AnimationModeNotUsed
    AnimationModePause
    AnimationModeStop
    AnimationModeTerminate
  End Enum
  Partial Class Annotation
    Public Function IsScenarioChecked(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowAnnotationsInCurrentScenario As Object
  End Class
  Public Enum aps_ans_sizingmodeEnum
    aps_ans_sizingmodeNetwork
  End Enum
  Partial Class AS_LaminarNewtonianCorrectionsUC
    Public Function GetNonNewtonianJctApplyDefault(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Module AutoStub_Globals
    Public AppVersion As Object
    Public Caption As Object
    Public Function Darby3KLossTypeValues_Elbows(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Darby3KLossTypeValues_Valves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ExcelExportMgr As New Global.CodeBase.ExcelExportManager
    Public FormGraphTabber As Global.CodeBase.AutoT_FormGraphTabber
    Public FORMInput As Global.CodeBase.AutoT_FORMInput
    Public Function GetDifferenceStringForInput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function InitializeProjectObjects(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsAnalysisSetupSectionValidForApp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsJctTypeValidForApp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctControlValve() As Global.CodeBase.AutoT_JctControlValve
    Public JctTagRegister As Global.CodeBase.AutoT_JctTagRegister
    Public Links As Object
    Public OutputNotesMgr As New Global.CodeBase.OutputNotesManager
    Public PipeTagRegister As Global.CodeBase.AutoT_PipeTagRegister
    Public Function PrintReport(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PumpConstraints As Global.CodeBase.DesignRequirementMgr
    Public SelectedObjs As Global.CodeBase.AutoT_SelectedObjs
    Public Function ShowFullCostInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ToolboxData() As Global.CodeBase.AutoT_ToolboxData
    Public Function UpdateTimeFormatting(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateTimeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateTimeLabelSize(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateTimeLabelTooltip(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Class AutoT_AutoT_AutoT_AutoT_FORMMDI_DockLayer_GetDocument_Properties
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AllowActivate As Object
  End Class
  Public Class AutoT_AutoT_AutoT_AutoT_FORMVisual_DiagramVR_Document_DefaultLayer
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function MoveAfter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MoveBefore(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_AutoT_AutoT_FORMVisual_DiagramVR_Document_UndoManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_Document_DefaultLayer
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function MoveAfter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MoveBefore(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_AutoT_FORMMDI_DockLayer_GetDocument
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Properties As Global.CodeBase.AutoT_AutoT_AutoT_AutoT_FORMMDI_DockLayer_GetDocument_Properties
  End Class
  Public Class AutoT_AutoT_AutoT_FORMMDI_Font_FontFamily
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Name As Object
  End Class
  Public Class AutoT_AutoT_AutoT_FORMMDI_GraphList_lst_Current
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SelectedNode As Object
  End Class
  Public Class AutoT_AutoT_AutoT_FORMVisual_DiagramVR_AFTBackgroundImage
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Height As Object
    Public Image As Object
    Public Width As Object
  End Class
  Public Class AutoT_AutoT_AutoT_FORMVisual_DiagramVR_Document
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Contains(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DefaultLayer As Global.CodeBase.AutoT_AutoT_AutoT_AutoT_FORMVisual_DiagramVR_Document_DefaultLayer
    Public UndoManager As Global.CodeBase.AutoT_AutoT_AutoT_AutoT_FORMVisual_DiagramVR_Document_UndoManager
  End Class
  Public Class AutoT_AutoT_AutoT_FORMVisual_LBL_ObjText_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SCLabelColor As Object
    Public SCLabelText As Object
    Public Text As Object
    Public TextColor As Object
  End Class
  Public Class AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_AFTBackgroundImage
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Image As Object
  End Class
  Public Class AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_Document
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetEnumerator() As Global.System.Collections.IEnumerator
      Return Nothing
    End Function
    Public Function Contains(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DefaultLayer As Global.CodeBase.AutoT_AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_Document_DefaultLayer
  End Class
  Public Class AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_Selection
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Contains(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CopyArray As Object
  End Class
  Public Class AutoT_AutoT_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes_Nodes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData_Item)
      End Set
    End Property
  End Class
  Public Class AutoT_AutoT_FORMMDI_Application_Help
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HelpNamespace As Object
  End Class
  Public Class AutoT_AutoT_FORMMDI_CMDialogColor
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Color As Object
    Public FullOpen As Object
    Public Function ShowDialog(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_FORMMDI_DockLayer
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GetDocument() As Global.CodeBase.AutoT_AutoT_AutoT_FORMMDI_DockLayer_GetDocument
    Public TabbedView1 As Object
  End Class
  Public Class AutoT_AutoT_FORMMDI_Font
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FontFamily As Global.CodeBase.AutoT_AutoT_AutoT_FORMMDI_Font_FontFamily
    Public SizeInPoints As Object
  End Class
  Public Class AutoT_AutoT_FORMMDI_GraphList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function BatchExport(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BatchMultiScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BatchMultiScenarioGraphName As Object
    Public Function GraphProcessEnd(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GraphProcessStart(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public lst_Current As Global.CodeBase.AutoT_AutoT_AutoT_FORMMDI_GraphList_lst_Current
  End Class
  Public Class AutoT_AutoT_FORMMDI_ScenarioMgrControl1
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function FindScenarioNode(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function initialize(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadScenarioTreeView(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_FORMMDI_tb_DeveloperAPI
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Checked As Object
  End Class
  Public Class AutoT_AutoT_FORMMDI_TIM_AutoSave
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_AutoT_FORMMenus_tb_Edit_Copy
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_AutoT_FORMMenus_tb_Optimization_ColorLinks
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Pressed As Object
  End Class
  Public Class AutoT_AutoT_FORMMenus_tb_Options_CustomizeGraph
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_AutoT_FORMMenus_tb_Tools_SizingLockCurrent
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Image As Object
    Public Text As Object
  End Class
  Public Class AutoT_AutoT_FORMMenus_tb_View_SelectGraphData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_AutoT_FORMVisual_DiagramVR
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AFTBackgroundImage As Global.CodeBase.AutoT_AutoT_AutoT_FORMVisual_DiagramVR_AFTBackgroundImage
    Public AFTGridLineColor As Object
    Public AFTPipeDrawStyle As Object
    Public BackgroundImage As Object
    Public Function CreateGraphics(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Document As Global.CodeBase.AutoT_AutoT_AutoT_FORMVisual_DiagramVR_Document
    Public GridCellSize As Object
    Public GridCellSizeHeight As Object
    Public GridCellSizeWidth As Object
    Public GridLineColor As Object
    Public GridLineDashPattern As Object
    Public GridLineDashStyle As Object
    Public GridLineWidth As Object
    Public GridMajorLineColor As Object
    Public GridMajorLineDashPattern As Object
    Public GridMajorLineDashStyle As Object
    Public GridMajorLineFrequency As Object
    Public GridMajorLineWidth As Object
    Public GridStyle As Object
    Public Visible As Object
  End Class
  Public Class AutoT_AutoT_FORMVisual_LBL_ObjText
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Item() As Global.CodeBase.AutoT_AutoT_AutoT_FORMVisual_LBL_ObjText_Item
  End Class
  Public Class AutoT_AutoT_FORMVisual_PIC_Legend
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Left As Object
    Public Printable As Object
    Public Top As Object
    Public Visible As Object
  End Class
  Public Class AutoT_AutoT_FORMVisual_PIC_TimeStep
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Visible As Object
  End Class
  Public Class AutoT_AutoT_FORMWorkspace_DiagramWS
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AFTBackgroundImage As Global.CodeBase.AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_AFTBackgroundImage
    Public Function AFTClear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AFTGridLineColor As Object
    Public AFTPipeDrawStyle As Object
    Public Function AFTSelectAll(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BackgroundImage As Object
    Public Document As Global.CodeBase.AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_Document
    Public Font As Object
    Public GridCellSize As Object
    Public GridCellSizeHeight As Object
    Public GridCellSizeWidth As Object
    Public GridLineColor As Object
    Public GridLineDashPattern As Object
    Public GridLineDashStyle As Object
    Public GridLineWidth As Object
    Public GridMajorLineColor As Object
    Public GridMajorLineDashPattern As Object
    Public GridMajorLineDashStyle As Object
    Public GridMajorLineFrequency As Object
    Public GridMajorLineWidth As Object
    Public GridStyle As Object
    Public Function Invalidate(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Selection As Global.CodeBase.AutoT_AutoT_AutoT_FORMWorkspace_DiagramWS_Selection
  End Class
  Public Class AutoT_AutoT_FORMWorkspace_LockImage
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Width As Object
  End Class
  Public Class AutoT_AutoT_FORMWorkspace_TimerRightMouseDown
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function [Stop](ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_FORMWorkspace_UndefinedObjectsForm1
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LoadListBoxes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_GlobalDeclarations_sizingPreferences_SNPOrientationEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SNPOrientBottom As Object
    Public SNPOrientTop As Object
  End Class
  Public Class AutoT_AutoT_Graph_UC_GetGraphs_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_Graph_UC_GraphGraphset_Scenarios
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Contains(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_Graph_UC_pnlMultiGraph_Controls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoT_AutoT_GraphDataMultiGraph_Form_clParameter_OptionsColumn
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FixedWidth As Object
  End Class
  Public Class AutoT_AutoT_GraphDataMultiGraph_Form_ParametersAndUnits_Tables
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Rows As Object
  End Class
  Public Class AutoT_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Nodes As Global.CodeBase.AutoT_AutoT_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes_Nodes
  End Class
  Public Class AutoT_AutoT_JctControlValve_JControlValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ReviewValveCondition(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SolverFailureState As Object
    Public ValveType As Object
  End Class
  Public Class AutoT_AutoT_SizingConfigPanel_Form_FormChecklist_CheckListUC_OnForm
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LBL_Check_OptControl_DoubleClick(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_SolutionProgress_Form_LST_Message_Items
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Count(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_StartupControl_Form_RecentFluidList_Pressure
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_StartupControl_Form_RecentFluidList_Temperature
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_Units_Mod_UnitFamily_UnitType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Status As Object
    Public UnitSystem As Object
  End Class
  Public Class AutoT_DiagramTreeModule_FormSizingSummary
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BuildTreeData As Global.CodeBase.AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData
  End Class
  Public Class AutoT_Dialog_Mod_AutoSaveObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AutoSaveStarted As Object
  End Class
  Public Class AutoT_Dialog_Mod_Bookmarks
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function SaveAllBookmarks(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Dialog_Mod_FormOverview
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ZoomToFit(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Dialog_Mod_GeneralPipeDataObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function BuildMDParams(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_FormGraphTabber
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ClearGraphs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_FORMInput
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PrintFormat As Object
    Public Function SetupPrintFormatting(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_FORMMDI
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ActiveContentChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AnalysisType As Object
    Public Application_Help As Global.CodeBase.AutoT_AutoT_FORMMDI_Application_Help
    Public APS_ANS_SizingMode As Object
    Public BackColor As Object
    Public Function ChangePipeDrawMode(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CMDialogColor As Global.CodeBase.AutoT_AutoT_FORMMDI_CMDialogColor
    Public CMDialogFont As Object
    Public CMDialogOpen As New System.Windows.Forms.OpenFileDialog
    Public CMDialogPrint As Object
    Public CMDialogSave As New System.Windows.Forms.SaveFileDialog
    Public costcalcMode As Object
    Public Function DeactivateHelperForms(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DisplayAlerts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function displayStatus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DockLayer As Global.CodeBase.AutoT_AutoT_FORMMDI_DockLayer
    Public Font As Global.CodeBase.AutoT_AutoT_FORMMDI_Font
    Public GraphList As Global.CodeBase.AutoT_AutoT_FORMMDI_GraphList
    Public gscAccess As Object
    Public Icon As Object
    Public MDIBackColor As Object
    Public Function MNU_AnalysisRun(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_FileNew(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_FileSave(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_HelpOverview(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_HelpQuickStartGuide(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_HelpWebLatestRelease(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_HelpWebSubscriptions(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MNU_ViewExtended(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ModelReady As Object
    Public NFPAMode As Object
    Public pfaAccess As Object
    Public PrimaryWindowActive As Object
    Public ScenarioMgrControl1 As Global.CodeBase.AutoT_AutoT_FORMMDI_ScenarioMgrControl1
    Public Function SetActiveForm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetAppEnabled(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SlurryModulesAccess As Object
    Public tb_DeveloperAPI As Global.CodeBase.AutoT_AutoT_FORMMDI_tb_DeveloperAPI
    Public TIM_AutoSave As Global.CodeBase.AutoT_AutoT_FORMMDI_TIM_AutoSave
    Public TopMost As Object
    Public ts_File As Object
    Public ts_Main As Object
    Public tsb_Common As Object
  End Class
  Public Class AutoT_FORMMenus
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public APS_ANS_SizingMode As Object
    Public tb_Edit_Copy As Global.CodeBase.AutoT_AutoT_FORMMenus_tb_Edit_Copy
    Public tb_Optimization_ColorLinks As Global.CodeBase.AutoT_AutoT_FORMMenus_tb_Optimization_ColorLinks
    Public tb_Options_CustomizeGraph As Global.CodeBase.AutoT_AutoT_FORMMenus_tb_Options_CustomizeGraph
    Public tb_Tools_SizingLockCurrent As Global.CodeBase.AutoT_AutoT_FORMMenus_tb_Tools_SizingLockCurrent
    Public tb_View_SelectGraphData As Global.CodeBase.AutoT_AutoT_FORMMenus_tb_View_SelectGraphData
  End Class
  Public Class AutoT_FORMVisual
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AllBW As Object
    Public Function ClearAnnotationIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ContentExists As Object
    Public Function CurrentStep(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DiagramVR As Global.CodeBase.AutoT_AutoT_FORMVisual_DiagramVR
    Public Function DisablePipeAnimation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EnablePipeAnimation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function getAnnotationIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LBL_ObjText As Global.CodeBase.AutoT_AutoT_FORMVisual_LBL_ObjText
    Public LBL_Title As Global.CodeBase.GoRENVEVIAText
    Public MaxImageControlIndex As Object
    Public PIC_Legend As Global.CodeBase.AutoT_AutoT_FORMVisual_PIC_Legend
    Public PIC_TimeStep As Global.CodeBase.AutoT_AutoT_FORMVisual_PIC_TimeStep
    Public PrintBackgroundPicture As Object
    Public PrintGrid As Object
    Public ReadyToUpdate As Object
    Public Function SetupSlider(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateLabelLocations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public WindowState As Object
    Public Zoom As Object
  End Class
  Public Class AutoT_FORMWorkspace
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AllBW As Object
    Public Function ClearLastView(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DiagramWS As Global.CodeBase.AutoT_AutoT_FORMWorkspace_DiagramWS
    Public LockImage As Global.CodeBase.AutoT_AutoT_FORMWorkspace_LockImage
    Public printbackgroundpicture As Object
    Public PrintGrid As Object
    Public Function Refresh(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveLastWorkspaceView(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowLockState As Object
    Public TimerRightMouseDown As Global.CodeBase.AutoT_AutoT_FORMWorkspace_TimerRightMouseDown
    Public ToolTipPropertiesShown As Object
    Public UndefinedObjectsForm1 As Global.CodeBase.AutoT_AutoT_FORMWorkspace_UndefinedObjectsForm1
    Public UndoFlag As Object
    Public Function UpdateSelectionCount(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public WorkspaceJctIndex As Object
    Public WorkspacePipeIndex As Object
    Public Zoom As Object
  End Class
  Public Class AutoT_GlobalDeclarations_sizingPreferences
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SNPOrientationEnum As Global.CodeBase.AutoT_AutoT_GlobalDeclarations_sizingPreferences_SNPOrientationEnum
  End Class
  Public Class AutoT_Graph_UC_ErrorMessages
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
    Public Function Item(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Graph_UC_GetGraphs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_Graph_UC_GetGraphs_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_Graph_UC_GetGraphs_Item)
      End Set
    End Property
    Public Count As Object
  End Class
  Public Class AutoT_Graph_UC_GraphFormatIndexes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
    Public Function Item(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Graph_UC_GraphGraphset
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ChangedFormat As Object
    Public Format As Global.CodeBase.CGraphSetFormat
    Public GetProperties As Object
    Public GraphType As Object
    Public Name As Object
    Public OriginalFormat As Object
    Public Scenarios As Global.CodeBase.AutoT_AutoT_Graph_UC_GraphGraphset_Scenarios
    Public Function SetProperties(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Graph_UC_lblError
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_Graph_UC_MSPRecords
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Graph_UC_PipeAxisXIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Graph_UC_pnlMultiGraph
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Controls As Global.CodeBase.AutoT_AutoT_Graph_UC_pnlMultiGraph_Controls
    Public Visible As Object
  End Class
  Public Class AutoT_Graph_UC_ScenarioIDXsExisting
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddRange(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphData_Form_eUnitsType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public eTimeUnits As Object
  End Class
  Public Class AutoT_GraphData_Form_FormGraphGuide
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function HideTooltips(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphData_Form_UOM
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Time As Object
  End Class
  Public Class AutoT_GraphDataMultiGraph_Form_clParameter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OptionsColumn As Global.CodeBase.AutoT_AutoT_GraphDataMultiGraph_Form_clParameter_OptionsColumn
    Public Width As Object
  End Class
  Public Class AutoT_GraphDataMultiGraph_Form_ParametersAndUnits
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Tables() As Global.CodeBase.AutoT_AutoT_GraphDataMultiGraph_Form_ParametersAndUnits_Tables
  End Class
  Public Class AutoT_GraphDataMultiGraph_Form_tvw_Params
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Nodes As Global.CodeBase.AutoTC_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes
  End Class
  Public Class AutoT_GraphTiler_UC_GraphsAndChildren
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoT_GSCManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ActiveVariableIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckVariablesAndGoals(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearAllUnusedTags(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetVarIndexForJunction(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GoalObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function InitializeGoals(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsJctaGSCVariable(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NumAppliedGoals(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NumAppliedUniqueVariables(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NumAppliedVariables(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumGoals As Object
    Public NumVariables As Object
    Public Function ReadAllData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveAllData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupBoundsSolver(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupSolver(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateFinalValues(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public VariableObj() As Global.CodeBase.GSCVariable
  End Class
  Public Class AutoT_IntelliquipSearch_Form_CPipePos
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ToJct As Object
  End Class
  Public Class AutoT_JctControlValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JControlValve As Global.CodeBase.AutoT_AutoT_JctControlValve_JControlValve
    Public JctClosedBy As Object
    Public JctIndex As Object
    Public Number As Object
    Public SpecialCondition As Object
  End Class
  Public Class AutoT_JctTagRegister
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CleanUpDeletedTags(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsTagInCurrentScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_PipeTagRegister
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CleanUpDeletedTags(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsTagInCurrentScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SelectedObjs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetSelectedJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSelectedPipe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumSelectedJcts As Object
    Public NumSelectedPipes As Object
    Public Function RemoveSelectedAnnotation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SizingConfigPanel_Form_FormChecklist
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CheckListUC_OnForm As Global.CodeBase.AutoT_AutoT_SizingConfigPanel_Form_FormChecklist_CheckListUC_OnForm
  End Class
  Public Class AutoT_SizingConfigPanel_Form_PrimaryWindowTools
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ChangeMenus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SizingConfigPanel_Form_UndoRedoManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ClearUndoList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SizingCostDatabase_UC_PNL_ModifyDB
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Visible As Object
  End Class
  Public Class AutoT_SizingCostDatabase_UC_SPL
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SplitPosition As Object
  End Class
  Public Class AutoT_SizingDesignRequirements_UC_GRD_DesignRequirements
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function FinishEditing(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolutionProgress_Form_BTN_Pause
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_BTN_ViewGraphs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_BTN_ViewOutput
    Inherits Global.System.Windows.Forms.Button
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_BTN_ViewVisualResults
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_MaxIter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_Optimization
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_OptMethod
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
    Public Visible As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_OptMethodHeader
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Visible As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_OptObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
    Public Visible As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_OptObjHeader
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Visible As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_PercentComplete
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LBL_Relaxation
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_LST_Message
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Items As Global.CodeBase.AutoT_AutoT_SolutionProgress_Form_LST_Message_Items
    Public TopIndex As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_PRG_Transient
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Update(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Value As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TIM_Auto
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enabled As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_BestCost
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Concentration_Out_Abs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Concentration_Out_Rel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Cost
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Opt_Iter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_P_Iter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_P_Out_Abs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_P_Out_Rel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Q_Iter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Q_Out_Abs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Q_Out_Rel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_TH_Iter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_TH_Out_Abs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_TH_Out_Rel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_SolutionProgress_Form_TXT_Time
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Text As Object
  End Class
  Public Class AutoT_StartupControl_Form_FluidListType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BY As Object
    Public CP4 As Object
    Public CP7 As Object
    Public REFPROPBENSON As Object
    Public REFPROPSTD As Object
    Public SCT As Object
    Public XTS As Object
  End Class
  Public Class AutoT_StartupControl_Form_RecentFluidList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FluidDBType As Object
    Public ModelHT As Object
    Public Name As Object
    Public Pressure As Global.CodeBase.AutoT_AutoT_StartupControl_Form_RecentFluidList_Pressure
    Public PressureUnits As Object
    Public Temperature As Global.CodeBase.AutoT_AutoT_StartupControl_Form_RecentFluidList_Temperature
    Public TemperatureUnits As Object
  End Class
  Public Class AutoT_ToolboxData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AFTDefaultColor As Object
    Public AFTDefaultIcon As Object
    Public AFTDefaultRotation As Object
    Public Position As Object
    Public RevertDefaultColor As Object
    Public RevertDefaultIcon As Object
    Public RevertDefaultRotation As Object
    Public ShowShortcutButton As Object
    Public ShowShortcutLabel As Object
    Public UserDefaultColor As Object
    Public UserDefaultIcon As Object
    Public UserDefaultRotation As Object
  End Class
  Public Class AutoT_Units_Mod_UnitFamily
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCustomIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UnitType() As Global.CodeBase.AutoT_AutoT_Units_Mod_UnitFamily_UnitType
  End Class
  Public Class AutoTC_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphDataMultiGraph_Form_tvw_Params_Nodes)
      End Set
    End Property
    Public Function GetEnumerator() As Global.System.Collections.IEnumerator
      Return Nothing
    End Function
    Public Count As Object
    Public Function RemoveAt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum BaseAreaTypeEnum
    baseareaDownstream
  End Enum
  Public Enum BatchRunTypeEnum
    AutomaticVariation
    ProjectFileList
    SelectedScenarios
  End Enum
  Public Enum BooleanEnum
    eTrue
    isTrue
  End Enum
  Public Enum CalculationTypeEnum
    RELATIVEVALUE
  End Enum
  Public Enum CBoolEnum
    cTrue
  End Enum
  Public Enum ChangeCodeEnum
    chngAddValue
    chngSetEqualTo
  End Enum
  Public Enum ChangeObjErrorEnum
    chngerrInvalidParamID
    chngerrNone
    chngerrParamConflict
    chngerrParamValueInvalid
  End Enum
  Public Enum ChangeParamsEnum
    prmJctPumpChkVlvDeltaHeadReopen
    prmJctPumpChkVlvVelToClose
    prmJctPumpControlPoint
    prmJctPumpFlow
    prmJctPumpImpellerRatioPct
    prmJctPumpLiquidDepth
    prmJctPumpNominalEff
    prmJctPumpPDNumHeads
    prmJctPumpPDOperatingSpeed
    prmJctPumpPolyConst
    prmJctPumpSpeed
    prmJctPumpSpeedRPM
    prmJctPumpSubmergedSuctionPress
    prmJctPumpSuctionTeperature
    prmJctPumpSurfacePressureHGL
    prmPipeOptLevel
    prmPipeSpecialCond
  End Enum
  Public Enum CheckValveStateEnum
    Normal
  End Enum
  Public Enum ClosStatEnum
    CLOSCODE_FAILED
    CLOSCODE_FAILED_OPEN
    CLOSCODE_INDETERMINENT
    CLOSCODE_JUNC
    CLOSCODE_NONE
    CLOSCODE_PUMP
    CLOSCODE_USER
  End Enum
  Public Enum ComboPosEnum
    ComboOnStart
  End Enum
  Public Enum ComponentClassEnum
    ComponentClassIdJctPump
  End Enum
  Public Enum ComponentDefinitionTypeEnum
    CheckValveType
    ControlValveType
    HeatExchType
    PumpType
    ReliefValveType
    ThreeWayValveType
    ValveType
  End Enum
  Public Enum ComponentEnum
    Animation_Comp
    Comps_Comp
    Output_Comp
    Report_Comp
    Visual_Comp
    Workspace_Comp
  End Enum
  Public Enum ComponentTypeEnum
    Branch
    CheckValve
    CompTypeJunctionPump
    Manifold
    Meter
    PhantomJct
    PressJct
    Pump
    ReliefValveJct
    Tank
  End Enum
  Public Enum ComponentTypesEnum
    PlantComponentTank
  End Enum
  Public Enum CompPropNumEnum
    AreaSqFt
    MoneySingle
  End Enum
  Public Enum ConditionSolverEnum
    CloseCommonPipe
    ClosedDownStream
    CloseToFixedSysCurve
    JctOpen
    NA
    NormalCutOff
    PipeOpen
    StartSolveClosed
  End Enum
  Public Enum ConstantPropEnum
    VariableProp
  End Enum
  Public Enum ControlIfEnum
    NumberIfAlways
    NumberIfExceed
    NumberIfFallsBelow
  End Enum
  Public Enum ControlIfExceededEnum
    Always
    ControlIfExceeded
    ControlIfNotExceeded
  End Enum
  Public Enum ControlTypeEnum
    NoControl
    None
  End Enum
  Public Enum ControlValveTypeEnum
    CV_PRV
    RuptureDisk
    Sharp_edged_orifice
    Standard
  End Enum
  Public Enum CorrelationEnum
    Churchil_and_Berstein
    ChurchillChu_horizontal
    ChurchillChu_Vertical
    Gnielski
    Sieder_and_Tate
  End Enum
  Public Enum costcalcmodeEnum
    costcalcPumpEnergy
  End Enum
  Partial Class CustomizeIcon_Form
    Public Function GetJunctionIcon(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum cvoverrideFunctionEnum
    cvoverrideFunctionHighFlow
    cvoverrideFunctionHighOutletPressure
    cvoverrideFunctionInletPressure
    cvoverrideFunctionLowInletPressure
    cvoverrideFunctionOutletPressure
  End Enum
  Public Enum cvoverrideStateEnum
    cvoverrideStateNormal
    cvoverrideStateOverrideActive
  End Enum
  Public Enum DataListIndexEnum
    jctpumplistIndex
  End Enum
  Public Enum DataSetTypeEnum
    ySinglePts
  End Enum
  Public Enum datasourceEnum
    datasourceParent
    datasourceScenario
  End Enum
  Public Enum DerateMethodEnum
    UserSpecifiedCHCQCE
  End Enum
  Partial Class DesignAlertMgr_Form
    Public Function LoadHeadingData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LoadJctsAll_j As Object
    Public LoadJctsHeatExch_j As Object
    Public LoadJctsPumpPnts_j As Object
    Public LoadJctsTank As Object
    Public LoadJctsValveResults_j As Object
  End Class
  Partial Class DetailedTeeCheck_Form
    Public Function ChangeWorkspaceCenter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DetermineAutoArrangement(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GridSelect(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctTeeWye() As Global.CodeBase.JunctionCommon
    Public Function SelectObjectGraphics(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum DeviceOperateEnum
    DeviceOperateSpray
  End Enum
  Public Module DiagramTreeModule
    Public FormSizingSummary As Global.CodeBase.AutoT_DiagramTreeModule_FormSizingSummary
  End Module
  Partial Module Dialog_Mod
    Public AFTAppNameVer As Object
    Public AllowGeneralScenarioGroups As Object
    Public AppKeyType As Object
    Public AppLicenseNum As Object
    Public AppName As Object
    Public AppNameVer As Object
    Public AppProtectionID As Object
    Public Function ArrangeWorkspaceToolbox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AutoSaveObj As Global.CodeBase.AutoT_Dialog_Mod_AutoSaveObj
    Public Bookmarks As Global.CodeBase.AutoT_Dialog_Mod_Bookmarks
    Public Function ConvertMercuryTitanPipeMaterialsOnRangeSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CreateCommonSizeGroupsFromMercuryLinks(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CreateMaximumCostGroupsFromMercury(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DBJUNCTIONSTATE As Object
    Public Function FormInputFillData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FormOverview As Global.CodeBase.AutoT_Dialog_Mod_FormOverview
    Public GeneralPipeDataObj As Global.CodeBase.AutoT_Dialog_Mod_GeneralPipeDataObj
    Public Function LoadParamPrefDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadUnitPrefDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadWorkspacePrefDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MakeAllPreferredUnitsAvailable(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MaxAllowedPipes As Object
    Public Function MDPrefRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumberOfProjectPumpLists As Object
    Public Function ParamPrefRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ProjectDir As Object
    Public ProjectOrigAppVer As Object
    Public ProjectPathNamePrev As Object
    Public ProtectionMode As Object
    Public Function ReadPumpListsFromFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RENVEVIAAppNameVer As Object
    Public Function ResetLinksFromCustomSizeGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveAllEvents(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveCVOptParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveJctOptParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SavePipeOptParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SavePumpOptParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveWorkspacePref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveWorkspaceSymbPref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetContent(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetWindowCaptions(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ToolboxPrefRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnitPrefRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Update_LastFileOnMenus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateEditMenus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateRecentFluidList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateWorkspaceLabelFonts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateWorkspaceLabels(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UseURLHelpLinks As Object
    Public WorkspaceChangeFlag As Object
    Public Function WorkspaceFlowSymbolRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WorkspacePrefRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteCustomUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteUnitConfig(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum DifferenceMethodEnum
    DifferenceMethodExplicit
  End Enum
  Public Enum DynamicPropertyEnum
    Density
  End Enum
  Public Enum editEnum
    EditNone
  End Enum
  Public Enum effectiveorfareaSourceEnum
    API526
  End Enum
  Public Enum EndPointEnum
    EndPointTwo
  End Enum
  Public Enum EnergyRateFlowUnits_Enum
    cCFS
    cLbm_s
  End Enum
  Public Enum EnthalpyModelEnum
    EnthalpyModelGeneralized
    EnthalpyModelReference
    EnthalpyModelTable
  End Enum
  Public Enum eventEnum
    eventCheckValve
    eventControlValve
    eventEGL
    eventHGL
    eventJctDiffEGL
    eventJctDiffHGL
    eventJctDiffPress
    eventJctDiffStagPress
    eventMassFlow
    eventPipeDiffEGL
    eventPipeDiffHGL
    eventPipeDiffPress
    eventPipeDiffStagPress
    eventPumpSpeed
    eventReliefValve
    eventReservoirGradeline
    eventReservoirLiquidHeight
    eventReservoirLiquidVolume
    eventReservoirSurfacePressure
    eventSprayOutflow
    eventStagPressure
    eventStaticPressure
    eventTime
    eventTimeDiff
    eventValveCv
    eventValveKv
    eventValvePercentOpen
    eventVelocity
    eventVolFlow
  End Enum
  Public Enum ExceedAtObjEnum
    ExceedAtObj_DS
    ExceedAtObj_US
  End Enum
  Partial Class ExtendedOptions_Form
    Public Function IsMetricDefaultUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum FathomAppEnum
    App_FathomGWV1
    App_FathomV7
  End Enum
  Public Enum FlowDirOptEnum
    eFlowIn
    eFlowOut
  End Enum
  Public Enum FlowType_Enum
    Mass
    Volumetric
  End Enum
  Public Enum FluidDatabaseEnum
    ChemPack_Gas
    ChemPak_Frozen
    HydraulicDB
    Incompressible
    Refprop_Frozen
    Refprop_Gas
    StmH2O
  End Enum
  Public Enum FluidTypeEnum
    CondensingMixture
    ConstantFluid
    FluidChempakGas
    FluidChempakMixture
    FluidDefault
    FluidLTPropane
    FluidRefPropMixture
    FluidRefPropPure
    FluidSteam
    NonCondensingMixture
    PerfectGas
    PseudoComponentFluid
    PureComponentFluid
    RefPropFluid
    RefpropMixtureFluid
    RefpropPureFluid
    StanmixMixture
    Steam
  End Enum
  Public Module FORMMDIControls
    Public Enabled As Object
  End Module
  Public Enum FourQuadTypeEnum
    DynamicPump
  End Enum
  Public Enum gendebugEnum
    gendebugInterCancel
    gendebugMatLib
    gendebugModelRun
    gendebugStatup
  End Enum
  Public Enum gKTypeEnum
    gCVKv
    gRelKCalc
    gRelKMinor
    gRelKv
  End Enum
  Partial Public Module GlobalDeclarations
    Public FORMMDI As Global.CodeBase.AutoT_FORMMDI
    Public FORMMenus As Global.CodeBase.AutoT_FORMMenus
    Public Function FORMOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FORMVisual As Global.CodeBase.AutoT_FORMVisual
    Public FORMWorkspace As Global.CodeBase.AutoT_FORMWorkspace
    Public GSCManager As Global.CodeBase.AutoT_GSCManager
    Public sizingPreferences As Global.CodeBase.AutoT_GlobalDeclarations_sizingPreferences
  End Module
  Public Enum globalmultEnum
    globalmultPipeMaterial
  End Enum
  Public Class Graph_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AnimationMode As Object
    Public AnimationType As Object
    Public AnimtaionTimeUnits As Object
    Public Function clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public docGraphTiler As Global.CodeBase.GraphTiler_UC
    Public docTabMain As Object
    Public EqualXDataPoints As Object
    Public ErrorMessages As Global.CodeBase.AutoT_Graph_UC_ErrorMessages
    Public Function FormatSeriesLine(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormatStackedGraphs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Generated As Object
    Public GenerationDetails As Object
    Public GetGraphs As Global.CodeBase.AutoT_Graph_UC_GetGraphs
    Public GRA_Data As Global.DevExpress.XtraCharts.ChartControl
    Public GraphAxisX As Global.DevExpress.XtraCharts.Axis2D
    Public GraphAxisY As Global.DevExpress.XtraCharts.Axis2D
    Public GraphAxisY2 As Global.DevExpress.XtraCharts.Axis2D
    Public GraphAxisY2AddSwift As Object
    Public GraphExists As Object
    Public GraphFormatIndexes As Global.CodeBase.AutoT_Graph_UC_GraphFormatIndexes
    Public GraphGraphset As Global.CodeBase.AutoT_Graph_UC_GraphGraphset
    Public GraphGrTransObj As Global.CodeBase.GraphTransient
    Public GraphHeader As Object
    Public GraphHeaderNoTime As Object
    Public Function GraphPropertiesChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GraphReset(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GraphSeriesAddPoint(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GraphSeriesSwiftNew(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GraphTitleGetParm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GraphTitleGetUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public lblError As Global.CodeBase.AutoT_Graph_UC_lblError
    Public MSPRecords As Global.CodeBase.AutoT_Graph_UC_MSPRecords
    Public PipeAxisXIndex As Global.CodeBase.AutoT_Graph_UC_PipeAxisXIndex
    Public PlotType As Object
    Public pnlMultiGraph As Global.CodeBase.AutoT_Graph_UC_pnlMultiGraph
    Public Function ResetJunctionSeries(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResizeMe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RunningSolverForSystemCurve As Object
    Public ScenarioIDXsExisting As Global.CodeBase.AutoT_Graph_UC_ScenarioIDXsExisting
    Public Function ShowData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ZoomStackedGraphs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum GraphAreaEnum
      Graph
    End Enum
    Public Class SeriesAndPointIndex
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
    End Class
  End Class
  Partial Class GraphData_Form
    Public Function CheckGridSelectionChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public eUnitsType As Global.CodeBase.AutoT_GraphData_Form_eUnitsType
    Public Function FindTreeNodebyTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindTreeNodeByText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FormGraphGuide As Global.CodeBase.AutoT_GraphData_Form_FormGraphGuide
    Public Function GetBleedPumpCurves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetIntegerListDupesRemoved(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetTemperatureConversionConstants(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function HideGridUncheckedRows(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_Force_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_HeadGradient_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_Length_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_MassFlowRate_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_PressureAbsolute_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_PressureDifferential_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_SEC_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_Time_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_Velocity_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Load_VolumetricFlowRate_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function StoreGridSelections(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ToHTMLTable(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UOM As Global.CodeBase.AutoT_GraphData_Form_UOM
  End Class
  Public Class GraphDataMultiGraph_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AFTDefaultParameter As Object
    Public AFTShowDesignAlerts As Object
    Public AFTShowMaximum As Object
    Public AFTShowMinimum As Object
    Public AFTShowSteadyState As Object
    Public Function CheckUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public clParameter As Global.CodeBase.AutoT_GraphDataMultiGraph_Form_clParameter
    Public Function GetGraphs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GetGraphsForDisplay As Object
    Public Function GraphDatMultiGraph_Load(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ParametersAdd(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ParametersAndUnits As Global.CodeBase.AutoT_GraphDataMultiGraph_Form_ParametersAndUnits
    Public Function ParametersClear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RENVEVIANeedsChecks As Object
    Public Function ResizeTree(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetGraphs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TreeNodeSetData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public tvw_Params As Global.CodeBase.AutoT_GraphDataMultiGraph_Form_tvw_Params
    Public Function UnitsAdd(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnitsClear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ValidateMe As Object
  End Class
  Public Class GraphDataMultiPump_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddPumps(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GetCompositeItem As Object
    Public GetPumps(,) As Global.CodeBase.GraphMultiPumps
    Public Function loadPumps(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResizeTree(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SelectedPumpTag As Object
    Public SelectMultiple As Object
    Public Function SetCompositeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ValidateMe As Object
    Public Enum GetPumpsEnum
      All
      Checked
      Selected
    End Enum
  End Class
  Partial Module Graphics
    Public Function CalcConstraintValue_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormatObjLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetVisualLabelStrings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadVRAnnotations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadVRLabCtrls(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PlaceVRLegendTextOnDiagram(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Class GraphTiler_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GraphsAndChildren As Global.CodeBase.AutoT_GraphTiler_UC_GraphsAndChildren
  End Class
  Public Enum GridTagControlEnum
    ctrPipeHT
  End Enum
  Public Enum GSCTypeEnum
    SetHeadPressure
    SetRotationalSpeed
  End Enum
  Public Enum gTagTypeEnum
    gJctAvalvArea_ft2
    gJctDeltaH_ft
    gJctDeltaP_psia
    gJctFlow_cfs
    gJctFlow_lbs
    gJctInPress_psi
    gJctLossCoeff_Cv
    gJctLossCoeff_Cv2
    gJctLossCoeff_K
    gJctOutFlowAcc_cf
    gJctOutFlowAcc_lb
    gJctOutPress_psi
    gJctPerValvOpen_pct
    gOrificeArea_ft2
    gOrificeDiameter_ft
  End Enum
  Public Enum impellerRatingEnum
    ratio
    size
    unrated
  End Enum
  Public Enum ImpellerVariationTypeEnum
    DirectRatio
    ImpellerRatioModeling
    ImpellerSizeModeling
    NoImpellerTrimModeling
  End Enum
  Public Enum InitialFlowTypeEnum
    mass
    velocity
    volumetric
  End Enum
  Public Enum InputVariablesEnum
    DiaOptIV
    FlowPipeIV
    FluidNameIV
    HTModelIV
    JunctionsIV
    LabelIV
    MaterialIV
    MaterialTypeIV
    RoughnessPipeIV
    SizeIV
    StatusIV
    TypeOptIV
  End Enum
  Partial Class IntelliquipSearch_Form
    Public Function AddOrRemoveControlBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CPipePos As Global.CodeBase.AutoT_IntelliquipSearch_Form_CPipePos
    Public Function GetDir(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsEnglishDefaultUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum JctIconStyleEnum
    jcticonstyleClassic
  End Enum
  Public Enum JctModelStatusEnum
    FLOWPIPECLOSED
    FULLYCLOSED
    JMS_MODEL_COMPLETED
    JMS_MODEL_CV_LESS_1
    MODEL
    TANKCLOSED
  End Enum
  Public Enum JctObjectTypeEnum
    JCTYPE_3WAY_VALVE
    JCTYPE_CHECK_VALVE
    JCTYPE_CONTROL_VALVE
    JCTYPE_RELIEF_VALVE
    JCTYPE_VALVE
  End Enum
  Public Enum JctSpecCondEnum
    jctCondCheckValveBack
    scjctClosed
    scjctPrValveCloseNeg
    scjctPrValveClosePos
  End Enum
  Public Enum JctTeeWyeLossTypeEnum
    JctTeeWyeLossTypeLocal
  End Enum
  Public Enum JctType_Enum
    Flow
    Pres
    Pump
    Sprays
    Tank
  End Enum
  Public Enum Jet_Pump_Enum
    cGaugePressure
    cHead
  End Enum
  Public Enum Jet_Pump_Flow_Enum
    Mass
    Volume
  End Enum
  Public Enum JTypeEnum
    JctTypeInternalBC
    JctTypeJctEqn
    JctTypePATB
    JctTypeTauChoice
    JctTypeTeeWye
    JctTypeWye
  End Enum
  Public Enum JunctionElement_JctTypeEnum
    ResAnalysis
  End Enum
  Public Enum JunctionEnum
    TANK
  End Enum
  Public Enum JunctionTypesEnum
    TankType
  End Enum
  Public Enum KnownParametersEnum
    Pressure
  End Enum
  Public Enum lossModelEnum
    lossModelCraneSmthBend
    lossModelDarby3K
    lossModelFromTable
    lossModelKConstant
    lossModelKdivfT
    lossModelKVariable
    lossModelKvsD
    lossModelKvsDdivfT
    lossModelNone
    lossModelPolynomial
    lossModelSpecific
  End Enum
  Public Enum MaxEfficiencyEnum
    NoCorrection
    UserSpecifiedFlow
    Warman
  End Enum
  Public Enum MaxMinEnum
    FindMax
    FindMin
    MaxFlag
    MinFlag
  End Enum
  Public Enum MenuOptionsEnum
    MENUOPTION_VIEW
  End Enum
  Public Enum messageTypeEnum
    PumpNoEffCurve
    PumpNoEffCurveNoNominalEffData
    PumpPropOutsideValidRangeViscCorrection
  End Enum
  Public Enum ModelStatusEnum
    DeadEnd
    DeadEndClosure
    HeatTransferXTS
    ModelClosed
    ModelClosedXTS
    ModelOpen
    Other
    PumpPumpInterupt
    RestrictedUserAccessXTS
    Stagnant
    XTSAreBoundaryFlow
  End Enum
  Public Enum NFPAmodeEnum
    NFPAmodeExhaustive
    NFPAmodeIgnore
    NFPAmodeOff
    NFPAmodeQuickEasy
    NFPAmodeUnavailable
    unitsNOACCESS
  End Enum
  Public Enum NotSavedTFEnum
    NoFalse
  End Enum
  Public Enum ObjSelectEnum
    ObjSelectAll
    ObjSelectWorkspaceSelected
  End Enum
  Public Enum OptimizationCostEnum
    optCostNone
  End Enum
  Public Enum OptimizationLevelEnum
    DYNAMIC_COST_REPORT
    OPTIMIZE_DISCRETE_SIZING
    optStage2
  End Enum
  Public Enum OptimizationStatusEnum
    i0NotPerformed
  End Enum
  Public Enum OptimizationUseEnum
    OptimizationUseGSC
    OptimizationUseOptimize
  End Enum
  Public Enum optobjCategoryEnum
    optobjCatEngineering
    optobjCatMonetary
  End Enum
  Public Class Output_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Class SummaryGrid
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Function AddItem(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function AutoSizeCol(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function AutoSizeCols(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Cell As Object
      Public CellBackColor As Object
      Public Function Clear(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Clip As Object
      Public Col As Object
      Public ColData As Object
      Public Cols As Object
      Public ColSel As Object
      Public ColWidth As Object
      Public Dock As Object
      Public Function DrawTopBorder(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Editable As Object
      Public Enabled As Object
      Public Function InitAFTGrid(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function InitCellDataStructForRow(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function InitRENVEVIAGrid(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public IsSubtotal As Object
      Public LeftCol As Object
      Public OutlineBar As Object
      Public OutlineCol As Object
      Public Row As Object
      Public RowData As Object
      Public Rows As Object
      Public RowSel As Object
      Public Function [Select](ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public ShowButtons As Object
      Public Function SuspendLayout(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Tag As Object
      Public Text As Object
      Public TextMatrix As Object
      Public TopRow As Object
      Public Visible As Object
    End Class
    Public Enum summarygridEnum
      summarygridHex
      summarygridHexTrans
      summarygridPump
      summarygridPumpTrans
      summarygridTank
      summarygridTankTrans
      summarygridValve
      summarygridValveTrans
    End Enum
    Public Enum SumTabEnum
      tabSUMMARY_PUMP
    End Enum
  End Class
  Partial Module Output_Mod
    Public Function LoadUnitsInDictionary(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDatabases As Object
  End Module
  Public Enum OutputGrid_SummaryGridList_Enum
    TankTrans
  End Enum
  Public Enum OutputReportForm_TypeEnum
    Dlg
  End Enum
  Public Enum ParameterDataColIdxEnum
    massflow
    volumetricflow
  End Enum
  Public Enum PDPumpFlowRateTypeEnum
    PeriodicDetailed
    PeriodicSimple
    Steady
  End Enum
  Public Enum pfaAccessEnum
    pfaAccessUse
  End Enum
  Public Enum PipeRoughTypeEnum
    Absolute
  End Enum
  Public Enum PipeSpecCondEnum
    scpipeClosed
  End Enum
  Public Enum Position_Enum
    cEntering
    cLeaving
  End Enum
  Public Enum PressureEqnTypeEnum
    Head
    Pressure
  End Enum
  Public Enum PresType_Enum
    Head
    Pressure
  End Enum
  Public Enum primaryCurveLinkEnum
    VFD
  End Enum
  Public Enum PrimaryReportWindowEnum
    OutputReportRBPrint
  End Enum
  Public Enum PrimaryWindowEnum
    GRAPH_RESULTS_WINDOW
    MODEL_DATA_WINDOW
    OUTPUT_WINDOW
    SIZING_WINDOW
    VISUAL_REPORT_WINDOW
    WORKSPACE_WINDOW
  End Enum
  Public Class Print_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Monochrome As Object
    Public Shared PrimaryWindow As Object
    Public PrintBackgroundPicture As Object
    Public PrintGrid As Object
    Public PrintHiddenObjects As Object
    Public PrintSelectedObjects As Object
  End Class
  Public Enum ProblemTypeFlowEnum
    psigpm
  End Enum
  Public Enum PumpClsCategoryEnum
    pumpcategoryPumpAsTurbine
  End Enum
  Public Enum PumpControlEnum
    None
  End Enum
  Public Enum PumpGroupEnum
    ParallelLoad
  End Enum
  Public Enum PumpImpellerVariationTypeEnum
    ConstantSpeedVariableImpeller
    NoVariableImpeller
    VariableSpeedVariableImpeller
  End Enum
  Public Enum PumpStagnationConditionEnum
    Stagnation
  End Enum
  Public Enum PumpStatusEnum
    PUMP_CLOSED
  End Enum
  Public Class PumpSuggestForm
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CMB_BasisPump As Object
    Public OperatingDensity As Object
    Public OperatingFlowCFS As Object
    Public OperatingHeadFeet As Object
    Public OperatingNPSHAFeet As Object
  End Class
  Public Enum PumpTransientAbsoluteTimeEnum
    TimeInitiationAbsoluteTime
    TimeInitiationDualCyclic
    timeInitiationStart
    TimeInitiationTwoSequential
  End Enum
  Public Enum PWSurgeEnum
    pwSSCentBoosterCurve
    pwSSCentControlCurve
    pwSSCentInterstageBleed
    pwSSCentStdCurve
    pwSSCentStdCurveNBS
  End Enum
  Public Enum QLEnteredInTermsOfEnum
    pressureEntered
  End Enum
  Public Enum ReferencePressureEnum
    GaugePressures
  End Enum
  Public Enum RefPressureLocationEnum
    DownStream
  End Enum
  Public Enum RelaxationTypeEnum
    AUTORELAX
  End Enum
  Public Enum reliefvalvelosstypeofeqnEnum
    reliefvalvelosstypeofeqn_Istvan
    reliefvalvelosstypeofeqn_Manufacturers_KV_FULL_OPEN
  End Enum
  Public Enum reliefValveSetpointEnum
    reliefValveSetpointHead
    reliefValveSetpointPressure
  End Enum
  Public Enum ReliefValveStateEnum
    open
    ReliefValveLeaving
  End Enum
  Public Enum ReliefValveTypeEnum
    nearZeroCv
    ReliefValveType_On_Flowing_Leg
    ReliefValveType_On_Nonexistent_Leg
    ReliefValveType_On_NonFlowing_Leg
    reliefValveTypeAgainstFlow
    reliefValveTypeBackAgainstFlow
    reliefValveTypeReverseEffective
    valveCheck
    valveNormal
  End Enum
  Public Enum rootEnum
    AutoStubNone
  End Enum
  Public Enum roughnessEnum
    roughnessChen
    roughnessCommercialSteelTurbulentOnly
  End Enum
  Public Enum scaletableEnum
    scaletableCv
    scaletablePower
  End Enum
  Public Enum ScenarioIndexEnum
    ShowMultiScenarioData
  End Enum
  Public Class ScenarioMgr_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FormUsage As Object
  End Class
  Public Enum ScreenLossCalcTypeEnum
    BlockedFraction
  End Enum
  Public Enum SelObjEnum
    SelObjBoth
    SelObjJct
    SelObjPipe
  End Enum
  Public Enum SensitivityLevelEnum
    COSTONLY_SENSITIVITY
    DISCRETE_SENSITIVITY
    NO_SENSITIVITY
    STEP_SENSITIVITY
  End Enum
  Public Enum ShowButtonsEnum
    Always
    Never
  End Enum
  Public Class SizingCandidateSets_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LockStatusChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum sizingColorsEnum
    sizingColorCostOnly
    sizingColorNotSized
    sizingColorSized
  End Enum
  Partial Class SizingConfigPanel_Form
    Public FormChecklist As Global.CodeBase.AutoT_SizingConfigPanel_Form_FormChecklist
    Public Function LoadUndoRedoMenus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PrimaryWindowTools As Global.CodeBase.AutoT_SizingConfigPanel_Form_PrimaryWindowTools
    Public Function SetOptControlStatus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UndoRedoManager As Global.CodeBase.AutoT_SizingConfigPanel_Form_UndoRedoManager
  End Class
  Public Class SizingCostAssignments_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ControlRefresh(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LockStatusChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Redo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Undo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class SizingCostDatabase_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LockStatusChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MinimizeModifyGrid As Object
    Public noObjsFlag As Object
    Public PNL_ModifyDB As Global.CodeBase.AutoT_SizingCostDatabase_UC_PNL_ModifyDB
    Public pnlClickFlag As Object
    Public SPL As Global.CodeBase.AutoT_SizingCostDatabase_UC_SPL
  End Class
  Public Class SizingDependentDesignCase_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class SizingDesignRequirements_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GRD_DesignRequirements As Global.CodeBase.AutoT_SizingDesignRequirements_UC_GRD_DesignRequirements
    Public Function LockStatusChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class SizingMethod_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LockStatusChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class SizingObjective_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LockStatusChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupFormForSizingModeNetwork(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupFormForSizingModeNoSizing(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class SizingSummary_UC
    Inherits Global.System.Windows.Forms.UserControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Enum slrSlurryTypeEnum
    slurrytypeSimple
  End Enum
  Public Enum slurrycalcEnum
    slurrycalcDetailed
    slurrycalcMinimal
    slurrycalcSimplified
  End Enum
  Public Enum SlurryDerateEnum
    FixedUserDefined
    None
  End Enum
  Public Enum SlurryDerateMethodEnum
    BahadoriPercentFines
  End Enum
  Public Enum slurrymodulesAccessEnum
    slurrymodulesDisable
    slurrymodulesSettling
  End Enum
  Public Enum SlurryPumpDeRatingOptionEnum
    cUserSelectedHeadFlowEfficiency_ConstantFSU
  End Enum
  Public Enum solidsourceEnum
    solidsourceMaterialsManager
    solidsourceNone
    solidsourceUser
  End Enum
  Public Class SolutionProgress_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ActiveFrm As Object
    Public Function APICancel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BTN_Pause As Global.CodeBase.AutoT_SolutionProgress_Form_BTN_Pause
    Public BTN_ViewGraphs As Global.CodeBase.AutoT_SolutionProgress_Form_BTN_ViewGraphs
    Public BTN_ViewOutput As Global.CodeBase.AutoT_SolutionProgress_Form_BTN_ViewOutput
    Public BTN_ViewVisualResults As Global.CodeBase.AutoT_SolutionProgress_Form_BTN_ViewVisualResults
    Public Cancelled As Object
    Public LBL_Flow As Object
    Public LBL_MaxIter As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_MaxIter
    Public LBL_Optimization As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_Optimization
    Public LBL_OptMethod As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_OptMethod
    Public LBL_OptMethodHeader As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_OptMethodHeader
    Public LBL_OptObj As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_OptObj
    Public LBL_OptObjHeader As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_OptObjHeader
    Public LBL_PercentComplete As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_PercentComplete
    Public LBL_Pressure As Object
    Public LBL_Relaxation As Global.CodeBase.AutoT_SolutionProgress_Form_LBL_Relaxation
    Public LBL_TemperatureEnthalpy As Object
    Public LST_Message As Global.CodeBase.AutoT_SolutionProgress_Form_LST_Message
    Public Minimized As Object
    Public Paused As Object
    Public PRG_Transient As Global.CodeBase.AutoT_SolutionProgress_Form_PRG_Transient
    Public SolutionFormStatus As Object
    Public Function StartTimer(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TIM_Auto As Global.CodeBase.AutoT_SolutionProgress_Form_TIM_Auto
    Public TXT_BestCost As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_BestCost
    Public TXT_Concentration_Out_Abs As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Concentration_Out_Abs
    Public TXT_Concentration_Out_Rel As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Concentration_Out_Rel
    Public TXT_Cost As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Cost
    Public TXT_Opt_Iter As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Opt_Iter
    Public TXT_P_Iter As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_P_Iter
    Public TXT_P_Out_Abs As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_P_Out_Abs
    Public TXT_P_Out_Rel As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_P_Out_Rel
    Public TXT_Q_Iter As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Q_Iter
    Public TXT_Q_Out_Abs As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Q_Out_Abs
    Public TXT_Q_Out_Rel As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Q_Out_Rel
    Public TXT_TH_Iter As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_TH_Iter
    Public TXT_TH_Out_Abs As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_TH_Out_Abs
    Public TXT_TH_Out_Rel As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_TH_Out_Rel
    Public TXT_Time As Global.CodeBase.AutoT_SolutionProgress_Form_TXT_Time
    Public UseTimer As Object
    Public Enum solutionformEnum
      solutionformDone
      solutionformRunning
    End Enum
  End Class
  Public Enum SolutionStageEnum
    SolutionComplete
    SolverInitialized
    SolverRunning
  End Enum
  Public Enum SolutionStatusEnum
    JctSolutionFailure
    JctSolved
    JctSolvedNothingSet
    JctSolvedT1_PipeIsolatedSolvedAllOtherCases
    JctSolvedT2_PipeIsolatedSolvedAllOtherCases
    PipeIsolatedRunHasStagnantRef
    PipeSolved
  End Enum
  Public Enum SolveOKEnum
    SolOK
  End Enum
  Public Enum SolverStatusEnum
    statusAbort3
    statusCutSegment
    statusReductionExpansion
  End Enum
  Public Enum SpeccondEnum
    SpecCondIgnore
    SpecCondNone
    SpecCondOff
    SpecCondOffWflow
  End Enum
  Public Enum SpecialCondEnum
    JctNormalCutOff
  End Enum
  Public Enum SpecialConditionEnum
    ClosedJctCondition
    HAMMER
    JctSpecConditionNone
    OpenJctCondition
    SCCheckValve
    SCIgnore
    scndJ_VAPOR_VALVE_CLOSED
  End Enum
  Public Enum SpecialConditionsEnum
    specialconditionCLOSED
    specialconditionNONE
    specialconditionOPEN
  End Enum
  Public Enum SpecialJctsEnum
    SPEC_NO_DATA
  End Enum
  Public Enum spvTransientEventParameterEnum
    BurstDiameter
    CheckValveState
    CoefficientFlow
    CoefficientFlowPercent
    ControlValvePosition
    CurrentTime
    DiffLiquidHeadStagJct
    DiffLiquidHeadStagPipe
    DiffLiquidHeadStaticJct
    DiffLiquidHeadStaticPipe
    DiffPressureStagnationJct
    DiffPressureStagnationPipe
    DiffPressureStaticJct
    DiffPressureStaticPipe
    LiquidHeadStagnation
    LiquidHeadStatic
    LiquidHeightTank
    LiquidLevelTank
    LiquidVolumeTank
    MassFlowrate
    PressureStagnation
    PressureStatic
    PumpSpeed
    ReliefValveState
    SprayExitFlowrateVolFt3Sec
    SuperficialVelocity
    SurfacePressureTank
    TimeSinceLastEvent
    ValveSumOfPercentOpen
    VolumeFlowrate
  End Enum
  Public Enum StagnationEnum
    Stagnation
  End Enum
  Partial Class StartupControl_Form
    Public FluidListType As Global.CodeBase.AutoT_StartupControl_Form_FluidListType
    Public Function LoadUnitTypeIntoTreeview(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumRecentFluids As Object
    Public RecentFluidList() As Global.CodeBase.AutoT_StartupControl_Form_RecentFluidList
    Public Function SetShowGrid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TrimFileName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateViewSettings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum StateModelEnum
    StateModelIdealGas
    StateModelPengRobinson
    StateModelRedlichKwong
    StateModelSoaveRedlichKwong
    StateModelThreeParameter
    StateModelZConstant
  End Enum
  Public Enum stmcalcPropEnum
    stmcalcCp
    stmcalcDensity
    stmcalcEnthalpy
    stmcalcPressure
    stmcalcTemperature
    stmcalcThermalConductivity
    stmcalcViscosity
  End Enum
  Public Enum systemdataModelTypeEnum
    systemdataModelTypeSteadyGlobalProps
    systemdataModelTypeSteadyVariableProps
    systemdataModelTypeTransient
  End Enum
  Public Enum TankPressureParamInitiallyEnum
    KNOWN_LIQ_ELEV
    KNOWN_PRESSURE
  End Enum
  Public Enum TankTransientModelEnum
    tanktransientCalculateLevel
    tanktransientSpecifiedGasPressure
    tanktransientSpecifiedLevel
    tanktransientSpecifiedMaxGasPressure
  End Enum
  Public Enum TemperatureEnthalpyOptionEnum
    Absolute
  End Enum
  Public Enum TemperatureUnitEnum
    Celsius
    Fahrenheit
    Kelvin
    Rankine
  End Enum
  Public Enum TemperatureUnitsEnum
    DegC
    DegF
    DegK
    DegR
  End Enum
  Public Enum ThermalEfficiencyTypeEnum
    ThermalEfficiencyFractional
  End Enum
  Public Enum ThermalEffTypeEnum
    Air
    ConstantHeatSupplied
    ConstantPercentMechanicalEnergyDeliveredToWater
    SeaWater
    User
  End Enum
  Public Enum TimeFormatEnum
    tfHHMM
    tfHHMMNumDays
    tfNumDays
  End Enum
  Public Enum TraceTypeEnum
    Flux
  End Enum
  Public Enum TransferHeat_Enum
    cFixedTemp
    cTransferHeat
  End Enum
  Public Enum TransientModelTypeEnum
    DecoupledFromGSC
  End Enum
  Public Enum transJctOutEnum
    transJctOutAllPStagIn
    transJctOutAllPStaticIn
  End Enum
  Public Enum TransWrkHisOutTypeEnum
    TransWrkHisOutPipeByTransientFileOutput
    TransWrkHisOutPipeFirstLast
  End Enum
  Public Enum TVSimpleTypeEnum
    Haaland_Fast_Method
    Haaland_Newton
    ModifiedSwamee_Fast_Method
    None
    Swamee_Fast_Method
  End Enum
  Partial Module USBKey_Mod
  End Module
  Public Enum UseTankVolumeDataEnum
    DontUseTVTable
  End Enum
  Public Enum ValveConditionEnum
    ClosedCondition
    NormalCondition
    PowerFailureCondition
  End Enum
  Public Enum ValveControlTypeEnum
    piezometric
  End Enum
  Public Enum ValveLossTypeEnum
    LossCurve
    LossLooking
    ValveLossCvValve
    ValveLossLinear
  End Enum
  Public Enum ValveStateEnum
    Normal
  End Enum
  Public Enum ValveTypeEnum
    BoundarPressureMimicking
    CONTROL_INLINE_MANUAL
    PipeMimicking
    SPRAY
    TwoWayMimicking
    ValveInLine
  End Enum
  Public Enum VariablePropertiesTypeEnum
    VariablePropertiesToggleOn
  End Enum
  Public Enum VariablePropertyEnum
    propertyConstant
  End Enum
  Public Class VisualReportControl_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Function GetOutputParamGroupFromGroupNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum DesignRequirementTypeEnum
      DesReqsJcts
      DesReqsPipes
      DesReqsPmps
      DesReqsValves
    End Enum
    Public Enum OutputParamGroupEnum
      paramGroupForces
      paramGroupHexSmry
      paramGroupHexTransient
      paramGroupJct
      paramGroupJctTransient
      paramGroupPipe
      paramGroupPipeHT
      paramGroupPipeSizing
      paramGroupPipeTransient
      paramGroupPmpSmry
      paramGroupPmpTransient
      paramGroupSlurry
      paramGroupSlurryTransient
      paramGroupTankSmry
      paramGroupTankTransient
      paramGroupValveSmry
      paramGroupValveTransient
    End Enum
  End Class
  Public Enum WindowFormEnum
    diagramVisual
    diagramWorkspace
  End Enum
  Public Class Workspace_Form
    Inherits Global.System.Windows.Forms.Form
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum ShowLockStateEnum
      All
      Selected
    End Enum
  End Class
Namespace AnalysisSetup
  Partial Class FluidPropertiesData
    Public ASME_Database As Object
    Public BLACK_OIL As Object
    Public ChemPak_SI As Object
    Public ChemPak_Unit As Object
    Public constantDensityOnly As Object
    Public constantProps As Object
    Public Gamma_User As Object
    Public NEWTONIAN As Object
    Public PAPER_STOCK_DUFFY As Object
    Public PAPER_STOCK_HELLER As Object
    Public POWER_LAW As Object
    Public REFPROP_SI As Object
    Public REFPROP_Unit As Object
    Public SCALE_UP As Object
    Public StandardAcc As Object
    Public TelneZa_Database As Object
    Public USER_VISCOSITY As Object
    Public varWithEnergyBalance As Object
    Public varWithEnergyBalanceFluidMix As Object
  End Class
End Namespace
Namespace My
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Config
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.ExportToLibrary14
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.EXTERNAL
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.EXTERNAL.ReadWriteDelimitedTextFiles
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Floor
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Microsoft
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Microsoft.Office
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Microsoft.Office.Interop
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.OpenSoftware
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.OpenSoftware.DataStructures
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.OpenSoftware.Geometry
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.OpenSoftware.Layout
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.PropertyExtensions
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.RENVEVIA
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.RENVEVIA.Convert
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.RENVEVIA.ModelTypes
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Solvers
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.SpecialConditionTypes
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.System
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.System.Web
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.System.Web.UI
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.System.Web.UI.WebControls
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.System.Web.UI.WebControls.Expressions
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Thermo
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Thermo.ThermoMod
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.ThermoClass
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace

  Public Class NewtonianOrNonNewtonian
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Newtonian As Object
  End Class
  Public Class VariableProperty
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Specified As Object
  End Class
  Public Class DatabaseObject
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared CustomJctType As Object
  End Class
  Public Class ExeSourceState
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared fathomdemosourcestate As Object
    Public Shared idesourcestate As Object
    Public Shared Notdemosourcestate As Object
  End Class
  Public Class LabelSuffix
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared OptimizeCost As Object
    Public Shared OptimizeDiam As Object
  End Class
  Public Class CGraphGroup
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DisplayName As Object
    Public Shared Function ReadAllGraphGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function SaveAllGraphGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class CurrentGraphFormat
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Function Replace(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class CurrentGraphGroups
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class PumpFlowType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class PumpPowerUnits
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared BY As Object
    Public Shared hp As Object
  End Class
  Public Class PumpPressUnits
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared feet As Object
    Public Shared psi As Object
  End Class
  Public Class RelationalOperators
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared EqualTo As Object
    Public Shared GreaterThanOrEqual As Object
    Public Shared LessThanOrEqual As Object
    Public Shared StrictlyGreaterThan As Object
    Public Shared StrictlyLessThan As Object
  End Class
  Public Class PumpState
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared normal As Object
  End Class
  Public Class ClosedType_EnumList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared FullOpen As Object
    Public Shared NeverFail As Object
  End Class
  Public Class PressureDischargeType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Differential As Object
    Public Shared HGL_difference As Object
  End Class
  Public Class PumpTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared eTraditional As Object
  End Class
  Public Class MultiScenDisplayModes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared msNone As Object
  End Class
  Public Class PipeParamIndices
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared PIPE_CPI_BUILDING As Object
    Public Shared PIPE_CPI_SLURRY_COMPOSITION As Object
    Public Shared PIPE_CPI_TOTAL_RESUSPENDED_MASS As Object
    Public Shared PIPE_FIRST_ELEMENT_ID As Object
    Public Shared PIPE_LAST_ELEMENT_ID As Object
    Public Shared PIPE_USER_BASE_POINT_ID As Object
  End Class
  Public Class TConstantDensity
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cConstant As Object
  End Class
  Public Class TControlValveControlType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cPressureSet As Object
  End Class
  Public Class TControlValveType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cCheckValve As Object
    Public Shared cControlValve As Object
    Public Shared cInverseControlValve As Object
    Public Shared cPressureRegulating As Object
  End Class
  Public Class TCVState
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cNormallyClosed As Object
  End Class
  Public Class THEXCurveFitOption
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cEquation As Object
    Public Shared cTable As Object
  End Class
  Public Class THexType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cCalc_Flow As Object
    Public Shared cCurveFitHeat As Object
    Public Shared cInputHeatRate As Object
    Public Shared cInputPrimaryTwo As Object
    Public Shared cInputPrimaryTwo_old As Object
    Public Shared cInputTubeTwo As Object
    Public Shared cInputTubeTwoNG As Object
    Public Shared cInputZetaCalcArea As Object
    Public Shared cInputZetaEnterArea As Object
  End Class
  Public Class TIndependantVariableType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cConstant As Object
  End Class
  Public Class TJunctionModelStatus
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cCheckAndActivate As Object
    Public Shared cCheckIfActive As Object
    Public Shared cInActive As Object
  End Class
  Public Class TJunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cAirOrVapor As Object
    Public Shared cAndValve As Object
    Public Shared cBranch As Object
    Public Shared cButterflyValve As Object
    Public Shared cChokedFlow As Object
    Public Shared cControlValve As Object
    Public Shared cDeadEndJct As Object
    Public Shared cFloodLevel As Object
    Public Shared cFlowAndPressureKnown As Object
    Public Shared cFlowKnown As Object
    Public Shared cHalonTank As Object
    Public Shared cHeatExchanger As Object
    Public Shared cJetPump As Object
    Public Shared cJT_Junction As Object
    Public Shared cJunction3Way As Object
    Public Shared cNullJct As Object
    Public Shared cOrifice As Object
    Public Shared cPressureKnown As Object
    Public Shared cPressureRegulator As Object
    Public Shared cPump As Object
    Public Shared cReliefValve As Object
    Public Shared cSelfControllingValve As Object
    Public Shared cSpecialCondition As Object
    Public Shared cSprayHeader As Object
    Public Shared cSteamLeak As Object
    Public Shared cTank As Object
    Public Shared cValve As Object
    Public Shared cWeir As Object
  End Class
  Public Class TPumpCategory
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cSubmergedPump As Object
  End Class
  Public Class TPumpExceededAction
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cShutDownPump As Object
  End Class
  Public Class TPumpMaxEfficiencyOption
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cNoMaxEfficiencyFlow As Object
  End Class
  Public Class TPumpType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cHeadInFeet As Object
    Public Shared cHeadInFeetLbftPerLbm As Object
    Public Shared cHeadInPSID As Object
    Public Shared cVariableFlowHead As Object
    Public Shared cVariableFlowStaticHead As Object
  End Class
  Public Class TReliefValveCrackPressureType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cAbs As Object
    Public Shared cGage As Object
  End Class
  Public Class TReliefValveState
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cInactive As Object
  End Class
  Public Class TReliefValveType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cVacuumBreaker As Object
  End Class
  Public Class TSpecialJctCondition
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cOneWay As Object
  End Class
  Public Class TVariableProperties
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared cNone As Object
  End Class