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
End Class
