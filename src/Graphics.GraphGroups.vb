''' <summary>The groups of the graph list and the format of the graph shown, as the model file keeps them.</summary>
Partial Module Graphics

    ''' <summary>The graph list's groups by key (their path in the list; "" the list itself).</summary>
    Public CurrentGraphGroups As New Dictionary(Of String, CGraphGroup)

    ''' <summary>The format of the graph in the graph results window, as one line of text.</summary>
    Public ReadOnly Property CurrentGraphFormat As String
        Get
            If FORMGraph Is Nothing Then Return ""
            Return FORMGraph.GraphGraphset.Format.GetProperties()
        End Get
    End Property

End Module
