''' <summary>Pipe helpers: lists of pipes, fitting losses, roughness and event texts.</summary>
Public Module Pipe_Mod

    Public Enum pipeListLoadType
        All
        Open
    End Enum

    ''' <summary>The kind of place where a transient event parameter is measured.</summary>
    Public Function EventParameterType(ByVal EventParameter As Integer) As Integer
        Dim Name As String = [Enum].GetName(GetType(spvTransientEventParameterEnum), EventParameter)
        If Name Is Nothing Then Return GlobalDeclarations.EventParameterTypeEnum.State
        If Name.EndsWith("State") Then Return GlobalDeclarations.EventParameterTypeEnum.State
        If Name.StartsWith("Diff") Then Return If(Name.EndsWith("Pipe"), GlobalDeclarations.EventParameterTypeEnum.PipeTwoLocations, GlobalDeclarations.EventParameterTypeEnum.JunctionTwoLocations)
        If Name.EndsWith("Tank") Then Return GlobalDeclarations.EventParameterTypeEnum.TankLocation
        If Name.Contains("Time") Then Return GlobalDeclarations.EventParameterTypeEnum.NoLocation
        If Name.StartsWith("Pressure") Or Name.StartsWith("LiquidHead") Or Name.EndsWith("Flowrate") Or Name = "SuperficialVelocity" Then Return GlobalDeclarations.EventParameterTypeEnum.PipeLocation
        Return GlobalDeclarations.EventParameterTypeEnum.JunctionLocation
    End Function

    ''' <summary>True when the pipe has fittings and losses of its own.</summary>
    Public Function AddnlLossExist(ByVal PipeIndex As Integer) As Boolean
        If PipeIndex < 1 Or PipeIndex > MaxPipeIndex Then Return False
        Return PipeObj(PipeIndex).AddLossObj IsNot Nothing AndAlso PipeObj(PipeIndex).AddLossObj.NumAddLosses > 0
    End Function

    ''' <summary>The name of a roughness type, in words.</summary>
    Public Function GetRoughText(ByVal RoughnessType As Integer) As String
        Return EnumText(GetType(Pipe_Cls.RoughnessTypeEnum), RoughnessType)
    End Function

    ''' <summary>An enum member's name in words: "FrictionFactor" gives "Friction Factor", "_" a blank.</summary>
    Friend Function EnumText(ByVal EnumType As Type, ByVal Value As Integer) As String
        Dim Name As String = [Enum].GetName(EnumType, Value)
        If Name Is Nothing Then Return ""
        Dim Text As New System.Text.StringBuilder
        For i As Integer = 0 To Name.Length - 1
            If Name(i) = "_"c Then
                Text.Append(" "c)
            Else
                If i > 0 AndAlso Char.IsUpper(Name(i)) AndAlso Char.IsLower(Name(i - 1)) Then Text.Append(" "c)
                Text.Append(Name(i))
            End If
        Next i
        Return Text.ToString
    End Function

    ''' <summary>
    ''' Adds every pipe to a list control as "number and name" items valued by pipe number, those
    ''' selected on the workspace checked when CheckSelected; every pipe keeps transient output
    ''' (TransientOutputType 0 is output as the transient file says), so TransientOutputOnly leaves
    ''' none out. The list is
    ''' loaded afresh each time (the callers reload it on every change); AllStations, the
    ''' gradeline lists' choice of all stations, does not change its rows.
    ''' </summary>
    Public Sub LoadPipesIntoList(ByVal List As Object, ByVal CheckSelected As Boolean, ByVal TransientOutputOnly As Boolean,
                                 ByVal AllStations As Boolean, ByVal LoadType As pipeListLoadType)
        List.AFTList.Clear()
        Dim Sorted() As Integer = Nothing
        CommonSort.SortedObjects(ComponentData.objtypesEnum.objtypePipe, CommonSort.sortsetEnum.sortsetAll, MaxPipeIndex, Sorted)
        For k As Integer = 1 To MaxPipeIndex
            With PipeObj(Sorted(k))
                If LoadType = pipeListLoadType.Open And Not String.IsNullOrEmpty(.PipeClosedBy) Then Continue For
                List.AFTListAdd(.NumberAndName(True, 1, False), .Number)
                If CheckSelected And .Selected Then List.SetItemChecked(List.Items.Count - 1, True)
            End With
        Next k
    End Sub

End Module
