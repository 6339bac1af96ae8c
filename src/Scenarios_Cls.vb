''' <summary>
''' The scenario manager (ComponentData.ScenarioMgr): the scenarios (1 is the base scenario,
''' the others descend from it by path), the current one, switching the model between them,
''' reading and writing them in the model file, the archive of each scenario's results and the
''' scenarios chosen for multi-scenario output.
''' Model file: the [SCENARIO MANAGER] section holds "NumberOfScenarios", "CurrentScenario" and
''' one "Scenario n =name|parent|type|output file|transient file" line each; every scenario then
''' has a [SCENARIO n] section with "Pipes= count", one line per pipe, "Junctions= count" and one
''' line per junction.
''' </summary>
Friend Class Scenarios_Cls

    Private mvarScenarios As New List(Of Scenario)
    Public Property CurrentNumber As Integer
    Public InitialScenarioNum As Integer = 1
    Public ProcessingUnarchive As Boolean
    Public MSOutputDispCurrent As Boolean = True
    Public MSOutputNameFormat As Integer
    ''' <summary>The error of each scenario shown in the output, from 1; slot 1 serves the current scenario alone too.</summary>
    Public MSOutputScenarioError() As Integer = {0, 0}
    Private mvarSelected As New List(Of Integer)
    Private mvarBeingWritten As New List(Of Integer)

    Public Sub New()
        Dim Base As New Scenario With {.Name = "Base Scenario"}
        mvarScenarios.Add(Base)
        CurrentNumber = 1
    End Sub

#Region "Scenarios"
    Public ReadOnly Property NumScenarios As Integer
        Get
            Return mvarScenarios.Count
        End Get
    End Property
    Public ReadOnly Property Scenario(ByVal Index As Integer) As Scenario
        Get
            If Index < 1 OrElse Index > mvarScenarios.Count Then Return Nothing
            Return mvarScenarios(Index - 1)
        End Get
    End Property
    ''' <summary>The scenario index of the selected scenario Index (1..NumberOfSelectedScenarios).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Integer
        Get
            Return MSOutputScenarioIndex(Index)
        End Get
    End Property
    Public ReadOnly Property ActiveScenario As Scenario
        Get
            Return Scenario(CurrentNumber)
        End Get
    End Property
    ''' <summary>The current scenario's full path; setting it makes the scenario at that path current without loading its data.</summary>
    Public Property CurrentPathName As String
        Get
            If ActiveScenario Is Nothing Then Return ""
            Return ActiveScenario.FullPath
        End Get
        Set(ByVal value As String)
            Dim Index As Integer = GetScenarioIndex(value)
            If Index > 0 Then CurrentNumber = Index
        End Set
    End Property

    ''' <summary>Adds a child of scenario ParentIndex holding a copy of its model data; returns its index.</summary>
    Public Function AddScenario(ByVal Name As String, ByVal ParentIndex As Integer) As Integer
        Dim P As Scenario = Scenario(ParentIndex)
        Dim S As New Scenario With {.Name = Name, .Parent = P.FullPath}
        S.PipeData.AddRange(P.PipeData) : S.JctData.AddRange(P.JctData)
        mvarScenarios.Add(S)
        Return mvarScenarios.Count
    End Function

    ''' <summary>The index of the scenario with full path (or, failing that, name) PathOrName; 0 when there is none.</summary>
    Public Function GetScenarioIndex(ByVal PathOrName As String) As Integer
        For i As Integer = 0 To mvarScenarios.Count - 1
            If String.Equals(mvarScenarios(i).FullPath, PathOrName, StringComparison.OrdinalIgnoreCase) Then Return i + 1
        Next
        For i As Integer = 0 To mvarScenarios.Count - 1
            If String.Equals(mvarScenarios(i).Name, PathOrName, StringComparison.OrdinalIgnoreCase) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>True when the scenario at Path lies below (or is) the one at AncestorPath.</summary>
    Public Function IsScenarioADescendantOf(ByVal Path As String, ByVal AncestorPath As String) As Boolean
        If String.Equals(Path, AncestorPath, StringComparison.OrdinalIgnoreCase) Then Return True
        Return Path.StartsWith(AncestorPath & "\", StringComparison.OrdinalIgnoreCase)
    End Function

    Public Sub ClearAllButBaseScenario()
        UpdateCurrentScenario(False)
        mvarScenarios.RemoveRange(1, mvarScenarios.Count - 1)
        CurrentNumber = 1
        InitialScenarioNum = 1
    End Sub

    ''' <summary>Lists every scenario's full path in List (a list box or combo box); Mode 1 leaves the base scenario out.</summary>
    Public Sub LoadScenariosIntoList(ByVal List As Object, ByVal Mode As Integer)
        List.Items.Clear()
        For i As Integer = If(Mode = 1, 2, 1) To NumScenarios
            List.Items.Add(Scenario(i).FullPath)
        Next
    End Sub
#End Region

#Region "Switching"
    ''' <summary>Takes the model now in PipeObj/JctObj into the current scenario.</summary>
    Public Sub UpdateCurrentScenario(ByVal MarkSaved As Boolean)
        If ActiveScenario Is Nothing Then Exit Sub
        ActiveScenario.UpdateCurrentScenarioSettings(MarkSaved)
    End Sub

    ''' <summary>
    ''' Makes the scenario at Path current: the present model data goes back into the present
    ''' scenario, the new scenario's data is parsed into PipeObj/JctObj and connected. Returns
    ''' an error text, "" when it worked.
    ''' </summary>
    Public Function SetScenario(ByVal Path As String) As String
        Dim Index As Integer = GetScenarioIndex(Path)
        If Index = 0 Then Return "Scenario " & Path & " was not found."
        If Index <> CurrentNumber AndAlso (MaxPipeIndex > 0 OrElse MaxJctIndex > 0) Then UpdateCurrentScenario(False)
        Return LoadScenarioData(Index)
    End Function

    ''' <summary>
    ''' Loads the scenario at Path into the model without keeping the model now loaded; unless
    ''' KeepOutput the output windows are cleared (each scenario keeps its own archived results).
    ''' </summary>
    Public Function LoadNewScenario(ByVal Path As String, ByVal KeepOutput As Boolean, ByVal Quiet As Boolean) As String
        Dim Index As Integer = GetScenarioIndex(Path)
        If Index = 0 Then Return "Scenario " & Path & " was not found."
        Dim Err As String = LoadScenarioData(Index)
        If String.IsNullOrEmpty(Err) AndAlso Not KeepOutput Then ClearOutputWindows(False, False)
        Return Err
    End Function

    Private Function LoadScenarioData(ByVal Index As Integer) As String
        Dim S As Scenario = Scenario(Index)
        Dim ErrFlag As Integer
        ReDim PipeObj(S.PipeData.Count)
        PipeObj(0) = New Pipe_Cls ' slot 0 is a blank pipe, as the solver leaves it
        ReDim JctObj(S.JctData.Count)
        For i As Integer = 1 To S.PipeData.Count
            PipeObj(i) = New Pipe_Cls
            Dim Line As String = S.PipeData(i - 1), IPos As Integer = 1
            PipeObj(i).ParseData(Line, IPos, 0, ErrFlag)
        Next
        For i As Integer = 1 To S.JctData.Count
            JctObj(i) = New JunctionCommon With {.JctIndex = i}
            Dim Line As String = S.JctData(i - 1), IPos As Integer = 1
            JctObj(i).ParseData(Line, IPos, 0, ErrFlag)
        Next
        MaxPipeIndex = S.PipeData.Count
        MaxJctIndex = S.JctData.Count
        If S.SystemDataLine <> "" Then
            ComponentData.SystemData = New ComponentData.SystemProperties
            ComponentData.SystemData.ParseData(S.SystemDataLine)
        End If
        ComponentData.AutoConnectAll(True, False)
        S.ResetGroupManagerToScenario(ComponentData.WkspGroups, True)
        CurrentNumber = Index
        If ErrFlag <> 0 Then Return "The data of scenario " & S.FullPath & " could not all be read."
        Return ""
    End Function

    ''' <summary>Copies the junction Tag of scenario ScenarioNum into AllJctTypeObj.</summary>
    Public Sub SetAllJctDataObj(ByVal ScenarioNum As Integer, ByVal Tag As Integer)
        Dim S As Scenario = Scenario(ScenarioNum)
        Dim Index As Integer = S.FindObjIndexInScenarioList(ComponentData.objtypesEnum.objtypeJct, Tag, 1)
        If Index < 0 Then Exit Sub
        AllJctTypeObj = New JunctionCommon
        Dim Line As String = S.JctData(Index), IPos As Integer = 1, ErrFlag As Integer
        AllJctTypeObj.ParseData(Line, IPos, 0, ErrFlag)
    End Sub
#End Region

#Region "Model file"
    ''' <summary>Reads the [SCENARIO MANAGER] section loaded by NEWLoadHeadingData: the scenario tree and the current scenario.</summary>
    Public Sub ScenarioManagerRead(ByVal FileNum As Integer, ByVal AppNum As Integer, ByVal ConvFromVer As Single, ByVal FileNumber As Integer, ByRef ErrString As String)
        Dim Found As Integer, Line As String = ""
        ErrString = ""
        GetInputLine("NumberOfScenarios", Found, Line, ErrString)
        If Found <= 0 Then ErrString = "Can't find the number of scenarios" : Exit Sub
        Dim N As Integer = CInt(Val(Line))
        mvarScenarios.Clear()
        For i As Integer = 1 To N
            GetInputLine("Scenario " & i.ToString, Found, Line, ErrString)
            Dim F() As String = If(Found > 0, Line.Split("|"c), {"Scenario " & i.ToString})
            Dim S As New Scenario With {.Name = F(0).Trim}
            If F.Length > 1 Then S.Parent = F(1).Trim
            If F.Length > 2 Then S.ScenarioTypeFlag = CInt(Val(F(2)))
            If F.Length > 3 Then S.ScenarioOutputFileName = F(3).Trim
            If F.Length > 4 Then S.TransientOutputFileName = F(4).Trim
            mvarScenarios.Add(S)
        Next
        If mvarScenarios.Count = 0 Then mvarScenarios.Add(New Scenario With {.Name = "Base Scenario"})
        GetInputLine("CurrentScenario", Found, Line, ErrString)
        InitialScenarioNum = If(Found > 0, CInt(Val(Line)), 1)
        CurrentNumber = 0
        ErrString = ""
    End Sub

    Private Const SystemDataKey As String = "System Properties="

    ''' <summary>Reads every scenario's [SCENARIO n] section. Returns 0, or -1 when a section is missing.</summary>
    Public Function ReadAllScenarios(ByVal FileNum As Integer, ByVal AppNum As Integer, ByVal ConvFromVer As Single) As Integer
        For i As Integer = 1 To NumScenarios
            Dim Code As Integer
            NEWFindHeading(FileNum, "[SCENARIO " & i.ToString & "]", Code, False, False)
            If Code <> 0 Then Return -1
            With Scenario(i)
                .PipeData.Clear() : .JctData.Clear()
                ReadObjectLines(FileNum, "Pipes", .PipeData)
                ReadObjectLines(FileNum, "Junctions", .JctData)
                Dim Line As String = NewLineInput(FileNum)
                If Line.StartsWith(SystemDataKey) Then .SystemDataLine = Line.Substring(SystemDataKey.Length).Trim
                .ScenarioDataSavedFlag = True
                If .DoesOutFileExist Then .Archive.AddRange(IO.File.ReadAllLines(.OutFilePath))
            End With
        Next
        Return 0
    End Function

    ''' <summary>Reads the scenarios of a file of another application or version; returns the heading position (0 when all were read).</summary>
    Public Function ReadAndConvertAllScenarios(ByVal FileNum As Integer, ByVal OrigFileAppNum As Integer, ByVal OrigFileVer As Single) As Integer
        Return ReadAllScenarios(FileNum, OrigFileAppNum, OrigFileVer)
    End Function

    Private Shared Sub ReadObjectLines(ByVal FileNum As Integer, ByVal Label As String, ByVal Lines As List(Of String))
        Dim Head As String = NewLineInput(FileNum)
        Dim Pos As Integer = Head.IndexOf("="c)
        If Pos < 0 OrElse Not Head.Substring(0, Pos).Trim.Equals(Label, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        For k As Integer = 1 To CInt(Val(Head.Substring(Pos + 1)))
            Lines.Add(NewLineInput(FileNum).Trim)
        Next
    End Sub

    ''' <summary>Writes the manager keys and every scenario's section (the caller has written the [SCENARIO MANAGER] heading); an archive with no output file yet (a model saved under a new name) gets one.</summary>
    Public Sub SaveScenarioManager(ByVal S As IO.StreamWriter, ByVal ShowStatusMsgs As Boolean)
        For Each Sc As Scenario In mvarScenarios
            Sc.ScenarioDataSavedFlag = True
            If Sc.Archive.Count > 0 AndAlso Not Sc.DoesOutFileExist Then IO.File.WriteAllLines(Sc.OutFilePath, Sc.Archive)
        Next
        WriteScenarios(S, Enumerable.Range(1, NumScenarios).ToList, CurrentNumber, ShowStatusMsgs)
    End Sub

    ''' <summary>Writes scenario StartIndex (as the base) and, with IncludeChildren, its descendants.</summary>
    Public Sub WriteScenariosStartingAt(ByVal S As IO.StreamWriter, ByVal StartIndex As Integer, ByVal IncludeChildren As Boolean, ByVal ShowStatusMsgs As Boolean)
        UpdateCurrentScenario(False)
        Dim Start As String = Scenario(StartIndex).FullPath
        Dim List As New List(Of Integer) From {StartIndex}
        If IncludeChildren Then
            For i As Integer = 1 To NumScenarios
                If i <> StartIndex AndAlso IsScenarioADescendantOf(Scenario(i).FullPath, Start) Then List.Add(i)
            Next
        End If
        WriteScenarios(S, List, 1, ShowStatusMsgs)
    End Sub

    Private Sub WriteScenarios(ByVal S As IO.StreamWriter, ByVal List As List(Of Integer), ByVal Current As Integer, ByVal ShowStatusMsgs As Boolean)
        mvarBeingWritten = List
        Dim Root As Scenario = Scenario(List(0))
        S.WriteLine("NumberOfScenarios =" & List.Count.ToString)
        S.WriteLine("CurrentScenario =" & Math.Max(1, List.IndexOf(Current) + 1).ToString)
        For k As Integer = 0 To List.Count - 1
            Dim Sc As Scenario = Scenario(List(k))
            Dim Parent As String = Sc.Parent
            If k = 0 Then Parent = ""
            If k > 0 AndAlso Not String.IsNullOrEmpty(Root.Parent) Then Parent = Parent.Substring(Root.Parent.Length + 1)
            S.WriteLine("Scenario " & (k + 1).ToString & " =" & Sc.Name & "|" & Parent & "|" & Sc.ScenarioTypeFlag.ToString & "|" & Sc.ScenarioOutputFileName & "|" & Sc.TransientOutputFileName)
        Next
        For k As Integer = 0 To List.Count - 1
            Dim Sc As Scenario = Scenario(List(k))
            If ShowStatusMsgs Then FORMMDI.displayStatus("Saving File - Scenario " & Sc.Name)
            S.WriteLine()
            S.WriteLine("[SCENARIO " & (k + 1).ToString & "]")
            S.WriteLine("Pipes= " & Sc.PipeData.Count.ToString)
            For Each Line As String In Sc.PipeData : S.WriteLine(Line) : Next
            S.WriteLine("Junctions= " & Sc.JctData.Count.ToString)
            For Each Line As String In Sc.JctData : S.WriteLine(Line) : Next
            S.WriteLine(SystemDataKey & " " & Sc.SystemDataLine)
        Next
    End Sub

    ''' <summary>True when scenario ScenarioNum is among those the present save writes.</summary>
    Public Function IsScenarioBeingWritten(ByVal ScenarioNum As Integer) As Boolean
        Return mvarBeingWritten.Contains(ScenarioNum)
    End Function

    ''' <summary>Gives each scenario an output file name (a stub: model name plus scenario number) of its own where it has none or two share one.</summary>
    Public Sub ClearDuplicateOutFiles()
        Dim Used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 1 To NumScenarios
            With Scenario(i)
                If String.IsNullOrEmpty(.ScenarioOutputFileName) OrElse Not Used.Add(.ScenarioOutputFileName) Then
                    .ScenarioOutputFileName = IO.Path.GetFileNameWithoutExtension(If(ProjectPathName, "Untitled")) & "_" & i.ToString
                    Used.Add(.ScenarioOutputFileName)
                End If
            End With
        Next
    End Sub

    ''' <summary>Deletes the output files of scenarios whose data was never saved.</summary>
    Public Sub DeleteAllUnSavedOutFiles()
        For i As Integer = 1 To NumScenarios
            With Scenario(i)
                If Not .ScenarioDataSavedFlag AndAlso .DoesOutFileExist Then
                    IO.File.Delete(.OutFilePath)
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Adds to each scenario's raw data references the data sets its pumps use (ScenarioNum 0:
    ''' every scenario, from the model now loaded).
    ''' </summary>
    Public Sub SetRawDataRefForScenarios(ByVal ScenarioNum As Integer)
        For Sc As Integer = If(ScenarioNum = 0, 1, ScenarioNum) To If(ScenarioNum = 0, NumScenarios, ScenarioNum)
            For J As Integer = 1 To MaxJctIndex
                If JctObj(J).JPump Is Nothing Then Continue For
                For C As Integer = 1 To JctObj(J).JPump.NumConfigs
                    Dim Key As String = JctObj(J).JPump.PumpConfig(C).RawDataFileName
                    If Not String.IsNullOrEmpty(Key) Then ComponentData.RawDataManager.AddRawDataReference(Key, JctObj(J).Number, Sc, 1)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads one raw data set from the scenario string and one from the parent string and
    ''' returns the one that applies, with a leading comma: the scenario's when it holds data,
    ''' otherwise the parent's. DataSource says which.
    ''' </summary>
    Public Function BuildRawDataScenarioData(ByVal ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef ParentPos As Integer, ByRef ParentString As String, ByVal SepType As Integer, ByRef DataSource As Integer, ByRef JctTypeDataSource As Integer, ByRef ScenarioName As String) As String
        Dim Own As New RawDataSet, Parent As New RawDataSet
        Own.ParseDataSetData(ScenarioString, IPos, False)
        Parent.ParseDataSetData(ParentString, ParentPos, False)
        If Own.NumDataPoints > 0 Then
            DataSource = datasourceEnum.datasourceScenario
            Return "," & Own.BuildDataSetData(False)
        End If
        DataSource = datasourceEnum.datasourceParent
        Return "," & Parent.BuildDataSetData(False)
    End Function

    ''' <summary>A junction number changed: the junction-difference outputs follow it.</summary>
    Public Sub ChangeJctDeltaTags(ByVal OldTag As Integer, ByVal NewTag As Integer)
        For i As Integer = 1 To ComponentData.NumJctDeltas
            With ComponentData.JctDeltas(i)
                If .UpJct = OldTag Then .UpJct = NewTag
                If .DownJct = OldTag Then .DownJct = NewTag
            End With
        Next
    End Sub
#End Region

#Region "Output archive"
    ''' <summary>True when the current scenario holds archived results.</summary>
    Public Function DoesCurrentHaveDataAvailable() As Boolean
        Return ActiveScenario IsNot Nothing AndAlso ActiveScenario.IsThereOutputDataAvailable()
    End Function

    ''' <summary>
    ''' Keeps the results now in the model as the current scenario's archive: the run records
    ''' (ArchiveGeneralInfo 1, 2, 3 and 7) and each pipe's and junction's output; the archive is
    ''' written to the scenario's output file, unsaved until the model is saved.
    ''' </summary>
    Public Sub ArchiveOutput(ByVal Append As Boolean)
        Dim A As List(Of String) = ActiveScenario.Archive
        If Not Append Then A.Clear()
        Dim SB As New System.Text.StringBuilder
        For Each DataType As Integer In {1, 2, 3, 7}
            SolveMod.ArchiveGeneralInfo(DataType, SB)
            If SB.Length > 0 Then A.Add("A," & DataType.ToString & "," & SB.ToString)
        Next
        For P As Integer = 1 To MaxPipeIndex
            With PipeObj(P)
                A.Add(String.Join(",", {"P", P.ToString, R(.OutputFlowPipe), R(.OutputPressureStag(1)), R(.OutputPressureStag(2)), R(.OutputTemperatureStag(1)), R(.OutputTemperatureStag(2)), R(.rho), R(.mu), R(.OutputRPipe)}))
            End With
        Next
        For J As Integer = 1 To MaxJctIndex
            With JctObj(J)
                A.Add(String.Join(",", {"J", J.ToString, R(.FlowJct), R(.OutputPressureStag), R(.OutputTemperatureStag), R(.OutputTemperatureStatic), R(.rho)}))
            End With
        Next
        If String.IsNullOrEmpty(ActiveScenario.ScenarioOutputFileName) Then ClearDuplicateOutFiles()
        IO.File.WriteAllLines(ActiveScenario.OutFilePath, A)
        ActiveScenario.ScenarioDataSavedFlag = False
    End Sub
    Private Shared Function R(ByVal Value As Double) As String
        Return Value.ToString("R", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Puts the current scenario's archived results back into the model (and the run records into the solver).</summary>
    Public Sub UnarchiveOutput(Optional ByVal AccessMode As Integer = 0, Optional ByVal Quiet As Boolean = False)
        If Not DoesCurrentHaveDataAvailable() Then Exit Sub
        ProcessingUnarchive = True
        Try
            For Each Line As String In ActiveScenario.Archive
                Dim F() As String = Line.Split(","c)
                Select Case F(0)
                    Case "A"
                        Dim SB As New System.Text.StringBuilder(Line.Substring(F(0).Length + F(1).Length + 2))
                        SolveMod.UnarchiveGeneralInfo(CInt(F(1)), SB)
                    Case "P"
                        Dim P As Integer = CInt(F(1))
                        If P > MaxPipeIndex Then Continue For
                        With PipeObj(P)
                            .OutputFlowPipe = V(F(2)) : .OutputPressureStag(1) = V(F(3)) : .OutputPressureStag(2) = V(F(4))
                            .OutputTemperatureStag(1) = V(F(5)) : .OutputTemperatureStag(2) = V(F(6)) : .rho = V(F(7)) : .mu = V(F(8)) : .OutputRPipe = V(F(9))
                        End With
                    Case "J"
                        Dim J As Integer = CInt(F(1))
                        If J > MaxJctIndex Then Continue For
                        With JctObj(J)
                            .FlowJct = V(F(2)) : .OutputPressureStag = V(F(3)) : .OutputTemperatureStag = V(F(4)) : .OutputTemperatureStatic = V(F(5)) : .rho = V(F(6))
                        End With
                End Select
            Next
        Finally
            ProcessingUnarchive = False
        End Try
    End Sub
    Private Shared Function V(ByVal Text As String) As Double
        Return Double.Parse(Text, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Clears the current scenario's archive, and its messages with AlsoMessages, and deletes its output file.</summary>
    Public Sub ClearCurrentArchive(ByVal AlsoMessages As Boolean)
        If ActiveScenario Is Nothing Then Exit Sub
        ActiveScenario.Archive.Clear()
        If ActiveScenario.DoesOutFileExist Then IO.File.Delete(ActiveScenario.OutFilePath)
        If AlsoMessages Then ActiveScenario.MsgArchive.Clear()
    End Sub

    ''' <summary>Keeps the message manager's messages with the current scenario.</summary>
    Public Sub ArchiveMsgMgrOutput()
        Dim Lines As New List(Of String)
        GlobalDeclarations.MessageManager.saveMsgs(Lines)
        ActiveScenario.MsgArchive = Lines
    End Sub

    Public Sub ClearBatchFlag()
        For Each S As Scenario In mvarScenarios : S.IncludeInBatchFile = False : Next
    End Sub
#End Region

#Region "Multi-scenario output"
    Public Sub AddToSelectedScenarios(ByVal ScenarioIndex As Integer)
        If Not mvarSelected.Contains(ScenarioIndex) Then mvarSelected.Add(ScenarioIndex)
        ReDim Preserve MSOutputScenarioError(Math.Max(1, mvarSelected.Count))
    End Sub
    Public Sub ClearSelectedScenarios()
        mvarSelected.Clear()
        ReDim MSOutputScenarioError(1)
    End Sub
    Public ReadOnly Property NumberOfSelectedScenarios As Integer
        Get
            Return mvarSelected.Count
        End Get
    End Property
    Public ReadOnly Property NumMSOutputScenarios As Integer
        Get
            Return mvarSelected.Count
        End Get
    End Property
    ''' <summary>The scenario index of selected scenario Index (1..n).</summary>
    Public Function MSOutputScenarioIndex(ByVal Index As Integer) As Integer
        If Index < 1 OrElse Index > mvarSelected.Count Then Return 0
        Return mvarSelected(Index - 1)
    End Function
    ''' <summary>The place (1..n) of scenario ScenarioIndex among the selected ones, or 0.</summary>
    Public Function GetMSOutputScenarioOrderNumber(ByVal ScenarioIndex As Integer) As Integer
        Return mvarSelected.IndexOf(ScenarioIndex) + 1
    End Function
    ''' <summary>The color of selected scenario Index, from the model data preferences' scenario colors.</summary>
    Public Function MSOutputScenarioColor(ByVal Index As Integer) As Color
        Dim N As Integer = Math.Max(ComponentData.MDPref.NumScenarioColors, 1)
        Return ComponentData.MDPref.ScenarioColors(((Index - 1) Mod N) + 1)
    End Function
#End Region

End Class
