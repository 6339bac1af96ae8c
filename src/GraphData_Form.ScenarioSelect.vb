' Lets the user pick which scenarios each graph tab plots and keeps that tab's label, tooltip and
' options in step with the choice. A tab's scenario button calls ShowSelectScenarioForm. That
' method seeds the shared scenario manager from ScenarioIDXsSelected, keyed by FormUsageType, and
' shows the selection dialog. On OK it copies the result back and rewrites the tab's label. Each
' label change fires lbl_TextChanged, which rebuilds the tooltip and turns design alerts and the
' animate option on or off. The three grid MouseWheel handlers scroll their grids three rows per
' wheel notch.
Option Compare Text

Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region " Private Declarations "

    Private Structure JctInfo
        Dim Number As String
        Dim JctName As String
        Dim Flow As String
        Dim FlowUnits As String
        Dim ListString As String
        Dim FlowEndOfCurve As Single
        Dim Groups As List(Of Group_Cls)
        Dim GroupSelected As String
        Dim DownstreamJctForTakeoffCalcs As Integer
    End Structure

    Private Structure InternalPipeResultsInfo
        Dim Description As String
        Dim InletPipeOutputType As Integer
        Dim OutletPipeOutputType As Integer
    End Structure

    ''' <summary>
    ''' formusageGraphMax shares the value 10 with formusagePFA, so converting the number 10 back to
    ''' a name can give either one. formusageAll is 11, one past that maximum.
    ''' </summary>
    Friend Enum formusageEnum As Integer
        formusagePumpSystemCurve = 0
        formusageGraphSystemCurve = 1
        formusageTransientWHPipeData = 2
        formusageTransientWHJctData = 3
        formusageGraphProfile = 4
        formusageGraphGradeline = 5
        formusageGraphSolutions = 6
        formusageTransientXTSData = 7
        formusageGraphSlurrySystemCurve = 8
        formusageTransientWHForceData = 9
        formusagePFA = 10
        formusageGraphMax = 10
        formusageAll = 11
    End Enum

    ''' <summary>
    ''' grdForceSetGraphColMax equals the last column index (9), so the force grid has Max + 1 = 10
    ''' columns.
    ''' </summary>
    Private Enum grdForceSetGraphColEnum As Integer
        grdForceSetGraphPlot = 0
        grdForceSetGraphPairDescription = 1
        grdForceSetGraphColNodeType = 2
        grdForceSetGraphColFromPipe = 3
        grdForceSetGraphColFromLength = 4
        grdForceSetGraphColFromStation = 5
        grdForceSetGraphColToPipe = 6
        grdForceSetGraphColToLength = 7
        grdForceSetGraphColToStation = 8
        grdForceSetGraphColAmbientPressure = 9
        grdForceSetGraphColMax = 9
    End Enum

#End Region                                    ' PRIVATE DECLARATIONS DONE

