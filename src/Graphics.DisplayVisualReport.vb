' Builds the visual report by copying the workspace diagram's pipes, junctions, annotations and
' hex links into the report diagram, then styling and labelling the copies. DisplayVisualReport
' first saves the workspace selection and opens the output file for the current analysis type. It
' then rebuilds the report diagram from scratch, links each workspace object to its copy through
' VRObject, reloads label controls, images and annotations, and places parameter text while the
' output file is still open. Finally it closes the file and restores the saved selection.
' MakeAllVRLabels fills each object's text label from its ShowOnVR bits and the supplied output
' strings, and SetJctVRLabelLocation sets the report label position for junctions that lack one.
' Option Compare Text makes string = and <> comparisons in this file case-insensitive.
Option Compare Text

Imports Northwoods.Go
Imports System.Drawing.Drawing2D

Partial Module Graphics

#Region "Visual Report Routines"

    ''' <summary>
    ''' TimeStep and SetupOutput are ByRef, so a step chosen here, such as the slider's current step
    ''' for XTS, is seen by the caller and passed on to PlaceVRParameterValueTextOnDiagram. A
    ''' TimeStep of -1 is used for steady-state results.
    ''' </summary>
    Friend Sub DisplayVisualReport(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1, Optional CallFromRun As Boolean = True)

        ' In EXE mode a failing statement is skipped and execution continues, so later steps such
        ' as closing the output file and restoring the selection still run after an error.
        If EXE_Mode Then On Error Resume Next

        '*****************
        'declarations
        '*****************

        Dim SelectionOriginal As GoObject()
        Dim PipeCount As Integer, JCTCount As Integer
        Dim copyLink As AFTView_Pipe
        Dim copyLinkColor As Color
        Dim MyPipe As Pipe_Cls
        Dim i As Integer
        Dim copyJct As AFTView_Junction
        Dim copyAnnot As AFTView_Annotation
        Dim NewAnTextLine As RENVEVIADiagramAnnotationLine
        Dim PipeStr As System.Text.StringBuilder
        Dim MyLink As AFTDiagramHexLink
        Dim LinkPipesColored As Boolean, ShowLinkedPipes As Boolean

        'show or hide link pipes in different color
        If IsAutomatedSizingUsedAny() Then
            ' ShowLinkPipesInColor is called only when the linked-pipes bit and the toolbar button
            ' disagree. If the bit is set and the button is up, it is called with -1. If the bit
            ' is clear and the button is down, it is called with 0. Otherwise nothing changes.
            LinkPipesColored = FORMMenus.tb_Optimization_ColorLinks.Pressed
            If GetBit(1, VisualOutput.VRShowLinkedPipes) = 0 Then
                ShowLinkedPipes = False
            Else
                ShowLinkedPipes = True
            End If
            If ShowLinkedPipes Then
                If LinkPipesColored Then
                Else
                    ShowLinkPipesInColor(-1, False)
                End If
            Else
                If LinkPipesColored Then
                    ShowLinkPipesInColor(0, False)
                End If
            End If
        End If

        ' The selection is copied before clearing so the same objects can be re-added once all
        ' copies have been made.
        SelectionOriginal = FORMWorkspace.DiagramWS.Selection.CopyArray
        FORMWorkspace.DiagramWS.Selection.Clear()
        FORMWorkspace.UpdateSelectionCount(True, True)

        'load transient file
        Select Case FORMMDI.AnalysisType
            ' Steady analysis always forces TimeStep to -1, overriding whatever the caller passed.
            Case analysisTypeEnum.analysisTypeSteady
                TransOutFile.OpenFile(True, -1, False)
                TimeStep = -1
            Case analysisTypeEnum.analysisTypeTransientXTS
                TransOutFile.OpenFile(False, -1, False)
                ' For XTS, a caller value of -1 means use the visual form's current step. Any
                ' other value is kept as passed. Water hammer leaves TimeStep untouched.
                If TimeStep = -1 Then TimeStep = FORMVisual.CurrentStep
            Case analysisTypeEnum.analysisTypeTransientWH
                TransOutFile.OpenFile(False, -1, False)
        End Select

        ' The time-step slider appears only when all three conditions hold: XTS is enabled, the
        ' analysis is XTS, and the current report image is 2.
        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS And VisualOutput.CurrentVRImage = 2 Then
            FORMVisual.PIC_TimeStep.Visible = True
            FORMVisual.SetupSlider(-1)
        Else
            FORMVisual.PIC_TimeStep.Visible = False
        End If

        'is this too many pipes and jct to make wkspc symbols draggable? 
        PipeCount = 0
        ' Object arrays are 1-based. ShowOnVR is an integer bit set, so any nonzero value counts
        ' the object as shown.
        For i = 1 To MaxPipeIndex
            If PipeObj(i).ShowOnVR Then PipeCount += 1
        Next
        JCTCount = 0
        For i = 1 To MaxJctIndex
            If JctObj(i).ShowOnVR Then JCTCount += 1
        Next
        ' For example, with MaxVRImages 500, 300 shown pipes and 250 shown junctions total 550, so
        ' the message appears. The build still continues; only the cursor is reset around the
        ' message box.
        If PipeCount + JCTCount > VisualOutput.MaxVRImages Then
            Cursor.Current = Cursors.Default
            PipeStr = New System.Text.StringBuilder
            PipeStr.Append("Your model has more than ").Append(ToSTR(VisualOutput.MaxVRImages)).Append(" pipes and junctions. Memory limitations do not allow creating draggable text for this many objects.")
            PipeStr.Append(" Therefore the first ").Append(ToSTR(VisualOutput.MaxVRImages)).AppendLine(" pipes then junctions will be draggable and the rest will be fixed.")
            ShowMessage(PipeStr, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, , , MessageBoxDefaultButton.Button1)
            Cursor.Current = Cursors.WaitCursor
        End If
        'move links and junctions to VR diagram
        FORMVisual.DiagramVR.Document.Clear()
        FORMVisual.DiagramVR.Document.UndoManager.Clear()
        FORMVisual.DiagramVR.BackgroundImage = Nothing

        'add background image 
        If VisualOutput.ShowBackgroundPicture = True Then
            FORMVisual.DiagramVR.BackgroundImage = FORMWorkspace.DiagramWS.BackgroundImage
            FORMVisual.DiagramVR.AFTBackgroundImage.Image = FORMWorkspace.DiagramWS.AFTBackgroundImage.Image
            ' Both dimensions are multiplied by the workspace scaling factor after the image is
            ' assigned. For example, an 800 by 600 picture with factor 0.5 becomes 400 by 300.
            FORMVisual.DiagramVR.AFTBackgroundImage.Width = FORMVisual.DiagramVR.AFTBackgroundImage.Width * ComponentData.WorkspacePref.BackgroundPictureScaling
            FORMVisual.DiagramVR.AFTBackgroundImage.Height = FORMVisual.DiagramVR.AFTBackgroundImage.Height * ComponentData.WorkspacePref.BackgroundPictureScaling
        Else
            FORMVisual.DiagramVR.AFTBackgroundImage.Image = Nothing
        End If
        ' Grid appearance is mirrored from the workspace so the report grid matches it, before the
        ' report's own ShowGrid setting decides whether it is drawn.
        FORMVisual.DiagramVR.AFTGridLineColor = FORMWorkspace.DiagramWS.AFTGridLineColor
        FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
        FORMVisual.DiagramVR.GridCellSize = FORMWorkspace.DiagramWS.GridCellSize
        FORMVisual.DiagramVR.GridCellSizeHeight = FORMWorkspace.DiagramWS.GridCellSizeHeight
        FORMVisual.DiagramVR.GridCellSizeWidth = FORMWorkspace.DiagramWS.GridCellSizeWidth
        FORMVisual.DiagramVR.GridLineColor = FORMWorkspace.DiagramWS.GridLineColor
        FORMVisual.DiagramVR.GridLineDashPattern = FORMWorkspace.DiagramWS.GridLineDashPattern
        FORMVisual.DiagramVR.GridLineDashStyle = FORMWorkspace.DiagramWS.GridLineDashStyle
        FORMVisual.DiagramVR.GridLineWidth = FORMWorkspace.DiagramWS.GridLineWidth
        FORMVisual.DiagramVR.GridMajorLineColor = FORMWorkspace.DiagramWS.GridMajorLineColor
        FORMVisual.DiagramVR.GridMajorLineDashPattern = FORMWorkspace.DiagramWS.GridMajorLineDashPattern
        FORMVisual.DiagramVR.GridMajorLineDashStyle = FORMWorkspace.DiagramWS.GridMajorLineDashStyle
        FORMVisual.DiagramVR.GridMajorLineFrequency = FORMWorkspace.DiagramWS.GridMajorLineFrequency
        FORMVisual.DiagramVR.GridMajorLineWidth = FORMWorkspace.DiagramWS.GridMajorLineWidth

        ' ShowGrid 0 hides the grid. Otherwise the workspace style is used, except that a
        ' workspace with no grid falls back to Line, so turning the grid on in the report always
        ' shows something.
        If VisualOutput.ShowGrid = 0 Then
            FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.None
        Else
            If FORMWorkspace.DiagramWS.GridStyle = GoViewGridStyle.None Then
                FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.Line
            Else
                FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
            End If
        End If

        If VisualOutput.ShowGrid = 0 Then
            FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.None
        Else
            If FORMWorkspace.DiagramWS.GridStyle = GoViewGridStyle.None Then
                FORMVisual.DiagramVR.GridStyle = GoViewGridStyle.Line
            Else
                FORMVisual.DiagramVR.GridStyle = FORMWorkspace.DiagramWS.GridStyle
            End If
        End If

        ' The pipe drawing style is copied before any pipes are copied, and the workspace is
        ' repainted after its selection was cleared.
        FORMVisual.DiagramVR.AFTPipeDrawStyle = FORMWorkspace.DiagramWS.AFTPipeDrawStyle
        FORMWorkspace.DiagramWS.Invalidate()
        FORMWorkspace.Refresh()

        ' Each workspace object is tested against the four copied types, and an object of none of
        ' these types is not copied.
        For Each o As GoObject In FORMWorkspace.DiagramWS.Document

            If TypeOf o Is AFTView_Pipe Then

                '-------------------------------------
                'Add pipe object to viz diagram
                copyLink = CType(CType(o, GoObject).Copy(), AFTView_Pipe)
                ' The original's link color is read before the copy is given a fresh Pipe_Cls
                ' holding only the PipeIndex. Pipe data must therefore be read from the original
                ' pipe, not the copy.
                copyLinkColor = CType(o, AFTView_Pipe).AFTPipe.WkspLinkPipeColor
                copyLink.AFTPipe = New Pipe_Cls
                copyLink.AFTPipe.PipeIndex = CType(o, AFTView_Pipe).AFTPipe.PipeIndex

                copyLink.RealLink.Movable = False
                copyLink.RealLink.Selectable = False

                ' Storing the copy on the original pipe lets other code reach the report object
                ' from PipeObj.
                CType(o, AFTView_Pipe).AFTPipe.VRObject = copyLink

                'set color
                'named MyPipe because of a name conflict with the Go Pipe library
                MyPipe = CType(o, AFTView_Pipe).AFTPipe

                ' Fixed colors are used when color mapping is off (bit 1 clear) or the current
                ' image has no color map. In that case the order is the pipe color, then the
                ' workspace default if empty, and a non-empty link color overrides both.
                If GetBit(1, VisualOutput.VRColorMapOptions) = 0 Or VisualOutput.VRColorMaps(VisualOutput.CurrentVRImage) = 0 Then
                    If MyPipe.PipeColor.IsEmpty Then
                        copyLink.ColorMapColor = ComponentData.WorkspacePref.PipeColor
                    Else
                        copyLink.ColorMapColor = MyPipe.PipeColor
                    End If
                    If copyLinkColor.IsEmpty = False Then copyLink.ColorMapColor = copyLinkColor
                Else

                    'otherwise use runtime color based on settings
                    Dim CMColor As Color = GetColorMapColor(CType(o, AFTView_Pipe).AFTPipe.PipeIndex, TimeStep)

                    ' Mapped colors come from results at TimeStep, which is -1 for steady state.
                    copyLink.ColorMapColor = CMColor

                End If

                'set thickness
                copyLink.ColorMapLineThickness = GetPipeThickness(MyPipe)

                ' A dashed closed style applies only when ShowOnWorkspace is 5, closed symbols are
                ' enabled and ModelStatus is 1, 3 or 4. That case also replaces the computed
                ' thickness with 2. Every other pipe is drawn solid.
                If MyPipe.ShowOnWorkspace = 5 Then
                    If ComponentData.WorkspacePref.UseClosedSymbols = True And (MyPipe.ModelStatus = 1 Or MyPipe.ModelStatus = 3 Or MyPipe.ModelStatus = 4) Then
                        If MyPipe.ModelStatus = 1 Or MyPipe.ModelStatus = 3 Or MyPipe.ModelStatus = 4 Then
                            copyLink.ColorMapLineThickness = 2
                            copyLink.ColorMapDashStyle = ComponentData.WorkspacePref.ClosedPipeStyle
                        Else
                            copyLink.ColorMapDashStyle = DashStyle.Solid
                        End If
                    Else
                        copyLink.ColorMapDashStyle = DashStyle.Solid
                    End If
                Else
                    copyLink.ColorMapDashStyle = DashStyle.Solid
                End If

                ' The copy is added only after its color, thickness and dash style are set.
                FORMVisual.DiagramVR.Document.Add(copyLink)

                'make real link invisible
                If GetBit(5, MyPipe.ShowOnVR) = 1 Then
                Else
                    'eliminate printing of real link
                    copyLink.RealLink.Visible = False
                    ' When ShowOnVR bit 5 is clear, the underlying real link is hidden and
                    ' excluded from printing, while the copy itself stays in the document.
                    copyLink.RealLink.Printable = False
                End If
            End If

            If TypeOf o Is AFTView_Junction Then

                '-------------------------------------
                'Add junction object to viz diagram
                copyJct = CType(CType(o, GoObject).Copy(), AFTView_Junction)

                ' The junction copy receives a new JunctionCommon carrying only JctIndex and
                ' SpecialCondition, so any other junction data must come from JctObj.
                copyJct.AFTJunction = New JunctionCommon
                copyJct.AFTJunction.JctIndex = CType(o, AFTView_Junction).AFTJunction.JctIndex
                copyJct.AFTJunction.SpecialCondition = CType(o, AFTView_Junction).AFTJunction.SpecialCondition

                copyJct.Movable = False
                copyJct.Selectable = False

                CType(o, AFTView_Junction).AFTJunction.VRObject = copyJct

                ' ShowOnVR bit 5 decides junction visibility, as for pipes, but here the whole
                ' copy is hidden and made non-printing before it is added.
                If GetBit(5, CType(o, AFTView_Junction).AFTJunction.ShowOnVR) = 1 Then
                Else
                    copyJct.Visible = False
                    copyJct.Printable = False
                End If

                FORMVisual.DiagramVR.Document.Add(copyJct)

            End If

            If TypeOf o Is AFTView_Annotation Then

                '-------------------------------------
                'Add annotations
                copyAnnot = CType(CType(o, GoObject).Copy(), AFTView_Annotation)
                ' Unlike pipes and junctions, the annotation copy is given the original's
                ' AFTAnnotation rather than a new one. Its line is copied separately and both are
                ' added, and annotations stay selectable in the report.
                copyAnnot.AFTAnnotation = CType(o, AFTView_Annotation).AFTAnnotation
                NewAnTextLine = CType(copyAnnot.Line.Copy(), RENVEVIADiagramAnnotationLine)
                copyAnnot.Line = NewAnTextLine

                copyAnnot.Selectable = True
                copyAnnot.Line.Selectable = True

                CType(o, AFTView_Annotation).AFTAnnotation.VRObject = copyAnnot

                FORMVisual.DiagramVR.Document.Add(copyAnnot)
                FORMVisual.DiagramVR.Document.Add(NewAnTextLine)

            End If

            If TypeOf o Is AFTDiagramHexLink Then

                '-------------------------------------
                'Add Hex Links 
                MyLink = CType(CType(o, GoObject).Copy(), AFTDiagramHexLink)
                MyLink.Movable = False
                MyLink.Selectable = False
                MyLink.Visible = True

                ' The hex link copy keeps a reference to its workspace original and is forced
                ' visible regardless of the original's state.
                MyLink.ParentAFTDiagramHexLink = CType(o, AFTDiagramHexLink)

                FORMVisual.DiagramVR.Document.Add(MyLink)

            End If

        Next
        ' Label controls are rebuilt only after the report document is filled, and ReadyToUpdate
        ' is set before images and annotations load.
        UnLoadVRLabCtrls()
        LoadVRLabCtrls()
        FORMVisual.ReadyToUpdate = True
        LoadVisualReportImages()
        LoadVRAnnotations()

        ' Parameter text is placed while the output file is still open; it is closed just below.
        PlaceVRParameterValueTextOnDiagram(SetupOutput, TimeStep, CallFromRun)

        'close transient file
        TransOutFile.CloseFile(False)

        'enable copy tool
        FORMMenus.tb_Edit_Copy.Enabled = True

        FORMVisual.UpdateLabelLocations()

        ' ModelSavedFlag is downgraded to not saved unless it already demands erasing output, so a
        ' stronger flag is never weakened.
        FORMVisual.ContentExists = True

        'mark model as not saved, unless erasing output is already required
        If ModelSavedFlag <> ModelSaveFlagEnum.modelNotSavedEraseOutputRequired Then ModelSavedFlag = ModelSaveFlagEnum.modelNotSavedDoNotEraseOutput

        Cursor.Current = Cursors.Default

        'restore selection
        FORMWorkspace.DiagramWS.AFTSelectAll()
        ' The selection is cleared after AFTSelectAll and then refilled with the objects saved at
        ' the start.
        FORMWorkspace.DiagramWS.Selection.Clear()
        For Each o As GoObject In SelectionOriginal
            FORMWorkspace.DiagramWS.Selection.Add(o)
        Next
        FORMWorkspace.UpdateSelectionCount(True, True)
        FORMVisual.LBL_Title.Left = VisualOutput.VRTitleX
        FORMVisual.LBL_Title.Top = VisualOutput.VRTitleY
        FORMVisual.PIC_Legend.Left = VisualOutput.VRLegendX
        ' A legend Y of -1 places the legend directly under the bottom edge of the title label.
        FORMVisual.PIC_Legend.Top = If(VisualOutput.VRLegendY = -1, FORMVisual.LBL_Title.Bottom, VisualOutput.VRLegendY)
        ' Pipe animation is enabled only for water hammer analysis with AnimateOn; every other
        ' case disables it.
        If VisualOutput.AnimateOn = True And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            FORMVisual.EnablePipeAnimation()
        Else
            FORMVisual.DisablePipeAnimation()
        End If

    End Sub

    ''' <summary>
    ''' Builds the text of every pipe label (isPipe True) or junction label (False). Rows are the
    ''' number ("P"/"J" plus Number) when ShowOnVR bit 1 is set, the name when bit 2 is set, and
    ''' output strings when bit 4 is set and animation is off. Each list entry maps a parameter ID
    ''' to object index and text. For pipes only, the entry at position ForceOutputListIndex is
    ''' grouped by force set; the default -1 matches no entry. ScaleRatio and UseColor are read, not
    ''' changed.
    ''' </summary>
    Private Sub MakeAllVRLabels(ByVal isPipe As Boolean, ByRef ScaleRatio As Single, ByRef UseColor As Integer, ByVal ObjParamIDsOutputList As List(Of Dictionary(Of Integer, Dictionary(Of Integer, String))), Optional ByVal ForceOutputListIndex As Integer = -1)

        If EXE_Mode Then On Error Resume Next

        Dim VRIndex As Integer, ObjCt As Integer
        Dim lstRows As List(Of String)
        Dim lblZZ As String
        Dim i As Integer
        Dim linenumber As Integer

        '------------------------------------
        'LOOP
        If isPipe Then
            For ObjCt = 1 To MaxPipeIndex
                'Labels may contain rows for number, name, status and parameters
                'create list of rows
                lstRows = New List(Of String)
                lblZZ = ""

                'get location of label in arrays
                VRIndex = PipeObj(ObjCt).VRIndex
                ' A pipe with negative VRIndex ends the whole routine, so no later pipe gets a
                ' label.
                If VRIndex >= 0 Then
                    FORMVisual.LBL_ObjText.Item(VRIndex).Text = ""
                Else
                    Exit Sub
                End If

                'is number shown?
                If GetBit(1, PipeObj(ObjCt).ShowOnVR) = 1 Then lstRows.Add("P" & CStr(PipeObj(ObjCt).Number))

                'is pipe name shown?
                If GetBit(2, PipeObj(ObjCt).ShowOnVR) = 1 Then lstRows.Add(PipeObj(ObjCt).Name)

                ' Symbols are collected only when a number or name row exists. A pipe with
                ' SpecialCondition 1 starts lblZZ with the closed symbol, and further symbols are
                ' appended to it.
                If VisualOutput.UseClosedSymbols = True And lstRows.Count > 0 Then
                    Select Case PipeObj(ObjCt).SpecialCondition
                        Case 1
                            lblZZ = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End Select
                End If
                'workspace symbols
                If VisualOutput.ShowWkspcSymbols And lstRows.Count > 0 Then
                    ' Under Option Compare Text, Nothing and an empty string both equal
                    ' vbNullString. Either one falls back to the equivalent-length test for the
                    ' fitting symbol.
                    If PipeObj(ObjCt).PipeLossString <> vbNullString Then
                        lblZZ &= ComponentData.WorkspacePref.PipeFittingSymbol.ToString.Trim
                    Else
                        If PipeObj(ObjCt).PipeTotalEquivLengthFeet > 0 Then
                            lblZZ &= ComponentData.WorkspacePref.PipeFittingSymbol.ToString.Trim
                        End If
                    End If
                    If PipeObj(ObjCt).IsGSCVariable Then lblZZ &= ComponentData.WorkspacePref.GSCVariable.ToString.Trim
                    If PipeObj(ObjCt).IsGSCGoal Then lblZZ &= ComponentData.WorkspacePref.GSCGoal.ToString.Trim
                End If

                ' i counts list entries so that only the entry at ForceOutputListIndex gets force
                ' set grouping. Every other entry contributes its strings unchanged.
                If GetBit(4, PipeObj(ObjCt).ShowOnVR) = 1 And VisualOutput.AnimateOn = False Then
                    'we need to match force outputs where the force set # matters
                    'so we need to increment a counter in the parent loop and pass it down to control which outputs we print
                    i = 0
                    For Each Row As Dictionary(Of Integer, Dictionary(Of Integer, String)) In ObjParamIDsOutputList
                        If i = ForceOutputListIndex Then
                            'the parent loop is at the correct force set index
                            Dim LinesForThisFSetArray As New Dictionary(Of Integer, List(Of String))

                            Dim ThisFSetAllLinesSame As Boolean = True
                            For Each paramID As Integer In Row.Keys
                                ' Each matching string is split on "|". With several segments, the
                                ' text before the first "=" plus "=" becomes a prefix, and segment
                                ' k is stored under key k. For example, "Flow=1.00|2.00" yields
                                ' key 0 "Flow=1.00" and key 1 "Flow=2.00". A later "DSH=0.01|0.02"
                                ' appends "DSH=0.01" and "DSH=0.02" to those keys.
                                If Row.Item(paramID).ContainsKey(ObjCt) Then
                                    'line 1
                                    'Flow=1.00 DSH1=0.01|more info
                                    'it will have the same number of lines as other parameters
                                    'however, for force sets we add special handling to combine the like rows to one another were numbered as Flow=1,2,3,4,5,etc 
                                    'make dict keyed on linenumber 0,1,2 with value = array of strings for each force & parameter combinatio

                                    Dim AllLines As String() = Row.Item(paramID).Item(ObjCt).Split(CChar("|"))

                                    'first get first line as the guiding line by which common lines from other params match 
                                    'really this should be a dict of dicts but cannot figure out the best way to make that unique to each force
                                    'these lists to me are more clear than using key concatenations.
                                    If AllLines.Length > 1 Then

                                        'part 1 = Flow=1 part 2 = 1.00
                                        Dim paramAndForcePart As String = AllLines(0).Split(CChar("="))(0) & "="

                                        'strip # from the params to make matching algorithm easier
                                        AllLines(0) = AllLines(0).Split(CChar("="))(1)

                                        ' Keys are created from the segment count of the first
                                        ' matching parameter. Later parameters only append to
                                        ' existing keys.
                                        If LinesForThisFSetArray.Count = 0 Then
                                            'add a list that will hold all the matching param lines (for all forces) and later get appended to them
                                            For linenumber = 0 To AllLines.Length - 1
                                                LinesForThisFSetArray.Add(linenumber, New List(Of String))
                                                LinesForThisFSetArray.Item(linenumber).Add(paramAndForcePart & AllLines(linenumber))
                                            Next
                                        Else
                                            For linenumber = 0 To AllLines.Length - 1
                                                LinesForThisFSetArray.Item(linenumber).Add(paramAndForcePart & AllLines(linenumber))
                                            Next
                                        End If
                                    Else
                                        'there is only one line - so we will just create one slot and add all the information there

                                        If LinesForThisFSetArray.Count = 0 Then
                                            'add a list that will hold all the matching param lines (for all forces) and later get appended to them
                                            LinesForThisFSetArray.Add(0, New List(Of String))
                                            ' A single-segment string is stored whole, without
                                            ' prefix handling, under key 0.
                                            LinesForThisFSetArray.Item(0).Add(Row.Item(paramID).Item(ObjCt))
                                        Else
                                            LinesForThisFSetArray.Item(0).Add(Row.Item(paramID).Item(ObjCt))
                                        End If
                                    End If
                                End If
                            Next

                            'for pipe and junctions - for force sets, suppress the object name label and show the number and status on the same line.
                            'then put all of its result lines to push down its parameter lines of text
                            Dim oblect_num_text As String = "P" & CStr(PipeObj(ObjCt).Number)
                            ' Each key becomes a group headed "P<number> - Force Set #<key+1>", so
                            ' key 0 is shown as set #1.
                            For Each fsetLabel_Line In LinesForThisFSetArray

                                'insert an empty line to create some spacing between multiple force groups
                                If lstRows.Count > 1 Then
                                    ' The separator depends on rows already present. With number
                                    ' and name shown (2 rows), even the first group gets one. With
                                    ' only the number shown (1 row), the first group does not, but
                                    ' the second does.
                                    lstRows.Add("----------")
                                End If

                                lstRows.Add(oblect_num_text & " - Force Set #" & (fsetLabel_Line.Key + 1))

                                For Each smallline As String In fsetLabel_Line.Value
                                    lstRows.Add(smallline)
                                Next

                            Next
                        Else
                            'show all parameters on the third row
                            For Each paramID As Integer In Row.Keys
                                If Row.Item(paramID).ContainsKey(ObjCt) Then
                                    lstRows.Add(Row.Item(paramID).Item(ObjCt))
                                End If
                            Next

                        End If
                        i += 1

                    Next
                End If

                '**************************
                'workspace symbols
                FORMVisual.LBL_ObjText.Item(VRIndex).SCLabelText = lblZZ
                ' Symbol text and the closed-symbol color are written even when lblZZ is empty,
                ' replacing any earlier value.
                FORMVisual.LBL_ObjText.Item(VRIndex).SCLabelColor = ComponentData.WorkspacePref.ClosedJctColor

                If lstRows.Count > 0 Then
                    ' FormatObjLabel gets style 1 for pipes and 2 for junctions. Each row ends
                    ' with vbCrLf, so the label text ends with a line break.
                    FormatObjLabel(FORMVisual.LBL_ObjText.Item(VRIndex), ScaleRatio, 1)
                    For Each theObjRow As String In lstRows
                        FORMVisual.LBL_ObjText.Item(VRIndex).Text &= theObjRow & vbCrLf
                    Next
                End If

                If lstRows.Count > 0 Then
                    ' Pipe labels are positioned only when they have rows, whereas junction labels
                    ' are always positioned.
                    SetPipeVRLabelLocation(ObjCt, ScaleRatio)
                End If

                'set label text color to represent property
                If UseColor <> 0 Then
                    ' Any nonzero UseColor colors the text from the color map at time step -1,
                    ' whatever step the report shows.
                    FORMVisual.LBL_ObjText.Item(VRIndex).TextColor = GetColorMapColor(ObjCt, -1)
                End If

            Next

        Else

            'JUNCTIONS
            For ObjCt = 1 To MaxJctIndex

                'Labels may contain rows for number, name, parameters, and in viz rpt messages

                'create list of rows
                lstRows = New List(Of String)
                lblZZ = ""

                'get location of label in arrays
                VRIndex = JctObj(ObjCt).VRIndex
                ' A junction with negative VRIndex exits the loop, so no later junction gets a
                ' label.
                If VRIndex >= 0 Then
                    FORMVisual.LBL_ObjText.Item(VRIndex).Text = ""
                Else
                    Exit For
                End If

                'is number shown?
                If GetBit(1, JctObj(ObjCt).ShowOnVR) = 1 Then lstRows.Add("J" & CStr(JctObj(ObjCt).Number))

                'is junction name shown?
                If GetBit(2, JctObj(ObjCt).ShowOnVR) = 1 Then
                    ' The first name line is always added when names are shown; the second is
                    ' added only when it is not empty.
                    lstRows.Add(JctObj(ObjCt).FirstNameLine)
                    If Not String.IsNullOrEmpty(JctObj(ObjCt).SecondNameLine) Then lstRows.Add(JctObj(ObjCt).SecondNameLine)
                End If

                ' Junctions show the closed symbol for SpecialCondition 1 or 2, whereas pipes use
                ' only 1.
                If VisualOutput.UseClosedSymbols = True And lstRows.Count > 0 Then
                    ' setting label to include closed junction symbol if junction is closed
                    If JctObj(ObjCt).SpecialCondition = 1 Or JctObj(ObjCt).SpecialCondition = 2 Then
                        lblZZ = ComponentData.WorkspacePref.ClosedJctSymbol.ToString.Trim
                    End If
                End If
                'workspace symbols
                If VisualOutput.ShowWkspcSymbols And lstRows.Count > 0 Then
                    If JctObj(ObjCt).IsGSCVariable Then lblZZ &= ComponentData.WorkspacePref.GSCVariable.ToString.Trim
                    If JctObj(ObjCt).IsGSCGoal Then lblZZ &= ComponentData.WorkspacePref.GSCGoal.ToString.Trim
                End If

                '****************
                'is parameter shown?
                If GetBit(4, JctObj(ObjCt).ShowOnVR) = 1 And VisualOutput.AnimateOn = False Then

                    ' Junction output strings are appended in list and key order with no force set
                    ' grouping, and ForceOutputListIndex is ignored.
                    For Each Row As Dictionary(Of Integer, Dictionary(Of Integer, String)) In ObjParamIDsOutputList
                        'each row is a (paramid, (jct index#,output string))
                        For Each paramID As Integer In Row.Keys
                            If Row.Item(paramID).ContainsKey(ObjCt) Then
                                lstRows.Add(Row.Item(paramID).Item(ObjCt))
                            End If
                        Next

                    Next

                End If

                '**************************
                'workspace symbols
                FORMVisual.LBL_ObjText.Item(VRIndex).SCLabelText = lblZZ
                FORMVisual.LBL_ObjText.Item(VRIndex).SCLabelColor = ComponentData.WorkspacePref.ClosedJctColor

                If lstRows.Count > 0 Then

                    FormatObjLabel(FORMVisual.LBL_ObjText.Item(VRIndex), ScaleRatio, 2)

                    For Each theObjRow As String In lstRows
                        FORMVisual.LBL_ObjText.Item(VRIndex).Text &= theObjRow & vbCrLf
                    Next
                End If

                SetJctVRLabelLocation(ObjCt)

            Next

        End If

        'END OF LOOP
    End Sub

    ''' <summary>
    ''' Acts only when VRLabelX is below -999990; otherwise the stored report position is left as
    ''' is. In that case, unless the workspace label uses its default location, the workspace label
    ''' coordinates are copied in. The absolute report coordinates are then clamped to be no less
    ''' than 0, for example X of -12 becomes 0.
    ''' </summary>
    Private Sub SetJctVRLabelLocation(ByVal JctIndex As Integer)

        Dim jct As JunctionCommon = JctObj(JctIndex)
        If jct.VRLabelX < -999990 Then
            'reset label to ws label position unless the default location is used
            If jct.WSLabelDefaultLocation Then
            Else
                jct.VRLabelY = jct.LabelY
                jct.VRLabelX = jct.LabelX
            End If
            Dim tempX = jct.AbsoluteLabelX_VR
            Dim tempY = jct.AbsoluteLabelY_VR

            If tempX < 0 Then tempX = 0
            If tempY < 0 Then tempY = 0

            jct.AbsoluteLabelX_VR = tempX
            jct.AbsoluteLabelY_VR = tempY

        End If
        jct = Nothing

    End Sub

#End Region

End Module
