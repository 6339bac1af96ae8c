Imports System.IO

''' <summary>
''' The goal seek and control data of the model (GlobalDeclarations.GSCManager): the variables,
''' each a parameter of a junction or pipe varied between its bounds, and the goals, each a
''' parameter of an object to reach a value. Both lists count from 1. The run reads them only with
''' goal seek in use, which needs its licence.
''' </summary>
Friend Class GSCManager_Cls

    Public VariableObj() As GSCVariable = {Nothing}
    Public GoalObj() As GSCGoal = {Nothing}

    Public ReadOnly Property NumVariables As Integer
        Get
            Return VariableObj.Length - 1
        End Get
    End Property

    Public ReadOnly Property NumGoals As Integer
        Get
            Return GoalObj.Length - 1
        End Get
    End Property

#Region "Lookups"
    ''' <summary>True when the variable's junction or pipe (ObjectType above 0 a junction type, else a pipe) is in the model.</summary>
    Private Function VariableObjectExists(ByVal V As GSCVariable) As Boolean
        Return V.ObjectIndex >= 1 AndAlso V.ObjectIndex <= If(V.ObjectType > 0, MaxJctIndex, MaxPipeIndex)
    End Function

    ''' <summary>True when the goal's first object (and second, for a differential goal) is in the model; group goals (ObjectType below 0) name no object.</summary>
    Private Function GoalObjectsExist(ByVal G As GSCGoal) As Boolean
        If G.ObjectType < 0 Then Return True
        If TagIndex(G.ObjectType, G.Object1Tag) = 0 Then Return False
        Return Not G.Differential OrElse TagIndex(G.ObjectType, G.Object2Tag) > 0
    End Function

    Private Shared Function TagIndex(ByVal ObjectType As Integer, ByVal Tag As Integer) As Integer
        Return If(ObjectType > 0, JctIndexFromTag(Tag), PipeIndexFromTag(Tag))
    End Function

    ''' <summary>Applied variables; with ExistingObjectsOnly only those whose object is in the model.</summary>
    Public Function NumAppliedVariables(ByVal ExistingObjectsOnly As Boolean) As Integer
        Return VariableObj.Skip(1).Count(Function(V) V.Apply AndAlso (Not ExistingObjectsOnly OrElse VariableObjectExists(V)))
    End Function

    ''' <summary>Applied variables that are not linked to another one: the independent design variables.</summary>
    Public Function NumAppliedUniqueVariables(ByVal ExistingObjectsOnly As Boolean) As Integer
        Return VariableObj.Skip(1).Count(Function(V) V.Apply AndAlso V.LinkTag = 0 AndAlso (Not ExistingObjectsOnly OrElse VariableObjectExists(V)))
    End Function

    Public Function NumAppliedGoals(ByVal ExistingObjectsOnly As Boolean) As Integer
        Return GoalObj.Skip(1).Count(Function(G) G.Apply AndAlso (Not ExistingObjectsOnly OrElse GoalObjectsExist(G)))
    End Function

    ''' <summary>The first variable of type VariableType on the junction with number Tag (0 when none).</summary>
    Public Function GetVarIndexForJunction(ByVal Tag As Integer, ByVal VariableType As Integer) As Integer
        For i As Integer = 1 To NumVariables
            With VariableObj(i)
                If .ObjectType > 0 AndAlso .ParameterType = VariableType AndAlso VariableObjectExists(VariableObj(i)) AndAlso JctObj(.ObjectIndex).Number = Tag Then Return i
            End With
        Next
        Return 0
    End Function

    ''' <summary>The first applied variable of type VariableType on the junction with number Tag after StartAfter, while goal seek is in use (0 when none).</summary>
    Public Function ActiveVariableIndex(ByVal VariableType As Integer, ByVal Tag As Integer, ByVal StartAfter As Integer) As Integer
        If FORMMDI Is Nothing OrElse FORMMDI.gscAccess <> gscAccessEnum.gscAccessUse Then Return 0
        For i As Integer = StartAfter + 1 To NumVariables
            With VariableObj(i)
                If .Apply AndAlso .ObjectType > 0 AndAlso .ParameterType = VariableType AndAlso VariableObjectExists(VariableObj(i)) AndAlso JctObj(.ObjectIndex).Number = Tag Then Return i
            End With
        Next
        Return 0
    End Function

    ''' <summary>True when an applied variable sits on the junction with number Tag.</summary>
    Public Function IsJctaGSCVariable(ByVal Tag As Integer) As Boolean
        Return VariableObj.Skip(1).Any(Function(V) V.Apply AndAlso V.ObjectType > 0 AndAlso VariableObjectExists(V) AndAlso JctObj(V.ObjectIndex).Number = Tag)
    End Function

    ''' <summary>Variables and goals whose objects left the model are no longer applied, and their goal tags are cleared.</summary>
    Public Sub ClearAllUnusedTags()
        For i As Integer = 1 To NumVariables
            If Not VariableObjectExists(VariableObj(i)) Then VariableObj(i).Apply = False
        Next
        For i As Integer = 1 To NumGoals
            With GoalObj(i)
                If .ObjectType < 0 Then Continue For
                If TagIndex(.ObjectType, .Object1Tag) = 0 Then .Object1Tag = 0 : .Apply = False
                If .Differential AndAlso TagIndex(.ObjectType, .Object2Tag) = 0 Then .Object2Tag = 0 : .Apply = False
            End With
        Next
    End Sub
