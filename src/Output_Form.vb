Imports DevExpress.XtraTab

''' <summary>
''' The output window (the global FORMOutput): the general area (TAB_GeneralOutput: general list,
''' warnings, design alerts, standards, summaries), the pipe area (TAB_PipeOutput) and the junction
''' area (TAB_JunctionOutput), which the solver's display routines fill with their grids and lists;
''' for transient results a time step slider redisplays the output at the chosen step.
''' </summary>
Public Class Output_Form

    ''' <summary>A summary table (pump, valve, heat exchanger, tank ... summaries) of the general area.</summary>
    Friend Class SummaryGrid
        Inherits AFTGrid
    End Class

    ''' <summary>The summary tables by their index in GRDLST_Summary.</summary>
    Friend Enum summarygridEnum
        summarygridPump = 1
        summarygridPumpTrans = 2
        summarygridValve = 3
        summarygridValveTrans = 4
        summarygridHex = 5
        summarygridHexTrans = 6
        summarygridTank = 7
        summarygridTankTrans = 8
    End Enum

    Friend Enum SumTabEnum
        tabSUMMARY_PUMP = 1
    End Enum

    ''' <summary>Junction types have numbers up to this one; GRDLST_JunctionOutput(0) holds all junctions.</summary>
    Private Const MaxJctGridType As Integer = 29
    Private Const MaxSummaryGrid As Integer = 11

    Friend ReadOnly GRDLST_JunctionOutput(MaxJctGridType) As AFTGrid
    Friend ReadOnly GRDLST_JunctionConstraints(MaxJctGridType) As AFTGrid
    ''' <summary>Index 0 is not used.</summary>
    Friend ReadOnly GRDLST_Summary As New List(Of SummaryGrid)

    ''' <summary>The Tag of each output table; it is also the Tag of the tab page that shows the table.</summary>
    Friend ReadOnly GridTagPipe As String = "0"
    Friend ReadOnly GridTagJct As String = "0"
    Friend ReadOnly GridTagPipeOptimization As String = "-4"
    Friend ReadOnly GridTagJctTransient As String = "-7"
    Friend ReadOnly GridTagPipeSlurry As String = "-8"
    Friend ReadOnly GridTagPipeSlurryTransient As String = "-9"
    Friend ReadOnly GridTagPipeHeatTransfer As String = ToSTR(GridTagControlEnum.ctrPipeHT)

    Friend Function GridTagSummary(ByVal Index As Integer) As String
        Return ToSTR(-200 - Index)
    End Function

    Friend PrintFormat As New PrintFormatProps
    ''' <summary>The highest warning level of the results shown (see UpdateWarningTabIcon).</summary>
    Friend WarningLevel As Integer
    Friend GSCWarning As Boolean
    ''' <summary>True while ViewResults fills the window; calls meanwhile wait in ViewResultsQueue.</summary>
    Friend LoadingResults As Boolean
    Friend ReadOnly ViewResultsQueue As New Queue(Of Tuple(Of Boolean, Boolean, Boolean, Integer))

    Public Sub New()
        InitializeComponent()
        For I As Integer = 0 To MaxJctGridType
            GRDLST_JunctionOutput(I) = New AFTGrid With {.Name = "GRDLST_JunctionOutput" & I}
            GRDLST_JunctionConstraints(I) = New AFTGrid With {.Name = "GRDLST_JunctionConstraints" & I}
        Next
        For I As Integer = 0 To MaxSummaryGrid
            GRDLST_Summary.Add(New SummaryGrid With {.Name = "GRDLST_Summary" & I})
        Next
        PrintFormat.ParentForm = Me
    End Sub

    Friend Sub ClearWarningLevel()
        WarningLevel = 0
        TAB_Warnings.Image = Nothing
    End Sub

    ''' <summary>Shows the note to run the model in place of the output areas, or hides it.</summary>
    Friend Sub ShowLabelDirections(ByVal Show As Boolean)
        LBL_Directions.Visible = Show
        LBL_Directions.BringToFront()
    End Sub

    ''' <summary>Empties the output areas: 0 all, 1 the general area, 2 the pipe area, 3 the junction area.</summary>
    Friend Sub ClearFormOutputCtrls(ByVal Area As Integer)
        If Area = 0 Or Area = 1 Then
            TAB_GeneralOutput.TabPages.Clear()
            For Each List As ListBox In {LST_GeneralOutput, LST_EventMessagesByJct, LST_EventMessagesByTime, LST_PFA, LST_Standards, LST_SonicChoking}
                List.Items.Clear()
            Next
            LST_EventMessagesByJct.Tag = "0"
            LST_EventMessagesByTime.Tag = "0"
            TREE_Warnings.ClearNodes()
            TREE_DesignAlerts.ClearNodes()
            For Each Grid As AFTGrid In GRDLST_Summary
                Grid.Clear()
            Next
        End If
        If Area = 0 Or Area = 2 Then
            TAB_PipeOutput.TabPages.Clear()
            For Each Grid As AFTGrid In {GRD_PipeOutput, GRD_PipeInternal, GRD_PipeComposition, GRD_PipeConstraints, GRD_PipeOptOutput, GRD_PipeDBSource,
                                          GRD_PipeHeatTransfer, GRD_TransientPipeOutput, GRD_TransientPipeMaxMin, GRD_ForceSummary, GRD_PipeSlurry,
                                          GRD_PipeSlurryTransient, GRD_CostReport, GRD_GSCGoals, GRD_GSCVariables}
                Grid.Clear()
            Next
        End If
        If Area = 0 Or Area = 3 Then
            TAB_JunctionOutput.TabPages.Clear()
            For I As Integer = 0 To MaxJctGridType
                GRDLST_JunctionOutput(I).Clear()
                GRDLST_JunctionConstraints(I).Clear()
            Next
            For Each Grid As AFTGrid In {GRD_JunctionLoss, GRD_JunctionTransient, GRD_JunctionDBSource, GRD_JctComposition}
                Grid.Clear()
            Next
        End If
    End Sub

    Friend Sub SetUpWarningsTree()
        SetUpMessageTree(TREE_Warnings)
    End Sub

    Friend Sub SetUpDesignAlertsTree()
        SetUpMessageTree(TREE_DesignAlerts)
    End Sub

    ''' <summary>A message tree has one column, the message.</summary>
    Private Sub SetUpMessageTree(ByVal Tree As DevExpress.XtraTreeList.TreeList)
        If Tree.Columns.Count = 0 Then Tree.Columns.Add().Visible = True
    End Sub

    ''' <summary>The warnings of the current results into the Warnings tree.</summary>
    Friend Sub loadWarningMessages()
        GlobalDeclarations.MessageManager.displayMsgs(TREE_Warnings)
        TREE_Warnings.ExpandAll()
    End Sub

    Friend Sub loadDesingAlertMessages()
        GlobalDeclarations.MessageManager.displayMsgs(TREE_DesignAlerts, Nothing, "", True)
        TREE_DesignAlerts.ExpandAll()
    End Sub

    ''' <summary>Lists the tab pages of the three areas as the sections that can be printed or exported.</summary>
    Friend Sub SetupPrintFormatting()
        PrintFormat.Font = New Font(CStr(PrintFontName), CSng(PrintFontSize))
        FillPrintSections(PrintFormat.General, TAB_GeneralOutput)
        FillPrintSections(PrintFormat.Pipe, TAB_PipeOutput)
        FillPrintSections(PrintFormat.Junction, TAB_JunctionOutput)
    End Sub

    ''' <summary>One section per page, keyed by page name; a section that was there before keeps its choices.</summary>
    Friend Shared Sub FillPrintSections(ByVal Sections As Dictionary(Of String, PrintInfo), ByVal Tabs As XtraTabControl)
        Dim Kept As New Dictionary(Of String, PrintInfo)(Sections)
        Sections.Clear()
        For Each Page As XtraTabPage In Tabs.TabPages
            Dim Section As PrintInfo = Nothing
            If Not Kept.TryGetValue(Page.Name, Section) Then Section = New PrintInfo
            Section.Text = Page.Text
            Section.TabPage = Page
            Section.Show = Page.PageVisible
            Sections(Page.Name) = Section
        Next
    End Sub

    ''' <summary>The output time step that is shown.</summary>
    Friend Function CurrentStep() As Integer
        Return SLD_TimeStep.Value
    End Function

    ''' <summary>The time of a saved output time step, as text.</summary>
    Friend Function CurrentTimeText(ByVal TimeStep As Integer, Optional ByVal WithCaption As Boolean = True) As String
        Dim Seconds As Double
        With TransientControl
            Seconds = .StartTimeSeconds + TimeStep * Math.Max(1, CInt(.Frequency)) * .TimeStepSeconds
        End With
        Return If(WithCaption, "Time = ", "") & ToSTR(Seconds) & " sec"
    End Function

    ''' <summary>Sets the time step slider to the saved steps of the transient output, at TimeStep unless it is negative.</summary>
    Friend Sub SetupSlider(ByVal TimeStep As Integer)
        With TransientControl
            SLD_TimeStep.Maximum = Math.Max(0, CInt(.TotalTimeSteps \ Math.Max(1, CInt(.Frequency))))
        End With
        If TimeStep >= 0 Then SLD_TimeStep.Value = Math.Min(TimeStep, SLD_TimeStep.Maximum)
        LBL_TimeStep.Text = CurrentTimeText(SLD_TimeStep.Value)
        PIC_TimeStep.Visible = True
    End Sub

    ''' <summary>Moving the slider shows the output at the chosen time step.</summary>
    Private Sub SLD_TimeStep_Scroll(sender As Object, e As EventArgs) Handles SLD_TimeStep.ValueChanged
        LBL_TimeStep.Text = CurrentTimeText(SLD_TimeStep.Value)
        If LoadingResults OrElse OutputData.IsThereOutput = 0 Then Exit Sub
        ViewResults(False, False, False, SLD_TimeStep.Value)
    End Sub

    Private Sub BTN_TimeStep_Click(sender As Object, e As EventArgs) Handles BTN_TimeStep_ToBeginning.Click, BTN_TimeStep_BackOne.Click, BTN_TimeStep_ForwardOne.Click, BTN_TimeStep_ToEnd.Click
        SLD_TimeStep.Value = StepTo(SLD_TimeStep, sender, BTN_TimeStep_ToBeginning, BTN_TimeStep_BackOne, BTN_TimeStep_ForwardOne)
    End Sub

    ''' <summary>The transient grid slider moves the transient tables through their time rows.</summary>
    Private Sub SLD_TransientGrid_ValueChanged(sender As Object, e As EventArgs) Handles SLD_TransientGrid.ValueChanged
        For Each Grid As AFTGrid In {GRD_TransientPipeOutput, GRD_JunctionTransient, GRD_PipeSlurryTransient}
            If Grid.Rows > 1 Then Grid.TopRow = Math.Min(Grid.Rows - 1, 1 + SLD_TransientGrid.Value * (Grid.Rows - 1) \ Math.Max(1, SLD_TransientGrid.Maximum))
        Next
    End Sub

    Private Sub BTN_TransientGrid_Click(sender As Object, e As EventArgs) Handles BTN_TransientGrid_ToBeginning.Click, BTN_TransientGrid_BackOne.Click, BTN_TransientGrid_ForwardOne.Click, BTN_TransientGrid_ToEnd.Click
        SLD_TransientGrid.Value = StepTo(SLD_TransientGrid, sender, BTN_TransientGrid_ToBeginning, BTN_TransientGrid_BackOne, BTN_TransientGrid_ForwardOne)
    End Sub

    ''' <summary>The slider value that the clicked button (start, back one, forward one or end) moves to.</summary>
    Private Shared Function StepTo(ByVal Slider As TrackBar, ByVal Button As Object, ByVal ToStart As Object, ByVal BackOne As Object, ByVal ForwardOne As Object) As Integer
        If Button Is ToStart Then Return Slider.Minimum
        If Button Is BackOne Then Return Math.Max(Slider.Minimum, Slider.Value - 1)
        If Button Is ForwardOne Then Return Math.Min(Slider.Maximum, Slider.Value + 1)
        Return Slider.Maximum
    End Function

    ''' <summary>The zoom track scales the font of every output table (100 = normal size).</summary>
    Friend Sub tb_ZoomGlobalTrack_ValueChanged(sender As Object, e As EventArgs) Handles tb_ZoomGlobalTrack.ValueChanged
        Dim Size As Single = 8.25! * tb_ZoomGlobalTrack.Value / 100.0!
        For Each Grid As AFTGrid In AllGrids()
            If Grid IsNot Nothing Then Grid.Font = New Font(Grid.Font.FontFamily, Size)
        Next
    End Sub

    Private Iterator Function AllGrids() As IEnumerable(Of AFTGrid)
        For Each Grid As AFTGrid In {GRD_PipeOutput, GRD_PipeInternal, GRD_PipeComposition, GRD_PipeConstraints, GRD_PipeOptOutput, GRD_PipeDBSource,
                                      GRD_PipeHeatTransfer, GRD_TransientPipeOutput, GRD_TransientPipeMaxMin, GRD_ForceSummary, GRD_PipeSlurry,
                                      GRD_PipeSlurryTransient, GRD_CostReport, GRD_GSCGoals, GRD_GSCVariables, GRD_JunctionLoss, GRD_JunctionTransient,
                                      GRD_JunctionDBSource, GRD_JctComposition}
            Yield Grid
        Next
        For I As Integer = 0 To MaxJctGridType
            Yield GRDLST_JunctionOutput(I)
            Yield GRDLST_JunctionConstraints(I)
        Next
        For Each Grid As AFTGrid In GRDLST_Summary
            Yield Grid
        Next
    End Function

    Private Sub Output_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
