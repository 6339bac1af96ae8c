''' <summary>The parameters of one graph of a multi-graph set: the Y1 and Y2 parameter IDs, their units and what is drawn with them.</summary>
Public Class GraphMultiParms
    Public FormatIndex As Integer
    Public Y1 As Integer = -1
    Public Y1Show As Boolean
    Public Y1Units As String = ""
    Public Y1UnitsDisplay As String = ""
    Public Y1Maximum As Boolean
    Public Y1Minimum As Boolean
    Public Y1SteadyState As Boolean
    Public Y1DesignAlerts As Boolean
    Public Y2 As Integer = -1
    Public Y2Show As Boolean
    Public Y2Units As String = ""
    Public Y2UnitsDisplay As String = ""
    Public Y2Maximum As Boolean
    Public Y2Minimum As Boolean
    Public Y2SteadyState As Boolean
    Public Y2DesignAlerts As Boolean
End Class
