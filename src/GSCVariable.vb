''' <summary>A design variable of goal-seek-and-control: the parameter of an object that is varied between its bounds, and the value found.</summary>
Public Class GSCVariable
    Public Apply As Boolean
    Public ObjectType As Integer
    Public ObjectIndex As Integer
    Public ParameterType As Integer
    Public LinkTag As Integer
    Public DesignVariableIndex As Integer
    Public BoundLower As Single
    Public BoundUpper As Single
    Public BoundLowerSolver As Double
    Public BoundUpperSolver As Double
    Public VariableUserUnits As String = ""
    Public VariableValueUser As Single
End Class
