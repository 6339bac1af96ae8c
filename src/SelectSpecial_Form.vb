''' <summary>
''' Picks pipes and junctions: every pipe and every junction of the model in checked lists, with
''' All and None buttons. AllowOnlyObjType (a pipe or junction objtypesEnum value) shows only that
''' list. The caller checks rows before showing it and reads the checks after OK.
''' </summary>
Friend Class SelectSpecial_Form

    Private mAllowOnlyObjType As Integer = -1

    ''' <summary>
    ''' Every caller passes False.
    ''' </summary>
    Friend Sub New(ByVal Reserved As Boolean)
        InitializeComponent()
        LoadPipesIntoList(LST_ShowPipes, False, False, False, pipeListLoadType.All)
        LoadJctsIntoList(LST_ShowJcts, 0, False, 0, False, False, True, False)
    End Sub

    Friend Property AllowOnlyObjType As Integer
        Get
            Return mAllowOnlyObjType
        End Get
        Set(ByVal value As Integer)
            mAllowOnlyObjType = value
            FRM_Pipes.Visible = value <> ComponentData.objtypesEnum.objtypeJct
            FRM_Jcts.Visible = value <> ComponentData.objtypesEnum.objtypePipe
            If Not FRM_Pipes.Visible Then FRM_Jcts.Left = FRM_Pipes.Left
        End Set
    End Property

    Private Sub CheckAll(ByVal Checked As Boolean)
        For Each List As AFTCheckedListBox In New AFTCheckedListBox() {LST_ShowPipes, LST_ShowJcts}
            If Not List.Parent.Visible Then Continue For
            For i As Integer = 0 To List.Items.Count - 1
                List.SetItemChecked(i, Checked)
            Next i
        Next List
    End Sub

    Private Sub BTN_All_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_All.Click
        CheckAll(True)
    End Sub

    Private Sub BTN_None_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_None.Click
        CheckAll(False)
    End Sub

End Class
