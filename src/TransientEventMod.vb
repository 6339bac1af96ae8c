Option Explicit On

''' <summary>
''' Texts of transient events: the event parameter, the comparison operator (codes of
''' SolveMod.TestEvent: 0 &gt;, 1 &gt;=, 2 =, 3 &lt;=, 4 &lt;, 5 state), valve states, and
''' multi-condition events (a list of simple "S…" and nested "M…" events joined by AND, OR or NOT).
''' </summary>
Public Module TransientEventMod

    ''' <summary>Name of an event parameter, read from the event enumeration ("eventValveCv" gives "Valve Cv").</summary>
    Friend Function GetEventText(ByVal EventParameter As Integer, ByVal ShortText As Boolean) As String
        If EventParameter < 0 Then Return "Unspecified"
        Dim name As String = [Enum].GetName(GetType(eventEnum), EventParameter)
        If String.IsNullOrEmpty(name) Then Return "Event Parameter " & EventParameter
        If name.StartsWith("event", StringComparison.OrdinalIgnoreCase) Then name = name.Substring(5)
        name = Text.RegularExpressions.Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " ")
        If ShortText AndAlso name.Length > 20 Then name = name.Substring(0, 20)
        Return name
    End Function

    Friend Function GetOperatorText(ByVal EventOperator As Integer) As String
        Select Case EventOperator
            Case 0 : Return ">"
            Case 1 : Return ">="
            Case 2 : Return "="
            Case 3 : Return "<="
            Case 4 : Return "<"
            Case Else : Return "is"
        End Select
    End Function

    ''' <summary>State text of a valve event (operator holds the state); check valves close and open, others fail or not.</summary>
    Friend Function GetValveStateText(ByVal State As Integer, ByVal CheckValve As Boolean) As String
        If CheckValve Then Return If(State = 0, "Closes", "Opens")
        Return If(State = 0, "Closed", "Open")
    End Function

    ''' <summary>Describes a multi-condition event: its operator and its events, nested ones indented.</summary>
    Friend Function GetMultiConditionEventInfo(ByVal Condition As TransientEventMultiCondition, ByVal Indent As Integer,
                                               ByVal SimpleList As Object, ByVal MultiList As Object, Optional ByVal Level As Integer = 0) As String
        If Condition Is Nothing Then Return ""
        Dim sb As New Text.StringBuilder
        Dim pad As String = New String(" "c, Indent * (Level + 1))
        sb.Append(vbNewLine).Append(pad).Append("Condition: ").Append([Enum].GetName(GetType(TransientEventOperatorEnum), Condition.Oper))
        For Each key As String In Condition.Events
            sb.Append(vbNewLine).Append(pad).Append("  ").Append(key)
            If key.StartsWith("M") AndAlso Level < 5 AndAlso MultiList IsNot Nothing AndAlso MultiList.ContainsKey(key) Then
                sb.Append(GetMultiConditionEventInfo(MultiList(key), Indent, SimpleList, MultiList, Level + 1))
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Fills the two event lines (first and second event) of a junction's popup text.</summary>
    Friend Sub GenerateTransientEventStrings(ByVal EventParameter() As Integer, ByVal EventOperator() As Integer, ByVal EventValue() As Single,
                                             ByVal EventValueUnits() As String, ByVal EventFirstLocation() As Integer, ByVal EventFirstObject() As Integer,
                                             ByVal EventSecondLocation() As Integer, ByVal EventSecondObject() As Integer,
                                             ByRef FirstEventStr As String, ByRef SecondEventStr As String)
        FirstEventStr = OneEventString(0, EventParameter, EventOperator, EventValue, EventValueUnits, EventFirstObject, EventSecondObject)
        SecondEventStr = OneEventString(1, EventParameter, EventOperator, EventValue, EventValueUnits, EventFirstObject, EventSecondObject)
    End Sub

    Private Function OneEventString(ByVal i As Integer, ByVal EventParameter() As Integer, ByVal EventOperator() As Integer, ByVal EventValue() As Single,
                                    ByVal EventValueUnits() As String, ByVal EventFirstObject() As Integer, ByVal EventSecondObject() As Integer) As String
        If EventParameter Is Nothing OrElse i > EventParameter.GetUpperBound(0) OrElse EventParameter(i) < 0 Then Return "Unspecified"
        Dim s As String = GetEventText(EventParameter(i), False)
        If EventFirstObject IsNot Nothing AndAlso EventFirstObject(i) > 0 Then s &= " at " & EventFirstObject(i)
        If EventSecondObject IsNot Nothing AndAlso EventSecondObject(i) > 0 Then s &= " - " & EventSecondObject(i)
        s &= " " & GetOperatorText(EventOperator(i))
        If EventOperator(i) <= 4 Then s &= " " & ToSTR(EventValue(i)) & " " & EventValueUnits(i)
        Return s
    End Function

End Module
