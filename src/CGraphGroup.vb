Option Strict Off

Imports System.IO

''' <summary>
''' A group of the graph list: a folder of saved graph sets, known by its path in the list (its
''' key, "" for the list itself) and the name it shows. The model file's [GRAPH GROUPS] section
''' keeps the groups, so that a group that holds no graph set yet is kept too.
''' </summary>
Public Class CGraphGroup

    Public Key As String
    Public DisplayName As String

    Public Sub New(ByVal Key As String)
        Me.Key = Key
        DisplayName = Key.Substring(Key.LastIndexOf("\"c) + 1)
    End Sub

    ''' <summary>Writes the groups: those of CurrentGraphGroups and every group node of the graph list.</summary>
    Public Shared Sub SaveAllGraphGroups(ByVal S As StreamWriter)
        CollectGroups(FORMMDI.GraphList.lst_Current.Nodes, "")
        If CurrentGraphGroups.Count = 0 Then Exit Sub
        S.WriteLine()
        S.WriteLine("[GRAPH GROUPS]")
        S.WriteLine("NumberOfGraphGroups =" & ToSTR(CurrentGraphGroups.Count))
        Dim i As Integer = 0
        For Each Group As CGraphGroup In CurrentGraphGroups.Values
            i += 1
            S.WriteLine("GraphGroup " & ToSTR(i) & " =" & Uri.EscapeDataString(Group.Key) & "|" & Uri.EscapeDataString(Group.DisplayName))
        Next
    End Sub

    Private Shared Sub CollectGroups(ByVal Nodes As TreeNodeCollection, ByVal Path As String)
        For Each Node As TreeNode In Nodes
            If TypeOf Node.Tag Is Graph_Cls Then Continue For
            Dim NodePath As String = If(Path = "", Node.Text, Path & "\" & Node.Text)
            If Not CurrentGraphGroups.ContainsKey(NodePath) Then CurrentGraphGroups.Add(NodePath, New CGraphGroup(NodePath))
            CollectGroups(Node.Nodes, NodePath)
        Next
    End Sub

    ''' <summary>Reads the [GRAPH GROUPS] section into CurrentGraphGroups, each group a node of the graph list.</summary>
    Public Shared Sub ReadAllGraphGroups(ByVal FileNum As Integer, ByRef ErrLocation As String, ByVal OrigFileAppNum As Integer, ByVal OrigFileVer As Single)
        Dim Found As Integer = 0
        Dim InputLine As String = Nothing
        Dim Count As Integer = 0
        ErrLocation = ""
        GetInputLine("NumberOfGraphGroups", Found, InputLine, ErrLocation)
        If Found > 0 Then Count = CInteger(InputLine, False)
        For i As Integer = 1 To Count
            GetInputLine("GraphGroup " & ToSTR(i), Found, InputLine, ErrLocation)
            If Found <= 0 Then Continue For
            Dim Fields() As String = InputLine.Trim.Split("|"c)
            Dim Group As New CGraphGroup(Uri.UnescapeDataString(Fields(0)))
            If Fields.Length > 1 Then Group.DisplayName = Uri.UnescapeDataString(Fields(1))
            CurrentGraphGroups(Group.Key) = Group
            If Group.Key = "" Then Continue For
            Dim Level As TreeNodeCollection = FORMMDI.GraphList.lst_Current.Nodes
            For Each Name As String In Group.Key.Split("\"c)
                Dim Node As TreeNode = Nothing
                For Each Child As TreeNode In Level
                    If Child.Text = Name AndAlso Not TypeOf Child.Tag Is Graph_Cls Then Node = Child : Exit For
                Next
                If Node Is Nothing Then Node = Level.Add(Name)
                Level = Node.Nodes
            Next
        Next
    End Sub

End Class
