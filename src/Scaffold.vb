' Placeholder declarations of what the program's files use and do not yet hold, generated from their callers by ../shared/tools/gapscan. Each type leaves this file when its real code is written; the file is deleted when nothing is left in it.
Option Strict Off
Option Explicit On
Option Infer On
  Public Class AutoT_Dialog_Mod_FormOverview
    Public Sub New(ParamArray autoArgs() As Object)
    End Sub
    Public Function ZoomToFit(ParamArray autoArgs() As Object) As Object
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
  Partial Class GraphData_Form
    Public Function GetBleedPumpCurves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
