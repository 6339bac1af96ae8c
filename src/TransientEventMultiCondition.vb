''' <summary>
''' A multi-condition transient event: the names of its conditions (simple events, or "M"
''' events for nested multi-condition events) and how they combine (Oper).
''' </summary>
Public Class TransientEventMultiCondition
    Public Name As String = ""
    Public Events As New List(Of String)
    Public Oper As Integer = TransientEventOperatorEnum.opAND
End Class
