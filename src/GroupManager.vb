''' <summary>The workspace groups (ComponentData.WkspGroups), numbered from 1, kept in the [GROUPS] section of the model file.</summary>
Public Class GroupManager
    ''' <summary>
    ''' The list is 0-based while every public index here is 1-based, so Item, AddGroup,
    ''' GetGroupNameIndex and SaveAllGroups convert by one.
    ''' </summary>
    Private mvarGroups As New List(Of Group_Cls)
    ''' <summary>
    ''' AddGroup and Clear set this flag, ClearChangeFlag and a successful ReadAllGroups reset it,
    ''' and CopyMeFrom takes the source's value.
    ''' </summary>
    Public Changed As Boolean

    Public ReadOnly Property NumGroups As Integer
        Get
            Return mvarGroups.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Group_Cls
        Get
            ' An index outside 1..NumGroups gives Nothing instead of an exception; with three
            ' groups Item(0) and Item(4) are Nothing and Item(3) is list element 2.
            If Index < 1 OrElse Index > mvarGroups.Count Then Return Nothing
            Return mvarGroups(Index - 1)
        End Get
    End Property

    Public Function AddGroup(ByVal Group As Group_Cls) As Integer
        mvarGroups.Add(Group)
        Changed = True
        ' The count after adding is the 1-based index of the new group.
        Return mvarGroups.Count
    End Function
    Public Sub Clear()
        mvarGroups.Clear()
        Changed = True
    End Sub
    Public Sub ClearChangeFlag()
        Changed = False
    End Sub

    ''' <summary>The index of the group of type GroupType named Name, or 0.</summary>
    Public Function GetGroupNameIndex(ByVal Name As String, ByVal GroupType As Integer) As Integer
        For i As Integer = 0 To mvarGroups.Count - 1
            ' The name comparison ignores case, and the first match wins, so with duplicate names
            ' the lowest index is returned; 0 can mean "not found" because real indexes start at
            ' 1.
            If mvarGroups(i).GroupType = GroupType AndAlso String.Equals(mvarGroups(i).GroupName, Name, StringComparison.OrdinalIgnoreCase) Then Return i + 1
        Next
        Return 0
    End Function

    Public Sub SetObjectIndices()
        For Each G As Group_Cls In mvarGroups : G.SetObjectIndices() : Next
    End Sub

    ''' <summary>Makes this manager a copy of Source (each group copied).</summary>
    Public Sub CopyMeFrom(ByVal Source As GroupManager)
        mvarGroups = New List(Of Group_Cls)
        For Each G As Group_Cls In Source.mvarGroups
            Dim Copy As New Group_Cls
            ' The copy goes through the text form, so it has only what BuildData writes; Selected
            ' is not in that text and is copied on the next line.
            Copy.ParseData(G.BuildData())
            Copy.Selected = G.Selected
            mvarGroups.Add(Copy)
        Next
        Changed = Source.Changed
    End Sub

    Public Sub SaveAllGroups(ByVal S As IO.StreamWriter)
        S.WriteLine()
        S.WriteLine("[GROUPS]")
        ' ReadAllGroups looks these lines up by the same keys, "NumberOfGroups" and "Group i", so
        ' the two must change together.
        S.WriteLine("NumberOfGroups =" & mvarGroups.Count.ToString)
        For i As Integer = 1 To mvarGroups.Count
            S.WriteLine("Group " & i.ToString & " =" & mvarGroups(i - 1).BuildData())
        Next
    End Sub

    ''' <summary>Reads the groups of the [GROUPS] section of file FileNum in place of the present ones.</summary>
    Public Sub ReadAllGroups(ByVal FileNum As Integer, ByRef ErrString As String)
        Dim Count As Integer, Found As Integer, Line As String = ""
        ErrString = ""
        NEWLoadHeadingData(FileNum, "[GROUPS]", Count, False, False, True)
        ' With no [GROUPS] section the present groups are left as they are.
        If Count <= 0 Then Exit Sub
        mvarGroups.Clear()
        GetInputLine("NumberOfGroups", Found, Line, ErrString)
        If Found <= 0 Then Exit Sub
        ' Val gives 0 for a non-numeric count, so no group is read; a missing "Group i" line is
        ' skipped and the later groups move down, so Group 3 of 3 becomes index 2 when Group 2 is
        ' absent.
        For i As Integer = 1 To CInt(Val(Line))
            GetInputLine("Group " & i.ToString, Found, Line, ErrString)
            If Found <= 0 Then Continue For
            Dim G As New Group_Cls
            G.ParseData(Line)
            mvarGroups.Add(G)
        Next
        Changed = False
    End Sub
End Class
