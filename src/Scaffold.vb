' Placeholder declarations of what the program's files use and do not yet hold, generated from their callers by ../shared/tools/gapscan. Each type leaves this file when its real code is written; the file is deleted when nothing is left in it.
Option Strict Off
Option Explicit On
Option Infer On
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
  Partial Class Annotation
    Public Function IsScenarioChecked(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public ShowAnnotationsInCurrentScenario As Object
  End Class
  Partial Class AS_LaminarNewtonianCorrectionsUC
    Public Function GetNonNewtonianJctApplyDefault(ParamArray autoArgs() As Object) As Object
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
  Public Class AutoT_AutoT_StartupControl_Form_RecentFluidList_Pressure
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
  End Class
  Public Class AutoT_AutoT_StartupControl_Form_RecentFluidList_Temperature
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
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
  Partial Public Module GlobalDeclarations
  End Module
  Public Class AutoT_IntelliquipSearch_Form_CPipePos
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public ToJct As Object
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
  Partial Class CustomizeIcon_Form
    Public Function GetJunctionIcon(ParamArray autoArgs() As Object) As Object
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
  Partial Class ExtendedOptions_Form
    Public Function IsMetricDefaultUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
  Partial Module Output_Mod
    Public Function LoadUnitsInDictionary(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public NumDatabases As Object
  End Module
  Partial Class SizingConfigPanel_Form
    Public FormChecklist As Global.CodeBase.AutoT_SizingConfigPanel_Form_FormChecklist
    Public PrimaryWindowTools As Global.CodeBase.AutoT_SizingConfigPanel_Form_PrimaryWindowTools
    Public Function SetOptControlStatus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Partial Module USBKey_Mod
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