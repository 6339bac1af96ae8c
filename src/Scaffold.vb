' Placeholder declarations of what the program's files use and do not yet hold, generated from their callers by ../shared/tools/gapscan. Each type leaves this file when its real code is written; the file is deleted when nothing is left in it.
Option Strict Off
Option Explicit On
Option Infer On
  Partial Class GraphData_Form
    Public Function GetBleedPumpCurves(ParamArray autoArgs() As Object) As Object
      Return Nothing
    End Function
  End Class
