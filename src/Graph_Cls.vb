Option Strict Off

Imports System.IO
Imports System.Reflection

''' <summary>
''' A graph set: what the Select Graph Data window was set to when the graph was made (graph type,
''' objects, parameters, units, ranges, scenarios) and the graph's format. GetProperties writes it
''' as one line of text and SetProperties reads such a line back; the model file keeps the graph
''' list's sets in its [GRAPH SETS] section.
''' </summary>
Public Class Graph_Cls

    ''' <summary>
    ''' Written with the other fields, but ReadAllGraphSets overwrites it with the last segment of
    ''' the set's tree path after the properties are read.
    ''' </summary>
    Public Name As String = ""
    Public GraphType As Integer
    Public AnalysisType As Integer = -1
    Public AutoRun As Boolean
    Public Converted As Boolean
    Public CurveType As Integer
    Public FlowType As Integer
    Public PressureType As Integer
    Public SearchMethod As Integer
    Public GenerationMethod As Integer
    Public PathType As Integer
    Public PORAOR As Integer
    Public ComponentsFilter As Integer
    Public ParameterFilter As Integer
    Public DataPointPerCurve As Integer
    Public FlowRateAuto As Boolean
    Public FlowRateStart As Single
    Public FlowRateEnd As Single
    Public AllowValveStateChanges As Boolean
    Public ShowIndividualPumpCurves As Boolean
    Public ShowAllCompositeCombinations As Boolean
    Public ShowEfficiencyCurve As Boolean
    Public ShowDesignAlerts As Boolean
    Public ShowSteadyState As Boolean
    Public ShowMaxMin As Integer
    Public ShowAnimationUsing As Integer
    Public XUnits As String = ""
    Public YUnits As String = ""
    Public List1 As New List(Of String)
    Public List2 As New List(Of String)
    Public List3 As New List(Of String)
    Public Parameters As New List(Of Integer)
    ''' <summary>
    ''' Parameters and Scenarios are written as comma lists of whole numbers; for example, Scenarios
    ''' {1, 3} gives "Scenarios=1,3".
    ''' </summary>
    Public Scenarios As New List(Of Integer)
    Public Multiparams As New List(Of GraphMultiParms)
    Public MultiPumps As New GraphMultiPumps
    ''' <summary>
    ''' This is not a number or text field, so WriteFields skips it; GetProperties writes it under
    ''' its own Format key, as its own GetProperties text escaped once.
    ''' </summary>
    Public Format As New CGraphSetFormat
    ''' <summary>The format as the graph was made (GetProperties of Format); empty once edited.</summary>
    Public OriginalFormat As String = ""
    Public ChangedFormat As Boolean

    Public Function GetProperties() As String
        Dim Parts As New List(Of String)
        ' WriteFields takes only primitive and String fields, so the lists, Multiparams,
        ' MultiPumps and Format never appear in this part, and the keys added below cannot clash
        ' with a field name.
        Parts.Add(WriteFields(Me))
        Parts.Add("List1=" & JoinItems(List1))
        Parts.Add("List2=" & JoinItems(List2))
        Parts.Add("List3=" & JoinItems(List3))
        Parts.Add("Parameters=" & JoinItems(Parameters.ConvertAll(Function(i) CStr(i))))
        Parts.Add("Scenarios=" & JoinItems(Scenarios.ConvertAll(Function(i) CStr(i))))
        ' Each GraphMultiParms becomes "Y1=-1;Y1Show=False;..." and JoinItems escapes it a second
        ' time, so its ";" and "=" turn into %3B and %3D and do not split the outer line;
        ' SplitItems and then ReadFields undo the two escapes in turn.
        Parts.Add("Multiparams=" & JoinItems(Multiparams.ConvertAll(Function(p) WriteFields(p))))
        Parts.Add("MultiPumps=" & JoinItems(MultiPumps.ConvertAll(Function(p) WriteFields(p))))
        Parts.Add("Format=" & Uri.EscapeDataString(Format.GetProperties()))
        Return String.Join(";", Parts)
    End Function

    Public Sub SetProperties(ByVal Properties As String)
        ' The lists are cleared first, so reading into a used object replaces them rather than
        ' appending; a scalar field whose key is absent keeps its current value.
        List1.Clear() : List2.Clear() : List3.Clear() : Parameters.Clear() : Scenarios.Clear() : Multiparams.Clear() : MultiPumps.Clear()
        For Each Pair As KeyValuePair(Of String, String) In SplitPairs(Properties)
            Select Case Pair.Key
                Case "List1" : List1.AddRange(SplitItems(Pair.Value))
                Case "List2" : List2.AddRange(SplitItems(Pair.Value))
                Case "List3" : List3.AddRange(SplitItems(Pair.Value))
                Case "Parameters" : Parameters.AddRange(SplitItems(Pair.Value).ConvertAll(Function(s) CInt(s)))
                Case "Scenarios" : Scenarios.AddRange(SplitItems(Pair.Value).ConvertAll(Function(s) CInt(s)))
                Case "Multiparams"
                    For Each Item As String In SplitItems(Pair.Value)
                        Dim P As New GraphMultiParms
                        ReadFields(P, Item)
                        Multiparams.Add(P)
                    Next
                Case "MultiPumps"
                    For Each Item As String In SplitItems(Pair.Value)
                        Dim P As New GraphMultiPump
                        ReadFields(P, Item)
                        MultiPumps.Add(P)
                    Next
                Case "Format" : Format.SetProperties(Uri.UnescapeDataString(Pair.Value))
                ' Any other key is taken as a field name; SetField ignores a key that matches no
                ' number or text field.
                Case Else : SetField(Me, Pair.Key, Uri.UnescapeDataString(Pair.Value))
            End Select
        Next
    End Sub

#Region "Text form"

    ''' <summary>The public number, text and True/False fields of an object as "Name=value;..." with the values escaped.</summary>
    Friend Shared Function WriteFields(ByVal Obj As Object) As String
        Dim Parts As New List(Of String)
        For Each F As FieldInfo In Obj.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            If F.FieldType.IsPrimitive OrElse F.FieldType Is GetType(String) Then
                ' Invariant culture keeps a Single of 12.5 as "12.5" and a Boolean as "True"
                ' whatever the user's locale, which matches the parse in SetField.
                Parts.Add(F.Name & "=" & Uri.EscapeDataString(Convert.ToString(F.GetValue(Obj), Globalization.CultureInfo.InvariantCulture)))
            End If
        Next
        Return String.Join(";", Parts)
    End Function

    Friend Shared Sub ReadFields(ByVal Obj As Object, ByVal Text As String)
        For Each Pair As KeyValuePair(Of String, String) In SplitPairs(Text)
            SetField(Obj, Pair.Key, Uri.UnescapeDataString(Pair.Value))
        Next
    End Sub

    Private Shared Sub SetField(ByVal Obj As Object, ByVal FieldName As String, ByVal Value As String)
        Dim F As FieldInfo = Obj.GetType.GetField(FieldName, BindingFlags.Public Or BindingFlags.Instance)
        ' Unknown names and fields that are not primitive or String (lists, Format, enums) are
        ' skipped without error.
        If F Is Nothing OrElse Not (F.FieldType.IsPrimitive OrElse F.FieldType Is GetType(String)) Then Exit Sub
        ' ChangeType throws on text that does not parse as the field's type, for example an empty
        ' value for an Integer field.
        F.SetValue(Obj, Convert.ChangeType(Value, F.FieldType, Globalization.CultureInfo.InvariantCulture))
    End Sub

    Friend Shared Function SplitPairs(ByVal Text As String) As List(Of KeyValuePair(Of String, String))
        Dim Result As New List(Of KeyValuePair(Of String, String))
        If String.IsNullOrEmpty(Text) Then Return Result
        ' Splitting on every ";" works because values are escaped; the first "=" ends the key, and
        ' Eq > 0 drops parts that have no "=" or an empty key.
        For Each Part As String In Text.Split(";"c)
            Dim Eq As Integer = Part.IndexOf("="c)
            If Eq > 0 Then Result.Add(New KeyValuePair(Of String, String)(Part.Substring(0, Eq), Part.Substring(Eq + 1)))
        Next
        Return Result
    End Function

    Private Shared Function JoinItems(ByVal Items As List(Of String)) As String
        ' Null items are written as empty text.
        Return String.Join(",", Items.ConvertAll(Function(s) Uri.EscapeDataString(If(s, ""))))
    End Function

    Private Shared Function SplitItems(ByVal Text As String) As List(Of String)
        Dim Result As New List(Of String)
        ' Empty text means an empty list; without this check, Split would give one empty item and
        ' CInt("") would throw for Parameters and Scenarios.
        If Text = "" Then Return Result
        For Each Item As String In Text.Split(","c)
            Result.Add(Uri.UnescapeDataString(Item))
        Next
        Return Result
    End Function

#End Region

#Region "Model file"

    ''' <summary>Writes every graph set of the graph list (the tree's nodes that hold one), by its path in the tree.</summary>
    Public Shared Sub SaveAllGraphSets(ByVal S As StreamWriter)
        Dim Sets As New List(Of KeyValuePair(Of String, Graph_Cls))
        Dim Tree As Object = FORMMDI.GraphList.lst_Current
        ' Sets are collected depth-first, each parent before its children, and numbered in that
        ' order.
        CollectGraphSets(Tree.Nodes, "", Sets)
        ' With no sets, no [GRAPH SETS] section is written at all, and the reader then finds no
        ' count.
        If Sets.Count = 0 Then Exit Sub
        S.WriteLine()
        S.WriteLine("[GRAPH SETS]")
        S.WriteLine("NumberOfGraphSets =" & ToSTR(Sets.Count))
        For i As Integer = 1 To Sets.Count
            ' The path is escaped, so a set "Run A" under group "Pumps" is written as "GraphSet 1
            ' =Pumps%5CRun%20A|Name=Run%20A;..."; no "|" can appear in the path, so the first bar
            ' marks where the properties begin.
            S.WriteLine("GraphSet " & ToSTR(i) & " =" & Uri.EscapeDataString(Sets(i - 1).Key) & "|" & Sets(i - 1).Value.GetProperties())
        Next
    End Sub

    Private Shared Sub CollectGraphSets(ByVal Nodes As TreeNodeCollection, ByVal Path As String, ByVal Sets As List(Of KeyValuePair(Of String, Graph_Cls)))
        For Each Node As TreeNode In Nodes
            ' The tree path joins node texts with "\", for example "Pumps\Run A".
            Dim NodePath As String = If(Path = "", Node.Text, Path & "\" & Node.Text)
            ' Recursion continues under set nodes too, so a set nested under another set is still
            ' saved.
            If TypeOf Node.Tag Is Graph_Cls Then Sets.Add(New KeyValuePair(Of String, Graph_Cls)(NodePath, CType(Node.Tag, Graph_Cls)))
            CollectGraphSets(Node.Nodes, NodePath, Sets)
        Next
    End Sub

    ''' <summary>Reads the [GRAPH SETS] section into the graph list, each set as a node under its groups.</summary>
    Public Shared Sub ReadAllGraphSets(ByVal FileNum As Integer, ByRef ErrLocation As String, ByVal OrigFileAppNum As Integer, ByVal OrigFileVer As Single)
        Dim Found As Integer = 0
        Dim InputLine As String = Nothing
        Dim Count As Integer = 0
        ErrLocation = ""
        GetInputLine("NumberOfGraphSets", Found, InputLine, ErrLocation)
        ' Count stays 0 when the count line is absent, so nothing is read.
        If Found > 0 Then Count = CInteger(InputLine, False)
        Dim Tree As Object = FORMMDI.GraphList.lst_Current
        Dim Root As TreeNodeCollection = Tree.Nodes
        For i As Integer = 1 To Count
            GetInputLine("GraphSet " & ToSTR(i), Found, InputLine, ErrLocation)
            If Found <= 0 Then Continue For
            Dim Bar As Integer = InputLine.IndexOf("|"c)
            ' A line without "|", or with an empty path before it, is skipped.
            If Bar <= 0 Then Continue For
            Dim GraphSet As New Graph_Cls
            GraphSet.SetProperties(InputLine.Substring(Bar + 1))
            Dim Names() As String = Uri.UnescapeDataString(InputLine.Substring(0, Bar).Trim).Split("\"c)
            GraphSet.Name = Names(Names.Length - 1)
            Dim Level As TreeNodeCollection = Root
            For n As Integer = 0 To Names.Length - 2
                Dim Group As TreeNode = Nothing
                For Each Node As TreeNode In Level
                    ' Only untagged nodes count as groups, so a set and a group of the same name
                    ' stay separate; an existing group is reused, so "Pumps\A" and "Pumps\B" share
                    ' one Pumps node.
                    If Node.Text = Names(n) AndAlso Not TypeOf Node.Tag Is Graph_Cls Then Group = Node : Exit For
                Next
                If Group Is Nothing Then Group = Level.Add(Names(n))
                Level = Group.Nodes
            Next
            ' The set is added without looking for one of the same name, unlike ListGraphSet,
            ' which replaces it.
            Level.Add(New TreeNode(GraphSet.Name) With {.Tag = GraphSet})
        Next
    End Sub

#End Region

End Class
