Option Strict Off

''' <summary>
''' The format of a graph set: the titles and axis scaling of its graph and, in FormatChildList,
''' of the further graphs of a multi-graph. The Prev*/New*/Keep* fields carry a user's edited
''' titles over when a graph set is made again with other parameters.
''' </summary>
Public Class CGraphSetFormat

    Public GraphFormatIndex As Integer
    Public HeaderText As String = ""
    Public XTitle As String = ""
    Public YTitle As String = ""
    Public Y2Title As String = ""
    Public AutoScaleX As Boolean = True
    Public AutoScaleY As Boolean = True
    Public AutoScaleY2 As Boolean = True
    Public KeepHeader As String = ""
    Public KeepX As String = ""
    Public KeepY As String = ""
    Public KeepY2 As String = ""
    Public PrevGraphType As Integer
    Public PrevXParm As String = ""
    Public PrevYParm As String = ""
    Public PrevY2Parm As String = ""
    Public PrevXUnits As String = ""
    Public PrevYUnits As String = ""
    Public PrevY2Units As String = ""
    Public NewXParm As String = ""
    Public NewYParm As String = ""
    Public NewY2Parm As String = ""
    Public NewXUnits As String = ""
    Public NewYUnits As String = ""
    Public NewY2Units As String = ""
    Public FormatChildList As New List(Of CGraphSetFormat)

    Public Function GetProperties() As String
        Dim Text As String = Graph_Cls.WriteFields(Me)
        For Each Child As CGraphSetFormat In FormatChildList
            Text &= ";Child=" & Uri.EscapeDataString(Child.GetProperties())
        Next
        Return Text
    End Function

    ''' <summary>Reads a format written by GetProperties.</summary>
    Public Sub SetProperties(ByVal Properties As String)
        FormatChildList.Clear()
        Dim Own As New List(Of String)
        For Each Pair As KeyValuePair(Of String, String) In Graph_Cls.SplitPairs(Properties)
            If Pair.Key = "Child" Then
                Dim Child As New CGraphSetFormat
                Child.SetProperties(Uri.UnescapeDataString(Pair.Value))
                FormatChildList.Add(Child)
            Else
                Own.Add(Pair.Key & "=" & Pair.Value)
            End If
        Next
        Graph_Cls.ReadFields(Me, String.Join(";", Own))
    End Sub

    ''' <summary>Takes the format of a graph (Graph_UC) and, as children, of the further graphs it shows.</summary>
    Public Sub SetProperties(ByVal Graph As Graph_UC)
        TakeTitles(Graph)
        FormatChildList.Clear()
        Dim Graphs = Graph.GetGraphs
        For N As Integer = 1 To Graphs.Count - 1
            Dim Child As New CGraphSetFormat With {.GraphFormatIndex = N}
            Child.TakeTitles(Graphs(N))
            FormatChildList.Add(Child)
        Next
    End Sub

    Private Sub TakeTitles(ByVal Graph As Graph_UC)
        HeaderText = CStr(Graph.GraphHeader.Text)
        XTitle = CStr(Graph.GraphAxisX.Title.Text)
        YTitle = CStr(Graph.GraphAxisY.Title.Text)
        Y2Title = CStr(Graph.GraphAxisY2.Title.Text)
    End Sub

    ''' <summary>Gives a graph (Graph_UC) these titles; with Children, its further graphs get the child formats.</summary>
    Public Sub ApplyProperties(ByVal Graph As Graph_UC, ByVal Children As Boolean)
        If HeaderText <> "" Then Graph.GraphHeader.Text = HeaderText
        If XTitle <> "" Then Graph.GraphAxisX.Title.Text = XTitle
        If YTitle <> "" Then Graph.GraphAxisY.Title.Text = YTitle
        If Y2Title <> "" Then Graph.GraphAxisY2.Title.Text = Y2Title
        If Not Children Then Exit Sub
        Dim Graphs = Graph.GetGraphs
        For N As Integer = 1 To Math.Min(Graphs.Count - 1, FormatChildList.Count)
            FormatChildList(N - 1).ApplyProperties(Graphs(N), False)
        Next
    End Sub

End Class
