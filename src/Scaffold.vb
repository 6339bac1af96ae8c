' Placeholder declarations of what the program's files use and do not yet hold, generated from their callers by ../shared/tools/gapscan. Each type leaves this file when its real code is written; the file is deleted when nothing is left in it.
Option Strict Off
Option Explicit On
Option Infer On
Namespace Global.AFT
End Namespace
Namespace Global.AFT_FathomCOMInterop
  Friend Class AutoStubNsPlaceholder
  End Class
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
  Partial Class AnnotationMgr_Cls
    Public e_ModelViews As Global.CodeBase.AutoT_AnnotationMgr_Cls_e_ModelViews
    Public eAnnotationAnchor As Global.CodeBase.AutoT_AnnotationMgr_Cls_eAnnotationAnchor
    Public eHandleIndex As Global.CodeBase.AutoT_AnnotationMgr_Cls_eHandleIndex
    Public eTransformEnds As Global.CodeBase.AutoT_AnnotationMgr_Cls_eTransformEnds
    Public HideAllAnnotations As Object
    Public Function IsMouseClickOnLine(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public WorkspacePrePasteObject As Object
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
  Public Class AssignedFlow
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Flow As Object
    Public FlowSolver As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public LossValue As Object
    Public Position As Object
    Public SlurryFlowMultiplier As Object
    Public SteadyFlow As Object
    Public Temperature As Object
    Public TemperatureSolver As Object
    Public TemperatureUnits As Object
    Public TransientExists As Object
    Public UseReferencePressure As Object
    Public Enum JunctionPositionEnum
      positionInlet
      positionOutlet
    End Enum
  End Class
  Public Enum ATKFMethodEnum
    atkfImproved
    atkfOriginal
    atkfUndefined
  End Enum
  Public Module AutoStub_Globals
    Public Function AddCheckBoxGridHeaderSection(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddCheckBoxGridRow(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AddLossMgr As Global.CodeBase.AutoTC_AddLossMgr
    Public AFTAppName As Object
    Public Function AFTtoAsc(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AnnotationMgr As Global.CodeBase.AutoT_AnnotationMgr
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
    Public Function DatabaseObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DemoType As Object
    Public DesignAlertMgr As Global.CodeBase.AutoT_DesignAlertMgr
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
    Public GeneralPref As Global.CodeBase.AutoT_GeneralPref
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
    Public JctDeltas() As Global.CodeBase.AutoT_JctDeltas
    Public JctTagRegister As Global.CodeBase.AutoT_JctTagRegister
    Public Function JunctionTypeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
    Public Function NumberOfComponentTypes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputData As Global.CodeBase.AutoT_OutputData
    Public OutputFilePathName As Object
    Public OutputNotesMgr As New Global.CodeBase.OutputNotesManager
    Public ParameterData As Object
    Public PipeTagRegister As Global.CodeBase.AutoT_PipeTagRegister
    Public PrevAppVersion As Object
    Public ProjectName As String
    Public ProjectPathName As Object
    Public PulsePakMode As Object
    Public PumpConstraints As Global.CodeBase.DesignRequirementMgr
    Public RawDataManager As Global.CodeBase.AutoTC_RawDataManager
    Public Function RemoveNotesCRLF(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RENVEVIAAppName As Object
    Public ScenarioMgr As Global.CodeBase.AutoT_ScenarioMgr
    Public SelectedObjs As Global.CodeBase.AutoT_SelectedObjs
    Public Function ShowFullCostInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SilentBatchRun As Object
    Public Function SizeGridGeneric(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SizingPrefs As Global.CodeBase.AutoT_SizingPrefs
    Public SolutionData As Global.CodeBase.AutoT_SolutionData
    Public Solver3 As Global.CodeBase.AutoT_Solver3
    Public Function StripAvg(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SwapIntegers(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SwapSingle(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SystemData As Global.CodeBase.AutoT_SystemData
    Public ToolboxData() As Global.CodeBase.AutoT_ToolboxData
    Public TransientControl As Global.CodeBase.AutoT_TransientControl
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
    Public WkspGroups As Global.CodeBase.AutoTC_WkspGroups
    Public WorkspacePref As Global.CodeBase.AutoT_WorkspacePref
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
  Public Class AutoT_AddLossMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BuildFavoriteString As Object
  End Class
  Public Class AutoT_AFTHelp
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AnnotationMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Annotation() As Global.CodeBase.AutoT_AutoT_AnnotationMgr_Annotation
    Public Function HideHandles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumAnnotations As Object
    Public Function SaveAllAnnotations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SwitchAndDeleteAnnotation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AnnotationMgr_Cls_e_ModelViews
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public VR As Object
    Public WKSP As Object
  End Class
  Public Class AutoT_AnnotationMgr_Cls_eAnnotationAnchor
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JunctionAnchor As Object
    Public NoAnchore As Object
    Public PipeAnchor As Object
  End Class
  Public Class AutoT_AnnotationMgr_Cls_eHandleIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DiagLeftHandle As Object
    Public DiagRightHandle As Object
    Public EndArrowHandle As Object
    Public OppositeEndHandle As Object
    Public StartArrowHandle As Object
    Public StartHandle As Object
  End Class
  Public Class AutoT_AnnotationMgr_Cls_eTransformEnds
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FirstEnd As Object
  End Class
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
  Public Class AutoT_AppVersion
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Substring(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_AnnotationMgr_Annotation
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AnchorObjTag As Object
    Public AnchorType As Object
    Public Hidden As Object
    Public NumScenariosShown As Object
    Public OwnerForm As Object
    Public Function RemoveScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Selected As Object
    Public ShowInAllScenarios As Object
    Public Function ShowInScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowLine As Object
    Public ShowOnVR As Object
    Public ShowText As Object
    Public ShowTextBox As Object
    Public Text As Object
  End Class
  Public Class AutoT_AutoT_AutoT_DetailedTeeCheck_Form_JctTeeWye_JTeeWye_DiagramArrangementMode
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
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
  Public Class AutoT_AutoT_AutoT_Dialog_Mod_FormSizingSummary_BuildTreeData_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_AutoT_Graph_UC_GraphGraphset_Format_FormatChildList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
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
  Public Class AutoT_AutoT_AutoT_ParameterData_UnitIndustries_Count
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_AutoT_SystemData_ProjectFluid_FluidNameAlias
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Trim As Object
  End Class
  Public Class AutoT_AutoT_AutoT_SystemData_ProjectFluid_FluidSolid
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public d50Meters As Object
    Public DensityUnits As Object
    Public Function GetDensityValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SolidName As Object
  End Class
  Public Class AutoT_AutoT_AutoT_SystemData_ProjectFluid_NSLScaleData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function SetupArraysInSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_AutoT_SystemData_ProjectFluid_RefPropComposition
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Length As Object
  End Class
  Public Class AutoT_AutoT_CommonSort_sortsetEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public sortsetAll As Object
  End Class
  Public Class AutoT_AutoT_ComponentData_AddLossMgr_AddLossItem
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetDisplayName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ID As Object
  End Class
  Public Class AutoT_AutoT_ComponentData_ParameterData_UnitIndustries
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
    Public Count As Object
    Public Function Remove(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_ComponentData_ScenarioMgr_ActiveScenario
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ScenarioDataSavedFlag As Object
    Public Function UnarchiveGSCGoalData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnarchiveGSCVariableData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_ComponentData_ScenarioMgr_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_ComponentData_ScenarioMgr_Scenario
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function FindObjIndexInScenarioList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FullPath As Object
    Public Function GetJctTagAndNameFromList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPipeTagAndNameFromList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Name As Object
    Public NumScenarioJctsTotal As Object
    Public NumScenarioPipesTotal As Object
    Public Function ResetOutputReference(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_ComponentData_SystemData_AmbientPressureTable
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_ComponentData_SystemData_ViscosityData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public NonNewtonianOption As Object
    Public wa As Object
  End Class
  Public Class AutoT_AutoT_ComponentData_WorkspacePref_ClosedJctSymbol
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_ComponentData_WorkspacePref_GSCGoal
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_ComponentData_WorkspacePref_GSCVariable
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_ComponentData_WorkspacePref_PipeFittingSymbol
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_DatabaseObj_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_DesignAlertMgr_DesignAlertSet
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DASetName As Object
    Public DASetObjType As Object
    Public Function DesignAlertParam(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDesignAlertParams As Object
  End Class
  Public Class AutoT_AutoT_DetailedTeeCheck_Form_JctTeeWye_JTeeWye
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DiagramArrangementMode As Global.CodeBase.AutoT_AutoT_AutoT_DetailedTeeCheck_Form_JctTeeWye_JTeeWye_DiagramArrangementMode
    Public LossType As Object
  End Class
  Public Class AutoT_AutoT_DetailedTeeCheck_Form_TeeWye_arrangementMode
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AutoArrange As Object
    Public UserArrange As Object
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
  Public Class AutoT_AutoT_Dialog_Mod_FormSizingSummary_BuildTreeData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_AutoT_Dialog_Mod_FormSizingSummary_BuildTreeData_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_AutoT_Dialog_Mod_FormSizingSummary_BuildTreeData_Item)
      End Set
    End Property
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
  Public Class AutoT_AutoT_GraphTransient_GradelineGroups_Item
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
  Public Class AutoT_AutoT_GraphTransient_ProfileGroups_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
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
  Public Class AutoT_AutoT_JctDeltas_JctDeltaUnits
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Trim As Object
  End Class
  Public Class AutoT_AutoT_JctObj_JPump
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_JunctionCommon_JPump_PumpConfig
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_MsgMgrMessage_msgFragments_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_MsgMgrMessage_objID_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_OptimizationData_DependentDesignJctMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ReconstructOnLoad(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_OptimizationData_DOTCtrlData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ParamName As Object
    Public ParamVal As Object
  End Class
  Public Class AutoT_AutoT_OptimizationData_GACtrlData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ParamName As Object
    Public ParamVal As Object
  End Class
  Public Class AutoT_AutoT_OptimizationData_InfoOnlyCostTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Contains(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoT_AutoT_Output_Mod_Language_OutputParamHeadingEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HeadingPipe As Object
  End Class
  Public Class AutoT_AutoT_ParameterData_DefaultElevationUnits
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Trim As Object
  End Class
  Public Class AutoT_AutoT_ParameterData_PumpSumParamENUM
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PumpParamPDAccHeadTotal_ft As Object
  End Class
  Public Class AutoT_AutoT_ParameterData_UnitIndustries
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Count As Object
  End Class
  Public Class AutoT_AutoT_Pipe_Cls_HTResistance_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optControlTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optControlTypeHead As Object
    Public optControlTypeIPressure As Object
    Public optControlTypeQ As Object
    Public optControlTypeQmass As Object
    Public optControlTypeSuctionHead As Object
    Public optControlTypeSuctionPressure As Object
    Public optControlTypeVelocity As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optCurveFitTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OptCurveFitTypeConst As Object
    Public OptCurveFitTypeData As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optFlowTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optFlowTypeMass As Object
    Public optFlowTypeVolume As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optiDraw4PumpCategoryEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OnlyCentrifugal As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optStartupSpeedTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SpeedPctRated As Object
    Public SpeedPctSync As Object
    Public SpeedRPM As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optTransModelEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optTransModelBothway As Object
    Public optTransModelImpCms As Object
    Public optTransModelManeuver As Object
    Public optTransModelNone As Object
    Public optTransModelSS As Object
    Public optTransModelSSF As Object
    Public optTransModelStartup As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_optVariationTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optVariationTypeBladeTrim As Object
    Public optVariationTypeFixedSpeed As Object
    Public optVariationTypeNone As Object
  End Class
  Public Class AutoT_AutoT_Pump_clsPump_PumpTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ptProgrammed As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_BALEndEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public dsEnd As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_GSCVariableTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public gscImpellerSize As Object
    Public gscLoading As Object
    Public gscPressure As Object
    Public gscPressureHeadDifference As Object
    Public gscRPM As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_ImpellVarMethodEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ImpellerDiameter As Object
    Public ImpellerRatio As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_OutputValueOptionsEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PumpTooLow As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_PD_FlowrateTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public NumberHeadsOperating As Object
    Public NumberHeadsOperatingAndRPM As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_PumpCategoryEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PDPump As Object
    Public PumpAsTurbine As Object
    Public StandardPump As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_PumpControlTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Dieff_VS_Flow As Object
    Public DieffDS_Press As Object
    Public DP_Press As Object
    Public DS_Press As Object
    Public Flow As Object
    Public NoControllerPump As Object
    Public US_Press As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_pumpTransientModelEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public UserSpecifiedSpeedvsTime As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_PumpTypeEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Flow As Object
    Public Mass As Object
    Public Power As Object
    Public Pressure As Object
    Public Speed As Object
    Public StaticPressure As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_SlurryDerateMethodEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SlurryDerateHRWallingford As Object
  End Class
  Public Class AutoT_AutoT_Pump_Enums_TransientModelStatusEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public transientmodelNone As Object
    Public transientmodelUserDefinedPumpSpeed As Object
  End Class
  Public Class AutoT_AutoT_Pump_Texts_MeasureType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Density As Object
    Public Dimension As Object
    Public FlowMass As Object
    Public FlowVol As Object
    Public Head As Object
    Public MomentofInertia As Object
    Public Power As Object
    Public Pressure As Object
    Public Temperature As Object
    Public tmPercent As Object
  End Class
  Public Class AutoT_AutoT_ScenarioMgr_ActiveScenario
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ScenarioOutputFileName As Object
    Public ScenarioTypeFlag As Object
    Public TransientOutputFileName As Object
    Public Function UpdateCurrentScenarioGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateCurrentScenarioSettings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_SizingConfigPanel_Form_FormChecklist_CheckListUC_OnForm
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LBL_Check_OptControl_DoubleClick(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_SolveMod_CComponent_eComponentType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CompTypeCheckValve As Object
    Public CompTypeOrifice As Object
    Public CompTypeReliefValve As Object
    Public CompTypeScreen As Object
    Public CompTypeValve As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_GSCData_DOTCtrlData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ParamVal As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_JctHeatExch_JHeatExch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HexType As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_JctTank_JTank
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BottomTankElevationFt As Object
    Public KnownParametersInitially As Object
    Public LevelChangeNew As Object
    Public LevelChangeOld As Object
    Public Function PipeElevFt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TankElevationBottom As Object
    Public TankElevationBottomUnits As Object
    Public TankType As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_JctV_StagOption
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MinorStag As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_PipeSizeRange_DiscreteHeightList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public TrueDuctHeight As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_PipeSizeRange_DiscreteSizeList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MSize As Object
    Public MType As Object
    Public TrueDiameter As Object
    Public UniquePipeIndex As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_PipeSizeRange_DiscreteWidthList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public TrueDuctWidth As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_RefProp_DynamicPropertyEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BETA As Object
    Public Cp As Object
    Public Density As Object
    Public Enthalpy As Object
    Public ThermalConductivity As Object
    Public Viscosity As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_ScenarioManager_outscenDispCurrentEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public outscenDispCurrentBoth As Object
    Public outscenDispCurrentFirst As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_ScenarioManager_outscenNameEnum
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public outscenNameShort As Object
  End Class
  Public Class AutoT_AutoT_SolveMod_ViscosityData_ViscosityUnitsENUM
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public centipoise As Object
  End Class
  Public Class AutoT_AutoT_StartupControl_Form_RecentFluidList_Pressure
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_StartupControl_Form_RecentFluidList_Temperature
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_SystemData_AmbientPressSubZeroDensity
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_SystemData_AmbientPressure
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_SystemData_AmbientPressureTable
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public NumDataPoints As Object
    Public Function SetupArraysInSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public XUnits As Object
    Public Function XValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoT_SystemData_ProjectFluid
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CPNumFluidsInMixture As Object
    Public DensityPureFluid As Object
    Public DensitySolids As Object
    Public DensityUnits As Object
    Public FluidName As Object
    Public FluidNameAlias As Global.CodeBase.AutoT_AutoT_AutoT_SystemData_ProjectFluid_FluidNameAlias
    Public FluidSolid As Global.CodeBase.AutoT_AutoT_AutoT_SystemData_ProjectFluid_FluidSolid
    Public FluidType As Object
    Public Function GetDensityValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSpecificHeatValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetThermalConductivityValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetVaporPressureValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetViscosityValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IndependentVariableType As Object
    Public MaxTemp As Object
    Public MinTemp As Object
    Public NewViscosity As Object
    Public NewViscosityUnits As Object
    Public NSLScaleData As Global.CodeBase.AutoT_AutoT_AutoT_SystemData_ProjectFluid_NSLScaleData
    Public NumSolidsAdded As Object
    Public OverrideViscosity As Object
    Public RefPropComposition As Global.CodeBase.AutoT_AutoT_AutoT_SystemData_ProjectFluid_RefPropComposition
    Public SolidConcentration As Object
    Public SolidConcentrationType As Object
    Public SolidConcentrationUnits As Object
    Public SolidMassFraction As Object
    Public SolidVolFraction As Object
    Public SpecificHeatUnits As Object
    Public TemperatureUnits As Object
    Public ThermalConductivityUnits As Object
    Public VaporPressureUnits As Object
    Public ViscosityPureFluid As Object
    Public ViscosityUnits As Object
  End Class
  Public Class AutoT_AutoT_SystemData_ViscosityData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Constants(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetViscText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Model As Object
    Public PulpType As Object
    Public Function StockTextBH(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function StockTextDuffy(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Value(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ViscosityConstantUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ViscosityModelIndex As Object
    Public wa As Object
  End Class
  Public Class AutoT_AutoT_SystemProperties_ProjectFluid_CPMixture
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_Units_Mod_UnitFamily_UnitType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Status As Object
    Public UnitSystem As Object
  End Class
  Public Class AutoT_AutoT_WorkspacePref_ClosedJctSymbol
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_WorkspacePref_ClosedPipeSymbol
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_WorkspacePref_WkspFont
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Style As Object
  End Class
  Public Class AutoT_AutoTC_ComponentData_RawDataManager_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetMaxXValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
  End Class
  Public Class AutoT_AutoTC_ComponentData_RawDataManager_RawDataSet
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddRefObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveRefObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoTC_DatabaseObj_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetDBSectionHeader(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Public Class AutoT_AutoTC_JctOutputParams_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputCtrlName As Object
  End Class
  Public Class AutoT_AutoTC_PipeObj_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function UpdateLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_AutoTC_PipeOutputParams_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputCtrlName As Object
  End Class
  Public Class AutoT_AutoTC_RawDataManager_RawDataSet
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
  End Class
  Public Class AutoT_AutoTC_WkspGroups_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GroupName As Object
    Public GroupType As Object
    Public NumPipes As Object
  End Class
  Public Class AutoT_Bend_Angle
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_Bend_R_D
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_CGraphSetFormat_FormatChildList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GraphFormatIndex As Object
    Public KeepHeader As Object
    Public KeepX As Object
    Public KeepY As Object
    Public KeepY2 As Object
    Public PrevGraphType As Object
    Public PrevXParm As Object
    Public PrevXUnits As Object
    Public PrevY2Parm As Object
    Public PrevY2Units As Object
    Public PrevYParm As Object
    Public PrevYUnits As Object
  End Class
  Public Class AutoT_CheckValve_checkvalveInertiaType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SwingCheck As Object
    Public TranslatingDisk As Object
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
  Public Class AutoT_CommonStrings_RightX
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Trim(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_AddLossMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AddLossItem() As Global.CodeBase.AutoT_AutoT_ComponentData_AddLossMgr_AddLossItem
    Public Function GetAddLossCatText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSourceLetterFromNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadUsedLosses(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_AnnotationMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ClearImages(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadAllAnnotations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_Bookmarks
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ReadAllBookmarks(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_cFlowType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DimensionlessCv As Object
    Public Mass As Object
    Public Velocity As Object
    Public Volumetric As Object
  End Class
  Public Class AutoT_ComponentData_cJunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Check_Valve As Object
    Public Generic_Comp As Object
    Public HeatExch As Object
    Public Orifice As Object
    Public Relief_Valve As Object
    Public Screen As Object
    Public Spray_Nozzle As Object
    Public Valve As Object
    Public Venturi As Object
  End Class
  Public Class AutoT_ComponentData_cLossType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ResistanceCurveData As Object
  End Class
  Public Class AutoT_ComponentData_cRVType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Safety As Object
  End Class
  Public Class AutoT_ComponentData_cValueSource
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FortranTableUse As Object
  End Class
  Public Class AutoT_ComponentData_DatabaseObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DBCategory As Object
    Public Function GetDBSectionHeader(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetScaleTableFlag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumUserCostMultipliers As Object
    Public Function UserCostMultiplier(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_DesignAlertMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ClearAllDAHitStatus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CreateNewDASet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DeleteDesignAlert(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DesignAlertSet() As Global.CodeBase.DesignAlertGroup
    Public Function FillDesignAlertTreeView(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCalcOutputParamIDFromAlertParam(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDAIndexFromName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDAIndexFromSetID(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MakeAllDASetsValidForApp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function MoveDesignAlertSet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadAllDesignAlerts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReMapAllObjectsAndSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RenameDesignAlertSet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveAllDesignAlerts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_GeneralPref
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public EnterToCloseForm As Object
    Public ExtrapolateData As Object
    Public FilesInUnicode As Object
    Public NFPAAccessMode As Object
    Public NFPAAmbientPressure As Object
    Public NFPAAmbientPressureUnits As Object
    Public NFPAHWValue As Object
    Public NumBackups As Object
    Public PromptWhenOpening As Object
    Public SaveLastScenario As Object
  End Class
  Public Class AutoT_ComponentData_JctDeltas
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DeltaType As Object
    Public DownJct As Object
    Public JctDeltaUnits As Object
    Public UpJct As Object
  End Class
  Public Class AutoT_ComponentData_JctTransGraphOutputParams
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputCtrlName As Object
    Public UnitType As Object
  End Class
  Public Class AutoT_ComponentData_JunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jtFlowRegulating As Object
    Public jtRELIEF_VALVE As Object
    Public jtSPRAY As Object
    Public jtTANK As Object
  End Class
  Public Class AutoT_ComponentData_MDPref
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DataChangeColor As Object
    Public DataChangeType As Object
    Public FixedColColor As Object
    Public HeaderColor As Object
    Public IncludeBillOfMaterials As Object
    Public MDDisplayType As Object
    Public NumScenarioColors As Object
    Public PipeElevStyle As Object
    Public Function ScenarioColors(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowDesignAlerts As Object
    Public ShowGridsBW As Object
    Public ShowJctConnectors As Object
    Public ShowJctRawData As Object
  End Class
  Public Class AutoT_ComponentData_ParameterData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DefaultMaterial As Object
    Public FlowType As Object
    Public PowerEffType As Object
    Public PreferredUnits As Object
    Public PressureType As Object
    Public SIDefault As Object
    Public UnitFilter As Object
    Public UnitIndustries As Global.CodeBase.AutoT_AutoT_ComponentData_ParameterData_UnitIndustries
    Public UnitSystem As Object
  End Class
  Public Class AutoT_ComponentData_PipeCostDatabase
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetGlobalMultiplierHeader(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_PipeMaterialList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Name As Object
  End Class
  Public Class AutoT_ComponentData_ReliefValveType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public rvtPRESSURE_REGULATING As Object
  End Class
  Public Class AutoT_ComponentData_ScenarioMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_ComponentData_ScenarioMgr_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_ComponentData_ScenarioMgr_Item)
      End Set
    End Property
    Public ActiveScenario As Global.CodeBase.AutoT_AutoT_ComponentData_ScenarioMgr_ActiveScenario
    Public Function AddToSelectedScenarios(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BuildRawDataScenarioData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearAllButBaseScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearDuplicateOutFiles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearSelectedScenarios(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurrentNumber As Object
    Public CurrentPathName As Object
    Public Function DeleteAllUnSavedOutFiles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DoesCurrentHaveDataAvailable(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsScenarioADescendantOf(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MSOutputNameFormat As Object
    Public NumberOfSelectedScenarios As Object
    Public NumScenarios As Object
    Public ProcessingUnarchive As Object
    Public Function ReadAndConvertAllScenarios(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Scenario() As Global.CodeBase.AutoT_AutoT_ComponentData_ScenarioMgr_Scenario
    Public Function ScenarioManagerRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetAllJctDataObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetRawDataRefForScenarios(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnarchiveOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ComponentData_SizingPrefs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LoadDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadSizingPrefs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SNPOrientation As Object
  End Class
  Public Class AutoT_ComponentData_SystemData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AltLossFactorMethod As Object
    Public AmbientPressSubZeroDenity_Lbm_p_ft3 As Object
    Public AmbientPressureTable As Global.CodeBase.AutoT_AutoT_ComponentData_SystemData_AmbientPressureTable
    Public AmbientPressureVariation As Object
    Public ATKFMethod As Object
    Public ChempakPhase As Object
    Public ConstantDensity As Object
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Density As Object
    Public DensityUnits As Object
    Public Gravity As Object
    Public InterpolationAccuracy As Object
    Public KCorrectForNonnewtonian As Object
    Public KCorrectForNonnewtonianJctsUsed As Object
    Public KCorrectForNonnewtonianMethod As Object
    Public NumberOfProjectFluids As Object
    Public PAmbientPSIA As Object
    Public ProjectFluid() As Global.CodeBase.Fluid
    Public ReTransLam As Object
    Public ReTransTurb As Object
    Public Temperature As Object
    Public TemperatureUnits As Object
    Public UseATKFInTurbulent As Object
    Public VariableProperties As Object
    Public ViscosityData As Global.CodeBase.AutoT_AutoT_ComponentData_SystemData_ViscosityData
  End Class
  Public Class AutoT_ComponentData_TransientControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Frequency As Object
    Public StartTime As Object
    Public StartTimeSeconds As Object
    Public StopTime As Object
    Public TimeUnits As Object
    Public TotalTimeSteps As Object
  End Class
  Public Class AutoT_ComponentData_WkspGroups
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Apply As Object
    Public Fluidname As Object
    Public FluidType As Object
    Public GroupName As Object
    Public NumPipes As Object
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Temperature As Object
    Public TemperatureUnits As Object
  End Class
  Public Class AutoT_ComponentData_WorkspacePref
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BackgroundPictureScaling As Object
    Public ClosedJctColor As Object
    Public ClosedJctSymbol As Global.CodeBase.AutoT_AutoT_ComponentData_WorkspacePref_ClosedJctSymbol
    Public ClosedPipeStyle As Object
    Public GSCGoal As Global.CodeBase.AutoT_AutoT_ComponentData_WorkspacePref_GSCGoal
    Public GSCVariable As Global.CodeBase.AutoT_AutoT_ComponentData_WorkspacePref_GSCVariable
    Public PipeColor As Object
    Public PipeDrawMode As Object
    Public PipeFittingSymbol As Global.CodeBase.AutoT_AutoT_ComponentData_WorkspacePref_PipeFittingSymbol
    Public ShowGrid As Object
    Public UseClosedSymbols As Object
  End Class
  Public Class AutoT_ControlValve_OpenPctInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
    Public Function YUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_CostSettings
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CostDataType As Object
    Public CostLevel As Object
    Public CostType As Object
    Public EnergyCostPerUnits As Object
    Public EnergyCostSource As Object
    Public EnergyCostUnits As Object
    Public EnergyCostValue As Object
    Public InflationRate As Object
    Public InterestRate As Object
    Public NumCostTypes As Object
    Public RatePerPeriod As Object
    Public SystemLife As Object
    Public SystemLifeUnits As Object
    Public UserCostUnits As Object
  End Class
  Public Class AutoT_CustomizeIcon_Form_JunctionImages
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetNextRotation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_DatabaseObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_DatabaseObj_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_DatabaseObj_Item)
      End Set
    End Property
    Public Function GetDBSectionHeader(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_DesignAlertGroup_DesignAlertParam
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GetDisplayString As Object
    Public MinMax As Object
    Public Parameter As Object
    Public Units As Object
    Public Value As Object
  End Class
  Public Class AutoT_DesignAlertGroup_NumDesignAlertParams
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_DesignAlertMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddDAHitsToMessageManager(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CreateNewDASet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DesignAlertSet() As Global.CodeBase.AutoT_AutoT_DesignAlertMgr_DesignAlertSet
    Public Function FillDesignAlertTreeView(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCalcOutputParamIDFromAlertParam(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDAIndexFromName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDAIndexFromSetID(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDesignAlertSets As Object
    Public Function ReMapAllObjectsAndSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RestoreObjectsToWhatIsInManager(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveAllDesignAlerts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_DesignRequirementMgr_ConstraintSet
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ConstraintType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConstraintUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConstraintUnitType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConstraintValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SetName As Object
  End Class
  Public Class AutoT_DetailedTeeCheck_Form_JctTeeWye
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctIndex As Object
    Public JTeeWye As Global.CodeBase.AutoT_AutoT_DetailedTeeCheck_Form_JctTeeWye_JTeeWye
    Public Number As Object
    Public Function PipeNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_DetailedTeeCheck_Form_TeeWye
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public arrangementMode As Global.CodeBase.AutoT_AutoT_DetailedTeeCheck_Form_TeeWye_arrangementMode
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
  Public Class AutoT_Dialog_Mod_AppProtectionID
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Length As Object
    Public Function Substring(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Public Class AutoT_Dialog_Mod_FormSizingSummary
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BuildTreeData As Global.CodeBase.AutoT_AutoT_Dialog_Mod_FormSizingSummary_BuildTreeData
  End Class
  Public Class AutoT_Dialog_Mod_GeneralPipeDataObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function BuildMDParams(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Fluid_CPMixture
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Fluid_IR As Object
    Public Fluidname As Object
    Public MixtureFraction As Object
  End Class
  Public Class AutoT_Fluid_NSLScaleData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public NumDataPoints As Object
  End Class
  Public Class AutoT_GeneralPref
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AutoSaveMinutes As Object
    Public ConfirmClearOutput As Object
    Public EnterToCloseForm As Object
    Public ExtrapolateData As Object
    Public HighlightColor As Object
    Public HighlightRequired As Object
    Public NFPAAccessMode As Object
    Public NFPAAmbientPressure As Object
    Public NFPAAmbientPressureUnits As Object
    Public NFPAHWValue As Object
    Public NumBackups As Object
    Public PromptWhenOpening As Object
    Public SaveLastScenario As Object
    Public ShowOrthoTips As Object
    Public ShowStartUpWindow As Object
    Public ShowTipAtStartup As Object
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
  End Class
  Public Class AutoT_GlobalDeclarations_HT
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Convection As Object
    Public Convection_HeatFlux As Object
    Public Convection_HeatTrace As Object
  End Class
  Public Class AutoT_GlobalDeclarations_JctHeatExch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JHeatExch As Global.CodeBase.AutoT_AutoT_GlobalDeclarations_JctHeatExch_JHeatExch
  End Class
  Public Class AutoT_GlobalDeclarations_MessageManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function addMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_GlobalDeclarations_OutputType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Single_line As Object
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
  Public Class AutoT_GraphTransient_GradelineGroups
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphTransient_GradelineGroups_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphTransient_GradelineGroups_Item)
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
  Public Class AutoT_GraphTransient_ProfileGroups
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_GraphTransient_ProfileGroups_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_GraphTransient_ProfileGroups_Item)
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
  Public Class AutoT_HeatExchanger_HeatExchangerType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BasedOnConstantUAndMdot As Object
    Public BasedOnConstantUSteamQuality As Object
    Public BasedOnCounterFlow As Object
    Public BasedOnParallelFlow As Object
    Public NONE As Object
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
  Public Class AutoT_JctDeltas
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DeltaType As Object
    Public DownJct As Object
    Public JctDeltaUnits As Global.CodeBase.AutoT_AutoT_JctDeltas_JctDeltaUnits
    Public UpJct As Object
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
  Public Class AutoT_JunctionCommon_CostItem
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CostDBDesc As Object
    Public CostDBIndex As Object
    Public CostFileName As Object
  End Class
  Public Class AutoT_JunctionCommon_GoJunction
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AFTAnchoredAnnotation As Object
  End Class
  Public Class AutoT_JunctionCommon_jcttypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctTypeSystemCurve As Object
  End Class
  Public Class AutoT_JunctionCommon_JTeeWye
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Angle As Object
    Public DiagramArrangementMode As Object
    Public DiagramFlipped As Object
    Public LossType As Object
    Public Rotation As Object
    Public TYType As Object
  End Class
  Public Class AutoT_JunctionCommon_JunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ControlValve As Object
    Public Pump As Object
  End Class
  Public Class AutoT_JunctionCommon_JWeir
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function HydroPressAtPipe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IsReferencePressure As Object
    Public LiquidDownElevationFt As Object
    Public LiquidUpElevationFt As Object
    Public NotchElevation As Object
    Public NotchElevationUnits As Object
    Public Function PipeDepthFt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SurfacePressureSolver As Object
    Public TankDensity As Object
    Public Function UpdatePipeDepthData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UseDownstreamAreaData As Object
  End Class
  Public Class AutoT_JunctionCommon_Number
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_JunctionCommon_ObjectType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Jct As Object
  End Class
  Public Class AutoT_JunctionCommon_SpecificJunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BalanceEnergy As Object
    Public BaseAreaType As Object
    Public CurveFitType As Object
    Public Function FindConstraint(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctHasPipeValues As Object
    Public JctHasRestrictedArea As Object
    Public Function K_In(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_Out(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LossMultiplierValue As Object
    Public RestrictedArea As Object
    Public RestrictedAreaUnits As Object
    Public Function SteadyTransientConsistent(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_JunctionCommon_TransientData0
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_JunctionCommon_TransientData1
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_LanguageObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetLangString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GetUserLanguage As Object
    Public Function GiveUpdateMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputLanguage As Object
    Public Function SetOutputParameterGroupPhrasesForSingleParameter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateLanguage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UserFileName As Object
  End Class
  Public Class AutoT_MsgMgrMessage_msgFragments
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_MsgMgrMessage_msgFragments_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_MsgMgrMessage_msgFragments_Item)
      End Set
    End Property
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoT_MsgMgrMessage_objID
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_MsgMgrMessage_objID_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_MsgMgrMessage_objID_Item)
      End Set
    End Property
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_MsgMgrMessage_paramList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetEnumerator() As Global.System.Collections.IEnumerator
      Return Nothing
    End Function
    Public Count As Object
  End Class
  Public Class AutoT_Optimization_Mod_OptLevel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OptLevelModerate As Object
  End Class
  Public Class AutoT_OptimizationData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DependentDesignCase As Object
    Public DependentDesignJctMgr As Global.CodeBase.AutoT_AutoT_OptimizationData_DependentDesignJctMgr
    Public DOTCtrlData() As Global.CodeBase.AutoT_AutoT_OptimizationData_DOTCtrlData
    Public GACtrlData() As Global.CodeBase.AutoT_AutoT_OptimizationData_GACtrlData
    Public GeneralStrategy As Object
    Public InfoOnlyCostTypes As Global.CodeBase.AutoT_AutoT_OptimizationData_InfoOnlyCostTypes
    Public LockAfterRun As Object
    Public Method As Object
    Public MinMaxFlag As Object
    Public NumDOTCtrlData As Object
    Public NumGACtrlData As Object
    Public NumObjectiveCostTypes As Object
    Public ObjectiveCategory As Object
    Public Function ObjectiveCostType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ObjScaleFactor As Object
    Public OptimizeLevel As Object
    Public OptIterIsFunctionCall As Object
    Public PanelLockStatus As Object
  End Class
  Public Class AutoT_Output_Mod_Language
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputParamHeadingEnum As Global.CodeBase.AutoT_AutoT_Output_Mod_Language_OutputParamHeadingEnum
  End Class
  Public Class AutoT_OutputData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BalanceDetail As Object
    Public DesignAlertBackColor As Object
    Public DesignAlertReverseColors As Object
    Public DetailedOptControls As Object
    Public Digits As Object
    Public DisplayOrderCostReport() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderForceSum() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderHexSum() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderHexTrans() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderJct() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderJctTrans() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPipe() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPipeHT() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPipeInternal() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPipeOpt() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPipeTrans() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPumpSum() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderPumpTrans() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderSlurry() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderSlurryTrans() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderTankSum() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderTankTrans() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderValveSum() As Global.CodeBase.OutputDisplayStruct
    Public DisplayOrderValveTrans() As Global.CodeBase.OutputDisplayStruct
    Public DontShowZeroCost As Object
    Public GroupPipeCosts As Object
    Public HighlightOpt As Object
    Public IsThereOutput As Object
    Public ItemsNumDecimal As Object
    Public JustLoaded As Object
    Public MultiScenDisplay As Object
    Public NeedToCheckChildOutput As Object
    Public NFPAGroupName As Object
    Public NumCostReportParamsUsed As Object
    Public NumForceSumParamsUsed As Object
    Public NumHexSumParamsUsed As Object
    Public NumHexTransSumParamsUsed As Object
    Public NumJctParamsUsed As Object
    Public NumJctTransParamsUsed As Object
    Public NumPipeHTParamsUsed As Object
    Public NumPipeOptParamsUsed As Object
    Public NumPipeParamsUsed As Object
    Public NumPipeTransParamsUsed As Object
    Public NumPumpSumParamsUsed As Object
    Public NumPumpTransSumParamsUsed As Object
    Public NumSlurryParamsUsed As Object
    Public NumSlurryTransParamsUsed As Object
    Public NumTankSumParamsUsed As Object
    Public NumTankTransSumParamsUsed As Object
    Public NumValveSumParamsUsed As Object
    Public NumValveTransSumParamsUsed As Object
    Public OutputReference As Object
    Public OutputToFile As Object
    Public OutputToPrinter As Object
    Public SaveModel As Object
    Public ShowOptOnly As Object
    Public ShowResultsDiagCol As Object
    Public ShowSubTotalsOnly As Object
    Public TimeFormat As Object
    Public TimeFormatIndex As Object
    Public Title As String
    Public UnitStyle As Object
    Public WrapHeaders As Object
  End Class
  Public Class AutoT_ParameterData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ControlValveDefaultAlwaysControl As Object
    Public DefaultElevation As Object
    Public DefaultElevationUnits As Global.CodeBase.AutoT_AutoT_ParameterData_DefaultElevationUnits
    Public DefaultMaterial As Object
    Public DesignFactorHeatTransfer As Object
    Public DesignFactorJct As Object
    Public DesignFactorPipe As Object
    Public DesignFactorPipeLosses As Object
    Public DesignFactorPump As Object
    Public ElevationSpecified As Object
    Public FlowType As Object
    Public LastMaterial As Object
    Public LastSize As Object
    Public LastType As Object
    Public LossType As Object
    Public MaxDataPointsInTablesThisModel As Object
    Public PowerEffType As Object
    Public PreferredUnits() As String
    Public PressureType As Object
    Public PumpSumParamENUM As Global.CodeBase.AutoT_AutoT_ParameterData_PumpSumParamENUM
    Public SIDefault As Object
    Public TankDefaultUseElevation As Object
    Public UnitFilter As Object
    Public UnitIndustries As Object
    Public UnitSystem As Object
    Public UseLastPipeAsDefault As Object
  End Class
  Public Class AutoT_Pipe_Cls_GoPipe
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AFTAnchoredAnnotation As Object
  End Class
  Public Class AutoT_Pipe_Cls_HTResistance
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AutoT_Pipe_Cls_HTResistance_Item
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AutoT_Pipe_Cls_HTResistance_Item)
      End Set
    End Property
    Public Applied As Object
    Public Conductivity As Object
    Public ConductivitySourceType As Object
    Public ConvectionCoeff As Object
    Public HTAreaRatio As Object
    Public Thickness As Object
  End Class
  Public Class AutoT_Pipe_Cls_JctConstants
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public vbDwnstrm As Object
    Public vbUpstrm As Object
  End Class
  Public Class AutoT_Pipe_Cls_PipeColor
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public IsEmpty As Object
  End Class
  Public Class AutoT_Pipe_Cls_PipeWallHT
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Double
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Double)
      End Set
    End Property
    Public Function CreateSections(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumSections As Object
    Public Function Temp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Pipe_Cls_PointEnd
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public X As Object
    Public Y As Object
  End Class
  Public Class AutoT_Pipe_Cls_ViscosityData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PulpType As Object
    Public Function Value(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ViscosityModelIndex As Object
    Public wa As Object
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
  Public Class AutoT_Pump_clsPump
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optControlTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optControlTypeEnum
    Public optCurveFitTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optCurveFitTypeEnum
    Public optFlowTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optFlowTypeEnum
    Public optiDraw4PumpCategoryEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optiDraw4PumpCategoryEnum
    Public optStartupSpeedTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optStartupSpeedTypeEnum
    Public optTransModelEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optTransModelEnum
    Public optVariationTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_optVariationTypeEnum
    Public PumpTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_clsPump_PumpTypeEnum
  End Class
  Public Class AutoT_Pump_ConnectionStatus
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public eConnComplete As Object
    Public eConnIncomplete As Object
  End Class
  Public Class AutoT_Pump_Enums
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BALEndEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_BALEndEnum
    Public GSCVariableTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_GSCVariableTypeEnum
    Public ImpellVarMethodEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_ImpellVarMethodEnum
    Public OutputValueOptionsEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_OutputValueOptionsEnum
    Public PD_FlowrateTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_PD_FlowrateTypeEnum
    Public PumpCategoryEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_PumpCategoryEnum
    Public PumpControlTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_PumpControlTypeEnum
    Public pumpTransientModelEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_pumpTransientModelEnum
    Public PumpTypeEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_PumpTypeEnum
    Public SlurryDerateMethodEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_SlurryDerateMethodEnum
    Public TransientModelStatusEnum As Global.CodeBase.AutoT_AutoT_Pump_Enums_TransientModelStatusEnum
  End Class
  Public Class AutoT_Pump_FathomModelStates
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PumpAsTurbine As Object
  End Class
  Public Class AutoT_Pump_JunctionDataListsRUN
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jctRunList As Object
  End Class
  Public Class AutoT_Pump_JunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public eJpump As Object
  End Class
  Public Class AutoT_Pump_optI4MDParamType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optI4MDParamControlIfExceeded As Object
    Public optI4MDParamControlPressStag As Object
    Public optI4MDParamControlType As Object
    Public optI4MDParamControlValue As Object
    Public optI4MDParamEventAbsTime As Object
    Public optI4MDParamEventFirstLocation As Object
    Public optI4MDParamEventFirstObject As Object
    Public optI4MDParamEventOperator As Object
    Public optI4MDParamEventParameter As Object
    Public optI4MDParamEventSecondLocation As Object
    Public optI4MDParamEventSecondObject As Object
    Public optI4MDParamFlowType As Object
    Public optI4MDParamFourQuadAngle As Object
    Public optI4MDParamFourQuadDef As Object
    Public optI4MDParamFourQuadRat As Object
    Public optI4MDParamImpellerData As Object
    Public optI4MDParamMotorPercent As Object
    Public optI4MDParamMotorPumpType As Object
    Public optI4MDParamMotorScale As Object
    Public optI4MDParamMotorType As Object
    Public optI4MDParamPdFLowrateType As Object
    Public optI4MDParamPressType As Object
    Public optI4MDParamPumpCheckClosed As Object
    Public optI4MDParamStartupSpeed As Object
    Public optI4MDParamSubmergedPump As Object
    Public optI4MDParamThermEffType As Object
    Public optI4MDParamThermPercent As Object
    Public optI4MDParamViscCorrType As Object
  End Class
  Public Class AutoT_Pump_optObjSPType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public optobjSpIsNoSolution As Object
  End Class
  Public Class AutoT_Pump_PumpControlType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Constant As Object
    Public FlowConstant As Object
    Public FlowPercent As Object
    Public PressureConstant As Object
    Public PressurePercent As Object
    Public SuctPressureConstant As Object
    Public SuctPressurePercent As Object
  End Class
  Public Class AutoT_Pump_PumpCurveFitTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public QydNormalizedCurveFit As Object
  End Class
  Public Class AutoT_Pump_pumpflowType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PumpFlowMass As Object
    Public PumpFlowVolume As Object
    Public USGPM As Object
  End Class
  Public Class AutoT_Pump_PumpFlowTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MassFlowValue As Object
    Public VolumeFlowValue As Object
  End Class
  Public Class AutoT_Pump_PumpParam
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AbsoluteData As Object
    Public AORSettings As Object
    Public BleedLinks As Object
    Public CE As Object
    Public CH As Object
    Public CheckValve As Object
    Public ControlSetting As Object
    Public ControlType As Object
    Public CQ As Object
    Public CurrentConfiguration As Object
    Public CurveFit As Object
    Public Dens As Object
    Public DesignRequirementList As Object
    Public Efficiency As Object
    Public EffPowConstants As Object
    Public FirstDataExists As Object
    Public FirstMDEvent As Object
    Public FlowRate As Object
    Public ImpellerRatio As Object
    Public MinimimSpeed As Object
    Public NominalEfficiency As Object
    Public NominalNPSH As Object
    Public NPSHConstants As Object
    Public NPSHExponent As Object
    Public NPSHRef As Object
    Public NumPumps As Object
    Public PDPumpAccelHead As Object
    Public PipingGroup As Object
    Public PORSettings As Object
    Public PumpCategory As Object
    Public PumpConstants As Object
    Public PumpType As Object
    Public ReferenceInletCond As Object
    Public RepeatTransient As Object
    Public Runout As Object
    Public SecondDataExists As Object
    Public SecondMDEvent As Object
    Public SizingLevel As Object
    Public SpecialCondition As Object
    Public SpecialConditionMD As Object
    Public Speed As Object
    Public SubmergedPumpData As Object
    Public TransientStart As Object
    Public ViscCorrection As Object
  End Class
  Public Class AutoT_Pump_RawDataCellsY
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public EfficiencyValue As Object
    Public NormalizedHead As Object
    Public NPSH As Object
    Public PowerValue As Object
    Public QValue As Object
  End Class
  Public Class AutoT_Pump_RawDataSetType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ePumpNormalCurve As Object
  End Class
  Public Class AutoT_Pump_TextFile_OrElse_IniFile_OrElse_LegacyRun
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public TEXTFILE As Object
  End Class
  Public Class AutoT_Pump_Texts
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MeasureType As Global.CodeBase.AutoT_AutoT_Pump_Texts_MeasureType
  End Class
  Public Class AutoT_Pump_TransientPumpData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OriginalData As Object
    Public RevisedData As Object
  End Class
  Public Class AutoT_Pump_TransientPumpModel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DynamicPump_Balancing As Object
    Public DynamicPump_FrictionOnly As Object
    Public DynamicPumpCurve_Balancing As Object
    Public DynamicSimplePump As Object
    Public Pump_Balancing As Object
    Public Pump_FrictionOnly As Object
    Public PumpCurve_Balancing As Object
    Public SimplePump As Object
  End Class
  Public Class AutoT_PumpConfig_eFlowType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Mass As Object
    Public Volumetric As Object
  End Class
  Public Class AutoT_PumpConfig_ePowerType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Brake As Object
    Public Hydraulic As Object
  End Class
  Public Class AutoT_PumpConfig_ePressureType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AbsolutePressure As Object
    Public Gauge As Object
  End Class
  Public Class AutoT_PumpConfig_ePumpCurveFitType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MeasuredData As Object
    Public Polynomial As Object
  End Class
  Public Class AutoT_PumpStationClass_dEGL
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_FlowPoint
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_GroupIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_InletJctIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_NumFlowPoints
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_OutletJctIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_PipingdH
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_PumpdH
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_PumpStationClass_PumpJctIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_RawDataManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
    Public Function NumValidYDataPoints(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupArraysInSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_RawDataSet_HeaderColumnNames
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Add(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Clear(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ReliefValve_RawDataSetCv
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
    Public Function XValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ReliefValve_reliefValveClosingType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public closingTypePiston As Object
  End Class
  Public Class AutoT_ScenarioMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ActiveScenario As Global.CodeBase.AutoT_AutoT_ScenarioMgr_ActiveScenario
    Public Function ArchiveMsgMgrOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ArchiveOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChangeJctDeltaTags(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearBatchFlag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearCurrentArchive(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearDuplicateOutFiles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CurrentNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurrentPathName As Object
    Public Function GetMSOutputScenarioOrderNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetScenarioIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public InitialScenarioNum As Object
    Public Function IsScenarioADescendantOf(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadNewScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadScenariosIntoList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MSOutputDispCurrent As Object
    Public Function MSOutputScenarioColor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MSOutputScenarioError As Object
    Public Function MSOutputScenarioIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumMSOutputScenarios As Object
    Public NumScenarios As Object
    Public ProcessingUnarchive As Object
    Public Function ReadAllScenarios(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveScenarioManager(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Scenario() As Global.CodeBase.Scenario
    Public Function ScenarioManagerRead(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnarchiveOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateCurrentScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteScenariosStartingAt(ParamArray autoArgs() As Object) As Object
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
  Public Class AutoT_SizingPrefs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function PrintSizingPrefs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SizingColors(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SNPOrientation As Object
  End Class
  Public Class AutoT_Solid_EnumCurveFitTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CONSTANT_VALUE As Object
  End Class
  Public Class AutoT_Solid_EnumPropertyType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BULK_MOD As Object
    Public DENS_SOLID As Object
    Public DENSITY As Object
    Public SP_HEAT As Object
    Public THERM_COND As Object
    Public VAPOR_PRES As Object
    Public VISC As Object
  End Class
  Public Class AutoT_Solid_EnumSolidTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SOLID_PARTICLES As Object
  End Class
  Public Class AutoT_Solid_EnumUnitFamily
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DENS_UNITS As Object
    Public NA As Object
    Public NONE_SELECTED As Object
    Public PRES_UNITS As Object
    Public SPHEAT_UNITS As Object
    Public THERM_COND_UNITS As Object
  End Class
  Public Class AutoT_SolutionData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AbsFlow As Object
    Public AbsFlowType As Object
    Public AbsPressure As Object
    Public AbsPressureType As Object
    Public AbsTemperatureEnthalpy As Object
    Public EnergyBalance As Object
    Public FlowBalance As Object
    Public FlowRelaxation As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public KeepHistory As Object
    Public MatrixMethod As Object
    Public MaxIterations As Object
    Public MaxIterBetweenFlowChangeLowering As Object
    Public MaxMinPressureLimitUnits As Object
    Public MaxMinTemperatureLimitUnits As Object
    Public MaxPressureLimit As Object
    Public MaxTemperatureLimit As Object
    Public MinPressureLimit As Object
    Public MinTemperatureLimit As Object
    Public NumHEXThermSections As Object
    Public PressureRelaxation As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public RelaxationType As Object
    Public RelFlow As Object
    Public RelPressure As Object
    Public RelTemperatureEnthalpy As Object
    Public TemperatureEnthalpyType As Object
    Public TemperatureEnthalpyUnits As Object
    Public UseAutoRelaxWhenFixed As Object
  End Class
  Public Class AutoT_SolveMod_AFTOutput
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public NoWrapHeader As Object
    Public SingleScenDisp As Object
  End Class
  Public Class AutoT_SolveMod_BasicFluidType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public eCompressibleGas As Object
    Public eImmiscibleLiquid As Object
    Public eIncompressibleLiquid As Object
    Public eInCompressibleVariableDensityLiquid As Object
    Public eSimpleCompressibleGas As Object
    Public eSteam As Object
    Public eTwophaseSolidLiquid As Object
    Public eUndefined As Object
  End Class
  Public Class AutoT_SolveMod_CComponent
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public eComponentType As Global.CodeBase.AutoT_AutoT_SolveMod_CComponent_eComponentType
  End Class
  Public Class AutoT_SolveMod_Chempak
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AFTGetChempakPropertyPT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RENVEVIAGetChempakPropertyPT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_clsJunction
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctTypeArbitraryFlow As Object
    Public JctTypeBranchingFlow As Object
    Public JctTypeControlValve As Object
    Public JctTypeFCV As Object
    Public JctTypeInternal As Object
    Public JctTypeJunction As Object
    Public JctTypeMeterPump As Object
    Public JctTypeOrifice As Object
    Public JctTypePressureReliefValve As Object
    Public JctTypePump As Object
    Public JctTypeReservoir As Object
    Public JctTypeSinkForPipes As Object
    Public JctTypeSourceForPipes As Object
    Public JctTypeSourceSink As Object
    Public JctTypeSpray As Object
    Public JctTypeSpring As Object
    Public JctTypeSubmPump As Object
    Public JctTypeVacuumBreaker As Object
    Public JctTypeValve As Object
    Public JctTypeWeir As Object
    Public jslAtPRV_RV As Object
    Public jslAtPSV As Object
    Public jslOutOfBalance As Object
    Public jslUnknown As Object
    Public ModelStatusDeadEndNormal As Object
    Public ModelStatusInlet As Object
    Public ModelStatusNormalOperation As Object
  End Class
  Public Class AutoT_SolveMod_ClsOrifice
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public TypeOrificeExit As Object
  End Class
  Public Class AutoT_SolveMod_ClsReliefValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public TypeReliefValve As Object
    Public TypeReliefValveExit As Object
    Public TypeReliefValveTank As Object
    Public TypeVacuumBreaker As Object
  End Class
  Public Class AutoT_SolveMod_clsTANK
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public tankPress1Depth As Object
    Public tankPress2Depth As Object
  End Class
  Public Class AutoT_SolveMod_ClsValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public TypePrvExit As Object
  End Class
  Public Class AutoT_SolveMod_ComponentDataEnumType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctElev As Object
    Public JctElev2 As Object
  End Class
  Public Class AutoT_SolveMod_ComponentIndex
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ctJetPump As Object
    Public ctPump As Object
  End Class
  Public Class AutoT_SolveMod_CompType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Branch As Object
    Public CtlV As Object
    Public JetPump As Object
    Public Orif As Object
    Public PressureKnown As Object
    Public Pump As Object
    Public RelV As Object
    Public SetFlow As Object
    Public Spray As Object
    Public Tank As Object
    Public Valv As Object
    Public Weir As Object
  End Class
  Public Class AutoT_SolveMod_ControlStatusEs
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CtrlActive As Object
    Public CtrlTripped As Object
  End Class
  Public Class AutoT_SolveMod_ControlValveFailureState
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CVFail As Object
    Public CVNoFailure As Object
  End Class
  Public Class AutoT_SolveMod_ControlValveTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FlowControlValve_Enum As Object
  End Class
  Public Class AutoT_SolveMod_ConvectionFluidsNotFound
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Count As Object
  End Class
  Public Class AutoT_SolveMod_CorrectionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public None As Object
  End Class
  Public Class AutoT_SolveMod_CtrlValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Is_FCV_Active(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_eCheckValveLoss
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public UseCvAtZeroTheta As Object
    Public UseKv As Object
  End Class
  Public Class AutoT_SolveMod_eComponentType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Pump As Object
  End Class
  Public Class AutoT_SolveMod_eModelParametersOutput
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OutputELEVATION As Object
    Public OutputFLOW As Object
    Public OutputQJA As Object
    Public OutputQJunction As Object
  End Class
  Public Class AutoT_SolveMod_eMSOutputOption
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AlignedOption As Object
  End Class
  Public Class AutoT_SolveMod_ePositiveNegative
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Negative As Object
    Public Positive As Object
  End Class
  Public Class AutoT_SolveMod_ePRValveType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BackPressure As Object
  End Class
  Public Class AutoT_SolveMod_eRegimeLossType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CheckValve As Object
    Public ReliefValve As Object
  End Class
  Public Class AutoT_SolveMod_eReliefLoss
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public RawCvVsPrDiff As Object
    Public RawCvVsPrDwn As Object
  End Class
  Public Class AutoT_SolveMod_eResultFlxCmp
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ePAmbientAtIn As Object
    Public ePAmbientAtOut As Object
  End Class
  Public Class AutoT_SolveMod_eSpecCondControlByRow
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public SpecCondControlByDStatus As Object
  End Class
  Public Class AutoT_SolveMod_eVariableDataType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public FixedSize As Object
    Public VariableSize As Object
  End Class
  Public Class AutoT_SolveMod_FilePath
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AppPath As Object
  End Class
  Public Class AutoT_SolveMod_FlowSolverIncludedCosts
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public INSTALLED_COST_CONSTANT_PIPE_PROP As Object
    Public NO_COST_INFO As Object
  End Class
  Public Class AutoT_SolveMod_FormBatchManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CHK_File As Object
    Public CHK_PDFFile As Object
  End Class
  Public Class AutoT_SolveMod_FormCancelGlobal
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DialogResult As Object
  End Class
  Public Class AutoT_SolveMod_FORMSizingPanel
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function LockAllSizingControls(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_GeneralComponentType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctCtrlVlv As Object
    Public PosDisplacePump As Object
    Public Pump As Object
  End Class
  Public Class AutoT_SolveMod_GSCData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DOTCtrlData() As Global.CodeBase.AutoT_AutoT_SolveMod_GSCData_DOTCtrlData
    Public OptIterIsFunctionCall As Object
  End Class
  Public Class AutoT_SolveMod_HMBPumpType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HMBPump As Object
  End Class
  Public Class AutoT_SolveMod_InputTypeOffset
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Name As Object
  End Class
  Public Class AutoT_SolveMod_JctHeatExch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JHeatExch As Global.CodeBase.AutoT_AutoT_SolveMod_JctHeatExch_JHeatExch
    Public SpecialConditionSolver As Object
  End Class
  Public Class AutoT_SolveMod_JctJetPump
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JJetPump As Object
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_JctPressureKnown
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctIndex As Object
  End Class
  Public Class AutoT_SolveMod_JctReliefValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JReliefValve As Object
    Public Function NumberAndName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputPressureStag As Object
  End Class
  Public Class AutoT_SolveMod_JctSpecialCondition
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctNone As Object
  End Class
  Public Class AutoT_SolveMod_JctTank
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctIndex As Object
    Public JctInWhichLeg As Object
    Public JTank As Global.CodeBase.AutoT_AutoT_SolveMod_JctTank_JTank
    Public Number As Object
    Public NumberOfPipes As Object
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_JctType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ePump As Object
    Public eVolumeBalanceJoin As Object
  End Class
  Public Class AutoT_SolveMod_JctV
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public StagOption As Global.CodeBase.AutoT_AutoT_SolveMod_JctV_StagOption
  End Class
  Public Class AutoT_SolveMod_JctVolBal
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Number As Object
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_jtypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jtypeAssignedFlow As Object
    Public jtypeAssignedPressure As Object
    Public jtypeBranch As Object
    Public jtypeBurstOrule As Object
    Public jtypeCheckValve As Object
    Public jtypeControlValve As Object
    Public jtypeGasInLine As Object
    Public jtypeHeelOrTee As Object
    Public jtypeMetering As Object
    Public jtypeMeteringPump As Object
    Public jtypePressDiff As Object
    Public jtypePump As Object
    Public jtypeRE As Object
    Public jtypeReliefValve As Object
    Public jtypeRestriction As Object
    Public jtypeRotary As Object
    Public jtypeSeal As Object
    Public jtypeSpray As Object
    Public jtypeTank As Object
    Public jtypeThreeWayValve As Object
    Public jtypeValve As Object
  End Class
  Public Class AutoT_SolveMod_JunctionModelStatus
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jctClosedByReliefValve As Object
  End Class
  Public Class AutoT_SolveMod_JunctionType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BoilerJct As Object
    Public CheckValve As Object
    Public CombiningTeeJct As Object
    Public Damper As Object
    Public EquipmentJct As Object
    Public FlowJct As Object
    Public FlowToCavity As Object
    Public GeneralJct As Object
    Public HeatExchJct As Object
    Public JctTypeBoundary As Object
    Public JctTypeCtrlValve As Object
    Public JctTypePump As Object
    Public NoSpecialLoss As Object
    Public Orifice As Object
    Public PipeEntrance As Object
    Public PipeExit As Object
    Public PipeJunction As Object
    Public PipeSpecific As Object
    Public PumpJct As Object
    Public ReliefValve As Object
    Public Screen As Object
    Public SetAreaJct As Object
    Public SplittingTeeJct As Object
    Public Spray As Object
    Public SubmergedFlowOutlet As Object
    Public TankJct As Object
    Public TeeBranch As Object
    Public Valve As Object
    Public Venturi As Object
  End Class
  Public Class AutoT_SolveMod_JuncType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public jrelief As Object
    Public pump As Object
  End Class
  Public Class AutoT_SolveMod_MessageManager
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
  Public Class AutoT_SolveMod_MixtureFluidIRsNotFound
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Count As Object
  End Class
  Public Class AutoT_SolveMod_ModBoundaryFlow
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BoundaryFlowFlowrate As Object
  End Class
  Public Class AutoT_SolveMod_ModJctType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public boundary As Object
    Public checkValve As Object
    Public controlvalve As Object
    Public flow As Object
    Public genComp As Object
    Public heatExchanger As Object
    Public jetPump As Object
    Public orifice As Object
    Public pressure As Object
    Public pump As Object
    Public reliefValve As Object
    Public screen As Object
    Public sprinkler As Object
    Public tank As Object
    Public Valve As Object
    Public Venturi As Object
  End Class
  Public Class AutoT_SolveMod_ModuleJct
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ModLossNLF As Object
    Public ModReliefValveTypeBackPressureRelief As Object
    Public ModReliefValveTypeProRegulator As Object
  End Class
  Public Class AutoT_SolveMod_MultiScenarios
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Single_Scenario As Object
  End Class
  Public Class AutoT_SolveMod_NFPASpreadSheetControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Dock As Object
    Public MaximumSize As Object
  End Class
  Public Class AutoT_SolveMod_NusseltEqType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HallEquation As Object
  End Class
  Public Class AutoT_SolveMod_OptDebugControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CostDebugEndIter As Object
    Public CostDebugStartIter As Object
  End Class
  Public Class AutoT_SolveMod_OptimMethod
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GAEngine As Object
    Public InteriorPointPenalty As Object
    Public ModernPenalty As Object
  End Class
  Public Class AutoT_SolveMod_OUTPUT
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public lowestFlag As Object
    Public noData As Object
  End Class
  Public Class AutoT_SolveMod_OutputType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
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
  Public Class AutoT_SolveMod_PathObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CurrentPath As Object
  End Class
  Public Class AutoT_SolveMod_PFAParameters
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PFAPulseLocationJctIndex As Object
  End Class
  Public Class AutoT_SolveMod_PipeJctParameter
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PIPE_PROPERTIES As Object
  End Class
  Public Class AutoT_SolveMod_PipeSizeRange
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AddLossID As Object
    Public DiscreteHeightList() As Global.CodeBase.AutoT_AutoT_SolveMod_PipeSizeRange_DiscreteHeightList
    Public DiscreteSizeList() As Global.CodeBase.AutoT_AutoT_SolveMod_PipeSizeRange_DiscreteSizeList
    Public DiscreteWidthList() As Global.CodeBase.AutoT_AutoT_SolveMod_PipeSizeRange_DiscreteWidthList
    Public Material As Object
    Public NumAddLosses As Object
    Public NumDiscreteSizes As Object
  End Class
  Public Class AutoT_SolveMod_PropertyType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PropFixed As Object
  End Class
  Public Class AutoT_SolveMod_PumpControlType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public DischargePressureControl As Object
    Public DynamicPressureDifferenceControl As Object
    Public DynPressureControl As Object
    Public FlowControl As Object
    Public PositiveDisplacement As Object
    Public PressureDifferenceControl As Object
  End Class
  Public Class AutoT_SolveMod_PumpHeadStagnation
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Stagnation As Object
  End Class
  Public Class AutoT_SolveMod_PumpInOutType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public PUMPINOUT_FLOW_LIMITED As Object
  End Class
  Public Class AutoT_SolveMod_RawCurveFitType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Polynomial As Object
    Public RawXYData As Object
  End Class
  Public Class AutoT_SolveMod_RawXVarCode
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MDot As Object
  End Class
  Public Class AutoT_SolveMod_RefProp
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ConfigCompositionArray_SingleFLuid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DynamicPropertyEnum As Global.CodeBase.AutoT_AutoT_SolveMod_RefProp_DynamicPropertyEnum
    Public Function GetMaxTemp_FromPandPhase(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetMinTemp_FromPandPhase(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetProperty_FromPT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetT_FromPh(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetVaporPressure_FromT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_ReliefValveOpeningType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GradualOpeningLinearSpray As Object
  End Class
  Public Class AutoT_SolveMod_ReliefValvePressure
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BalancedBellowsPSV As Object
    Public ConventionalPSV As Object
    Public OpenChannelPSV As Object
  End Class
  Public Class AutoT_SolveMod_ReliefValveTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ConstantBackPressure As Object
    Public VariableBackPressure As Object
  End Class
  Public Class AutoT_SolveMod_RemoteSensingLocationType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public RemoteSensingLinksPipe As Object
  End Class
  Public Class AutoT_SolveMod_ScenarioManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public outscenDispCurrentEnum As Global.CodeBase.AutoT_AutoT_SolveMod_ScenarioManager_outscenDispCurrentEnum
    Public outscenNameEnum As Global.CodeBase.AutoT_AutoT_SolveMod_ScenarioManager_outscenNameEnum
  End Class
  Public Class AutoT_SolveMod_SolverTimeElapsed
    Inherits Global.System.Diagnostics.Stopwatch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function Start(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function [Stop](ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SolveMod_SourceType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public User As Object
  End Class
  Public Class AutoT_SolveMod_spvTransientIdent
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public NegFlowAtMaxPressure As Object
  End Class
  Public Class AutoT_SolveMod_SystemFluidIRsNotFound
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Count As Object
  End Class
  Public Class AutoT_SolveMod_TTankType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CONSTANT_VOLUME As Object
  End Class
  Public Class AutoT_SolveMod_UnitFamilyCode
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public kPressure As Object
  End Class
  Public Class AutoT_SolveMod_ValveOperationType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public InletControl As Object
    Public OutletControl As Object
  End Class
  Public Class AutoT_SolveMod_ValveStagnationType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Stagnation As Object
  End Class
  Public Class AutoT_SolveMod_VariableObjectType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public OBJECT_PIPE As Object
  End Class
  Public Class AutoT_SolveMod_ViscosityData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ViscosityUnitsENUM As Global.CodeBase.AutoT_AutoT_SolveMod_ViscosityData_ViscosityUnitsENUM
  End Class
  Public Class AutoT_SolveMod_ViscosityModels
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public HBP As Object
    Public HerschelBulkley As Object
    Public Newtonian As Object
    Public NSLSpecialPowLaw As Object
    Public PowerLaw As Object
    Public SRC2Layer As Object
    Public Vriend As Object
    Public Vriend_MINI As Object
    Public WilsonANDClift As Object
  End Class
  Public Class AutoT_SolveMod_wqControlStatus
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public STATUS_CLOSED As Object
    Public STATUS_OPEN As Object
  End Class
  Public Class AutoT_SolveMod_wqModelStatusType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CheckValveClosed As Object
    Public JctIsOK As Object
    Public PRVNoControl As Object
    Public PRVNoFlow As Object
    Public PumpNegativePowerDecoupled As Object
    Public ReliefValveClosed As Object
    Public ReliefValveOpen As Object
  End Class
  Public Class AutoT_Solver3
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddMessageToIterateForm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddStringToBatchErrorArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AvgRhoAtJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BuildEventMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcSSLVs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CanFlowGoThroughJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChangeProperties(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckEventsExist(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearTransientMessagesByTime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ControlledPumpsExist(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CP_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Cv_From_K_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function fBinghamPlastic(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function fHerschelBulkley(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function fNSLScaleUp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function fPowerLaw(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function fSRC2LayerModel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function fWilsonAddieClift(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetEventStartTime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPipeLinkCSGText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetWeirKValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_From_Cv_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_From_Kv_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ThreeWayValveCanPassPressure(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WeakestControlValve(ParamArray autoArgs() As Object) As Object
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
  Public Class AutoT_SystemData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AltLossFactorMethod As Object
    Public AmbientPressSubZeroDensity As Global.CodeBase.AutoT_AutoT_SystemData_AmbientPressSubZeroDensity
    Public AmbientPressSubZeroDensityUnits As Object
    Public AmbientPressure As Global.CodeBase.AutoT_AutoT_SystemData_AmbientPressure
    Public AmbientPressureTable As Global.CodeBase.AutoT_AutoT_SystemData_AmbientPressureTable
    Public AmbientPressureUnits As Object
    Public AmbientPressureVariation As Object
    Public ATKFMethod As Object
    Public ChempakPhase As Object
    Public ConstantDensity As Object
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Density As Object
    Public DensityUnits As Object
    Public FractionUnitsType As Object
    Public Gravity As Object
    Public InterpolationAccuracy As Object
    Public KCorrectForNonnewtonian As Object
    Public KCorrectForNonnewtonianJctsUsed As Object
    Public KCorrectForNonnewtonianMethod As Object
    Public NumberOfProjectFluids As Object
    Public Pressure As Object
    Public PressureUnits As Object
    Public ProjectFluid() As Global.CodeBase.AutoT_AutoT_SystemData_ProjectFluid
    Public ReTransLam As Object
    Public ReTransTurb As Object
    Public SlurryCalcMethod As Object
    Public SlurryType As Object
    Public Temperature As Object
    Public TemperatureUnits As Object
    Public UseATKFInTurbulent As Object
    Public VaporPressure As Object
    Public VaporPressureUnits As Object
    Public VariableProperties As Object
    Public Viscosity As Object
    Public ViscosityData As Global.CodeBase.AutoT_AutoT_SystemData_ViscosityData
    Public ViscosityUnits As Object
  End Class
  Public Class AutoT_SystemProperties_AmbientPressureTable
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public XUnits As Object
    Public Function YUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_SystemProperties_ViscosityData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function IsEquivalentTo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Ja As Object
    Public Ka As Object
    Public Ma As Object
    Public wa As Object
  End Class
  Public Class AutoT_Tank_FiniteTankThermodynamicType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public KnownHeatAndVolume As Object
  End Class
  Public Class AutoT_Tank_TankVolumeData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetInterpolatedXValueFromVolume(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
    Public Function YValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_ThreeWayValve_OpenPctInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function YUnits(ParamArray autoArgs() As Object) As Object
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
  Public Class AutoT_ToUpperAFT
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Trim As Object
  End Class
  Public Class AutoT_TransientControl
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AbsoluteTolerance As Object
    Public AbsoluteToleranceFt As Object
    Public AbsoluteToleranceUnits As Object
    Public DifferenceMethod As Object
    Public Frequency As Object
    Public MaxIterations As Object
    Public RelativeTolerance As Object
    Public Relaxation As Object
    Public StartTime As Object
    Public StartTimeSeconds As Object
    Public StopTime As Object
    Public StopTimeSeconds As Object
    Public TimeFormat As Object
    Public TimeStepSeconds As Object
    Public TimeStepUnits As Object
    Public TimeUnits As Object
    Public TotalTimeSteps As Object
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
  Public Class AutoT_UniquePipeManager_Item
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddNewAddLossID(ParamArray autoArgs() As Object) As Object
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
  Public Class AutoT_Valve_OpenPctInfo
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function GetInterpolatedValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDataPoints As Object
    Public Function YUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_Workspace_Mod_JunctionImages
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function IdealTextColor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoT_WorkspacePref
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ClosedJctColor As Object
    Public ClosedJctSymbol As Global.CodeBase.AutoT_AutoT_WorkspacePref_ClosedJctSymbol
    Public ClosedPipeSymbol As Global.CodeBase.AutoT_AutoT_WorkspacePref_ClosedPipeSymbol
    Public JctIconStyle As Object
    Public JctLabelColor As Object
    Public PipeColor As Object
    Public PipeDrawMode As Object
    Public ShowGrid As Object
    Public UseClosedSymbols As Object
    Public WkspFont As Global.CodeBase.AutoT_AutoT_WorkspacePref_WkspFont
  End Class
  Public Class AutoTC_AddLossMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_AddLossMgr
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_AddLossMgr)
      End Set
    End Property
    Public Function GetAddLossCatText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ParseLossString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteUsedLosses(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoTC_CGraphSetFormat_FormatChildList
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_CGraphSetFormat_FormatChildList
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_CGraphSetFormat_FormatChildList)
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
  Public Class AutoTC_ComponentData_RawDataManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.RawDataSet
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.RawDataSet)
      End Set
    End Property
    Public Function AddRawDataReference(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDataSetIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Item() As Global.CodeBase.AutoT_AutoTC_ComponentData_RawDataManager_Item
    Public RawDataSet() As Global.CodeBase.AutoT_AutoTC_ComponentData_RawDataManager_RawDataSet
    Public Function RawDataSetList(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadAllRawDataSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadRawDataReferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveRawDataReference(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoTC_ComponentData_WkspGroups
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_ComponentData_WkspGroups
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_ComponentData_WkspGroups)
      End Set
    End Property
    Public Changed As Object
    Public Function GetGroupNameIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumGroups As Object
    Public Function ReadAllGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Class AutoTC_DatabaseObj
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_DatabaseObj
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_DatabaseObj)
      End Set
    End Property
    Public Item() As Global.CodeBase.AutoT_AutoTC_DatabaseObj_Item
  End Class
  Public Class AutoTC_DetailedTeeCheck_Form_JctTeeWye
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_DetailedTeeCheck_Form_JctTeeWye
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_DetailedTeeCheck_Form_JctTeeWye)
      End Set
    End Property
    Public Length As Object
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
  Public Class AutoTC_JctOutputParams
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.OutputParameter
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.OutputParameter)
      End Set
    End Property
    Public Item() As Global.CodeBase.AutoT_AutoTC_JctOutputParams_Item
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
  Public Class AutoTC_PipeOutputParams
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.OutputParameter
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.OutputParameter)
      End Set
    End Property
    Public Item() As Global.CodeBase.AutoT_AutoTC_PipeOutputParams_Item
  End Class
  Public Class AutoTC_RawDataManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.AutoT_RawDataManager
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.AutoT_RawDataManager)
      End Set
    End Property
    Public Function AddRawDataReference(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DataSet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDataSetIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RawDataSet() As Global.CodeBase.AutoT_AutoTC_RawDataManager_RawDataSet
    Public Function RemoveRawDataReference(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteAllRawDataReferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WriteAllRawDataSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Public Class AutoTC_WkspGroups
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Global.CodeBase.Group_Cls
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Global.CodeBase.Group_Cls)
      End Set
    End Property
    Public Changed As Object
    Public Function ClearChangeFlag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetGroupNameIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Item() As Global.CodeBase.AutoT_AutoTC_WkspGroups_Item
    Public NumGroups As Object
    Public Function SaveAllGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetObjectIndices(ParamArray autoArgs() As Object) As Object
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
  Public Class Bend
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Angle As Global.CodeBase.AutoT_Bend_Angle
    Public Darby3KLossType As Object
    Public ElbowType As Object
    Public EquivLengthLossType As Object
    Public LossMultiplierValue As Object
    Public Function LossValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LossValue2(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LossValue3(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LossValueUser2 As Object
    Public R_D As Global.CodeBase.AutoT_Bend_R_D
    Public Function UpdateLossFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum BEPTypeENUM
    BEP_Undefined
    Default_Formula
    User_Flow_Spec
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
  Public Class CheckValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared checkvalveInertiaType As Global.CodeBase.AutoT_CheckValve_checkvalveInertiaType
    Public CloseFlowrateSolver As Object
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public DeltaPressureSolver As Object
    Public DiskAreaFt2 As Object
    Public DiskWeightLbf As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public FullCloseLengthFt As Object
    Public Function GetCvLengthLineConstants(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCvThetaLineConstants(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LastCv As Object
    Public LastKv As Object
    Public LengthToCGFt As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public LossValue As Object
    Public LossValueUser As Object
    Public OutputMassFlowAcc As Object
    Public OutputVolFlowAcc As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public RestrictedArea As Object
    Public RestrictedAreaUnits As Object
    Public SpringConstant As Object
    Public SteadyCV As Object
    Public SteadyKv As Object
    Public SteadyTheta As Object
    Public SteadyXPos As Object
    Public SwingCheckValveClosedOnTorque As Object
    Public ThetaMax As Object
    Public ThetaMin As Object
    Public ThetaS As Object
    Public TransCheckValveClosedOnForce As Object
    Public ValveInertiaModel As Object
    Public ValveOrientationAngle As Object
    Public ValveState As Object
    Public ZeroForceLengthFt As Object
  End Class
  Public Enum CheckValveStateEnum
    Normal
  End Enum
  Public Module Chempak_Functions
  End Module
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
  Public Enum CompGeometryEnum
    CompGeomCircular
    CompGeomRect
    CompGeomRectangular
  End Enum
  Public Enum ComponentClassEnum
    ComponentClassIdJctPump
  End Enum
  Public Class ComponentData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared AddLossMgr As Global.CodeBase.AutoT_ComponentData_AddLossMgr
    Public Shared AnnotationMgr As Global.CodeBase.AutoT_ComponentData_AnnotationMgr
    Public Shared Function APIMapAndGetParameterData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function AreAllObjDefined(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function AutoConnectAll(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Bookmarks As Global.CodeBase.AutoT_ComponentData_Bookmarks
    Public Shared cFlowType As Global.CodeBase.AutoT_ComponentData_cFlowType
    Public Shared cJunctionType As Global.CodeBase.AutoT_ComponentData_cJunctionType
    Public Shared Function Clear_Darby3K_From_Scenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Clear_EquivLength_From_Scenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function Clear_Traditional_1K_From_Scenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared cLossType As Global.CodeBase.AutoT_ComponentData_cLossType
    Public Shared CostReportOutputParams() As Global.CodeBase.OutputParameter
    Public Shared cRVType As Global.CodeBase.AutoT_ComponentData_cRVType
    Public Shared cValueSource As Global.CodeBase.AutoT_ComponentData_cValueSource
    Public Shared DatabaseObj() As Global.CodeBase.AutoT_ComponentData_DatabaseObj
    Public Shared DesignAlertMgr As Global.CodeBase.AutoT_ComponentData_DesignAlertMgr
    Public Shared GeneralPref As Global.CodeBase.AutoT_ComponentData_GeneralPref
    Public Shared Function GetPreferredFlowUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function GetPreferredPressureUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared HexSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared HexTransSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared JctDeltas() As Global.CodeBase.AutoT_ComponentData_JctDeltas
    Public Shared JctOutputParams() As Global.CodeBase.OutputParameter
    Public Shared JctTransGraphOutputParams() As Global.CodeBase.AutoT_ComponentData_JctTransGraphOutputParams
    Public Shared JctTransOutputParams() As Global.CodeBase.OutputParameter
    Public Shared JunctionType As Global.CodeBase.AutoT_ComponentData_JunctionType
    Public Shared Function JunctionTypeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function LoadMDDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function LoadParamPrefDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function LoadSysDataDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function LoadUnitPrefDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared Function LoadWorkspacePrefDefaults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared MDPref As Global.CodeBase.AutoT_ComponentData_MDPref
    Public Shared Function NumberOfComponentTypes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared NumberOfPipeMaterials As Object
    Public Shared NumJctDeltas As Object
    Public Shared Function ObjectAndParameterCompatible(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Shared ParameterData As Object
    Public Shared PipeCostDatabase As Global.CodeBase.AutoT_ComponentData_PipeCostDatabase
    Public Shared PipeHTOutputParams() As Global.CodeBase.OutputParameter
    Public Shared PipeMaterialList() As Global.CodeBase.AutoT_ComponentData_PipeMaterialList
    Public Shared PipeOptOutputParams() As Global.CodeBase.OutputParameter
    Public Shared PipeOutputParams() As Global.CodeBase.OutputParameter
    Public Shared PipeTransOutputParams() As Global.CodeBase.OutputParameter
    Public Shared PumpSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared PumpTransSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared RawDataManager As Global.CodeBase.AutoTC_ComponentData_RawDataManager
    Public Shared ReliefValveType As Global.CodeBase.AutoT_ComponentData_ReliefValveType
    Public Shared ScenarioMgr As Global.CodeBase.AutoT_ComponentData_ScenarioMgr
    Public Shared ShowTransientFeatures As Object
    Public Shared SizingPrefs As Global.CodeBase.AutoT_ComponentData_SizingPrefs
    Public Shared SlurryOutputParams() As Global.CodeBase.OutputParameter
    Public Shared SlurryTransOutputParams() As Global.CodeBase.OutputParameter
    Public Shared SystemData As Global.CodeBase.AutoT_ComponentData_SystemData
    Public Shared TankSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared TankTransSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared TransientControl As Global.CodeBase.AutoT_ComponentData_TransientControl
    Public Shared ValveSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared ValveTransSumOutputParams() As Global.CodeBase.OutputParameter
    Public Shared WkspGroups As Global.CodeBase.AutoTC_ComponentData_WkspGroups
    Public Shared WorkspacePref As Global.CodeBase.AutoT_ComponentData_WorkspacePref
    Public Enum ATKFMethodEnum
      atkfImproved
    End Enum
    Public Enum checksolutionstatusfunctionEnum
      ChkTankSumJunction
      ChkTankSumMultiScenario
    End Enum
    Public Enum JctDeltaTypeEnum
      jctDeltaHn
      jctDeltaHn_AggrPipes
      jctDeltaHn_PipesAtJct
      jctDeltaHn_PipeSpecificDEP
      jctDeltaHn_PipeSpecificIND
      jctDeltaHn_Spec
      jctDeltaHn2
      jctDeltaHn2_AggrPipes
      jctDeltaHn2_PipesAtJct
      jctDeltaHn2_PipeSpecificDEP
      jctDeltaHn2_PipeSpecificIND
      jctDeltaHn2_Spec
      jctDeltaPstat
      jctDeltaPstat2
    End Enum
    Public Enum JctInputEnum
      JctInputJCTBETPIPES
      JctInputOptimLevel
      JctInputOPTLINKING
      JctInputStatus
      JctInputTag
      JctInputType
    End Enum
    Public Enum kcorrectTypeEnum
      kcorrectATKF
      kcorrectNone
      kcorrectPipeFriction
    End Enum
    Public Enum objtypesEnum
      objtypeBoth
      objtypeCVPump
      objtypeFCValve
      objtypeFitting
      objtypeHexSummary
      objtypeHexTransient
      objtypeJct
      objtypeJctTransient
      objtypePipe
      objtypePipeOptOutput
      objtypePipeTransient
      objtypePRValve
      objtypePSValve
      objtypePUMP
      objtypePumpSummary
      objtypePumpTransient
      objtypeTank
      objtypeTankSummary
      objtypeTankTransient
      objtypeValve
      objtypeValveSummary
      objtypeValveTransient
    End Enum
    Public Class OutputData
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Shared AutoTransfer As Object
      Public Shared DesignAlertBackColor As Object
      Public Shared DesignAlertReverseColors As Object
      Public Shared Digits As Object
      Public Shared DisplayOrderCostReport() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderHexSum() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderHexTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderJct() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderJctTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderPipe() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderPipeHT() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderPipeOpt() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderPipeTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderPumpSum() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderPumpTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderSlurry() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderSlurryTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderTankSum() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderTankTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderValveSum() As Global.CodeBase.OutputDisplayStruct
      Public Shared DisplayOrderValveTrans() As Global.CodeBase.OutputDisplayStruct
      Public Shared IsThereOutput As Object
      Public Shared MultiScenDisplay As Object
      Public Shared NFPAGroupName As Object
      Public Shared NumCostReportParamsUsed As Object
      Public Shared NumHexSumParamsUsed As Object
      Public Shared NumHexTransSumParamsUsed As Object
      Public Shared NumJctParamsUsed As Object
      Public Shared NumJctTransParamsUsed As Object
      Public Shared NumPipeHTParamsUsed As Object
      Public Shared NumPipeOptParamsUsed As Object
      Public Shared NumPipeParamsUsed As Object
      Public Shared NumPipeTransParamsUsed As Object
      Public Shared NumPumpSumParamsUsed As Object
      Public Shared NumPumpTransSumParamsUsed As Object
      Public Shared NumSlurryParamsUsed As Object
      Public Shared NumSlurryTransParamsUsed As Object
      Public Shared NumTankSumParamsUsed As Object
      Public Shared NumTankTransSumParamsUsed As Object
      Public Shared NumValveSumParamsUsed As Object
      Public Shared NumValveTransSumParamsUsed As Object
      Public Shared OutputReference As Object
      Public Shared OutputToFile As Object
      Public Shared OutputToPrinter As Object
      Public Shared ShowResultsDiagCol As Object
      Public Shared TimeFormat As Object
      Public Shared WrapHeaders As Object
    End Class
    Public Enum PipeDrawModeEnum
      Isometric
    End Enum
    Public Enum pumptransparamEnum
      ptransparamDEVHeadcor
      ptransparamEFFcor
      ptransparamSPEEDcor
    End Enum
    Public Class ScriptData
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
    End Class
    Public Class SolutionData
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public Shared EnergyBalance As Object
      Public Shared FlowBalance As Object
      Public Shared FlowRelaxation As Object
      Public Shared FlowType As Object
      Public Shared KeepHistory As Object
      Public Shared MatrixMethod As Object
      Public Shared NumHEXThermSections As Object
      Public Shared NumPipeThermSections As Object
      Public Shared PressureType As Object
      Public Shared TemperatureEnthalpyType As Object
      Public Shared UseExhaustivePressureTolerance As Object
      Public Shared VsmMultiplier As Object
    End Class
    Public Class SystemProperties
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public ATKFMethod As Object
      Public CompressibilityFactorUser As Object
      Public ConstantDensity As Object
      Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
        Return Nothing
      End Function
      Public DatabaseSource As Object
      Public Density As Object
      Public DensityUnits As Object
      Public EnthalpyModel As Object
      Public FractionUnitsType As Object
      Public GammaAccuracy As Object
      Public GammaSource As Object
      Public GammaUser As Object
      Public InterpolationAccuracy As Object
      Public KCorrectForNonnewtonian As Object
      Public KCorrectForNonnewtonianJctsUsed As Object
      Public KCorrectForNonnewtonianMethod As Object
      Public NumberOfProjectFluids As Object
      Public ProjectFluid() As Global.CodeBase.Fluid
      Public SlurryCalcMethod As Object
      Public SlurryType As Object
      Public SonicSpeedAccuracy As Object
      Public StateModel As Object
      Public Temperature As Object
      Public TemperatureUnits As Object
      Public UseATKFInTurbulent As Object
      Public VaporPressure As Object
      Public VaporPressureUnits As Object
      Public VariableProperties As Object
      Public Viscosity As Object
      Public ViscosityData As Global.CodeBase.AutoT_SystemProperties_ViscosityData
      Public ViscosityUnits As Object
    End Class
    Public Enum UnitsFamilyCodeEnum
      UNITS_FAMILY_MONETARY_VALUE_CODE
    End Enum
    Public Enum unitstyleEnum
      AutoStubNone
    End Enum
    Public Enum UnitTypeEnum
      DP
    End Enum
    Public Class UserLimits
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
    End Class
  End Class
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
  Public Class ControlValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Object
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Object)
      End Set
    End Property
    Public AlwaysControl As Object
    Public ClosedType As Object
    Public ControlType As Object
    Public ControlUnits As Object
    Public ControlValue As Object
    Public CvKvFromTable As Object
    Public FailureActionInlet As Object
    Public FailureActionInletSolver As Object
    Public FailureActionOutlet As Object
    Public FailureActionOutletSolver As Object
    Public FlowControlSolver As Object
    Public FlowControlSteady As Object
    Public FullOpenLoss As Object
    Public FullOpenXt As Object
    Public Function FullyOpenK(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetAreaFromCV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetFullOpenDP(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOpenPctFromCV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LastCv As Object
    Public LastFlow As Object
    Public LastPressure As Object
    Public LossType As Object
    Public OpenPctInfo As Global.CodeBase.AutoT_ControlValve_OpenPctInfo
    Public OutputMassFlowAcc As Object
    Public OutputVolFlowAcc As Object
    Public OverrideAtSteady As Object
    Public OverrideControlSolver As Object
    Public OverrideFunction As Object
    Public OverrideStagnation As Object
    Public OverrideState As Object
    Public OverrideType As Object
    Public PressureControlSolver As Object
    Public PressureControlSteady As Object
    Public PrSet As Object
    Public Function SetupOverrideData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SolverFailureState As Object
    Public Stagnation As Object
    Public TransientExists As Object
    Public TransientParameter_Cv As Object
    Public TransientState As Object
    Public UseDefaultFailureAction As Object
    Public ValveAddedPressure As Object
    Public ValveFailed As Object
    Public ValveFailureTime As Object
    Public ValveState As Object
    Public ValveType As Object
    Public Enum ControlValveTypeEnum
      BackPressure
      BXControl
      FlowControl
      PressureControl
    End Enum
    Public Enum PressureControlLocationEnum
      LocationAfterJct
    End Enum
    Public Enum ValveTypeEnum
      valvetypeFCV
      valvetypePRV
      valvetypePSV
      valvetypeRUPTUREDISK
    End Enum
  End Class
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
  Public Class CostInfoType
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum CurveFitEnum
    OnePointCurveFit
    XYInterpolation
  End Enum
  Public Enum CurveFitTypeEnum
    XYData
  End Enum
  Public Class curvefittypeEnums
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared curvefittypeXYInterpolation As Object
  End Class
  Partial Class CustomizeIcon_Form
    Public Function GetJunctionIcon(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JunctionImages As Global.CodeBase.AutoT_CustomizeIcon_Form_JunctionImages
  End Class
  Public Class CVFailedCause
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared CVFailedInletAddPressureNeeded As Object
    Public Shared CVFailedInletBacklowAddPressureNeeded As Object
    Public Shared CVFailedInletBacklowPressureDrops As Object
    Public Shared CVFailedOutletAddPressureNeeded As Object
    Public Shared CVFailedOutletBackflowAddPressureNeeded As Object
    Public Shared CVFailedOutletBackflowPressureDrops As Object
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
  Public Class DesignAlert
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public MinMax As Object
    Public Parameter As Object
    Public Units As Object
    Public Value As Object
  End Class
  Public Class DesignAlertGroup
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ActionType As Object
    Public Function AddDAParameter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddObjectIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearAllDAParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearAllObjects(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DASetName As Object
    Public DASetObjType As Object
    Public DesignAlertParam() As Global.CodeBase.AutoT_DesignAlertGroup_DesignAlertParam
    Public Function FillDAParamListBox(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsObjectIndexUsed(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDesignAlertParams As Object
    Public Function RemoveDAParameter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveObjectTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum actiontypeEnum
      actiontypeAll_AND
      actiontypeAny_OR
    End Enum
  End Class
  Public Class DesignAlertMgr_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Public Class DesignRequirementMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Object
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Object)
      End Set
    End Property
    Public Function ClearAllSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ConstraintSet() As Global.CodeBase.AutoT_DesignRequirementMgr_ConstraintSet
    Public Function ConstraintType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumConstraintSets As Object
    Public NumConstraintTypes As Object
    Public Function ReadConstraintSetsFromFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
    Public JctTeeWye As Global.CodeBase.AutoTC_DetailedTeeCheck_Form_JctTeeWye
    Public Function SelectObjectGraphics(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TeeWye As Global.CodeBase.AutoT_DetailedTeeCheck_Form_TeeWye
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
  Partial Class FittingLossItem
    Public Function Darby3KLossTypeText_Elbows(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Darby3KLossTypeText_Valves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function f_t(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_Bend_Any_Smooth(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MSPipe_CSV As Object
  End Class
  Public Enum FlowDirOptEnum
    eFlowIn
    eFlowOut
  End Enum
  Public Class FlowPath
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddPipe(ParamArray autoArgs() As Object) As Object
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
  Public Class Fluid
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BedCb As Object
    Public BedCbUnits As Object
    Public Cd50 As Object
    Public Cd85 As Object
    Public CPFluid_IR As Object
    Public CPMixture() As Global.CodeBase.AutoT_Fluid_CPMixture
    Public CPNumFluidsInMixture As Object
    Public DensityPureFluid As Object
    Public FluidName As Object
    Public FluidNameAlias As Object
    Public FluidSolid As Object
    Public FluidSolidSource As Object
    Public FluidType As Object
    Public Function GetSpecificHeatValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetThermalConductivityValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetViscosityValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IndependentVariableType As Object
    Public Mu_s As Object
    Public NewD50Units As Object
    Public NewD50Value As Object
    Public NewD85Units As Object
    Public NewD85Value As Object
    Public NewSolidBulkModulusUnits As Object
    Public NewSolidBulkModulusValue As Object
    Public NewSolidDensityUnits As Object
    Public NewSolidDensityValue As Object
    Public NewViscosity As Object
    Public NewViscosityUnits As Object
    Public NSLScaleData As Global.CodeBase.AutoT_Fluid_NSLScaleData
    Public NSLScaleIDFeet As Object
    Public NSLScaleIDUnits As Object
    Public NSLScaleMaterial As Object
    Public NSLScaleMaterialType As Object
    Public NSLScaleSize As Object
    Public OverrideD50 As Object
    Public OverrideD85 As Object
    Public OverrideSolidBulkModulus As Object
    Public OverrideSolidDensity As Object
    Public OverrideViscosity As Object
    Public RefEnthalpy As Object
    Public RefEnthalpyUnits As Object
    Public RefPropComposition As Object
    Public RefTemp As Object
    Public SolidConcentration As Object
    Public SolidConcentrationType As Object
    Public SolidConcentrationUnits As Object
    Public SpecificHeatUnits As Object
    Public TemperatureUnits As Object
    Public ThermalConductivityUnits As Object
    Public ViscosityUnits As Object
    Public VsmUnits As Object
    Public VsmValue As Object
    Public Vt50 As Object
    Public Vt85 As Object
    Public w50 As Object
    Public w85 As Object
    Public Enum conctypeEnum
      conctypeGramsPerLiter
      conctypeMassFraction
      conctypeSolidsRatio
      conctypeVolFraction
    End Enum
  End Class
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
  Public Class FluidTypes
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared PseudoComponentGas As Object
  End Class
  Public Enum FourQuadTypeEnum
    DynamicPump
  End Enum
  Public Module GaussElim_Mod
    Public Function GaussElimStandard(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GaussElimWithPivoting(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetMatrixMethodText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LUD(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum gendebugEnum
    gendebugInterCancel
    gendebugMatLib
    gendebugModelRun
    gendebugStatup
  End Enum
  Public Class GeneralComponent
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public Function Item(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public Function LossValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PressureType As Object
    Public PressureUnits As Object
  End Class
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
    Public HT As Global.CodeBase.AutoT_GlobalDeclarations_HT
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
    Public SolverTimeElapsed As Object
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
    Public Enum curvefittypeEnums
      curvefittypePolynomial
      curvefittypeXYInterpolation
    End Enum
    Public Class CVFailedCause
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
    End Class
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
    Public Class PumpStationClass
      Public Sub New(ParamArray autoArgs() As Object)
      End Sub
      Public dEGL As Object
      Public FlowPoint As Object
      Public GroupIndex As Global.CodeBase.AutoT_PumpStationClass_GroupIndex
      Public InletJctIndex As Object
      Public NumFlowPoints As Global.CodeBase.AutoT_PumpStationClass_NumFlowPoints
      Public OutletJctIndex As Object
      Public PipingdH As Object
      Public PumpdH() As Global.CodeBase.AutoT_PumpStationClass_PumpdH
      Public PumpJctIndex As Object
      Public PumpStationPipingdP As Global.CodeBase.RawDataSet
      Public SystemdH As Object
    End Class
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
  Public Class Group_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public GroupName As Object
    Public Function IsJctInGroup(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsPipeInGroup(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function JctIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumJcts As Object
    Public NumPipes As Object
    Public NumSubGroups As Object
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetObjectIndices(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum grouptypeEnum
      grouptypeGeneral
      grouptypeMaxCostPumpInstall
      grouptypeMaxCostPumpMaint
      grouptypeMaxCostPumpMaterial
    End Enum
  End Class
  Public Class GroupManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Public Enum gscAccessEnum
    gscAccessUnavailable
    gscAccessUse
  End Enum
  Public Class GSCGoal
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Apply As Object
    Public Differential As Object
    Public GoalActualUser As Object
    Public GoalValue As Object
    Public GoalValueUnits As Object
    Public GroupMaxMinJctType As Object
    Public MaxMinObjIndex As Object
    Public Object1Location As Object
    Public Object1Tag As Object
    Public Object2Location As Object
    Public Object2Tag As Object
    Public ObjectType As Object
    Public ParameterType As Object
  End Class
  Public Enum GSCTypeEnum
    SetHeadPressure
    SetRotationalSpeed
  End Enum
  Public Class GSCVariable
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Apply As Object
    Public BoundLower As Object
    Public BoundLowerSolver As Object
    Public BoundUpper As Object
    Public BoundUpperSolver As Object
    Public DesignVariableIndex As Object
    Public LinkTag As Object
    Public ObjectIndex As Object
    Public ObjectType As Object
    Public ParameterType As Object
    Public VariableUserUnits As Object
    Public VariableValueUser As Object
  End Class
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
  Public Class HeatExchanger
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AdditionalLossFactor As Object
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public DesignFactorHeatTransfer As Object
    Public DischargeTemperatureR As Object
    Public EnthalpyRise As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public Shared HeatExchangerType As Global.CodeBase.AutoT_HeatExchanger_HeatExchangerType
    Public Function HeatRateCurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function HeatRateCurveFitConstantSolver(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public HeatRateCurveFitType As Object
    Public HeatRateCurveUnits As Object
    Public HeatRateFlowType As Object
    Public HeatRateFlowUnits As Object
    Public HeatRateRawDataFileName As Object
    Public HeatRateSolver As Object
    Public HexArea As Object
    Public HexCSecond As Object
    Public HexHeatRate As Object
    Public HexInletTemp As Object
    Public HexTubeObj As Global.CodeBase.Pipe_Cls
    Public HexType As Object
    Public HexU As Object
    Public Function Item(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LinkThermalToHexIndex As Object
    Public LinkThermalToHexNumber As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public Function LossValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumHeatRateCurveFitConsts As Object
    Public NumPasses As Object
    Public NumThermalHexSections As Object
    Public OutputEnergyAcc As Object
    Public OutputMassFlowAcc As Object
    Public OutputVolFlowAcc As Object
    Public PctBlockedTubes As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public SecondFlowRateSolver As Object
    Public SecondInletTempSolver As Object
    Public SecondSpecificHeatSolver As Object
    Public TemperatureRiseR As Object
    Public TotalNumTubes As Object
  End Class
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
  Public Class HT
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared Adiabatic As Object
    Public Shared ANSIASME As Object
    Public Shared BuriedPipe As Object
    Public Shared CONDENSER As Object
    Public Shared Convection As Object
    Public Shared Convection_HeatFlux As Object
    Public Shared Convection_HeatTrace As Object
    Public Shared ENTHALPYRISE As Object
    Public Shared EVAPORATOR As Object
    Public Shared FixedHeatRate As Object
    Public Shared HeatFlux As Object
    Public Shared HEATRATE As Object
    Public Shared HEATRATECOLBURN As Object
    Public Shared HEATRATECURVEFIT As Object
    Public Shared Isothermal As Object
    Public Shared noModel As Object
    Public Shared NTUEFFECT As Object
    Public Shared TEMPERATUREDIFFERENCE As Object
  End Class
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
  Public Class InsulationMaterialThermal
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function SetupObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Public Interface iSpecWinCurveData
  End Interface
  Public Interface iSpecWinOptimization
  End Interface
  Public Class JctClass
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JctType As Object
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
  Public Enum JctSolutionStatusEnum
    Q_SecStObj1_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given
    Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj2_Lft_Solved_Rgt_Given
    SolutionNotPossible
  End Enum
  Public Enum JctSpecCondEnum
    jctCondCheckValveBack
    scjctClosed
    scjctPrValveCloseNeg
    scjctPrValveClosePos
  End Enum
  Public Enum jctstatusEnum
    jctnormal
    jctstatusClosed
    jctstatusInadequate
    jctstatusOpen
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
  Public Enum jcttypeEnum
    AssignedFlowJct
    AssignedPressureJct
    CheckValveJct
    CombinationJct
    ControlValveJct
    ControlValveJctType
    DeadEndJct
    DeSuperheater_General
    fjCheckValve
    fjControlValve
    fjPump
    fjReliefValve
    fjTank
    GASMIXING
    GASSOURCESINK
    GASSUPPLY
    HEATEXCHANGER
    HeatExchangerJct
    IncBoundaryJctType
    jctAlarmValve
    jctBlank
    jctChangeDirection
    jctContraction
    jctControlValve
    jctExitReservoir
    jctExitToAir
    jctFeedCV
    jctGeneralBAHR
    jctNCV
    jctOneWayValve
    jctOverspeedTripValve
    jctPipeNozzle
    jctPipeToTank
    jctPSV
    jctPumpInlet
    jctPumpModel
    jctReducingTee
    jctSJCount
    jctSpray
    jctTee
    jctTeeNozzle
    jctTeeToTank
    jcttypeAssignedFlow
    jcttypeBlackHole
    jcttypeCheckValve
    jcttypecontrolValve
    JctTypeCrossing
    jcttypeDegenerate
    jcttypeFlow
    jcttypeNonDegenerate
    jcttypeOrifice
    jcttypePressureDrivenPump
    jcttypePressureReliefValve
    jcttypePump
    jcttypeReferencePressure
    jcttypeReliefValve
    jcttypeTank
    jcttypeValve
    jctVacReleaseValve
    jctWye
    Junction
    OmniJct
    PumpJct
    PumpSS
    ReliefValveJct
    SprayDischargeJct
    StorageJctType
    Tank
    TankJct
    TANKPLATE
    TankReservoir
    VarSpdPumpJct
    VolumeBalanceJct
  End Enum
  Public Enum Jet_Pump_Enum
    cGaugePressure
    cHead
  End Enum
  Public Enum Jet_Pump_Flow_Enum
    Mass
    Volume
  End Enum
  Public Class JetPump
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public JetPumpSupplyPressure As Object
    Public MaxFlowRatio As Object
    Public PRatioMaxFlowRatio As Object
    Public PRatioZeroFlowRatio As Object
  End Class
  Public Enum JTypeEnum
    JctTypeInternalBC
    JctTypeJctEqn
    JctTypePATB
    JctTypeTauChoice
    JctTypeTeeWye
    JctTypeWye
  End Enum
  Public Class Junction_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum JunctionTypeEnum
      jctPump
    End Enum
    Public Enum modelstatusEnum
      modelstatusClosed
      modelstatusFixedClosed
      modelstatusFixedZeroFlow
      modelstatusOpened
    End Enum
  End Class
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
  Public Class JunctionCommon
    Inherits Global.CodeBase.JctClass
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Object
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Object)
      End Set
    End Property
    Public AbsoluteLabelX As Object
    Public AbsoluteLabelX_VR As Object
    Public AbsoluteLabelY As Object
    Public AbsoluteLabelY_VR As Object
    Public AbsoluteTime As Object
    Public Function AddLegToJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddStringToErrorArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddTransientMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BaseAreaRatio(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BuildMDParams(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CenterX As Object
    Public CenterY As Object
    Public Function ChangeJctParams(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckAndSetIconColors(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearTransientMessages(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CostItem() As Global.CodeBase.AutoT_JunctionCommon_CostItem
    Public Function CostTypeAmount(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveRefDensitySolver As Object
    Public Function DesignAlertExists_FathomArrow(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DesignAlertIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DesignFactor As Object
    Public Elevation As Object
    Public ElevationOut As Object
    Public ElevationUnits As String
    Public Function EventFirstLocation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EventFirstObjectIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EventOperator(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EventParameter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EventSecondLocation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EventSecondObjectIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public EventStartTime As Object
    Public Function EventValueSolver(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FillEditGridJctCommon(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FirstNameLine As Object
    Public FlowJct As Object
    Public FluidGroup As Object
    Public FluidIndex As Object
    Public FluidPipeIndex As Object
    Public Function GetCostForType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCustomHeader(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetFirstOpenUpstreamPipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetJctState(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetMaxCostGroup(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetRawDataConfigIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetUpstreamPipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GoJunction As Global.CodeBase.AutoT_JunctionCommon_GoJunction
    Public GSCDesignVariableDirty As Object
    Public GSCDesignVariableElevation As Object
    Public IconIndex As Object
    Public IconRotation As Object
    Public InitialCost As Object
    Public Function InitializeJctType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public InitialPressure As Object
    Public InitialPressureType As Object
    Public InitialPressureUnits As Object
    Public InitialTemperature As Object
    Public InitialTemperatureUnits As Object
    Public IsGSCGoal As Object
    Public IsGSCVariable As Object
    Public Function IsGSCVariableTypeUsed(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IsReferencePressure As Object
    Public Function JAreaChange(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JBranch As Global.Fathom.Branch
    Public JCheckValve As Global.CodeBase.CheckValve
    Public JControlValve As Global.CodeBase.ControlValve
    Public JctClosedBy As String
    Public JctDoneStatus As Object
    Public Function JctElevation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctEqnNumber As Object
    Public JctHasEvents As Object
    Public JctIndex As Object
    Public JctInWhichLeg As Object
    Public JctOptimizationLevel As Object
    Public JctType As Object
    Public Shared jcttypes As Global.CodeBase.AutoT_JunctionCommon_jcttypes
    Public JctUsesGeneralConstraints As Object
    Public JElbow As Global.CodeBase.Bend
    Public JFlowKnown As Global.CodeBase.AssignedFlow
    Public JGenComp As Global.CodeBase.GeneralComponent
    Public JHeatExch As Global.CodeBase.HeatExchanger
    Public JJetPump As Object
    Public JOrifice As Global.CodeBase.Orifice
    Public JPresKnown As Global.CodeBase.AssignedPressure
    Friend JPump As Global.CodeBase.Pump
    Public JReliefValve As Global.CodeBase.ReliefValve
    Public JScreen As Global.CodeBase.Screen_Cls
    Public JSpray As Global.CodeBase.Spray
    Public JTank As Global.CodeBase.Tank
    Public JTeeWye As Global.CodeBase.AutoT_JunctionCommon_JTeeWye
    Public JThreeWayValve As Global.CodeBase.ThreeWayValve
    Public Shared JunctionType As Global.CodeBase.AutoT_JunctionCommon_JunctionType
    Public JValve As Global.CodeBase.Valve
    Public JVenturi As Global.CodeBase.Venturi
    Public JWeir As Global.CodeBase.AutoT_JunctionCommon_JWeir
    Public KbaseComponentType As Object
    Public LabelX As Object
    Public LabelY As Object
    Public LegPositionIndex As Object
    Public Function LegsAtJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LegsAtJctSigned(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LoadRecentOutputFromTempVars(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MaxNumPipes As Object
    Public ModelStatus As Object
    Public Name As Object
    Public Number As Object
    Public Function NumberAndName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumberOfPipes As Object
    Public NumClosedLegsAtJct As Object
    Public NumCostItems As Object
    Public NumDesignAlerts As Object
    Public NumLegsAtJct As Object
    Public NumOpenLegsAtJct As Object
    Public NumTransientMessages As Object
    Public Shared ObjectType As Global.CodeBase.AutoT_JunctionCommon_ObjectType
    Public OldOutputPressureStag As Object
    Public OptLinking As Object
    Public OriginalTotalCost As Object
    Public OutputGridRow As Object
    Public OutputMassFlowAcc As Object
    Public OutputMassFlowThruAcc As Object
    Public OutputPressureStag As Object
    Public OutputSumTransGridStartRow As Object
    Public OutputTemperatureStag As Object
    Public OutputTemperatureStatic As Object
    Public OutputTransGridStartRow As Object
    Public OutputVolFlowAcc As Object
    Public OutputVolFlowThruAcc As Object
    Public PctDependentValues As Object
    Public PipeAreaForLossSqFt As Object
    Public Function PipeConnectedAt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeElevationFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeIndexSigned(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PutJctState(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RawDataFileName As Object
    Public Function RefDensityRatio(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RepeatTransient(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResetCostTypeAmounts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public rho As Object
    Public Function SaveRecentOutputToTempVars(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SecondElevationUsed As Object
    Public SecondNameLine As Object
    Public Selected As Object
    Public Function SetupInitialSolverData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupTransientData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowInModelData As Object
    Public ShowInOutput As Object
    Public ShowOnVR As Object
    Public SolutionStatus As Object
    Public SolverCost As Object
    Public SolverCustomName As Object
    Public SpecialCondition As Object
    Public SpecialConditionForTimeStep As Object
    Public SpecialConditionSolver As Object
    Public SpecificJunctionType As Global.CodeBase.AutoT_JunctionCommon_SpecificJunctionType
    Public StartIndex As Object
    Public SystemCurveIsFixedFlow As Object
    Public SystemCurveMdot As Object
    Public SystemCurvePipeIndexWithFlow As Object
    Public ThisIsATempObj As Object
    Public TimeLastEvent As Object
    Public TransEventFlag As Object
    Public TransientData0 As Global.CodeBase.AutoT_JunctionCommon_TransientData0
    Public TransientData1 As Global.CodeBase.AutoT_JunctionCommon_TransientData1
    Public Function TransientDataExists(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TransientDataExtrapolated As Object
    Public TransientExists As Object
    Public Function TransientMessages(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TransientMessageTime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TransientOutput As Object
    Public TransientSpecialCondition As Object
    Public Function TransientUpdate(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateDesignAlertUsage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateJctLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdatePipeAreaForLoss(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public VRIndex As Object
    Public VRLabelX As Object
    Public VRLabelY As Object
    Public WSLabelDefaultLocation As Object
    Public Enum CopyEnum
      CopyBasic_ForGraph
    End Enum
    Public Enum JctModelTypeEnum
      CheckValve
      CtrlValve
      HeatExchanger
      Pump
      ReliefValve
      ThreeWayValve
      Valve
    End Enum
    Public Enum jcttypeEnum
      jctConOrExp
      jctControl
      jctElbow
      jctFlowKnown
      jctJetPump
      jctNode
      jctPRSV
      jctPSV
      jctPump
      jctReducer
      jctSpray
      jctTank
      jctWeir
    End Enum
    Public Enum ModelStatusTypeEnum
      ModelByPass
      ModelZeroDelta
    End Enum
    Public Enum OutputTypeEnum
      OutputMassflowOverall
      OutputMassflowThru
      OutputVolumeFlowOverall
      OutputVolumeFlowThru
    End Enum
    Public Enum specialconditionTypeSolverEnum
      ETConditionExists
    End Enum
  End Class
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
  Public Enum kcorrectTypeEnum
    kcorrectATKF
    kcorrectNone
    kcorrectPipeFriction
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
  Public Class Loop_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Default Public Property AutoItem(ByVal autoI1 As Object, Optional ByVal autoI2 As Object = Nothing, Optional ByVal autoI3 As Object = Nothing) As Object
      Get
        Return Nothing
      End Get
      Set(ByVal autoV As Object)
      End Set
    End Property
    Public Function AddLeg(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckLoop(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function dbgPrintLoopInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LegPositionInLoop(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LoopType As Object
    Public NumLegs As Object
    Public PressureJctIndex As Object
    Public Function StartingEndpoint(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum looptypeEnum
      looptypeCalcPressure
      looptypeNoPressure
      looptypeNotIsolated
      looptypeSetPressure
    End Enum
  End Class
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
  Public Enum LossTypeENUM
    CVCdLoss
    CVCVChangingLoss
    CVCvLinearLoss
    CVCvLoss
    CVKChangingLoss
    CVKLinearLoss
    CVKLoss
    CVKvLoss
    lkAPI526Valve
    lossCd
    lossCv
    lossK
    lossKv
    orificeCdLoss
    orificeLoss
    valveCheckCurvesLoss
    valveCheckDetailedLoss
  End Enum
  Public Module MathFunctions
  End Module
  Public Module MathR
  End Module
  Public Module MathUtility
  End Module
  Public Class MatLibF12
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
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
  Partial Class MessageMgr
    Public Function buildMsg(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Public Class MsgMgrMessage
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public dbgDisplay As Object
    Public Function display(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public isTransient As Object
    Public msgFragments As Global.CodeBase.AutoT_MsgMgrMessage_msgFragments
    Public msgType As Object
    Public multiObjFgmntSkip As Object
    Public Function objID(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public objtype As Object
    Public outputType As Object
    Public paramList As Global.CodeBase.AutoT_MsgMgrMessage_paramList
    Public warningLevel As Object
    Public Enum messageOutputTypeEnum
      critical
      transient
      XTS
    End Enum
  End Class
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
  Public Enum objtypesEnum
    objtypeAddLoss
    objtypeBoth
    objtypeCalcTime
    objtypeCapacityRegulator
    objtypeCostReport
    objtypeForceSet
    objtypeHexSummary
    objtypeHexTransient
    objtypeInvalidID
    objtypeInvalidName
    objtypeInvalidOutput
    objtypeInvalidParam
    objtypeInvalidRelationshipID
    objtypeJct
    objtypeJctTransient
    objtypeNumModElements
    objtypePipe
    objtypePipeHTOutput
    objtypePipeInternal
    objtypePipeJctAnnotation
    objtypePipeOptOutput
    objtypePipeOutput
    objtypePipeRangeSet
    objtypePipeTransient
    objtypePumpSummary
    objtypePumpTransient
    objtypeSlurryOutput
    objtypeSlurryTransient
    objtypeSlurryTransientOutput
    objtypeSolarThermal
    objtypeSummaryTables
    objtypeTankSummary
    objtypeTankTransient
    objtypeValveSummary
    objtypeValveTransient
  End Enum
  Public Module Optimization_Mod
    Public Function CheckCostReportConsistency(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConvertEngCostValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CostSettings As Global.CodeBase.AutoT_CostSettings
    Public CVConstraints As Global.CodeBase.DesignRequirementMgr
    Public Function DispJctConstraintOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DispPipeConstraintOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function EraseOptParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetEngUnitConversionFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetGSCVarText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveCostTypeName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveCostTypeNameFromID(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsGAContinuousTypeMethod(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JctConstraints As Global.CodeBase.DesignRequirementMgr
    Public NumberOfProjectCVLists As Object
    Public NumberOfProjectJctLists As Object
    Public NumberOfProjectPipeSizeRanges As Object
    Public OptimizationData As Global.CodeBase.AutoT_OptimizationData
    Public OptimizationUse As Object
    Public OptLevel As Global.CodeBase.AutoT_Optimization_Mod_OptLevel
    Public PipeConstraints As Global.CodeBase.DesignRequirementMgr
    Public Function ReadCVListsFromFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadJctListsFromFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReadPipeSizeRangesFromFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetUserCostReportUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UnarchiveGeneralOptInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateConstraintValues(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateObjectiveFunction(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum OptimizationUseEnum
      OptimizationUseGSC
      OptimizationUseOptimize
    End Enum
    Public Enum optobjCategoryEnum
      optobjCatEngineering
      optobjCatMonetary
    End Enum
  End Module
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
  Public Class Orifice
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BackPressure As Object
    Public BackPressureType As Object
    Public BackPressureUnits As Object
    Public BackTemperature As Object
    Public BackTemperatureUnits As Object
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public ExitType As Object
    Public FlowAreaSolver As Object
    Public FlowAreaUnits As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public LossValue As Object
    Public OrificeType As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public RestrictedArea As Object
    Public RestrictedAreaUnits As Object
    Public Enum OrificeLossTypeEnum
      lossCd
      lossK
    End Enum
    Public Enum OrificeTypeEnum
      OrificeFixedLoad
    End Enum
  End Class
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
  Public Class Pipe_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AbsoluteLabelX As Object
    Public AbsoluteLabelY As Object
    Public AddLoss3K As Object
    Public Function AddLossK(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AddLossObj As Object
    Public AmbientConvectionCoef As Object
    Public AmbientFluid As Object
    Public AmbientFluidDB As Object
    Public AmbientFluidID As Object
    Public AmbientFluidName As Object
    Public AmbientFluidPhase As Object
    Public AmbientFluidVelocity As Object
    Public AmbientFluidVelocityUnits As Object
    Public AmbientTemperatureDegR As Object
    Public AmbientTemperatureUnits As Object
    Public Function Area(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BeginElevFeet As Object
    Public Function ChangePipeParams(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Coil_D_Ratio As Object
    Public Colebrook_Trans_Intercept As Object
    Public Colebrook_Trans_Slope As Object
    Public ColebrookConstant_A As Object
    Public ColebrookConstant_B As Object
    Public ColebrookConstant_C As Object
    Public ConductivityUnits As Object
    Public ContinuousDiaFt As Object
    Public ContinuousHeightFt As Object
    Public ContinuousWidthFt As Object
    Public Function CostTypeAmount(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DesignAlertExists_FathomArrow(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DesignFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DesignFactorHeatTransfer As Object
    Public DesignFactorLosses As Object
    Public DesignVariableNum As Object
    Public DesignVariableNum2 As Object
    Public DiaNumDiscreteFromCont As Object
    Public DownstreamJctIndex As Object
    Public DownstreamJctLabel As Object
    Public Function DuctHeightFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DuctWidthFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function eps(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindConstraint(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FluidGroup As Object
    Public FluidIndex As Object
    Public FluidName As Object
    Public FluidPressure As Object
    Public FluidSpecificHeat As Object
    Public FluidTemperature As Object
    Public FluidTemperatureUnits As Object
    Public FluidThermalConductivity As Object
    Public FluidType As Object
    Public Geometry As Object
    Public Function get_DesignAlertSetID(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetCostForType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOptArchiveOutputValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOtherJctIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GoPipe As Global.CodeBase.AutoT_Pipe_Cls_GoPipe
    Public HaalandConstant_A As Object
    Public HaalandConstant_B As Object
    Public HaalandConstant_C As Object
    Public HeatRateSolver As Object
    Public HeatTransferModel As Object
    Public HeightNumDiscreteFromCont As Object
    Public HToP As Object
    Public Function HTResistance(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function HTResistanceOrder(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IDFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IDMeters As Object
    Public IDUnits As Object
    Public InitialFlow As Object
    Public InitialFlowType As Object
    Public InitialFlowUnits As Object
    Public InternalConvectionCoefUser As Object
    Public IsGSCGoal As Object
    Public IsGSCVariable As Object
    Public isJctConnector As Object
    Public IsPipeDiscreteOrDependent As Object
    Public Shared JctConstants As Global.CodeBase.AutoT_Pipe_Cls_JctConstants
    Public Function JctIndexAtPipeEnd(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LegPositionIndex As Object
    Public Function LengthSegmentEndElevFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LengthSegmentLengthFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LengthTotalFeet As Object
    Public LengthUnits As Object
    Public LinkData As Object
    Public Function LoadRecentOutputFromTempVars(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Losses As Object
    Public Material As Object
    Public MaterialType As Object
    Public ModelStatus As Object
    Public Function MST(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public mu As Object
    Public Name As Object
    Public NonCylinderDimension1 As Object
    Public NonCylinderDimension1Units As Object
    Public NSections As Object
    Public Number As Object
    Public Function NumberAndName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumberOfEquivLengthTypes As Object
    Public NumDesignAlerts As Object
    Public NumLengthSegments As Object
    Public NumParallelPipes As Object
    Public NumThermalPipeSections As Object
    Public NumTurnsPerLen As Object
    Public NumTurnsPerLenUnits As Object
    Public NumVerticies As Object
    Public OptimizeFlag As Object
    Public OriginalTotalCost As Object
    Public Output_hcExtAvg As Object
    Public OutputFlowAccPipe As Object
    Public OutputFlowPipe As Object
    Public OutputGridRow As Object
    Public Function OutputPipePressureAverage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function OutputPipeTemperature(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputPressureStag As Object
    Public Function OutputPressureStatic(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputRPipe As Object
    Public OutputSolidMassFlowAcc As Object
    Public OutputSolidVolFlowAcc As Object
    Public OutputTemperatureStag As Object
    Public Function OutputTemperatureStatic(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputTransGridStartRow As Object
    Public OverallHeatTransferCoefficientSolver As Object
    Public PartialFullPct As Object
    Public PipeAngle As Object
    Public PipeClosedBy As Object
    Public PipeColor As Global.CodeBase.AutoT_Pipe_Cls_PipeColor
    Public Function PipeElevationFeet(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PipeEquivLengthTableQuantities As Object
    Public PipeHeatFlux As Object
    Public PipeHeatFluxWithConvection As Object
    Public PipeHeatRate As Object
    Public PipeIndex As Object
    Public PipeInWhichLeg As Object
    Public PipeLossString As Object
    Public PipeSizeRangeName As Object
    Public PipeSoilDepthUnits As Object
    Public PipeTotalEquivLengthFeet As Object
    Public Function PipeWallHT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PointEnd As Global.CodeBase.AutoT_Pipe_Cls_PointEnd
    Public PowerPerLen As Object
    Public PowerPerLenUnits As Object
    Public Function PressureStagMaxMin(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PreviousFfactor As Object
    Public PreviousFlow As Object
    Public PreviousKCorrection As Object
    Public RectHeightOptimized As Object
    Public RectWidthOptimized As Object
    Public ReferencePressure As Object
    Public ReferencePressureLocation As Object
    Public ReferencePressureType As Object
    Public ReferencePressureUnits As Object
    Public RelativeRoughness As Object
    Public Function ResetCostTypeAmounts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResetPipeIDandArea(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ResistanceGeometry As Object
    Public ReynoldsConstant As Object
    Public rho As Object
    Public Roughness As Object
    Public Function RoughnessSelect(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RoughnessType As Object
    Public Function RoughnessTypeSelect(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RoughnessUnits As Object
    Public Function RoughnessUnitsSelect(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SaveRecentOutputToTempVars(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ScalingFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Selected As Object
    Public Function SetEndElevationsToJcts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetPipeAsJunctionConnector(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetPipeOrientation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupInitialSolverData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowInOutput As Object
    Public ShowOnVR As Object
    Public ShowOnWorkspace As Object
    Public Size As Object
    Public SLROutput_BetaAngle As Object
    Public SLROutput_Cvd As Object
    Public SLROutput_d50 As Object
    Public SLROutput_d85 As Object
    Public SLROutput_fm As Object
    Public SLROutput_fw As Object
    Public SLROutput_if As Object
    Public SLROutput_im As Object
    Public SLROutput_imif_SmSf As Object
    Public SLROutput_ImMin As Object
    Public SLROutput_jm As Object
    Public SLROutput_JmStandard As Object
    Public SLROutput_M As Object
    Public SLROutput_Rew As Object
    Public SLROutput_Sf As Object
    Public SLROutput_Sm As Object
    Public SLROutput_Ss As Object
    Public SLROutput_V1 As Object
    Public SLROutput_V2 As Object
    Public SLROutput_V50 As Object
    Public SLROutput_Vsm50 As Object
    Public SLROutput_Vsm85 As Object
    Public SLROutput_Vt50 As Object
    Public SolidsDensityRatioFunction As Object
    Public SolutionStatus As Object
    Public SolverCost As Object
    Public SolverMaterialType As Object
    Public SolverSize As Object
    Public SpecialCondition As Object
    Public SpecialConditionSolver As Object
    Public SwameeConstant_A As Object
    Public SwameeConstant_B As Object
    Public SwameeConstant_C As Object
    Public TraceType As Object
    Public TransientOutputType As Object
    Public TransLaminar_MassFlow As Object
    Public TransTurbulent_MassFlow As Object
    Public UniquePipeIndex As Object
    Public Update_Pipe_EquivLength_Total As Object
    Public Function UpdateDesignAlertUsage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateLabel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateOptimizedParams(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UpstreamJctIndex As Object
    Public UpstreamJctLabel As Object
    Public ViscosityData As Global.CodeBase.AutoT_Pipe_Cls_ViscosityData
    Public vp As Object
    Public VRIndex As Object
    Public VRLabelX As Object
    Public VRLabelY As Object
    Public Function WallConductivity(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function WettedPerimeter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public WidthNumDiscreteFromCont As Object
    Public WSLabelDefaultLocation As Object
    Public XCenter As Object
    Public Function Xwksp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public YCenter As Object
    Public Function Ywksp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Enum GeometryTypeEnum
      Geometry_Pipe_Coiled
    End Enum
    Public Enum RoughnessTypeEnum
      Cameron_eps
      Colebrook_eps
      Drazin_eps_tau_w
      FrictionFactor
      Haaland
      Miller_eps
      MITCrude_RE_PURCtype
      MITCrudeRE
    End Enum
  End Class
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
  Public Enum PipeDrawModeEnum
    Isometric
    Line
    Orthogonal
  End Enum
  Public Enum PipeGeometriesEnum
    geomRectangNonCylinder
  End Enum
  Public Enum PipeOutputTypeEnum
    ptypePSpecCondStatus
  End Enum
  Public Enum PipeRoughTypeEnum
    Absolute
  End Enum
  Public Enum PipeSpecCondEnum
    scpipeClosed
  End Enum
  Public Module PolynomialRoot_Mod
    Public Function CUBIC(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Enum PORSourceENUM
    API610ISO13709
    FixedSpeed
    VarSpeed_1496
    VarSpeed_447
    VarSpeed_610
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
  Partial Class Pump
    Public Function Avg_S(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChangeIntegerValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChangeSingleValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public clsPump As Global.CodeBase.AutoT_Pump_clsPump
    Public ConnectionStatus As Global.CodeBase.AutoT_Pump_ConnectionStatus
    Public constraintsOPField As Object
    Public Function Convert_To_Btu_p_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_Decimal(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_psid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CURVESHIFT As Object
    Public DecimalSymbol As Object
    Public Function DerateMethodText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DISCHARGE_END As Object
    Public DISCHARGE_NODE As Object
    Public DISCHARGE_PIPE As Object
    Public Function DoFinalJctSpecXfer(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public EnableBrownGarnerelFeatures As Object
    Public Enums As Global.CodeBase.AutoT_Pump_Enums
    Public esDeadEnd As Object
    Public esManifoldSection As Object
    Public Function EventParameterType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FathomModelStates As Global.CodeBase.AutoT_Pump_FathomModelStates
    Public Function FindNthCharacterOccurrence(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FlowAtNodeBy As Object
    Public FlowAtPump As Object
    Public FlowAtPumpBy As Object
    Public gCH_PARM As Object
    Public Function Get_PDAccHead_C_Text(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Get_PDAccHead_K_Text(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetEventText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetMultiConditionEventInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOperatorText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPumpFourQuadText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSepTypeCharacter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSlurryFlowMultiplier(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSteadyStatePumpCurveText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetTransientTypeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetValveStateText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public gFLOWACTUAL_PARM As Object
    Public gINFLOW_PARM As Object
    Public gINITIALSPEED_PARM As Object
    Public gINITIALVALVESETTING_PARM As Object
    Public gMAXPUMPSPEED_PARM As Object
    Public gPOWERSOLVER_PARM As Object
    Public gPRESSUREACTUAL_PARM As Object
    Public gPRESSUREDEADHEAD_PARM As Object
    Public GravityImperial As Object
    Public gSPEEDSOLVER_PARM As Object
    Public gSUBMERGEDDEPTH_PARM As Object
    Public gSUBMERGEDPRESSURE_PARM As Object
    Public gSUBMERGEDPUMP_PARM As Object
    Public gSUBMERGEDTEMPERATURE_PARM As Object
    Public HeadAtNodeBy As Object
    Public HeadBased As Object
    Public Function Interpolate_Quadratic(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JUNCTION_ONLY_PIPE As Object
    Public JUNCTION_PIPE As Object
    Public JunctionDataListsRUN As Global.CodeBase.AutoT_Pump_JunctionDataListsRUN
    Public JunctionType As Global.CodeBase.AutoT_Pump_JunctionType
    Public None As Object
    Public OptCostReportOPField As Object
    Public optI4MDParamType As Global.CodeBase.AutoT_Pump_optI4MDParamType
    Public OptIncludeInSizeOPField As Object
    Public optObjSPType As Global.CodeBase.AutoT_Pump_optObjSPType
    Public PIPE_JUNCTION As Object
    Public PolyCurve As Object
    Public Function PolyDataExists(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PopupCommonString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PowerOptimize As Object
    Public PressureAtNode As Object
    Public PressureAtPump As Object
    Public PressureBased As Object
    Public PT_DEMANDCURVE As Object
    Public PT_PD As Object
    Public PT_PROGCAVITY As Object
    Public Shared PumpControlType As Global.CodeBase.AutoT_Pump_PumpControlType
    Public PumpCurveFitTypes As Global.CodeBase.AutoT_Pump_PumpCurveFitTypes
    Public Shared pumpflowType As Global.CodeBase.AutoT_Pump_pumpflowType
    Public PumpFlowTypes As Global.CodeBase.AutoT_Pump_PumpFlowTypes
    Public Shared PumpParam As Global.CodeBase.AutoT_Pump_PumpParam
    Public RawCurve As Object
    Public RawDataCellsY As Global.CodeBase.AutoT_Pump_RawDataCellsY
    Public RawDataSetType As Global.CodeBase.AutoT_Pump_RawDataSetType
    Public Function ShowTransientFeatures(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SLURRY_MASS_FLOWRATE As Object
    Public SLURRY_PUMPS_DISCHARGE As Object
    Public SLURRY_PUMPS_POSITIVEDISPLACEMENT As Object
    Public SLURRY_VOLUMETRIC_FLOWRATE As Object
    Public Function SlurryFlowText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SortSingleArrayWithIntegerDescending(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SUCTION_END As Object
    Public TextFile_OrElse_IniFile_OrElse_LegacyRun As Global.CodeBase.AutoT_Pump_TextFile_OrElse_IniFile_OrElse_LegacyRun
    Public Texts As Global.CodeBase.AutoT_Pump_Texts
    Public TransientPumpData As Global.CodeBase.AutoT_Pump_TransientPumpData
    Public TransientPumpModel As Global.CodeBase.AutoT_Pump_TransientPumpModel
    Public UnitsDENSITY As Object
    Public UnitsFLOW As Object
    Public UnitsHEATFLOW As Object
    Public UnitsHGL As Object
    Public UnitsIMPELLERDIA As Object
    Public UnitsMASSFLOW As Object
    Public UnitsPERCENT As Object
    Public UnitsPressureAbsolute As Object
    Public UnitsPRESSURERISE As Object
    Public UnitsTEMPERATURE As Object
    Public UnitsVERTICALDISTANCE As Object
    Public Enum CategoryEnum
      Pump
      Source
    End Enum
    Public Enum PressureTypeEnum
      Compressible
      HeadRise
      InletConditions
      optPumpHead
      optPumpPressure
      PressureData
      PressureRise
      Total
      TYPE_PRESSURE
    End Enum
    Public Enum prestypeEnum
      Pp_Differential
      Pp_Suction
    End Enum
    Public Enum ptypeEnum
      [Protected]
    End Enum
    Public Enum PumpCategoryEnum
      Dynamic
      DynamicPumpCurve
      HydraulicTurbine
      ImportedPerformanceCurve
      LibraryPump
      PositiveDisplacement
      PumpAsTurbine
      TakeoffPump
    End Enum
    Public Enum pumpcatEnum
      Centrifugal
      PositiveDisplacement
    End Enum
    Public Enum PumpFlowTypeEnum
      optPumpVolFlow
      optPumpWtFlow
    End Enum
    Public Enum TypeEnum
      NULL
    End Enum
  End Class
  Public Class Pump_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum PumpCategoryENUM
      pumprac_PositiveDisplacementPump
    End Enum
  End Class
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
  Partial Class PumpConfig
    Public Function Convert_To_Decimal(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public eFlowType As Global.CodeBase.AutoT_PumpConfig_eFlowType
    Public ePowerType As Global.CodeBase.AutoT_PumpConfig_ePowerType
    Public ePressureType As Global.CodeBase.AutoT_PumpConfig_ePressureType
    Public ePumpCurveFitType As Global.CodeBase.AutoT_PumpConfig_ePumpCurveFitType
    Public Function NonZeroElementsExist(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NPSHConst(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function NPSHCurveFitData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetCounterFieldInfo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Public Class PumpCurveModels
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared ConstantHP As Object
    Public Shared ConstantKWHP As Object
    Public Shared ConstantKWNoVar As Object
    Public Shared ConstantKWQ As Object
    Public Shared CurveFit As Object
  End Class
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
  Public Class PumpStationClass
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public dEGL As Object
    Public FlowPoint As Object
    Public GroupIndex As Object
    Public InletJctIndex As Object
    Public NumFlowPoints As Object
    Public OutletJctIndex As Object
    Public PipingdH As Object
    Public PumpdH As Object
    Public PumpJctIndex As Object
    Public PumpStationPipingdP As Global.CodeBase.RawDataSet
    Public SystemdH As Object
  End Class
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
  Public Class RawDataSet
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddXYData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AdjustXYSolver(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BuildDataSetData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function BuildDataSetReference(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearAllReferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearAllXYData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveType As Object
    Public Function DeleteAndShiftScenarioReferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetIndependentAtMaxValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetInterpolatedValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetInterpolatedValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetInterpolatedXValueFromY(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GetMaxXValue As Object
    Public GetMinXValue As Object
    Public Function HasDataChanged(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public HeaderColumnNames As Global.CodeBase.AutoT_RawDataSet_HeaderColumnNames
    Public MaxXSolver As Object
    Public MinXSolver As Object
    Public NumDataPoints As Object
    Public NumRefObjects As Object
    Public Function ParseDataSetData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ParseDataSetReferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PrintRawDataReferences(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RefKey As Object
    Public Function RefObjectScenarioNum(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RefObjTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RefObjType As Object
    Public Function RemoveRefObj(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResetNumYGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupArraysInSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public XUnits As Object
    Public Function XValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function XValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YDataExists(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YDataVaries(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public YUnits As Object
    Public Function YValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function YValueSolverUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Partial Class RawDataSetMgr
    Public Function NEWReadNumberOfItems(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Public Class ReliefValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public API526Designation As Object
    Public BackPressure As Object
    Public BackPressureSolver As Object
    Public BackPressureUnits As Object
    Public Balanced As Object
    Public BlowdownPressure As Object
    Public BlowdownPressureUnits As Object
    Public CdADataSource As Object
    Public ClosingType As Object
    Public CrackPressure As Object
    Public CrackPressureType As Object
    Public CrackPressureUnits As Object
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public DPValve As Object
    Public FlowArea As Object
    Public FlowAreaSolver As Object
    Public FlowAreaUnits As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public InternalBalancedRelaxation As Object
    Public LastCv As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public Function LossValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MaxCv As Object
    Public MDotSpray As Object
    Public OpenedOnHighPressure As Object
    Public OpenedOnLowPressure As Object
    Public OpeningType As Object
    Public OutputMassFlowAcc As Object
    Public OutputVolFlowAcc As Object
    Public OverPressure As Object
    Public OverPressureUnits As Object
    Public PrBlowdown As Object
    Public PrBlowdownDiff As Object
    Public PrCrack As Object
    Public PrCrackDiff As Object
    Public PrCrackLow As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public PrOverpressure As Object
    Public PrOverpressureDiff As Object
    Public RawDataSetCv As Global.CodeBase.AutoT_ReliefValve_RawDataSetCv
    Public Shared reliefValveClosingType As Global.CodeBase.AutoT_ReliefValve_reliefValveClosingType
    Public RemoteLocationType As Object
    Public RemotePipeNumber As Object
    Public RemoteSetpointHigh As Object
    Public RemoteSetpointHighUnits As Object
    Public RemoteSetpointLow As Object
    Public RemoteSetpointLowUnits As Object
    Public RestrictedArea As Object
    Public RestrictedAreaUnits As Object
    Public RSpray As Object
    Public UseRemoteSensing As Object
    Public UseSurgeAnticipation As Object
    Public ValveState As Object
    Public ValveType As Object
    Public VariableDataType As Object
    Public Enum PRSVTypeEnum
      PRSV
    End Enum
    Public Enum ReliefValveTypeEnum
      ContinuousVent
    End Enum
  End Class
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
  Public Enum RoughEnum
    diaColebrookWhiten
    diaEps
    diaEpsD
    diaHW
    diaManningE
    diaNone
    diaPanhandle
    diaSmooth
    diaUserF
    diaUserInput
    diaWeymouth
  End Enum
  Public Enum roughnessEnum
    roughnessChen
    roughnessCommercialSteelTurbulentOnly
  End Enum
  Public Class saJct_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum jctstatenum
      JCT_STAT_CLOSE
      JCT_STAT_CLOSED_BY
      JCT_STAT_CLOSED_BY_PRIOR_JCT
      JCT_STAT_CRACKED
      JCT_STAT_FAILED_ADDED_P
      JCT_STAT_FAILED_CLOSED
      JCT_STAT_FAILED_OPEN
      JCT_STAT_INDETERMINENT
      JCT_STAT_OPEN
      JCT_STAT_OPENED_BY_USER
      JCT_STAT_TERMINATED
    End Enum
  End Class
  Public Enum scaletableEnum
    scaletableCv
    scaletablePower
  End Enum
  Public Class Scenario
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ConvertCostSettings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public DoesOutFileExist As Object
    Public FullPath As Object
    Public GetAllMsgMgrArchiveLines As Object
    Public Function GetArchiveLineForTag(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IncludeInBatchFile As Object
    Public Function IsThereOutputDataAvailable(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumScenarioPipes As Object
    Public NumScenarioPipesTotal As Object
    Public Parent As Object
    Public Function ResetGroupManagerToScenario(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ScenarioOutputFileName As Object
    Public Function ScenarioPipeListData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TransientOutputFileName As Object
    Public TransientOutputFileNameFullPath As Object
  End Class
  Public Enum ScenarioIndexEnum
    ShowMultiScenarioData
  End Enum
  Public Class Scenarios_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class Screen_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public LossValue As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public RestrictedArea As Object
    Public RestrictedAreaUnits As Object
    Public ScreenType As Object
    Public Enum ScreenTypeEnum
      Orifice
    End Enum
  End Class
  Public Enum ScreenLossCalcTypeEnum
    BlockedFraction
  End Enum
  Public Enum SDTypeENUM
    SD_HI_121_6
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
  Partial Class Solid
    Public EnumCurveFitTypes As Global.CodeBase.AutoT_Solid_EnumCurveFitTypes
    Public EnumPropertyType As Global.CodeBase.AutoT_Solid_EnumPropertyType
    Public EnumSolidTypes As Global.CodeBase.AutoT_Solid_EnumSolidTypes
    Public EnumUnitFamily As Global.CodeBase.AutoT_Solid_EnumUnitFamily
  End Class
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
  Partial Module SolveMod
    Public Function Abs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AcrossJct As Object
    Public Function AddBlankLineIfNeeded(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddMessageToIterateForm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddStringToBatchErrorArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AFTGetChempakPropertyPT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AFTGetPureProperty(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AFTOutput As Global.CodeBase.AutoT_SolveMod_AFTOutput
    Public Function AFTSetPipeConcentrations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AFTSetupChempak(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function APrime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ATKFMethodUndefined As Object
    Public AutoVaryBatchError As Object
    Public AutoVaryComplete As Object
    Public AutoVaryCurrentCycleTime_ms As Object
    Public Function AutoVaryValveJctIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public AutoVaryValveSearchIncrTime_ms As Object
    Public AutoVaryValveSearchMaxTime_ms As Object
    Public AutoVaryValveSearchMinTime_ms As Object
    Public Function Avg_D(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AvgRhoAtJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BasicFluidType As Global.CodeBase.AutoT_SolveMod_BasicFluidType
    Public BatchExportOnly As Object
    Public BatchFileError As Object
    Public Function BatchFiles(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BatchRunTypeSelected As Object
    Public BendIdelchik As Object
    Public BendLiu As Object
    Public BendMiller As Object
    Public BoundaryStatus As Object
    Public Function BuildEventMessage(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public BulkTotalMassIndex As Object
    Public Function CalcCtrlPumpSpeed(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcFinalCosts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcHexEffectiveness(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcInitalCostOnly(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcNPSHA(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcNPSHR(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcPumpTempRise(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcRFd(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcRFq(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CalcRFr(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CanFlowGoThroughJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CComponent As Global.CodeBase.AutoT_SolveMod_CComponent
    Public Function ChangeMenus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChangeProperties(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckChempakPropertyRange(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckCostReportConsistency(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckDemoOK(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckDepositionVelocity(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckDisabledBalance(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckEqLengthRange(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckEventPipes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CheckFlowPump As Object
    Public Function CheckForPipeCosts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckForUserPipeMaterials(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckHeatTransferData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckInterstageBleedConfigurations(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckLimitingPipeSizes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckModelSetup(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckModelSetupNonCritical(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckModelSize(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckMultiEventsConsistent(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CheckTimingParameters(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CheckValveType As Object
    Public Function CheckVariableDensityUse(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Chempak As Global.CodeBase.AutoT_SolveMod_Chempak
    Public Function ChempakFluidIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChkFluidSolids(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChkPipeAndJctCostDBs(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ChkPumpViscosityCorrections(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CIdx0 As Object
    Public CIdx1 As Object
    Public CIdx2 As Object
    Public CIdx3 As Object
    Public Function ClearBestObjective(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ClearClosedByFlags(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CloseOptFile(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public clsJunction As Global.CodeBase.AutoT_SolveMod_clsJunction
    Public ClsOrifice As Global.CodeBase.AutoT_SolveMod_ClsOrifice
    Public ClsReliefValve As Global.CodeBase.AutoT_SolveMod_ClsReliefValve
    Public clsTANK As Global.CodeBase.AutoT_SolveMod_clsTANK
    Public ClsValve As Global.CodeBase.AutoT_SolveMod_ClsValve
    Public Function CnvToAbsPress(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CollapseEntireGrid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ComponentDataEnumType As Global.CodeBase.AutoT_SolveMod_ComponentDataEnumType
    Public ComponentIndex As Global.CodeBase.AutoT_SolveMod_ComponentIndex
    Public ComponentTankType As Object
    Public CompType As Global.CodeBase.AutoT_SolveMod_CompType
    Public Function ConfigureProjectFluidCompositionArrays(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConnectPipeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ConstraintViolated(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ControlledPumpsExist(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ControlStatusEs As Global.CodeBase.AutoT_SolveMod_ControlStatusEs
    Public ControlValveFailureState As Global.CodeBase.AutoT_SolveMod_ControlValveFailureState
    Public ControlValveTypes As Global.CodeBase.AutoT_SolveMod_ControlValveTypes
    Public ConvectionFluidsNotFound As Global.CodeBase.AutoT_SolveMod_ConvectionFluidsNotFound
    Public Function Convert_From_Btu_p_hr_ft_R(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Btu_p_hr_ft2_R(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Btu_p_lbm_R(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Btu_p_s(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Btu_p_s_ft2(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_decimal(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_DecimalSEC(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_DegreesAngle(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_DeltaRankine(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Feet_Cubed(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_Feet_Squared(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_ft3_lbm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_FtPerFt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_kW_hr(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_lbm(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_lbm_p_sec_ft(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_psiaPerFt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_psid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_s2_ft5(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_From_USDollars(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_Btu_p_hr_ft_R(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_Btu_p_lbm_R(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_Feet_Squared(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_kW_hr(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_lbm_p_sec_ft(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Convert_To_psid(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CorrectionType As Global.CodeBase.AutoT_SolveMod_CorrectionType
    Public Function CP_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CtrlValve As Global.CodeBase.AutoT_SolveMod_CtrlValve
    Public CurveFitCoeffsVar As Object
    Public CV_FCV As Object
    Public Function Cv_From_K_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CV_PDCV As Object
    Public CV_PRV As Object
    Public CV_PSV As Object
    Public Function Cv_To_Kv(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function dbgPrintAllCosts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public dCallersF As Object
    Public DefaultEmptyInteger As Object
    Public Function DesignVariableIsDiscrete(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DispJctConstraintOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DispJctOptOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DisplayCostReport(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DisplayJctDBSources(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DisplayPipeDBSources(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DispPipeConstraintOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function DispPipeTransientResults(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public eCheckValveLoss As Global.CodeBase.AutoT_SolveMod_eCheckValveLoss
    Public eComponentType As Global.CodeBase.AutoT_SolveMod_eComponentType
    Public ELEV As Object
    Public eModelParametersOutput As Global.CodeBase.AutoT_SolveMod_eModelParametersOutput
    Public eMSOutputOption As Global.CodeBase.AutoT_SolveMod_eMSOutputOption
    Public EnableJalbeliaFeatures As Object
    Public ePositiveNegative As Global.CodeBase.AutoT_SolveMod_ePositiveNegative
    Public ePRValveType As Global.CodeBase.AutoT_SolveMod_ePRValveType
    Public Eq1Mode As Object
    Public Eq1Mode_C2 As Object
    Public Eq2Mode As Object
    Public Eq4Mode As Object
    Public Eq5Mode As Object
    Public Eq8Mode As Object
    Public eRegimeLossType As Global.CodeBase.AutoT_SolveMod_eRegimeLossType
    Public eReliefLoss As Global.CodeBase.AutoT_SolveMod_eReliefLoss
    Public eResultFlxCmp As Global.CodeBase.AutoT_SolveMod_eResultFlxCmp
    Public eSpecCondControlByRow As Global.CodeBase.AutoT_SolveMod_eSpecCondControlByRow
    Public eVariableDataType As Global.CodeBase.AutoT_SolveMod_eVariableDataType
    Public FeetToMeters As Object
    Public FilePath As Global.CodeBase.AutoT_SolveMod_FilePath
    Public Function FillJctArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FillJctTypeArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FillPipeArray(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Find_MaxMin_AbsoluteValues_In_Array(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindIndexJustAfterInteger(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindIndexJustAfterSingle(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindMaxMinDia(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FindMaxMinLimitInArrayD(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FlowSolverIncludedCosts As Global.CodeBase.AutoT_SolveMod_FlowSolverIncludedCosts
    Public Function FormatIntValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function FormatStandard(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FormBatchManager As Global.CodeBase.AutoT_SolveMod_FormBatchManager
    Public FormCancelGlobal As Global.CodeBase.AutoT_SolveMod_FormCancelGlobal
    Public FormGlobalMesssage As Global.CodeBase.Cancel_Form
    Public FORMSizingPanel As Global.CodeBase.AutoT_SolveMod_FORMSizingPanel
    Public FT_FPS As Object
    Public FT_GS As Object
    Public FT_LBMS As Object
    Public FT_LBMWT As Object
    Public GeneralComponentType As Global.CodeBase.AutoT_SolveMod_GeneralComponentType
    Public GeneralDebugFlag As Object
    Public Function GeometryText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Get_API526_DesignationText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetBestObjective(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDerivativeMethodText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDesignVariableValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetDesignVariableValueUnscaled(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetElapsedRunTimeSeconds(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetEngUnitConversionFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetFluidAlias(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetFunctionCalls(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetGAPopulation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetGSCGoalText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetGSCGoalUnitType(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetMatrixMethodText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetNthPipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetNumberFormatTextFromIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetNumConstraints(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetNumDesignVariables(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveCategoryName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveCostTypeName(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveCostTypeNameFromID(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveString(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetObjectiveValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOptimizationLevelText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOptimizationMethodText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPipeSizeRangeNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPreferredFlowUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetPreferredPressureUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetProperty_FromPT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetRoughText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSepTypeCharacter(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetSpecialOutputText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetStockCoeffBH(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetStockCoeffDuffy(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetTankTypeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetUnitIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetViscosityConstants(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetWarmanERFromHR(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public GPMHW As Object
    Public GSCData As Global.CodeBase.AutoT_SolveMod_GSCData
    Public Function HeatExchTypeText(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function HedstromNumber(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function HedstromNumberHB(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public HMBPumpType As Global.CodeBase.AutoT_SolveMod_HMBPumpType
    Public IMBALANCEFLOW As Object
    Public IMBMDOT As Object
    Public Function InitializeDOC(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function InitializeDOT(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function InitializeGA(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public InitialObjectiveFeasible As Object
    Public InitialObjectiveValue As Object
    Public Inlet As Object
    Public InputTypeOffset As Global.CodeBase.AutoT_SolveMod_InputTypeOffset
    Public Function IPRMSaveContinuous(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IPRMSaveDiscrete(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsAChempakFluidUsed(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsARefpropFluidUsed(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsBoolArrayAll(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsFormLoaded(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsGAContinuousTypeMethod(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsGATypeMethod(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsObjClosedByItself(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsPressAbsolute(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsPumpOKForReliability(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsSettlingSlurryMode(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function IsStdNormFlow(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IsTank As Object
    Public IsThereOutput As Object
    Public Function IsUnitEng(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JCT_Cont As Object
    Public JCT_CV As Object
    Public JCT_DefinedPressure As Object
    Public JCT_HGL As Object
    Public JCT_Prescribed As Object
    Public JCT_PressureElevTank As Object
    Public JCT_PressureTank As Object
    Public JCT_Pump As Object
    Public JCT_ReducerExpander As Object
    Public JCT_Summer As Object
    Public JCT_Tank As Object
    Public JctHeatExch() As Global.CodeBase.AutoT_SolveMod_JctHeatExch
    Public JctJetPump() As Global.CodeBase.AutoT_SolveMod_JctJetPump
    Public JctPressureKnown() As Global.CodeBase.AutoT_SolveMod_JctPressureKnown
    Public JctReliefValve() As Global.CodeBase.AutoT_SolveMod_JctReliefValve
    Public JctSpecialCondition As Global.CodeBase.AutoT_SolveMod_JctSpecialCondition
    Public JctTank() As Global.CodeBase.AutoT_SolveMod_JctTank
    Public JctType As Global.CodeBase.AutoT_SolveMod_JctType
    Public JctType_JetPump As Object
    Public JctV As Global.CodeBase.AutoT_SolveMod_JctV
    Public JctVolBal() As Global.CodeBase.AutoT_SolveMod_JctVolBal
    Public jtypes As Global.CodeBase.AutoT_SolveMod_jtypes
    Public JunctionModelStatus As Global.CodeBase.AutoT_SolveMod_JunctionModelStatus
    Public JunctionType As Global.CodeBase.AutoT_SolveMod_JunctionType
    Public JuncType As Global.CodeBase.AutoT_SolveMod_JuncType
    Public Function K_Bend_Miller_Smooth(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_DivergingAreaChange(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_From_Cv_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_From_Kv_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function K_Orifice_From_Cd(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function KsDPrime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function KsPrime(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Kss(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Kv_From_K_Fathom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Kv_To_Cv(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LBS_PSI As Object
    Public LIQVOL As Object
    Public Function log10(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public lossTypePiezometric As Object
    Public lossTypePressureDrop As Object
    Public MASS As Object
    Public MessageManager As Global.CodeBase.AutoT_SolveMod_MessageManager
    Public Function MIN_DR(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function Minimum(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public MissingMsg As Object
    Public MixtureFluidIRsNotFound As Global.CodeBase.AutoT_SolveMod_MixtureFluidIRsNotFound
    Public ModBoundaryFlow As Global.CodeBase.AutoT_SolveMod_ModBoundaryFlow
    Public ModControlValveControlPressureOrFlow As Object
    Public ModFlowKnownFlowrate As Object
    Public ModJctType As Global.CodeBase.AutoT_SolveMod_ModJctType
    Public ModLossNLF As Object
    Public ModuleJct As Global.CodeBase.AutoT_SolveMod_ModuleJct
    Public MultiScenarios As Global.CodeBase.AutoT_SolveMod_MultiScenarios
    Public Function NearInteger(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NFPASpreadSheetControl As Global.CodeBase.AutoT_SolveMod_NFPASpreadSheetControl
    Public NotAvailable As Object
    Public Function NPSHDataExists(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumAutoVaryValves As Object
    Public NumberOfBatchFiles As Object
    Public NumStoredWarnings As Object
    Public NusseltCorrelation As Object
    Public NusseltEqType As Global.CodeBase.AutoT_SolveMod_NusseltEqType
    Public Function OldProject(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ONE_SINGLE As Object
    Public OptAFTFileName As Object
    Public OptDebugControl As Global.CodeBase.AutoT_SolveMod_OptDebugControl
    Public OptimizationUse As Object
    Public Function OptimizeContinuous(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function OptimizeDiscrete(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function OptimizeGA(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OptimMethod As Global.CodeBase.AutoT_SolveMod_OptimMethod
    Public Function Orifice_Area_From_K(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OriginalDesignInitalCost As Object
    Public Outlet As Object
    Public OutletCtlVlvFixedDP As Object
    Public OutletJctFlag As Object
    Public OutletJctTankPress As Object
    Public OutletJunction_InFlowPump As Object
    Public OutletRegulatorType As Object
    Public OutletSingleJctFlow As Object
    Public OUTLEV As Object
    Public OUTPUT As Global.CodeBase.AutoT_SolveMod_OUTPUT
    Public OutputFileName As Object
    Public Function OutputNFPAData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public OutputPDFFilePathName As Object
    Public OutputType As Global.CodeBase.AutoT_SolveMod_OutputType
    Public PathObj() As Global.CodeBase.AutoT_SolveMod_PathObj
    Public PenaltyPhase As Object
    Public PFAParameters As Global.CodeBase.AutoT_SolveMod_PFAParameters
    Public PipeJctParameter As Global.CodeBase.AutoT_SolveMod_PipeJctParameter
    Public PipeSizeRange() As Global.CodeBase.AutoT_SolveMod_PipeSizeRange
    Public Function PipeViscosity(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PrefUnitFlowKGS As Object
    Public PrefUnitFlowPsiGPM As Object
    Public PRESCOL As Object
    Public PropertyType As Global.CodeBase.AutoT_SolveMod_PropertyType
    Public PRV As Object
    Public PRVValveType As Object
    Public PSI As Object
    Public PSID As Object
    Public PSVValveType As Object
    Public PumpControlType As Global.CodeBase.AutoT_SolveMod_PumpControlType
    Public PumpCtrlLimitOn As Object
    Public Function PumpCtrlState(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PumpCurveOK(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PumpHeadStagnation As Global.CodeBase.AutoT_SolveMod_PumpHeadStagnation
    Public PumpInOutType As Global.CodeBase.AutoT_SolveMod_PumpInOutType
    Public PumpStartFlow As Object
    Public RawCurveFitType As Global.CodeBase.AutoT_SolveMod_RawCurveFitType
    Public RawXVarCode As Global.CodeBase.AutoT_SolveMod_RawXVarCode
    Public Function ReCriticalHerschelBulkley(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RefProp As Global.CodeBase.AutoT_SolveMod_RefProp
    Public ReliefValveCurve As Object
    Public ReliefValveFixedK As Object
    Public ReliefValveOpeningType As Global.CodeBase.AutoT_SolveMod_ReliefValveOpeningType
    Public ReliefValvePressure As Global.CodeBase.AutoT_SolveMod_ReliefValvePressure
    Public ReliefValvePump As Object
    Public ReliefValveTurbine As Object
    Public ReliefValveTypes As Global.CodeBase.AutoT_SolveMod_ReliefValveTypes
    Public Function Remainder(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public RemoteSensingLocationType As Global.CodeBase.AutoT_SolveMod_RemoteSensingLocationType
    Public Function RemoveDecimalZeroes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RemoveTabFromTabStrip(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResetNFPAOutput(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ResetOutputGridInformation(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function ReviewControlValveFailure(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RPRMSaveContinuous(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function RPRMSaveDiscrete(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ScenarioManager As Global.CodeBase.AutoT_SolveMod_ScenarioManager
    Public SCOutOfService As Object
    Public Function SetAndCheckJctCosts(ParamArray autoArgs() As Object) As Object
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
    Public Function SetOutputCostUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetPipeCosts(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetSelectedArrays(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetSelectedArraysForDiagram(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetSolidInformationInPipes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetUpCustomFluidData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupMultiEventsForSolver(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetupNewProject(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function SetUserCostReportUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public slnIgnore As Object
    Public SlurryVMinFlag As Object
    Public Function SolidsExistInModel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SolutionStage As Object
    Public SolverTimeElapsed As Global.CodeBase.AutoT_SolveMod_SolverTimeElapsed
    Public Function Sort_String_Array_With_LongData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SourceType As Global.CodeBase.AutoT_SolveMod_SourceType
    Public Function SplitTextInTwo(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public SprayLossCurve As Object
    Public SprayLossCv As Object
    Public SprayLossK As Object
    Public spvTransientIdent As Global.CodeBase.AutoT_SolveMod_spvTransientIdent
    Public Function SSLVsmEstimate(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public statSet As Object
    Public Function SteamCalcProp(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public StoredWarnings As Object
    Public SystemFluidIRsNotFound As Global.CodeBase.AutoT_SolveMod_SystemFluidIRsNotFound
    Public TANKTOTALVOLUME As Object
    Public TANKVOL As Object
    Public Function TAU(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TEMPERATURE As Object
    Public TGAS As Object
    Public Function TimeDisplay(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function TimeElapsedDisplay(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TopOrLeft As Object
    Public TOTALINERTGAS As Object
    Public TOTALMASS As Object
    Public Function TransferContinuousDataToPipes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TTankType As Global.CodeBase.AutoT_SolveMod_TTankType
    Public TVSimpleType As Object
    Public UniquePipeSet As Global.CodeBase.UniquePipeManager
    Public UnitFamilyCode As Global.CodeBase.AutoT_SolveMod_UnitFamilyCode
    Public Function UpdateDesignVariables(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateInitialRPRM(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateTankDensities(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function UpdateWeirDownstreamLiqLevel(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public US As Object
    Public UserATKFRoughnessFeet As Object
    Public UserMinFlowSplit As Object
    Public UseStaticPressureAtDeadTee As Object
    Public VacValveMgsShown As Object
    Public ValveOperationType As Global.CodeBase.AutoT_SolveMod_ValveOperationType
    Public ValveStagnationType As Global.CodeBase.AutoT_SolveMod_ValveStagnationType
    Public VariableObjectType As Global.CodeBase.AutoT_SolveMod_VariableObjectType
    Public vbDwnstrm As Object
    Public vbUpstrm As Object
    Public ViscosityData As Global.CodeBase.AutoT_SolveMod_ViscosityData
    Public ViscosityModels As Global.CodeBase.AutoT_SolveMod_ViscosityModels
    Public VOLUME As Object
    Public wqControlStatus As Global.CodeBase.AutoT_SolveMod_wqControlStatus
    Public wqModelStatusType As Global.CodeBase.AutoT_SolveMod_wqModelStatusType
    Public ZERO_DOUBLE As Object
    Public Const ZERO_INTEGER As Integer = 0
    Public ZERO_SINGLE As Object
  End Module
  Public Enum SolveOKEnum
    SolOK
  End Enum
  Public Class SolverLegObject
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AddedTYPressureInLeg As Object
    Public Function AddJct(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function AddPipe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function dPAddLeg(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FirstJctIndex As Object
    Public FlowLeg As Object
    Public FluidGroup As Object
    Public FluidIndex As Object
    Public FluidPipeIndex As Object
    Public Function GetOtherJctIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public IsAPumpInLeg As Object
    Public Function JctIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function JctIndexAtEndPoint(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public JetPumpDPArray As Object
    Public LastJctIndex As Object
    Public Function LastPipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LegDoneStatus As Object
    Public LegDP_Hydro As Object
    Public LegType As Object
    Public NumJcts As Object
    Public NumPipes As Object
    Public Function PipeIndex(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeIndexSigned(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PumpDPArray As Object
    Public RLeg As Object
    Public StartingJctMissing As Object
    Public Enum jctstatusEnum
      jctnormal
      jctStraggler
    End Enum
    Public Enum legtypeEnum
      leg_Dam
      leg_Orifice
      leg_Pump
      legsubtypeLOOPTHROUGHTANK
      legtypeClosed
      legtypeComplexloopdependent
      legtypeCOMPLEXLOOPTWOLOOPMASTER
      legtypeDependent
      legtypeDependentDirect
      legtypeDependentIndirect
      legtypeSet
      legtypeSetExternal
      legtypeSetInternal
      legtypeSIMPLELOOP
      legtypeSummed
      legtypeTopping
      legtypeVariable
    End Enum
  End Class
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
  Public Class Spray
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public CdASolver As Object
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public ExitFlowrate As Object
    Public ExitPressure As Object
    Public ExitPressureSolver As Object
    Public ExitPressureType As Object
    Public ExitPressureUnits As Object
    Public ExitTemperature As Object
    Public ExitTemperatureUnits As Object
    Public FlowAreaUnits As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public KFireFactor As Object
    Public KFireSolver As Object
    Public LastCdA As Object
    Public LossType As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public RSpray As Object
    Public SpargerHolesSolver As Object
    Public SprayCdA As Object
    Public SprinklerCdA As Object
    Public SteadyCdA As Object
    Public SteadyKFire As Object
    Public TransientExists As Object
    Public Enum SprayLossTypeEnum
      lossCdA
      Sprinkler
    End Enum
  End Class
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
  Public Class SystemData_Cls
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum IndependentVariableTypeEnum
      TemperaturePropertyType
    End Enum
    Public Enum VariablePropertiesLevelEnum
      ConstantProperty
      SteadyStateOnly
      TemperatureVariableProperty
      ThermodynamicVariableProperty
    End Enum
  End Class
  Public Enum systemdataModelTypeEnum
    systemdataModelTypeSteadyGlobalProps
    systemdataModelTypeSteadyVariableProps
    systemdataModelTypeTransient
  End Enum
  Public Class SystemProperties
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AmbientPressSubZeroDensity As Object
    Public AmbientPressSubZeroDensityUnits As Object
    Public AmbientPressure As Object
    Public AmbientPressureTable As Global.CodeBase.AutoT_SystemProperties_AmbientPressureTable
    Public AmbientPressureUnits As Object
    Public AmbientPressureVariation As Object
    Public Function CopyMeFrom(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Gravity As Object
    Public ReTransLam As Object
    Public ReTransTurb As Object
  End Class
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
  Public Enum TankTypeEnum
    tanktypeFinite
    tanktypeStorage
    tanktypeSurge
    VerticalCylinder
  End Enum
  Public Enum TankVolumeDataEnum
    TANK_USE_FIXED_AREA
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
  Public Class ThreeWayValve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Cv1Solver As Object
    Public Cv2Solver As Object
    Public Function GetAreaFromCV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOpenPctFromCV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public K1Solver As Object
    Public K2Solver As Object
    Public Kv1Solver As Object
    Public Kv2Solver As Object
    Public LossType As Object
    Public OpenPctInfo As Global.CodeBase.AutoT_ThreeWayValve_OpenPctInfo
    Public OutputMassFlowAcc1 As Object
    Public OutputMassFlowAcc2 As Object
    Public OutputVolFlowAcc1 As Object
    Public OutputVolFlowAcc2 As Object
    Public Function SetSolverLossValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public TransientExists As Object
  End Class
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
  Public Module Transient_Mod
  End Module
  Public Module TransientEventMod
    Public Function GenerateTransientEventStrings(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Public Class TransientEventMultiCondition
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Events As Object
    Public Oper As Object
  End Class
  Public Enum TransientEventOperatorEnum
    opAND
    opNOT
    opOR
  End Enum
  Public Class TransientEventSimple
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Data As Object
  End Class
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
  Public Class UndoRedoMgr
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum actionListArchetypeEnum
      listArchetypeSizing
    End Enum
    Public Enum ActionSetTypeEnum
      actionSetUndefined
    End Enum
  End Class
  Public Class UniquePipeManager
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function AddPipe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Item() As Global.CodeBase.AutoT_UniquePipeManager_Item
    Public NumUniquePipes As Object
    Public Function UniquePipes(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Public Enum unitstyleEnum
    unitstyleUS
  End Enum
  Public Enum UnitsTypeEnum
    timeType
  End Enum
  Public Enum unitsystemEnum
    unitsystemBoth
    unitsystemEnglish
    unitsystemSI
  End Enum
  Public Enum UnitTypeEnum
    Density
    Length
    Pressure
    unitsTIME
    utAngle
    utArea
    utConductivity
    utCost
    utDensity
    utDiameter
    utDistance
    utEfficiency
    utEnergy
    utFlow
    utFlowAcc
    utHead
    utHeadGradient
    utHeatFlowCoefficient
    utHeatFlowRate
    utHeatFlux
    utMassFlow
    utMassFlowAcc
    utPower
    utPressure
    utPressureAbsolute
    utPressureDrop
    utPressureGradient
    utPumpEnergyConsumption
    utResistance
    utSpecificHeat
    utSVolume
    utTemperature
    utTemperatureDrop
    utTime
    utVelocity
    utViscosity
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
  Public Class Valve
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AddLossID As Object
    Public AddLossIndex As Object
    Public BackPressure As Object
    Public BackPressureType As Object
    Public BackPressureUnits As Object
    Public BackTemperature As Object
    Public BackTemperatureUnits As Object
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public Darby3KLossType As Object
    Public EquivLengthLossType As Object
    Public ExitType As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public Function GetAreaFromCV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function GetOpenPctFromCV(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LastCv As Object
    Public LastKv As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public Function LossValue(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LossValue2(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function LossValue3(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public LossValueUser2 As Object
    Public OpenPctInfo As Global.CodeBase.AutoT_Valve_OpenPctInfo
    Public OutputMassFlowAcc As Object
    Public OutputVolFlowAcc As Object
    Public PressureType As Object
    Public PressureUnits As Object
    Public RestrictedArea As Object
    Public RestrictedAreaUnits As Object
    Public SteadyCv As Object
    Public SteadyK As Object
    Public SteadyKv As Object
    Public TransientExists As Object
    Public Function UpdateLossFactor(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ValveSource As Object
    Public ValveState As Object
  End Class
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
  Public Class Venturi
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function CurveFitConstant(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public CurveFitType As Object
    Public FlowArea As Object
    Public FlowAreaUnits As Object
    Public FlowType As Object
    Public FlowUnits As Object
    Public LossMultiplierValue As Object
    Public LossType As Object
    Public LossValue As Object
    Public PressureType As Object
    Public PressureUnits As Object
  End Class
  Public Enum ViscTypeENUM
    VC_HI_99676
    VC_None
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
Namespace Global.FATHOM
  Public Class Branch
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BoundaryFlow As Object
    Public BoundaryFlowSolver As Object
    Public BoundaryFlowType As Object
    Public BoundaryFlowUnits As Object
    Public BoundaryTemperature As Object
    Public BoundaryTemperatureUnits As Object
    Public IsThereBoundaryFlow As Object
    Public SteadyFlow As Object
    Public TransientExists As Object
  End Class
  Public Class ComponentDefinitions
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared pumpcurve As Object
    Public Shared pumpcurvesimple As Object
  End Class
End Namespace
Namespace Global.Fathom_Constants_Functions
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.fathom_core_automation
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Fathom.ComponentData
  Public Class ControlValveActionConstant
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared MaintainsOutletFlowDirection As Object
  End Class
  Public Class ControlValveStatusConstant
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared statusCLSD As Object
    Public Shared statusFCPV As Object
    Public Shared statusFOPV As Object
    Public Shared statusOPNV As Object
  End Class
  Public Class CVPumpSolverConstant
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared pressure_controlled_on As Object
  End Class
  Public Class DataObjNumber
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared AFTPressureRegulatorObjCode As Object
    Public Shared MixedObjCode As Object
    Public Shared SpecialValveObjCode As Object
  End Class
  Public Enum JctSolutionStatusEnum
    Q_SecStObj1_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given
    Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj1_Lft_Solved_Rgt_Given
    Q_SecStObj2_Lft_Solved_Rgt_Given_T_SecStObj2_Lft_Solved_Rgt_Given
  End Enum
  Public Class JctSpecCondCVSolverConstant
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared HxUsed As Object
  End Class
  Public Class JctSpecialCondSolverConstant
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared pdefined As Object
  End Class
  Public Enum JctTypeEnum
    PumpJctType
    RelationalJunctionType
    UniformFlowJctType
    ValveJctType
  End Enum
  Public Class JunctionData
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Enum JctTypeEnum
      JctType_2_Way
      JctType_Atomizer_List
      JctType_Closed_Capped
      JctType_Control_Valve_List
      JctType_Dummy
      JctType_Reducing
      JctType_Relief_Valve
      JctType_Sprinkler_Head
      JctType_Tee
      JctType_Users_K_factor
      JctType_Weir_Special
      RelationalJunctionType
    End Enum
  End Class
  Public Class UFJSolverConstant
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Shared uflow_out_2 As Object
    Public Shared uflow_out_all As Object
    Public Shared uflow_out1 As Object
  End Class
End Namespace
Namespace Global.Fathom.DouBINGEpsilon
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Fathom.fcBasicNetwork
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Fathom.LinkData
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Fathom.MathLib_Mod
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomData
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomGlobals
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomGlobals.FathomGlobalModule
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomLibrary
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomLicensing
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomViewer
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomViewer.Exceptions
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomViewer.ImportFromCSV
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.FathomXXIV
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.Floor
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.MatLib
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.MatLibFathom12
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.MatLibFathom12V
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.MatLibFathom12V.MatBase
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.MatLibFathom12V.Scenario
  Friend Class AutoStubNsPlaceholder
  End Class
End Namespace
Namespace Global.MatLibFathom12V.XtraCharts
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
  Public Class AssignedPressure
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public BalanceEnergy As Object
    Public LastPressure As Object
    Public Pressure As Object
    Public PressureSolver As Object
    Public PressureSteady As Object
    Public Stagnation As Object
    Public Temperature As Object
    Public TemperatureSolver As Object
    Public TemperatureUnits As Object
    Public TransientExists As Object
  End Class
  Public Class Tank
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public AllPipesSameDepth As Object
    Public BalanceEnergy As Object
    Public BottomTankElevationFt As Object
    Public Density As Object
    Public DensityUnits As Object
    Public FiniteTankThermodynamics As Object
    Public Shared FiniteTankThermodynamicType As Global.CodeBase.AutoT_Tank_FiniteTankThermodynamicType
    Public Function HydroPressAtPipe(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public InitialTankVolumeSolver As Object
    Public IsReferencePressure As Object
    Public KnownInitialConditions As Object
    Public KnownParametersInitially As Object
    Public LastGasVolumeFt3 As Object
    Public LastLiquidOverflowed As Object
    Public LastLiquidVolumeFt3 As Object
    Public LevelChangeNew As Object
    Public LevelChangeOld As Object
    Public LiquidElevationFt As Object
    Public LiquidElevationNewFt As Object
    Public LiquidElevationOldFt As Object
    Public LiquidElevationSteady As Object
    Public LiquidElevationUnits As Object
    Public LiquidHeightFt As Object
    Public Function PipeDepth(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeDepthFt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function PipeElevFt(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public PolytropicConstant As Object
    Public PressureMaxSolver As Object
    Public PressureMinSolver As Object
    Public SurfacePressure As Object
    Public SurfacePressureSolver As Object
    Public SurfacePressureSolverPreviousTime As Object
    Public SurfacePressureSteady As Object
    Public TankAreaFt2 As Object
    Public TankDensity As Object
    Public TankHeightFt As Object
    Public TankType As Object
    Public TankVolumeData As Global.CodeBase.AutoT_Tank_TankVolumeData
    Public Temperature As Object
    Public TemperatureSolver As Object
    Public TemperatureUnits As Object
    Public TransientModel As Object
    Public TransientVolume As Object
    Public UpdateDensityWithTemperature As Object
    Public Function UpdatePipeDepthData(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public UsePipeElevation As Object
    Public UseTankVolumeData As Object
  End Class