#End Region

#Region "Solver"
    ''' <summary>The solver's bounds of each applied variable, from the input bounds.</summary>
    Public Sub SetupBoundsSolver()
        For i As Integer = 1 To NumVariables
            With VariableObj(i)
                .BoundLowerSolver = .BoundLower
                .BoundUpperSolver = .BoundUpper
            End With
        Next
    End Sub

    ''' <summary>
    ''' Sets the variables up for the solver and lists, one a line in Problems, the applied variables
    ''' and goals whose objects are not in the model and the variables whose bounds are reversed.
    ''' True when there is nothing to list.
    ''' </summary>
    Public Function SetupSolver(ByRef Problems As String) As Boolean
        SetupBoundsSolver()
        Dim Lines As New List(Of String)
        For i As Integer = 1 To NumVariables
            With VariableObj(i)
                If Not .Apply Then Continue For
                If Not VariableObjectExists(VariableObj(i)) Then
                    Lines.Add("Variable " & i & " refers to an object that is not in the model.")
                ElseIf .BoundLower > .BoundUpper Then
                    Lines.Add("Variable " & i & " has a lower bound above its upper bound.")
                End If
            End With
        Next
        For i As Integer = 1 To NumGoals
            If GoalObj(i).Apply AndAlso Not GoalObjectsExist(GoalObj(i)) Then Lines.Add("Goal " & i & " refers to an object that is not in the model.")
        Next
        Problems = String.Join(vbCrLf, Lines)
        Return Lines.Count = 0
    End Function

    ''' <summary>
    ''' Goal seek needs as many independent applied variables as applied goals: otherwise Problems
    ''' tells the two numbers and the result is False.
    ''' </summary>
    Public Function CheckVariablesAndGoals(ByRef Problems As String, ByVal Index As Integer, ByVal ShowAll As Boolean) As Boolean
        Dim NumVars As Integer = NumAppliedUniqueVariables(True)
        Dim NumGls As Integer = NumAppliedGoals(True)
        Problems = ""
        If NumVars = NumGls Then Return True
        Problems = "There are " & NumVars & " applied variables (linked ones counted once) and " & NumGls & " applied goals: goal seek needs as many of each."
        Return False
    End Function

    ''' <summary>At the start of goal seek each applied goal shows the value the first solution gives.</summary>
    Public Sub InitializeGoals()
        UpdateFinalValues()
    End Sub

    ''' <summary>Each applied goal takes the value the solution reached, in the goal's units.</summary>
    Public Sub UpdateFinalValues()
        For i As Integer = 1 To NumGoals
            If GoalObj(i).Apply Then GoalObj(i).GoalActualUser = CSng(GoalObj(i).GetCurrentSolverValue(True))
        Next
    End Sub
