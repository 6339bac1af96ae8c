''' <summary>The cost libraries (databases) in use.</summary>
Partial Module Output_Mod

    ''' <summary>How many cost libraries are in use: ComponentData.DatabaseObj(1) on (entry 0 is not used).</summary>
    Public ReadOnly Property NumDatabases As Integer
        Get
            Return ComponentData.DatabaseObj.Count - 1
        End Get
    End Property

End Module
