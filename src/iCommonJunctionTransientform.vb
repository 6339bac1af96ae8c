''' <summary>
''' Marks a junction's input window that also takes transient data.
''' </summary>
Public Interface iCommonJunctionTransientform
End Interface
