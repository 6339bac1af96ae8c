''' <summary>One limit of a design alert set: an output parameter, whether it is a maximum or a minimum, and the value with its units.</summary>
Public Class DesignAlert
    Public Parameter As Integer
    Public MinMax As Integer = MaxMinEnum.MaxFlag
    Public Value As Single
    Public Units As String = ""
    ''' <summary>The set's DASetObjType, whose parameter catalogue names Parameter.</summary>
    Public ObjType As Integer

    ''' <summary>"Max 10 feet/sec (&lt;parameter name&gt;)", the name as the Design Alert Manager offers it.</summary>
    Public ReadOnly Property GetDisplayString As String
        Get
            Return If(MinMax = MaxMinEnum.MinFlag, "Min ", "Max ") & ToSTR(Value) & " " & Units & " (" & DesignAlertMgr_Form.StripMaxMinWords(StripAvg(OutputParamOfType(CType(ObjType, objtypesEnum), Parameter).OutputCtrlName)) & ")"
        End Get
    End Property
End Class

