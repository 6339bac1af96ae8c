''' <summary>The option buttons of the window's panels and its pipe lists.</summary>
Partial Friend Class GraphData_Form

    ''' <summary>The place, counted from 0 from the top, of the checked option button of a panel; -1 when none is checked.</summary>
    Private Shared Function GetOptionGD(ByVal Panel As Control) As Integer
        Panel.PerformLayout()
        Dim Options As New List(Of RadioButton)
        For Each Item As Control In Panel.Controls
            If TypeOf Item Is RadioButton Then Options.Add(DirectCast(Item, RadioButton))
        Next
        Options.Sort(Function(A, B) If(A.Top <> B.Top, A.Top.CompareTo(B.Top), A.Left.CompareTo(B.Left)))
        Return Options.FindIndex(Function(O) O.Checked)
    End Function

    ''' <summary>Unchecks every option button of a panel.</summary>
    Private Shared Sub ClearOptions(ByVal Panel As Control)
        For Each Item As Control In Panel.Controls
            If TypeOf Item Is RadioButton Then DirectCast(Item, RadioButton).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Loads the pipes as LoadPipesIntoList does, and greys out (indeterminate, which the profile
    ''' list keeps) the closed pipes, which a profile cannot run through.
    ''' </summary>
    Private Sub LoadPipesIntoListDisabled(ByVal List As AFTCheckedListBox, ByVal SelectedOnly As Boolean, ByVal TransientOutputOnly As Boolean, ByVal ClearList As Boolean)
        LoadPipesIntoList(List, SelectedOnly, TransientOutputOnly, ClearList, pipeListLoadType.All)
        For i As Integer = 0 To List.Items.Count - 1
            Dim PipeIndex As Integer = PipeIndexFromTag(CInt(List.AFTList(i).Value))
            If PipeIndex > 0 AndAlso Not String.IsNullOrEmpty(PipeObj(PipeIndex).PipeClosedBy) Then List.SetItemCheckState(i, CheckState.Indeterminate)
        Next
    End Sub

    ''' <summary>Lists the pipes (filter 0) or the junctions of the Solutions tab, and the parameters of that kind.</summary>
    Private Sub cmb_SolutionsComponentsFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If cmb_SolutionsComponentsFilter.SelectedIndex = OutputComponentType.compTypePipe Then
            LoadPipesIntoList(chklst_SolutionsComponents, False, False, False, pipeListLoadType.All)
        Else
            LoadJctsIntoList(chklst_SolutionsComponents, 0, False, 0, False, False, True, True)
        End If
        Load_ListBoxes()
        ValidateMe()
    End Sub

End Class
