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
  Public Enum alternateLossMethodEnum
    alternateLossMethod3K
    alternateLossMethodEquivLength_English
    alternateLossMethodEquivLength_Metric
    alternateLossMethodNone
  End Enum
  Public Enum AmbientPressureVariationEnum
    ConstantPressure
    SubZeroDensity
    UseTable
  End Enum
  Public Enum analysisTypeEnum
    analysisTypeSteady
    analysisTypeTransientWH
    analysisTypeTransientXTS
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
    Public Function AddNotesCRLF(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsScenarioChecked(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowAnnotationsInCurrentScenario As Object
  End Class
  Public Class APISetInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ParamInfo As Global.CodeBase.AutoT_APISetInfo_ParamInfo
    Public ParamPreviousValue As Object
  End Class
  Public Enum appNumbers
    appNumberArrow
    appNumberCurrent
    appNumberFathom
    appNumberImpulse
    appNumberMercury
    appNumberPSIM
    appNumberTitan
    appNumberXStream
  End Enum
  Public Enum aps_ans_sizingmodeEnum
    aps_ans_sizingmodeNetwork
  End Enum
  Partial Class AS_LaminarNewtonianCorrectionsUC
    Public Function CheckINIFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetNonNewtonianJctApplyDefault(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Read_INI_SystemDataPreferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Write_INI_SystemDataPreferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Module AutoStub_Globals
    Public Function AddCheckBoxGridHeaderSection(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddCheckBoxGridRow(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AFTAppName As Object
    Public Function AFTtoAsc(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AnsEnabled As Object
    Public AppVersion As Object
    Public APSEnabled As Object
    Public BatchMode As Object
    Public BINGHAM_PLASTIC As Object
    Public Function BuildFilePath(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Caption As Object
    Public Function CBoolean(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CDouble(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CMDialogErrorCheck(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CommonFiles As Global.CodeBase.AutoT_CommonFiles
    Public CommonSort As Global.CodeBase.AutoT_CommonSort
    Public Function CompareDataString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CompareVariableDataString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ComplexityLevel As Object
    Public Function Convert_From_CFS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Feet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_FPS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_lbm_ft3(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_from_lbm_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_seconds(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_Btu_p_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_CFS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_Feet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_to_FPS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_lbm_ft3(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_lbm_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConvertPressure(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConvertTemperature(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Darby3KLossTypeValues_Elbows(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Darby3KLossTypeValues_Valves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DemoType As Object
    Public Function DisplaySaveFileDialog(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ExcelExportMgr As New Global.CodeBase.ExcelExportManager
    Public Function FileExists(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FileNameWithoutExtension(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Find_ComboBox_ListIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindHeading(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FormGraphTabber As Global.CodeBase.GraphTabber_Form
    Public FORMInput As Global.CodeBase.Input_Form
    Public Function GetBooleanData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetConversionFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCustomDisplayUnit(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDifferenceStringForInput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetInputLine(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GraphicsChange As Object
    Public GSCEnabled As Object
    Public HERSCHEL_BULKLEY As Object
    Public Function InitializeProjectObjects(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsAnalysisSetupSectionValidForApp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsJctTypeValidForApp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsUnitsInFamily(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctControlValve() As Global.CodeBase.AutoT_JctControlValve
    Public JctTagRegister As Global.CodeBase.AutoT_JctTagRegister
    Public Function LaunchApp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Links As Object
    Public Function LoadUnitsInCombo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ModelLoadError As Object
    Public ModelSavedFlag As Object
    Public Function NEWFindHeading(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NewLineInput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputFilePathName As Object
    Public OutputNotesMgr As New Global.CodeBase.OutputNotesManager
    Public PipeTagRegister As Global.CodeBase.AutoT_PipeTagRegister
    Public PrevAppVersion As Object
    Public ProjectName As String
    Public ProjectPathName As Object
    Public PulsePakMode As Object
    Public PumpConstraints As Global.CodeBase.DesignRequirementMgr
    Public Function RemoveNotesCRLF(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RENVEVIAAppName As Object
    Public SelectedObjs As Global.CodeBase.AutoT_SelectedObjs
    Public Function ShowFullCostInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SilentBatchRun As Object
    Public Function SizeGridGeneric(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function StripAvg(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SwapIntegers(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SwapSingle(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ToolboxData() As Global.CodeBase.AutoT_ToolboxData
    Public TransientEventMultiConditionList As Global.CodeBase.AutoT_TransientEventMultiConditionList
    Public TransientEventSimpleList As Global.CodeBase.AutoT_TransientEventSimpleList
    Public UnitFamily() As Global.CodeBase.AutoT_UnitFamily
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
    Public ViewerVersion As Object
    Public Function Write_INI_GeneralPref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteDebugLineToFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteLog(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public XTSEnabled As Object
  End Module
  Public Class AutoT_APIGetInfo_ObjectInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ObjError As Object
  End Class
  Public Class AutoT_APIGetInfo_ParamInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ParamError As Object
  End Class
  Public Class AutoT_APISetInfo_ObjectInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Index As Object
    Public JctType As Object
    Public ObjError As Object
    Public Type As Object
  End Class
  Public Class AutoT_APISetInfo_ParamInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ChangeParamEquivalentID As Object
    Public DataType As Object
    Public ID As Object
    Public ParamError As Object
    Public Value As Object
  End Class
  Public Class AutoT_AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_AutoT_Dialog_Mod_AFTFiles_Item_Lines
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Trim As Object
  End Class
  Public Class AutoT_AutoT_AutoT_GraphTransient_PipeNumComputeSec_Item_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_AutoT_GraphTransient_TransOutInfoPipes_Item_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_AutoT_GraphTransient_TransOutInfoPipeTransWHOutType_Item_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_CommonSort_sortsetEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public sortsetAll As Object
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
  Public Class AutoT_AutoT_Dialog_Mod_AFTFiles_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Lines() As Global.CodeBase.AutoT_AutoT_AutoT_Dialog_Mod_AFTFiles_Item_Lines
  End Class
  Public Class AutoT_AutoT_GlobalDeclarations_FORMSizingPanel_BTN_Lock
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Down As Object
  End Class
  Public Class AutoT_AutoT_GlobalDeclarations_JctHeatExch_JHeatExch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ParentJctIndex As Object
    Public HexType As Object
  End Class
  Public Class AutoT_AutoT_GlobalDeclarations_sizingPreferences_SNPOrientationEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SNPOrientBottom As Object
    Public SNPOrientTop As Object
  End Class
  Public Class AutoT_AutoT_GraphTransient_GradelineFlowPaths_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_GraphTransient_PipeNumComputeSec_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_AutoT_GraphTransient_PipeNumComputeSec_Item_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_AutoT_GraphTransient_PipeNumComputeSec_Item_Item)
      End Set
    End Property
  End Class
  Public Class AutoT_AutoT_GraphTransient_TransOutInfoPipes_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_AutoT_GraphTransient_TransOutInfoPipes_Item_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_AutoT_GraphTransient_TransOutInfoPipes_Item_Item)
      End Set
    End Property
  End Class
  Public Class AutoT_AutoT_GraphTransient_TransOutInfoPipeTransWHOutType_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_AutoT_GraphTransient_TransOutInfoPipeTransWHOutType_Item_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_AutoT_GraphTransient_TransOutInfoPipeTransWHOutType_Item_Item)
      End Set
    End Property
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
  Public Class AutoT_AutoT_Output_Mod_Language_OutputParamHeadingEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HeadingPipe As Object
  End Class
  Public Class AutoT_AutoT_SizingConfigPanel_Form_FormChecklist_CheckListUC_OnForm
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LBL_Check_OptControl_DoubleClick(ParamArray autoArgs() As Object) As Object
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
  Public Class AutoT_AutoTC_GraphData_Form_JctTransGraphOutputParams_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputCtrlName As Object
  End Class
  Public Class AutoT_AutoTC_JctObj_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function UpdateJctLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoTC_PipeObj_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function UpdateLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_CommonFiles
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function BuildFilePath(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FileExists(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteDebugLineToFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteLog(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_CommonSort
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Sort_Integer_Array(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Sort_Integer_Array_With_IntegerData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SortedObjects(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public sortsetEnum As Global.CodeBase.AutoT_AutoT_CommonSort_sortsetEnum
  End Class
  Public Class AutoT_CustomizeIcon_Form_JunctionImages
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetNextRotation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_DiagramTreeModule_FormSizingSummary
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BuildTreeData As Global.CodeBase.AutoT_AutoT_DiagramTreeModule_FormSizingSummary_BuildTreeData
  End Class
  Public Class AutoT_Dialog_Mod_AFTFiles
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Item() As Global.CodeBase.AutoT_AutoT_Dialog_Mod_AFTFiles_Item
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
  Public Class AutoT_GlobalDeclarations_eMultiScenDisplay
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MultiScenAlterations As Object
  End Class
  Public Class AutoT_GlobalDeclarations_enumJoinVarType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public joinMdot As Object
    Public joinMdot_FromTank As Object
  End Class
  Public Class AutoT_GlobalDeclarations_FORMSizingPanel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BTN_Lock As Global.CodeBase.AutoT_AutoT_GlobalDeclarations_FORMSizingPanel_BTN_Lock
    Public Function LockAllSizingControls(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GlobalDeclarations_JctHeatExch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JHeatExch As Global.CodeBase.AutoT_AutoT_GlobalDeclarations_JctHeatExch_JHeatExch
    Public SpecialConditionSolver As Object
  End Class
  Public Class AutoT_GlobalDeclarations_MessageManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function addMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDesignAlerts As Object
    Public NumMessages As Object
    Public Function NumMessagesOfLevel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GlobalDeclarations_OutputType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Single_line As Object
    Public outputTypeDeltaElev As Object
    Public outputTypeDeltaStatic As Object
    Public outputTypeDeltaT As Object
    Public outputTypeDeltaT2 As Object
    Public outputTypeDeltaTLMTD As Object
    Public outputTypeFlow As Object
    Public outputTypeHeatFlow As Object
    Public outputTypeInAccEnergy As Object
    Public outputTypeInAccMassFlow As Object
    Public outputTypeInAccVolFlow As Object
    Public outputTypeInSecondTemp As Object
    Public outputTypeInStagTemp As Object
    Public outputTypeInTemp As Object
    Public outputTypeLength As Object
    Public outputTypeMassFlow As Object
    Public outputTypeOutSecondTemp As Object
    Public outputTypeOutStagTemp As Object
    Public outputTypeOutTemp As Object
    Public outputTypeVelocity As Object
  End Class
  Public Class AutoT_GlobalDeclarations_sizingPreferences
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SNPOrientationEnum As Global.CodeBase.AutoT_AutoT_GlobalDeclarations_sizingPreferences_SNPOrientationEnum
  End Class
  Public Class AutoT_GlobalDeclarations_TransientSpecialCondition
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SpecialConditionIgnoreTransient As Object
    Public SpecialConditionInfinitePipe As Object
    Public SpecialConditionNA As Object
    Public SpecialConditionNone As Object
  End Class
  Public Class AutoT_GlobalDeclarations_wqControlStatus
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public STATUS_CLOSED As Object
    Public STATUS_OPEN As Object
  End Class
  Public Class AutoT_GraphData_Form_AccessType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public aReadOnly As Object
  End Class
  Public Class AutoT_GraphData_Form_CopyJunctionCallType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public copySystemCurve As Object
  End Class
  Public Class AutoT_GraphData_Form_eUnitsType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public eTimeUnits As Object
  End Class
  Public Class AutoT_GraphData_Form_FormGraphCancel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function DisplayStatus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DisplayStatusCancel As Object
  End Class
  Public Class AutoT_GraphData_Form_FormGraphGuide
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function HideTooltips(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphData_Form_GetOutputVarIndexNum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jout_Pi_HTotal As Object
    Public jout_Pi_PStatic As Object
    Public jout_Po_HTotal As Object
    Public jout_Po_PStatic As Object
    Public jout_Qj As Object
    Public jout_Qm_AtJct As Object
  End Class
  Public Class AutoT_GraphData_Form_HeadCapacityFlowType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public headflow_rho_normalized As Object
  End Class
  Public Class AutoT_GraphData_Form_JctDataType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jctFlowControl As Object
    Public jctMultiConsPump As Object
    Public jctSinkorSource As Object
  End Class
  Public Class AutoT_GraphData_Form_JctTransGraphOutputParams
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DisplayStatus As Object
    Public JctType As Object
  End Class
  Public Class AutoT_GraphData_Form_PipeOutputs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public flow_avg_this_step As Object
    Public press_diff_avg_this_step As Object
    Public transient_head As Object
    Public velocity As Object
  End Class
  Public Class AutoT_GraphData_Form_PropertyCodes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Jct_VolumeFlowInLink_Code As Object
    Public Jct_WtFlowInLink_Code As Object
  End Class
  Public Class AutoT_GraphData_Form_PumpSummaryOutputs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public transient_NPSHa As Object
  End Class
  Public Class AutoT_GraphData_Form_RENVEVIAFlowType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public flow_cfs As Object
    Public flow_lbm_s As Object
  End Class
  Public Class AutoT_GraphData_Form_ScenarioOutputType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Distributed As Object
  End Class
  Public Class AutoT_GraphData_Form_spTypeConditionNumber
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public spTypeCond_SystemCurve As Object
  End Class
  Public Class AutoT_GraphData_Form_UOM
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Time As Object
  End Class
  Public Class AutoT_GraphData_Form_VariablePropertyType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PropOFF As Object
  End Class
  Public Class AutoT_GraphTransient_AnimationPlots
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphTransient_GradelineFlowPaths
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphTransient_GradelineFlowPaths_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphTransient_GradelineFlowPaths_Item)
      End Set
    End Property
    Public Function AddJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddPipe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GroupName As Object
    Public NumPipes As Object
    Public PipeIndexCommon As Object
    Public PipeIndexFirst As Object
    Public PipeIndexLast As Object
    Public PipeTagCommon As Object
    Public PipeTagFirst As Object
    Public PipeTagLast As Object
    Public Function ReverseObjects(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Selected As Object
  End Class
  Public Class AutoT_GraphTransient_GradelinePlots
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_GraphTransient_PipeNumComputeSec
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphTransient_PipeNumComputeSec_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphTransient_PipeNumComputeSec_Item)
      End Set
    End Property
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ContainsKey(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Remove(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphTransient_ProfilePlots
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_GraphTransient_TransOutInfoJcts
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ContainsKey(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Remove(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphTransient_TransOutInfoPipes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphTransient_TransOutInfoPipes_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphTransient_TransOutInfoPipes_Item)
      End Set
    End Property
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ContainsKey(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Remove(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphTransient_TransOutInfoPipeTransWHOutType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphTransient_TransOutInfoPipeTransWHOutType_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphTransient_TransOutInfoPipeTransWHOutType_Item)
      End Set
    End Property
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GraphTransient_TransOutInfoTransientInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Frequency As Object
    Public NumberOfTimeSteps As Object
    Public StartTimeSeconds As Object
    Public StopTimeSeconds As Object
    Public TimeStepSeconds As Object
    Public XTSFlag As Object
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
  Public Class AutoT_HelpSource_AFTHelp
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function OpenHelpFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Public Class AutoT_JctPump
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetUpstreamPipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctClosedBy As Object
    Public JctIndex As Object
    Friend JPump As Global.CodeBase.Pump
    Public Number As Object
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
  Public Class AutoT_Output_Mod_Language
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputParamHeadingEnum As Global.CodeBase.AutoT_AutoT_Output_Mod_Language_OutputParamHeadingEnum
  End Class
  Public Class AutoT_pipeListLoadType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public All As Object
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
  Public Class AutoT_StartupControl_Form_RENVEVIAJunctionImages
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ReplaceColor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Public Class AutoT_TransientEventMultiConditionList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.TransientEventMultiCondition
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.TransientEventMultiCondition)
      End Set
    End Property
    Public Function ContainsKey(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_TransientEventSimpleList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.TransientEventSimple
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.TransientEventSimple)
      End Set
    End Property
    Public Function ContainsKey(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_UnitFamily
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BaseUnit As Object
  End Class
  Public Class AutoT_Units_Mod_eDisplayUnitsCodes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public unitsCodeTime As Object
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
  Public Class AutoT_Workspace_Mod_JunctionImages
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function IdealTextColor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoTC_GraphData_Form_JctTransGraphOutputParams
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_GraphData_Form_JctTransGraphOutputParams
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_GraphData_Form_JctTransGraphOutputParams)
      End Set
    End Property
    Public Item() As Global.CodeBase.AutoT_AutoTC_GraphData_Form_JctTransGraphOutputParams_Item
  End Class
  Public Class AutoTC_GraphTransient_GradelinePlots
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_GraphTransient_GradelinePlots
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_GraphTransient_GradelinePlots)
      End Set
    End Property
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoTC_GraphTransient_ProfilePlots
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_GraphTransient_ProfilePlots
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_GraphTransient_ProfilePlots)
      End Set
    End Property
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoTC_GraphTransient_TransOutInfoTransientInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_GraphTransient_TransOutInfoTransientInfo
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_GraphTransient_TransOutInfoTransientInfo)
      End Set
    End Property
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoTC_JctObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.JunctionCommon
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.JunctionCommon)
      End Set
    End Property
    Public Item() As Global.CodeBase.AutoT_AutoTC_JctObj_Item
    Public Length As Object
  End Class
  Public Class AutoTC_PipeObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.Pipe_Cls
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.Pipe_Cls)
      End Set
    End Property
    Public Item() As Global.CodeBase.AutoT_AutoTC_PipeObj_Item
    Public Length As Object
  End Class
  Public Class AutoTC_Units_Mod_UnitFamily
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_Units_Mod_UnitFamily
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_Units_Mod_UnitFamily)
      End Set
    End Property
    Public Function GetUpperBound(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum BaseAreaTypeEnum
    baseareaDownstream
  End Enum
  Public Module BaseClasses
  End Module
  Public Enum BatchRunTypeEnum
    AutomaticVariation
    ProjectFileList
    SelectedScenarios
  End Enum
  Public Enum BooleanEnum
    eTrue
    isTrue
  End Enum
  Public Enum ButtonsEnum
    OKOnly
    YesNo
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
  Public Module Common_Mod
    Public Function Delay(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DisplayOpenFileDialog(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetAppNameFromNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetAppNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPrivateProfileString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSpecialOutputFlags(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSpecialOutputText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSpecialOutputTextNA(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ShowMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Module CommonControls
    Public Function AddStringArrayToListBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Change_ComboBox_ListIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckListSelectionChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CollapseEntireGrid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CopyListToList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EnableControlsInContainer(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormWasCancelled(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function InitListControls(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsCheckBoxChecked(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ItemIsInList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ListSelect(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NumberOfSelectedItemsInGrid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveTabFromTabStrip(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveUnusedColumns(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetCheckBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetFonts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetFormStyles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetGridCellColor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetGridCellColorInvert(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetGridColAlignment(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetTabStopsInAFTListBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetTabStopsInCheckedListBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetTabStopsInListBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function StoreListSelections(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Module CommonNumbers
    Public Function Avg_D(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Avg_S(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CautionBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CBooleanWrite(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CDecimalRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CDecimalWrite(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CInteger(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CLong(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CSingle(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Find_MaxMin_AbsoluteValues_In_Array(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindPumpCurveZero(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormattedNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetBit(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCRCValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetLocInIntegerArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetStraightLineEqn(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Incr(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Interpolate_Y(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Maximum(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Minimum(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NearLong(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NearRealNumbers(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PolynomialCurveFitD(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PutBit(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Sign(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Sqrt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Class CommonRootFinders
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Class Brent
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Function AddErroredEvaluation(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function AddEvaluation(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function GetNextEvaluation(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function IterationComplete(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
    End Class
    Public Enum RootFinderErrorEnum
      RS_ERR_MAX_EVAL
      RS_ERR_NONE
      RS_ERR_ROOT_NOT_FOUND
    End Enum
  End Class
  Public Module CommonStrings
    Public Function AddFluidComma(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddParen(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BuildFormatString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CountCharacterOccurence(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EmptyString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormatCostValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormatStandard(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetTrimmedScenarioName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NullFieldInString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemDupsInStrArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveFluidComma(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReplaceStringWithString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RightX(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetCounterFieldInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SplitTextInTwo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ToSTR(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ToUpperAFT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnitsExist(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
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
  Public Enum CompTypeEnum
    compjctTypePump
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
  Public Enum CurveFitEnum
    OnePointCurveFit
    XYInterpolation
  End Enum
  Public Enum CurveFitTypeEnum
    XYData
  End Enum
  Partial Class CustomizeIcon_Form
    Public Function GetJunctionIcon(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JunctionImages As Global.CodeBase.AutoT_CustomizeIcon_Form_JunctionImages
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
  Public Enum diaChangeEnum
    diaInput
    diaSolver
    diaSolverReduced
  End Enum
  Public Module DiagramTreeModule
    Public FormSizingSummary As Global.CodeBase.AutoT_DiagramTreeModule_FormSizingSummary
  End Module
  Partial Module Dialog_Mod
    Public AFTAppNameVer As Object
    Public AFTFiles As Global.CodeBase.AutoT_Dialog_Mod_AFTFiles
    Public AllowGeneralScenarioGroups As Object
    Public AppKeyType As Object
    Public AppLicenseNum As Object
    Public AppName As Object
    Public AppNameVer As Object
    Public AppProtectionID As Object
    Public Function ArrangeWorkspaceToolbox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AutoSaveObj As Global.CodeBase.AutoSave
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
    Public Function NewEOF(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NewFileOpen(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function newFreeFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NEWLoadHeadingData(ParamArray autoArgs() As Object) As Object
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
    Public Function ReadAllEvents(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
    Public Function Update_INI_LastFiles(ParamArray autoArgs() As Object) As Object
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
    Public Function Write_INI_Lastfiles(ParamArray autoArgs() As Object) As Object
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
  Public Class DynamicArray
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddElement(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Item(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumElements As Object
  End Class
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
  Public Module FATHOM_GUI_Mod
  End Module
  Public Enum FathomAppEnum
    App_FathomGWV1
    App_FathomV7
  End Enum
  Public Class FileIO_Mod
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Function ReadAllEvents(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Class APIGetInfo
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public ObjectInfo As Global.CodeBase.AutoT_APIGetInfo_ObjectInfo
      Public ParamInfo As Global.CodeBase.AutoT_APIGetInfo_ParamInfo
    End Class
    Public Class APIObjectInfo
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Index As Object
      Public JctType As Object
      Public Name As Object
      Public ObjError As Object
      Public Tag As Object
      Public Type As Object
    End Class
    Public Class APIParameterInfo
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public DataType As Object
      Public ID As Object
      Public Name As Object
      Public ParamError As Object
      Public TimeStep As Object
      Public Units As Object
      Public Value As Object
    End Class
    Public Class APISetInfo
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public ChangeCodeEquivalentID As Object
      Public ObjectInfo As Global.CodeBase.AutoT_APISetInfo_ObjectInfo
      Public ParamInfo As Global.CodeBase.AutoT_APISetInfo_ParamInfo
      Public ParamPreviousValue As Object
      Public UserValue As Object
    End Class
    Public Class XMLStringWriter
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Function AddFullElement(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function BeginElement(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function CloseAllOpenedElements(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public Function EndElement(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
    End Class
  End Class
  Public Module FileIOSharedMod
    Public Enum DataTypeEnum
      AutoSized_DT
      GeneralInfo_DT
      RunCompleteFlag
      SpecialValve_DT
      TransientExtrap_DT
      TransientMessageList_DT
    End Enum
  End Module
  Public Enum FlowDirOptEnum
    eFlowIn
    eFlowOut
  End Enum
  Public Enum FlowType_Enum
    Mass
    Volumetric
  End Enum
  Public Enum FlowTypeEnum
    abs_and_rel
    abs_rel
    CompRelative
    Gravimetric
    MassFlow
    MASSFLOWTYPE
    OutRelative
    TYPE_MASSFLOW
    TYPE_VELOCITY
    TYPE_VOLFLOW
    VolFlow
    VOLFLOWTYPE
    Volumetric
  End Enum
  Public Module Fluid_Mod
    Public Function FindProjectFluidIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SteamCalcProp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum stmcalcPropEnum
      stmcalcDensity
      stmcalcPressure
      stmcalcSaturatedLiquid
      stmcalcTemperature
    End Enum
  End Module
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
  Public Enum FourQuadTypeEnum
    DynamicPump
  End Enum
  Public Enum gendebugEnum
    gendebugInterCancel
    gendebugMatLib
    gendebugModelRun
    gendebugStatup
  End Enum
  Public Module GenericFunctions
  End Module
  Public Enum GetSpecialOutputFlagsEnum
    NaO_WPNotDefined
  End Enum
  Public Enum gKTypeEnum
    gCVKv
    gRelKCalc
    gRelKMinor
    gRelKv
  End Enum
  Public Module GlobalConstants
    Public CHEMPAKTYPE As Object
    Public CONSTANTCONDITION As Object
    Public DEBUGDIRECTORY As Object
    Public FIXEDMIXTURE As Object
    Public HEAT_EXCHANGER_TYPE As Object
    Public MIXTURE_VISCOSITY As Object
    Public PHYSICALPROPERTIESONLY As Object
    Public SINGLEPHASEINDEX As Object
  End Module
  Public Module GlobalDeclarations
    Public AllJctTypeObj As Global.CodeBase.JunctionCommon
    Public DebugTokens As Object
    Public eMultiScenDisplay As Global.CodeBase.AutoT_GlobalDeclarations_eMultiScenDisplay
    Public EnableMisaVoFeatures As Object
    Public enumJoinVarType As Global.CodeBase.AutoT_GlobalDeclarations_enumJoinVarType
    Public EventType1 As Object
    Public EventType2 As Object
    Public EXE_Mode As Object
    Public FORMGraph As Global.CodeBase.Graph_UC
    Public FORMMDI As Global.CodeBase.MDI_Form
    Public FORMMenus As Global.CodeBase.Menus_Form
    Public FORMOutput As Global.CodeBase.Output_Form
    Public FORMSizingPanel As Global.CodeBase.AutoT_GlobalDeclarations_FORMSizingPanel
    Public FORMSolutionProgress As Global.CodeBase.SolutionProgress_Form
    Public FORMVisual As Global.CodeBase.Visual_Form
    Public FORMWorkspace As Global.CodeBase.Workspace_Form
    Public GSCManager As Global.CodeBase.AutoT_GSCManager
    Public Function IsAutomatedSizingUsedAny(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public iTrue As Object
    Public JctHeatExch() As Global.CodeBase.AutoT_GlobalDeclarations_JctHeatExch
    Public JctObj As Global.CodeBase.AutoTC_JctObj
    Public JctPump() As Global.CodeBase.AutoT_JctPump
    Public LanguageObj As Object
    Public MaxJctIndex As Object
    Public MaxPipeIndex As Object
    Public MessageManager As Global.CodeBase.AutoT_GlobalDeclarations_MessageManager
    Public OutputType As Global.CodeBase.AutoT_GlobalDeclarations_OutputType
    Public PipeObj As Global.CodeBase.AutoTC_PipeObj
    Public PrintFontBold As Object
    Public PrintFontItalic As Object
    Public PrintFontName As Object
    Public PrintFontSize As Object
    Public sizingPreferences As Global.CodeBase.AutoT_GlobalDeclarations_sizingPreferences
    Public SolverTimeElapsed As New Global.System.Diagnostics.Stopwatch
    Public SSLEnabled As Object
    Public SystemCurveValveStateChangesAllowed As Object
    Public TransientDataSpeed As Object
    Public TransientSpecialCondition As Global.CodeBase.AutoT_GlobalDeclarations_TransientSpecialCondition
    Public TransOutFile As New Global.CodeBase.TransientOutputFile
    Public USBNetworkIdleTimeMin As Object
    Public UseNewGraphCopyMethod As Object
    Public wqControlStatus As Global.CodeBase.AutoT_GlobalDeclarations_wqControlStatus
    Public Enum alternateLossMethodEnum
      alternateLossMethod3K
      alternateLossMethodEquivLength_English
      alternateLossMethodEquivLength_Metric
      alternateLossMethodNone
    End Enum
    Public Enum analysisTypeEnum
      analysisTypeSteady
      analysisTypeTransientXTS
    End Enum
    Public Enum appNumbers
      appNumberCurrent
    End Enum
    Public Enum CompTypeEnum
      compCheckValve
      compControlValve
      compHeatExchanger
      compPRV
      compPump
      compReservoir
      compSystemValve
      compTCV
    End Enum
    Public Enum CtrlExceedEnum
      Above
      Below
      None
    End Enum
    Public Enum curvefitEnum
      curvefitRawData
    End Enum
    Public Enum CurveFitTypeEnum
      Polynomial
    End Enum
    Public Enum datadefstatusEnum
      datadefstatusDefined
      datadefstatusUndefined
    End Enum
    Public Enum diaChangeEnum
      diaInput
      diaSolverReduced
    End Enum
    Public Enum EventParameterTypeEnum
      Events
    End Enum
    Public Enum flowtypeEnum
      flowtypeWater_CFS
    End Enum
    Public Class GlobalArrays_VB
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
    End Class
    Public Class GlobalSubs_VB
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
    End Class
    Public Enum GraphProfileEnum
      AutoStubNone
    End Enum
    Public Enum gscAccessEnum
      gscAccessUse
    End Enum
    Public Enum jctstatusEnum
      jctstatusOpen
      jctstatusClosed
      jctstatusInadequate
      jctnormal = jctstatusOpen
    End Enum
    Public Enum juncEnum
      juncBACKFLOW_VALVE
      juncCHECK_VALVE
      juncCONTROL_VALVE
      juncELBOW
      juncFILL
      juncFILTER
      juncFLOWKNOWN
      juncHeatExch
      juncInvalid
      juncNATURAL_CIRCULATION1
      juncNO_CONNECT
      juncOrifice
      juncPIPE_SINGLE
      juncPIPE_WYE
      juncPRESSURE_BOUNDARY_CONDITION
      juncPressureBoundary
      juncRELIEF_VALVE
      juncSPRAY
      juncSTRAINER
      juncSURGE_FEEDTANK
      juncTEE_SINGLE
      juncThreeWayValve
      juncValve
      juncVenturi
      juncXCONN
      juncXCONN3
      juncXCONN4
    End Enum
    Public Enum JunctionTypeEnum
      AutoStubNone
    End Enum
    Public Enum LangGroupEnum
      langgroupGENERAL
      langgroupGRAPH_INFO
      langgroupJCT_STATUS
      langgroupJCT_TYPE
      langgroupOVERALL_VALUES
      langgroupPUMP_INFO
      langgroupVALVE_INFO
    End Enum
    Public Enum LiqLevelEnum
      LiqLevelInitial
    End Enum
    Public Enum ModelSaveFlagEnum
      modelNotSavedEraseOutputRequired
    End Enum
    Public Enum MultiScenErrorEnum
      multiscenerrorNone
      multiscenerrorNoOutputFile
      multiscenerrorXTSDeltaTime
      multiscenerrorXTSFrequency
      multiscenerrorXTSStartTime
      multiscenerrorXTSSteps
    End Enum
    Public Enum optConstraintSpecEnum
      optConstSpecUserSpecified
    End Enum
    Public Enum optlevelEnum
      optlevelNone
    End Enum
    Public Enum optobjCostTypeEnum
      optobjCostTypeFlowVolume
      optobjCostTypeInnerSurface
      optobjCostTypeInstallation
      optobjCostTypeMaintenance
      optobjCostTypeMaterial
      optobjCostTypeOperation
      optobjCostTypePipeFluidWeight
      optobjCostTypePipeWeight
    End Enum
    Public Enum paramValEnum
      AutoStubNone
    End Enum
    Public Enum paramValGradelineEnum
      EGLAnimateOutfile
      EGLAnimateSolver
      EGLDesignAlertMax
      EGLDesignAlertMin
      EGLMax
      EGLMin
      EGLSteadyState
      Elevation
      HGLAnimateOutfile
      HGLAnimateSolver
      HGLDesignAlertMax
      HGLDesignAlertMin
      HGLMax
      HGLMin
      HGLSteadyState
      None
    End Enum
    Public Enum PD_FlowrateTypeEnum
      PDFlowrate
      PDSpeed
    End Enum
    Public Enum PORSourceTypeEnum
      API610
      HI963_High
      HI963_Low
      HI963_Medium
      HI963_VeryHigh
      Undefined
      UserSpecified
    End Enum
    Public Enum PressureAmbientLocationEnum
      UseElevation
      UsePipeIndex
    End Enum
    Public Enum pressuretypeEnum
      pressuretypeNPSH
    End Enum
    Public Enum pumpcategoryEnum
      BLEED
      StandardTurbine
      Turbine
    End Enum
    Public Enum PumpCatEnum
      Centrifugal
      CentrifugalInterstageBleed
      PositiveDisplacement
    End Enum
    Public Enum PumpCtrlTypeEnum
      None
    End Enum
    Public Enum PumpDataEnum
      FixedCompressionRatio
      FixedFlow
      FixedHead
      HeadRise
      PumpCurve
      RatedFlow
    End Enum
    Public Class pumptakeoffConfig
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Shared DownStreamOfTakeoff As Object
      Public Shared UpstreamOfTakeoff As Object
    End Class
    Public Enum PumpTypeEnum
      Curve
      FixedCompressionRatio
      FixedHeadRise
      FixedPressure
      FlowRate
      MassFlowRate
    End Enum
    Public Enum refdensityEnum
      NoCorrection
      UserSpecified
      WaterAtSTP
    End Enum
    Public Enum refInletConditionsEnum
      ISO
      UserSpecified
    End Enum
    Public Enum sepTypeEnum
      SepTypeComma
    End Enum
    Public Enum slurryderateimpellerlinkEnum
      onatPump
    End Enum
    Public Enum slurryeffderatingtypeEnum
      seUserDerating
    End Enum
    Public Enum slurrymodeEnum
      slurrymodeJalbelia
      slurrymodeSettling
    End Enum
    Public Enum solverValueTypeEnum
      solverValueTypeGSC
      solverValueTypeXTS
    End Enum
    Public Enum SubmergedPumpSurfaceTypeEnum
      SurfaceConditions
    End Enum
    Public Enum TimeTypeEnum
      ATEventTime1Only
      ATEventTime1or2
    End Enum
    Public Enum TransientModelEnum
      SpeedRamp
      SpeedTimeCurve
    End Enum
    Public Enum TransObjTypeEnum
      TransObjTypeHex
      TransObjTypeJct
      TransObjTypePipe
      TransObjTypePump
      TransObjTypeTank
      TransObjTypeValve
    End Enum
    Public Enum valveSourceEnum
      valveSourceEquivLength
      valveSourceHandbook
    End Enum
  End Module
  Public Enum globalmultEnum
    globalmultPipeMaterial
  End Enum
  Partial Class GraphData_Form
    Public AccessType As Global.CodeBase.AutoT_GraphData_Form_AccessType
    Public Function CheckGridSelectionChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckListSelectionChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearOptions(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_seconds(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CopyJunctionCallType As Global.CodeBase.AutoT_GraphData_Form_CopyJunctionCallType
    Public cu As Object
    Public eUnitsType As Global.CodeBase.AutoT_GraphData_Form_eUnitsType
    Public Function FindTreeNodebyTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindTreeNodeByText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FlowParameterText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FormGraphCancel As Global.CodeBase.AutoT_GraphData_Form_FormGraphCancel
    Public FormGraphGuide As Global.CodeBase.AutoT_GraphData_Form_FormGraphGuide
    Public Function GetBleedPumpCurves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetIntegerListDupesRemoved(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOptionGD(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GetOutputVarIndexNum As Global.CodeBase.AutoT_GraphData_Form_GetOutputVarIndexNum
    Public Function GetTemperatureConversionConstants(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public HeadCapacityFlowType As Global.CodeBase.AutoT_GraphData_Form_HeadCapacityFlowType
    Public Function HideGridUncheckedRows(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Incr(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function InitializeComponent(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ItemIsInList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctDataType As Global.CodeBase.AutoT_GraphData_Form_JctDataType
    Public JctTransGraphOutputParams As Global.CodeBase.AutoTC_GraphData_Form_JctTransGraphOutputParams
    Public Function ListSelect(ParamArray autoArgs() As Object) As Object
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
    Public Function LoadPipesIntoListDisabled(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NumberOfSelectedItemsInGrid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PipeOutputs As Global.CodeBase.AutoT_GraphData_Form_PipeOutputs
    Public Function PressureParameterText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PropertyCodes As Global.CodeBase.AutoT_GraphData_Form_PropertyCodes
    Public Function PumpConfigurationEfficiencyDataAreSame(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PumpConfigurationHeadDataAreSame(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PumpSummaryOutputs As Global.CodeBase.AutoT_GraphData_Form_PumpSummaryOutputs
    Public RENVEVIAFlowType As Global.CodeBase.AutoT_GraphData_Form_RENVEVIAFlowType
    Public ScenarioOutputType As Global.CodeBase.AutoT_GraphData_Form_ScenarioOutputType
    Public Function SetPumpTitles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowSolutionsGraph As Object
    Public Function Sort_Integer_Array(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public spTypeConditionNumber As Global.CodeBase.AutoT_GraphData_Form_spTypeConditionNumber
    Public Function StoreGridSelections(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function StoreListSelections(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ToHTMLTable(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UOM As Global.CodeBase.AutoT_GraphData_Form_UOM
    Public VariablePropertyType As Global.CodeBase.AutoT_GraphData_Form_VariablePropertyType
  End Class
  Partial Module Graphics
    Public Function AllArrayValuesSame(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcConstraintValue_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CompareArrays(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DrawArc(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DrawImage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DrawLine(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FillPie(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FillRectangle(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormatObjLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FromImage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPipeThickness(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetVisualLabelStrings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsCheckBoxChecked(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadVRAnnotations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadVRLabCtrls(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MeasureString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PlaceVRLegendTextOnDiagram(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResetClip(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetClip(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ShowLinkPipesInColor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ToLowerAFT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum GraphProfileEnum
    GraphProfileEGL
    GraphProfileElevation
    GraphProfileFrictionFactor
    GraphProfileHGL
    GraphProfileMassFlowrate
    GraphProfilePressureStagnation
    GraphProfilePressureStatic
    GraphProfileResidenceTime
    GraphProfileReynoldsNumber
    GraphProfileTemperature
    GraphProfileTemperatureOuterSurf
    GraphProfileTemperatureWall
    GraphProfileVelocity
    GraphProfileVolumetricFlowrate
  End Enum
  Public Class GraphTransient
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Object
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Object)
      End Set
    End Property
    Public Function AddGradelineFlowPath(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddProfileFlowPath(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AnimationPlots As Global.CodeBase.AutoT_GraphTransient_AnimationPlots
    Public Function ClearGradelineFlowPaths(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearProfileFlowPaths(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GetMaxPointsInAnyGradelineFlowPath As Object
    Public Function GetMaxPointsInAnyProfileFlowPath(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GradelineFlowPathIndexForPlot As Object
    Public GradelineFlowPaths() As Global.CodeBase.AutoT_GraphTransient_GradelineFlowPaths
    Public Function GradelineGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GradelineParameterForPlot As Object
    Public GradeLinePlotMaxDesignAlert As Object
    Public GradeLinePlotMinDesignAlert As Object
    Public GradelinePlots As Global.CodeBase.AutoTC_GraphTransient_GradelinePlots
    Public Function LoadChartGR(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadChartGRY2(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumGradelineFlowPaths As Object
    Public NumGradelinePlots As Object
    Public NumGradelinePoints As Object
    Public NumProfileFlowPaths As Object
    Public NumProfilePlots As Object
    Public NumProfilePoints As Object
    Public NumStaticPlots As Object
    Public PipeNumComputeSec As Global.CodeBase.AutoT_GraphTransient_PipeNumComputeSec
    Public Function PlotProfile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ProfileFlowPathIndexForPlot As Object
    Public ProfileFlowPaths() As Global.CodeBase.FlowPath
    Public Function ProfileGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ProfilePlotMaxDesignAlert As Object
    Public ProfilePlotMinDesignAlert As Object
    Public ProfilePlots As Global.CodeBase.AutoTC_GraphTransient_ProfilePlots
    Public Function SetupGradelineOffsets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupGraph(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupProfileOffsets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SkipData As Object
    Public TransOutInfoJcts As Global.CodeBase.AutoT_GraphTransient_TransOutInfoJcts
    Public TransOutInfoPipes As Global.CodeBase.AutoT_GraphTransient_TransOutInfoPipes
    Public TransOutInfoPipeTransWHOutType As Global.CodeBase.AutoT_GraphTransient_TransOutInfoPipeTransWHOutType
    Public TransOutInfoTransientInfo As Global.CodeBase.AutoTC_GraphTransient_TransOutInfoTransientInfo
    Public Class TransientInfo
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Frequency As Object
      Public NumberOfTimeSteps As Object
      Public StartTimeSeconds As Object
      Public StopTimeSeconds As Object
      Public TimeStepSeconds As Object
      Public XTSFlag As Object
    End Class
  End Class
  Public Enum GraphTypeEnum
    FileType
    GraphType
  End Enum
  Public Enum GridTagControlEnum
    ctrPipeHT
  End Enum
  Public Enum gscAccessEnum
    gscAccessUnavailable
    gscAccessUse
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
  Public Enum HeatExchSumDataOutputEnum
    HexHeatTransfer
    HexMassflowOverall
    HexVolumeflowOverall
  End Enum
  Partial Module HelpSource
    Public AFTHelp() As Global.CodeBase.AutoT_HelpSource_AFTHelp
    Partial Class RENVEVIAHelpClass
      Public Function DeleteFile(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
    End Class
  End Module
  Public Enum HexSumOutputEnum
    HexSumHexType
    HexSumName
    HexSumThermalLink
  End Enum
  Public Enum IconsEnum
    Critical
    Exclamation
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
    Public Function Convert_to_SSU(ParamArray autoArgs() As Object) As Object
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
  Public Enum JctOutputFieldsListEnum
    JctFlowOut
    JctMassFlowOut
  End Enum
  Public Enum JctOutputTypeEnum
    jtypeJSpecCondStatus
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
  Public Module Junction_Mod
    Public Function ConvertExitValueToPressure(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EquivLengthLossTypeText_Elbows(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EquivLengthLossTypeText_Tees(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EquivLengthLossTypeText_Valves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FlowParameterText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Get_PDAccHead_C_Text(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Get_PDAccHead_K_Text(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetNthPipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadJctsIntoList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PressureParameterText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum JunctionElement_JctTypeEnum
    ResAnalysis
  End Enum
  Public Enum JunctionEnum
    TANK
  End Enum
  Public Enum JunctionTypeEnum
    HEAT_EXCHANGER_JUNC
    HeatExchanger
    jct3WayValve
    jctAxialFan
    jctBndry
    jctCheckValve
    jctControlValve
    jctDebrisMixer
    jctDebrisSink
    jctDiverge
    jctFireBallAuto
    jctFireBallManual
    jctFlowKnown
    jctGenComp
    jctHeatEx
    jctMerge
    jctOrfManual
    jctPipeEntrance
    jctPipeExit
    jctPoolFire
    jctPressureKnown
    jctPump
    jctRelief
    jctScreen
    jctSolidsSep
    jctSpray
    jctTank
    jctValve
    jctVenturi
    Pump
    Tank
    Weir
  End Enum
  Public Enum JunctionTypesEnum
    TankType
  End Enum
  Public Enum KnownParametersEnum
    Pressure
  End Enum
  Public Enum LangGroupEnum
    langgroupCONSTRAINTS
    langgroupCOST_INFO
    langgroupGENERAL
    langgroupGRAPH_INFO
    langgroupHEX_INFO
    langgroupJCT_STATUS
    langgroupJCT_TYPE
    langgroupMENUS
    langgroupOPTIMIZATION
    langgroupOVERALL_VALUES
    langgroupPIPE_SPECS
    langgroupPUMP_INFO
    langgroupSOLUTION_INFO
    langgroupSPECIAL_VALVE_INFO
    langgroupSTARTUP_CONTROL
    langgroupSYSTEM_PROPERTIES
    langgroupTANK_INFO
    langgroupVALVE_INFO
  End Enum
  Public Class languageNames
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Enum LiqLevelEnum
    LiqLevelHydro
    LiqLevelInitial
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
  Public Module MathFunctions
  End Module
  Public Module MathR
  End Module
  Public Module MathUtility
  End Module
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
  Public Module ModelFileRead_Mod
    Public Function GetIntegerData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSingleData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetStringData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NewFileClose(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum ModelLoadErrorEnum
    FluidsHaveBeenUpdated
    FluidUpdateInBaseScenario
    NoErrors
  End Enum
  Public Enum ModelSaveFlagEnum
    modelIsSaved
    modelNotSavedDoNotEraseOutput
    modelNotSavedEraseOutputRequired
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
  Public Enum MultiScenarioDisplayEnum
    AllScenarios
  End Enum
  Public Enum MultiScenarioDisplayTypeEnum
    MultiScenDisplayNone
  End Enum
  Partial Class MultiScenarioOutput
    Public Function Item(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum MultiScenDisplayEnum
    MSDisplayRowGrouped
  End Enum
  Public Enum MultiScenDisplayTypeEnum
    AllScenarios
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
  Public Enum optlevelEnum
    FixedSize
    optlevelCostReportOnly
    optlevelDependentDesignCase
    optlevelDiscrete
    optlevelNone
  End Enum
  Public Enum optobjCategoryEnum
    optobjCatEngineering
    optobjCatMonetary
  End Enum
  Public Enum optobjCostTypeEnum
    optobjCostTypeFlowVolume
    optobjCostTypeInnerSurface
    optobjCostTypeInstallation
    optobjCostTypeMaintenance
    optobjCostTypeMaterial
    optobjCostTypeOperation
    optobjCostTypePipeFluidWeight
    optobjCostTypePipeWeight
  End Enum
  Partial Module Output_Mod
    Public Function LoadUnitsInDictionary(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Language As Global.CodeBase.AutoT_Output_Mod_Language
    Public NumDatabases As Object
  End Module
  Public Enum OutputGrid_SummaryGridList_Enum
    TankTrans
  End Enum
  Public Enum OutputItemsEnum
    optAmbTemp
    optElevation
    optElevationTank
    optElevationTankJ
    optHTCoeff
    optHTCoeffImp
    optID
    optLength
  End Enum
  Public Enum OutputReportForm_TypeEnum
    Dlg
  End Enum
  Public Enum OutputValueEnum
    optCoating
    optDiameter
    optMaterial
    optRawValues
  End Enum
  Public Enum OutputVariablesEnum
    JUNC_BULKMODULUS
    JUNC_DENSITY
    JUNC_PRESSURE
    JUNC_SOUNDSPEED
    JUNC_STATICTEMPERATURE
    JUNC_VELOCITY
    PIPE_MASSFLOWRATE
    PIPE_STATICTRANSDENSITY
    PIPE_TRANSIENTFROUDENUMBER
    PIPE_TRANSIENTVELOCITY
    PIPE_VOLUMEFLOWRATE
  End Enum
  Public Enum ParameterDataColIdxEnum
    massflow
    volumetricflow
  End Enum
  Public Enum paramValEnum
    paramValAnimateOutfile
    paramValAnimateSolver
    paramValDesignAlertMax
    paramValDesignAlertMin
    paramValMax
    paramValMaxMin
    paramValMin
    paramValSteadyState
    paramValTime
  End Enum
  Public Enum PDPumpFlowRateTypeEnum
    PeriodicDetailed
    PeriodicSimple
    Steady
  End Enum
  Public Enum pfaAccessEnum
    pfaAccessUse
  End Enum
  Public Module Pipe_Mod
    Public Function AddnlLossExist(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EventParameterType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetRoughText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadPipesIntoList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public pipeListLoadType As Global.CodeBase.AutoT_pipeListLoadType
  End Module
  Public Enum PipeOutputTypeEnum
    ptypePSpecCondStatus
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
  Public Enum PreferredUnitsArrayENUM
    ColFT
  End Enum
  Public Enum PressureAmbientLocationEnum
    UseElevation
    UsePipeIndex
  End Enum
  Public Enum PressureEqnTypeEnum
    Head
    Pressure
  End Enum
  Public Enum PressureTypeEnum
    AbsolutePressure
    TYPE_HGL
    TYPE_PRESSURE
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
  Public Enum ProblemTypeFlowEnum
    psigpm
  End Enum
  Public Module Pump_Mod
    Public Function CalcCHSolids(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_to_CStoke(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPumpModelText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PumpCtrlState(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PumpTypeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum PumpCategoryEnum
    BoosterPump
    GeneratorMode
    pumptypePOVariableSpeed
    Turbine
  End Enum
  Public Enum PumpCatEnum
    AutoStubNone
  End Enum
  Public Enum PumpClsCategoryEnum
    pumpcategoryPumpAsTurbine
  End Enum
  Public Enum PumpControlEnum
    None
  End Enum
  Public Enum PumpCtrlTypeEnum
    DPressureCtrlPmp
    NoControl
    PumpCtrlTypeHeadDischarge
    PumpCtrlTypeHeadSuction
    PumpCtrlTypeMassFlow
    PumpCtrlTypePressureDischarge
    PumpCtrlTypePressureSuction
    PumpCtrlTypeVolFlow
    SPressureCtrlPmp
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
  Public Enum PumpTransientAbsoluteTimeEnum
    TimeInitiationAbsoluteTime
    TimeInitiationDualCyclic
    timeInitiationStart
    TimeInitiationTwoSequential
  End Enum
  Public Enum PumpTypeEnum
    ApplyCurve
    Centrifugal
    ConstantCompressionRatio
    ConstantEfficiency
    ConstantFlow
    ConstantHeadRise
    ConstantPressureRise
    eCentrifugal
    eLowSpecificSpeed
    ePositiveDisplacement
    FlowControlVFD
    FlowControlWOVFD
    GenericPumpType
    HeadControlVFD
    None
    NotSubmerged
    PositiveDisp
    PressureControlVFD
    PumpTypeCurve
    PumpTypeFixedHeadRise
    pumptypeFixedMassFlow
    pumptypeFixedPressureRatio
    PumpTypeFixedPressureRise
    pumptypeFixedVolFlow
    PumpTypeMassFlow
    PumpTypeVolFlow
    RatedPump
    Turbine
    VariableSpeedPumpBySpecificCurve
    VFD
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
  Public Enum refdensityEnum
    NoCorrection
    UserSpecified
    WaterAtSTP
  End Enum
  Public Enum ReferencePressureEnum
    GaugePressures
  End Enum
  Public Enum refInletConditionsEnum
    ISO
    UserSpecified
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
  Public Enum sepTypeEnum
    sepCharComma
    sepCharSpace
    septypeColon
    SepTypeComma
    sepTypeTab
    SPACE_SEP
  End Enum
  Public Enum ShowButtonsEnum
    Always
    Never
  End Enum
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
  Public Enum SlurryEffDeratingTypeEnum
    SameAsHead
  End Enum
  Public Enum slurrymodeEnum
    slurrymodeNone
    slurrymodeSettling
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
  Public Enum solverValueTypeEnum
    solverValueTypeAll
    solverValueTypeGSC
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
  Public Enum SpecialOutputFlagsEnum
    ReportValue
  End Enum
  Public Enum SpecialOutputTypesEnum
    OutputTypeClosed
    OutputTypeClosedOrOpen
    OutputTypeMerge
    OutputTypeSpecificFailed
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
    Public INI_FileName As Object
    Public INIFileNotFound As Object
    Public Function LastFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadUnitTypeIntoTreeview(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumRecentFluids As Object
    Public Function Read_INI_UnitPref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RecentFluidList() As Global.CodeBase.AutoT_StartupControl_Form_RecentFluidList
    Public RENVEVIAJunctionImages As Global.CodeBase.AutoT_StartupControl_Form_RENVEVIAJunctionImages
    Public Function SetShowGrid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TrimFileName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateViewSettings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Write_INI_Language(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Write_INI_OutputPref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Write_INI_ParamPref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Write_INI_UnitPref(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Write_INI_WorkspacePref(ParamArray autoArgs() As Object) As Object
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
  Public Enum SubmergedPumpSurfaceTypeEnum
    Head
    Pressure
    SurfaceConditions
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
  Public Module TeeWye_Mod
    Public Function A_Tee(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function KsPrime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MillerTeeBranchFlow(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TeeConvergeBranchRoundData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TeeConvergeStraightRoundData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TeeDivergeRoundData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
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
  Public Enum transFilePipeEnum
    transFilePipeElevation
    transFilePipePressureStatic
  End Enum
  Public Enum TransientModelTypeEnum
    DecoupledFromGSC
  End Enum
  Public Enum transJctOutEnum
    transJctOutAllPStagIn
    transJctOutAllPStaticIn
  End Enum
  Public Enum TransObjTypeEnum
    TransObjTypeAddLossCostReport
    TransObjTypeGoal
    TransObjTypeHex
    TransObjTypeJct
    TransObjTypeJctCostReport
    TransObjTypeOptPipe
    TransObjTypePipe
    TransObjTypePipeCostReport
    TransobjTypePump
    TransObjTypeSlurry
    TransobjTypeTank
    TransObjTypeValve
    TransObjTypeVariable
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
  Public Enum UnitCommonLevelEnum
    unitcommonlevelCommon
  End Enum
  Public Class UnitFamily_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum UnitFamilyEnum
    DensitySpGravityUnitFamily
    DiameterUnitFamily
    ElevationUnitFamily
    MassFlowUnitFamily
    MoneyFamily
    PercentUnitFamily
    PressureHeadUnitFamily
    TemperatureUnitFamily
    VolumetricFlowUnitFamily
  End Enum
  Public Class Units_Mod
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Function AddIndustryUnitTypes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_Btu_p_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_CFS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_Feet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_FPS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_lbm_ft3(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_from_lbm_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_seconds(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_From_USDollars(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_Btu_p_hr_ft_R(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_Btu_p_lbm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_Btu_p_s_ft(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_CFS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_Feet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_to_FPS(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_hrs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_lbm_ft3(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_lbm_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Convert_To_seconds(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function ConvertPressure(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function ConvertTemperature(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared eDisplayUnitsCodes As Global.CodeBase.AutoT_Units_Mod_eDisplayUnitsCodes
    Public Shared Function FilterUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function GetConversionFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function GetCustomDisplayUnit(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function GetUnitIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function GetUnitStyleText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function IsEnglishDefaultUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Load_PressureAbsolute_Units(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function LoadUnitsInDictionary(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function ReadCustomUnitCSV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function ResetUnitSystem(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared UnitFamily As Global.CodeBase.AutoTC_Units_Mod_UnitFamily
    Public Enum unitcommonlevelEnum
      unitcommonlevelCommon
      unitcommonlevelComplete
    End Enum
    Public Enum unitsystemEnum
      unitsystemBoth
      unitsystemEnglish
      unitsystemSI
    End Enum
  End Class
  Public Enum UnitsEnum
    unitsCost
  End Enum
  Public Enum UnitsTypeEnum
    timeType
  End Enum
  Public Enum unitsystemEnum
    unitsystemBoth
    unitsystemEnglish
    unitsystemSI
  End Enum
  Public Enum UnitTypesEnum
    unitsTIME
    utDim1D
    utDim2D
    utDim3D
    utTemp
  End Enum
  Partial Module USBKey_Mod
    Public Function IsPrevAppRunning(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Public Enum valveSourceEnum
    valveSourceDarby3K
    valveSourceEquivLength
    valveSourceHandbook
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
  Public Module Water_Quality_Mod
  End Module
  Public Enum WindowFormEnum
    diagramVisual
    diagramWorkspace
  End Enum
  Public Module Workspace_Mod
    Public Function ClearModelObjects(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsSettlingSlurryMode(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function JctIndexFromTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JunctionImages As Global.CodeBase.AutoT_Workspace_Mod_JunctionImages
    Public Function PipeIndexFromTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SlurryMode(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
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