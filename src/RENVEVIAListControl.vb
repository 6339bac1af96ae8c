''' <summary>
''' Contract for a list control with two parameterless calls, BindStart and BindEnd.
''' </summary>
Public Interface RENVEVIAListControl

    Sub BindStart()
    Sub BindEnd()

End Interface