#Region " Scenario Selection "

    ''' <summary>
    ''' Reads and stores the selection under the form's current FormUsageType, the same as every
    ''' other caller of ShowSelectScenarioForm.
    ''' </summary>
    Private Sub btn_XTSScenario_Click(sender As Object, e As System.EventArgs) Handles btn_XTSScenario.Click
        ShowSelectScenarioForm(formusageEnum.formusageTransientXTSData)
    End Sub

    '**********************************************************************************************************************
    Public Sub ShowSelectScenarioForm(graphtype As formusageEnum)
        'shows the select scenario form, sets scenario selections

        Dim ScenForm As SelectScenario_Form = New SelectScenario_Form     'Form to show user
        Dim i As Integer                            'loops
        Dim ScenarioIndex As Integer

        '   Pass selected scenarios to the form
        ComponentData.ScenarioMgr.ClearSelectedScenarios() 'clear whatever may have been there from the last call to this form
        ' Copies the tab's earlier choice into the manager so the dialog opens with it already
        ' selected. The list is zero-based, so the loop stops at Count - 1.
        For i = 0 To ScenarioIDXsSelected(FormUsageType).Count - 1
            ComponentData.ScenarioMgr.AddToSelectedScenarios(ScenarioIDXsSelected(FormUsageType).Item(i))
        Next
        ' The current scenario is added after the earlier choices whether or not it was among
        ' them.
        ComponentData.ScenarioMgr.AddToSelectedScenarios(ComponentData.ScenarioMgr.CurrentNumber)
        ' The current scenario is always seeded above, and the dialog is told to treat it as
        ' disabled.
        ScenForm.DisableCurrent = True

        '   Set form location and display the form
        If Modal Then
            ScenForm.StartPosition = FormStartPosition.CenterScreen
        Else
            ScenForm.StartPosition = FormStartPosition.Manual
            ScenForm.Top = Me.PointToScreen(New Point(0, 0)).Y
            ScenForm.Left = Me.PointToScreen(New Point(0, 0)).X - ScenForm.Width
        End If

        ' Only OK replaces the stored list. Any other dialog result leaves the previous selection
        ' as it was.
        If ScenForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            'default on olding graphs dialog results is "current scenario" not "canceled"
            '   Get the selected scenarios
            ScenarioIDXsSelected(FormUsageType).Clear()
            ' The manager's default indexer is read from 1 to NumberOfSelectedScenarios, unlike
            ' the zero-based list loop above.
            For i = 1 To ComponentData.ScenarioMgr.NumberOfSelectedScenarios
                ScenarioIDXsSelected(FormUsageType).Add(ComponentData.ScenarioMgr(i))
            Next

        End If

        ' Two or more stored scenarios show a count, for example 3 gives "3 Scenarios". Zero or
        ' one shows "Current Only". Setting a label's Text raises its TextChanged, which
        ' lbl_TextChanged handles for all five labels.
        If ScenarioIDXsSelected(FormUsageType).Count > 1 Then
            Select Case FormUsageType
                Case formusageEnum.formusageGraphProfile
                    lbl_ProfileScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientWHPipeData
                    lbl_TransientPipeScenarios.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientWHJctData
                    lbl_TransientJunctionsScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientWHForceData
                    lbl_ForcesScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
                Case formusageEnum.formusageTransientXTSData
                    lbl_XTSScenario.Text = CStr(ScenarioIDXsSelected(FormUsageType).Count) & " Scenarios"
            End Select
        Else
            Select Case FormUsageType
                Case formusageEnum.formusageGraphProfile
                    lbl_ProfileScenario.Text = "Current Only"
                Case formusageEnum.formusageTransientWHPipeData
                    lbl_TransientPipeScenarios.Text = "Current Only"
                Case formusageEnum.formusageTransientWHJctData
                    lbl_TransientJunctionsScenario.Text = "Current Only"
                Case formusageEnum.formusageTransientWHForceData
                    lbl_ForcesScenario.Text = "Current Only"
                Case formusageEnum.formusageTransientXTSData
                    lbl_XTSScenario.Text = "Current Only"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Works out which tab the label belongs to and rebuilds that tab's tooltip from the stored
    ''' scenario list. It then toggles that tab's options by whether the tooltip ended up as
    ''' "Current Only".
    ''' </summary>
    Private Sub lbl_TextChanged(sender As Object, e As System.EventArgs) Handles _
        lbl_TransientPipeScenarios.TextChanged, _
        lbl_ProfileScenario.TextChanged, _
        lbl_TransientJunctionsScenario.TextChanged, _
        lbl_ForcesScenario.TextChanged, _
        lbl_XTSScenario.TextChanged

        'labels are the sender control, finds out which form it belongs to and enables disables buttons against the text in the label.
        Dim lbl As Label = sender
        Dim tooltiptext As String = ""
        Dim FormUsage As FormUsageEnum

        ' Select Case True runs the first Case whose expression is True. A label not in the list
        ' makes the handler return without changes.
        Select Case True
            Case lbl Is lbl_TransientPipeScenarios
                FormUsage = FormUsageEnum.formusageTransientWHPipeData
            Case lbl Is lbl_TransientJunctionsScenario
                FormUsage = FormUsageEnum.formusageTransientWHJctData
            Case lbl Is lbl_ProfileScenario
                FormUsage = FormUsageEnum.formusageGraphProfile
            Case lbl Is lbl_ForcesScenario
                FormUsage = FormUsageEnum.formusageTransientWHForceData
            Case lbl Is lbl_XTSScenario
                FormUsage = FormUsageEnum.formusageTransientXTSData
            Case Else
                Return

        End Select

        ' A usage with no dictionary entry yet is treated the same as a single selection.
        If ScenarioIDXsSelected.ContainsKey(FormUsage) Then

            ' Only two or more scenarios produce a name list, one name per line ending in CRLF.
            If ScenarioIDXsSelected(FormUsage).Count > 1 Then
                For Each ScenarioIdx As Integer In ScenarioIDXsSelected(FormUsage)
                    ' An index with no matching scenario is skipped. If every index is skipped,
                    ' the tooltip stays empty rather than "Current Only", so the branches below
                    ' take the multi-scenario path.
                    If ComponentData.ScenarioMgr.Scenario(ScenarioIdx) Is Nothing Then
                        '     Check to see whether entries in the text file for this
                        '     project contain stale scenario names and continue with
                        '     the next scenario name to avoid casting the exception.

                    Else
                        tooltiptext = tooltiptext &
                                      ComponentData.ScenarioMgr.Scenario(ScenarioIdx).Name & vbCrLf
                    End If
                Next
            Else
                tooltiptext = "Current Only"
            End If
        Else
            tooltiptext = "Current Only"
        End If

        ToolTip1.SetToolTip(lbl, tooltiptext) 'set tooltio
                                              'disable multi graphing on forms if more than one scenario is selected

        Select Case True
            Case lbl Is lbl_TransientPipeScenarios
                ' Option Compare Text makes this comparison case-insensitive. Design alerts are
                ' shown only when the tab graphs a single scenario.
                If tooltiptext = "Current Only" Then
                    tvw_TransientPipeParameters.AFTShowDesignAlerts = True

                Else
                    tvw_TransientPipeParameters.AFTShowDesignAlerts = False
                End If
            Case lbl Is lbl_TransientJunctionsScenario
                If tooltiptext = "Current Only" Then
                    tvw_TransientJunctionParameters.AFTShowDesignAlerts = True

                Else
                    tvw_TransientJunctionParameters.AFTShowDesignAlerts = False
                End If
            Case lbl Is lbl_ProfileScenario
                If tooltiptext = "Current Only" Then
                    tvw_ProfileParameters.AFTShowDesignAlerts = True
                    opt_ProfileAnimateSolver.Enabled = True
                Else
                    tvw_ProfileParameters.AFTShowDesignAlerts = False
                    ' Moves the choice to no animation before the solver option is disabled, so a
                    ' disabled option is not left checked.
                    If opt_ProfileAnimateSolver.Checked Then opt_ProfileAnimateNone.Checked = True
                    opt_ProfileAnimateSolver.Enabled = False
                End If
            ' The force tab's label still gets its tooltip above, but none of its options change.
            Case lbl Is lbl_ForcesScenario
                'do nothing for now. It is set up to allow multi graphing in time.
            Case lbl Is lbl_XTSScenario
                If tooltiptext = "Current Only" Then
                    tvw_XTSParameters.AFTShowDesignAlerts = True

                Else
                    tvw_XTSParameters.AFTShowDesignAlerts = False
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Sends the menu command to the scenario button handler of the active tab, passing Nothing for
    ''' sender and e. The XTS handler shown ignores both.
    ''' </summary>
    Private Sub mSelectScenario_Click(sender As System.Object, e As System.EventArgs) Handles mSelectScenario.Click
        Select Case FormUsageType
            Case FormUsageEnum.formusageGraphProfile
                Call btn_ProfileScenario_Click(Nothing, Nothing)
            Case FormUsageEnum.formusageTransientWHForceData
                Call btn_ForcesScenario_Click(Nothing, Nothing)
            Case FormUsageEnum.formusageTransientWHPipeData
                Call btn_TransientPipeScenarios_Click(Nothing, Nothing)
            Case FormUsageEnum.formusageTransientWHJctData
                Call btn_TransientJunctionsScenario_Click(Nothing, Nothing)
            Case FormUsageEnum.formusageTransientXTSData
                Call btn_XTSScenario_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Clearing a tab's list leaves Count at 0, so ShowSelectScenarioForm later seeds only the
    ''' current scenario. Setting the label text lets lbl_TextChanged reset the tooltip and options.
    ''' </summary>
    Private Sub mCurrentScenarioOnly_Click(sender As System.Object, e As System.EventArgs) Handles mCurrentScenarioOnly.Click
        Select Case FormUsageType
            Case FormUsageEnum.formusageGraphProfile


                'Set the list of scenarios selected to only the current scenario
                ScenarioIDXsSelected(FormUsageEnum.formusageGraphProfile).Clear()
                lbl_ProfileScenario.Text = "Current Only"
            Case FormUsageEnum.formusageTransientWHForceData
                'Set the list of scenarios selected to only the current scenario
                ScenarioIDXsSelected(FormUsageEnum.formusageTransientWHForceData).Clear()
                lbl_ForcesScenario.Text = "Current Only"
            Case FormUsageEnum.formusageTransientWHPipeData
                'Set the list of scenarios selected to only the current scenario
                ScenarioIDXsSelected(FormUsageEnum.formusageTransientWHPipeData).Clear()
                lbl_TransientPipeScenarios.Text = "Current Only"
            Case FormUsageEnum.formusageTransientWHJctData
                'Set the list of scenarios selected to only the current scenario
                ScenarioIDXsSelected(FormUsageEnum.formusageTransientWHJctData).Clear()
                lbl_TransientJunctionsScenario.Text = "Current Only"
            Case FormUsageEnum.formusageTransientXTSData
                'Set the list of scenarios selected to only the current scenario
                ScenarioIDXsSelected(FormUsageEnum.formusageTransientXTSData).Clear()
                lbl_XTSScenario.Text = "Current Only"
        End Select
    End Sub

    Private Sub btn_ForcesComponentsIncludeFrictionHelp_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub btn_ForcesWarningHelp_Click(sender As Object, e As EventArgs)
    End Sub
#End Region ' Scenario Selection Stuff

#Region " Force Graphing Tab Stuff "

    Private Sub tab_Forces_VisibleChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only once attached with AddHandler. A positive Delta
    ''' (wheel turned away from the user) moves TopRow up by three while TopRow is at least 1. A
    ''' negative Delta moves TopRow down by three while BottomRow is still below Rows.
    ''' </summary>
    Private Sub GRD_ForcesGraphData_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        With GRD_ForcesGraphData
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub

    ''' <summary>
    ''' Scrolls the gradeline pipe grid by three rows with the same wheel rules as the force grid
    ''' handler above.
    ''' </summary>
    Private Sub GRD_GradelinePipes_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        With GRD_GradelinePipes
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub

    ''' <summary>
    ''' Scrolls the profile pipe grid by three rows with the same wheel rules as the force grid
    ''' handler above.
    ''' </summary>
    Private Sub GRD_ProfilePipes_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        With GRD_ProfilePipes
            If e.Delta > 0 And .TopRow >= 1 Then
                .TopRow -= 3
            ElseIf e.Delta < 0 And .BottomRow < .Rows Then
                .TopRow += 3
            End If
        End With
    End Sub

#End Region ' Force Graphing Tab Stuff

End Class
