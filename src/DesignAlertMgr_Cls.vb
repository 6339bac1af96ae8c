''' <summary>
''' The design alert sets of the model (ComponentData.DesignAlertMgr), numbered from 1; each
''' has a set ID that pipes and junctions keep. Kept in the [DESIGN ALERTS] section.
''' </summary>
Public Class DesignAlertMgr_Cls
    Private mvarSets As New List(Of DesignAlertGroup)
    Private mvarNextID As Integer = 1

    Public ReadOnly Property NumDesignAlertSets As Integer
        Get
            Return mvarSets.Count
        End Get
    End Property
    Public Function DesignAlertSet(ByVal Index As Integer) As DesignAlertGroup
        If Index < 1 OrElse Index > mvarSets.Count Then Return New DesignAlertGroup
        Return mvarSets(Index - 1)
    End Function

    Public Function GetDAIndexFromSetID(ByVal SetID As Integer) As Integer
        For i As Integer = 0 To mvarSets.Count - 1
            If mvarSets(i).SetID = SetID Then Return i + 1
        Next
        Return 0
    End Function
    Public Function GetDAIndexFromName(ByVal Name As String) As Integer
        For i As Integer = 0 To mvarSets.Count - 1
            If String.Equals(mvarSets(i).DASetName, Name, StringComparison.OrdinalIgnoreCase) Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>Adds an empty set with a new set ID; returns its index.</summary>
    Public Function CreateNewDASet(ByVal Name As String, ByVal ObjType As Integer, ByVal ActionType As Integer) As Integer
        mvarSets.Add(New DesignAlertGroup With {.DASetName = Name, .DASetObjType = ObjType, .ActionType = ActionType, .SetID = mvarNextID})
        mvarNextID += 1
        Return mvarSets.Count
    End Function

    ''' <summary>Removes set Index and takes it off every pipe and junction that used it.</summary>
    Public Sub DeleteDesignAlert(ByVal Index As Integer)
        If Index < 1 OrElse Index > mvarSets.Count Then Exit Sub
        For P As Integer = 1 To MaxPipeIndex : PipeObj(P).UpdateDesignAlertUsage(Index, False) : Next
        For J As Integer = 1 To MaxJctIndex : JctObj(J).UpdateDesignAlertUsage(Index, False) : Next
        mvarSets.RemoveAt(Index - 1)
    End Sub

    Public Sub RenameDesignAlertSet(ByVal Index As Integer, ByVal OldName As String, ByVal NewName As String)
        If Index >= 1 AndAlso Index <= mvarSets.Count Then mvarSets(Index - 1).DASetName = NewName
    End Sub

    ''' <summary>Moves set Index up (-1) or down (+1); False when it is already at that end.</summary>
    Public Function MoveDesignAlertSet(ByVal Index As Integer, ByVal Direction As Integer) As Boolean
        Dim Target As Integer = Index + Direction
        If Index < 1 OrElse Index > mvarSets.Count OrElse Target < 1 OrElse Target > mvarSets.Count Then Return False
        Dim S As DesignAlertGroup = mvarSets(Index - 1)
        mvarSets(Index - 1) = mvarSets(Target - 1)
        mvarSets(Target - 1) = S
        Return True
    End Function

    Public Sub ClearAllDAHitStatus(ByVal ClearObjects As Boolean)
        For Each S As DesignAlertGroup In mvarSets : S.HitStatus = False : Next
    End Sub

    ''' <summary>Drops limits that name no output parameter.</summary>
    Public Sub MakeAllDASetsValidForApp()
        For Each S As DesignAlertGroup In mvarSets
            S.Params.RemoveAll(Function(p) p.Parameter <= 0)
        Next
    End Sub

    ''' <summary>Gives each pipe and junction the IDs of the sets that name it (after a model is loaded).</summary>
    Public Sub ReMapAllObjectsAndSets()
        For i As Integer = 1 To MaxPipeIndex : PipeObj(i).ClearDesignAlerts() : Next
        For i As Integer = 1 To MaxJctIndex : JctObj(i).ClearDesignAlerts() : Next
        For i As Integer = 1 To mvarSets.Count
            Dim S As DesignAlertGroup = mvarSets(i - 1)
            If S.DASetObjType = ComponentData.objtypesEnum.objtypePipe Then
                For P As Integer = 1 To MaxPipeIndex : PipeObj(P).UpdateDesignAlertUsage(i, S.ObjectTags.Contains(PipeObj(P).Number)) : Next
            Else
                For J As Integer = 1 To MaxJctIndex : JctObj(J).UpdateDesignAlertUsage(i, S.ObjectTags.Contains(JctObj(J).Number)) : Next
            End If
        Next
    End Sub

    ''' <summary>The objects' set usage goes back to what the sets (after a restore) say.</summary>
    Public Sub RestoreObjectsToWhatIsInManager()
        ReMapAllObjectsAndSets()
    End Sub

    ''' <summary>Reports each set that was hit in the last run to the message manager.</summary>
    Public Sub AddDAHitsToMessageManager()
        For Each S As DesignAlertGroup In mvarSets
            If Not S.HitStatus Then Continue For
            Dim Params As New List(Of String) From {"Design alert " & S.DASetName & " was exceeded"}
            GlobalDeclarations.MessageManager.addMessage(MessageMgr.messageTypeEnum.UnknownMessage, Params, -1, True)
        Next
    End Sub

    ''' <summary>
    ''' The output parameter of an alert limit: the limit names the output parameter itself, so
    ''' VecSize is 1 and ParamID and VecParamID are AlertParam; UpDownIndex is the pipe end
    ''' asked for (SubIndex).
    ''' </summary>
    Public Sub GetCalcOutputParamIDFromAlertParam(ByVal ObjType As Integer, ByVal AlertParam As Integer, ByVal SubIndex As Integer, ByVal MaxMinFlag As Integer, ByRef VecSize As Integer, ByRef ParamID As Integer, ByRef UpDownIndex As Integer, ByRef VecParamID As Integer)
        VecSize = 1
        ParamID = AlertParam
        UpDownIndex = SubIndex
        VecParamID = AlertParam
    End Sub

    ''' <summary>Shows the sets as nodes with their limits below; SelectIndex (1..n) is selected.</summary>
    Public Sub FillDesignAlertTreeView(ByVal Tree As TreeView, ByVal SelectIndex As Integer)
        Tree.Nodes.Clear()
        For i As Integer = 1 To mvarSets.Count
            Dim Node As TreeNode = Tree.Nodes.Add(mvarSets(i - 1).DASetName)
            Node.Tag = i
            For Each P As DesignAlert In mvarSets(i - 1).Params
                Node.Nodes.Add(P.GetDisplayString)
            Next
            If i = SelectIndex Then Tree.SelectedNode = Node
        Next
    End Sub

    Public Sub CopyMeFrom(ByVal Source As DesignAlertMgr_Cls)
        mvarSets = New List(Of DesignAlertGroup)
        For Each S As DesignAlertGroup In Source.mvarSets
            Dim Copy As New DesignAlertGroup
            Copy.CopyMeFrom(S, True, True)
            mvarSets.Add(Copy)
        Next
        mvarNextID = Source.mvarNextID
    End Sub

    Public Sub SaveAllDesignAlerts(ByVal S As IO.StreamWriter, ByVal WriteHeading As Boolean)
        If WriteHeading Then
            S.WriteLine()
            S.WriteLine("[DESIGN ALERTS]")
        End If
        S.WriteLine("NumberOfDesignAlerts =" & mvarSets.Count.ToString)
        For i As Integer = 1 To mvarSets.Count
            S.WriteLine("DesignAlert " & i.ToString & " =" & mvarSets(i - 1).BuildData())
        Next
    End Sub

    ''' <summary>Reads the sets of the [DESIGN ALERTS] section of file FileNum (LoadHeading: find and load the section first).</summary>
    Public Sub ReadAllDesignAlerts(ByVal FileNum As Integer, ByVal LoadHeading As Boolean, ByRef ErrString As String)
        Dim Count As Integer = 1, Found As Integer, Line As String = ""
        ErrString = ""
        If LoadHeading Then NEWLoadHeadingData(FileNum, "[DESIGN ALERTS]", Count, False, False, True)
        If Count <= 0 Then Exit Sub
        mvarSets.Clear()
        GetInputLine("NumberOfDesignAlerts", Found, Line, ErrString)
        If Found <= 0 Then Exit Sub
        For i As Integer = 1 To CInt(Val(Line))
            GetInputLine("DesignAlert " & i.ToString, Found, Line, ErrString)
            If Found <= 0 Then Continue For
            Dim S As New DesignAlertGroup
            S.ParseData(Line)
            mvarSets.Add(S)
            mvarNextID = Math.Max(mvarNextID, S.SetID + 1)
        Next
    End Sub
End Class
