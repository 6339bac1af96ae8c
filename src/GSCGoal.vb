''' <summary>A goal of goal-seek-and-control: the parameter of an object (or a group maximum/minimum) to reach GoalValue, and the value reached.</summary>
Public Class GSCGoal
    Public Apply As Boolean
    Public ObjectType As Integer
    Public ParameterType As Integer
    Public Object1Tag As Integer
    Public Object1Location As Integer
    Public Object2Tag As Integer
    Public Object2Location As Integer
    Public Differential As Boolean
    Public GroupMaxMinJctType As Integer
    Public MaxMinObjIndex As Integer
    Public GoalValue As Single
    Public GoalValueUnits As String = ""
    Public GoalActualUser As Single

    ''' <summary>
    ''' The goal's parameter (an output parameter ID of its pipe or junction) at the current
    ''' solution, in solver units or, with ConvertToGoalUnits, in GoalValueUnits; a differential
    ''' goal takes the first object's value less the second's. Group goals name no object: 0.
    ''' </summary>
    Public Function GetCurrentSolverValue(Optional ByVal ConvertToGoalUnits As Boolean = False) As Double
        If ObjectType < 0 Then Return 0
        Dim Value As Double = ObjectValue(Object1Tag, ConvertToGoalUnits)
        If Differential Then Value -= ObjectValue(Object2Tag, ConvertToGoalUnits)
        Return Value
    End Function

    ''' <summary>True when the solution meets the goal to 0.1 % (of the goal, or of 1 for goals under 1); Failure otherwise tells the value reached.</summary>
    Public Function CheckGoalResult(ByRef Failure As String) As Boolean
        Dim Reached As Double = GetCurrentSolverValue(True)
        Failure = ""
        If Math.Abs(Reached - GoalValue) <= 0.001 * Math.Max(Math.Abs(GoalValue), 1.0) Then Return True
        Failure = "The goal of " & ToSTR(GoalValue) & " " & GoalValueUnits & " was not met: " & ToSTR(CSng(Reached)) & " was reached."
        Return False
    End Function

    Private Function ObjectValue(ByVal Tag As Integer, ByVal ConvertUnits As Boolean) As Double
        Dim Index As Integer = If(ObjectType > 0, JctIndexFromTag(Tag), PipeIndexFromTag(Tag))
        If Index = 0 Then Return 0
        Dim Values(Math.Max(MaxPipeIndex, MaxJctIndex)) As Double
        If ObjectType > 0 Then
            GetJctOutputVars(Values, ParameterType, GoalValueUnits, Index, ConvertUnits)
        Else
            GetPipeOutputVars(Values, ParameterType, GoalValueUnits, Index, False, ConvertUnits)
        End If
        Return Values(Index)
    End Function
End Class
