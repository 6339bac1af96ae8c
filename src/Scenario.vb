''' <summary>
''' One scenario of the model: its place in the scenario tree (Name, Parent, FullPath), its
''' own copy of the model data (one model-file line per pipe and per junction, as
''' Pipe_Cls.BuildData and JunctionCommon.BuildData write them), its groups, the names of its
''' output files and the archive of its last results.
''' </summary>
Friend Class Scenario
    Public Name As String = ""
    Public Parent As String = ""
    Public ScenarioTypeFlag As Integer
    Public ScenarioDataSavedFlag As Boolean
    Public IncludeInBatchFile As Boolean
    Public ScenarioOutputFileName As String = ""
    Public TransientOutputFileName As String = ""
    Public OutputReference As String = ""
    Public CostSettingsConverted As Boolean
    Friend PipeData As New List(Of String)
    Friend JctData As New List(Of String)
    ''' <summary>The scenario's system data (its fluids and conditions), as SystemProperties.BuildData writes it.</summary>
    Friend SystemDataLine As String = ""
    Friend Groups As GroupManager
    Friend Archive As New List(Of String)
    Friend MsgArchive As New List(Of String)

    ''' <summary>Parent path and name joined with "\" (the base scenario's path is its name).</summary>
    Public ReadOnly Property FullPath As String
        Get
            If String.IsNullOrEmpty(Parent) Then Return Name
            Return Parent & "\" & Name
        End Get
    End Property

    Public ReadOnly Property NumScenarioPipes As Integer
        Get
            Return PipeData.Count
        End Get
    End Property
    Public ReadOnly Property NumScenarioPipesTotal As Integer
        Get
            Return PipeData.Count
        End Get
    End Property
    Public ReadOnly Property NumScenarioJctsTotal As Integer
        Get
            Return JctData.Count
        End Get
    End Property

    ''' <summary>The model-file line of pipe Index (0-based).</summary>
    Public Function ScenarioPipeListData(ByVal Index As Integer, ByVal IncludeOutput As Boolean) As String
        If Index < 0 OrElse Index >= PipeData.Count Then Return ""
        Return PipeData(Index)
    End Function

    ''' <summary>From the pipe line Index (0-based): Format 1 the number, 2 the name, 3 "number,name".</summary>
    Public Function GetPipeTagAndNameFromList(ByVal Index As Integer, ByVal Format As Integer) As String
        If Index < 0 OrElse Index >= PipeData.Count Then Return ""
        Return TagAndName(PipeData(Index).Split(","c), 0, 1, Format)
    End Function
    ''' <summary>From the junction line Index (0-based): Format 1 the number, 2 the name, 3 "type,name".</summary>
    Public Function GetJctTagAndNameFromList(ByVal Index As Integer, ByVal Format As Integer) As String
        If Index < 0 OrElse Index >= JctData.Count Then Return ""
        Dim F() As String = JctData(Index).Split(","c)
        If Format = 3 Then Return F(1) & "," & AddFluidComma(F(2), True)
        Return TagAndName(F, 0, 2, Format)
    End Function
    Private Shared Function TagAndName(ByVal F() As String, ByVal TagField As Integer, ByVal NameField As Integer, ByVal Format As Integer) As String
        Dim Name As String = If(F.Length > NameField, AddFluidComma(F(NameField), True), "")
        Select Case Format
            Case 1 : Return F(TagField)
            Case 2 : Return Name
        End Select
        Return F(TagField) & "," & Name
    End Function

    ''' <summary>The 0-based list index of pipe (ObjType 0) or junction (1) number Tag, from StartAt on; -1 when absent.</summary>
    Public Function FindObjIndexInScenarioList(ByVal ObjType As Integer, ByVal Tag As Integer, ByVal StartAt As Integer) As Integer
        Dim List As List(Of String) = If(ObjType = ComponentData.objtypesEnum.objtypeJct, JctData, PipeData)
        For i As Integer = 0 To List.Count - 1
            If CInt(Val(List(i).Split(","c)(0))) = Tag Then Return i
        Next
        Return -1
    End Function

