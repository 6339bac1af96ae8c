Partial Friend Class MultiScenarioOutput

    ''' <summary>A row's object index, under the name the solver reads it with (the default property ObjIndex).</summary>
    Friend ReadOnly Property Item(ByVal Index As Integer) As Integer
        Get
            Return ObjIndex(Index)
        End Get
    End Property

End Class
