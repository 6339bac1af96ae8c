''' <summary>
''' Marks a junction's input window (such as the valve window) as one of the common junction windows.
''' </summary>
Public Interface iCommonJunctionForm
End Interface