#End Region

#Region "Model file"
    ''' <summary>Writes the [GSC DATA] section: the variables and the goals, one line each.</summary>
    Public Sub SaveAllData(ByVal S As StreamWriter)
        S.WriteLine()
        S.WriteLine("[GSC DATA]")
        S.WriteLine("NumberOfVariables =" & ToSTR(NumVariables))
        For i As Integer = 1 To NumVariables
            With VariableObj(i)
                S.WriteLine("Variable " & ToSTR(i) & " =" & String.Join("|", CInt(.Apply), .ObjectType, .ObjectIndex, .ParameterType, .LinkTag,
                            CDecimalWrite(ToSTR(.BoundLower)), CDecimalWrite(ToSTR(.BoundUpper)), .VariableUserUnits, CDecimalWrite(ToSTR(.VariableValueUser))))
            End With
        Next
        S.WriteLine("NumberOfGoals =" & ToSTR(NumGoals))
        For i As Integer = 1 To NumGoals
            With GoalObj(i)
                S.WriteLine("Goal " & ToSTR(i) & " =" & String.Join("|", CInt(.Apply), .ObjectType, .ParameterType, .Object1Tag, .Object1Location, .Object2Tag, .Object2Location,
                            CInt(.Differential), .GroupMaxMinJctType, CDecimalWrite(ToSTR(.GoalValue)), .GoalValueUnits, CDecimalWrite(ToSTR(.GoalActualUser))))
            End With
        Next
    End Sub

    ''' <summary>Reads the [GSC DATA] section that NEWLoadHeadingData loaded; ErrLocation is empty unless a line could not be read.</summary>
    Public Sub ReadAllData(ByVal FileNum As Integer, ByRef ErrLocation As String)
        Dim Found As Integer, Line As String = Nothing
        ErrLocation = ""
        GetInputLine("NumberOfVariables", Found, Line, ErrLocation)
        ReDim VariableObj(If(Found > 0, CInteger(Line, False), 0))
        For i As Integer = 1 To NumVariables
            VariableObj(i) = New GSCVariable
            GetInputLine("Variable " & ToSTR(i), Found, Line, ErrLocation)
            If Found <= 0 Then Continue For
            Dim F() As String = Line.Split("|"c)
            With VariableObj(i)
                .Apply = CInt(Val(F(0))) <> 0 : .ObjectType = CInt(Val(F(1))) : .ObjectIndex = CInt(Val(F(2))) : .ParameterType = CInt(Val(F(3)))
                .LinkTag = CInt(Val(F(4))) : .BoundLower = CSng(Val(F(5))) : .BoundUpper = CSng(Val(F(6))) : .VariableUserUnits = F(7).Trim
                .VariableValueUser = CSng(Val(F(8)))
            End With
        Next
        GetInputLine("NumberOfGoals", Found, Line, ErrLocation)
        ReDim GoalObj(If(Found > 0, CInteger(Line, False), 0))
        For i As Integer = 1 To NumGoals
            GoalObj(i) = New GSCGoal
            GetInputLine("Goal " & ToSTR(i), Found, Line, ErrLocation)
            If Found <= 0 Then Continue For
            Dim F() As String = Line.Split("|"c)
            With GoalObj(i)
                .Apply = CInt(Val(F(0))) <> 0 : .ObjectType = CInt(Val(F(1))) : .ParameterType = CInt(Val(F(2))) : .Object1Tag = CInt(Val(F(3)))
                .Object1Location = CInt(Val(F(4))) : .Object2Tag = CInt(Val(F(5))) : .Object2Location = CInt(Val(F(6))) : .Differential = CInt(Val(F(7))) <> 0
                .GroupMaxMinJctType = CInt(Val(F(8))) : .GoalValue = CSng(Val(F(9))) : .GoalValueUnits = F(10).Trim : .GoalActualUser = CSng(Val(F(11)))
            End With
        Next
    End Sub
#End Region

End Class
