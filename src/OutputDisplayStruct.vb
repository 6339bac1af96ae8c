''' <summary>
''' One shown column of an output table: which parameter (its ID in the parameter array), the
''' units it is shown in and the grid column it landed in. ComponentData.OutputData keeps one
''' array of these per table (DisplayOrderPipe, DisplayOrderJct ...), counted from 1.
''' </summary>
Public Structure OutputDisplayStruct
    Public ParamID As Integer
    Public OutputDisplayUnits As String
    Public GridColumn As Integer
End Structure
