' Handlers and helpers of the graph data selection form that turn its controls into graph requests
' and rebuild the graph window. Nearly every control event routes to ValidateMe, so input is
' rechecked after each edit. Generate is the main path: it reads the current graph's titles, units
' and parameters into CGraphSetFormat objects, calls ShowGraph to build the new graph, then
' reapplies the saved formats where units and parameters did not change. SetMultiPumpItem and
' ConvertPipeList prepare entries in DataGraphSet before graphing, and the combo loaders fill unit
' lists from ComponentData. Option Compare Text makes every = and <> string test in the file
' case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices.ComTypes
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports Northwoods.Go
Imports DevExpress.XtraEditors
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports C1.Win.C1Ribbon


Partial Friend Class GraphData_Form
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Adds one pump entry to DataGraphSet.MultiPumps, shown and with its catalog curve on, and
    ''' sets its two display flags from DataGraphSet.PORAOR.
    ''' </summary>
    Public Sub SetMultiPumpItem(ByVal tag As Integer)
        Dim MP As New GraphMultiPump
        MP.Tag = tag
        ' A tag of 0 gets the fixed tag 99999999 and data index 0 rather than a lookup by junction
        ' tag.
        If tag = 0 Then
            MP.Tag = 99999999
            MP.index = 0
        Else
            MP.index = GetPumpDataIndexFromJctTag(tag)
        End If
        MP.show = True
        MP.showCatalog = True

        ' PORAOR picks the flags: 0 turns both off, 1 turns on only showPOR, 2 only showAOR and 3
        ' both; any other value leaves them as the new object set them.
        Select Case DataGraphSet.PORAOR
            Case 0
                MP.showAOR = False
                MP.showPOR = False
            Case 1
                MP.showAOR = False
                MP.showPOR = True
            Case 2
                MP.showAOR = True
                MP.showPOR = False
            Case 3
                MP.showAOR = True
                MP.showPOR = True
        End Select

        DataGraphSet.MultiPumps.Add(MP)
    End Sub


    ''' <summary>
    ''' Rewrites DataGraphSet.List1 from separator-delimited pipe entries into compact codes made of
    ''' a location prefix, a six-digit pipe number and an optional station suffix.
    ''' </summary>
    Public Sub ConvertPipeList()
        Dim NewList As New List(Of String)

        If DataGraphSet.List1.Count > 0 Then
            ' Only the first entry is tested for the character with code 19; if it lacks one, the
            ' whole list is assumed already converted and is left as is.
            If DataGraphSet.List1(0).Contains(Convert.ToChar(19)) Then

                For Each TEMP As String In DataGraphSet.List1
                    Try
                        Dim StrLocType As String = ""
                        Dim StrCat As String = ""
                        ' Field 0 is the pipe number, and field 1 holds the location, which is
                        ' split again on the character with code 20.
                        Dim ParseAll() As String = TEMP.Split((Convert.ToChar(19)))
                        Dim PipeNum As Integer = ParseAll(0)

                        ' Example: "12" + Chr(19) + "Inlet" becomes "pi000012", and "7" + Chr(19)
                        ' + "Mid" + Chr(20) + "3" becomes "po000007s3".
                        Dim ParseAfterColonNum() As String = ParseAll(1).Split((Convert.ToChar(20)))
                        Dim PT As String = ParseAfterColonNum(0).ToString.ToUpper

                        ' Any location other than inlet or outlet is treated as a station and
                        ' needs the second field after the code 20 split; if it is absent, the
                        ' exception drops that entry.
                        If PT = "INLET" Then
                            StrLocType = "pi"
                        ElseIf PT = "OUTLET" Then
                            StrLocType = "pe"
                        Else
                            StrLocType = "po"
                            StrCat = "s" & ParseAfterColonNum(1)
                        End If
                        ' PadLeft keeps pipe numbers at six digits, so 12 becomes "000012"; longer
                        ' numbers are not cut.
                        NewList.Add(StrLocType & CInt(ParseAll(0)).ToString.PadLeft(6, "0"c) & StrCat)

                    Catch ex As Exception

                    End Try
                Next
                ' List1 is replaced only after every entry has been parsed, so a failed entry is
                ' left out of the new list and does not stop the rest.
                DataGraphSet.List1.Clear()
                For Each strT As String In NewList
                    DataGraphSet.List1.Add(strT)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the help topic for the Select Graph Data window.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        HelpSource.RENVEVIAHelp(HelpSource.HelpEnum.Select_Graph_Data_Window).OpenHelpFile()

    End Sub

    ''' <summary>
    ''' Fills a combo with the units of the pipe transient output parameter at Index and selects
    ''' Units when they exist.
    ''' </summary>
    Sub LoadPipeTransientGraphComboBox(ByRef Combo As AFTUnitComboBox, ByVal Index As Integer, ByVal Units As String)
        Dim Worked As Boolean

        Try

            ' A unit type of -1 means the parameter has no units, so the combo is left unloaded.
            If ComponentData.PipeTransOutputParams(Index).UnitType = -1 Then
                Exit Sub
            End If
            LoadUnitsInCombo(Combo, ComponentData.PipeTransOutputParams(Index).UnitType)
            ' The units are selected only if UnitsExist accepts them; otherwise the combo keeps
            ' the default selection that LoadUnitsInCombo gave it.
            If UnitsExist(Units) Then Worked = Change_ComboBox_ListIndex(Combo, Units, False, False, False)

        Catch ex As Exception
            ' In EXE mode an error is written to the log; otherwise it is shown to the user as a
            ' message.
            If EXE_Mode Then
                WriteLog(ex)
            Else
                MsgBoxtoErrorMsg(ex.ToString, Nothing, Nothing)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Junction counterpart of LoadPipeTransientGraphComboBox, reading from
    ''' JctTransGraphOutputParams.
    ''' </summary>
    Friend Sub LoadJctTransientComboBox(ByRef Combo As AFTUnitComboBox, ByVal Index As Integer, ByVal Units As String)
        Dim Worked As Boolean
        ' Errors are skipped only in EXE mode; in other modes an exception goes to the caller,
        ' because this routine has no handler of its own.
        If EXE_Mode Then On Error Resume Next

        With ComponentData.JctTransGraphOutputParams(Index)

            If .UnitType = -1 Then
                Exit Sub
            End If

            LoadUnitsInCombo(Combo, .UnitType)
            If UnitsExist(Units) Then Worked = Change_ComboBox_ListIndex(Combo, Units, False, False, False)

        End With

    End Sub

    Private Sub CHKLST_ComponentsSelectedSolutions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub CHKLST_PipesGradeline_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub


    ''' <summary>
    ''' The composite curve option is offered only when individual curves are shown, more than two
    ''' pumps are checked and CheckPumpCurvesIdentical returns True.
    ''' </summary>
    Private Sub CHK_ShowIndividualPumpCurves_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSShowIndividualPumpCurves.CheckedChanged
        ' And does not short-circuit, so CheckPumpCurvesIdentical runs on every change, even when
        ' the other two tests already fail.
        If chk_PvSShowIndividualPumpCurves.Checked And chklst_PvSMultiplePumps.CheckedItems.Count > 2 And CheckPumpCurvesIdentical() Then
            chk_PvSShowCompositePumpCurvesEnabled(True)
        Else
            ' Unchecking here keeps the composite option from staying checked while it is
            ' disabled.
            chk_PvSShowCompositePumpCurvesEnabled(False)
            chk_PvSShowCompositePumpCurves.CheckState = CheckState.Unchecked
        End If
        ValidateMe()
    End Sub

    Private Sub CHK_ValveStateChangesPumpSystem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSValveStateChanges.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub CHK_ShowCompositePumpCurves_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_PvSShowCompositePumpCurves.CheckedChanged
        ValidateMe()
    End Sub

    Private Sub CHK_CompositeEfficiencyCurve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    ''' <summary>
    ''' Apply regenerates the graph with KeepFormatting True, so the user's titles and scales carry
    ''' over where they still fit.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Generate(True)
    End Sub


    ''' <summary>
    ''' Rebuilds the graph window from the form's selections and returns True on success. With
    ''' KeepFormatting True, custom titles and scale settings of each old graph carry over to the
    ''' new graph with the same format index, unless that axis's units or parameter changed. The
    ''' return type is undeclared, so the Boolean comes back boxed as Object.
    ''' </summary>
    Public Function Generate(ByVal KeepFormatting As Boolean)

        Dim Htbl As New Hashtable
        GraphParamsLoadError = ""

        ' Clears the tiler's graph list and stops animation before the graph process starts, so
        ' the rebuild starts from an empty, still window.
        FORMGraph.docGraphTiler.GraphsAndChildren.Clear()
        FORMMDI.DeactivateHelperForms(False)
        Try

            FORMMDI.GraphList.GraphProcessStart(False)
            FORMGraph.AnimationMode = AnimationModeEnum.AnimationModeStop

            Dim SetFormat As New CGraphSetFormat
            Dim ChildFormat As New CGraphSetFormat
            Dim PrevSetName As String = ""

            ' The previous format can only be captured from a graph that already exists; otherwise
            ' there is nothing to keep.
            If FORMGraph.GraphExists Then

                SetFormat.SetProperties(FORMGraph)

                PrevSetName = FORMGraph.GraphGraphset.Name
                Dim PrevGraphList As List(Of Graph_UC) = FORMGraph.GetGraphs

                For N As Integer = 0 To PrevGraphList.Count - 1
                    ' A graph whose X and Y title tags are both Nothing has no generated titles to
                    ' compare, so it gives no format.
                    If DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag Is Nothing And DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag Is Nothing Then

                    Else

                        ' The first graph's state goes into SetFormat itself, and each later graph
                        ' N goes into FormatChildList(N - 1) when that child exists.
                        If N = 0 Then  'just in case the first graph has no format at least we know what the previous values were for the next set

                            SetFormat.PrevGraphType = PrevGraphList(N).GraphGraphset.GraphType

                            SetFormat.PrevXUnits = PrevGraphList(N).GraphTitleGetUnits(DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag)
                            SetFormat.PrevYUnits = PrevGraphList(N).GraphTitleGetUnits(DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag)
                            SetFormat.PrevY2Units = PrevGraphList(N).GraphTitleGetUnits(DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag)

                            SetFormat.PrevXParm = PrevGraphList(N).GraphTitleGetParm(DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag)
                            SetFormat.PrevYParm = PrevGraphList(N).GraphTitleGetParm(DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag)
                            SetFormat.PrevY2Parm = PrevGraphList(N).GraphTitleGetParm(DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag)

                            ' The title Tag holds the generated text, so a shown text that differs
                            ' from it marks a user edit that should be kept.
                            If DirectCast(PrevGraphList(N).GraphHeader, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphHeader, Title).Text Then SetFormat.KeepHeader = PrevGraphList(N).GraphHeaderNoTime
                            If DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphAxisX.Title, Title).Text Then SetFormat.KeepX = DirectCast(PrevGraphList(N).GraphAxisX.Title, Title).Text
                            If DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphAxisY.Title, Title).Text Then SetFormat.KeepY = DirectCast(PrevGraphList(N).GraphAxisY.Title, Title).Text
                            ' A Y2 title with no Tag means no second Y axis was generated, so no
                            ' Y2 text is kept.
                            If DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag Is Nothing Then
                            ElseIf DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag.ToString <> DirectCast(FORMGraph.GraphAxisY2.Title, Title).Text Then
                                SetFormat.KeepY2 = DirectCast(PrevGraphList(N).GraphAxisY2.Title, Title).Text
                            Else

                            End If
                        Else
                            ' Graphs past the end of FormatChildList are skipped, so their state
                            ' is not carried over.
                            If N - 1 < SetFormat.FormatChildList.Count Then
                                SetFormat.FormatChildList(N - 1).PrevGraphType = PrevGraphList(N).GraphGraphset.GraphType

                                SetFormat.FormatChildList(N - 1).PrevXUnits = PrevGraphList(N).GraphTitleGetUnits(DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag)
                                SetFormat.FormatChildList(N - 1).PrevYUnits = PrevGraphList(N).GraphTitleGetUnits(DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag)
                                SetFormat.FormatChildList(N - 1).PrevY2Units = PrevGraphList(N).GraphTitleGetUnits(DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag)

                                SetFormat.FormatChildList(N - 1).PrevXParm = PrevGraphList(N).GraphTitleGetParm(DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag)
                                SetFormat.FormatChildList(N - 1).PrevYParm = PrevGraphList(N).GraphTitleGetParm(DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag)
                                SetFormat.FormatChildList(N - 1).PrevY2Parm = PrevGraphList(N).GraphTitleGetParm(DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag)

                                If DirectCast(PrevGraphList(N).GraphHeader, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphHeader, Title).Text Then SetFormat.FormatChildList(N - 1).KeepHeader = PrevGraphList(N).GraphHeaderNoTime
                                If DirectCast(PrevGraphList(N).GraphAxisX.Title, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphAxisX.Title, Title).Text Then SetFormat.FormatChildList(N - 1).KeepX = DirectCast(PrevGraphList(N).GraphAxisX.Title, Title).Text
                                If DirectCast(PrevGraphList(N).GraphAxisY.Title, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphAxisY.Title, Title).Text Then SetFormat.FormatChildList(N - 1).KeepY = DirectCast(PrevGraphList(N).GraphAxisY.Title, Title).Text
                                If DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag Is Nothing Then
                                ElseIf DirectCast(PrevGraphList(N).GraphAxisY2.Title, ChartElement).Tag.ToString <> DirectCast(PrevGraphList(N).GraphAxisY2.Title, Title).Text Then
                                    SetFormat.FormatChildList(N - 1).KeepY2 = DirectCast(PrevGraphList(N).GraphAxisY2.Title, Title).Text
                                Else

                                End If
                            End If
                        End If
                    End If
                Next

                ' With no stored format indexes, the key -1 is added so the primary format still
                ' has an entry in Htbl.
                If FORMGraph.GraphFormatIndexes.Count = 0 Then FORMGraph.GraphFormatIndexes.Add(-1)
                For N As Integer = 0 To FORMGraph.GraphFormatIndexes.Count - 1

                    Try
                        ' Htbl maps each format index to its saved format: position 0 to SetFormat
                        ' and position N to child N - 1. Hashtable.Add throws on a repeated key,
                        ' and the Catch leaves the first mapping in place.
                        If N = 0 Then
                            Htbl.Add(FORMGraph.GraphFormatIndexes.Item(N), SetFormat)
                        Else
                            If SetFormat.FormatChildList.Count > N - 1 Then
                                Htbl.Add(FORMGraph.GraphFormatIndexes.Item(N), SetFormat.FormatChildList(N - 1))
                            End If
                        End If
                    Catch

                    End Try
                Next
                ' The children were already added to Htbl, so clearing the primary's child list
                ' leaves them reachable through their indexes.
                DirectCast(Htbl(FORMGraph.GraphFormatIndexes.Item(0)), CGraphSetFormat).FormatChildList.Clear()
            Else
                ' With no previous graph there is no saved format, so formatting cannot be kept.
                KeepFormatting = False
            End If

            FORMGraph.Generated = True
            ' ShowGraph builds the new graph; if it fails, the function returns False without
            ' touching formats.
            If ShowGraph("") Then
                ' DoEvents lets the new graph process pending messages before its titles and
                ' properties are read back.
                Application.DoEvents()
                If KeepFormatting Then


                    FORMGraph.GraphGraphset.Format.SetProperties(FORMGraph)

                    ' The new graph's format indexes are set in the same order used for Htbl, so
                    ' the lookups below find the matching saved format.
                    For N As Integer = 0 To FORMGraph.GraphFormatIndexes.Count - 1
                        If N = 0 Then
                            FORMGraph.GraphGraphset.Format.GraphFormatIndex = FORMGraph.GraphFormatIndexes.Item(N)
                        Else
                            FORMGraph.GraphGraphset.Format.FormatChildList(N - 1).GraphFormatIndex = FORMGraph.GraphFormatIndexes.Item(N)
                        End If
                    Next

                    Dim NewGraphList As List(Of Graph_UC) = FORMGraph.GetGraphs()

                    Dim ResetAllFormatting As Boolean = False

                    ' A change of graph type on the first graph drops all carried formatting and
                    ' gives that graph a fresh format.
                    If SetFormat.PrevGraphType <> NewGraphList(0).GraphGraphset.GraphType Then ResetAllFormatting = True

                    If ResetAllFormatting Then
                        Try
                            NewGraphList.Item(0).GraphReset(Graph_UC.GraphAreaEnum.Graph)
                            NewGraphList.Item(0).GraphGraphset.Format = New CGraphSetFormat
                        Catch

                        End Try
                    Else
                        For N As Integer = 0 To NewGraphList.Count - 1
                            If DirectCast(NewGraphList(N).GraphAxisX.Title, ChartElement).Tag Is Nothing And DirectCast(NewGraphList(N).GraphAxisY.Title, ChartElement).Tag Is Nothing Then

                            Else
                                Dim NewFormat As CGraphSetFormat
                                If N = 0 Then
                                    ' An index with no saved entry gets a fresh CGraphSetFormat,
                                    ' so that graph keeps its generated titles and scales.
                                    If Htbl.Contains(NewGraphList(N).GraphGraphset.Format.GraphFormatIndex) Then
                                        NewFormat = DirectCast(Htbl(NewGraphList(N).GraphGraphset.Format.GraphFormatIndex), CGraphSetFormat)
                                    Else
                                        NewFormat = New CGraphSetFormat
                                    End If
                                Else
                                    If Htbl.Contains(NewGraphList(0).GraphGraphset.Format.FormatChildList(N - 1).GraphFormatIndex) Then
                                        NewFormat = DirectCast(Htbl(NewGraphList(0).GraphGraphset.Format.FormatChildList(N - 1).GraphFormatIndex), CGraphSetFormat)
                                    Else
                                        NewFormat = New CGraphSetFormat
                                    End If
                                End If

                                With NewFormat
                                    .NewXUnits = NewGraphList(N).GraphTitleGetUnits(DirectCast(NewGraphList(N).GraphAxisX.Title, ChartElement).Tag)
                                    .NewYUnits = NewGraphList(N).GraphTitleGetUnits(DirectCast(NewGraphList(N).GraphAxisY.Title, ChartElement).Tag)
                                    .NewY2Units = NewGraphList(N).GraphTitleGetUnits(DirectCast(NewGraphList(N).GraphAxisY2.Title, ChartElement).Tag)

                                    .NewXParm = NewGraphList(N).GraphTitleGetParm(DirectCast(NewGraphList(N).GraphAxisX.Title, ChartElement).Tag)
                                    .NewYParm = NewGraphList(N).GraphTitleGetParm(DirectCast(NewGraphList(N).GraphAxisY.Title, ChartElement).Tag)
                                    .NewY2Parm = NewGraphList(N).GraphTitleGetParm(DirectCast(NewGraphList(N).GraphAxisY2.Title, ChartElement).Tag)

                                    ' A change of units or parameter on an axis clears its kept
                                    ' title, clears the header and turns on autoscale for it. For
                                    ' example, Y units going from "psia" to "feet" drop the custom
                                    ' Y title, while "PSIA" against "psia" counts as equal under
                                    ' Option Compare Text.
                                    If .NewXUnits <> .PrevXUnits Or .NewXParm <> .PrevXParm Then
                                        .KeepX = ""
                                        .KeepHeader = ""
                                        .AutoScaleX = True
                                    End If
                                    If .NewYUnits <> .PrevYUnits Or .NewYParm <> .PrevYParm Then
                                        .KeepY = ""
                                        .KeepHeader = ""
                                        .AutoScaleY = True
                                    End If

                                    ' A Y2 change resets only the Y2 title and scale; the header
                                    ' is kept.
                                    If .NewY2Units <> .PrevY2Units Or .NewY2Parm <> .PrevY2Parm Then
                                        .KeepY2 = ""
                                        .AutoScaleY2 = True
                                    End If
                                    ' After the saved format is applied, OriginalFormat is emptied
                                    ' and ChangedFormat is set, which tab_Paint uses to pick the
                                    ' highlight colour.
                                    .ApplyProperties(NewGraphList(N), False)
                                    NewGraphList(N).GraphGraphset.OriginalFormat = ""
                                    NewGraphList(N).GraphGraphset.ChangedFormat = True

                                    ' A kept header replaces only the first line of the new
                                    ' header. For example, "A" + vbCrLf + "B" with KeepHeader
                                    ' "Mine" becomes "Mine" + vbCrLf + "B".
                                    If .KeepHeader <> "" Then
                                        If DirectCast(NewGraphList(N).GraphHeader, Title).Text.Contains(vbCrLf) Then
                                            DirectCast(NewGraphList(N).GraphHeader, Title).Text = .KeepHeader + DirectCast(NewGraphList(N).GraphHeader, Title).Text.Substring(DirectCast(NewGraphList(N).GraphHeader, Title).Text.IndexOf(vbCrLf))
                                        Else
                                            DirectCast(NewGraphList(N).GraphHeader, Title).Text = .KeepHeader
                                        End If
                                    End If
                                    If .KeepX <> "" Then DirectCast(NewGraphList(N).GraphAxisX.Title, Title).Text = .KeepX
                                    If .KeepY <> "" Then DirectCast(NewGraphList(N).GraphAxisY.Title, Title).Text = .KeepY
                                    If .KeepY2 <> "" Then DirectCast(NewGraphList(N).GraphAxisY2.Title, Title).Text = .KeepY2

                                    ' The first graph's format becomes ChildFormat and later ones
                                    ' are added to its child list, in graph order.
                                    If N = 0 Then
                                        ChildFormat = NewFormat
                                    Else
                                        ChildFormat.FormatChildList.Add(NewFormat)
                                    End If

                                End With

                            End If
                        Next
                    End If
                End If
                Me.Cursor = Cursors.Default
                If Me.Modal Then
                    Me.Close()
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
                ' The old set name is put back; it is "" when no graph existed before, which
                ' tab_Paint shows in the new-set colour.
                FORMGraph.GraphGraphset.Name = PrevSetName


                FORMGraph.GraphPropertiesChanged(FORMGraph.GraphGraphset)

                Dim TempGraphs As List(Of Graph_UC) = FORMGraph.GetGraphs

                ' Stacked formatting runs from the last graph in the list after the properties
                ' change has been signalled.
                TempGraphs.Item(TempGraphs.Count - 1).FormatStackedGraphs()

                Return True
            Else
                Return False

            End If

        Catch ex As Exception
            ' Any exception is shown to the user and turns the result into False.
            ShowMessage(ex, Me, "")
            Return False
        Finally
            ' The graph process always ends, even on failure; with Y autoscale off, junction
            ' series and stacked zoom are reset to match the fixed scale.
            FORMMDI.GraphList.GraphProcessEnd(False, True)
            If Not FORMGraph.GraphGraphset.Format.AutoScaleY Then
                FORMGraph.ResetJunctionSeries()
                FORMGraph.ZoomStackedGraphs()
            End If
        End Try

    End Function
    Private Sub tab_Forces_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tab_PvS.MouseMove

    End Sub

    ''' <summary>
    ''' Colours the panels on the PvS, system curve and transient pipe tabs: system colour when the
    ''' form is modal, otherwise a highlight that shows the graph set's state.
    ''' </summary>
    Private Sub tab_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles tab_PvS.Paint, tab_SystemCurve.Paint,
        tab_TransientPipe.Paint

        Dim myColor As Color

        If Me.DesignMode Then Exit Sub

        Dim form As Control = (DirectCast(sender, Control))

        ' In modal use the clip area is filled with the control colour and panels are set to match
        ' it.
        If Me.Modal Then
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Graphics.ClipBounds)
            For Each pnl As Control In form.Controls
                If TypeOf (pnl) Is Panel Then
                    If pnl.BackColor.Equals(SystemColors.Control) = False Then pnl.BackColor = SystemColors.Control
                End If
            Next
        Else
            ' An unnamed set gets the new-set colour, an edited format the edit colour, and any
            ' other set the normal highlight colour.
            If FORMGraph.GraphGraphset.Name = "" Then
                myColor = GraphHighlightcolorEditNew
            ElseIf FORMGraph.GraphGraphset.ChangedFormat Then
                myColor = GraphHighlightcolorEdit
            Else
                myColor = GraphHighlightcolor
            End If
            For Each pnl As Control In form.Controls
                If TypeOf (pnl) Is Panel Then
                    ' The colour is compared before assigning, so a paint pass changes nothing
                    ' once the panels already match.
                    If pnl.BackColor.Equals(myColor) = False Then pnl.BackColor = myColor
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Relayout runs only when both the form and the sending tab are visible.
    ''' </summary>
    Private Sub tab_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.DesignMode Then Exit Sub
        If Me.Visible Then
            If DirectCast(sender, Control).Visible Then
                ResizeMe()
            End If
        End If
    End Sub

    Private Sub GraphDataForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ResizeMe()

    End Sub

    ''' <summary>
    ''' After validation, the composite label in the multi-pump tree shows the end flow followed by
    ''' the start-flow units label.
    ''' </summary>
    Private Sub txt_PvSFlowEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
        tvw_PVSMultiPump.SetCompositeText(txt_PvSFlowEnd.Text & " " & lbl_PvSFlowStartUnits.Text)
    End Sub

    Private Sub txt_PvSFlowStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub cmb_PvSDataPoints_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_PvSDataPoints.TextChanged
        ValidateMe()
    End Sub

    Private Sub chk_ProfileSteadyState_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_ProfileDesignAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub chk_ProfileShowJct_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub

    Private Sub cmb_GradelineMaxMin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_GradelineDesignAlerts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_GradelineShowJct_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    ''' <summary>
    ''' A change in system curve junction selection only marks the form dirty and does not run
    ''' validation.
    ''' </summary>
    Private Sub LST_JunctionsSystemCurve_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DirtySet = True
    End Sub
    Private Sub cmb_SystemSearchMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub txt_SystemFlowStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub txt_SystemFlowEnd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub cmb_SystemJunctions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub chk_SystemValveStateChanges_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    Private Sub cmb_SystemDataPoints_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ValidateMe()
    End Sub
    ''' <summary>
    ''' The list boxes are reloaded first so that ValidateMe checks the lists for the newly chosen
    ''' parameter.
    ''' </summary>
    Private Sub cmb_SolutionsParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Load_ListBoxes()
        ValidateMe()
    End Sub
#End Region

End Class
