''' <summary>One limit of a design alert set: an output parameter, whether it is a maximum or a minimum, and the value with its units.</summary>
Public Class DesignAlert
    Public Parameter As Integer
    Public MinMax As Integer = MaxMinEnum.MaxFlag
    Public Value As Double
    Public Units As String = ""

    ''' <summary>"Max 10 feet/sec of &lt;parameter name&gt;".</summary>
    Public ReadOnly Property GetDisplayString As String
        Get
            Return If(MinMax = MaxMinEnum.MinFlag, "Min ", "Max ") & ToSTR(Value) & " " & Units & " (parameter " & Parameter.ToString & ")"
        End Get
    End Property
End Class

