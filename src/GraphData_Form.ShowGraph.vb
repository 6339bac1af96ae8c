' ShowGraph draws either one graph or a stack of graphs for the spec tab that is selected. On the
' profile, transient junction, transient pipe and XTS tabs, once validation passes, each display
' entry gets its own graph. The first entry uses FORMGraph. Each later entry gets a new Graph_UC,
' docked on pnlMultiGraph and registered in the tiler's GraphsAndChildren dictionary in the order
' it was created. Graph.SetGraphForm is called with each new control before ShowGraphSingle, and
' with the original control once the loop ends. ShowGraphSingle saves the parameters, calls
' ShowData, applies any stored format found in the graph list tree, and reports errors through
' FORMGraph.ErrorMessages and lbl_Error.
Option Compare Text
Imports System.Windows.Forms
Imports System.Drawing
Imports DevExpress.XtraGrid
Imports System.Runtime.InteropServices
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraTab
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking2010
Imports System.Data.OleDb
Imports CodeBase.CommonControls
Imports CodeBase.Scenarios_Cls
Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

    Public WithEvents tab_TransientJct As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tab_Profile As DevExpress.XtraTab.XtraTabPage
    Public WithEvents tab_XTS As DevExpress.XtraTab.XtraTabPage

    Public Function ShowGraph(ByVal GraphsetName As String) As Boolean
        Dim ListToDisplay As List(Of GraphMultiParms)
        Dim ListToSave As List(Of GraphMultiParms)
        Dim ListCounter As Integer
        Dim Hide1stGraphTitle As Boolean
        Dim DocGraphTilerExists As GraphTiler_UC
        Dim DocTabMainExists As BaseDocument

        Dim GraphForm As Graph_UC
        Dim NewGraph As Graph_UC
        Dim GraphCounter As Integer = 0
        Dim AnimationType As GlobalDeclarations.paramValEnum

        Dim Current_Graphset As Graph_Cls
        Dim CurrentTreePosition As System.Windows.Forms.TreeNode

        Dim IndexesList As New List(Of Integer)

        If (Me.tab_Specs.SelectedTabPage Is Me.tab_Profile) Or _
           (Me.tab_Specs.SelectedTabPage Is Me.tab_TransientJct) Or _
           (Me.tab_Specs.SelectedTabPage Is Me.tab_XTS) Or _
           (Me.tab_Specs.SelectedTabPage Is Me.tab_TransientPipe) Then
            'First see if validated
            If ValidateMe() Then
                'Multigraph_Tree is a graphics form with an optional TreeList, the TreeList is not visible when there is only one graph.
                'This code is mimicing a selection of the node in the list.  Multigraph_Tree, handles a multiple of nodes and can
                'select the first set to display when it is loaded for the first time.

                'Clear any current graphs
                FORMGraph.docGraphTiler.GraphsAndChildren.Clear()

                'Get the first node from the Treelist in Multigraph_Tree
                If Me.tab_Specs.SelectedTabPage Is Me.tab_Profile Then
                    ' Only one of these four tab checks can match, so ListToDisplay comes from
                    ' whichever tree belongs to the selected tab.
                    ListToDisplay = tvw_ProfileParameters.GetGraphsForDisplay
                End If
                If Me.tab_Specs.SelectedTabPage Is Me.tab_TransientJct Then
                    ListToDisplay = tvw_TransientJunctionParameters.GetGraphsForDisplay
                End If

                If Me.tab_Specs.SelectedTabPage Is Me.tab_TransientPipe Then
                    ListToDisplay = tvw_TransientPipeParameters.GetGraphsForDisplay
                End If

                If Me.tab_Specs.SelectedTabPage Is Me.tab_XTS Then
                    ListToDisplay = tvw_XTSParameters.GetGraphsForDisplay
                End If

                ' Saved entries are read from the end backwards. With 3 display entries, the first
                ' is paired with saved item 2, the second with item 1 and the third with item 0.
                ListCounter = ListToDisplay.Count - 1

                'Get the first node from the Treelist in Multigraph_Tree
                If Me.tab_Specs.SelectedTabPage Is Me.tab_Profile Then
                    ' GetGraphs(False) gives the list used for ParameterCurrent, while
                    ' GetGraphsForDisplay gives the list that drives the loop.
                    ListToSave = tvw_ProfileParameters.GetGraphs(False)
                End If
                If Me.tab_Specs.SelectedTabPage Is Me.tab_TransientJct Then
                    ListToSave = tvw_TransientJunctionParameters.GetGraphs(False)
                End If

                If Me.tab_Specs.SelectedTabPage Is Me.tab_TransientPipe Then
                    ListToSave = tvw_TransientPipeParameters.GetGraphs(False)
                End If

                If Me.tab_Specs.SelectedTabPage Is Me.tab_XTS Then
                    ListToSave = tvw_XTSParameters.GetGraphs(False)
                End If

                ' This flag marks the first pass, which reuses FORMGraph instead of creating a new
                ' control.
                Hide1stGraphTitle = True
                'Create a set of multigraphs 
                GraphForm = FORMGraph
                GraphCounter = 0
                AnimationType = FORMGraph.AnimationType
                ' On each pass, ParameterCurrent and the tab's combo boxes are set from the entry
                ' before its graph is shown, so ShowGraphSingle reads that entry's settings.
                For Each GraphMultiParm As GraphMultiParms In ListToDisplay
                    ParameterCurrent = ListToSave.Item(ListCounter)
                    ListCounter -= 1
                    If Me.tab_Specs.SelectedTabPage Is Me.tab_Profile Then
                        SetComboBoxesProfile(GraphMultiParm)
                    End If
                    If Me.tab_Specs.SelectedTabPage Is Me.tab_TransientJct Then
                        SetComboBoxesTransientJct(GraphMultiParm)
                    End If

                    If Me.tab_Specs.SelectedTabPage Is Me.tab_TransientPipe Then
                        SetComboBoxesTransientPipe(GraphMultiParm)
                    End If

                    If Me.tab_Specs.SelectedTabPage Is Me.tab_XTS Then
                        SetComboBoxesTransientXTS(GraphMultiParm)
                    End If
                    ' Format indexes are collected here and copied into
                    ' FORMGraph.GraphFormatIndexes only after every graph has been built.
                    IndexesList.Add(GraphMultiParm.FormatIndex)

                    'Add graph control
                    If Hide1stGraphTitle Then
                        'Create a graph and put it on the top graph
                        Hide1stGraphTitle = False
                        'create and show new graph
                        ShowGraphSingle(GraphsetName)
                        ' AnimationType is re-read after the first graph is shown, so every later
                        ' graph copies the value that call left on FORMGraph.
                        AnimationType = FORMGraph.AnimationType
                        'Store this graph first on the main tiling form
                        FORMGraph.docGraphTiler.GraphsAndChildren.Add(0, FORMGraph) 'since this is a new dictionary we can safely add to the dictionary in this manner
                    Else
                        NewGraph = New Graph_UC
                        ' The tiler and tab document are captured once, when the first extra graph
                        ' is added, and every later graph reuses them, so all stacked graphs share
                        ' the same pair.
                        If DocGraphTilerExists Is Nothing Then
                            DocGraphTilerExists = FORMGraph.docGraphTiler
                            DocTabMainExists = FORMGraph.docTabMain
                        End If
                        NewGraph.docGraphTiler = DocGraphTilerExists
                        NewGraph.AnimationType = AnimationType
                        'reassign the docTabMain property
                        NewGraph.docTabMain = DocTabMainExists
                        ' The Top docking is what ShowGraphSingle later checks to tell a stacked
                        ' child apart from a standalone graph.
                        NewGraph.Dock = DockStyle.Top
                        NewGraph.BringToFront()
                        NewGraph.Height = 100
                        GraphForm.pnlMultiGraph.Controls.Add(NewGraph)
                        FORMGraph.docGraphTiler.GraphsAndChildren.Add(FORMGraph.docGraphTiler.GraphsAndChildren.Count, NewGraph)
                        'These graphs can have their own formats
                        Graph.SetGraphForm(NewGraph)
                        ' A Child value other than -1 makes ShowGraphSingle skip its own
                        ' tree-based formatting. That formatting is done below for children
                        ' instead, using the child format list.
                        ShowGraphSingle("", GraphForm.pnlMultiGraph.Controls.Count)
                        ' When the graphset has no name, automatic formatting is skipped for this
                        ' graph and GraphCounter is not incremented.
                        If GraphsetName = "" Then Continue For    'Following lines are used to set automatic formatting

                        CurrentTreePosition = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, GraphsetName)
                        If CurrentTreePosition IsNot Nothing Then
                            Try
                                ' Any failure while casting the node's Tag is swallowed, so
                                ' Current_Graphset keeps whatever value it already had.
                                Current_Graphset = CType(CurrentTreePosition.Tag, Graph_Cls)
                            Catch ex As Exception

                            End Try
                        End If
                        ' Current_Graphset is declared outside the loop, so a graphset found on an
                        ' earlier pass stays available on later passes.
                        If Current_Graphset Is Nothing Then Continue For
                        ' The child format used is at Controls.Count - 2. With 3 controls on the
                        ' panel, FormatChildList item 1 is applied, and only if the list holds at
                        ' least 2 entries.
                        If Current_Graphset.Format.FormatChildList.Count > 0 And Current_Graphset.Format.FormatChildList.Count > GraphForm.pnlMultiGraph.Controls.Count - 2 Then
                            FORMGraph.GraphGraphset.Format.SetProperties(Current_Graphset.Format.FormatChildList.Item(GraphForm.pnlMultiGraph.Controls.Count - 2).GetProperties)
                            FORMGraph.GraphGraphset.Format.ApplyProperties(FORMGraph, True)
                            ' OriginalFormat is taken from the format after it has been applied,
                            ' so it records the child's starting appearance.
                            FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties()
                        End If
                        GraphCounter += 1
                    End If
                Next
                ' GraphForm still holds the control FORMGraph referred to before the loop.
                Graph.SetGraphForm(GraphForm)
                For Each Index As Integer In IndexesList
                    FORMGraph.GraphFormatIndexes.Add(Index)
                Next
                Return True
            Else
                ' When validation fails, -1 is recorded as the format index and only a single
                ' graph is drawn.
                FORMGraph.GraphFormatIndexes.Add(-1)
                Return ShowGraphSingle(GraphsetName)
            End If
        Else
            ' Tabs outside the four multigraph tabs always draw a single graph with format index
            ' -1.
            FORMGraph.GraphFormatIndexes.Add(-1)
            Return ShowGraphSingle(GraphsetName)
        End If
    End Function

    ''' <summary>
    ''' Child is -1 for a standalone graph; any other value marks a stacked child. Returns True only
    ''' when SaveGraph succeeds and ShowData reports no error. An exception ends in a return of
    ''' False.
    ''' </summary>
    Public Function ShowGraphSingle(ByVal GraphsetName As String, Optional ByVal Child As Integer = -1) As Boolean
        Try
            FORMGraph.ErrorMessages.Clear()
            lbl_Error.Visible = False

            ' A non-empty GraphParamsLoadError skips saving and drawing entirely and goes to the
            ' error branch below.
            If GraphParamsLoadError = "" Then
                'Save it into Graph object
                If SaveGraph() Then
                    ' Layout is suspended while the data is drawn. The Finally block resumes it as
                    ' well, so it is resumed even when an exception occurs.
                    FORMGraph.GRA_Data.SuspendLayout()
                    'Name the Graphset
                    FORMGraph.GraphGraphset.Name = GraphsetName

                    'Save graph title and setting before disturbing them on the graph
                    FORMGraph.GraphGraphset.SetProperties(Me.GraphParamsSave)

                    ' ShowData returns an empty string on success, or an error text that becomes
                    ' the graph's label on failure.
                    Dim tempError As String = FORMGraph.ShowData()

                    If tempError = "" Then
                        FORMGraph.GraphExists = True
                        FORMGraph.pnlMultiGraph.Visible = True

                        ' Tree formatting is applied only to named, standalone graphs. Stacked
                        ' children are formatted in ShowGraph instead.
                        If GraphsetName <> "" And Child = -1 Then
                            'Following lines are used to set automaitc formatting
                            Dim CurrentTreePosition As System.Windows.Forms.TreeNode = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, GraphsetName)
                            Dim Current_Graphset As Graph_Cls
                            If CurrentTreePosition IsNot Nothing Then
                                Try
                                    Current_Graphset = CType(CurrentTreePosition.Tag, Graph_Cls)
                                Catch ex As Exception

                                End Try
                            End If

                            If Current_Graphset IsNot Nothing Then
                                'If we are in a tiled window we do not want these changes
                                If FORMGraph.Dock = DockStyle.Top Then

                                Else
                                    ' The stored format is copied in and applied to the control.
                                    ' It is then read back from the control and snapshotted as
                                    ' OriginalFormat, so later changes can be compared against the
                                    ' applied state.
                                    FORMGraph.GraphGraphset.Format.SetProperties(Current_Graphset.Format.GetProperties)
                                    FORMGraph.GraphGraphset.Format.ApplyProperties(FORMGraph, True)
                                    FORMGraph.GraphGraphset.Format.SetProperties(FORMGraph)
                                    FORMGraph.GraphGraphset.OriginalFormat = FORMGraph.GraphGraphset.Format.GetProperties()
                                End If
                            End If
                        End If

                        FORMGraph.GRA_Data.ResumeLayout()

                        FORMGraph.ResizeMe()

                        'Validation
                        If SkippedData Then
                            ' The suffix follows the skip count: 2 gives "2nd", 3 gives "3rd", and
                            ' any other value gives "th", so a count of 5 reads "every 5th point".
                            Dim skip As String = "th"

                            If skipdata = 2 Then skip = "nd"
                            If skipdata = 3 Then skip = "rd"

                            FORMGraph.ErrorMessages.Add("This graph is plotting every " & skipdata & skip & " point because of data limitations.")
                            ' Only the first queued message is shown on the graph's label.
                            FORMGraph.lblError.Text = FORMGraph.ErrorMessages.Item(0)
                        End If

                        FORMGraph.ResetJunctionSeries()

                        Return True

                    Else
                        'Name the Graphset
                        FORMGraph.GraphGraphset.Name = GraphsetName

                        'Save graph title and setting before disturbing them on the graph
                        FORMGraph.GraphGraphset.SetProperties(Me.GraphParamsSave)

                        FORMGraph.lblError.Text = tempError
                        FORMGraph.GRA_Data.ResumeLayout()
                        ' On a ShowData error the graph is cleared, but its name and parameters
                        ' are still stored so it can be re-generated.
                        FORMGraph.clear(True)
                        FORMGraph.ResizeMe()
                    End If
                Else
                    'Wasn't run from a Scenario so titlebar is blank and data should go away
                    If FORMGraph.GraphExists = True Then
                    Else
                        'Name the Graphset
                        FORMGraph.GraphGraphset.Name = GraphsetName

                        'Save graph title and setting before disturbing them on the graph
                        FORMGraph.GraphGraphset.SetProperties(Me.GraphParamsSave)

                        FORMGraph.ErrorMessages.Add("The action was cancelled or there was an error loading the parameters for this graph. Please check your parameters and re-generate.")
                        FORMGraph.clear(True)
                        FORMGraph.ResizeMe()
                    End If
                    Return False
                End If
            Else
                'Wasn't run from a Scenario so titlebar is blank and data should go away
                If FORMGraph.GraphExists = True Then
                Else
                    'Name the Graphset
                    FORMGraph.GraphGraphset.Name = GraphsetName

                    'Save graph title and setting before disturbing them on the graph
                    FORMGraph.GraphGraphset.SetProperties(Me.GraphParamsSave)

                    FORMGraph.ErrorMessages.Add(GraphParamsLoadError)
                    FORMGraph.clear(True)
                    FORMGraph.ResizeMe()
                End If
                Return False
            End If
        Catch ex As Exception
            ' Exceptions are reported here instead of being rethrown. The function then falls
            ' through and returns False.
            ShowMessage(ex, Me, "")
        Finally
            ' lbl_Error shows the first error only when the graph set has at most one scenario.
            ' With more than one scenario the label is still made visible, but with empty text.
            If FORMGraph.ErrorMessages.Count > 0 Then
                lbl_Error.Text = ""
                If Me.DataGraphSet.Scenarios.Count > 1 Then
                    lbl_Error.Text = ""
                Else
                    lbl_Error.Text = FORMGraph.ErrorMessages.Item(0)
                End If
                lbl_Error.Visible = True
                If Modal = True Then
                    ' In modal use the label is moved onto the selected tab page, so it appears on
                    ' top of that tab's contents.
                    Me.tab_Specs.SelectedTabPage.Controls.Add(lbl_Error)
                Else

                End If

                lbl_Error.BringToFront()
            End If
            ' This runs on every path, exceptions included, so layout is always resumed and the
            ' multigraph panel is visible before the form resizes.
            FORMGraph.GRA_Data.ResumeLayout()
            FORMGraph.pnlMultiGraph.Visible = True
            ResizeMe()
        End Try
    End Function

End Class
