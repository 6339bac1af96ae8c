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
  Public Class AutoT_Dialog_Mod_FormOverview
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ZoomToFit(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
    Public Function ConvertMercuryTitanPipeMaterialsOnRangeSets(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CreateCommonSizeGroupsFromMercuryLinks(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public Function CreateMaximumCostGroupsFromMercury(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
    Public FormOverview As Global.CodeBase.AutoT_Dialog_Mod_FormOverview
    Public Function ResetLinksFromCustomSizeGroups(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Module
  Partial Class ExtendedOptions_Form
    Public Function IsMetricDefaultUnits(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
  Partial Class GraphData_Form
    Public Function GetBleedPumpCurves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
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
  Partial Class SizingConfigPanel_Form
    Public FormChecklist As Global.CodeBase.AutoT_SizingConfigPanel_Form_FormChecklist
    Public PrimaryWindowTools As Global.CodeBase.AutoT_SizingConfigPanel_Form_PrimaryWindowTools
    Public Function SetOptControlStatus(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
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
