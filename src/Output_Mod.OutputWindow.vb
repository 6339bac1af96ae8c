Option Strict Off

''' <summary>
''' Layout helpers of the output window: which window a grid belongs to, bringing the general,
''' pipe and junction tab sets to their first page and the borders of the output areas.
''' </summary>
Partial Module Output_Mod

    ''' <summary>The window a list of grids is shown in.</summary>
    Friend Enum FormWindow As Integer
        Output = 1
        ModelData = 2
    End Enum

    Friend Sub SetGeneralToTab(ByVal WindowType As Integer)
        If WindowType = FormWindow.Output Then ShowFirstTabPage(FORMOutput.TAB_GeneralOutput)
    End Sub

    Friend Sub SetPipeGridToTab(ByVal WindowType As Integer)
        If WindowType = FormWindow.Output Then ShowFirstTabPage(FORMOutput.TAB_PipeOutput)
    End Sub

    Friend Sub SetJctGridToTab(ByVal WindowType As Integer)
        If WindowType = FormWindow.Output Then ShowFirstTabPage(FORMOutput.TAB_JunctionOutput)
    End Sub

    ''' <summary>Selects the first page of a tab set that has pages and none selected.</summary>
    Private Sub ShowFirstTabPage(ByVal Tabs As Object)
        If Tabs Is Nothing Then Exit Sub
        If Tabs.TabPages.Count > 0 AndAlso Tabs.SelectedIndex < 0 Then Tabs.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Gives the control and every control inside it that has a border the style of DispMode:
    ''' 0 none, 1 a single line, 2 or more a 3-D border.
    ''' </summary>
    Friend Sub SetControlBorders(ByVal Ctl As Control, ByVal DispMode As Integer)
        If Ctl Is Nothing Then Exit Sub
        Dim Style As BorderStyle = BorderStyle.Fixed3D
        If DispMode <= 0 Then
            Style = BorderStyle.None
        ElseIf DispMode = 1 Then
            Style = BorderStyle.FixedSingle
        End If
        Dim Prop As System.Reflection.PropertyInfo = Ctl.GetType.GetProperty("BorderStyle", GetType(BorderStyle))
        ' Set only where it changes: under Mono a list given its border again goes back to its first height.
        If Prop IsNot Nothing AndAlso Prop.CanWrite AndAlso Not Style.Equals(Prop.GetValue(Ctl, Nothing)) Then Prop.SetValue(Ctl, Style, Nothing)
        For Each Child As Control In Ctl.Controls
            SetControlBorders(Child, DispMode)
        Next
    End Sub

    ''' <summary>The text of a cell on one line: line breaks become blanks, for one-line export records.</summary>
    Friend Function Non_vbCrLf_String(ByVal Text As String) As String
        If Text Is Nothing Then Return ""
        Return Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

End Module