#Region "Output files and archive"
    Public ReadOnly Property TransientOutputFileNameFullPath As String
        Get
            If String.IsNullOrEmpty(TransientOutputFileName) Then Return ""
            Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(If(ProjectPathName, "."))), TransientOutputFileName)
        End Get
    End Property
    ''' <summary>The scenario's output file beside the model: its output file name (a stub) with ".out", the archive one line each.</summary>
    Public ReadOnly Property OutFilePath As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(If(ProjectPathName, "."))), ScenarioOutputFileName & ".out")
        End Get
    End Property
    Public ReadOnly Property DoesOutFileExist As Boolean
        Get
            If String.IsNullOrEmpty(ScenarioOutputFileName) Then Return False
            Return IO.File.Exists(OutFilePath)
        End Get
    End Property

    Public Function IsThereOutputDataAvailable() As Boolean
        Return Archive.Count > 0
    End Function

    ''' <summary>The archived line of object ObjID of output type ObjType and category; the object's tag comes back in ObjTag.</summary>
    Public Sub GetArchiveLineForTag(ByVal ObjType As Integer, ByVal Category As Integer, ByVal ObjID As Integer, ByRef Line As String, ByRef ObjTag As Integer)
        Line = ""
        Dim Prefix As String = ObjType.ToString & "," & Category.ToString & "," & ObjID.ToString & ","
        For Each A As String In Archive
            If A.StartsWith(Prefix) Then
                Line = A.Substring(Prefix.Length)
                ObjTag = CInt(Val(Line.Split(","c)(0)))
                Exit Sub
            End If
        Next
    End Sub

    Public ReadOnly Property GetAllMsgMgrArchiveLines As List(Of String)
        Get
            Return MsgArchive
        End Get
    End Property

    Public Sub ResetOutputReference(ByVal ReferenceText As String)
        OutputReference = ReferenceText
    End Sub
#End Region

#Region "Groups and settings"
    ''' <summary>Puts the scenario's groups into Manager (the workspace groups); ClearFirst empties it when the scenario has none.</summary>
    Public Sub ResetGroupManagerToScenario(ByVal Manager As GroupManager, ByVal ClearFirst As Boolean)
        If Groups Is Nothing Then
            If ClearFirst Then Manager.Clear()
            Exit Sub
        End If
        Manager.CopyMeFrom(Groups)
    End Sub
    ''' <summary>Keeps a copy of the workspace groups as this scenario's groups.</summary>
    Public Sub UpdateCurrentScenarioGroups(ByVal MarkSaved As Boolean)
        Groups = New GroupManager
        Groups.CopyMeFrom(ComponentData.WkspGroups)
        If MarkSaved Then ScenarioDataSavedFlag = True
    End Sub
    ''' <summary>Takes the current model data into the scenario (see Scenarios_Cls.UpdateCurrentScenario).</summary>
    Public Sub UpdateCurrentScenarioSettings(ByVal MarkSaved As Boolean)
        PipeData.Clear() : JctData.Clear()
        For P As Integer = 1 To MaxPipeIndex
            PipeData.Add(PipeObj(P).BuildData())
        Next
        For J As Integer = 1 To MaxJctIndex
            JctData.Add(JctObj(J).BuildData())
        Next
        SystemDataLine = ComponentData.SystemData.BuildData()
        UpdateCurrentScenarioGroups(False)
        If MarkSaved Then ScenarioDataSavedFlag = True
    End Sub

    ''' <summary>Files of version 7 and before kept the cost settings in the model; CSTUsed says they were in use.</summary>
    Public Sub ConvertCostSettings(ByVal CSTUsed As Boolean)
        CostSettingsConverted = CSTUsed
    End Sub

    ''' <summary>Restores the achieved values of the sizing goals from the archive ("G" lines: goal index, value).</summary>
    Public Sub UnarchiveGSCGoalData()
        For Each A As String In Archive
            If Not A.StartsWith("G,") Then Continue For
            Dim F() As String = A.Split(","c)
            If F.Length < 3 Then Continue For
            Dim Index As Integer = CInt(Val(F(1)))
            If Index >= 1 AndAlso Index <= GSCManager.NumGoals Then GSCManager.GoalObj(Index).GoalActualUser = CSng(Val(F(2)))
        Next
    End Sub
    ''' <summary>Restores the sized values of the design variables from the archive ("V" lines: variable index, value).</summary>
    Public Sub UnarchiveGSCVariableData()
        For Each A As String In Archive
            If Not A.StartsWith("V,") Then Continue For
            Dim F() As String = A.Split(","c)
            If F.Length < 3 Then Continue For
            Dim Index As Integer = CInt(Val(F(1)))
            If Index >= 1 AndAlso Index <= GSCManager.NumVariables Then GSCManager.VariableObj(Index).VariableValueUser = CSng(Val(F(2)))
        Next
    End Sub
#End Region
End Class
