''' <summary>How the pipes of sizing links and the pipes of the visual report are drawn.</summary>
Partial Module Graphics

    ''' <summary>The colours that tell the sizing links apart.</summary>
    Private ReadOnly LinkColors() As Color = {Color.Red, Color.Blue, Color.Green, Color.DarkOrange, Color.Purple, Color.Teal, Color.Brown, Color.Magenta}

    ''' <summary>
    ''' Gives the sized pipes that follow another pipe (PipeObj.LinkData, its number), and the pipes
    ''' they follow, one colour per followed pipe: for every link with Mode -1, only for the link of
    ''' pipe number Mode when Mode is above 0. Every other pipe, and every pipe with Mode 0, keeps
    ''' its own colour. Refresh redraws the workspace.
    ''' </summary>
    Public Sub ShowLinkPipesInColor(ByVal Mode As Integer, ByVal Refresh As Boolean)
        Dim Leads As New List(Of Integer)
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                If Mode <> 0 AndAlso .OptimizeFlag >= 4 AndAlso .LinkData > 0 AndAlso (Mode < 0 OrElse .LinkData = Mode) AndAlso Not Leads.Contains(.LinkData) Then Leads.Add(.LinkData)
            End With
        Next p
        For p As Integer = 1 To MaxPipeIndex
            With PipeObj(p)
                Dim Lead As Integer = Leads.IndexOf(If(.OptimizeFlag >= 4 AndAlso .LinkData > 0, .LinkData, .Number))
                .WkspLinkPipeColor = If(Lead < 0, Color.Empty, LinkColors(Lead Mod LinkColors.Length))
            End With
        Next p
        If Refresh Then FORMWorkspace.DiagramWS.Invalidate()
    End Sub

    ''' <summary>The width a pipe is drawn with on the workspace, which its visual report line takes.</summary>
    Public Function GetPipeThickness(ByVal MyPipe As Pipe_Cls) As Single
        If MyPipe Is Nothing OrElse MyPipe.GoPipe Is Nothing Then Return 1
        Return MyPipe.GoPipe.PenWidth
    End Function

End Module
